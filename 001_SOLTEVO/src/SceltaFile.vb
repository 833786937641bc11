' Form that lets the user pick an input file, by typing a path or through the browse dialog, and
' exposes the choice through FileScelto. The path is stored only when OK confirms the file exists,
' so a caller reading FileScelto after the user leaves with Esci gets Nothing.
Imports System.IO

Public Class SceltaFile


#Region "Variabili locali di status"

    ''' <summary>
    ''' Set only by btnOK_Click after the existence check, and stays Nothing otherwise.
    ''' </summary>
    Dim m_NomeFile As String
    Dim m_bScegliCartella As Boolean

#End Region

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere il codice di costruzione sotto la chiamata a InitializeComponent

    End Sub

    Private Sub btnEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsci.Click
        Me.Close()
	End Sub

	Public ReadOnly Property FileScelto() As String
		Get
			Return m_NomeFile
		End Get
	End Property

	Private Sub cmdSfoglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSfoglia.Click
		Me.btnEsci.Enabled = False

		With OpenFileDialog1
			.CheckFileExists = True
			.ValidateNames = True
			.Title = "Apertura file EMens da elaborare "
			.InitialDirectory = Application.StartupPath
			.Filter = "Tutti i files (*.LANDERIO)|*.LANDERIO;*.Landerio"

            Try
				.ShowDialog()
                txtNomeFile.Text = .FileName
            Catch
                txtNomeFile.Text = ""
                Me.btnEsci.Enabled = True
            End Try

		End With

		Me.btnEsci.Enabled = True
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		Dim bOk As Boolean = False
		Me.btnEsci.Enabled = False

		'Il file es. esiste?
		If Trim(txtNomeFile.Text) <> "" Then
			If File.Exists(txtNomeFile.Text) Then
				m_NomeFile = txtNomeFile.Text
				bOk = True
			Else
				MsgBox("File non trovato ", vbCritical)
				Me.btnEsci.Enabled = True
				Exit Sub
			End If
		Else
			MsgBox("Scegliere il file da elaborare ", vbCritical)
			Me.btnEsci.Enabled = True
			Exit Sub
		End If

		If bOk Then
			Me.Close()
		Else
			Me.btnEsci.Enabled = True
		End If
	End Sub
End Class
