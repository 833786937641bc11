' Tests the declaration object model and the ValoriCodificati code tables. Two tests copy a
' tests/data sample to a unique temporary file, change it through LocalEMENS and its Azienda
' objects, and save it with UpdateCC. They then load the file with a fresh LocalEMENS to check
' what was written. One test builds lookup objects on an empty element, and the last writes its
' own CA.xml beside the test binaries, restoring the earlier file afterwards.
Imports System.IO

''' <summary>L7: the declaration's object model (the removals EliminaAz makes, saved with UpdateCC;
''' the lookups of its parts) and the ValoriCodificati code tables.</summary>
Public Class LocalEMENSTests

    ''' <summary>
    ''' The repository root, four folders above the test output folder; the samples in tests/data
    ''' are read from there.
    ''' </summary>
    Private Shared ReadOnly Radice As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))

    <Fact>
    Public Sub RemovingAListAndAnEmptiedCompany_IsSavedByUpdateCC()
        ' A fresh temporary copy per run, so the sample in tests/data is not written to and runs
        ' do not share a file.
        Dim cc As String = Path.Combine(Path.GetTempPath(), "LocalEMENSTests_" & Guid.NewGuid().ToString("N") & "_CC.xml")
        File.Copy(Path.Combine(Radice, "tests", "data", "EMensIgnota.xml"), cc)
        Dim dati As New TorviLor.LocalEMENS(cc)
        Dim alfa As TorviLor.Azienda = dati.ListaAziende(0), beta As TorviLor.Azienda = dati.ListaAziende(1)
        Assert.True(alfa.EliminaListaDenunceindividuali("1234567890"))
        Assert.True(beta.EliminaListaDenunceindividuali("9999999999"))
        ' The list of 9999999999 is already gone, so a second removal finds nothing and gives
        ' False.
        Assert.False(beta.EliminaListaDenunceindividuali("9999999999"))
        ' Alfa keeps a list and stays; Beta is left empty and goes.
        Assert.True(dati.EliminaAziendaMadreVuota(New String() {"01234567897", "2005-03", "1234567890", "0"}))
        ' Each array holds the company's CFAzienda, the month, the matricola and a fourth value;
        ' both calls return True, though the reload shows only Beta removed.
        Assert.True(dati.EliminaAziendaMadreVuota(New String() {"12345678903", "2005-03", "9999999999", "0"}))
        Assert.True(dati.UpdateCC(cc))

        ' A new LocalEMENS reads what UpdateCC wrote, not the objects in memory: one company,
        ' Alfa, with only the 2345678901 list and its CSC, CA and worker.
        Dim riletto As New TorviLor.LocalEMENS(cc)
        Assert.Equal(1, riletto.ListaAziende.Count)
        Dim az As TorviLor.Azienda = riletto.ListaAziende(0)
        Assert.Equal("01234567897", az.CFAzienda)
        Assert.Equal(1, az.ListeDenunceIndividuali.Count)
        Dim lista As TorviLor.ListaDenunceIndividuali = az.ListeDenunceIndividuali(0)
        Assert.Equal("2345678901", lista.Matricola)
        Assert.Equal("11101", lista.CaratteristicheContributive.CSC)
        Assert.Equal("2A", lista.CaratteristicheContributive.StringaCA)
        Assert.Equal("VRDLGU75B02F205A", CType(lista(0), TorviLor.DenunciaIndividuale).CFLavoratore)
    End Sub

    <Fact>
    Public Sub UpdateCC_WritesEveryCollaboratorList_AndTheTFRDestinationAsRead()
        Dim cc As String = Path.Combine(Path.GetTempPath(), "LocalEMENSTests_" & Guid.NewGuid().ToString("N") & "_CC.xml")
        File.Copy(Path.Combine(Radice, "tests", "data", "EMensCollaboratori.xml"), cc)
        ' The culture is kept so the Finally can put it back even when UpdateCC fails.
        Dim cultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' A comma-decimal culture: the percentage 2.5 must still read and write as 2.5.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Try
            Dim dati As New TorviLor.LocalEMENS(cc)
            ' A third list, added through the lookup, with a collaborator.
            dati.ListaAziende(0).ListaCollaboratori("30100", "027042").Collaboratore(0).CFCollaboratore = "VRDLGU75B02F205A"
            Assert.True(dati.UpdateCC(cc))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try

        Dim riletto As New TorviLor.LocalEMENS(cc)
        Dim liste As ArrayList = riletto.ListaAziende(0).ListeCollaboratori
        ' The two lists read keep their order and the added one is written third.
        Assert.Equal(New String() {"00100", "20100", "30100"}, liste.ToArray().Select(Function(l) CType(l, TorviLor.ListaCollaboratori).CAP).ToArray())
        Assert.Equal("VRDLGU75B02F205A", CType(liste(2), TorviLor.ListaCollaboratori).Collaboratore(0).CFCollaboratore)
        ' The choice had no TipoScelta: none is written.
        Dim doc As New Xml.XmlDocument
        doc.Load(cc)
        Assert.Null(doc.SelectSingleNode("//DestinazioneTFR/TipoScelta"))
        ' Under it-IT the percentage is still written with a period, so the decimal separator does
        ' not follow the thread culture.
        Assert.Equal("2.5", doc.SelectSingleNode("//DestinazioneTFR/SceltaDest/SceltaPrevCompl/MisuraPercPrevCompl").InnerText)
    End Sub

    <Fact>
    Public Sub LookupsWithoutTheirList_ReturnNothing()
        ' One empty element serves every constructor that takes XML; each lookup, by key or by
        ' index 0, must give Nothing rather than throw.
        Dim vuoto As Xml.XmlNode = New Xml.XmlDocument().CreateElement("Vuoto")
        Dim retr As New TorviLor.DatiRetributivi
        Assert.Null(retr.VarRetributiva("2005"))
        Assert.Null(retr.VarRetributiva(0))
        Assert.Null(retr.Settimana("1"))
        Assert.Null(retr.DifferenzeAccredito("A"))
        Dim esatt As New TorviLor.Esattoriali(vuoto)
        Assert.Null(esatt.RaccArretratiEsattoriali("03"))
        Assert.Null(esatt.RaccArretratiEsattoriali(0))
        Dim fondi As New TorviLor.FondiAnte95(vuoto)
        Assert.Null(fondi.RaccContribSindAnnoFondi("2005"))
        Assert.Null(fondi.RaccContribSindAnnoFondi(0))
        ' After Clear on the collection, the lookup by key must still give Nothing.
        fondi.RaccContribSindAnnoFondi.Clear()
        Assert.Null(fondi.RaccContribSindAnnoFondi("2005"))
        Dim domic As New TorviLor.LavDomicilio(vuoto)
        Assert.Null(domic.RaccSettimane("1"))
        Assert.Null(domic.RaccSettimane(0))
        Assert.Null(domic.RaccDifferenzeAccredito("A"))
        Assert.Null(domic.RaccDifferenzeAccredito(0))
        Assert.Null(New TorviLor.SettimanaCIG(vuoto).StringaCodiciEventoCIG)
        Dim mese As New TorviLor.DatiMese(vuoto)
        Assert.Null(mese.RaccMaggiorazione("A"))
        Assert.Null(mese.RaccMaggiorazione(0))
        Dim part As New TorviLor.DatiParticolari
        Assert.Null(part.RaccEstero("A"))
        Assert.Null(part.RaccEstero(0))
        Dim fs As New TorviLor.FondoFS(vuoto)
        Assert.Null(fs.RaccContribSindAnnoFS("2005"))
        Assert.Null(fs.RaccContribSindAnnoFS(0))
    End Sub

    <Fact>
    Public Sub ValoriCodificatiCA_KeepACodeEndingOnTheLastDayOfAThirtyDayMonth()
        ' ValoriCodificati reads its tables from Controlli/XML under the test binaries, so any
        ' CA.xml there is kept and restored in the Finally.
        Dim cartella As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Controlli", "XML")
        Dim ca As String = Path.Combine(cartella, "CA.xml")
        Dim prima As Byte() = If(File.Exists(ca), File.ReadAllBytes(ca), Nothing)
        Directory.CreateDirectory(cartella)
        ' The single code ends on the 30th, the last day of April; asking for 2005-04 must keep
        ' it, and Assert.Single checks it is the only code.
        File.WriteAllText(ca, "<CA><Elemento><Dal>01/01/2000</Dal><Cod>2B</Cod><Descr>Fino ad aprile</Descr><Al>30/04/2005</Al></Elemento></CA>")
        Try
            Assert.Equal("2B", CType(Assert.Single(New TorviLor.ValoriCodificati("CA", "2005-04")), TorviLor.DataItem).Cod)
        Finally
            If prima Is Nothing Then File.Delete(ca) Else File.WriteAllBytes(ca, prima)
        End Try
    End Sub

End Class
