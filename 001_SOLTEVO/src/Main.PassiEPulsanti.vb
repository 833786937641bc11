Imports System


Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs EMens_QuanteDen.xslt from the Controlli\XSLT folder under the application folder over
    ''' NomefileCC and writes the result to NomeFileOK. Returns True only when TransformXML reports
    ''' success. Any exception gives False.
    ''' </summary>
    Private Function ImpostaQuanteDenunce() As Boolean

        Dim nomedir, NomeXSL As String
        Dim nSW As System.IO.StreamWriter
        nomedir = System.AppDomain.CurrentDomain.BaseDirectory()
        NomeXSL = System.IO.Path.Combine(nomedir, "Controlli\XSLT\EMens_QuanteDen.xslt")
        Try
            ' Passing False for append overwrites any earlier NomeFileOK. The output is UTF-8.
            nSW = New System.IO.StreamWriter(NomeFileOK, False, System.Text.Encoding.UTF8)
            tr = New Validatore.Transform(NomeXSL)
            If Not IsNothing(tr) Then
                If tr.TransformXML(NomefileCC, nSW, , , -1) Then
                    ImpostaQuanteDenunce = True
                    nSW.Close()
                    nSW = Nothing
                Else
                    ImpostaQuanteDenunce = False
                End If
            End If
        Catch
            Err.Clear()
            ImpostaQuanteDenunce = False
        Finally
            ' Still open only when the transform failed; closing it frees NomeFileOK.
            If Not nSW Is Nothing Then nSW.Close()
        End Try
        ' Repaints the form after the transform, which may have run long on the UI thread.
        Me.Refresh()
        If Not tr Is Nothing Then tr.Dispose()
    End Function


    ''' <summary>
    ''' Builds the error log from NomefileCC using NomefileXSL_Local, then grades it. Returns 0 when
    ''' there are no errors, 1 when there are only informational ones and 3 when at least one is
    ''' serious (PresentiErrori codes). Returns 4 when the transform fails or an exception occurs,
    ''' and sets b_DaErrore in that case.
    ''' </summary>
    Private Function ControlliOK() As Integer
        Dim nSW As System.IO.StreamWriter
        Dim strErr() As String

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Cleared first so that b_DaErrore describes only this run.
        b_DaErrore = False
        Try
            nSW = New System.IO.StreamWriter(NomefileLOG, False, System.Text.Encoding.UTF8)
            tr = New Validatore.Transform(NomefileXSL_Local)
            If Not IsNothing(tr) Then
                If tr.TransformXML(NomefileCC, nSW, , , -1) Then
                    ' The writer is closed before PresentiErrori opens the same file, so the
                    ' XPathDocument reads the complete, flushed log.
                    nSW.Close()
                    nSW = Nothing
                    ControlliOK = PresentiErrori(NomefileLOG)
                Else
                    ' A log the transform did not complete cannot be graded.
                    ControlliOK = 4
                    b_DaErrore = True
                End If
            End If
        Catch
            ' The array has eight slots but only four are filled. String.Concat treats the Nothing
            ' entries as empty strings, so the message holds just the four parts.
            ReDim strErr(7)
            strErr(0) = "ControlliOK: Err.Number: " & CStr(Err.Number)
            strErr(1) = " Err.Description: " & Err.Description
            strErr(2) = " Err.Source : " & Err.Source
            strErr(3) = " Err.HelpFile : " & Err.HelpFile
            MsgBox(String.Concat(strErr), MsgBoxStyle.Critical)
            ' Uses 4 so a crash can be told apart from the grading codes 0, 1 and 3.
            ControlliOK = 4
            b_DaErrore = True
        Finally
            ' Still open only when the transform failed; closing it lets the next run rewrite the
            ' log.
            If Not nSW Is Nothing Then nSW.Close()
        End Try
        If Not tr Is Nothing Then tr.Dispose()
    End Function

    ''' <summary>
    ''' First step of the chain: transforms m_fileValidato with NomefileXSLCC into NomefileCC.
    ''' Returns True only on a reported success, and False with b_DaErrore set when an exception
    ''' occurs.
    ''' </summary>
    Private Function InserisciCarContr() As Boolean
        Dim nSW As System.IO.StreamWriter
        Dim strErr() As String
        Try
            nSW = New System.IO.StreamWriter(NomefileCC, False, System.Text.Encoding.UTF8)
            tr = New Validatore.Transform(NomefileXSLCC)
            If Not IsNothing(tr) Then
                If tr.TransformXML(m_fileValidato, nSW, , , -1) Then
                    InserisciCarContr = True
                    nSW.Close()
                    nSW = Nothing
                Else
                    InserisciCarContr = False
                End If
            End If
        Catch
            ReDim strErr(7)
            strErr(0) = "InserisciCarContr: Err.Number: " & CStr(Err.Number)
            strErr(1) = " Err.Description: " & Err.Description
            strErr(2) = " Err.Source : " & Err.Source
            strErr(3) = " Err.HelpFile : " & Err.HelpFile
            MsgBox(String.Concat(strErr), MsgBoxStyle.Critical)
            b_DaErrore = True
            InserisciCarContr = False
        Finally
            ' Still open only when the transform failed; closing it frees NomefileCC.
            If Not nSW Is Nothing Then nSW.Close()
        End Try
        Me.Refresh()

        If Not tr Is Nothing Then tr.Dispose()

    End Function

    ''' <summary>
    ''' Selects the Matricola of every ListaDenunceIndividuali under the document element that has
    ''' no CaratteristicheContributive child. The iterator is handed back ByRef so the caller can
    ''' walk those nodes. For example, with two lists of which only one lacks the child, Count is 1
    ''' and the function returns True.
    ''' </summary>
    Private Function AssentiCC(ByRef Iterator As System.Xml.XPath.XPathNodeIterator, ByVal NomeFile As String) As Boolean
        'restutuisce true se ci sono individuali senza CC
        Dim doc As System.Xml.XPath.XPathDocument
        Dim nav As System.Xml.XPath.XPathNavigator
        Dim expr As System.Xml.XPath.XPathExpression
        Dim exprstr As String

        doc = New System.Xml.XPath.XPathDocument(NomeFile)
        nav = doc.CreateNavigator()

        exprstr = "*//ListaDenunceIndividuali[not(CaratteristicheContributive)]/Matricola"
        expr = nav.Compile(exprstr)
        Iterator = nav.Select(expr)
        If Iterator.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Reads the log and looks for any Errore element below the document element. An Errore with
    ''' gravita='3', or with no gravita attribute at all, counts as serious. For example, a single
    ''' Errore gravita="1" gives 1, and adding one Errore without gravita raises the result to 3.
    ''' The value 2 is never returned.
    ''' </summary>
    Private Function PresentiErrori(ByVal NomeFile As String) As Integer
        'ritorna 
        ' 0 se non ci sono errori
        ' 1 se ci sono errori informativi
        ' 3 se ci sono errori gravi
        Dim doc As System.Xml.XPath.XPathDocument
        Dim nav As System.Xml.XPath.XPathNavigator
        Dim expr As System.Xml.XPath.XPathExpression
        Dim exprstr As String
        Dim Iterator As System.Xml.XPath.XPathNodeIterator
        PresentiErrori = 0

        doc = New System.Xml.XPath.XPathDocument(NomeFile)
        nav = doc.CreateNavigator()

        exprstr = "*//Errore"
        expr = nav.Compile(exprstr)
        Iterator = nav.Select(expr)
        If Iterator.Count > 0 Then
            doc = New System.Xml.XPath.XPathDocument(NomeFile)
            nav = doc.CreateNavigator()
            ' A missing gravita attribute is treated the same as severity 3.
            exprstr = "*//Errore[@gravita='3' or not(@gravita)]"
            expr = nav.Compile(exprstr)
            Iterator = nav.Select(expr)
            If Iterator.Count > 0 Then
                PresentiErrori = 3
            Else
                PresentiErrori = 1
            End If
        Else
            PresentiErrori = 0
        End If

    End Function
    ''' <summary>
    ''' Opens a file picker limited to .xml files, starting in the application folder, and copies
    ''' the chosen path into txtNomeFile. The Exit button stays disabled while the dialog is open.
    ''' </summary>
    Private Sub cmdSfoglia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSfoglia.Click

        btnEsci.Enabled = False
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.ValidateNames = True
        OpenFileDialog1.Title = "Apertura file EMens da elaborare "
        OpenFileDialog1.InitialDirectory = Application.StartupPath
        OpenFileDialog1.Filter = "Tutti i files (*.xml)|*.xml"
        Try
            OpenFileDialog1.ShowDialog()
            txtNomeFile.Text = OpenFileDialog1.FileName
        Catch
            txtNomeFile.Text = ""
        End Try
        btnEsci.Enabled = True
    End Sub

    ''' <summary>
    ''' Returns the form to its starting state, ready to choose a file. It clears every step label
    ''' and its colour, hides the step buttons and the transmission panel, resets the flags and
    ''' credentials, and disposes vv and tr. btnContinua uses it to begin a new file.
    ''' </summary>
    Private Sub ReimpostaForm()
        NascondiPic()
        lblScelta.Text = ""
        lblValida.Text = ""
        lblPrelievo.Text = ""
        lblControllo.Text = ""
        lblZippatura.Text = ""
        lblMSG.Text = ""
        lbl_Trasm.Text = ""
        pnlTrasm.Visible = False
        picFreccia.Visible = False
        gbInizializza.Visible = False
        b_DaErrore = False
        btn_ZipOK.Visible = False
        m_CF = ""
        m_Pin = ""
        lblScelta.ForeColor = System.Drawing.SystemColors.ControlText
        lblValida.ForeColor = System.Drawing.SystemColors.ControlText
        lblPrelievo.ForeColor = System.Drawing.SystemColors.ControlText
        lblControllo.ForeColor = System.Drawing.SystemColors.ControlText
        lblZippatura.ForeColor = System.Drawing.SystemColors.ControlText

        lbl_V.ForeColor = System.Drawing.SystemColors.ControlText
        lbl_P.ForeColor = System.Drawing.SystemColors.ControlText
        lbl_C.ForeColor = System.Drawing.SystemColors.ControlText
        lbl_Z.ForeColor = System.Drawing.SystemColors.ControlText
        gbScelta.Visible = True
        Panel1.Visible = False
        btn_ctrl.Visible = False
        btn_Gest.Visible = False
        btn_ctrl1.Visible = False
        btn_Gest1.Visible = False
        btn_CC.Visible = False
        btn_CCOK.Visible = False
        btn_CCGest.Visible = False
        btn_V.Visible = False
        btnContinua.Visible = False
        m_bCCGestite = False
        m_bEsci = False
        bPresentiCC = False
        m_bSoloEsatti = False
        If Not vv Is Nothing Then vv.Dispose()
        If Not tr Is Nothing Then tr.Dispose()
    End Sub



    ''' <summary>
    ''' Opens EliminaAz on NomefileCC. If the user confirms, marks the contribution-characteristics
    ''' step in bold green, hides the choice buttons and moves on to Elaborazione(3). If not, only
    ''' the cursor is restored.
    ''' </summary>
    Private Sub btn_CC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_CC.Click

        Dim frmEliminaAz As New EliminaAz
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        frmEliminaAz.Display(NomefileCC)
        If frmEliminaAz.Continua Then
            lbl_P.Text = "Gestione delle caratteristiche contributive"
            picCarConOK.Visible = True
            lblPrelievo.Text = msgGest_OK

            lblPrelievo.ForeColor = System.Drawing.Color.Green
            ' Creates a bold copy of the current font. The original font object is left unchanged.
            Dim fnt As New Font(lblPrelievo.Font, System.Drawing.FontStyle.Bold)
            lblPrelievo.Font = fnt
            lbl_P.ForeColor = System.Drawing.Color.Green
            Dim fnt2 As New Font(lbl_P.Font, System.Drawing.FontStyle.Bold)
            lbl_P.Font = fnt2
            btn_CC.Visible = False
            btn_CCOK.Visible = False
            btn_CCGest.Visible = False
            btn_ctrl.Visible = False
            btn_Gest.Visible = False
            btn_ctrl1.Visible = False
            btn_Gest1.Visible = False

            frmEliminaAz.Dispose()
            Me.Refresh()
            Elaborazione(3)
        Else
            frmEliminaAz.Dispose()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Me.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Shows NomefileLOG in the Log window with mode 3. btn_V_Click uses mode 1 and btn_ZipOK_Click
    ''' uses mode 2 on the same viewer.
    ''' </summary>
    Private Sub btn_ctrl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_ctrl.Click
        Dim frmLog As New Log
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        frmLog.Text = "LANDERIO - EMENS        Visualizzazione errori presenti nel file " & m_NomeFile
        frmLog.Display(NomefileLOG, cstFaseControlli, "")
        If Not frmLog Is Nothing Then frmLog.Dispose()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Centres the panels and the logo horizontally and pins Exit 20 pixels from the right and 40
    ''' from the bottom, with Continue 10 pixels to its left. The / operator yields a Double that is
    ''' rounded when assigned to Left. For example, (801 - 400) / 2 = 200.5 becomes 200, because of
    ''' banker's rounding.
    ''' </summary>
    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Panel1.Left = (Me.Width - Panel1.Width) / 2
        Panel1.Height = Me.Height - PicEmens.Height
        gbScelta.Left = (Me.Width - gbScelta.Width) / 2
        gbInizializza.Left = gbScelta.Left
        PicEmens.Left = (Me.Width - PicEmens.Width) / 2
        btnEsci.Top = Me.Height - btnEsci.Height - 40
        btnEsci.Left = Me.Width - btnEsci.Width - 20
        btnContinua.Top = btnEsci.Top
        btnContinua.Left = btnEsci.Left - btnContinua.Width - 10
        lblVers.Left = Me.Width - lblVers.Width - 20
    End Sub

    ''' <summary>
    ''' Exit and Continue are disabled while the log is on screen, so the form cannot be closed or
    ''' reset underneath it.
    ''' </summary>
    Private Sub btn_V_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_V.Click


        Dim frmLog As New Log
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        btnEsci.Enabled = False
        btnContinua.Enabled = False
        frmLog.Text = "LANDERIO - EMENS     Visualizzazione errori presenti nel file " & m_NomeFile
        frmLog.Display(NomefileLOG, cstFaseValidazione, "")
        If Not frmLog Is Nothing Then frmLog.Dispose()
        btnEsci.Enabled = True
        btnContinua.Enabled = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Closing ends the modal window.
    ''' </summary>
    Private Sub btnEsci_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEsci.Click
        Me.Close()
    End Sub

    Private Sub btnContinua_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnContinua.Click
        ReimpostaForm()
    End Sub

    Private Sub Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblVers.Text = "versione: 3.2"
    End Sub

    Private Sub tr_TrovatoErrore(ByVal msgerr As String) Handles tr.TrovatoErrore

    End Sub

    ''' <summary>
    ''' Splits NomefileCC into two files in the GestErr folder: EMens_SiERR.xslt writes
    ''' &lt;name&gt;_Errato.xml and EMens_NoERR.xslt writes &lt;name&gt;_Esatto.xml.
    ''' LocalEMENS.UpdateCC is then run on the correct file. Each stage runs only if the one before
    ''' it succeeded, and any exception gives False.
    ''' </summary>
    Private Function CreaFiles_Esatto_Errato() As Boolean
        Dim nomedir, NomeXSLErrato As String
        Dim NomeXSLEsatto, NomeDirErr As String
        Dim nSW As System.IO.StreamWriter
        Dim strNomefile, NomeBase As String
        nomedir = System.AppDomain.CurrentDomain.BaseDirectory()
        NomeXSLEsatto = System.IO.Path.Combine(nomedir, "Controlli\XSLT\EMens_NoERR.xslt")
        NomeXSLErrato = System.IO.Path.Combine(nomedir, "Controlli\XSLT\EMens_SiERR.xslt")
        ' BaseDirectory normally ends with a separator, so this gives <application
        ' folder>\GestErr.
        NomeDirErr = nomedir & "GestErr"
        ' NomeBase holds the file name without its folder or extension. For NomefileCC =
        ' C:\d\den_CC.xml it is den_CC, which gives GestErr\den_CC_Errato.xml and
        ' GestErr\den_CC_Esatto.xml.
        NomeBase = System.IO.Path.GetFileNameWithoutExtension(NomefileCC)
        strNomefile = NomeBase & "_Errato.xml"
        NomefileConErrori = NomeDirErr & "\" & strNomefile
        strNomefile = NomeBase & "_Esatto.xml"
        NomefileSenzaErrori = NomeDirErr & "\" & strNomefile
        Try
            'CREAZIONE FILE ERRATO
            nSW = New System.IO.StreamWriter(NomefileConErrori, False, System.Text.Encoding.UTF8)
            tr = New Validatore.Transform(NomeXSLErrato)
            If Not IsNothing(tr) Then
                If tr.TransformXML(NomefileCC, nSW, , , -1) Then
                    CreaFiles_Esatto_Errato = True
                    nSW.Close()
                    nSW = Nothing
                Else
                    CreaFiles_Esatto_Errato = False
                End If
            End If

            'CREAZIONE FILE ESATTO
            If CreaFiles_Esatto_Errato Then
                nSW = New System.IO.StreamWriter(NomefileSenzaErrori, False, System.Text.Encoding.UTF8)
                tr.Dispose()
                tr = New Validatore.Transform(NomeXSLEsatto)
                If Not IsNothing(tr) Then
                    If tr.TransformXML(NomefileCC, nSW, , , -1) Then
                        CreaFiles_Esatto_Errato = True
                        nSW.Close()
                        nSW = Nothing
                    Else
                        CreaFiles_Esatto_Errato = False
                    End If
                End If
            End If

            'aggiornamento file trasformato di esatto
            If CreaFiles_Esatto_Errato Then
                ' UpdateCC receives the same path the object was loaded from, so the correct file
                ' is updated in place.
                Dim lEMENS As TorviLor.LocalEMENS
                lEMENS = New TorviLor.LocalEMENS(NomefileSenzaErrori)
                If Not lEMENS Is Nothing Then
                    lEMENS.UpdateCC(NomefileSenzaErrori)
                End If
            End If

        Catch
            CreaFiles_Esatto_Errato = False
        Finally
            ' Still open only when a transform failed; closing it frees that split file.
            If Not nSW Is Nothing Then nSW.Close()
        End Try
        Me.Refresh()
        If Not tr Is Nothing Then tr.Dispose()
    End Function

    ''' <summary>
    ''' Decides whether anything can be sent. It first requires the log and NomefileCC to exist,
    ''' then splits the file and loads the correct part. It returns True only when the sender has
    ''' Stato 0, there is at least one company, and either individual declarations or collaborators
    ''' are present both in the lists and in the declared totals. If loading fails, every counter
    ''' stays 0 and the result is False.
    ''' </summary>
    Private Function DatiTrasmettibili() As Boolean
        Dim nTotAz, nTotDen, nTotCollab, nDenIndAzSenzaErr, nCollabAzSenzaErr, nMittSenzaErr As Integer
        DatiTrasmettibili = False
        Dim lEMENS_OK, lEMENS_KO As TorviLor.LocalEMENS
        If System.IO.File.Exists(NomefileLOG) And System.IO.File.Exists(NomefileCC) Then
            If CreaFiles_Esatto_Errato() Then
                Dim laz As TorviLor.Azienda
                Dim larray As ArrayList
                '1 carico la parte giusta in lEMENS
                Try
                    lEMENS_OK = New TorviLor.LocalEMENS(NomefileSenzaErrori)
                Catch
                    lEMENS_OK = Nothing
                End Try
                Try
                    lEMENS_KO = New TorviLor.LocalEMENS(NomefileConErrori)
                Catch
                    lEMENS_KO = Nothing
                End Try
                If Not IsNothing(lEMENS_OK) Then
                    If Not IsNothing(lEMENS_OK.DatiMittente) Then
                        If lEMENS_OK.DatiMittente.Stato = 0 Then
                            nMittSenzaErr = 1
                        End If
                        If Not lEMENS_OK.ListaAziende Is Nothing Then
                            larray = lEMENS_OK.ListaAziende
                            With larray
                                nTotAz = .Count
                            End With
                            ' Example: two companies with 3 and 0 individual declarations and
                            ' QuanteDenunceIndividuali of 3 and 0 give nDenIndAzSenzaErr = 3 and
                            ' nTotDen = 3, so the first branch below returns True.
                            For Each laz In larray
                                nDenIndAzSenzaErr = nDenIndAzSenzaErr + laz.ListeDenunceIndividuali.Count
                                nCollabAzSenzaErr = nCollabAzSenzaErr + laz.ListeCollaboratori.Count
                                nTotDen = nTotDen + laz.QuanteDenunceIndividuali
                                nTotCollab = nTotCollab + laz.QuantiCollaboratori
                            Next
                        End If
                    End If
                End If
            End If
        End If

        If nMittSenzaErr > 0 AndAlso nTotAz > 0 Then
            If nDenIndAzSenzaErr > 0 And nTotDen > 0 Then
                DatiTrasmettibili = True
            ElseIf nCollabAzSenzaErr > 0 And nTotCollab > 0 Then
                DatiTrasmettibili = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Opens Gest on the wrong and correct files produced by CreaFiles_Esatto_Errato. If the user
    ''' goes on, NomefileCC is pointed at the correct file and m_bSoloEsatti is set before moving to
    ''' stage 4. Exit and Continue are re-enabled on every path.
    ''' </summary>
    Private Sub btn_Gest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Gest.Click


        Dim frmGest As Gest
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        btnEsci.Enabled = False
        btnContinua.Enabled = False
        If System.IO.File.Exists(NomefileConErrori) And System.IO.File.Exists(NomefileSenzaErrori) Then
            frmGest = New Gest
            frmGest.Display(NomefileConErrori, NomefileSenzaErrori, NomefileLOG, m_NomeFile)
            If frmGest.Continua Then
                'vuole trasmettere i soli DENUNCE ESATTE
                ' From here on, every step that reads NomefileCC works on the correct records
                ' only. The path is not switched back by ReimpostaForm.
                NomefileCC = NomefileSenzaErrori
                m_bSoloEsatti = True
                frmGest.Dispose()
                DisplayFase(3, StatoFase.OK_WARNING)
                Elaborazione(4)
            Else
                frmGest.Dispose()
            End If
        Else
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox("Files di elaborazione non trovati", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
        btnEsci.Enabled = True
        btnContinua.Enabled = True
    End Sub

    ''' <summary>
    ''' Keeps the individual declarations that lack contribution characteristics and moves straight
    ''' to Elaborazione(3).
    ''' </summary>
    Private Sub btn_CCOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_CCOK.Click
        btn_CCOK.Visible = False
        btn_CCGest.Visible = False
        'vuole trasmettere anche i dati CONTRIBUTIVI per le individuali senza CC
        Elaborazione(3)
    End Sub

    ''' <summary>
    ''' Lets the user manage the missing contribution characteristics in GestCC, then checks
    ''' NomefileCC again. If none are missing any more, the flow moves to stage 3. Otherwise the
    ''' choice buttons are hidden and the form waits.
    ''' </summary>
    Private Sub btn_CCGest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_CCGest.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        btnEsci.Enabled = False
        btnContinua.Enabled = False
        m_bCCGestite = True
        '********************Gestione***************************
        Dim frmGestCC As GestCC
        frmGestCC = New GestCC
        frmGestCC.Display(NomefileCC)
        If frmGestCC.Continua Then
            m_bCCGestite = True

            '1 ALLORA VEDO SE CI SONO PERSONE SENZA CC
            Dim Iterator As System.Xml.XPath.XPathNodeIterator
            If Not AssentiCC(Iterator, NomefileCC) Then
                frmGestCC.Dispose()

                'Se arriva qui significa che aveva scelto di togliere tutti gli individuali
                'senza CC quindi si salta il recupero nelle pensioni
                DisplayFase(2, StatoFase.WARNING)
                Elaborazione(3)

            Else
                '**************************************************
                'gestione dell'errore assente caratteristiche contributive
                'riconding nella pratica contributiva
                '**************************************************
                frmGestCC.Dispose()
                Me.Cursor = System.Windows.Forms.Cursors.Default
                btn_CCOK.Visible = False
                btn_CCGest.Visible = False
                btn_Gest.Visible = False
                btn_Gest1.Visible = False

            End If

        Else
            frmGestCC.Dispose()
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
        btnEsci.Enabled = True
        btnContinua.Enabled = True
    End Sub

    ''' <summary>
    ''' Displays NomefileCC in mode 2, with NomeFileDaTrasmettere in the title.
    ''' </summary>
    Private Sub btn_ZipOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_ZipOK.Click
        Dim frmLog As New Log
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        frmLog.Text = "LANDERIO - EMENS        Distinta del contenuto del file " & NomeFileDaTrasmettere
        frmLog.Display(NomefileCC, cstFaseDistinta, "")
        If Not frmLog Is Nothing Then frmLog.Dispose()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Shows the log in LogGravita1 with the flag set to True, then enables btn_Gest1.
    ''' </summary>
    Private Sub btn_ctrl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_ctrl1.Click
        Dim frmLogGravita1 As New LogGravita1
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        frmLogGravita1.Display(NomefileLOG, True)
        If Not frmLogGravita1 Is Nothing Then frmLogGravita1.Dispose()
        btn_Gest1.Enabled = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Moves on to stage 4 without repointing NomefileCC, unlike btn_Gest_Click, so the whole
    ''' current file goes forward.
    ''' </summary>
    Private Sub btn_Gest1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Gest1.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        DisplayFase(3, StatoFase.OK_WARNING)
        Elaborazione(4)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        btnEsci.Enabled = True
        btnContinua.Enabled = True
    End Sub
End Class
