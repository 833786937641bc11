Imports System.IO

''' <summary>J7: phase 2, the CC stylesheet through Validatore.Transform against the CC service stand-in.</summary>
<Collection("Server")>
Public Class Phase2Tests

    Private Shared ReadOnly Radice As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))

    ''' <summary>
    ''' EMensIgnota.xml: Alfa has 1234567890 without characteristics (the service knows it) and
    ''' 2345678901 with its own; Beta has 9999999999, which the service does not know.
    ''' </summary>
    <Fact>
    Public Sub CC_FillsTheListsWithoutCharacteristics_WhereTheServiceKnowsThem()
        Dim sorgente As String = Path.Combine(Radice, "tests", "data", "EMensIgnota.xml")
        Dim cc As String = Path.Combine(Path.GetTempPath(), "Phase2Tests_" & Guid.NewGuid().ToString("N") & "_CC.xml")
        Dim sw As New StreamWriter(cc, False, Text.Encoding.UTF8)
        Assert.True(New Validatore.Transform(Path.Combine(Radice, "Pubblicazione", "XSLT", "EMens_CC.xslt")).TransformXML(sorgente, sw, , , -1))
        sw.Close()

        Dim risultato As New Xml.XmlDocument, atteso As New Xml.XmlDocument
        risultato.Load(cc)
        atteso.Load(sorgente)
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

End Class
