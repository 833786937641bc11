' Tests phase 1 of the declaration check: a declaration goes through EMens_TCTL.xslt and the
' result is validated against EMens.xsd by Validatore. Validatore writes a report whose
' Elaborazione holds NomeFile, Inizio, Fine and, for faults, Errori with one Errore each. Valida
' runs this in a fresh temporary folder and returns the report, which several tests inspect. Each
' Errore carries the month, company, matricola and worker keys and the line as attributes. Other
' tests cover the stylesheet parameters, the Log window showing a report, SchemaOK run on a Main
' set up by reflection, and single schema rules on changed copies of a valid sample.
Imports System.IO

''' <summary>J6: phase 1, EMens_TCTL.xslt and then the check with EMens.xsd through Validatore.</summary>
Public Class Phase1Tests

    ''' <summary>
    ''' The repository root, four folders above the test output; samples, stylesheets and schemas
    ''' are read from there.
    ''' </summary>
    Private Shared ReadOnly Radice As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))

    ''' <summary>Runs a declaration through phase 1 as SchemaOK does and returns the report.</summary>
    Private Shared Function Valida(ByVal dichiarazione As String, ByRef esito As Boolean) As Xml.XmlDocument
        ' A new folder per call keeps the source, transformed file and report of each run apart.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "Phase1Tests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim sorgente As String = Path.Combine(dir, "den.xml")
        ' Written in ISO-8859-1, the encoding Campione reads the samples in, so the text keeps the
        ' same bytes.
        File.WriteAllText(sorgente, dichiarazione, Text.Encoding.GetEncoding("ISO-8859-1"))
        Dim tctl As String = Path.Combine(dir, "den_TCTL.xml")
        ' The writer buffers its output, so it is closed before Validatore opens the transformed
        ' file.
        Dim sw As New StreamWriter(tctl, False, Text.Encoding.UTF8)
        Assert.True(New Validatore.Transform(Path.Combine(Radice, "Pubblicazione", "XSLT", "EMens_TCTL.xslt")).TransformXML(sorgente, sw))
        sw.Close()
        Dim log As String = Path.Combine(dir, "LogVal.xml")
        Dim vv As New Validatore.Validatore(Path.Combine(Radice, "Pubblicazione", "XSD", "EMens.xsd"))
        ' The result is the pass or fail of the phase; the report is read back from the log file
        ' the writer filled.
        esito = vv.Validate(tctl, New Xml.XmlTextWriter(log, Text.Encoding.UTF8))
        vv.Dispose()
        Dim report As New Xml.XmlDocument
        report.Load(log)
        Return report
    End Function

    Private Shared Function Campione(ByVal nome As String) As String
        Return File.ReadAllText(Path.Combine(Radice, "tests", "data", nome), Text.Encoding.GetEncoding("ISO-8859-1"))
    End Function

    <Fact>
    Public Sub ValidFilePasses_AndEachFaultIsOneErroreWithItsKeysAndPlace()
        Dim esito As Boolean
        Dim report As Xml.XmlDocument = Valida(Campione("EMensConCC.xml"), esito)
        Assert.True(esito)
        ' A passing file has no Errori element at all, not an empty one.
        Assert.Null(report.SelectSingleNode("/Elaborazione/Errori"))
        Assert.NotNull(report.SelectSingleNode("/Elaborazione[NomeFile and Inizio and Fine]"))

        report = Valida(Campione("EMensErrata.xml"), esito)
        Assert.False(esito)
        Dim errori As Xml.XmlNodeList = report.SelectNodes("/Elaborazione/Errori/Errore")
        ' EMensErrata has two faults, a bad Matricola and a bad Imponibile, and each gives one
        ' Errore, in the order they occur.
        Assert.Equal(2, errori.Count)
        Dim e1 As Xml.XmlElement = errori(0), e2 As Xml.XmlElement = errori(1)
        ' The first fault is the Matricola value itself, yet it already appears as key; no worker
        ' has been read yet, so CFLavoratore is empty.
        Assert.Equal({"2005-03", "01234567897", "12345ABCDE", "", "15"}, {e1.GetAttribute("AnnoMeseDenuncia"), e1.GetAttribute("CFAzienda"), e1.GetAttribute("Matricola"), e1.GetAttribute("CFLavoratore"), e1.GetAttribute("riga")})
        Assert.Contains("Matricola", e1.InnerText)
        Assert.Contains("12345ABCDE", e1.InnerText)
        ' The second Errore carries the other list's matricola and its worker, so the keys follow
        ' where the fault sits.
        Assert.Equal({"2345678901", "VRDLGU75B02F205A", "46"}, {e2.GetAttribute("Matricola"), e2.GetAttribute("CFLavoratore"), e2.GetAttribute("riga")})
        Assert.Contains("Imponibile", e2.InnerText)
        Assert.NotNull(report.SelectSingleNode("/Elaborazione/Fine"))

        ' An empty identifier element (<Matricola />) leaves the keys of the errors after it as they are.
        Dim den As String = Path.Combine(Path.GetTempPath(), "Phase1Tests_" & Guid.NewGuid().ToString("N") & ".xml")
        File.WriteAllText(den, Campione("EMensErrata.xml").Replace("<Matricola>12345ABCDE</Matricola>", "<Matricola />"))
        Dim log As New StringWriter, vv As New Validatore.Validatore(Path.Combine(Radice, "Pubblicazione", "XSD", "EMens.xsd"))
        ' Here Validate gets the declaration itself, with no TCTL step, and writes the report into
        ' memory.
        Assert.False(vv.Validate(den, New Xml.XmlTextWriter(log)))
        vv.Dispose()
        report.LoadXml(log.ToString())
        e2 = report.SelectSingleNode("/Elaborazione/Errori/Errore[contains(., 'Imponibile')]")
        Assert.Equal({"2345678901", "VRDLGU75B02F205A"}, {e2.GetAttribute("Matricola"), e2.GetAttribute("CFLavoratore")})
    End Sub

    ''' <summary>Transform hands the stylesheet the user's codfisc, pin and classeut.</summary>
    <Fact>
    Public Sub Transform_PassesTheUsersParameters()
        Dim xsl As String = Path.Combine(Path.GetTempPath(), "Phase1Tests_" & Guid.NewGuid().ToString("N") & ".xslt")
        File.WriteAllText(xsl, "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:output method=""text""/>" &
            "<xsl:param name=""codfisc""/><xsl:param name=""pin""/><xsl:param name=""classeut""/>" &
            "<xsl:template match=""/""><xsl:value-of select=""concat($codfisc, '|', $pin, '|', $classeut)""/></xsl:template></xsl:stylesheet>")
        Dim sw As IO.TextWriter = New StringWriter
        ' The source and writer come first, then codfisc, pin and classeut; the stylesheet joins
        ' them with bars, so the exact text proves each reached its param.
        Assert.True(New Validatore.Transform(xsl).TransformXML(Path.Combine(Radice, "tests", "data", "EMensConCC.xml"), sw, "RSSMRA80A01H501U", "12345678", 0))
        Assert.Equal("RSSMRA80A01H501U|12345678|0", sw.ToString())
    End Sub

    ''' <summary>
    ''' btn_V: Log with LogVal.xslt shows each Errore with its keys, and its Ritorno gives the
    ''' window it was opened from back.
    ''' </summary>
    <Fact>
    Public Sub LogVal_ShowsTheErrors_AndRitornoGivesTheWindowBack()
        Dim esito As Boolean
        Dim report As String = Path.Combine(Path.GetTempPath(), "Phase1Tests_" & Guid.NewGuid().ToString("N") & "_LogVal.xml")
        Valida(Campione("EMensErrata.xml"), esito).Save(report)
        Dim base As String = AppDomain.CurrentDomain.BaseDirectory
        ' Log finds LogVal.xslt in Controlli/XSLT next to the test binaries, so the folders are
        ' made and the stylesheet copied there.
        Directory.CreateDirectory(Path.Combine(base, "Temp"))
        Directory.CreateDirectory(Path.Combine(base, "Controlli", "XSLT"))
        File.Copy(Path.Combine(Radice, "Pubblicazione", "XSLT", "LogVal.xslt"), Path.Combine(base, "Controlli", "XSLT", "LogVal.xslt"), True)
        Dim lg As New SOLTEVO.Log, testo As String = "", mostrato As Boolean
        ' Rispondi opens Log through Display, reads its text box once shown and presses Ritorno;
        ' True means the calling window takes input again.
        Assert.True(Rispondi(lg, Sub()
                                     testo = lg.Controls.OfType(Of TextBox)().First().Text
                                     CType(lg.Controls.Find("btnEsc", True)(0), Button).PerformClick()
                                 End Sub, Sub() mostrato = lg.Display(report, 1)))
        Assert.True(mostrato)
        Assert.Matches("15\t30\t2005-03\t01234567897\t12345ABCDE\t\t\tThe 'Matricola' element", testo)
        Assert.Matches("46\t32\t2005-03\t01234567897\t2345678901\tVRDLGU75B02F205A\t\tThe 'Imponibile' element", testo)
    End Sub

    ''' <summary>
    ''' SchemaOK as Main runs it: a schema that cannot be loaded fails the phase without keeping the
    ''' log open, so the next validation in the session writes it again.
    ''' </summary>
    <Fact>
    Public Sub SchemaOK_SchemaNonCaricato_IlLogRestaScrivibile()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "Phase1Tests_" & Guid.NewGuid().ToString("N"))
        Dim xslt As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Controlli", "XSLT")
        Directory.CreateDirectory(dir)
        Directory.CreateDirectory(xslt)
        ' SchemaOK reads EMens_TCTL.xslt from Controlli/XSLT next to the test binaries.
        File.Copy(Path.Combine(Radice, "Pubblicazione", "XSLT", "EMens_TCTL.xslt"), Path.Combine(xslt, "EMens_TCTL.xslt"), True)
        Dim frm As New SOLTEVO.Main
        ' The paths Main's own steps set before the phase: source, TCTL output, log and local
        ' schema.
        Imposta(frm, "m_NomeFile", Path.Combine(Radice, "tests", "data", "EMensConCC.xml"))
        Imposta(frm, "NomeFileTCTL", Path.Combine(dir, "EMensConCC_TCTL.xml"))
        Imposta(frm, "NomefileLOG", Path.Combine(dir, "LogVal.xml"))
        ' No schema exists in the fresh folder, so SchemaOK cannot load it and must return False.
        Imposta(frm, "NomefileXSD_Local", Path.Combine(dir, "EMens.xsd"))
        Assert.False(Esegui(frm, "SchemaOK"))
        ' Same Main and log path, now with the real schema; True shows the failed run left the log
        ' free to be written again.
        Imposta(frm, "NomefileXSD_Local", Path.Combine(Radice, "Pubblicazione", "XSD", "EMens.xsd"))
        Assert.True(Esegui(frm, "SchemaOK"))
        frm.Dispose()
    End Sub

    ''' <summary>The schema's other rules: each change of the valid file gives one Errore naming the fault.</summary>
    <Theory>
    <InlineData("<AnnoMeseDenuncia>2005-03<", "<AnnoMeseDenuncia>2005-3<", "AnnoMeseDenuncia")>
    <InlineData("<DatiMittente>", "<DatiMittente Stato=""A"">", "Stato")>
    <InlineData("<SettimaneUtili>4</SettimaneUtili>", "<DatiParticolari><ContribAtipica><NumSettimane>4a</NumSettimane></ContribAtipica></DatiParticolari>", "NumSettimane")>
    <InlineData("</Azienda>", "<ListaCollaboratori><CAP>00100</CAP></ListaCollaboratori></Azienda>", "ISTAT")>
    Public Sub SchemaRule_GivesOneErroreNamingTheFault(ByVal valido As String, ByVal errato As String, ByVal nome As String)
        Dim dichiarazione As String = Campione("EMensSenzaCC.xml")
        ' Only the first occurrence is replaced; if valido is absent IndexOf gives -1 and
        ' Substring throws, so each case must name text the sample contains.
        Dim pos As Integer = dichiarazione.IndexOf(valido)
        dichiarazione = dichiarazione.Substring(0, pos) & errato & dichiarazione.Substring(pos + valido.Length)
        Dim esito As Boolean
        Dim errori As Xml.XmlNodeList = Valida(dichiarazione, esito).SelectNodes("/Elaborazione/Errori/Errore")
        Assert.False(esito)
        ' Exactly one Errore: the change must break one rule and leave the rest of the sample
        ' valid.
        Assert.Equal(1, errori.Count)
        Assert.Contains(nome, errori(0).InnerText)
    End Sub

End Class
