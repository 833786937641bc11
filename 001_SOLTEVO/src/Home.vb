''' <summary>
''' Start screen of the program: its buttons open the processing and utility screens as modal
''' dialogs, and its exit button closes it.
''' </summary>
Public Class Home

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Private Procedure"

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Richiamo la form Main
        Dim Mymain As New Main()
        ' ShowDialog blocks until Main is closed, so the home screen cannot be used in the
        ' meantime.
        Mymain.ShowDialog()
        Mymain.Dispose()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

#End Region

    ''' <summary>
    ''' The picture's Left is computed from its width before that width is stretched to the form, so
    ''' it is only centred when the two widths already match.
    ''' </summary>
    Private Sub Home_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        '--------------------------------------
        'Spostamento pulsante sui tre pulsanti
        '--------------------------------------
        PictureBox1.Left = (Me.Width - PictureBox1.Width) / 2
        PictureBox1.Width = Me.Width

        ' The other two buttons copy Button1's Left so the three stay in one centred column, e.g.
        ' form width 1000 and button width 112 give Left 444.
        Button1.Left = (Me.Width - Button1.Width) / 2
        btn_util.Left = Button1.Left
        btnEsc.Left = Button1.Left

        lblRealiz.Top = Me.Height - lblRealiz.Height - 50
        lblRealiz.Left = (Me.Width - lblRealiz.Width) / 2
        lblVers.Top = lblRealiz.Top
        lblVers.Left = Me.Width - lblVers.Width - 20

    End Sub

    Private Sub btn_util_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_util.Click
        'chiama form Utility da menù principale
        Dim MyUtility As New Utility
        MyUtility.ShowDialog()
        MyUtility.Dispose()
    End Sub

    Private Sub btnEsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsc.Click
        ' Dispose closes this window and releases its controls.
        Me.Dispose()
    End Sub

End Class
