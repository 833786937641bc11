<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Gest
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblAzEsatte As System.Windows.Forms.Label
    Friend WithEvents lbllstLavEsatte As System.Windows.Forms.Label
    Friend WithEvents lblLstCollEsatte As System.Windows.Forms.Label
    Friend WithEvents lblCollEsatte As System.Windows.Forms.Label
    Friend WithEvents lblDenIndEsatte As System.Windows.Forms.Label
    Friend WithEvents lblDenIndErrate As System.Windows.Forms.Label
    Friend WithEvents lblCollErrate As System.Windows.Forms.Label
    Friend WithEvents lblLstCollErrate As System.Windows.Forms.Label
    Friend WithEvents lbllstLavErrate As System.Windows.Forms.Label
    Friend WithEvents lblAzErrate As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblMittEsatto As System.Windows.Forms.Label
    Friend WithEvents lblMittErrato As System.Windows.Forms.Label
    Friend WithEvents btnEsc As System.Windows.Forms.Button
    Friend WithEvents gbOK As System.Windows.Forms.GroupBox
    Friend WithEvents gbKO As System.Windows.Forms.GroupBox
    Friend WithEvents lblAzKO As System.Windows.Forms.Label
    Friend WithEvents lblMittOK As System.Windows.Forms.Label
    Friend WithEvents lblCaricamento As System.Windows.Forms.Label
    Friend WithEvents lblCollOK As System.Windows.Forms.Label
    Friend WithEvents lblDenIndOK As System.Windows.Forms.Label
    Friend WithEvents lblMittKO As System.Windows.Forms.Label
    Friend WithEvents lbllstLavOK As System.Windows.Forms.Label
    Friend WithEvents btnMostraKO As System.Windows.Forms.Button
    Friend WithEvents lbllstLavKO As System.Windows.Forms.Label
    Friend WithEvents lblAzOK As System.Windows.Forms.Label
    Friend WithEvents lblLstCollKO As System.Windows.Forms.Label
    Friend WithEvents lblCollKO As System.Windows.Forms.Label
    Friend WithEvents lblDenIndKO As System.Windows.Forms.Label
    Friend WithEvents lblLstCollOK As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Gest))
        Me.gbOK = New System.Windows.Forms.GroupBox
        Me.lblCollOK = New System.Windows.Forms.Label
        Me.lblDenIndOK = New System.Windows.Forms.Label
        Me.lblLstCollOK = New System.Windows.Forms.Label
        Me.lbllstLavOK = New System.Windows.Forms.Label
        Me.lblAzOK = New System.Windows.Forms.Label
        Me.lblMittOK = New System.Windows.Forms.Label
        Me.lblMittEsatto = New System.Windows.Forms.Label
        Me.lblDenIndEsatte = New System.Windows.Forms.Label
        Me.lblCollEsatte = New System.Windows.Forms.Label
        Me.lblLstCollEsatte = New System.Windows.Forms.Label
        Me.lbllstLavEsatte = New System.Windows.Forms.Label
        Me.lblAzEsatte = New System.Windows.Forms.Label
        Me.gbKO = New System.Windows.Forms.GroupBox
        Me.btnMostraKO = New System.Windows.Forms.Button
        Me.lblCollKO = New System.Windows.Forms.Label
        Me.lblDenIndKO = New System.Windows.Forms.Label
        Me.lblLstCollKO = New System.Windows.Forms.Label
        Me.lbllstLavKO = New System.Windows.Forms.Label
        Me.lblAzKO = New System.Windows.Forms.Label
        Me.lblMittKO = New System.Windows.Forms.Label
        Me.lblMittErrato = New System.Windows.Forms.Label
        Me.lblDenIndErrate = New System.Windows.Forms.Label
        Me.lblCollErrate = New System.Windows.Forms.Label
        Me.lblLstCollErrate = New System.Windows.Forms.Label
        Me.lbllstLavErrate = New System.Windows.Forms.Label
        Me.lblAzErrate = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnEsc = New System.Windows.Forms.Button
        Me.lblCaricamento = New System.Windows.Forms.Label
        Me.gbOK.SuspendLayout()
        Me.gbKO.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbOK
        '
        Me.gbOK.Controls.Add(Me.lblCollOK)
        Me.gbOK.Controls.Add(Me.lblDenIndOK)
        Me.gbOK.Controls.Add(Me.lblLstCollOK)
        Me.gbOK.Controls.Add(Me.lbllstLavOK)
        Me.gbOK.Controls.Add(Me.lblAzOK)
        Me.gbOK.Controls.Add(Me.lblMittOK)
        Me.gbOK.Controls.Add(Me.lblMittEsatto)
        Me.gbOK.Controls.Add(Me.lblDenIndEsatte)
        Me.gbOK.Controls.Add(Me.lblCollEsatte)
        Me.gbOK.Controls.Add(Me.lblLstCollEsatte)
        Me.gbOK.Controls.Add(Me.lbllstLavEsatte)
        Me.gbOK.Controls.Add(Me.lblAzEsatte)
        Me.gbOK.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbOK.Location = New System.Drawing.Point(24, 24)
        Me.gbOK.Name = "gbOK"
        Me.gbOK.Size = New System.Drawing.Size(320, 280)
        Me.gbOK.TabIndex = 1
        Me.gbOK.TabStop = False
        Me.gbOK.Text = "Dati trasmettibili"
        Me.gbOK.Visible = False
        '
        'lblCollOK
        '
        Me.lblCollOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblCollOK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCollOK.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCollOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.lblCollOK.Location = New System.Drawing.Point(16, 200)
        Me.lblCollOK.Name = "lblCollOK"
        Me.lblCollOK.Size = New System.Drawing.Size(197, 24)
        Me.lblCollOK.TabIndex = 61
        Me.lblCollOK.Text = "Collaboratori:"
        Me.lblCollOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDenIndOK
        '
        Me.lblDenIndOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblDenIndOK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDenIndOK.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDenIndOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.lblDenIndOK.Location = New System.Drawing.Point(16, 136)
        Me.lblDenIndOK.Name = "lblDenIndOK"
        Me.lblDenIndOK.Size = New System.Drawing.Size(197, 24)
        Me.lblDenIndOK.TabIndex = 60
        Me.lblDenIndOK.Text = "Lavoratori dipendenti:"
        Me.lblDenIndOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLstCollOK
        '
        Me.lblLstCollOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblLstCollOK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLstCollOK.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLstCollOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.lblLstCollOK.Location = New System.Drawing.Point(16, 168)
        Me.lblLstCollOK.Name = "lblLstCollOK"
        Me.lblLstCollOK.Size = New System.Drawing.Size(197, 24)
        Me.lblLstCollOK.TabIndex = 59
        Me.lblLstCollOK.Text = "Committenti:"
        Me.lblLstCollOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbllstLavOK
        '
        Me.lbllstLavOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lbllstLavOK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbllstLavOK.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllstLavOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.lbllstLavOK.Location = New System.Drawing.Point(16, 104)
        Me.lbllstLavOK.Name = "lbllstLavOK"
        Me.lbllstLavOK.Size = New System.Drawing.Size(197, 24)
        Me.lbllstLavOK.TabIndex = 58
        Me.lbllstLavOK.Text = "Posizioni DM:"
        Me.lbllstLavOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAzOK
        '
        Me.lblAzOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblAzOK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAzOK.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAzOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.lblAzOK.Location = New System.Drawing.Point(16, 72)
        Me.lblAzOK.Name = "lblAzOK"
        Me.lblAzOK.Size = New System.Drawing.Size(197, 24)
        Me.lblAzOK.TabIndex = 57
        Me.lblAzOK.Text = "Aziende:"
        Me.lblAzOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMittOK
        '
        Me.lblMittOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblMittOK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMittOK.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMittOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.lblMittOK.Location = New System.Drawing.Point(16, 40)
        Me.lblMittOK.Name = "lblMittOK"
        Me.lblMittOK.Size = New System.Drawing.Size(197, 24)
        Me.lblMittOK.TabIndex = 56
        Me.lblMittOK.Text = "Mittente"
        Me.lblMittOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMittEsatto
        '
        Me.lblMittEsatto.BackColor = System.Drawing.Color.White
        Me.lblMittEsatto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMittEsatto.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMittEsatto.Location = New System.Drawing.Point(216, 40)
        Me.lblMittEsatto.Name = "lblMittEsatto"
        Me.lblMittEsatto.Size = New System.Drawing.Size(64, 24)
        Me.lblMittEsatto.TabIndex = 55
        Me.lblMittEsatto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblMittEsatto.Visible = False
        '
        'lblDenIndEsatte
        '
        Me.lblDenIndEsatte.BackColor = System.Drawing.Color.White
        Me.lblDenIndEsatte.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDenIndEsatte.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDenIndEsatte.Location = New System.Drawing.Point(216, 136)
        Me.lblDenIndEsatte.Name = "lblDenIndEsatte"
        Me.lblDenIndEsatte.Size = New System.Drawing.Size(64, 24)
        Me.lblDenIndEsatte.TabIndex = 53
        Me.lblDenIndEsatte.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCollEsatte
        '
        Me.lblCollEsatte.BackColor = System.Drawing.Color.White
        Me.lblCollEsatte.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCollEsatte.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCollEsatte.Location = New System.Drawing.Point(216, 200)
        Me.lblCollEsatte.Name = "lblCollEsatte"
        Me.lblCollEsatte.Size = New System.Drawing.Size(64, 24)
        Me.lblCollEsatte.TabIndex = 51
        Me.lblCollEsatte.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLstCollEsatte
        '
        Me.lblLstCollEsatte.BackColor = System.Drawing.Color.White
        Me.lblLstCollEsatte.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLstCollEsatte.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLstCollEsatte.Location = New System.Drawing.Point(216, 168)
        Me.lblLstCollEsatte.Name = "lblLstCollEsatte"
        Me.lblLstCollEsatte.Size = New System.Drawing.Size(64, 24)
        Me.lblLstCollEsatte.TabIndex = 49
        Me.lblLstCollEsatte.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbllstLavEsatte
        '
        Me.lbllstLavEsatte.BackColor = System.Drawing.Color.White
        Me.lbllstLavEsatte.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbllstLavEsatte.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllstLavEsatte.Location = New System.Drawing.Point(216, 104)
        Me.lbllstLavEsatte.Name = "lbllstLavEsatte"
        Me.lbllstLavEsatte.Size = New System.Drawing.Size(64, 24)
        Me.lbllstLavEsatte.TabIndex = 6
        Me.lbllstLavEsatte.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAzEsatte
        '
        Me.lblAzEsatte.BackColor = System.Drawing.Color.White
        Me.lblAzEsatte.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAzEsatte.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAzEsatte.Location = New System.Drawing.Point(216, 72)
        Me.lblAzEsatte.Name = "lblAzEsatte"
        Me.lblAzEsatte.Size = New System.Drawing.Size(64, 24)
        Me.lblAzEsatte.TabIndex = 5
        Me.lblAzEsatte.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gbKO
        '
        Me.gbKO.Controls.Add(Me.btnMostraKO)
        Me.gbKO.Controls.Add(Me.lblCollKO)
        Me.gbKO.Controls.Add(Me.lblDenIndKO)
        Me.gbKO.Controls.Add(Me.lblLstCollKO)
        Me.gbKO.Controls.Add(Me.lbllstLavKO)
        Me.gbKO.Controls.Add(Me.lblAzKO)
        Me.gbKO.Controls.Add(Me.lblMittKO)
        Me.gbKO.Controls.Add(Me.lblMittErrato)
        Me.gbKO.Controls.Add(Me.lblDenIndErrate)
        Me.gbKO.Controls.Add(Me.lblCollErrate)
        Me.gbKO.Controls.Add(Me.lblLstCollErrate)
        Me.gbKO.Controls.Add(Me.lbllstLavErrate)
        Me.gbKO.Controls.Add(Me.lblAzErrate)
        Me.gbKO.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbKO.Location = New System.Drawing.Point(376, 24)
        Me.gbKO.Name = "gbKO"
        Me.gbKO.Size = New System.Drawing.Size(320, 280)
        Me.gbKO.TabIndex = 2
        Me.gbKO.TabStop = False
        Me.gbKO.Text = "Dati non trasmettibili"
        Me.gbKO.Visible = False
        '
        'btnMostraKO
        '
        Me.btnMostraKO.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnMostraKO.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnMostraKO.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMostraKO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.btnMostraKO.Location = New System.Drawing.Point(176, 232)
        Me.btnMostraKO.Name = "btnMostraKO"
        Me.btnMostraKO.Size = New System.Drawing.Size(104, 32)
        Me.btnMostraKO.TabIndex = 69
        Me.btnMostraKO.Text = "Mostra errori"
        '
        'lblCollKO
        '
        Me.lblCollKO.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblCollKO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCollKO.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCollKO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblCollKO.Location = New System.Drawing.Point(16, 200)
        Me.lblCollKO.Name = "lblCollKO"
        Me.lblCollKO.Size = New System.Drawing.Size(197, 24)
        Me.lblCollKO.TabIndex = 67
        Me.lblCollKO.Text = "Collaboratori:"
        Me.lblCollKO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDenIndKO
        '
        Me.lblDenIndKO.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblDenIndKO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDenIndKO.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDenIndKO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblDenIndKO.Location = New System.Drawing.Point(16, 136)
        Me.lblDenIndKO.Name = "lblDenIndKO"
        Me.lblDenIndKO.Size = New System.Drawing.Size(197, 24)
        Me.lblDenIndKO.TabIndex = 66
        Me.lblDenIndKO.Text = "Lavoratori dipendenti:"
        Me.lblDenIndKO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLstCollKO
        '
        Me.lblLstCollKO.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblLstCollKO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLstCollKO.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLstCollKO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblLstCollKO.Location = New System.Drawing.Point(16, 168)
        Me.lblLstCollKO.Name = "lblLstCollKO"
        Me.lblLstCollKO.Size = New System.Drawing.Size(197, 24)
        Me.lblLstCollKO.TabIndex = 65
        Me.lblLstCollKO.Text = "Committenti:"
        Me.lblLstCollKO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbllstLavKO
        '
        Me.lbllstLavKO.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lbllstLavKO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbllstLavKO.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllstLavKO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lbllstLavKO.Location = New System.Drawing.Point(16, 104)
        Me.lbllstLavKO.Name = "lbllstLavKO"
        Me.lbllstLavKO.Size = New System.Drawing.Size(197, 24)
        Me.lbllstLavKO.TabIndex = 64
        Me.lbllstLavKO.Text = "Posizioni DM:"
        Me.lbllstLavKO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAzKO
        '
        Me.lblAzKO.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblAzKO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAzKO.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAzKO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblAzKO.Location = New System.Drawing.Point(16, 72)
        Me.lblAzKO.Name = "lblAzKO"
        Me.lblAzKO.Size = New System.Drawing.Size(197, 24)
        Me.lblAzKO.TabIndex = 63
        Me.lblAzKO.Text = "Aziende:"
        Me.lblAzKO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMittKO
        '
        Me.lblMittKO.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblMittKO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMittKO.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMittKO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblMittKO.Location = New System.Drawing.Point(16, 40)
        Me.lblMittKO.Name = "lblMittKO"
        Me.lblMittKO.Size = New System.Drawing.Size(197, 24)
        Me.lblMittKO.TabIndex = 62
        Me.lblMittKO.Text = "Mittente"
        Me.lblMittKO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMittErrato
        '
        Me.lblMittErrato.BackColor = System.Drawing.Color.White
        Me.lblMittErrato.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMittErrato.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMittErrato.Location = New System.Drawing.Point(216, 40)
        Me.lblMittErrato.Name = "lblMittErrato"
        Me.lblMittErrato.Size = New System.Drawing.Size(64, 24)
        Me.lblMittErrato.TabIndex = 57
        Me.lblMittErrato.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblMittErrato.Visible = False
        '
        'lblDenIndErrate
        '
        Me.lblDenIndErrate.BackColor = System.Drawing.Color.White
        Me.lblDenIndErrate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDenIndErrate.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDenIndErrate.Location = New System.Drawing.Point(216, 136)
        Me.lblDenIndErrate.Name = "lblDenIndErrate"
        Me.lblDenIndErrate.Size = New System.Drawing.Size(64, 24)
        Me.lblDenIndErrate.TabIndex = 53
        Me.lblDenIndErrate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCollErrate
        '
        Me.lblCollErrate.BackColor = System.Drawing.Color.White
        Me.lblCollErrate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCollErrate.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCollErrate.Location = New System.Drawing.Point(216, 200)
        Me.lblCollErrate.Name = "lblCollErrate"
        Me.lblCollErrate.Size = New System.Drawing.Size(64, 24)
        Me.lblCollErrate.TabIndex = 51
        Me.lblCollErrate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLstCollErrate
        '
        Me.lblLstCollErrate.BackColor = System.Drawing.Color.White
        Me.lblLstCollErrate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLstCollErrate.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLstCollErrate.Location = New System.Drawing.Point(216, 168)
        Me.lblLstCollErrate.Name = "lblLstCollErrate"
        Me.lblLstCollErrate.Size = New System.Drawing.Size(64, 24)
        Me.lblLstCollErrate.TabIndex = 49
        Me.lblLstCollErrate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbllstLavErrate
        '
        Me.lbllstLavErrate.BackColor = System.Drawing.Color.White
        Me.lbllstLavErrate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbllstLavErrate.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllstLavErrate.Location = New System.Drawing.Point(216, 104)
        Me.lbllstLavErrate.Name = "lbllstLavErrate"
        Me.lbllstLavErrate.Size = New System.Drawing.Size(64, 24)
        Me.lbllstLavErrate.TabIndex = 6
        Me.lbllstLavErrate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAzErrate
        '
        Me.lblAzErrate.BackColor = System.Drawing.Color.White
        Me.lblAzErrate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAzErrate.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAzErrate.Location = New System.Drawing.Point(216, 72)
        Me.lblAzErrate.Name = "lblAzErrate"
        Me.lblAzErrate.Size = New System.Drawing.Size(64, 24)
        Me.lblAzErrate.TabIndex = 5
        Me.lblAzErrate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.btnOK.Location = New System.Drawing.Point(40, 328)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(288, 32)
        Me.btnOK.TabIndex = 51
        Me.btnOK.Text = "Continua con l'elaborazione dei dati esatti"
        Me.btnOK.Visible = False
        '
        'btnEsc
        '
        Me.btnEsc.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnEsc.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnEsc.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEsc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.btnEsc.Location = New System.Drawing.Point(592, 328)
        Me.btnEsc.Name = "btnEsc"
        Me.btnEsc.Size = New System.Drawing.Size(104, 32)
        Me.btnEsc.TabIndex = 52
        Me.btnEsc.Text = "Ritorno"
        Me.btnEsc.Visible = False
        '
        'lblCaricamento
        '
        Me.lblCaricamento.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCaricamento.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaricamento.Location = New System.Drawing.Point(208, 152)
        Me.lblCaricamento.Name = "lblCaricamento"
        Me.lblCaricamento.Size = New System.Drawing.Size(328, 48)
        Me.lblCaricamento.TabIndex = 61
        Me.lblCaricamento.Text = "Caricamento dati su cartelle di lavoro in corso  ......"
        Me.lblCaricamento.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Gest
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(720, 374)
        Me.Controls.Add(Me.lblCaricamento)
        Me.Controls.Add(Me.btnEsc)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.gbKO)
        Me.Controls.Add(Me.gbOK)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Gest"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LANDERIO - EMENS  Gestione  Denunce Individuali Lavoratori Dipendenti  e Collabora" & _
            "tori "
        Me.gbOK.ResumeLayout(False)
        Me.gbKO.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
