Partial Public Class Home
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblVers As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblRealiz As System.Windows.Forms.Label
    Friend WithEvents btn_util As System.Windows.Forms.Button
    Friend WithEvents btnEsc As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Home))
        Me.Button1 = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblRealiz = New System.Windows.Forms.Label
        Me.btn_util = New System.Windows.Forms.Button
        Me.btnEsc = New System.Windows.Forms.Button
        Me.lblVers = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(204, Byte), CType(204, Byte), CType(204, Byte))
        Me.Button1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.FromArgb(CType(174, Byte), CType(0, Byte), CType(87, Byte))
        Me.Button1.Location = New System.Drawing.Point(424, 408)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 32)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Elaborazione"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(1024, 768)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'lblRealiz
        '
        Me.lblRealiz.AutoSize = True
        Me.lblRealiz.BackColor = System.Drawing.Color.FromArgb(CType(239, Byte), CType(235, Byte), CType(239, Byte))
        Me.lblRealiz.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRealiz.ForeColor = System.Drawing.Color.FromArgb(CType(174, Byte), CType(0, Byte), CType(87, Byte))
        Me.lblRealiz.Location = New System.Drawing.Point(224, 528)
        Me.lblRealiz.Name = "lblRealiz"
        Me.lblRealiz.Size = New System.Drawing.Size(521, 17)
        Me.lblRealiz.TabIndex = 3
        Me.lblRealiz.Text = "Realizzazione a cura del centro di progettazione e sviluppo della sede regionale p" & _
        "er il Veneto  "
        '
        'btn_util
        '
        Me.btn_util.BackColor = System.Drawing.Color.FromArgb(CType(204, Byte), CType(204, Byte), CType(204, Byte))
        Me.btn_util.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_util.ForeColor = System.Drawing.Color.FromArgb(CType(174, Byte), CType(0, Byte), CType(87, Byte))
        Me.btn_util.Location = New System.Drawing.Point(424, 448)
        Me.btn_util.Name = "btn_util"
        Me.btn_util.Size = New System.Drawing.Size(112, 32)
        Me.btn_util.TabIndex = 5
        Me.btn_util.Text = "Utilità"
        '
        'btnEsc
        '
        Me.btnEsc.BackColor = System.Drawing.Color.FromArgb(CType(204, Byte), CType(204, Byte), CType(204, Byte))
        Me.btnEsc.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEsc.ForeColor = System.Drawing.Color.FromArgb(CType(174, Byte), CType(0, Byte), CType(87, Byte))
        Me.btnEsc.Location = New System.Drawing.Point(424, 488)
        Me.btnEsc.Name = "btnEsc"
        Me.btnEsc.Size = New System.Drawing.Size(112, 32)
        Me.btnEsc.TabIndex = 6
        Me.btnEsc.Text = "Uscita"
        '
        'lblVers
        '
        Me.lblVers.AutoSize = True
        Me.lblVers.BackColor = System.Drawing.Color.FromArgb(CType(239, Byte), CType(235, Byte), CType(239, Byte))
        Me.lblVers.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.lblVers.ForeColor = System.Drawing.Color.FromArgb(CType(174, Byte), CType(0, Byte), CType(87, Byte))
        Me.lblVers.Location = New System.Drawing.Point(824, 528)
        Me.lblVers.Name = "lblVers"
        Me.lblVers.Size = New System.Drawing.Size(90, 18)
        Me.lblVers.TabIndex = 7
        Me.lblVers.Text = "versione: 3.2 "
        '
        'Home
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(952, 694)
        Me.Controls.Add(Me.lblVers)
        Me.Controls.Add(Me.lblRealiz)
        Me.Controls.Add(Me.btnEsc)
        Me.Controls.Add(Me.btn_util)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Home"
        Me.Text = "LANDERIO - EMens"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub

End Class
