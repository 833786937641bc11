Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports Validatore
Imports System.Configuration
Imports System.Runtime.InteropServices
Imports TorviLor

Partial Public Class Main
	Inherits System.Windows.Forms.Form


#Region " Validatore e Transform "

	Private WithEvents vv As Validatore.Validatore
	Private WithEvents tr As Validatore.Transform

#End Region

    '--- tasto Inizia: viene effettuata l'inizializazione degli oggetti per poter avviare 
    '    gli oggetti di comunicazione e elaborazione 
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' bRes only becomes True once the chosen file name is non-blank and the file exists on
        ' disk; every later step is gated on it.
        Dim bRes As Boolean = False

        ' m_Gravita is cleared on every click because phase 3 of Elaborazione stores the
        ' ControlliOK result in it, and a value left from an earlier file must not carry over.
        m_Gravita = 0

        '---- Reperisce il nome del file da elaborare
        If Trim(txtNomeFile.Text) <> "" Then
            ' Only the existence of the path is checked here; whether its content is a usable
            ' declaration is left to the phases run by Elaborazione.
            If File.Exists(txtNomeFile.Text) Then
                m_NomeFile = txtNomeFile.Text
                bRes = True
            Else
                MsgBox("File non trovato ", MsgBoxStyle.Critical)
                Exit Sub
            End If
        Else
            MsgBox("Scegliere il file da elaborare ", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' Exit stays disabled for the whole run and is re-enabled at the end of this handler,
        ' whichever branch was taken.
        btnEsci.Enabled = False
        ' vengono impostati i percorsi delle variaboli con i nomi dei file 
        If bRes = True Then
            ' The first successful click runs the full setup: folders, downloads and file names.
            ' Later clicks skip the folder wipe and the downloads and only rebuild the names of
            ' the working files for the newly chosen file.
            If m_bPrimaVolta = True Then
                bRes = InizializzaComponenti()
                ' The flag is cleared even when InizializzaComponenti fails; the failure branch
                ' below sets it back to True, so the next click retries the full setup.
                m_bPrimaVolta = False
            Else
                ' These names must be built exactly as at the end of InizializzaComponenti, so
                ' first and later runs write to the same places. For example, a chosen file
                ' Gen.xml gives Temp\Gen_CC.xml, Temp\Gen_TCTL.xml and Temp\Gen_OK.xml, plus the
                ' shared Temp\LogVal.xml.
                NomefileLOG = m_Temp & "\" & "LogVal.xml"
                Dim Nome, NomeTCTL, NomeOK As String
                ' Only the bare name is kept, so two files with the same name in different folders
                ' map to the same working files in m_Temp.
                Nome = Path.GetFileNameWithoutExtension(m_NomeFile)
                NomeTCTL = Nome
                NomeOK = Nome
                Nome = Nome & "_CC.xml"
                NomeTCTL = NomeTCTL & "_TCTL.xml"
                NomeOK = NomeOK & "_OK.xml"
                NomefileCC = Path.Combine(m_Temp, Nome)
                NomeFileTCTL = Path.Combine(m_Temp, NomeTCTL)
                NomeFileOK = Path.Combine(m_Temp, NomeOK)
            End If
        End If

        '--- Fase di inizializzazione Componenti 
        If bRes = True Then
            ' The choice and setup panels are hidden and the phase panel is shown before the
            ' phases start, so the user sees the phase states they report.
            gbScelta.Visible = False
            gbInizializza.Visible = False
            Panel1.Visible = True
            btnContinua.Visible = True
            Cursor = Cursors.WaitCursor
            ' parte elaborazione 
            Elaborazione("0")
            Cursor = Cursors.Default
            Refresh()
        Else
            ' Restores the first-run state and shows the file choice again, so the next click
            ' repeats the complete setup.
            m_bPrimaVolta = True
            gbScelta.Visible = True
            gbInizializza.Visible = False
            Panel1.Visible = False
            Cursor = Cursors.Default
            MsgBox(" Impossibile continuare con l'elaborazione del file. ", MsgBoxStyle.Critical)
        End If

        btnEsci.Enabled = True
    End Sub

#Region "  Subs and Functions File " '------- Subs and Functions File --------------


    ''' <summary>
    ''' Called once per session from btnOK_Click. It recreates the working folders under the
    ''' application directory, obtains connection settings when Conn.xml is present, downloads the
    ''' published control files through CopiaFiles and derives the working file names. Returns False
    ''' on the first step that fails, after showing a message.
    ''' </summary>
    Private Function InizializzaComponenti() As Boolean
        '---- Function che si occupa della creazione delle cartelle di lavoro. 
        Dim bRes As Boolean = False
        Dim bImpostatiDatiConn As Boolean
        Dim strMsg As String
        Dim strCurrentPath As String

        ' The wait cursor and the setup group are shown here; btnOK_Click hides or restores them
        ' depending on the result.
        Cursor = Cursors.WaitCursor
        gbScelta.Visible = False
        gbInizializza.Visible = True
        strCurrentPath = AppDomain.CurrentDomain.BaseDirectory
        Try
            strMsg = " Creazione cartelle di lavoro ......."
            lblInit.Text = strMsg
            Refresh()
            ' vengono cancellate tutte le cartelle
            ' 1) cartella Temp -> temporanea
            m_Temp = Path.Combine(strCurrentPath, "Temp")
            ' Temp is emptied by deleting it recursively and creating it again, so nothing from an
            ' earlier session survives. A locked file makes Directory.Delete throw, which the
            ' Catch below turns into a False result.
            If Directory.Exists(m_Temp) Then
                Directory.Delete(m_Temp, True)
            End If
            If Not Directory.Exists(m_Temp) Then
                Directory.CreateDirectory(m_Temp)
            End If
            ' Each folder block rechecks existence after creating it, and only a True bRes lets
            ' the next block run, so the first failure stops the chain with its own message.
            If Directory.Exists(m_Temp) Then
                bRes = True
            Else
                bRes = False
                MsgBox("Impossibile creare la cartella di appoggio" & m_Temp, MsgBoxStyle.Critical)
            End If

            ' cartella Backup  per trasferimento
            If bRes = True Then
                ' Unlike the other folders, Backup is only created when missing and is never
                ' deleted, so its content is kept across sessions.
                Dim strFolderBackup As String = Path.Combine(strCurrentPath, "Backup")
                If Not Directory.Exists(strFolderBackup) Then
                    Directory.CreateDirectory(strFolderBackup)
                End If
                If Directory.Exists(strFolderBackup) Then
                    bRes = True
                Else
                    bRes = False
                    MsgBox("Impossibile creare la cartella di appoggio" & strFolderBackup, MsgBoxStyle.Critical)
                End If
            End If

            ' cartella Output dove vengono messi i files in output 
            If bRes = True Then
                ' Output is wiped and recreated on every first run.
                Dim strFolderOutput As String = Path.Combine(strCurrentPath, "Output")
                If Directory.Exists(strFolderOutput) Then
                    Directory.Delete(strFolderOutput, True)
                End If
                If Not Directory.Exists(strFolderOutput) Then
                    Directory.CreateDirectory(strFolderOutput)
                End If
                If Directory.Exists(strFolderOutput) Then
                    bRes = True
                Else
                    bRes = False
                    MsgBox("Impossibile creare la cartella di appoggio" & strFolderOutput, MsgBoxStyle.Critical)
                End If
            End If

            ' cartella Gestione Errori -> GestErr Dove mettere i files di Log 
            If bRes = True Then
                ' GestErr is wiped and recreated on every first run.
                Dim strFolderGestErr As String = Path.Combine(strCurrentPath, "GestErr")
                If Directory.Exists((strFolderGestErr)) Then
                    Directory.Delete(strFolderGestErr, True)
                End If
                If Not Directory.Exists(strFolderGestErr) Then
                    Directory.CreateDirectory(strFolderGestErr)
                End If
                If Directory.Exists(strFolderGestErr) Then
                    bRes = True
                Else
                    bRes = False
                    MsgBox("Impossibile creare la cartella di appoggio " & strFolderGestErr, MsgBoxStyle.Critical)
                End If
            End If

            '------- CARTELLA Controlli 
            '---- Cartella  principale Controlli
            If bRes = True Then
                ' Deleting Controlli also removes the XSD, XSLT and XML subfolders and any
                ' Index.xml inside it, so CopiaFiles always works into empty folders.
                Dim strFolderCtl As String = Path.Combine(strCurrentPath, "Controlli")
                If Directory.Exists(strFolderCtl) Then
                    Directory.Delete(strFolderCtl, True)
                End If
                If Not Directory.Exists(strFolderCtl) Then
                    Directory.CreateDirectory(strFolderCtl)
                End If
                If Directory.Exists(strFolderCtl) Then
                    bRes = True
                Else
                    bRes = False
                    MsgBox("Impossibile creare la cartella di appoggio " & strFolderCtl, MsgBoxStyle.Critical)
                End If
            End If

            '---- Cartella Controlli/XSD 
            If bRes = True Then
                ' The subfolders must exist before CopiaFiles saves into them, because
                ' XmlDocument.Save does not create missing directories.
                Dim strFolderXSD As String = Path.Combine(strCurrentPath, "Controlli\XSD")
                If Not Directory.Exists(strFolderXSD) Then
                    Directory.CreateDirectory(strFolderXSD)
                End If
                If Directory.Exists(strFolderXSD) Then
                    bRes = True
                Else
                    bRes = False
                    MsgBox("Impossibile creare la cartella di appoggio " & strFolderXSD, MsgBoxStyle.Critical)
                End If
            End If

            '---- Cartella Controlli/XSLT
            If bRes = True Then
                Dim strFolderXSLT As String = Path.Combine(strCurrentPath, "Controlli\XSLT")
                If Not Directory.Exists(strFolderXSLT) Then
                    Directory.CreateDirectory(strFolderXSLT)
                End If
                If Directory.Exists(strFolderXSLT) Then
                    bRes = True
                Else
                    bRes = False
                    MsgBox("Impossibile creare la cartella di appoggio " & strFolderXSLT, MsgBoxStyle.Critical)
                End If
            End If

            '---- Cartella Controlli/XML
            If bRes = True Then
                Dim strFolderXML As String = Path.Combine(strCurrentPath, "Controlli\XML")
                If Not Directory.Exists(strFolderXML) Then
                    Directory.CreateDirectory(strFolderXML)
                End If
                If Directory.Exists(strFolderXML) Then
                    bRes = True
                Else
                    bRes = False
                    MsgBox("Impossibile creare la cartella di appoggio " & strFolderXML, MsgBoxStyle.Critical)
                End If
            End If

            '---- Chiamata per creare i  parametri di connessione 
            If bRes = True Then
                ' bRes is cleared so that only CopiaFiles' result decides the outcome of this
                ' block.
                bRes = False
                bImpostatiDatiConn = False
                NomefileConn = Path.Combine(strCurrentPath, "Conn.xml")
                ' When Conn.xml already exists the user is asked for the connection data first,
                ' and CopiaFiles receives True and skips its unauthenticated attempts. When no
                ' such data results, CopiaFiles gets False and tries a direct download.
                If File.Exists(NomefileConn) Then
                    bImpostatiDatiConn = ImpostaParametriConnessione()
                    bRes = CopiaFiles(bImpostatiDatiConn)
                Else
                    ' Without Conn.xml, bImpostatiDatiConn is still False, so CopiaFiles starts
                    ' with a direct load and asks for connection data only if that fails twice.
                    bRes = CopiaFiles(bImpostatiDatiConn)
                End If
            End If

            If bRes = True Then
                ' NomefileLOG lives in m_Temp, which was just recreated empty.
                NomefileLOG = m_Temp & "\" & "LogVal.xml"

                Dim Nome, NomeTCTL, NomeOK As String
                ' m_NomeFile was set by btnOK_Click before this function was called, so the names
                ' derive from the file the user chose.
                Nome = Path.GetFileNameWithoutExtension(m_NomeFile)
                NomeTCTL = Nome
                NomeOK = Nome
                Nome = Nome & "_CC.xml"
                NomeTCTL = NomeTCTL & "_TCTL.xml"
                NomeOK = NomeOK & "_OK.xml"
                NomefileCC = Path.Combine(m_Temp, Nome)
                NomeFileTCTL = Path.Combine(m_Temp, NomeTCTL)
                NomeFileOK = Path.Combine(m_Temp, NomeOK)
            End If

        Catch excp As Exception
            ' Any exception in the folder or download steps ends setup with False; the message
            ' uses the Err object, which Visual Basic fills from the caught exception.
            bRes = False
            MsgBox("Inizializza Componenti:  Errore: " & Err.Number & "  " & Err.Source & "   " & Err.Description, MsgBoxStyle.Critical)
        End Try

        Return bRes
    End Function

    ''' <summary>
    ''' Downloads the published control files. It first obtains an index document, directly or
    ''' through an authenticated proxy, and saves it as Controlli\Index.xml. It then fetches every
    ''' file the index lists under FilesXML, FilesXSLT and FilesXSD from the matching server
    ''' subfolder. The parameter is True when connection data were already gathered, which skips the
    ''' unauthenticated attempts.
    ''' </summary>
    Private Function CopiaFiles(Optional ByVal bImpostatiDatiConn As Boolean = False) As Boolean
        '------------ copia file dalla directory di pubblicazione  ----------------
        Dim bRes As Boolean = True
        Dim doc As New XmlDocument            'Create a new XML document object
        Dim xpath As XPathExpression          'XPath
        Dim nodes As XPathNodeIterator
        Dim myNavigator As XPathNavigator
        Dim lngErr As Integer
        Dim NomefileLocal As String
        Dim sFileDest As String
        Dim sNomeFileXML As String
        Dim sMsg As String
        Dim strCurrentPath As String = AppDomain.CurrentDomain.BaseDirectory
        Dim ServerFilePath As String
        Dim ServerFilePathXSD As String
        Dim ServerFilePathXSLT As String
        Dim LocalpathXML As String
        '-------------  cartella  Controlli/XSD, Controlli/XML e Controlli/XSLT --------------
        Dim LocalpathXSD As String = Path.Combine(strCurrentPath, "Controlli\XSD")
        LocalpathXML = Path.Combine(strCurrentPath, "Controlli\XML")
        Dim LocalpathXSLT As String = Path.Combine(strCurrentPath, "Controlli\XSLT")
        ' Because InizializzaComponenti removed Controlli, Index.xml exists later only if one of
        ' the loads below saved it.
        NomefileLocal = Path.Combine(strCurrentPath, "Controlli\Index.xml")
        ' The subfolder is appended directly, so BaseURL must end with a separator for the three
        ' server paths to be well formed.
        ServerFilePath = ConfigurationSettings.AppSettings("BaseURL") & "XML/"
        ServerFilePathXSD = ConfigurationSettings.AppSettings("BaseURL") & "XSD/"
        ServerFilePathXSLT = ConfigurationSettings.AppSettings("BaseURL") & "XSLT/"
        lngErr = 0
        Cursor = Cursors.WaitCursor
        lblInit.Text = sMsg         'mostra il messaggio
        Refresh()
        '----- reperisce l'indice dei files pubblicati 
        If Not bImpostatiDatiConn Then
            ' First attempt: load the index with the document's default resolver and save a local
            ' copy.
            Try
                doc.Load(NomefileIndex)
                doc.Save(NomefileLocal)
            Catch excp As Exception
                ' lngErr records that the load failed, so the Finally block can react only to a
                ' real error.
                lngErr = Err.Number
                bRes = False
            Finally
                If lngErr > 0 Then
                    Err.Clear()
                End If
            End Try

            '---- se da errore allora fa la gestione del proxy 
            If Not bRes Then
                ' Second attempt, with an explicitly assigned XmlUrlResolver; a failure here is
                ' treated as a sign that a proxy is needed.
                bRes = True
                ' Cleared so that only a failure of this attempt opens the connection dialog.
                lngErr = 0
                Try
                    doc.XmlResolver = New System.Xml.XmlUrlResolver
                    doc.Load(NomefileIndex)
                    doc.Save(NomefileLocal)
                Catch excp As Exception
                    lngErr = Err.Number
                    bRes = False
                Finally
                    ' Only after both plain attempts have failed is the connection dialog shown;
                    ' its result both replaces bRes and enables the authenticated load below.
                    If lngErr > 0 Then
                        Err.Clear()
                        '---- chiamata per creare i  parametri di connessione 
                        NomefileConn = Path.Combine(strCurrentPath, "Conn.xml")
                        bRes = ImpostaParametriConnessione()
                        bImpostatiDatiConn = bRes
                    End If
                End Try
            End If
        Else
            ' The caller already gathered connection data, so the authenticated path below runs
            ' straight away.
            bRes = True
        End If

        ' se da errore allora me lo segna 
        If bRes = True Then
            ' The authenticated load happens only when both a user name and a password were
            ' obtained. With either one blank nothing is loaded here, and the Index.xml existence
            ' check below reports the failure.
            If bImpostatiDatiConn = True Then
                If m_UserName <> "" And m_Password <> "" Then
                    ' imposta le carateristiche della connessione 
                    Dim NetworkCredential As New System.Net.NetworkCredential
                    With NetworkCredential
                        .UserName = m_UserName
                        .Password = m_Password
                        If m_Domain <> "" Then
                            .Domain = m_Domain
                        End If
                    End With
                    Dim URL As String
                    Dim myProxy As Uri
                    ' A proxy is installed only when both a server and a port were given.
                    ' Otherwise the credentials still go to the resolver, so they are sent to the
                    ' BaseURL server directly.
                    If m_NomeServer <> "" And m_NumeroPorta <> "" Then
                        URL = "HTTP://" & m_NomeServer & ":" & m_NumeroPorta
                        myProxy = New Uri(URL)
                        ' GlobalProxySelection.Select sets the default proxy for the whole
                        ' process, so every later web request in the application uses this proxy.
                        ' The True argument bypasses it for local addresses.
                        System.Net.GlobalProxySelection.Select = New System.Net.WebProxy(myProxy, True, Nothing, NetworkCredential)
                    End If
                    ' The credentialed resolver stays on doc, so the later downloads of the listed
                    ' files, which reuse doc, are authenticated too.
                    Dim resolver As New XmlUrlResolver
                    resolver.Credentials = NetworkCredential
                    doc.XmlResolver = resolver
                    Try
                        ' Third attempt, through the proxy and credentials configured above.
                        doc.Load(NomefileIndex)
                        doc.Save(NomefileLocal)
                    Catch excp As Exception
                        bRes = False
                        MsgBox("Copia Files:  Errore: " & Err.Number & " - " & Err.Source & " -  " & Err.Description, MsgBoxStyle.Critical)
                    End Try
                End If
            End If
        End If

        ' From here on, any exception, including a failed download or a listed file that is not
        ' well-formed XML, ends the copy with a single message.
        Try
            If bRes = True Then
                ' Index.xml counts as obtained only if a file was actually saved, whichever
                ' attempt above produced it.
                If File.Exists(NomefileLocal) Then
                    bRes = True
                Else
                    bRes = False
                    MsgBox("Impossibile copiare il file: " & NomefileLocal, MsgBoxStyle.Critical)
                End If
            End If

            If bRes = True Then
                ' myNavigator is assigned only in this branch; the XSLT and XSD sections use it
                ' only while bRes is still True, which guarantees it was set.
                Dim Doc1 As XPathDocument = New XPathDocument(NomefileLocal)
                myNavigator = Doc1.CreateNavigator
                '----  copiare i  file .XML -------------
                sMsg = " Copia files .XML in corso ..... "
                lblInit.Text = sMsg         'mostra il messaggio
                Refresh()
                ' Each Nome element under a FilesXML element names one file; its text is used both
                ' as the relative server path and as the local file name.
                xpath = myNavigator.Compile("*//FilesXML/Nome")
                nodes = myNavigator.Select(xpath)
                ' An empty section copies nothing and leaves bRes unchanged, so the next section
                ' still runs.
                If nodes.Count > 0 Then
                    While nodes.MoveNext()
                        sFileDest = nodes.Current.Value
                        ' The listed name is resolved inside LocalpathXML. A name that would land
                        ' outside that folder yields Nothing and stops the copy.
                        sNomeFileXML = PercorsoInCartella(LocalpathXML, sFileDest)
                        If sNomeFileXML Is Nothing Then
                            bRes = False
                            MsgBox("Impossibile copiare il file " & sFileDest, MsgBoxStyle.Critical)
                            Exit While
                        End If
                        ' Files are loaded and saved again as XML documents rather than copied
                        ' byte for byte, so each one must be well-formed XML.
                        doc.Load(ServerFilePath & sFileDest)
                        doc.Save(sNomeFileXML)
                        ' bRes is overwritten on every file, so after the loop it reflects the
                        ' last file; any earlier failure has already left the loop with False.
                        If File.Exists(sNomeFileXML) Then
                            bRes = True
                        Else
                            bRes = False
                            MsgBox("Impossibile copiare il file " & sNomeFileXML, MsgBoxStyle.Critical)
                            Exit While
                        End If
                    End While
                End If
            Else
                bRes = False
            End If

            '----  copiare i  file .XSLT -------------
            If bRes = True Then
                ' Same procedure as for the XML files, with the XSLT server subfolder and local
                ' folder.
                sMsg = " Copia files .XSLT in corso .....  "
                lblInit.Text = sMsg         'mostra il messaggio
                Refresh()
                ' The compiled expression replaces the XML one; the navigator over Index.xml is
                ' reused.
                xpath = myNavigator.Compile("*//FilesXSLT/Nome")
                nodes = myNavigator.Select(xpath)
                If nodes.Count > 0 Then
                    While nodes.MoveNext()
                        sFileDest = nodes.Current.Value
                        sNomeFileXML = PercorsoInCartella(LocalpathXSLT, sFileDest)
                        If sNomeFileXML Is Nothing Then
                            bRes = False
                            MsgBox("Impossibile copiare il file " & sFileDest, MsgBoxStyle.Critical)
                            Exit While
                        End If
                        ' Loaded through doc, so it uses whichever resolver was last assigned,
                        ' including the credentialed one when set.
                        doc.Load(ServerFilePathXSLT & sFileDest)
                        doc.Save(sNomeFileXML)
                        If File.Exists(sNomeFileXML) Then
                            bRes = True
                        Else
                            bRes = False
                            MsgBox("Impossibile copiare il file " & sNomeFileXML, MsgBoxStyle.Critical)
                            Exit While
                        End If
                    End While
                End If
            Else
                bRes = False
            End If

            '----  copiare i  file .XSD -------------
            If bRes = True Then
                ' Same procedure again, for the XSD entries.
                sMsg = " Copia files .XSD in corso .....  "
                lblInit.Text = sMsg         'mostra il messaggio
                Refresh()
                xpath = myNavigator.Compile("*//FilesXSD/Nome")
                nodes = myNavigator.Select(xpath)
                If nodes.Count > 0 Then
                    While nodes.MoveNext()
                        sFileDest = nodes.Current.Value
                        sNomeFileXML = PercorsoInCartella(LocalpathXSD, sFileDest)
                        If sNomeFileXML Is Nothing Then
                            bRes = False
                            MsgBox("Impossibile copiare il file " & sFileDest, MsgBoxStyle.Critical)
                            Exit While
                        End If
                        ' The schema files come from the XSD server subfolder.
                        doc.Load(ServerFilePathXSD & sFileDest)
                        doc.Save(sNomeFileXML)
                        If File.Exists(sNomeFileXML) Then
                            bRes = True
                        Else
                            bRes = False
                            MsgBox("Impossibile copiare il file " & sNomeFileXML, MsgBoxStyle.Critical)
                            Exit While
                        End If
                    End While
                End If
            Else
                bRes = False
            End If

            '----  copiare gli .XSLT e .XSD -------------
            If bRes = True Then
                ' These fixed names are recorded whether or not the index listed files with these
                ' names; nothing here checks that they were downloaded.
                NomefileXSD_Local = Path.Combine(LocalpathXSD, "EMens.xsd")
                NomefileXSL_Local = Path.Combine(LocalpathXSLT, "EMens.xslt")
            End If

        Catch excp As Exception
            ' The error text comes from the Err object, which Visual Basic fills from the caught
            ' exception.
            bRes = False
            MsgBox("Copia Files:  Errore: " & Err.Number & " - " & Err.Source & " -  " & Err.Description, MsgBoxStyle.Critical)
        End Try

        ' True only if the index was obtained and every listed file was saved.
        Return bRes

    End Function

    ''' <summary>
    ''' Returns the full path of NomeFile under Cartella, or Nothing if the resolved path falls
    ''' outside that folder.
    ''' </summary>
    Private Function PercorsoInCartella(ByVal Cartella As String, ByVal NomeFile As String) As String
        ' restituisce il percorso completo del file solo se resta dentro la cartella indicata
        Dim strBase As String = Path.GetFullPath(Cartella)
        ' The trailing separator makes the prefix test match whole folder names. Without it, a
        ' base of Controlli\XSD would also accept a path inside a sibling folder named
        ' Controlli\XSD2.
        If Not strBase.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            strBase = strBase & Path.DirectorySeparatorChar
        End If
        ' GetFullPath collapses ".." segments before the check. For example, with Cartella
        ' C:\App\Controlli\XSD, the name a.xsd gives C:\App\Controlli\XSD\a.xsd and is returned,
        ' while ..\a.xsd gives C:\App\Controlli\a.xsd and yields Nothing. A rooted NomeFile
        ' replaces the base in Path.Combine and is likewise rejected unless it lies inside the
        ' folder.
        Dim strCompleto As String = Path.GetFullPath(Path.Combine(strBase, NomeFile))
        ' The comparison ignores case, matching how Windows treats paths.
        If strCompleto.StartsWith(strBase, StringComparison.OrdinalIgnoreCase) Then
            Return strCompleto
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Shows the GestConn dialog for NomefileConn and reloads the user, domain, proxy server and
    ''' port from that file, taking the password from the dialog. Returns False only when all five
    ''' values are blank, as after a cancelled dialog.
    ''' </summary>
    Private Function ImpostaParametriConnessione() As Boolean
        ' The default cursor is shown while the dialog is open; the wait cursor is set again
        ' afterwards, since callers are in the middle of a long operation.
        Cursor = Cursors.Default

        ' All values are cleared first, so nothing from an earlier call survives a cancel.
        m_UserName = ""
        m_Domain = ""
        m_NomeServer = ""
        m_NumeroPorta = ""
        m_Password = ""

        ' visualizza il form di Gestione connessione 
        Dim frmGestConn As GestConn = New GestConn
        ' The call returns before the next line reads the result, so the dialog has closed by the
        ' time Continua and Password are read.
        frmGestConn.Display(NomefileConn, False)
        ' se vero continua 
        If frmGestConn.Continua Then
            ' The values are read back from the file, so the file must exist after the dialog
            ' closes.
            If File.Exists(NomefileConn) Then
                ' The password is taken from the dialog, not from the file.
                m_Password = frmGestConn.Password
                Dim doc1 As XPathDocument = New XPathDocument(NomefileConn)
                Dim myNavigator As XPathNavigator = doc1.CreateNavigator
                Dim xpath As XPathExpression
                ' Only the children of the root Connessione element are read; their order does not
                ' matter.
                xpath = myNavigator.Compile("/Connessione")
                Dim nodes As XPathNodeIterator = myNavigator.Select(xpath)

                If nodes.Count > 0 Then
                    Dim NomeNodo As String
                    With nodes
                        ' MoveNext positions the iterator on the Connessione node; Current is then
                        ' moved through its children.
                        .MoveNext()
                        .Current.MoveToFirstChild()
                        ' Walks the children from the first and dispatches on the element name;
                        ' unknown names are ignored.
                        Do
                            NomeNodo = .Current.Name
                            If NomeNodo = "Utente" Then
                                m_UserName = .Current.Value
                            ElseIf NomeNodo = "Dominio" Then
                                m_Domain = .Current.Value
                            ElseIf NomeNodo = "NomeServer" Then
                                m_NomeServer = .Current.Value
                            ElseIf NomeNodo = "NumeroPorta" Then
                                m_NumeroPorta = .Current.Value
                            End If
                        Loop While .Current.MoveToNext()
                    End With
                End If
            End If
        End If
        ' The wait cursor is restored because callers continue with their work.
        Cursor = Cursors.WaitCursor
        ' Any single non-blank value, for example only a server name, is enough to return True.
        If m_UserName = "" And m_Password = "" And m_Domain = "" And m_NomeServer = "" And m_NumeroPorta = "" Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Runs the declaration phases in order by calling itself with the next phase id: "0" file
    ''' choice, "1" SchemaOK, "2" CCOK, "3" ControlliOK, "4" SecurityOK. Each phase calls
    ''' DisplayFase with its index and 0 before starting, then 1 on success or another code
    ''' otherwise. A failing phase re-enables the buttons, restores the cursor and ends the chain.
    ''' </summary>
    Private Sub Elaborazione(ByVal idfase As String)
        ' seleziona le fasi 
        Cursor = Cursors.WaitCursor
        btnEsci.Enabled = False
        btnContinua.Enabled = False
        ' The phase id is a string, so callers must pass "0" to "4"; btnOK_Click always starts at
        ' "0".
        Select Case idfase
            Case "0"
                ' label per la validazione 
                DisplayFase(0, StatoFase.STARTING)
                ' SceltaFileOK always returns True, so phase 0 always moves on to phase 1.
                If SceltaFileOK() Then
                    DisplayFase(0, StatoFase.OK)
                    ' The recursion is synchronous, so the whole chain runs inside the original
                    ' click; the buttons stay disabled until a phase ends it.
                    Elaborazione("1")
                Else
                    Cursor = Cursors.Default
                    btnEsci.Enabled = True
                    btnContinua.Enabled = True
                    DisplayFase(0, StatoFase.KO)
                End If

            Case "1"
                DisplayFase(1, StatoFase.STARTING)
                ' Phase 1 stops the chain when SchemaOK reports failure.
                If SchemaOK() Then
                    DisplayFase(1, StatoFase.OK)
                    Elaborazione("2")
                Else
                    Cursor = Cursors.Default
                    btnEsci.Enabled = True
                    btnContinua.Enabled = True
                    DisplayFase(1, StatoFase.KO)
                End If

            Case "2"
                DisplayFase(2, StatoFase.STARTING)
                ' On failure, phase 2 resets the form when m_bEsci is set and otherwise reports
                ' the phase with code 4.
                If CCOK() Then
                    DisplayFase(2, StatoFase.OK)
                    Elaborazione("3")
                Else
                    btnEsci.Enabled = True
                    btnContinua.Enabled = True
                    Cursor = Cursors.Default
                    If m_bEsci Then
                        ReimpostaForm()
                    Else
                        DisplayFase(2, StatoFase.OK_WARNING)
                    End If
                    Exit Sub
                End If
            Case "3"
                DisplayFase(3, StatoFase.STARTING)
                ' ControlliOK returns a severity level that is also kept in m_Gravita; 0 continues
                ' to phase 4, 1 ends the chain with the btn_CCGest button hidden, 4 (the controls
                ' could not run) ends it in red.
                m_Gravita = ControlliOK()
                ' The codes passed to DisplayFase follow the level: 1 for a clean pass, 3 for
                ' level 1 or for transmittable level-3 data, 2 for level-3 data that cannot be
                ' transmitted and for a check that could not run.
                Select Case m_Gravita
                    Case 0
                        DisplayFase(3, StatoFase.OK)
                        Elaborazione("4")
                    Case 1
                        btnEsci.Enabled = True
                        btnContinua.Enabled = True
                        DisplayFase(3, StatoFase.WARNING)
                        Cursor = Cursors.Default
                        btn_CCGest.Visible = False
                    Case 2, 4
                        btnEsci.Enabled = True
                        btnContinua.Enabled = True
                        DisplayFase(3, StatoFase.KO)
                        Cursor = Cursors.Default
                    Case 3
                        btnEsci.Enabled = True
                        btnContinua.Enabled = True
                        ' For level 3, DatiTrasmettibili decides the outcome. btn_CCGest is shown
                        ' only when the data can be sent and CCDaGestire finds entries in
                        ' NomefileCC.
                        If DatiTrasmettibili() Then
                            DisplayFase(3, StatoFase.WARNING)
                            '13/06/2006 nuova function 
                            If CCDaGestire(NomefileCC) Then
                                ' The cursor is restored in both branches, since phase 3 ends the
                                ' chain here.
                                Cursor = Cursors.Default
                                btn_CCGest.Visible = True
                            Else
                                Cursor = Cursors.Default
                                btn_CCGest.Visible = False
                            End If
                        Else
                            DisplayFase(3, StatoFase.KO)
                            Cursor = Cursors.Default
                            btn_CCGest.Visible = False
                        End If
                End Select
            Case "4"
                DisplayFase(4, StatoFase.STARTING)
                ' Phase 4 is the last; success or failure, it re-enables the buttons and restores
                ' the cursor.
                If SecurityOK() Then
                    DisplayFase(4, StatoFase.OK)
                    btnEsci.Enabled = True
                    btnContinua.Enabled = True
                    Cursor = Cursors.Default
                Else
                    btnEsci.Enabled = True
                    btnContinua.Enabled = True
                    Cursor = Cursors.Default
                    DisplayFase(4, StatoFase.KO)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Returns True when the given file has at least one Matricola under a ListaDenunceIndividuali
    ''' element, and keeps the same result in m_bCCdaGestire for later use by the form.
    ''' </summary>
    Private Function CCDaGestire(ByVal NomeFile As String) As Boolean
        ' An unreadable or missing file throws from XPathDocument; nothing in this function
        ' catches it, so the caller receives the exception.
        Dim doc1 As XPathDocument = New XPathDocument(NomeFile)
        Dim myNavigator As XPathNavigator = doc1.CreateNavigator
        Dim xpath As XPathExpression
        xpath = myNavigator.Compile("*//ListaDenunceIndividuali/Matricola")
        Dim nodes As XPathNodeIterator = myNavigator.Select(xpath)
        If nodes.Count > 0 Then
            m_bCCdaGestire = True
        Else
            m_bCCdaGestire = False
        End If
        Return m_bCCdaGestire
    End Function

    ''' <summary>
    ''' Reads NomefileCC through LocalEMENS, whatever the argument holds, and checks each company's
    ''' individual declarations for missing contribution data. Returns False when such an entry is
    ''' found in a qualifying company, or when reading fails.
    ''' </summary>
    Private Function FileElaborabile(ByVal NomeFile As String) As Boolean
        ' effettua delle verifiche sul file ogni ente deve essere censito 
        Dim bResult As Boolean = False
        Dim bOK As Boolean = True
        Dim Azienda As Azienda
        Try
            ' The file is parsed by the LocalEMENS constructor; a parse failure lands in the Catch
            ' below.
            Dim LocMG As LocalEMENS = New LocalEMENS(NomefileCC)
            If Not (LocMG Is Nothing) Then
                Dim Aziende As ArrayList = LocMG.ListaAziende
                ' Both loops stop as soon as bOK turns False, so later companies are not examined.
                For Each Azienda In Aziende
                    For Each DENUNCIA As ListaDenunceIndividuali In Azienda.ListeDenunceIndividuali
                        With DENUNCIA
                            ' An entry is flagged when CaratteristicheContributive is missing or
                            ' its CSC is empty; the flag is never cleared once set.
                            If Not .CaratteristicheContributive Is Nothing Then
                                With .CaratteristicheContributive
                                    If .CSC = "" Then
                                        bResult = True
                                    End If
                                End With
                            Else
                                bResult = True
                            End If
                            ' bOK turns False the first time the flag is set while the current
                            ' company has exactly one declaration list. For example, a company
                            ' with a single entry lacking CSC makes the file not processable,
                            ' while the same gap in a company with two entries does not by itself.
                            If bResult And Azienda.ListeDenunceIndividuali.Count = 1 Then
                                bOK = False
                            End If
                        End With
                        ' Leaves the inner loop first; the outer check just below then leaves the
                        ' company loop.
                        If Not bOK Then
                            Exit For
                        End If
                    Next

                    If Not bOK Then
                        Exit For
                    End If

                Next
            End If
        Catch ex As Exception
            ' Any exception makes the file count as not processable, shows the Err details and
            ' sets b_DaErrore.
            bOK = False
            MsgBox("errore n." & Err.Number & "Err.Description: " & Err.Description & "Err.Source : " & Err.Source & "Err.HelpFile : " & Err.HelpFile, MsgBoxStyle.Critical)
            ' b_DaErrore lets callers tell a read error apart from a rule failure.
            b_DaErrore = True
        End Try

        ' True only when no company matched the rule and no exception occurred.
        Return bOK
    End Function

    ''' <summary>
    ''' Hides every status picture of every phase, so each one starts hidden.
    ''' </summary>
    Private Sub NascondiPic()
        ' nascondi pic
        PicNomeFile.Visible = False
        picValidTest.Visible = False
        picValidOK.Visible = False
        picValidNo.Visible = False
        picCarConTest.Visible = False
        picCarConOK.Visible = False
        picCarConNo.Visible = False
        picConEstTest.Visible = False
        picConEstOK.Visible = False
        picConEstNo.Visible = False
        picCriptTest.Visible = False
        picCriptOK.Visible = False
        picCriptNO.Visible = False
    End Sub

    ''' <summary>
    ''' Phase 0 check used by Elaborazione.
    ''' </summary>
    Private Function SceltaFileOK() As Boolean
        lblValida.Text = "in corso..."

        ' The label was given non-empty text just above, so this test always succeeds.
        If lblValida.Text <> "" Then
            Return True
        Else
            Return False
        End If

    End Function

#End Region

End Class
