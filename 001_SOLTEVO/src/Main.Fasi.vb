Imports System.IO
Imports System.Xml
Imports TorviLor

Partial Public Class Main
    Inherits Form
#Region "Function"

    ''' <summary>
    ''' Controlla la presenza del file delle caratteristiche contributive
    ''' </summary>
    Private Function CCOK() As Boolean
        ' The result is decided first by InserisciCarContr and then, only when the characteristics
        ' must be fetched, by a second AssentiCC check. The value set here never reaches the
        ' return unchanged.
        Dim bOk As Boolean = True
        Dim Info As System.Xml.XPath.XPathNodeIterator
        Try
            ' AssentiCC is first run on m_fileValidato, the file that SchemaOK validated, so
            ' SchemaOK must succeed before this runs. True sets m_bCCDaPrelevare and clears
            ' bPresentiCC; False does the reverse, so the two flags always leave this block
            ' opposite. DisplayFase reads bPresentiCC in phase 2 to choose between msgPreleva_NO
            ' and msgPrelievo_OK.
            If AssentiCC(Info, m_fileValidato) Then
                m_bCCDaPrelevare = True
                bPresentiCC = False
            Else
                bPresentiCC = True
                m_bCCDaPrelevare = False
            End If
            'carica la struttura sottostante con il Numero Messaggio
            bOk = InserisciCarContr()
            ' This runs only when a fetch is needed and InserisciCarContr succeeded. AssentiCC is
            ' now asked about NomefileCC, and its answer is inverted, so True from AssentiCC means
            ' failure. m_bCCPrelevate then mirrors bOk. When no fetch is needed, m_bCCPrelevate
            ' keeps whatever value it had before.
            If m_bCCDaPrelevare Then
                If bOk Then
                    bOk = Not (AssentiCC(Info, NomefileCC))

                    If bOk = False Then
                        m_bCCPrelevate = False 'Caratteristiche contributive non prelevate
                    Else
                        m_bCCPrelevate = True
                    End If

                End If
            End If

        Catch ex As Exception
            ' Any exception returns False and sets b_DaErrore. DisplayFase reads b_DaErrore to
            ' withhold the retry buttons (btn_V, btn_CC, btn_ctrl) after an error of this kind.
            bOk = False
            MsgBox("errore n." & Err.Number & "Err.Description: " & Err.Description & "Err.Source : " & Err.Source & "Err.HelpFile : " & Err.HelpFile, MsgBoxStyle.Critical)
            b_DaErrore = True
        End Try
        Return bOk
    End Function

    ''' <summary>
    ''' Builds the file for submission in four steps. It copies NomeFileOK to a staging XML in the
    ''' same folder, under a filtered, minute-stamped name. Security.GeneraEMens then turns that
    ''' copy into a .Landerio file in the output folder. That file is copied to the backup folder, and
    ''' finally the user is asked where to save it. It returns False as soon as any step fails,
    ''' usually after a message box.
    ''' </summary>
    Private Function SecurityOK() As Boolean
        '####SECURITY########################################################
        Dim bOk As Boolean
        Dim mySecurity As Security
        Dim NomeFilePath, NomefileBS As String

        Dim sInputFileName As String
        Dim sOutPutpath As String
        Dim sBackupPath As String


        Const estensioneDaTrasmettere As String = "Landerio"
        mySecurity = New Security
        bOk = False
        ' ImpostaQuanteDenunce must succeed before any file is touched. If it fails, nothing is
        ' deleted or created, and only the transformation error is shown.
        bOk = ImpostaQuanteDenunce()
        If bOk = True Then
            ' The staging copy sits next to NomeFileOK, not in the application folder.
            NomeFilePath = System.IO.Path.GetDirectoryName(NomeFileOK)
            Dim sAppPath As String
            sAppPath = System.AppDomain.CurrentDomain.BaseDirectory
            'definisce le sottodirectory
            sOutPutpath = Path.Combine(sAppPath, "Output")
            sBackupPath = Path.Combine(sAppPath, "Backup")

            'definizione dei file locali
            sInputFileName = ImpostaNomeFile(System.IO.Path.GetFileNameWithoutExtension(m_NomeFile))

            Dim sFileAppoggio As String
            NomefileBS = sInputFileName & ".xml"
            sFileAppoggio = Path.Combine(NomeFilePath, NomefileBS)
            ' The staging XML and the output file share one base name and differ only in
            ' extension: ".xml" against ".Landerio".
            NomeFileDaTrasmettere = sInputFileName & "." & estensioneDaTrasmettere

            NomeFileDaTrasmettere = Path.Combine(sOutPutpath, NomeFileDaTrasmettere)
            ' Substring(sOutPutpath.Length + 1) drops the output folder and its separator, leaving
            ' only the file name. For example, "C:\App\output\feb2x_stamp.Landerio" becomes
            ' "feb2x_stamp.Landerio", so the backup gets the same name under the backup folder.
            NomeFileBackup = Path.Combine(sBackupPath, NomeFileDaTrasmettere.Substring(sOutPutpath.Length + 1))

            ' Leftovers with the same names are deleted first. Names are stamped only to the
            ' minute, so two runs in the same minute on the same input produce identical paths.
            If File.Exists(sFileAppoggio) Then
                File.Delete(sFileAppoggio)
            End If
            If File.Exists(NomeFileDaTrasmettere) Then
                File.Delete(NomeFileDaTrasmettere)
            End If
            If File.Exists(NomeFileBackup) Then
                File.Delete(NomeFileBackup)
            End If

            ' File.Copy is called without the overwrite flag, which is why the deletes above have
            ' to come first.
            File.Copy(NomeFileOK, sFileAppoggio)
            bOk = File.Exists(sFileAppoggio)
            If bOk = True Then

                Try
                    ' GeneraEMens reads the staging XML and writes NomeFileDaTrasmettere.
                    ' Exceptions from here onward are caught in this method; the file operations
                    ' above sit outside the Try.
                    bOk = mySecurity.GeneraEMens(sFileAppoggio, NomeFileDaTrasmettere)
                    If bOk = True Then
                        ' The staging XML is removed only after GeneraEMens succeeds; on failure
                        ' it stays beside NomeFileOK.
                        File.Delete(sFileAppoggio)
                        'Mantiene il file nella cartella di appoggio
                        'e ne crea un backup nella cartella di Backup
                        File.Copy(NomeFileDaTrasmettere, NomeFileBackup)
                        ' The backup already exists before the dialog opens, so it survives even
                        ' if the user cancels, which returns False. NomeFileDaTrasmettere is
                        ' passed ByRef. After a save to another folder it holds the user's path,
                        ' and that is the path DisplayFase phase 4 shows.
                        bOk = SalvafileDaTrasmettere(NomeFileDaTrasmettere)
                    End If

                Catch ex As Exception
                    bOk = False
                    MsgBox("SecurityOK: Err.Number: " & Err.Number & " Err.Description: " & _
                    Err.Description & " Err.Source : " & Err.Source & _
                    " Err.HelpFile : " & Err.HelpFile, MsgBoxStyle.Critical)
                Finally

                End Try
            Else
                MsgBox("Impossibile copiare nella cartella di appoggio  il file da trasmettere", MsgBoxStyle.Critical)
            End If
        Else
            MsgBox("Errore in fase di trasformazione", MsgBoxStyle.Critical)
        End If
        Return bOk

    End Function

    ''' <summary>
    ''' Builds the output base name. It keeps only letters, digits, hyphens and underscores, each in
    ''' its original case. It then appends "_ESATTI" when m_bSoloEsatti is set, and finally a
    ''' minute-level timestamp.
    ''' </summary>
    Private Function ImpostaNomeFile(ByVal nomefile As String) As String


        Dim NomeDef As String
        Dim cCaratteriValidi As String
        ' The allowed set is uppercase only, but each character is uppercased before the lookup,
        ' so lowercase letters pass too. Spaces, dots and accented letters are dropped; for
        ' example, "Rid.Feb è2" becomes "RidFeb2". The character actually appended is the original
        ' one, not its uppercase form.
        cCaratteriValidi = "ABCDEFGHKIJLMNOPQRSTUVZWXY0123456789-_"
        Dim I As Integer
        Dim cCarattere As String

        ' Mid is 1-based, so the loop runs from 1 to Length. NomeDef starts as Nothing, which VB
        ' concatenation treats as an empty string. If no character survives, the result starts
        ' directly with "_" and the stamp.
        For I = 1 To nomefile.Length
            cCarattere = UCase(Mid(nomefile, I, 1))
            If Not ((InStr(cCaratteriValidi, cCarattere)) = 0) Then
                NomeDef = NomeDef & Mid(nomefile, I, 1)
            End If
        Next

        If m_bSoloEsatti Then
            NomeDef = NomeDef & "_ESATTI"
        End If
        ' Format$ with "00" pads to two digits; month 3 becomes "03". The appended part is always
        ' "_" followed by yyyyMMddHHmm.
        NomeDef = NomeDef & "_" & Now.Year & Format$(Now.Month, "00") & _
                                                Format$(Now.Day, "00") & _
                                                Format$(Now.Hour, "00") & _
                                                Format$(Now.Minute, "00")

        Return NomeDef


    End Function

    ''' <summary>
    ''' Asks the user where to save the output file and copies it there. The folder may change but
    ''' the file name may not. On success Nomefile, which is ByRef, becomes the chosen path; Cancel
    ''' returns False and leaves Nomefile as it was.
    ''' </summary>
    Private Function SalvafileDaTrasmettere(ByRef Nomefile As String) As Boolean
        Dim bOK As Boolean = False
        Dim NomeScelto As String
        SaveFileDialog1.CheckPathExists = True
        SaveFileDialog1.ValidateNames = True
        ' No prompt: the proposed folder always holds the file itself. A file of the same name in
        ' another chosen folder is replaced by the copy below.
        SaveFileDialog1.OverwritePrompt = False
        SaveFileDialog1.Title = "Salvataggio file EMens elaborato "

        SaveFileDialog1.InitialDirectory = System.IO.Path.GetDirectoryName(Nomefile)
        ' FileName gets the full path, so the dialog opens in the output folder and proposes the
        ' same name.
        SaveFileDialog1.FileName = Nomefile
        SaveFileDialog1.Filter = "Tutti i files (*.LANDERIO)|*.LANDERIO"
        SaveFileDialog1.RestoreDirectory = True
        Try
            Dim risultato As DialogResult = SaveFileDialog1.ShowDialog()
            If risultato = DialogResult.OK Then
                NomeScelto = SaveFileDialog1.FileName
            ElseIf risultato = DialogResult.Cancel Then
                bOK = False
                Return bOK
            End If

        Catch
            ' If the dialog throws, NomeScelto is set to empty. The name comparison below then
            ' fails, and the user is shown the message and asked again.
            NomeScelto = ""
        End Try

        ' Only the file names are compared, ignoring case. Example: original
        ' "C:\App\output\A_1.Landerio" and chosen "D:\Out\a_1.landerio" have equal names but different
        ' paths, so the file is copied. If the chosen path equals the original, the result is True
        ' with no copy, and the file stays in the output folder.
        If System.IO.Path.GetFileName(NomeScelto).ToUpper = _
           System.IO.Path.GetFileName(Nomefile).ToUpper Then
            If Not (Nomefile.ToUpper = NomeScelto.ToUpper) Then
                System.IO.File.Copy(Nomefile, NomeScelto, True)
                If System.IO.File.Exists(NomeScelto) Then
                    Nomefile = NomeScelto
                    bOK = True
                Else
                    bOK = False
                    MsgBox("Non è stato possibile copiare il file da trasmettere", MsgBoxStyle.Critical)
                End If
            Else
                bOK = True
            End If
        Else
            ' A changed name brings a message, disposes the dialog and calls this method again
            ' with the same Nomefile. This repeats until the user keeps the name or cancels. The
            ' inner call's result becomes this call's result on every path.
            bOK = False
            MsgBox("Lasciare invariato il nome del file da trasmettere", MsgBoxStyle.Critical)
            SaveFileDialog1.Dispose()
            bOK = SalvafileDaTrasmettere(Nomefile)
            If bOK Then
                Return True
            End If
        End If

        Return bOK

    End Function

    ''' <summary>
    ''' Stato di una fase di elaborazione, come lo mostra DisplayFase
    ''' </summary>
    Private Enum StatoFase As Short
        STARTING = 0
        OK = 1
        KO = 2
        WARNING = 3
        OK_WARNING = 4
    End Enum

    ''' <summary>
    ''' Aggiorna la visualizzazione dello stato delle fasi di elaborazione
    ''' </summary>
    Private Function DisplayFase(ByVal IdFase As Integer, ByVal Stato As Short) As Boolean


        NascondiPic()

        ' IdFase selects the phase row: 0 reading, 1 validation, 2 contribution characteristics, 3
        ' checks, 4 encryption. Stato is a StatoFase value. A pair with no case below changes
        ' nothing beyond NascondiPic and the refresh. Each bold update builds a new Font from the
        ' label's current font.
        Select Case IdFase

            Case 0 'lettura file

                lblScelta.Text = m_NomeFile

                Select Case Stato
                    ' The reading phase's STARTING state only makes lblValida visible, ready for
                    ' phase 1.
                    Case StatoFase.STARTING
                        lblValida.Visible = True
                    Case StatoFase.OK
                        lbl_F.ForeColor = Color.Green
                        Dim fontBold As New Font(lbl_F.Font, FontStyle.Bold)
                        lbl_F.Font = fontBold
                    Case StatoFase.KO
                        lbl_F.ForeColor = Color.Red
                        Dim fontBold As New Font(lbl_F.Font, FontStyle.Bold)
                        lbl_F.Font = fontBold
                        lblMSG.ForeColor = Color.Red
                        lblMSG.Text = "Elaborazione terminata per presenza errori "
                End Select

            Case 1 'validazione
                Select Case Stato
                    Case StatoFase.STARTING
                        picValidTest.Visible = True
                        lblValida.Text = "in corso..."
                    Case StatoFase.OK
                        picValidOK.Visible = True
                        lblValida.Text = msgValida_OK
                        lblValida.ForeColor = Color.Green
                        Dim fontBold As New Font(lblValida.Font, FontStyle.Bold)
                        lblValida.Font = fontBold
                        lbl_V.ForeColor = Color.Green
                        Dim fontBolda As New Font(lbl_V.Font, FontStyle.Bold)
                        lbl_V.Font = fontBolda

                    Case StatoFase.KO
                        picValidNo.Visible = True
                        lblValida.Text = msgValida_KO
                        lblValida.ForeColor = Color.Red
                        Dim fontBold As New Font(lblValida.Font, FontStyle.Bold)
                        lblValida.Font = fontBold
                        lbl_V.ForeColor = Color.Red
                        Dim fontBolda As New Font(lbl_V.Font, FontStyle.Bold)
                        lbl_V.Font = fontBolda
                        lblMSG.ForeColor = Color.Red
                        lblMSG.Text = "Elaborazione terminata per presenza errori "
                        ' btn_V appears only when validation itself failed. It stays hidden when
                        ' SchemaOK or CCOK set b_DaErrore because of an exception.
                        If b_DaErrore = False Then
                            btn_V.Visible = True
                        End If
                End Select
            Case 2 ' Caratteristiche Contributive
                Select Case Stato
                    Case StatoFase.STARTING
                        picCarConTest.Visible = True
                        lblPrelievo.Text = "in corso..."

                    Case StatoFase.OK
                        picCarConOK.Visible = True
                        ' The text follows bPresentiCC as set by CCOK. When m_bCCGestite is True,
                        ' it overrides both lbl_P and lblPrelievo with the "managed" wording.
                        If bPresentiCC Then
                            lblPrelievo.Text = msgPreleva_NO
                        Else
                            lblPrelievo.Text = msgPrelievo_OK
                        End If
                        If m_bCCGestite Then
                            lbl_P.Text = "Gestione delle caratteristiche contributive"
                            lblPrelievo.Text = msgGest_OK
                        End If
                        lblPrelievo.ForeColor = Color.Green
                        Dim fontBold As New Font(lblPrelievo.Font, FontStyle.Bold)
                        lblPrelievo.Font = fontBold
                        lbl_P.ForeColor = Color.Green
                        Dim fontBolda As New Font(lbl_P.Font, FontStyle.Bold)
                        lbl_P.Font = fontBolda
                    ' KO in phase 2 draws the same green picture and texts as OK. The only
                    ' difference is btn_CCGest, which is shown only when m_bCCdaGestire is True.
                    Case StatoFase.KO
                        If m_bCCdaGestire = True Then
                            btn_CCGest.Visible = True
                        Else
                            btn_CCGest.Visible = False
                        End If
                        picCarConOK.Visible = True
                        If bPresentiCC Then
                            lblPrelievo.Text = msgPreleva_NO
                        Else
                            lblPrelievo.Text = msgPrelievo_OK
                        End If
                        lblPrelievo.ForeColor = Color.Green
                        Dim fontBold As New Font(lblPrelievo.Font, FontStyle.Bold)
                        lblPrelievo.Font = fontBold
                        lbl_P.ForeColor = Color.Green
                        Dim fontBolda As New Font(lbl_P.Font, FontStyle.Bold)
                        lbl_P.Font = fontBolda
                    ' WARNING closes phase 2 as managed and also starts phase 3. It hides every
                    ' action button, clears lblMSG, shows phase 3's in-progress picture and resets
                    ' phase 3's label colours to the default, with bold italic text.
                    Case StatoFase.WARNING
                        picCarConOK.Visible = True
                        lbl_P.Text = "Gestione delle caratteristiche contributive"
                        lblPrelievo.Text = msgGest_OK
                        lblPrelievo.ForeColor = Color.Green
                        Dim fontBold As New Font(lblPrelievo.Font, FontStyle.Bold)
                        lblPrelievo.Font = fontBold
                        lbl_P.ForeColor = Color.Green
                        Dim fontBolda As New Font(lbl_P.Font, FontStyle.Bold)
                        lbl_P.Font = fontBolda
                        picCarConOK.Visible = True
                        btn_CCOK.Visible = False
                        btn_CCGest.Visible = False
                        btn_ctrl.Visible = False
                        btn_Gest.Visible = False
                        btn_ctrl1.Visible = False
                        btn_Gest1.Visible = False
                        picConEstTest.Visible = True
                        lblMSG.Text = ""
                        lblControllo.Text = "in corso..."
                        lblControllo.ForeColor = SystemColors.ControlText
                        lbl_C.ForeColor = SystemColors.ControlText
                        Dim fontBoldC As New Font(lblControllo.Font, FontStyle.Bold Or FontStyle.Italic)
                        lblControllo.Font = fontBoldC
                    ' In phase 2, OK_WARNING is the failure display: red picture, msgPrelievo_KO
                    ' and the "sospesa" message. It also restores the default cursor. btn_CC is
                    ' offered only when b_DaErrore is False.
                    Case StatoFase.OK_WARNING
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        If b_DaErrore = False Then
                            btn_CC.Visible = True
                        Else
                            btn_CC.Visible = False
                        End If
                        btn_CCGest.Visible = False
                        btn_CCOK.Visible = False
                        picCarConNo.Visible = True
                        lblPrelievo.Text = msgPrelievo_KO
                        lblPrelievo.ForeColor = Color.Red
                        Dim fontBold As New Font(lblPrelievo.Font, FontStyle.Bold)
                        lblPrelievo.Font = fontBold
                        lbl_P.ForeColor = Color.Red
                        Dim fontBolda As New Font(lbl_P.Font, FontStyle.Bold)
                        lbl_P.Font = fontBolda
                        lblMSG.ForeColor = Color.Red
                        lblMSG.Text = "Elaborazione sospesa per presenza errori "
                End Select
            Case 3 ' gestione controllo
                Select Case Stato
                    Case StatoFase.STARTING ' inimziato controllo
                        picConEstTest.Visible = True
                        lblControllo.Text = "in corso..."

                    Case StatoFase.OK '>terminato controllo senza errori
                        picConEstOK.Visible = True
                        lblControllo.Text = msgControllo_OK
                        lblControllo.ForeColor = Color.Green
                        Dim fontBold As New Font(lblControllo.Font, FontStyle.Bold)
                        lblControllo.Font = fontBold
                        lbl_C.ForeColor = Color.Green
                        Dim fontBolda As New Font(lbl_C.Font, FontStyle.Bold)
                        lbl_C.Font = fontBolda

                    Case StatoFase.KO ' terminato chiuso con errori bloccati
                        picConEstNo.Visible = True
                        lblControllo.Text = msgControllo_KO
                        lblControllo.ForeColor = Color.Red
                        Dim fontBold As New Font(lblControllo.Font, FontStyle.Bold)
                        lblControllo.Font = fontBold
                        lbl_C.ForeColor = Color.Red
                        Dim fontBolda As New Font(lbl_C.Font, FontStyle.Bold)
                        lbl_C.Font = fontBolda
                        lblMSG.ForeColor = Color.Red
                        lblMSG.Text = "Elaborazione terminata per presenza errori "
                        ' After an exception, all four check buttons are hidden, so no retry or
                        ' management path is offered.
                        If b_DaErrore = False Then
                            btn_ctrl.Visible = True
                        Else
                            btn_ctrl.Visible = False
                            btn_Gest.Visible = False
                            btn_ctrl1.Visible = False
                            btn_Gest1.Visible = False
                        End If

                    Case StatoFase.WARNING ' terminato chiuso con errori bloccati
                        picConEstNo.Visible = True
                        lblControllo.Text = msgControllo_KO
                        lblControllo.ForeColor = Color.Red
                        Dim fontBold As New Font(lblControllo.Font, FontStyle.Bold)
                        lblControllo.Font = fontBold
                        lbl_C.ForeColor = Color.Red
                        Dim fontBolda As New Font(lbl_C.Font, FontStyle.Bold)
                        lbl_C.Font = fontBolda
                        lblMSG.ForeColor = Color.Red
                        ' When m_Gravita is 1, the milder "possibili errori" wording is used, with
                        ' btn_ctrl1 and a disabled btn_Gest1. Any other value shows btn_ctrl and
                        ' btn_Gest. Unlike KO, this case does not look at b_DaErrore.
                        If m_Gravita = 1 Then
                            btn_ctrl1.Visible = True
                            btn_Gest1.Visible = True
                            btn_Gest1.Enabled = False
                            btn_ctrl.Visible = False
                            btn_Gest.Visible = False
                            lblMSG.Text = "Elaborazione sospesa per presenza " & " possibili errori "
                            lblControllo.Text = msgControllo_KOGRAV1

                        Else
                            btn_ctrl.Visible = True
                            btn_Gest.Visible = True
                            btn_ctrl1.Visible = False
                            btn_Gest1.Visible = False
                            lblMSG.Text = "Elaborazione sospesa per presenza errori "
                            lblControllo.Text = msgControllo_KO
                        End If

                    ' The errors were handled. The phase turns green, and every pending check
                    ' button and message is cleared so processing can go on.
                    Case StatoFase.OK_WARNING ' terminato chiuso con errori gestiti
                        picConEstOK.Visible = True
                        lblControllo.Text = msgControllo_Continua
                        btn_ctrl.Visible = False
                        btn_Gest.Visible = False
                        btn_ctrl1.Visible = False
                        btn_Gest1.Visible = False
                        btn_CCGest.Visible = False
                        lblMSG.Text = ""
                        lblControllo.ForeColor = Color.Green
                        Dim fontBold As New Font(lblControllo.Font, FontStyle.Bold)
                        lblControllo.Font = fontBold
                        lbl_C.ForeColor = Color.Green
                        Dim fontBolda As New Font(lbl_C.Font, FontStyle.Bold)
                        lbl_C.Font = fontBolda
                End Select
            Case 4 ' Cifratura
                Select Case Stato
                    Case StatoFase.STARTING ' iniziato cifratura
                        picCriptTest.Visible = True
                        lblZippatura.Text = "in corso..."
                    Case StatoFase.OK ' terminato cifrartura senza errori
                        picCriptOK.Visible = True
                        lblZippatura.Text = msgZippatura_OK
                        lblZippatura.ForeColor = Color.Green
                        Dim fontBold As New Font(lblZippatura.Font, FontStyle.Bold)
                        lblZippatura.Font = fontBold
                        lbl_Z.ForeColor = Color.Green
                        Dim fontBolda As New Font(lbl_Z.Font, FontStyle.Bold)
                        lbl_Z.Font = fontBolda
                        lblMSG.ForeColor = Color.Green
                        lblMSG.Text = "Elaborazione terminata con successo " & vbCrLf
                        ' Shows NomeFileDaTrasmettere as SalvafileDaTrasmettere left it, which is
                        ' the user's path if the file was copied elsewhere. It also shows the
                        ' folder of NomeFileBackup.
                        lbl_Trasm.Text = "File da trasmettere: " & NomeFileDaTrasmettere & vbCrLf
                        lbl_Trasm.Text += "salvato anche in:      " & System.IO.Path.GetDirectoryName(NomeFileBackup)
                        pnlTrasm.Visible = True
                        picFreccia.Visible = True
                        btn_ZipOK.Visible = True

                    Case StatoFase.KO ' terminato cifrartura con errori 
                        picCriptNO.Visible = True
                        lblZippatura.Text = msgZippatura_KO
                        lblZippatura.ForeColor = Color.Red
                        Dim fontBold As New Font(lblZippatura.Font, FontStyle.Bold)
                        lblZippatura.Font = fontBold
                        lbl_Z.ForeColor = Color.Red
                        Dim fontBolda As New Font(lbl_Z.Font, FontStyle.Bold)
                        lbl_Z.Font = fontBolda
                        lblMSG.ForeColor = Color.Red
                        lblMSG.Text = "Elaborazione terminata per presenza errori "

                End Select

        End Select
        ' Refresh repaints the form straight away instead of waiting for a later paint message.
        ' The function always returns True.
        Me.Refresh()
        Return True

    End Function

    ''' <summary>
    ''' Effettua la validazione del file con lo schema XSD
    ''' </summary>
    ''' <returns>True se la validazione è andata a buon fine 
    ''' False altrimenti.</returns>
    Private Function SchemaOK() As Boolean
        Dim bOk As Boolean = False
        ' b_DaErrore is reset at the start of validation, so later displays only reflect
        ' exceptions from the current run.
        b_DaErrore = False

        ' When the TCTL transformation succeeds, its output NomeFileTCTL is validated; otherwise
        ' the original m_NomeFile is.
        bOk = ImpostaTCTL()

        Dim NomeFileDaValidare As String

        If bOk Then
            NomeFileDaValidare = NomeFileTCTL
        Else
            NomeFileDaValidare = m_NomeFile
        End If

        Dim Xtw As XmlTextWriter
        Try
            ' Open stream and write log data.
            Xtw = New XmlTextWriter(NomefileLOG, System.Text.Encoding.UTF8)
            ' The validator is built from the local schema NomefileXSD_Local. It is held in the
            ' field vv and disposed after the Try, whatever the outcome.
            vv = New Validatore.Validatore(Me.NomefileXSD_Local)

            If IsNothing(vv) = False Then
                If vv.Validate(NomeFileDaValidare, Xtw) = False Then
                    Xtw.Close()
                    Xtw = Nothing
                    bOk = False
                Else
                    bOk = True
                End If
            End If

        Catch
            MsgBox("SchemaOK: Err.Number: " & Err.Number & " Err.Description: " & _
            Err.Description & " Err.Source : " & Err.Source & _
            " Err.HelpFile : " & Err.HelpFile, MsgBoxStyle.Critical)
            ' An exception marks b_DaErrore, so the validation failure display will not offer
            ' btn_V.
            b_DaErrore = True
            bOk = False
            ' The log is closed here too, for a schema that cannot be loaded leaves no validator
            ' to close it, and the next validation rewrites the same file.
            If Not Xtw Is Nothing Then Xtw.Close()

        End Try

        Me.Refresh()
        If vv IsNot Nothing Then
            vv.Dispose()
        End If

        ' m_fileValidato changes only on success, and CCOK reads it. After a failure it keeps the
        ' file from an earlier successful run.
        If bOk Then
            m_fileValidato = NomeFileDaValidare
        End If
        Return bOk

    End Function

    ''' <summary>
    ''' Transforms m_NomeFile with Controlli\XSLT\EMens_TCTL.xslt, found under the application
    ''' folder, and writes the result to NomeFileTCTL. It returns True only when TransformXML
    ''' reports success. The result is assigned through the function name, so a path that never
    ''' assigns it returns False.
    ''' </summary>
    Private Function ImpostaTCTL() As Boolean

        Dim sPath As String = System.AppDomain.CurrentDomain.BaseDirectory
        Dim nomefileXSL As String = System.IO.Path.Combine(sPath, "Controlli\XSLT\EMens_TCTL.xslt")
        Dim sw As System.IO.StreamWriter
        Try

            ' The StreamWriter is opened with append set to False, so NomeFileTCTL is rewritten
            ' from scratch on every run.
            sw = New System.IO.StreamWriter(NomeFileTCTL, False, System.Text.Encoding.UTF8)
            tr = New Validatore.Transform(nomefileXSL)
            If IsNothing(tr) = False Then


                If tr.TransformXML(m_NomeFile, sw) Then

                    ImpostaTCTL = True

                    sw.Close()
                    sw = Nothing

                Else
                    ImpostaTCTL = False
                    sw.Close()
                End If
            End If

        Catch
            ' Any exception is cleared and turned into False without a message. SchemaOK then
            ' validates the original file instead. The writer is closed, so the next run can
            ' rewrite NomeFileTCTL.
            Err.Clear()
            ImpostaTCTL = False
            If Not sw Is Nothing Then sw.Close()

        End Try
        Me.Refresh()

        ' The transformer held in tr is disposed after every run, on success and on failure alike.
        If tr IsNot Nothing Then
            tr.Dispose()
        End If

    End Function


#End Region
End Class
