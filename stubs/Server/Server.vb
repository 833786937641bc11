''' <summary>
''' Stand-in for the maker's publication server and its CC web service, which cannot be had here.
''' On http://127.0.0.1:porta/ it answers GET with the files of the publication folder (Index.xml,
''' XML/, XSLT/, XSD/), asking for HTTP Basic credentials when a user and password are given, and
''' answers POST with the SOAP operation CCEmens that INPSTOOLS.CCEMENSonline sends, reading the
''' contribution characteristics from its archive file. The web service asks for no credentials,
''' as the program's calls to it carry none.
''' Start: mono Server.exe porta cartella archivio [utente password]
''' </summary>
Module Server

    Private Const NsCC As String = "http://www.landerio.it/WS_EMENSCC/CCEMENSonline"

    Sub Main(ByVal args() As String)
        Dim archivio As New XmlDocument
        archivio.Load(args(2))
        ' Authorization header a client sends for the given user and password.
        Dim credenziali As String = Nothing
        If args.Length > 4 Then credenziali = "Basic " & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(args(3) & ":" & args(4)))
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("In ascolto su http://127.0.0.1:" & args(0) & "/")
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Try
                If ctx.Request.HttpMethod = "POST" Then
                    RispostaCC(ctx, archivio)
                ElseIf credenziali IsNot Nothing AndAlso ctx.Request.Headers("Authorization") <> credenziali Then
                    ctx.Response.StatusCode = 401
                    ctx.Response.AddHeader("WWW-Authenticate", "Basic realm=""Pubblicazione""")
                Else
                    Dim nomeFile As String = Path.Combine(args(1), Uri.UnescapeDataString(ctx.Request.Url.AbsolutePath).TrimStart("/"c))
                    If File.Exists(nomeFile) Then
                        Dim dati As Byte() = File.ReadAllBytes(nomeFile)
                        ctx.Response.ContentType = "text/xml"
                        ctx.Response.OutputStream.Write(dati, 0, dati.Length)
                    Else
                        ctx.Response.StatusCode = 404
                    End If
                End If
            Catch ex As Exception
                ctx.Response.StatusCode = 500
                Console.WriteLine(ex.Message)
            End Try
            Console.WriteLine(ctx.Request.HttpMethod & " " & ctx.Request.Url.AbsolutePath & " " & ctx.Response.StatusCode)
            ctx.Response.Close()
        Loop
    End Sub

    ''' <summary>
    ''' Answers CCEmens(matricola, AnnoMeseGiorno): the archive row of that Matricola whose
    ''' Decorrenza is the latest not after AnnoMeseGiorno (yyyymmdd) becomes CCEmensResult. With no
    ''' such row the response is empty, which the proxy returns as Nothing.
    ''' </summary>
    Private Sub RispostaCC(ByVal ctx As HttpListenerContext, ByVal archivio As XmlDocument)
        Dim richiesta As New XmlDocument
        richiesta.Load(ctx.Request.InputStream)
        Dim ns As New XmlNamespaceManager(richiesta.NameTable)
        ns.AddNamespace("cc", NsCC)
        Dim matricola As String = richiesta.SelectSingleNode("//cc:CCEmens/cc:matricola", ns).InnerText
        Dim data As Integer = CInt(richiesta.SelectSingleNode("//cc:CCEmens/cc:AnnoMeseGiorno", ns).InnerText)
        Dim scelta As XmlNode = Nothing
        Dim dataScelta As Integer = 0
        For Each riga As XmlNode In archivio.DocumentElement.ChildNodes
            Dim decorrenza As Integer = CInt(Replace(Left(riga("Decorrenza").InnerText, 10), "-", ""))
            If riga("Matricola").InnerText = matricola AndAlso decorrenza <= data AndAlso decorrenza > dataScelta Then
                scelta = riga
                dataScelta = decorrenza
            End If
        Next
        Dim risultato As String = ""
        If scelta IsNot Nothing Then risultato = "<CCEmensResult>" & scelta.InnerXml & "</CCEmensResult>"
        Dim risposta As Byte() = Text.Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?>" &
            "<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
            "<CCEmensResponse xmlns=""" & NsCC & """>" & risultato & "</CCEmensResponse></soap:Body></soap:Envelope>")
        ctx.Response.ContentType = "text/xml; charset=utf-8"
        ctx.Response.OutputStream.Write(risposta, 0, risposta.Length)
    End Sub

End Module
