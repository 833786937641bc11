Option Strict On
Option Explicit On 

#Region " Imports "

Imports System

#End Region

''' <summary>
''' Summary dialog for one load of the declaration data. Display reads the valid and the wrong data
''' sets, counts their records, sets which labels are visible and sets the transmittable flag, then
''' blocks in ShowDialog. The caller reads Continua and DatiNonTrasmettibili after Display returns.
''' </summary>
Public Class Gest
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Paths are set by Display. The valid and wrong files are each loaded into a LocalEMENS, the
    ''' log path goes to the Log window, and m_NomeFile appears only in that window's title.
    ''' </summary>
    Dim m_NomeFileEsatto As String
    Dim m_NomeFileErrato As String
    Dim m_NomeFileLog As String
    Dim m_NomeFile As String
    ''' <summary>
    ''' Either is Nothing if its constructor threw, and every later use checks for that. Both are
    ''' disposed when the form is disposed or closed.
    ''' </summary>
    Dim m_datiEsatti As TorviLor.LocalEMENS
    Dim m_datiErrati As TorviLor.LocalEMENS
    ''' <summary>
    ''' Stays False unless btnOK is clicked, so leaving the dialog any other way reads as going
    ''' back.
    ''' </summary>
    Dim m_bContinua As Boolean
    ''' <summary>
    ''' Set at the end of Display. It is True unless the valid data has a sender, at least one
    ''' company and a non-empty worker or collaborator block.
    ''' </summary>
    Dim m_bNonTrasmettibile As Boolean

    ''' <summary>
    ''' Passed unchanged as the second argument of Log.Display when the error log is opened.
    ''' </summary>
    Const cstFaseControlli As Integer = 3


    ''' <summary>
    ''' Shows the form modelessly first so the loading label is painted while the files are read. It
    ''' then fills both panels and reopens the form as a modal dialog, so it returns only when the
    ''' user leaves the dialog.
    ''' </summary>
    Sub Display(ByVal NomeFileErrato As String, ByVal NomeFileEsatto As String, ByVal NomeFileLog As String, ByVal Nomefile As String)
        Me.Cursor = Cursors.WaitCursor
        Me.Show()
        Me.Refresh()

        m_NomeFileEsatto = NomeFileEsatto
        m_NomeFileErrato = NomeFileErrato
        m_NomeFileLog = NomeFileLog
        m_NomeFile = Nomefile
        ' A file that cannot be loaded is treated as empty: its counts stay at zero and its labels
        ' are hidden. If it is the valid file, the data also becomes non-transmittable.
        Try
            m_datiEsatti = New TorviLor.LocalEMENS(m_NomeFileEsatto)
        Catch
            m_datiEsatti = Nothing
        End Try
        Try
            m_datiErrati = New TorviLor.LocalEMENS(m_NomeFileErrato)
        Catch
            m_datiErrati = Nothing
        End Try

        Dim QuanteListeLavoratori As Integer
        Dim QuanteListeCollaboratori As Integer
        Dim Quantocollab As Integer
        Dim QuanteDenIndiv As Integer
        Dim QuanteListeLavoratoriErrate As Integer
        Dim QuanteListeCollaboratoriErrate As Integer
        Dim QuantoLavoratoriErrate As Integer
        Dim QuantoCollaboratoriErrate As Integer
        Dim QuanteAziendeEsatte As Integer
        Dim QuanteAziendeErrate As Integer
        Dim iMittOK, iMittKO As Integer
        Dim Az As TorviLor.Azienda
        Dim aziende As ArrayList

        ' On the valid side every company, list and record present is counted. Only the sender is
        ' checked, and it counts as valid just when its Stato is 0.
        If Not m_datiEsatti Is Nothing Then
            If Not m_datiEsatti.DatiMittente Is Nothing Then
                If m_datiEsatti.DatiMittente.Stato = 0 Then
                    iMittOK = 1
                End If
                If Not m_datiEsatti.ListaAziende Is Nothing Then
                    aziende = m_datiEsatti.ListaAziende
                    QuanteAziendeEsatte = aziende.Count
                    For Each Az In aziende
                        ' Totals run over all companies, e.g. two companies with 1 and 2 worker
                        ' lists give QuanteListeLavoratori = 3.
                        QuanteListeLavoratori = QuanteListeLavoratori + Az.ListeDenunceIndividuali.Count
                        QuanteListeCollaboratori = QuanteListeCollaboratori + Az.ListeCollaboratori.Count
                        QuanteDenIndiv = QuanteDenIndiv + Az.QuanteDenunceIndividuali
                        Quantocollab = Quantocollab + Az.QuantiCollaboratori
                    Next
                End If
            End If
        End If

        lblMittEsatto.Text = iMittOK.ToString
        ' The one sender shows by its caption in one panel: the valid one, or else the wrong one.
        If iMittOK > 0 Then
            lblMittOK.Visible = True
            lblMittKO.Visible = False
        Else
            lblMittOK.Visible = False
            lblMittKO.Visible = True
        End If
        ' Each count is written even when it is zero, but a zero hides both the number and its
        ' caption, so the panel shows only the categories that have records.
        lblAzEsatte.Text = QuanteAziendeEsatte.ToString
        If QuanteAziendeEsatte > 0 Then
            lblAzEsatte.Visible = True
            lblAzOK.Visible = True
        Else
            lblAzEsatte.Visible = False
            lblAzOK.Visible = False
        End If
        lbllstLavEsatte.Text = QuanteListeLavoratori.ToString
        If QuanteListeLavoratori > 0 Then
            lbllstLavEsatte.Visible = True
            lbllstLavOK.Visible = True
        Else
            lbllstLavEsatte.Visible = False
            lbllstLavOK.Visible = False
        End If
        lblLstCollEsatte.Text = QuanteListeCollaboratori.ToString
        If QuanteListeCollaboratori > 0 Then
            lblLstCollEsatte.Visible = True
            lblLstCollOK.Visible = True
        Else
            lblLstCollEsatte.Visible = False
            lblLstCollOK.Visible = False
        End If
        lblDenIndEsatte.Text = QuanteDenIndiv.ToString
        If QuanteDenIndiv > 0 Then
            lblDenIndEsatte.Visible = True
            lblDenIndOK.Visible = True
        Else
            lblDenIndEsatte.Visible = False
            lblDenIndOK.Visible = False
        End If
        lblCollEsatte.Text = Quantocollab.ToString
        If Quantocollab > 0 Then
            lblCollEsatte.Visible = True
            lblCollOK.Visible = True
        Else
            lblCollEsatte.Visible = False
            lblCollOK.Visible = False
        End If

        ' On the error side only items whose Stato is 1 are counted, at every level: sender,
        ' company, each list and each record inside it. A company that is not itself marked can
        ' therefore still add wrong lists or workers.
        If Not m_datiErrati Is Nothing Then
            If Not m_datiErrati.DatiMittente Is Nothing Then
                If m_datiErrati.DatiMittente.Stato = 1 Then
                    iMittKO = 1
                End If
                If Not m_datiErrati.ListaAziende Is Nothing Then
                    aziende = m_datiErrati.ListaAziende
                    For Each Az In aziende
                        If Az.Stato = 1 Then
                            QuanteAziendeErrate = QuanteAziendeErrate + 1
                        End If
                        Dim oListeDenInd As ArrayList = Az.ListeDenunceIndividuali
                        Dim oListeDenIndErr As TorviLor.ListaDenunceIndividuali
                        Dim oDenIndErr As TorviLor.DenunciaIndividuale
                        For Each oListeDenIndErr In oListeDenInd
                            If oListeDenIndErr.Stato = 1 Then
                                QuanteListeLavoratoriErrate = QuanteListeLavoratoriErrate + 1
                            End If
                            ' Worker lists are enumerated directly, while collaborator lists
                            ' expose their records through RaccCollaboratori.
                            For Each oDenIndErr In oListeDenIndErr
                                If oDenIndErr.Stato = 1 Then
                                    QuantoLavoratoriErrate = QuantoLavoratoriErrate + 1
                                End If
                            Next
                        Next
                        Dim oListeCollab As ArrayList = Az.ListeCollaboratori
                        Dim oListeCollabErr As TorviLor.ListaCollaboratori
                        Dim oCollabErr As TorviLor.Collaboratore
                        For Each oListeCollabErr In oListeCollab
                            If oListeCollabErr.Stato = 1 Then
                                QuanteListeCollaboratoriErrate = QuanteListeCollaboratoriErrate + 1
                            End If
                            For Each oCollabErr In oListeCollabErr.RaccCollaboratori
                                If oCollabErr.Stato = 1 Then
                                    QuantoCollaboratoriErrate = QuantoCollaboratoriErrate + 1
                                End If
                            Next
                        Next
                    Next
                End If
            End If
        End If
        lblAzErrate.Text = QuanteAziendeErrate.ToString
        If QuanteAziendeErrate > 0 Then
            lblAzErrate.Visible = True
            lblAzKO.Visible = True
        Else
            lblAzErrate.Visible = False
            lblAzKO.Visible = False
        End If
        lbllstLavErrate.Text = QuanteListeLavoratoriErrate.ToString
        If QuanteListeLavoratoriErrate > 0 Then
            lbllstLavErrate.Visible = True
            lbllstLavKO.Visible = True
        Else
            lbllstLavErrate.Visible = False
            lbllstLavKO.Visible = False
        End If
        lblLstCollErrate.Text = QuanteListeCollaboratoriErrate.ToString
        If QuanteListeCollaboratoriErrate > 0 Then
            lblLstCollErrate.Visible = True
            lblLstCollKO.Visible = True
        Else
            lblLstCollErrate.Visible = False
            lblLstCollKO.Visible = False
        End If
        lblDenIndErrate.Text = QuantoLavoratoriErrate.ToString
        If QuantoLavoratoriErrate > 0 Then
            lblDenIndErrate.Visible = True
            lblDenIndKO.Visible = True
        Else
            lblDenIndErrate.Visible = False
            lblDenIndKO.Visible = False
        End If
        lblCollErrate.Text = QuantoCollaboratoriErrate.ToString
        If QuantoCollaboratoriErrate > 0 Then
            lblCollErrate.Visible = True
            lblCollKO.Visible = True
        Else
            lblCollErrate.Visible = False
            lblCollKO.Visible = False
        End If
        lblMittErrato.Text = iMittKO.ToString

        ' Example: sender Stato 0, 2 companies, 0 worker lists, and 3 collaborator lists holding 5
        ' collaborators. The first branch fails, the ElseIf holds, and the flag becomes False.
        ' With 3 lists but 0 collaborators it stays True.
        m_bNonTrasmettibile = True
        If iMittOK > 0 Then
            If QuanteAziendeEsatte > 0 Then
                If QuanteListeLavoratori > 0 And QuanteDenIndiv > 0 Then
                    m_bNonTrasmettibile = False
                ElseIf QuanteListeCollaboratori > 0 And Quantocollab > 0 Then
                    m_bNonTrasmettibile = False
                End If
            End If
        End If
        ' ShowDialog cannot be called on a form that is already visible, so the modeless window
        ' shown at the start is hidden before the modal one opens.
        Hide()
        ' Under Mono a form whose window was already shown gets no input as a modal dialog, so
        ' its window is made anew.
        RecreateHandle()

        gbOK.Visible = True
        gbKO.Visible = True
        btnOK.Visible = True
        btnEsc.Visible = True
        lblCaricamento.Visible = False
        Me.Cursor = Cursors.Default
        ' Blocks until a button closes the form or the user closes the window.
        ShowDialog()
    End Sub

    ReadOnly Property DatiNonTrasmettibili() As Boolean
        Get
            Return m_bNonTrasmettibile
        End Get
    End Property

    ReadOnly Property Continua() As Boolean
        Get
            Return m_bContinua
        End Get
    End Property

    ''' <summary>
    ''' The choice is recorded before Close because the caller reads Continua only after
    ''' ShowDialog returns. Closing also releases both data sets through Gest_Closed.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        m_bContinua = True
        Close()
    End Sub

    Private Sub btnEsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsc.Click
        m_bContinua = False
        Close()
    End Sub

    ''' <summary>
    ''' Releases the LocalEMENS objects loaded in Display. Each is disposed only if its load
    ''' succeeded, and Gest_Closed does the same when the window closes.
    ''' </summary>
    Private Sub Gest_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If Not m_datiEsatti Is Nothing Then
            m_datiEsatti.Dispose()
        End If
        If Not m_datiErrati Is Nothing Then
            m_datiErrati.Dispose()
        End If
    End Sub
    Private Sub Gest_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If Not m_datiEsatti Is Nothing Then
            m_datiEsatti.Dispose()
        End If
        If Not m_datiErrati Is Nothing Then
            m_datiErrati.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the wait cursor while Log.Display runs on the log file passed to Display, and restores
    ''' it after the log window is disposed.
    ''' </summary>
    Private Sub btnMostraKO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMostraKO.Click
        Me.Cursor = Cursors.WaitCursor

        Dim frmLog As New Log
        frmLog.Text = "LANDERIO - EMENS        Visualizzazione errori presenti nel file " + m_NomeFile
        frmLog.Display(m_NomeFileLog, cstFaseControlli, "")
        If Not frmLog Is Nothing Then
            frmLog.Dispose()
        End If

        Me.Cursor = Cursors.Default
    End Sub
End Class
