''' <summary>L3: the CC web service client, alone and through FENVIRIO.NodoCC, against the stand-in.</summary>
<Collection("Server")>
Public Class CCEMENSonlineTests

    <Fact>
    Public Sub CCEmens_MatricolaNota_DaLeCC_MatricolaIgnota_Niente()
        Dim cc As INPSTOOLS.CarContrEMens = New INPSTOOLS.CCEMENSonline().CCEmens("1234567890", 20050301)
        Assert.Equal("10101", cc.CSC)
        Assert.Equal("2A3N", cc.StringaCA)
        Assert.Equal(#1/1/2005#, cc.Decorrenza)
        Dim fenv As New FENVIRIO.FENVIRIO
        ' NodoCC takes the month as yyyy-mm and gives one CA element per code of StringaCA.
        Assert.Equal("<CaratteristicheContributive><CSC>10101</CSC><CA>2A</CA><CA>3N</CA></CaratteristicheContributive>", fenv.NodoCC("1234567890", "2005-03").OuterXml)
        Assert.Null(New INPSTOOLS.CCEMENSonline().CCEmens("9999999999", 20050301))
        Assert.Null(fenv.NodoCC("9999999999", "2005-03"))
    End Sub

End Class
