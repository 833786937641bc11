Imports Validatore

''' <summary>
''' Log form shows a report in the embedded browser wbLog. Display_CC opens an existing file as it
''' is, while Display first builds an HTML file from XML with a stylesheet.
''' </summary>
Public Class Log

    ''' <summary>
    ''' These are the idFase values Display accepts, and each one selects a stylesheet.
    ''' </summary>
    Private Const cstFaseValidazione As Integer = 1
    Private Const cstFaseDistinta As Integer = 2
    Private Const cstFaseControlli As Integer = 3

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' The page starts loading before the dialog opens, and ShowDialog then blocks until the user
    ''' closes the form.
    ''' </summary>
    Public Function Display_CC(ByVal fileLog As String) As Boolean
        Me.Cursor = Cursors.WaitCursor

        wbLog.Navigate(fileLog)

        Me.Cursor = Cursors.Default

        Me.ShowDialog()

    End Function

    ''' <summary>
    ''' Display returns True once the report has been built and the dialog closed, and False if any
    ''' step inside the Try fails. The XML load is outside the Try, so a bad NomeFile goes back to
    ''' the caller as an exception.
    ''' </summary>
    Public Function Display(ByVal NomeFile As String, ByVal idFase As Integer, Optional ByVal NomeFileZippato As String = "") As Boolean
        Dim retVal As Boolean
        ' Using UnicodeEncoding makes the writer produce the HTML file in UTF-16.
        Dim codifica As New System.Text.UnicodeEncoding
        'Costruzione nome file log html
        Dim StrDirExe As String = System.AppDomain.CurrentDomain.BaseDirectory
        Dim strStyleLog As String
        ' Every call writes to this same path under Temp, so each new report overwrites the last
        ' one.
        Dim strFileLog As String = System.IO.Path.Combine(StrDirExe, "Temp\LogControlli.html")
        Dim strStyleLogVal As String = System.IO.Path.Combine(StrDirExe, "Controlli\XSLT\LogVal.xslt")
        Dim strStyleLogControlli As String = System.IO.Path.Combine(StrDirExe, "Controlli\XSLT\LogControlli.xslt")
        Dim strStyleLogDistinta As String = System.IO.Path.Combine(StrDirExe, "Controlli\XSLT\LogDistinta.xslt")

        Dim args As XSLTArgument     '--> singolo argomento per XSLT
        Dim argsToXSLT As System.Xml.Xsl.XsltArgumentList       '--> lista degli argomenti passati ad XSLT

        argsToXSLT = New System.Xml.Xsl.XsltArgumentList

        ' Only the file name is passed, without its folder, and the zip name wins when one is
        ' given, e.g. "C:\in\a.xml" with "C:\in\b.zip" gives "b.zip".
        args.Name = "NomeFile"
        'Visualizza il nome del file .zip e non quello della distinta contenuta
        If NomeFileZippato = "" Then
            args.Value = IO.Path.GetFileName(NomeFile)
        Else
            args.Value = IO.Path.GetFileName(NomeFileZippato)
        End If

        ' The empty namespace matches a top-level xsl:param called NomeFile.
        argsToXSLT.AddParam(args.Name, "", args.Value)


        Me.Cursor = Cursors.WaitCursor

        ' An idFase other than 1, 2 or 3 leaves strStyleLog unset, so xsl.Load fails inside the
        ' Try and the result is False.
        Select Case idFase
            Case cstFaseValidazione
                strStyleLog = strStyleLogVal
            Case cstFaseControlli
                strStyleLog = strStyleLogControlli
            Case cstFaseDistinta
                strStyleLog = strStyleLogDistinta
        End Select

        'Caricamento del documento XML
        Dim xmlDoc As New System.Xml.XmlDocument
        ' With no resolver the loader does not fetch external DTDs or entities.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(NomeFile)

        'crea l'XPathNavigator per l'XmlNode specificato  
        Dim xPath As System.Xml.XPath.XPathNavigator = xmlDoc.CreateNavigator()

        Dim xsl As New System.Xml.Xsl.XslTransform()
        Dim writer As System.Xml.XmlTextWriter

        Try
            xsl.Load(strStyleLog)
            writer = New System.Xml.XmlTextWriter(strFileLog, codifica)
            ' Only the declaration stylesheet receives the NomeFile argument.
            If idFase = cstFaseDistinta Then
                xsl.Transform(xPath, argsToXSLT, writer, Nothing)
            Else
                xsl.Transform(xPath, Nothing, writer, Nothing)
            End If
            ' The writer is flushed and closed before navigating so that the browser reads the
            ' finished file.
            writer.Flush()
            writer.Close()
            wbLog.Navigate(strFileLog)
            Me.Cursor = Cursors.Default
            Me.ShowDialog()
            wbLog.Dispose()
            retVal = True
        Catch ex As Exception
            retVal = False
            ' A failed transform leaves the writer open; closing it lets the next report
            ' overwrite the file.
            If Not writer Is Nothing Then writer.Close()
            ' In VB, Err is filled from the caught exception.
            MsgBox("errore n." & Err.Number & "Err.Description: " & Err.Description & "Err.Source : " & Err.Source & "Err.HelpFile : " & Err.HelpFile, MsgBoxStyle.Critical)
        End Try

        Return retVal
    End Function

    ''' <summary>
    ''' The browser takes the height left between the banner and the return button, e.g. form height
    ''' 768, button 32 and banner 81 give 768-32-81-40 = 615.
    ''' </summary>
    Private Sub Log_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        PicEmens.Left = (Me.Width - PicEmens.Width) / 2

        '--------------------------------
        'Gestione bottone di ritorno
        '--------------------------------

        btnEsc.Top = Me.Height - btnEsc.Height - 40
        btnEsc.Left = Me.Width - btnEsc.Width - 20

        lblVers.Left = Me.Width - lblVers.Width - 20

        wbLog.Top = PicEmens.Top + PicEmens.Height + 5
        wbLog.Left = 0
        wbLog.Width = Me.Width
        wbLog.Height = Me.Height - btnEsc.Height - PicEmens.Height - 40

    End Sub

    Private Sub btnEsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsc.Click
        Me.Close()
    End Sub

    Private Sub Log_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This replaces the text the designer set on the label.
        lblVers.Text = "versione: 3.2"
    End Sub
End Class
