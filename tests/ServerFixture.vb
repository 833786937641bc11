' The tests share the files under BaseDirectory (Temp, Controlli) and the process-wide settings
' that the fixture below changes, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the server stand-in (stubs/Server) with mono on a free port of 127.0.0.1 for the tests
''' of the collection "Server", serving tests/data/Pubblicazione and the stand-in's Archivio.xml,
''' points the settings BaseURL, FileIndex and INPSTOOLS.CCEMENSonline at it, and stops it after
''' them. A test class joins with &lt;Collection("Server")&gt;.
''' </summary>
Public Class ServerFixture
    Implements IDisposable

    Private ReadOnly server As Process

    Public Sub New()
        Dim base As String = AppDomain.CurrentDomain.BaseDirectory
        Dim libera As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        libera.Start()
        Dim porta As Integer = CType(libera.LocalEndpoint, Net.IPEndPoint).Port
        libera.Stop()
        Dim cartella As String = IO.Path.GetFullPath(IO.Path.Combine(base, "..", "..", "..", "data", "Pubblicazione"))
        server = New Process
        server.StartInfo = New ProcessStartInfo("mono", """" & IO.Path.Combine(base, "Server.exe") & """ " & porta & " """ & cartella & """ """ & IO.Path.Combine(base, "Archivio.xml") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        ' The stand-in writes its first line once it listens.
        Dim pronto As New Threading.ManualResetEvent(False)
        AddHandler server.OutputDataReceived, Sub(s, e) pronto.Set()
        server.Start()
        server.BeginOutputReadLine()
        pronto.WaitOne(30000)
        ' Mono does not reload the configuration (RefreshSection does nothing), so the values are
        ' set in its loaded appSettings section. Its first SOAP client replaces the configuration
        ' system with System.Web's, which in the test AppDomain does not see the test's settings:
        ' that switch is made here and the loaded configuration is put back.
        Dim campo As Reflection.FieldInfo = GetType(Configuration.ConfigurationManager).GetField("configSystem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim sistema As Object = campo.GetValue(Nothing)
        Call New INPSTOOLS.CCEMENSonline().Dispose()
        campo.SetValue(Nothing, sistema)
        Dim cfg As Configuration.Configuration = sistema.GetType().GetProperty("Configuration", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(sistema)
        Dim url As String = "http://127.0.0.1:" & porta & "/"
        cfg.AppSettings.Settings("BaseURL").Value = url
        cfg.AppSettings.Settings("FileIndex").Value = url & "Index.xml"
        cfg.AppSettings.Settings("INPSTOOLS.CCEMENSonline").Value = url & "ws/ws_emenscc/ccemensonline.asmx"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
        server.WaitForExit()
    End Sub

End Class

<CollectionDefinition("Server")>
Public Class ServerCollection
    Implements ICollectionFixture(Of ServerFixture)
End Class
