Partial Public Class Log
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
    Friend WithEvents PicEmens As System.Windows.Forms.PictureBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblVers As System.Windows.Forms.Label
    Friend WithEvents wbLog As AxSHDocVw.AxWebBrowser
    Friend WithEvents btnEsc As System.Windows.Forms.Button
    Friend WithEvents picLANDERIO As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Log))
        Me.wbLog = New AxSHDocVw.AxWebBrowser
        Me.picLANDERIO = New System.Windows.Forms.PictureBox
        Me.PicEmens = New System.Windows.Forms.PictureBox
        Me.lblVers = New System.Windows.Forms.Label
        Me.btnEsc = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        CType(Me.wbLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'wbLog
        '
        Me.wbLog.Enabled = True
        Me.wbLog.Location = New System.Drawing.Point(0, 80)
        Me.wbLog.OcxState = CType(resources.GetObject("wbLog.OcxState"), System.Windows.Forms.AxHost.State)
        Me.wbLog.Size = New System.Drawing.Size(720, 384)
        Me.wbLog.TabIndex = 0
        '
        'picLANDERIO
        '
        Me.picLANDERIO.Image = CType(resources.GetObject("picLANDERIO.Image"), System.Drawing.Image)
        Me.picLANDERIO.Location = New System.Drawing.Point(0, 0)
        Me.picLANDERIO.Name = "picLANDERIO"
        Me.picLANDERIO.Size = New System.Drawing.Size(59, 81)
        Me.picLANDERIO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLANDERIO.TabIndex = 12
        Me.picLANDERIO.TabStop = False
        '
        'PicEmens
        '
        Me.PicEmens.Image = CType(resources.GetObject("PicEmens.Image"), System.Drawing.Image)
        Me.PicEmens.Location = New System.Drawing.Point(240, 0)
        Me.PicEmens.Name = "PicEmens"
        Me.PicEmens.Size = New System.Drawing.Size(258, 81)
        Me.PicEmens.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicEmens.TabIndex = 14
        Me.PicEmens.TabStop = False
        '
        'lblVers
        '
        Me.lblVers.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVers.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(104, Byte), CType(178, Byte))
        Me.lblVers.Location = New System.Drawing.Point(608, 56)
        Me.lblVers.Name = "lblVers"
        Me.lblVers.Size = New System.Drawing.Size(120, 16)
        Me.lblVers.TabIndex = 15
        Me.lblVers.Text = "versione:3.2"
        '
        'btnEsc
        '
        Me.btnEsc.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnEsc.BackColor = System.Drawing.Color.FromArgb(CType(204, Byte), CType(204, Byte), CType(204, Byte))
        Me.btnEsc.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEsc.ForeColor = System.Drawing.Color.FromArgb(CType(174, Byte), CType(0, Byte), CType(87, Byte))
        Me.btnEsc.Location = New System.Drawing.Point(648, 472)
        Me.btnEsc.Name = "btnEsc"
        Me.btnEsc.Size = New System.Drawing.Size(64, 32)
        Me.btnEsc.TabIndex = 24
        Me.btnEsc.Text = "Ritorno"
        '
        'Log
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(239, Byte), CType(235, Byte), CType(239, Byte))
        Me.ClientSize = New System.Drawing.Size(744, 510)
        Me.Controls.Add(Me.btnEsc)
        Me.Controls.Add(Me.lblVers)
        Me.Controls.Add(Me.PicEmens)
        Me.Controls.Add(Me.picLANDERIO)
        Me.Controls.Add(Me.wbLog)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Log"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "LANDERIO  - EMENS"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.wbLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
