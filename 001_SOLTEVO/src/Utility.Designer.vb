Partial Public Class Utility
    Inherits System.Windows.Forms.Form

#Region " Codice generato da Progettazione Windows Form "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents picLANDERIO As System.Windows.Forms.PictureBox
    Friend WithEvents PicEmens As System.Windows.Forms.PictureBox
    Friend WithEvents lblVers As System.Windows.Forms.Label
    Friend WithEvents btnEsci As System.Windows.Forms.Button
    Friend WithEvents btnDistinta As System.Windows.Forms.Button
    Friend WithEvents lblCaricamento As System.Windows.Forms.Label
    Friend WithEvents btnConn As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Utility))
        Me.btnEsci = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.picLANDERIO = New System.Windows.Forms.PictureBox
        Me.PicEmens = New System.Windows.Forms.PictureBox
        Me.lblVers = New System.Windows.Forms.Label
        Me.btnDistinta = New System.Windows.Forms.Button
        Me.btnConn = New System.Windows.Forms.Button
        Me.lblCaricamento = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnEsci
        '
        Me.btnEsci.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnEsci.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEsci.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.btnEsci.Location = New System.Drawing.Point(320, 216)
        Me.btnEsci.Name = "btnEsci"
        Me.btnEsci.Size = New System.Drawing.Size(163, 40)
        Me.btnEsci.TabIndex = 34
        Me.btnEsci.Text = "Ritorno"
        '
        'picLANDERIO
        '
        Me.picLANDERIO.Image = CType(resources.GetObject("picLANDERIO.Image"), System.Drawing.Image)
        Me.picLANDERIO.Location = New System.Drawing.Point(0, 0)
        Me.picLANDERIO.Name = "picLANDERIO"
        Me.picLANDERIO.Size = New System.Drawing.Size(59, 81)
        Me.picLANDERIO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picLANDERIO.TabIndex = 11
        Me.picLANDERIO.TabStop = False
        '
        'PicEmens
        '
        Me.PicEmens.Image = CType(resources.GetObject("PicEmens.Image"), System.Drawing.Image)
        Me.PicEmens.Location = New System.Drawing.Point(344, 0)
        Me.PicEmens.Name = "PicEmens"
        Me.PicEmens.Size = New System.Drawing.Size(258, 81)
        Me.PicEmens.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicEmens.TabIndex = 12
        Me.PicEmens.TabStop = False
        '
        'lblVers
        '
        Me.lblVers.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVers.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.lblVers.Location = New System.Drawing.Point(608, 56)
        Me.lblVers.Name = "lblVers"
        Me.lblVers.Size = New System.Drawing.Size(120, 16)
        Me.lblVers.TabIndex = 13
        Me.lblVers.Text = "versione: 3.2"
        '
        'btnDistinta
        '
        Me.btnDistinta.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnDistinta.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnDistinta.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnDistinta.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDistinta.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.btnDistinta.Location = New System.Drawing.Point(320, 168)
        Me.btnDistinta.Name = "btnDistinta"
        Me.btnDistinta.Size = New System.Drawing.Size(163, 40)
        Me.btnDistinta.TabIndex = 52
        Me.btnDistinta.Text = "Distinta contenuto file validato"
        '
        'btnConn
        '
        Me.btnConn.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnConn.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnConn.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnConn.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConn.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.btnConn.Location = New System.Drawing.Point(320, 120)
        Me.btnConn.Name = "btnConn"
        Me.btnConn.Size = New System.Drawing.Size(163, 40)
        Me.btnConn.TabIndex = 54
        Me.btnConn.Text = "Impostazione parametri di connessione"
        '
        'lblCaricamento
        '
        Me.lblCaricamento.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCaricamento.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaricamento.Location = New System.Drawing.Point(248, 152)
        Me.lblCaricamento.Name = "lblCaricamento"
        Me.lblCaricamento.Size = New System.Drawing.Size(312, 48)
        Me.lblCaricamento.TabIndex = 60
        Me.lblCaricamento.Text = "Caricamento dati su cartelle di lavoro in corso  ......"
        Me.lblCaricamento.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblCaricamento.Visible = False
        '
        'Utility
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(778, 368)
        Me.Controls.Add(Me.lblCaricamento)
        Me.Controls.Add(Me.btnConn)
        Me.Controls.Add(Me.btnDistinta)
        Me.Controls.Add(Me.lblVers)
        Me.Controls.Add(Me.PicEmens)
        Me.Controls.Add(Me.picLANDERIO)
        Me.Controls.Add(Me.btnEsci)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Utility"
        Me.Text = "LANDERIO - EMens         Utilità"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
