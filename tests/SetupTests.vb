''' <summary>J5: set-up on Inizia, the working folders and the download of the published files.</summary>
<Collection("Server")>
Public Class SetupTests

    <Fact>
    Public Sub InizializzaComponenti_CreaLeCartelle_EScaricaIndexEIFileElencati()
        Dim base As String = AppDomain.CurrentDomain.BaseDirectory
        ' Without Conn.xml the download starts with the direct load.
        IO.File.Delete(IO.Path.Combine(base, "Conn.xml"))
        Dim frm As New SOLTEVO.Main
        ' A message of the program would wait for a click: the timer closes it, so the test fails.
        Dim attesa As New Timer With {.Interval = 20000, .Enabled = True}
        AddHandler attesa.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot frm).ToList().ForEach(Sub(f) f.Close())
        Dim ok As Boolean = GetType(SOLTEVO.Main).GetMethod("InizializzaComponenti", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, Nothing)
        attesa.Dispose()
        frm.Dispose()
        Assert.True(ok)
        For Each cartella As String In {"Temp", "Backup", "Output", "GestErr"}
            Assert.True(IO.Directory.Exists(IO.Path.Combine(base, cartella)), cartella)
        Next
        For Each nome As String In {"Index.xml", "XML\T.xml", "XSLT\T.xslt", "XSD\T.xsd"}
            Assert.True(IO.File.Exists(IO.Path.Combine(base, "Controlli", nome)), nome)
        Next
    End Sub

End Class
