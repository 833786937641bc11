<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GestCC
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CA1 As System.Windows.Forms.TextBox
    Friend WithEvents CA2 As System.Windows.Forms.TextBox
    Friend WithEvents CA3 As System.Windows.Forms.TextBox
    Friend WithEvents CA4 As System.Windows.Forms.TextBox
    Friend WithEvents CA5 As System.Windows.Forms.TextBox
    Friend WithEvents CA6 As System.Windows.Forms.TextBox
    Friend WithEvents CA7 As System.Windows.Forms.TextBox
    Friend WithEvents CA8 As System.Windows.Forms.TextBox
    Friend WithEvents CA9 As System.Windows.Forms.TextBox
    Friend WithEvents CA10 As System.Windows.Forms.TextBox
    Friend WithEvents CA11 As System.Windows.Forms.TextBox
    Friend WithEvents CA12 As System.Windows.Forms.TextBox
    Friend WithEvents CA13 As System.Windows.Forms.TextBox
    Friend WithEvents CA14 As System.Windows.Forms.TextBox
    Friend WithEvents CA15 As System.Windows.Forms.TextBox
    Friend WithEvents CA16 As System.Windows.Forms.TextBox
    Friend WithEvents CA17 As System.Windows.Forms.TextBox
    Friend WithEvents CA18 As System.Windows.Forms.TextBox
    Friend WithEvents CA19 As System.Windows.Forms.TextBox
    Friend WithEvents txtCSC As System.Windows.Forms.TextBox
    Friend WithEvents btnAnnulla As System.Windows.Forms.Button
    Friend WithEvents btnOkCC As System.Windows.Forms.Button
    Friend WithEvents list As System.Windows.Forms.ListView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtMatricola As System.Windows.Forms.TextBox
    Friend WithEvents txtMsg As System.Windows.Forms.TextBox
    Friend WithEvents gbCC As System.Windows.Forms.GroupBox
    Friend WithEvents btnContinua As System.Windows.Forms.Button
    Friend WithEvents txtStringaCA As System.Windows.Forms.TextBox
    Friend WithEvents btnNuova As System.Windows.Forms.Button
    Friend WithEvents btnModifica As System.Windows.Forms.Button
    Friend WithEvents btnElimina As System.Windows.Forms.Button
    Friend WithEvents lstCSC As System.Windows.Forms.ListView
    Friend WithEvents CodiceCSC As System.Windows.Forms.ColumnHeader
    Friend WithEvents DescrCSC As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstCA As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CA0 As System.Windows.Forms.TextBox
    Friend WithEvents AnnoList As System.Windows.Forms.ColumnHeader
    Friend WithEvents MeseList As System.Windows.Forms.ColumnHeader
    Friend WithEvents matrList As System.Windows.Forms.ColumnHeader
    Friend WithEvents CscList As System.Windows.Forms.ColumnHeader
    Friend WithEvents stringacaList As System.Windows.Forms.ColumnHeader
    Friend WithEvents chiaveList As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblCaricamento As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(GestCC))
        Me.gbCC = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnElimina = New System.Windows.Forms.Button
        Me.btnModifica = New System.Windows.Forms.Button
        Me.btnNuova = New System.Windows.Forms.Button
        Me.txtStringaCA = New System.Windows.Forms.TextBox
        Me.txtMatricola = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnOkCC = New System.Windows.Forms.Button
        Me.CA0 = New System.Windows.Forms.TextBox
        Me.CA19 = New System.Windows.Forms.TextBox
        Me.CA18 = New System.Windows.Forms.TextBox
        Me.CA17 = New System.Windows.Forms.TextBox
        Me.CA16 = New System.Windows.Forms.TextBox
        Me.CA15 = New System.Windows.Forms.TextBox
        Me.CA14 = New System.Windows.Forms.TextBox
        Me.CA13 = New System.Windows.Forms.TextBox
        Me.CA12 = New System.Windows.Forms.TextBox
        Me.CA11 = New System.Windows.Forms.TextBox
        Me.CA10 = New System.Windows.Forms.TextBox
        Me.CA9 = New System.Windows.Forms.TextBox
        Me.CA8 = New System.Windows.Forms.TextBox
        Me.CA7 = New System.Windows.Forms.TextBox
        Me.CA6 = New System.Windows.Forms.TextBox
        Me.CA5 = New System.Windows.Forms.TextBox
        Me.CA4 = New System.Windows.Forms.TextBox
        Me.CA3 = New System.Windows.Forms.TextBox
        Me.CA2 = New System.Windows.Forms.TextBox
        Me.CA1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCSC = New System.Windows.Forms.TextBox
        Me.list = New System.Windows.Forms.ListView
        Me.AnnoList = New System.Windows.Forms.ColumnHeader
        Me.MeseList = New System.Windows.Forms.ColumnHeader
        Me.matrList = New System.Windows.Forms.ColumnHeader
        Me.CscList = New System.Windows.Forms.ColumnHeader
        Me.stringacaList = New System.Windows.Forms.ColumnHeader
        Me.chiaveList = New System.Windows.Forms.ColumnHeader
        Me.txtMsg = New System.Windows.Forms.TextBox
        Me.btnContinua = New System.Windows.Forms.Button
        Me.btnAnnulla = New System.Windows.Forms.Button
        Me.lstCSC = New System.Windows.Forms.ListView
        Me.CodiceCSC = New System.Windows.Forms.ColumnHeader
        Me.DescrCSC = New System.Windows.Forms.ColumnHeader
        Me.lstCA = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.lblCaricamento = New System.Windows.Forms.Label
        Me.gbCC.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbCC
        '
        Me.gbCC.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.gbCC.Controls.Add(Me.Label3)
        Me.gbCC.Controls.Add(Me.btnElimina)
        Me.gbCC.Controls.Add(Me.btnModifica)
        Me.gbCC.Controls.Add(Me.btnNuova)
        Me.gbCC.Controls.Add(Me.txtStringaCA)
        Me.gbCC.Controls.Add(Me.txtMatricola)
        Me.gbCC.Controls.Add(Me.Label2)
        Me.gbCC.Controls.Add(Me.btnOkCC)
        Me.gbCC.Controls.Add(Me.CA0)
        Me.gbCC.Controls.Add(Me.CA19)
        Me.gbCC.Controls.Add(Me.CA18)
        Me.gbCC.Controls.Add(Me.CA17)
        Me.gbCC.Controls.Add(Me.CA16)
        Me.gbCC.Controls.Add(Me.CA15)
        Me.gbCC.Controls.Add(Me.CA14)
        Me.gbCC.Controls.Add(Me.CA13)
        Me.gbCC.Controls.Add(Me.CA12)
        Me.gbCC.Controls.Add(Me.CA11)
        Me.gbCC.Controls.Add(Me.CA10)
        Me.gbCC.Controls.Add(Me.CA9)
        Me.gbCC.Controls.Add(Me.CA8)
        Me.gbCC.Controls.Add(Me.CA7)
        Me.gbCC.Controls.Add(Me.CA6)
        Me.gbCC.Controls.Add(Me.CA5)
        Me.gbCC.Controls.Add(Me.CA4)
        Me.gbCC.Controls.Add(Me.CA3)
        Me.gbCC.Controls.Add(Me.CA2)
        Me.gbCC.Controls.Add(Me.CA1)
        Me.gbCC.Controls.Add(Me.Label1)
        Me.gbCC.Controls.Add(Me.txtCSC)
        Me.gbCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbCC.Location = New System.Drawing.Point(560, 88)
        Me.gbCC.Name = "gbCC"
        Me.gbCC.Size = New System.Drawing.Size(296, 344)
        Me.gbCC.TabIndex = 51
        Me.gbCC.TabStop = False
        Me.gbCC.Text = "Gestione caratteristiche contributive"
        Me.gbCC.Visible = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label3.Location = New System.Drawing.Point(16, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 66
        Me.Label3.Text = "CSC:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnElimina
        '
        Me.btnElimina.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnElimina.Enabled = False
        Me.btnElimina.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnElimina.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.btnElimina.Location = New System.Drawing.Point(216, 208)
        Me.btnElimina.Name = "btnElimina"
        Me.btnElimina.Size = New System.Drawing.Size(72, 24)
        Me.btnElimina.TabIndex = 65
        Me.btnElimina.Text = "Elimina"
        '
        'btnModifica
        '
        Me.btnModifica.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnModifica.Enabled = False
        Me.btnModifica.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModifica.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.btnModifica.Location = New System.Drawing.Point(216, 176)
        Me.btnModifica.Name = "btnModifica"
        Me.btnModifica.Size = New System.Drawing.Size(72, 24)
        Me.btnModifica.TabIndex = 64
        Me.btnModifica.Text = "Modifica"
        '
        'btnNuova
        '
        Me.btnNuova.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnNuova.Enabled = False
        Me.btnNuova.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNuova.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.btnNuova.Location = New System.Drawing.Point(216, 144)
        Me.btnNuova.Name = "btnNuova"
        Me.btnNuova.Size = New System.Drawing.Size(72, 24)
        Me.btnNuova.TabIndex = 63
        Me.btnNuova.Text = "Nuovo"
        '
        'txtStringaCA
        '
        Me.txtStringaCA.BackColor = System.Drawing.Color.Gainsboro
        Me.txtStringaCA.Location = New System.Drawing.Point(8, 112)
        Me.txtStringaCA.MaxLength = 5
        Me.txtStringaCA.Name = "txtStringaCA"
        Me.txtStringaCA.ReadOnly = True
        Me.txtStringaCA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStringaCA.Size = New System.Drawing.Size(280, 22)
        Me.txtStringaCA.TabIndex = 60
        Me.txtStringaCA.TabStop = False
        Me.txtStringaCA.Text = ""
        '
        'txtMatricola
        '
        Me.txtMatricola.BackColor = System.Drawing.Color.Gainsboro
        Me.txtMatricola.Location = New System.Drawing.Point(96, 24)
        Me.txtMatricola.MaxLength = 5
        Me.txtMatricola.Name = "txtMatricola"
        Me.txtMatricola.ReadOnly = True
        Me.txtMatricola.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMatricola.Size = New System.Drawing.Size(104, 22)
        Me.txtMatricola.TabIndex = 59
        Me.txtMatricola.TabStop = False
        Me.txtMatricola.Text = ""
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label2.Location = New System.Drawing.Point(16, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 58
        Me.Label2.Text = "Matricola:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnOkCC
        '
        Me.btnOkCC.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnOkCC.Enabled = False
        Me.btnOkCC.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOkCC.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.btnOkCC.Location = New System.Drawing.Point(16, 312)
        Me.btnOkCC.Name = "btnOkCC"
        Me.btnOkCC.Size = New System.Drawing.Size(272, 24)
        Me.btnOkCC.TabIndex = 57
        Me.btnOkCC.Text = "Conferma codici autorizzazione"
        '
        'CA0
        '
        Me.CA0.BackColor = System.Drawing.Color.Gainsboro
        Me.CA0.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA0.Location = New System.Drawing.Point(16, 144)
        Me.CA0.MaxLength = 2
        Me.CA0.Name = "CA0"
        Me.CA0.ReadOnly = True
        Me.CA0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA0.Size = New System.Drawing.Size(40, 22)
        Me.CA0.TabIndex = 3
        Me.CA0.Text = ""
        '
        'CA19
        '
        Me.CA19.BackColor = System.Drawing.Color.Gainsboro
        Me.CA19.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA19.Location = New System.Drawing.Point(160, 272)
        Me.CA19.MaxLength = 2
        Me.CA19.Name = "CA19"
        Me.CA19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA19.Size = New System.Drawing.Size(40, 22)
        Me.CA19.TabIndex = 22
        Me.CA19.Text = ""
        '
        'CA18
        '
        Me.CA18.BackColor = System.Drawing.Color.Gainsboro
        Me.CA18.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA18.Location = New System.Drawing.Point(112, 272)
        Me.CA18.MaxLength = 2
        Me.CA18.Name = "CA18"
        Me.CA18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA18.Size = New System.Drawing.Size(40, 22)
        Me.CA18.TabIndex = 21
        Me.CA18.Text = ""
        '
        'CA17
        '
        Me.CA17.BackColor = System.Drawing.Color.Gainsboro
        Me.CA17.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA17.Location = New System.Drawing.Point(64, 272)
        Me.CA17.MaxLength = 2
        Me.CA17.Name = "CA17"
        Me.CA17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA17.Size = New System.Drawing.Size(40, 22)
        Me.CA17.TabIndex = 20
        Me.CA17.Text = ""
        '
        'CA16
        '
        Me.CA16.BackColor = System.Drawing.Color.Gainsboro
        Me.CA16.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA16.Location = New System.Drawing.Point(16, 272)
        Me.CA16.MaxLength = 2
        Me.CA16.Name = "CA16"
        Me.CA16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA16.Size = New System.Drawing.Size(40, 22)
        Me.CA16.TabIndex = 19
        Me.CA16.Text = ""
        '
        'CA15
        '
        Me.CA15.BackColor = System.Drawing.Color.Gainsboro
        Me.CA15.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA15.Location = New System.Drawing.Point(160, 240)
        Me.CA15.MaxLength = 2
        Me.CA15.Name = "CA15"
        Me.CA15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA15.Size = New System.Drawing.Size(40, 22)
        Me.CA15.TabIndex = 18
        Me.CA15.Text = ""
        '
        'CA14
        '
        Me.CA14.BackColor = System.Drawing.Color.Gainsboro
        Me.CA14.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA14.Location = New System.Drawing.Point(112, 240)
        Me.CA14.MaxLength = 2
        Me.CA14.Name = "CA14"
        Me.CA14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA14.Size = New System.Drawing.Size(40, 22)
        Me.CA14.TabIndex = 17
        Me.CA14.Text = ""
        '
        'CA13
        '
        Me.CA13.BackColor = System.Drawing.Color.Gainsboro
        Me.CA13.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA13.Location = New System.Drawing.Point(64, 240)
        Me.CA13.MaxLength = 2
        Me.CA13.Name = "CA13"
        Me.CA13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA13.Size = New System.Drawing.Size(40, 22)
        Me.CA13.TabIndex = 16
        Me.CA13.Text = ""
        '
        'CA12
        '
        Me.CA12.BackColor = System.Drawing.Color.Gainsboro
        Me.CA12.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA12.Location = New System.Drawing.Point(16, 240)
        Me.CA12.MaxLength = 2
        Me.CA12.Name = "CA12"
        Me.CA12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA12.Size = New System.Drawing.Size(40, 22)
        Me.CA12.TabIndex = 15
        Me.CA12.Text = ""
        '
        'CA11
        '
        Me.CA11.BackColor = System.Drawing.Color.Gainsboro
        Me.CA11.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA11.Location = New System.Drawing.Point(160, 208)
        Me.CA11.MaxLength = 2
        Me.CA11.Name = "CA11"
        Me.CA11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA11.Size = New System.Drawing.Size(40, 22)
        Me.CA11.TabIndex = 14
        Me.CA11.Text = ""
        '
        'CA10
        '
        Me.CA10.BackColor = System.Drawing.Color.Gainsboro
        Me.CA10.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA10.Location = New System.Drawing.Point(112, 208)
        Me.CA10.MaxLength = 2
        Me.CA10.Name = "CA10"
        Me.CA10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA10.Size = New System.Drawing.Size(40, 22)
        Me.CA10.TabIndex = 13
        Me.CA10.Text = ""
        '
        'CA9
        '
        Me.CA9.BackColor = System.Drawing.Color.Gainsboro
        Me.CA9.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA9.Location = New System.Drawing.Point(64, 208)
        Me.CA9.MaxLength = 2
        Me.CA9.Name = "CA9"
        Me.CA9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA9.Size = New System.Drawing.Size(40, 22)
        Me.CA9.TabIndex = 12
        Me.CA9.Text = ""
        '
        'CA8
        '
        Me.CA8.BackColor = System.Drawing.Color.Gainsboro
        Me.CA8.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA8.Location = New System.Drawing.Point(16, 208)
        Me.CA8.MaxLength = 2
        Me.CA8.Name = "CA8"
        Me.CA8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA8.Size = New System.Drawing.Size(40, 22)
        Me.CA8.TabIndex = 11
        Me.CA8.Text = ""
        '
        'CA7
        '
        Me.CA7.BackColor = System.Drawing.Color.Gainsboro
        Me.CA7.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA7.Location = New System.Drawing.Point(160, 176)
        Me.CA7.MaxLength = 2
        Me.CA7.Name = "CA7"
        Me.CA7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA7.Size = New System.Drawing.Size(40, 22)
        Me.CA7.TabIndex = 10
        Me.CA7.Text = ""
        '
        'CA6
        '
        Me.CA6.BackColor = System.Drawing.Color.Gainsboro
        Me.CA6.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA6.Location = New System.Drawing.Point(112, 176)
        Me.CA6.MaxLength = 2
        Me.CA6.Name = "CA6"
        Me.CA6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA6.Size = New System.Drawing.Size(40, 22)
        Me.CA6.TabIndex = 9
        Me.CA6.Text = ""
        '
        'CA5
        '
        Me.CA5.BackColor = System.Drawing.Color.Gainsboro
        Me.CA5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA5.Location = New System.Drawing.Point(64, 176)
        Me.CA5.MaxLength = 2
        Me.CA5.Name = "CA5"
        Me.CA5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA5.Size = New System.Drawing.Size(40, 22)
        Me.CA5.TabIndex = 8
        Me.CA5.Text = ""
        '
        'CA4
        '
        Me.CA4.BackColor = System.Drawing.Color.Gainsboro
        Me.CA4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA4.Location = New System.Drawing.Point(16, 176)
        Me.CA4.MaxLength = 2
        Me.CA4.Name = "CA4"
        Me.CA4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA4.Size = New System.Drawing.Size(40, 22)
        Me.CA4.TabIndex = 7
        Me.CA4.Text = ""
        '
        'CA3
        '
        Me.CA3.BackColor = System.Drawing.Color.Gainsboro
        Me.CA3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA3.Location = New System.Drawing.Point(160, 144)
        Me.CA3.MaxLength = 2
        Me.CA3.Name = "CA3"
        Me.CA3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA3.Size = New System.Drawing.Size(40, 22)
        Me.CA3.TabIndex = 6
        Me.CA3.Text = ""
        '
        'CA2
        '
        Me.CA2.BackColor = System.Drawing.Color.Gainsboro
        Me.CA2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA2.Location = New System.Drawing.Point(112, 144)
        Me.CA2.MaxLength = 2
        Me.CA2.Name = "CA2"
        Me.CA2.ReadOnly = True
        Me.CA2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA2.Size = New System.Drawing.Size(40, 22)
        Me.CA2.TabIndex = 5
        Me.CA2.Text = ""
        '
        'CA1
        '
        Me.CA1.BackColor = System.Drawing.Color.Gainsboro
        Me.CA1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CA1.Location = New System.Drawing.Point(64, 144)
        Me.CA1.MaxLength = 2
        Me.CA1.Name = "CA1"
        Me.CA1.ReadOnly = True
        Me.CA1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CA1.Size = New System.Drawing.Size(40, 22)
        Me.CA1.TabIndex = 4
        Me.CA1.Text = ""
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(88, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(152, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Codici Autorizzazione"
        '
        'txtCSC
        '
        Me.txtCSC.BackColor = System.Drawing.Color.Gainsboro
        Me.txtCSC.Location = New System.Drawing.Point(96, 48)
        Me.txtCSC.MaxLength = 5
        Me.txtCSC.Name = "txtCSC"
        Me.txtCSC.ReadOnly = False
        Me.txtCSC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCSC.Size = New System.Drawing.Size(56, 22)
        Me.txtCSC.TabIndex = 2
        Me.txtCSC.TabStop = False
        Me.txtCSC.Text = ""
        '
        'list
        '
        Me.list.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.list.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.AnnoList, Me.MeseList, Me.matrList, Me.CscList, Me.stringacaList, Me.chiaveList})
        Me.list.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.list.FullRowSelect = True
        Me.list.GridLines = True
        Me.list.HideSelection = False
        Me.list.Location = New System.Drawing.Point(8, 88)
        Me.list.MultiSelect = False
        Me.list.Name = "list"
        Me.list.Size = New System.Drawing.Size(536, 336)
        Me.list.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.list.TabIndex = 52
        Me.list.View = System.Windows.Forms.View.Details
        Me.list.Visible = False
        '
        'AnnoList
        '
        Me.AnnoList.Text = "Anno"
        '
        'MeseList
        '
        Me.MeseList.Text = "Mese"
        '
        'matrList
        '
        Me.matrList.Text = "Matricola"
        Me.matrList.Width = 90
        '
        'CscList
        '
        Me.CscList.Text = "CSC"
        '
        'stringacaList
        '
        Me.stringacaList.Text = "              Codici Autorizzazione"
        Me.stringacaList.Width = 300
        '
        'chiaveList
        '
        Me.chiaveList.Text = "chiave"
        Me.chiaveList.Width = 0
        '
        'txtMsg
        '
        Me.txtMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.txtMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMsg.ForeColor = System.Drawing.Color.Maroon
        Me.txtMsg.Location = New System.Drawing.Point(8, 8)
        Me.txtMsg.MaxLength = 0
        Me.txtMsg.Multiline = True
        Me.txtMsg.Name = "txtMsg"
        Me.txtMsg.ReadOnly = True
        Me.txtMsg.Size = New System.Drawing.Size(848, 72)
        Me.txtMsg.TabIndex = 53
        Me.txtMsg.TabStop = False
        Me.txtMsg.Text = ""
        Me.txtMsg.Visible = False
        '
        'btnContinua
        '
        Me.btnContinua.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnContinua.Enabled = False
        Me.btnContinua.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContinua.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.btnContinua.Location = New System.Drawing.Point(688, 448)
        Me.btnContinua.Name = "btnContinua"
        Me.btnContinua.Size = New System.Drawing.Size(168, 24)
        Me.btnContinua.TabIndex = 55
        Me.btnContinua.Text = "Continua l'elaborazione"
        Me.btnContinua.Visible = False
        '
        'btnAnnulla
        '
        Me.btnAnnulla.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnAnnulla.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnnulla.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.btnAnnulla.Location = New System.Drawing.Point(568, 448)
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.Size = New System.Drawing.Size(88, 24)
        Me.btnAnnulla.TabIndex = 54
        Me.btnAnnulla.Text = "Ritorno"
        Me.btnAnnulla.Visible = False
        '
        'lstCSC
        '
        Me.lstCSC.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.lstCSC.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CodiceCSC, Me.DescrCSC})
        Me.lstCSC.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstCSC.FullRowSelect = True
        Me.lstCSC.GridLines = True
        Me.lstCSC.Location = New System.Drawing.Point(8, 96)
        Me.lstCSC.MultiSelect = False
        Me.lstCSC.Name = "lstCSC"
        Me.lstCSC.Size = New System.Drawing.Size(528, 336)
        Me.lstCSC.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstCSC.TabIndex = 57
        Me.lstCSC.View = System.Windows.Forms.View.Details
        Me.lstCSC.Visible = False
        '
        'CodiceCSC
        '
        Me.CodiceCSC.Text = "Codice"
        '
        'DescrCSC
        '
        Me.DescrCSC.Text = "                                                Descrizione"
        Me.DescrCSC.Width = 1500
        '
        'lstCA
        '
        Me.lstCA.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.lstCA.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstCA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstCA.FullRowSelect = True
        Me.lstCA.GridLines = True
        Me.lstCA.Location = New System.Drawing.Point(8, 88)
        Me.lstCA.Name = "lstCA"
        Me.lstCA.Size = New System.Drawing.Size(528, 336)
        Me.lstCA.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstCA.TabIndex = 58
        Me.lstCA.View = System.Windows.Forms.View.Details
        Me.lstCA.Visible = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Codice"
        Me.ColumnHeader1.Width = 52
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "                                              Descrizione"
        Me.ColumnHeader2.Width = 600
        '
        'lblCaricamento
        '
        Me.lblCaricamento.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCaricamento.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaricamento.Location = New System.Drawing.Point(304, 184)
        Me.lblCaricamento.Name = "lblCaricamento"
        Me.lblCaricamento.Size = New System.Drawing.Size(312, 48)
        Me.lblCaricamento.TabIndex = 59
        Me.lblCaricamento.Text = "Caricamento dati su cartelle di lavoro in corso  ......"
        Me.lblCaricamento.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GestCC
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(864, 478)
        Me.Controls.Add(Me.lblCaricamento)
        Me.Controls.Add(Me.btnContinua)
        Me.Controls.Add(Me.btnAnnulla)
        Me.Controls.Add(Me.txtMsg)
        Me.Controls.Add(Me.gbCC)
        Me.Controls.Add(Me.list)
        Me.Controls.Add(Me.lstCA)
        Me.Controls.Add(Me.lstCSC)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "GestCC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LANDERIO  -  EMENS    Gestione caratteristiche contributive aziendali"
        Me.gbCC.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
