Imports System.IO

''' <summary>J7: phase 2, the CC stylesheet against the CC service stand-in, and EliminaAz.</summary>
<Collection("Server")>
Public Class Phase2Tests

    Private Shared ReadOnly Radice As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))

    ''' <summary>Runs a sample through the CC stylesheet as InserisciCarContr does; returns the _CC file.</summary>
    Private Shared Function Trasforma(ByVal campione As String) As String
        Dim cc As String = Path.Combine(Path.GetTempPath(), "Phase2Tests_" & Guid.NewGuid().ToString("N") & "_CC.xml")
        Dim sw As New StreamWriter(cc, False, Text.Encoding.UTF8)
        Assert.True(New Validatore.Transform(Path.Combine(Radice, "Pubblicazione", "XSLT", "EMens_CC.xslt")).TransformXML(Path.Combine(Radice, "tests", "data", campione), sw, , , -1))
        sw.Close()
        Return cc
    End Function

    ''' <summary>
    ''' EMensIgnota.xml: Alfa has 1234567890 without characteristics (the service knows it) and
    ''' 2345678901 with its own; Beta has 9999999999, which the service does not know.
    ''' </summary>
    <Fact>
    Public Sub CC_FillsTheListsWithoutCharacteristics_WhereTheServiceKnowsThem()
        Dim risultato As New Xml.XmlDocument, atteso As New Xml.XmlDocument
        risultato.Load(Trasforma("EMensIgnota.xml"))
        atteso.Load(Path.Combine(Radice, "tests", "data", "EMensIgnota.xml"))
        Dim liste As Xml.XmlNodeList = risultato.SelectNodes("//ListaDenunceIndividuali")
        Assert.Equal("<Matricola>1234567890</Matricola><CaratteristicheContributive><CSC>10101</CSC><CA>2A</CA><CA>3N</CA></CaratteristicheContributive>",
                     liste(0).ChildNodes(0).OuterXml & liste(0).ChildNodes(1).OuterXml)
        Assert.Equal("11101", liste(1).SelectSingleNode("CaratteristicheContributive/CSC").InnerText)
        Assert.Equal(1, liste(1).SelectNodes("CaratteristicheContributive").Count)
        Assert.Null(liste(2).SelectSingleNode("CaratteristicheContributive"))
        ' Apart from the node added, the declaration is copied as it is.
        liste(0).RemoveChild(liste(0).ChildNodes(1))
        Assert.Equal(atteso.DocumentElement.OuterXml, risultato.DocumentElement.OuterXml)
    End Sub

    ''' <summary>
    ''' EliminaAz as btn_CC opens it on the _CC file: it lists the position left without
    ''' characteristics and its OK drops it with the company left empty; with no company left it
    ''' offers no OK and Ritorno changes nothing.
    ''' </summary>
    <Fact>
    Public Sub EliminaAz_OkDropsThePositionAndItsEmptiedCompany_NoOkWhenNoCompanyWouldRemain()
        Dim cc As String = Trasforma("EMensIgnota.xml")
        Dim elencate As String = "", okVisibile As Boolean
        Dim el As SOLTEVO.EliminaAz = Premi(cc, "btOK", elencate, okVisibile)
        Assert.Equal("9999999999", elencate)
        Assert.True(okVisibile)
        Assert.True(el.Continua)
        Dim riletto As New TorviLor.LocalEMENS(cc)
        Assert.Equal(1, riletto.ListaAziende.Count)
        Assert.Equal(2, CType(riletto.ListaAziende(0), TorviLor.Azienda).ListeDenunceIndividuali.Count)

        cc = Trasforma("EMensSoloIgnota.xml")
        Dim prima As String = File.ReadAllText(cc)
        el = Premi(cc, "btnEsc1", elencate, okVisibile)
        Assert.Equal("9999999999", elencate)
        Assert.False(okVisibile)
        Assert.False(el.Continua)
        Assert.Equal(prima, File.ReadAllText(cc))
    End Sub

    ''' <summary>Opens EliminaAz on the file and presses the button once it is up.</summary>
    Private Shared Function Premi(ByVal cc As String, ByVal bottone As String, ByRef elencate As String, ByRef okVisibile As Boolean) As SOLTEVO.EliminaAz
        Dim el As New SOLTEVO.EliminaAz
        Dim matricole As String = "", visibile As Boolean
        Assert.True(Rispondi(el, Sub()
                                     For Each riga As ListViewItem In CType(el.Controls.Find("list", True)(0), ListView).Items
                                         matricole &= riga.SubItems(2).Text
                                     Next
                                     visibile = el.Controls.Find("btOK", True)(0).Visible
                                     Dim b As Button = el.Controls.Find(bottone, True)(0)
                                     ' A dialog that takes no input is left unanswered.
                                     If b.CanSelect Then b.PerformClick() Else el.Dispose()
                                 End Sub, Sub() el.Display(cc)))
        elencate = matricole
        okVisibile = visibile
        Return el
    End Function

End Class
