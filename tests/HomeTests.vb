''' <summary>J1: the Home window of the program.</summary>
Public Class HomeTests

    <Fact>
    Public Sub Home_ShowsItsThreeButtons_AndUscitaClosesIt()
        ' Controls is looked up by key, so each button must sit directly on the form.
        Dim frm As New SOLTEVO.Home
        frm.Show()
        Assert.Equal("Elaborazione", frm.Controls("Button1").Text)
        Assert.Equal("Utilità", frm.Controls("btn_util").Text)
        Dim esci As Button = frm.Controls("btnEsc")
        Assert.Equal("Uscita", esci.Text)
        esci.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub

End Class
