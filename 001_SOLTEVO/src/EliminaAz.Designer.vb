Partial Class EliminaAz
    Inherits System.Windows.Forms.Form

    Friend WithEvents lstMatr As System.Windows.Forms.ListView
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Protected WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnEsc1 As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents list As System.Windows.Forms.ListView
    Friend WithEvents AnnoList As System.Windows.Forms.ColumnHeader
    Friend WithEvents MeseList As System.Windows.Forms.ColumnHeader
    Friend WithEvents matrList As System.Windows.Forms.ColumnHeader
    Friend WithEvents chiaveList As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblCaricamento As System.Windows.Forms.Label

#Region " Codice generato da Progettazione Windows Form "

    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EliminaAz))
        Me.lstMatr = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.btnEsc1 = New System.Windows.Forms.Button()
        Me.btOK = New System.Windows.Forms.Button()
        Me.list = New System.Windows.Forms.ListView()
        Me.AnnoList = New System.Windows.Forms.ColumnHeader()
        Me.MeseList = New System.Windows.Forms.ColumnHeader()
        Me.matrList = New System.Windows.Forms.ColumnHeader()
        Me.chiaveList = New System.Windows.Forms.ColumnHeader()
        Me.lblCaricamento = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lstMatr
        '
        Me.lstMatr.BackColor = System.Drawing.Color.FromArgb(CType(239, Byte), CType(235, Byte), CType(239, Byte))
        Me.lstMatr.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstMatr.GridLines = True
        Me.lstMatr.Location = New System.Drawing.Point(8, 8)
        Me.lstMatr.Name = "lstMatr"
        Me.lstMatr.Size = New System.Drawing.Size(103, 272)
        Me.lstMatr.TabIndex = 10
        Me.lstMatr.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Matricola Azienda"
        Me.ColumnHeader1.Width = 98
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.FromArgb(CType(239, Byte), CType(235, Byte), CType(239, Byte))
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.ForeColor = System.Drawing.Color.Maroon
        Me.TextBox1.Location = New System.Drawing.Point(232, 8)
        Me.TextBox1.MaxLength = 0
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(520, 160)
        Me.TextBox1.TabIndex = 11
        Me.TextBox1.Text = ""
        Me.TextBox1.Visible = False
        '
        'btnEsc1
        '
        Me.btnEsc1.BackColor = System.Drawing.Color.FromArgb(CType(204, Byte), CType(204, Byte), CType(204, Byte))
        Me.btnEsc1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEsc1.ForeColor = System.Drawing.Color.FromArgb(CType(174, Byte), CType(0, Byte), CType(87, Byte))
        Me.btnEsc1.Location = New System.Drawing.Point(288, 304)
        Me.btnEsc1.Name = "btnEsc1"
        Me.btnEsc1.Size = New System.Drawing.Size(80, 24)
        Me.btnEsc1.TabIndex = 15
        Me.btnEsc1.Text = "Ritorno"
        '
        'btOK
        '
        Me.btOK.BackColor = System.Drawing.Color.FromArgb(CType(204, Byte), CType(204, Byte), CType(204, Byte))
        Me.btOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOK.ForeColor = System.Drawing.Color.FromArgb(CType(174, Byte), CType(0, Byte), CType(87, Byte))
        Me.btOK.Location = New System.Drawing.Point(384, 304)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(368, 24)
        Me.btOK.TabIndex = 16
        Me.btOK.Text = "Continua l'elaborazione senza le Posizioni DM elencate "
        '
        'list
        '
        Me.list.BackColor = System.Drawing.Color.FromArgb(CType(239, Byte), CType(235, Byte), CType(239, Byte))
        Me.list.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.AnnoList, Me.MeseList, Me.matrList, Me.chiaveList})
        Me.list.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.list.FullRowSelect = True
        Me.list.GridLines = True
        Me.list.HideSelection = False
        Me.list.Location = New System.Drawing.Point(8, 0)
        Me.list.MultiSelect = False
        Me.list.Name = "list"
        Me.list.Size = New System.Drawing.Size(216, 280)
        Me.list.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.list.TabIndex = 53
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
        'chiaveList
        '
        Me.chiaveList.Text = "chiave"
        Me.chiaveList.Width = 0
        '
        'lblCaricamento
        '
        Me.lblCaricamento.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCaricamento.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaricamento.Location = New System.Drawing.Point(240, 136)
        Me.lblCaricamento.Name = "lblCaricamento"
        Me.lblCaricamento.Size = New System.Drawing.Size(312, 48)
        Me.lblCaricamento.TabIndex = 60
        Me.lblCaricamento.Text = "Caricamento dati su cartelle di lavoro in corso  ......"
        Me.lblCaricamento.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'EliminaAz
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(239, Byte), CType(235, Byte), CType(239, Byte))
        Me.ClientSize = New System.Drawing.Size(760, 334)
        Me.Controls.Add(Me.lblCaricamento)
        Me.Controls.Add(Me.list)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btnEsc1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.lstMatr)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = System.Windows.Forms.ImeMode.On
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EliminaAz"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LANDERIO -  EMens         Aziende sprovviste di caratteristiche contributive"
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
