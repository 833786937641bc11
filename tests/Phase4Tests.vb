' Runs the published stylesheets over the sample Distinta.xml and drives SOLTEVO's Security,
' ZipClass and GestConn, each test writing into a fresh folder from Cartella. The Security round
' trip goes GeneraEMens, then EMensCertificato, then EMensXMLData, and the result is compared byte
' for byte with the sample. The dialog test types and clicks from a Shown handler through
' BeginInvoke, then closes the form if it is still open; the asserts after Display read what the
' handler recorded.
Imports System.IO

''' <summary>J9, J3 and J2: the output file, the summaries and the connection settings.</summary>
Public Class Phase4Tests

    ''' <summary>
    ''' Climbs a fixed four folders from BaseDirectory: for R\tests\bin\Debug\framework it gives R.
    ''' It assumes that depth, unlike a search for a marker file.
    ''' </summary>
    Private Shared ReadOnly Radice As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    Private Shared ReadOnly Distinta As String = Path.Combine(Radice, "tests", "data", "Distinta.xml")

    Private Shared Function Cartella() As String
        ' Format "N" gives 32 hex digits with no hyphens, so each call gets a new folder and no
        ' test overwrites another's output.
        Dim dir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Phase4", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>Transforms the sample into a file, written as ImpostaQuanteDenunce writes it.</summary>
    Private Shared Function Trasforma(ByVal xslt As String) As String
        Dim risultato As String = Path.Combine(Cartella(), "risultato.xml")
        Dim sw As New StreamWriter(risultato, False, System.Text.Encoding.UTF8)
        ' TransformXML reports success as a Boolean, which must be True here.
        Assert.True(New Validatore.Transform(Path.Combine(Radice, "Pubblicazione", "XSLT", xslt)).TransformXML(Distinta, sw))
        sw.Close()
        Return risultato
    End Function

    <Fact>
    Public Sub GeneraEMens_ThenCertificatoAndXMLData_GiveBackTheDeclaration()
        Dim dir As String = Cartella()
        ' The extracted copy is looked up under this same base name with .xml, so the name must
        ' survive the round trip.
        Dim src As String = Path.Combine(dir, "feb_202402011200.xml")
        File.Copy(Distinta, src)
        Dim landerio As String = Path.Combine(dir, "feb_202402011200.Landerio")
        Dim sec As New SOLTEVO.Security
        Assert.True(sec.GeneraEMens(src, landerio))
        Assert.True(sec.EMensCertificato(landerio))
        Dim dest As String = Path.Combine(dir, "Temp")
        Directory.CreateDirectory(dest)
        Assert.True(sec.EMensXMLData(landerio, dest))
        ' Byte equality requires the original to come back exactly, encoding and byte order mark
        ' included.
        Assert.Equal(File.ReadAllBytes(Distinta), File.ReadAllBytes(Path.Combine(dest, "feb_202402011200.xml")))
    End Sub

    ''' <summary>A .LANDERIO whose encrypted part was altered, and a zip of two other files, are refused.</summary>
    <Fact>
    Public Sub EMensCertificato_RefusesFilesNotMadeByTheProgram()
        Dim dir As String = Cartella()
        Dim src As String = Path.Combine(dir, "a.xml")
        File.Copy(Distinta, src)
        Dim landerio As String = Path.Combine(dir, "a.Landerio")
        Dim sec As New SOLTEVO.Security
        sec.GeneraEMens(src, landerio)
        Dim zip As New SOLTEVO.ZipClass
        Dim cry, sgn As Stream, nome As String
        ' Entry 0 is taken as the encrypted part and entry 1 as the signature, each into its own
        ' stream.
        zip.ExecuteSingleUnZip(File.OpenRead(landerio), cry, nome, 0)
        zip.ExecuteSingleUnZip(File.OpenRead(landerio), sgn, nome, 1)
        ' Writes one zero byte at the stream's current position, so the encrypted part differs
        ' while the signature stays as extracted.
        cry.WriteByte(0)
        Dim alterato As Stream = File.Create(Path.Combine(dir, "b.Landerio"))
        ' Repacks the two parts under the names a.cry and a.sgn, so the file is refused for its
        ' content, not its layout.
        zip.ExecuteZip(New String() {"a.cry", "a.sgn"}, New Stream() {cry, sgn}, alterato)
        alterato.Close()
        Assert.False(sec.EMensCertificato(Path.Combine(dir, "b.Landerio")))

        Dim altro As Stream = File.Create(Path.Combine(dir, "c.Landerio"))
        ' A well-formed zip with two entries of arbitrary content must be refused, returning
        ' False.
        zip.ExecuteZip(New String() {"x.txt", "y.txt"}, New Stream() {New MemoryStream(New Byte() {1, 2}), New MemoryStream(New Byte() {3})}, altro)
        altro.Close()
        Assert.False(sec.EMensCertificato(Path.Combine(dir, "c.Landerio")))
    End Sub

    <Fact>
    Public Sub QuanteDen_GivesTheDeclarationTorviLorReads()
        Dim az As TorviLor.Azienda = New TorviLor.LocalEMENS(Trasforma("EMens_QuanteDen.xslt")).ListaAziende(0)
        Assert.Equal("09876543210", az.CFAzienda)
        ' These counts come from the EMens_QuanteDen output, not from counting the elements.
        Assert.Equal(2, az.QuanteDenunceIndividuali)
        Assert.Equal(1, az.QuantiCollaboratori)
    End Sub

    <Fact>
    Public Sub LogDistinta_ShowsSenderAndEachCompanyWithItsCounts()
        Dim html As String = File.ReadAllText(Trasforma("LogDistinta.xslt"))
        Assert.Contains("Studio Rossi", html)
        ' The \s* between cells tolerates whitespace between them; the cells are company code,
        ' name, month, then the declaration and collaborator counts.
        Assert.Matches("<td>09876543210</td>\s*<td>Alfa srl</td>\s*<td>2024-02</td>\s*<td>2</td>\s*<td>1</td>", html)
    End Sub

    ''' <summary>J2: GestConn in utility mode saves Conn.xml, shows it again, and Connessione diretta deletes it;
    ''' the window below it is usable again afterwards.</summary>
    <Fact>
    Public Sub GestConn_SavesShowsAndDeletesConnXml()
        Dim conn As String = Path.Combine(Cartella(), "Conn.xml")
        ' okVuoto starts True, so asserting False proves the handler ran and saw OK disabled while
        ' the fields were empty.
        Dim okVuoto As Boolean = True, testi As String = ""
        Dim home As New SOLTEVO.Home
        home.Show()
        Dim gc As New SOLTEVO.GestConn
        AddHandler gc.Shown, Sub() gc.BeginInvoke(Sub()
                                                      Dim ok As Button = gc.Controls.Find("btnOK", True)(0)
                                                      okVuoto = ok.Enabled
                                                      gc.Controls.Find("txtUtente", True)(0).Text = "mario"
                                                      gc.Controls.Find("txtDominio", True)(0).Text = "ufficio"
                                                      gc.Controls.Find("txtServer", True)(0).Text = "127.0.0.1"
                                                      gc.Controls.Find("txtPorta", True)(0).Text = "3128"
                                                      ' Runs the children's Validating handlers, since
                                                      ' text set from code is not validated by focus
                                                      ' changes.
                                                      gc.ValidateChildren()
                                                      ok.PerformClick()
                                                      If gc.Visible Then gc.Close()
                                                  End Sub)
        gc.Display(conn, True)
        Assert.False(okVuoto)
        Assert.True(gc.Continua)
        gc = New SOLTEVO.GestConn
        AddHandler gc.Shown, Sub() gc.BeginInvoke(Sub()
                                                      For Each nome As String In {"txtUtente", "txtDominio", "txtServer", "txtPorta"}
                                                          testi &= gc.Controls.Find(nome, True)(0).Text & ";"
                                                      Next
                                                      ' The later check that Conn.xml no longer exists is
                                                      ' what proves this button deleted it.
                                                      CType(gc.Controls.Find("btnRipristina", True)(0), Button).PerformClick()
                                                      If gc.Visible Then gc.Close()
                                                  End Sub)
        gc.Display(conn, True)
        Assert.Equal("mario;ufficio;127.0.0.1;3128;", testi)
        Assert.False(File.Exists(conn))
        ' Enabled after both dialogs shows that neither left the Home window disabled.
        Assert.True(home.Enabled)
        home.Dispose()
    End Sub

End Class
