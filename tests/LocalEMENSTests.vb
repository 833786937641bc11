Imports System.IO

''' <summary>L7: the removals EliminaAz makes on the declaration, saved with UpdateCC.</summary>
Public Class LocalEMENSTests

    Private Shared ReadOnly Radice As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))

    <Fact>
    Public Sub RemovingAListAndAnEmptiedCompany_IsSavedByUpdateCC()
        Dim cc As String = Path.Combine(Path.GetTempPath(), "LocalEMENSTests_" & Guid.NewGuid().ToString("N") & "_CC.xml")
        File.Copy(Path.Combine(Radice, "tests", "data", "EMensIgnota.xml"), cc)
        Dim dati As New TorviLor.LocalEMENS(cc)
        Dim alfa As TorviLor.Azienda = dati.ListaAziende(0), beta As TorviLor.Azienda = dati.ListaAziende(1)
        Assert.True(alfa.EliminaListaDenunceindividuali("1234567890"))
        Assert.True(beta.EliminaListaDenunceindividuali("9999999999"))
        Assert.False(beta.EliminaListaDenunceindividuali("9999999999"))
        ' Alfa keeps a list and stays; Beta is left empty and goes.
        Assert.True(dati.EliminaAziendaMadreVuota(New String() {"01234567897", "2005-03", "1234567890", "0"}))
        Assert.True(dati.EliminaAziendaMadreVuota(New String() {"12345678903", "2005-03", "9999999999", "0"}))
        Assert.True(dati.UpdateCC(cc))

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

End Class
