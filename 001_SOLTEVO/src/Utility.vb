#Region " Imports "

Imports System.IO
Imports System.Xml
Imports System.text

#End Region

Public Class Utility

    ''' <summary>
    ''' Phase code passed as the second argument of Log.Display when the file summary is shown.
    ''' </summary>
    Private Const cstFaseDistinta As Integer = 2

    ''' <summary>
    ''' Re-centres the logo and the three buttons on every resize and stacks Distinta and Ritorno
    ''' under btnConn with a 10-pixel gap, so only btnConn.Top and the control sizes from the
    ''' designer decide the vertical layout. With a width of 778 and a button width of 163, (778 -
    ''' 163) / 2 = 307.5, which becomes 308 on Integer assignment because VB uses banker's rounding.
    ''' </summary>
    Private Sub Form1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        PicEmens.Left = (Me.Width - PicEmens.Width) / 2
        btnConn.Left = (Me.Width - btnConn.Width) / 2
        btnDistinta.Left = btnConn.Left
        btnEsci.Left = btnConn.Left
        btnDistinta.Top = btnConn.Top + btnConn.Height + 10
        btnEsci.Top = btnDistinta.Top + btnDistinta.Height + 10
        lblVers.Left = Me.Width - lblVers.Width - 20
        lblCaricamento.Left = (Me.Width - lblCaricamento.Width) / 2
        ' The loading label is centred on the summary button's row. At 312 by 48 it covers that
        ' button while a file is processed.
        lblCaricamento.Top = btnDistinta.Top
    End Sub


    ''' <summary>
    ''' The summary button stays disabled unless the LogDistinta.xslt stylesheet exists under the
    ''' application folder. The version label is then rewritten with the same text the designer
    ''' sets.
    ''' </summary>
    Private Sub Utility_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dirCorrente As String = AppDomain.CurrentDomain.BaseDirectory
        Dim NomefileXSLT As String = ""
        NomefileXSLT = System.IO.Path.Combine(dirCorrente, "Controlli\XSLT\LogDistinta.xslt")
        Me.btnDistinta.Enabled = File.Exists(NomefileXSLT)
        Me.lblVers.Text = "versione: 3.2"
    End Sub

    Private Sub btnDistinta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDistinta.Click
        Dim myFileSelezionato As SceltaFile
        myFileSelezionato = New SceltaFile
        myFileSelezionato.ShowDialog()
        ' Nothing means no file was chosen, so the controls are left untouched. A blank name skips
        ' processing but still falls through to the reset below.
        If Not myFileSelezionato.FileScelto Is Nothing Then
            If Not myFileSelezionato.FileScelto.Trim() = "" Then
                Me.Cursor = Cursors.WaitCursor
                lblCaricamento.Visible = True
                btnConn.Enabled = False
                btnDistinta.Enabled = False
                btnEsci.Enabled = False
                ' Forces the label and the disabled buttons to paint before the synchronous
                ' MostraDistinta call blocks the UI thread.
                Me.Refresh()
                MostraDistinta(myFileSelezionato.FileScelto)
            End If
            ' The controls are restored whether or not processing succeeded. The caller ignores
            ' MostraDistinta's result.
            lblCaricamento.Visible = False
            btnConn.Enabled = True
            btnDistinta.Enabled = True
            btnEsci.Enabled = True
            Me.Cursor = Cursors.Default
            Me.Refresh()
        End If
        If Not (myFileSelezionato Is Nothing) Then
            myFileSelezionato.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the file exists, EMensCertificato accepts it and EMensXMLData
    ''' succeeds. Every failure shows a message box and returns False.
    ''' </summary>
    Private Function MostraDistinta(ByVal m_nomefile As String) As Boolean
        Dim sec As Security
        Dim DirName As String = ""
        Dim dirCorrente As String
        Dim NomefileXML As String

        sec = New Security

        DirName = IO.Path.GetDirectoryName(m_nomefile)
        dirCorrente = AppDomain.CurrentDomain.BaseDirectory
        Dim tmpFolder As String = IO.Path.Combine(dirCorrente, "Temp")

        MostraDistinta = False
        If File.Exists(m_nomefile) Then
            ' The expected extraction output is Temp\<name without extension>.xml under the
            ' application folder. For example, D:\dati\feb.emens maps to <app>\Temp\feb.xml.
            ' Deleting it first keeps a file left over from an earlier run from being displayed.
            NomefileXML = IO.Path.Combine(tmpFolder, IO.Path.GetFileNameWithoutExtension(m_nomefile) & ".xml")
            If File.Exists(NomefileXML) Then
                File.Delete(NomefileXML)
            End If
            Try
                ' Extraction into tmpFolder runs only after the certification check passes. Both
                ' failures produce the same "not produced by LANDERIO software" message.
                MostraDistinta = sec.EMensCertificato(m_nomefile)
                If MostraDistinta = True Then
                    MostraDistinta = sec.EMensXMLData(m_nomefile, tmpFolder)
                End If
                If MostraDistinta = True Then
                    Dim distinta As Log

                    distinta = New Log
                    Me.Cursor = Cursors.WaitCursor
                    distinta.Text = "LANDERIO - EMENS        Distinta del contenuto del file " & m_nomefile
                    ' The Log form gets the extracted XML, the phase code and the original path.
                    ' It is disposed as soon as Display returns.
                    distinta.Display(NomefileXML, cstFaseDistinta, m_nomefile)
                    If Not distinta Is Nothing Then
                        distinta.Dispose()
                    End If
                    Me.Cursor = Cursors.Default
                Else
                    MsgBox("File non prodotto con il software di controllo dell'LANDERIO ", MsgBoxStyle.Critical)
                End If
            Catch ex As Exception
                ' Exceptions from Security or Log end up here. The message is built from the Err
                ' object, which reflects the caught exception.
                MostraDistinta = False
                MsgBox("SecurityOK: Err.Number: " & Err.Number & " Err.Description: " & Err.Description & " Err.Source : " & Err.Source & " Err.HelpFile : " & Err.HelpFile, MsgBoxStyle.Critical)
            Finally

            End Try

        Else
            MsgBox("File non trovato", MsgBoxStyle.Critical)
        End If
    End Function

    Private Sub btnConn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConn.Click
        ' Only Ritorno is locked while the connection dialog runs. The Boolean result of
        ' ImpostaParametriConnessione is discarded.
        Me.btnEsci.Enabled = False
        ImpostaParametriConnessione()
        Me.btnEsci.Enabled = True
    End Sub

    ''' <summary>
    ''' Shows GestConn on Conn.xml. If the user confirmed (Continua) and the file exists, it reads
    ''' the children of the root Connessione element. Password comes from the dialog, not the XML.
    ''' Returns False only when all five values are empty.
    ''' </summary>
    Private Function ImpostaParametriConnessione() As Boolean
        Dim frmGestConn As GestConn
        Dim Utente As String
        Dim Dominio As String
        Dim NomeServer As String
        Dim Porta As String
        Dim Password As String
        Dim dirCorrente As String

        dirCorrente = AppDomain.CurrentDomain.BaseDirectory
        Me.Cursor = Cursors.Default
        Utente = ""
        Dominio = ""
        NomeServer = ""
        Porta = ""
        Password = ""
        Dim NomefileConn As String = IO.Path.Combine(dirCorrente, "Conn.xml")
        frmGestConn = New GestConn
        frmGestConn.Display(NomefileConn, True)
        If Not frmGestConn Is Nothing AndAlso frmGestConn.Continua Then
            If File.Exists(NomefileConn) Then
                Password = frmGestConn.Password
                Dim doc As New System.Xml.XPath.XPathDocument(NomefileConn)
                Dim nav As System.Xml.XPath.XPathNavigator
                nav = doc.CreateNavigator()
                Dim expr As System.Xml.XPath.XPathExpression
                expr = nav.Compile("/Connessione")
                ' esegue la query
                Dim iterator As System.Xml.XPath.XPathNodeIterator
                iterator = nav.Select(expr)
                If iterator.Count > 0 Then
                    Dim strEl As String
                    With iterator
                        .MoveNext()
                        ' The loop checks the children by name from the first, and unknown names
                        ' are ignored.
                        .Current.MoveToFirstChild()
                        Do
                            strEl = .Current.Name
                            If strEl = "Utente" Then
                                Utente = .Current.Value
                            ElseIf strEl = "Dominio" Then
                                Dominio = .Current.Value
                            ElseIf strEl = "NomeServer" Then
                                NomeServer = .Current.Value
                            ElseIf strEl = "NumeroPorta" Then
                                Porta = .Current.Value
                            End If
                        Loop While .Current.MoveToNext()
                    End With
                End If
            End If
        End If
        If Not frmGestConn Is Nothing Then
            frmGestConn.Dispose()
        End If
        If Utente = "" And Password = "" And Dominio = "" And NomeServer = "" And Porta = "" Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub btnEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsci.Click
        ' Closing the form ends the modal window.
        Me.Close()
    End Sub


End Class
