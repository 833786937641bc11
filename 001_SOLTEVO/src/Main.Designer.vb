Option Strict Off
Option Explicit On

Partial Public Class Main
	Inherits System.Windows.Forms.Form
#Region "Form Control"
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Main))
		Me.btnEsci = New System.Windows.Forms.Button
		Me.btnContinua = New System.Windows.Forms.Button
		Me.lblVers = New System.Windows.Forms.Label
		Me.Panel12 = New System.Windows.Forms.Panel
		Me.PicEmens = New System.Windows.Forms.PictureBox
		Me.picLANDERIO = New System.Windows.Forms.PictureBox
		Me.gbInizializza = New System.Windows.Forms.GroupBox
		Me.lblInit = New System.Windows.Forms.Label
		Me.gbScelta = New System.Windows.Forms.GroupBox
		Me.lblNomeFile = New System.Windows.Forms.Label
		Me.txtNomeFile = New System.Windows.Forms.TextBox
		Me.cmdSfoglia = New System.Windows.Forms.Button
		Me.btnOK = New System.Windows.Forms.Button
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.Panel13 = New System.Windows.Forms.Panel
		Me.Label1 = New System.Windows.Forms.Label
		Me.Panel2 = New System.Windows.Forms.Panel
		Me.PicNomeFile = New System.Windows.Forms.PictureBox
		Me.lbl_F = New System.Windows.Forms.Label
		Me.lblScelta = New System.Windows.Forms.Label
		Me.Panel7 = New System.Windows.Forms.Panel
		Me.Panel3 = New System.Windows.Forms.Panel
		Me.picValidTest = New System.Windows.Forms.PictureBox
		Me.picValidOK = New System.Windows.Forms.PictureBox
		Me.picValidNo = New System.Windows.Forms.PictureBox
		Me.lbl_V = New System.Windows.Forms.Label
		Me.lblValida = New System.Windows.Forms.Label
		Me.btn_V = New System.Windows.Forms.Button
		Me.Panel8 = New System.Windows.Forms.Panel
		Me.Panel4 = New System.Windows.Forms.Panel
		Me.picCarConTest = New System.Windows.Forms.PictureBox
		Me.picCarConOK = New System.Windows.Forms.PictureBox
		Me.picCarConNo = New System.Windows.Forms.PictureBox
		Me.lbl_P = New System.Windows.Forms.Label
		Me.lblPrelievo = New System.Windows.Forms.Label
		Me.btn_CC = New System.Windows.Forms.Button
		Me.btn_CCOK = New System.Windows.Forms.Button
		Me.Panel9 = New System.Windows.Forms.Panel
		Me.Panel5 = New System.Windows.Forms.Panel
		Me.picConEstTest = New System.Windows.Forms.PictureBox
		Me.picConEstOK = New System.Windows.Forms.PictureBox
		Me.picConEstNo = New System.Windows.Forms.PictureBox
		Me.lbl_C = New System.Windows.Forms.Label
		Me.lblControllo = New System.Windows.Forms.Label
		Me.btn_ctrl = New System.Windows.Forms.Button
		Me.btn_Gest = New System.Windows.Forms.Button
		Me.btn_CCGest = New System.Windows.Forms.Button
		Me.btn_ctrl1 = New System.Windows.Forms.Button
		Me.btn_Gest1 = New System.Windows.Forms.Button
		Me.Panel10 = New System.Windows.Forms.Panel
		Me.Panel6 = New System.Windows.Forms.Panel
		Me.picCriptTest = New System.Windows.Forms.PictureBox
		Me.picCriptOK = New System.Windows.Forms.PictureBox
		Me.picCriptNO = New System.Windows.Forms.PictureBox
		Me.lbl_Z = New System.Windows.Forms.Label
		Me.lblZippatura = New System.Windows.Forms.Label
		Me.btn_ZipOK = New System.Windows.Forms.Button
		Me.Panel11 = New System.Windows.Forms.Panel
		Me.lblMSG = New System.Windows.Forms.Label
		Me.picFreccia = New System.Windows.Forms.PictureBox
		Me.pnlTrasm = New System.Windows.Forms.Panel
		Me.lbl_Trasm = New System.Windows.Forms.Label
		Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
		Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
		Me.gbInizializza.SuspendLayout()
		Me.gbScelta.SuspendLayout()
		Me.Panel1.SuspendLayout()
		Me.Panel13.SuspendLayout()
		Me.Panel2.SuspendLayout()
		Me.Panel3.SuspendLayout()
		Me.Panel4.SuspendLayout()
		Me.Panel5.SuspendLayout()
		Me.Panel6.SuspendLayout()
		Me.pnlTrasm.SuspendLayout()
		Me.SuspendLayout()
		'
		'btnEsci
		'
		Me.btnEsci.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.btnEsci.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnEsci.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
		Me.btnEsci.Location = New System.Drawing.Point(648, 512)
		Me.btnEsci.Name = "btnEsci"
		Me.btnEsci.Size = New System.Drawing.Size(88, 32)
		Me.btnEsci.TabIndex = 4
		Me.btnEsci.Text = "Esci"
		'
		'btnContinua
		'
		Me.btnContinua.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.btnContinua.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnContinua.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
		Me.btnContinua.Location = New System.Drawing.Point(544, 512)
		Me.btnContinua.Name = "btnContinua"
		Me.btnContinua.Size = New System.Drawing.Size(96, 32)
		Me.btnContinua.TabIndex = 3
		Me.btnContinua.Text = "Continua"
		Me.btnContinua.Visible = False
		'
		'lblVers
		'
		Me.lblVers.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVers.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(178, Byte), Integer))
		Me.lblVers.Location = New System.Drawing.Point(620, 56)
		Me.lblVers.Name = "lblVers"
		Me.lblVers.Size = New System.Drawing.Size(120, 16)
		Me.lblVers.TabIndex = 5
		Me.lblVers.Text = "versione: 3.2"
		'
		'Panel12
		'
		Me.Panel12.BackColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
		Me.Panel12.Location = New System.Drawing.Point(0, 84)
		Me.Panel12.Name = "Panel12"
		Me.Panel12.Size = New System.Drawing.Size(760, 2)
		Me.Panel12.TabIndex = 6
		'
		'PicEmens
		'
		Me.PicEmens.Image = CType(resources.GetObject("PicEmens.Image"), System.Drawing.Image)
		Me.PicEmens.Location = New System.Drawing.Point(251, 0)
		Me.PicEmens.Name = "PicEmens"
		Me.PicEmens.Size = New System.Drawing.Size(258, 81)
		Me.PicEmens.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PicEmens.TabIndex = 7
		Me.PicEmens.TabStop = False
		'
		'picLANDERIO
		'
		Me.picLANDERIO.Image = CType(resources.GetObject("picLANDERIO.Image"), System.Drawing.Image)
		Me.picLANDERIO.Location = New System.Drawing.Point(0, 0)
		Me.picLANDERIO.Name = "picLANDERIO"
		Me.picLANDERIO.Size = New System.Drawing.Size(59, 81)
		Me.picLANDERIO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picLANDERIO.TabIndex = 8
		Me.picLANDERIO.TabStop = False
		'
		'gbInizializza
		'
		Me.gbInizializza.Controls.Add(Me.lblInit)
		Me.gbInizializza.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.gbInizializza.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
		Me.gbInizializza.Location = New System.Drawing.Point(80, 112)
		Me.gbInizializza.Name = "gbInizializza"
		Me.gbInizializza.Size = New System.Drawing.Size(600, 96)
		Me.gbInizializza.TabIndex = 1
		Me.gbInizializza.TabStop = False
		Me.gbInizializza.Text = "Inizializzazione"
		Me.gbInizializza.Visible = False
		'
		'lblInit
		'
		Me.lblInit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblInit.Location = New System.Drawing.Point(16, 32)
		Me.lblInit.Name = "lblInit"
		Me.lblInit.Size = New System.Drawing.Size(568, 48)
		Me.lblInit.TabIndex = 0
		Me.lblInit.Text = "Inizializzazione in corso ......"
		Me.lblInit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'gbScelta
		'
		Me.gbScelta.Controls.Add(Me.lblNomeFile)
		Me.gbScelta.Controls.Add(Me.txtNomeFile)
		Me.gbScelta.Controls.Add(Me.cmdSfoglia)
		Me.gbScelta.Controls.Add(Me.btnOK)
		Me.gbScelta.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.gbScelta.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
		Me.gbScelta.Location = New System.Drawing.Point(80, 112)
		Me.gbScelta.Name = "gbScelta"
		Me.gbScelta.Size = New System.Drawing.Size(600, 144)
		Me.gbScelta.TabIndex = 0
		Me.gbScelta.TabStop = False
		Me.gbScelta.Text = "Scelta del file da elaborare"
		'
		'lblNomeFile
		'
		Me.lblNomeFile.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNomeFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblNomeFile.Location = New System.Drawing.Point(16, 32)
		Me.lblNomeFile.Name = "lblNomeFile"
		Me.lblNomeFile.Size = New System.Drawing.Size(464, 20)
		Me.lblNomeFile.TabIndex = 0
		Me.lblNomeFile.Text = "File EMens da elaborare:"
		Me.lblNomeFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txtNomeFile
		'
		Me.txtNomeFile.BackColor = System.Drawing.Color.White
		Me.txtNomeFile.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNomeFile.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtNomeFile.Location = New System.Drawing.Point(16, 56)
		Me.txtNomeFile.Name = "txtNomeFile"
		Me.txtNomeFile.Size = New System.Drawing.Size(464, 21)
		Me.txtNomeFile.TabIndex = 1
		Me.txtNomeFile.Text = ""
		'
		'cmdSfoglia
		'
		Me.cmdSfoglia.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.cmdSfoglia.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSfoglia.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
		Me.cmdSfoglia.Location = New System.Drawing.Point(488, 54)
		Me.cmdSfoglia.Name = "cmdSfoglia"
		Me.cmdSfoglia.Size = New System.Drawing.Size(96, 26)
		Me.cmdSfoglia.TabIndex = 2
		Me.cmdSfoglia.Text = "Sfoglia..."
		'
		'btnOK
		'
		Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.btnOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(83, Byte), Integer))
		Me.btnOK.Location = New System.Drawing.Point(252, 96)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(96, 32)
		Me.btnOK.TabIndex = 3
		Me.btnOK.Text = "Inizia"
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.Panel13)
		Me.Panel1.Controls.Add(Me.Panel2)
		Me.Panel1.Controls.Add(Me.Panel7)
		Me.Panel1.Controls.Add(Me.Panel3)
		Me.Panel1.Controls.Add(Me.Panel8)
		Me.Panel1.Controls.Add(Me.Panel4)
		Me.Panel1.Controls.Add(Me.Panel9)
		Me.Panel1.Controls.Add(Me.Panel5)
		Me.Panel1.Controls.Add(Me.Panel10)
		Me.Panel1.Controls.Add(Me.Panel6)
		Me.Panel1.Controls.Add(Me.Panel11)
		Me.Panel1.Controls.Add(Me.lblMSG)
		Me.Panel1.Controls.Add(Me.picFreccia)
		Me.Panel1.Controls.Add(Me.pnlTrasm)
		Me.Panel1.Location = New System.Drawing.Point(20, 88)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(720, 472)
		Me.Panel1.TabIndex = 2
		Me.Panel1.Visible = False
		'
		'Panel13
		'
		Me.Panel13.Controls.Add(Me.Label1)
		Me.Panel13.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.Panel13.Location = New System.Drawing.Point(0, 0)
		Me.Panel13.Name = "Panel13"
		Me.Panel13.Size = New System.Drawing.Size(720, 28)
		Me.Panel13.TabIndex = 0
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
		Me.Label1.Location = New System.Drawing.Point(8, 4)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(704, 20)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Fasi dell'elaborazione"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Panel2
		'
		Me.Panel2.Controls.Add(Me.PicNomeFile)
		Me.Panel2.Controls.Add(Me.lbl_F)
		Me.Panel2.Controls.Add(Me.lblScelta)
		Me.Panel2.Location = New System.Drawing.Point(8, 32)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(704, 32)
		Me.Panel2.TabIndex = 1
		'
		'PicNomeFile
		'
		Me.PicNomeFile.Image = CType(resources.GetObject("PicNomeFile.Image"), System.Drawing.Image)
		Me.PicNomeFile.Location = New System.Drawing.Point(4, 4)
		Me.PicNomeFile.Name = "PicNomeFile"
		Me.PicNomeFile.Size = New System.Drawing.Size(24, 24)
		Me.PicNomeFile.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PicNomeFile.TabIndex = 0
		Me.PicNomeFile.TabStop = False
		Me.PicNomeFile.Visible = False
		'
		'lbl_F
		'
		Me.lbl_F.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl_F.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl_F.Location = New System.Drawing.Point(36, 4)
		Me.lbl_F.Name = "lbl_F"
		Me.lbl_F.Size = New System.Drawing.Size(316, 24)
		Me.lbl_F.TabIndex = 1
		Me.lbl_F.Text = "Scelta del file"
		Me.lbl_F.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblScelta
		'
		Me.lblScelta.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblScelta.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblScelta.Location = New System.Drawing.Point(356, 4)
		Me.lblScelta.Name = "lblScelta"
		Me.lblScelta.Size = New System.Drawing.Size(344, 24)
		Me.lblScelta.TabIndex = 2
		Me.lblScelta.Text = ""
		Me.lblScelta.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Panel7
		'
		Me.Panel7.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.Panel7.Location = New System.Drawing.Point(8, 66)
		Me.Panel7.Name = "Panel7"
		Me.Panel7.Size = New System.Drawing.Size(704, 2)
		Me.Panel7.TabIndex = 2
		'
		'Panel3
		'
		Me.Panel3.Controls.Add(Me.picValidTest)
		Me.Panel3.Controls.Add(Me.picValidOK)
		Me.Panel3.Controls.Add(Me.picValidNo)
		Me.Panel3.Controls.Add(Me.lbl_V)
		Me.Panel3.Controls.Add(Me.lblValida)
		Me.Panel3.Controls.Add(Me.btn_V)
		Me.Panel3.Location = New System.Drawing.Point(8, 70)
		Me.Panel3.Name = "Panel3"
		Me.Panel3.Size = New System.Drawing.Size(704, 58)
		Me.Panel3.TabIndex = 3
		'
		'picValidTest
		'
		Me.picValidTest.Image = CType(resources.GetObject("picValidTest.Image"), System.Drawing.Image)
		Me.picValidTest.Location = New System.Drawing.Point(4, 4)
		Me.picValidTest.Name = "picValidTest"
		Me.picValidTest.Size = New System.Drawing.Size(24, 24)
		Me.picValidTest.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picValidTest.TabIndex = 0
		Me.picValidTest.TabStop = False
		Me.picValidTest.Visible = False
		'
		'picValidOK
		'
		Me.picValidOK.Image = CType(resources.GetObject("picValidOK.Image"), System.Drawing.Image)
		Me.picValidOK.Location = New System.Drawing.Point(4, 4)
		Me.picValidOK.Name = "picValidOK"
		Me.picValidOK.Size = New System.Drawing.Size(24, 24)
		Me.picValidOK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picValidOK.TabIndex = 1
		Me.picValidOK.TabStop = False
		Me.picValidOK.Visible = False
		'
		'picValidNo
		'
		Me.picValidNo.Image = CType(resources.GetObject("picValidNo.Image"), System.Drawing.Image)
		Me.picValidNo.Location = New System.Drawing.Point(4, 4)
		Me.picValidNo.Name = "picValidNo"
		Me.picValidNo.Size = New System.Drawing.Size(24, 24)
		Me.picValidNo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picValidNo.TabIndex = 2
		Me.picValidNo.TabStop = False
		Me.picValidNo.Visible = False
		'
		'lbl_V
		'
		Me.lbl_V.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl_V.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl_V.Location = New System.Drawing.Point(36, 4)
		Me.lbl_V.Name = "lbl_V"
		Me.lbl_V.Size = New System.Drawing.Size(316, 24)
		Me.lbl_V.TabIndex = 3
		Me.lbl_V.Text = "Validazione"
		Me.lbl_V.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblValida
		'
		Me.lblValida.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblValida.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblValida.Location = New System.Drawing.Point(356, 4)
		Me.lblValida.Name = "lblValida"
		Me.lblValida.Size = New System.Drawing.Size(344, 24)
		Me.lblValida.TabIndex = 4
		Me.lblValida.Text = ""
		Me.lblValida.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.lblValida.Visible = False
		'
		'btn_V
		'
		Me.btn_V.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.btn_V.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btn_V.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
		Me.btn_V.Location = New System.Drawing.Point(36, 30)
		Me.btn_V.Name = "btn_V"
		Me.btn_V.Size = New System.Drawing.Size(112, 24)
		Me.btn_V.TabIndex = 5
		Me.btn_V.Text = "Mostra errori"
		Me.btn_V.Visible = False
		'
		'Panel8
		'
		Me.Panel8.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.Panel8.Location = New System.Drawing.Point(8, 130)
		Me.Panel8.Name = "Panel8"
		Me.Panel8.Size = New System.Drawing.Size(704, 2)
		Me.Panel8.TabIndex = 4
		'
		'Panel4
		'
		Me.Panel4.Controls.Add(Me.picCarConTest)
		Me.Panel4.Controls.Add(Me.picCarConOK)
		Me.Panel4.Controls.Add(Me.picCarConNo)
		Me.Panel4.Controls.Add(Me.lbl_P)
		Me.Panel4.Controls.Add(Me.lblPrelievo)
		Me.Panel4.Controls.Add(Me.btn_CC)
		Me.Panel4.Controls.Add(Me.btn_CCOK)
		Me.Panel4.Location = New System.Drawing.Point(8, 134)
		Me.Panel4.Name = "Panel4"
		Me.Panel4.Size = New System.Drawing.Size(704, 58)
		Me.Panel4.TabIndex = 5
		'
		'picCarConTest
		'
		Me.picCarConTest.Image = CType(resources.GetObject("picCarConTest.Image"), System.Drawing.Image)
		Me.picCarConTest.Location = New System.Drawing.Point(4, 4)
		Me.picCarConTest.Name = "picCarConTest"
		Me.picCarConTest.Size = New System.Drawing.Size(24, 24)
		Me.picCarConTest.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picCarConTest.TabIndex = 0
		Me.picCarConTest.TabStop = False
		Me.picCarConTest.Visible = False
		'
		'picCarConOK
		'
		Me.picCarConOK.Image = CType(resources.GetObject("picCarConOK.Image"), System.Drawing.Image)
		Me.picCarConOK.Location = New System.Drawing.Point(4, 4)
		Me.picCarConOK.Name = "picCarConOK"
		Me.picCarConOK.Size = New System.Drawing.Size(24, 24)
		Me.picCarConOK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picCarConOK.TabIndex = 1
		Me.picCarConOK.TabStop = False
		Me.picCarConOK.Visible = False
		'
		'picCarConNo
		'
		Me.picCarConNo.Image = CType(resources.GetObject("picCarConNo.Image"), System.Drawing.Image)
		Me.picCarConNo.Location = New System.Drawing.Point(4, 4)
		Me.picCarConNo.Name = "picCarConNo"
		Me.picCarConNo.Size = New System.Drawing.Size(24, 24)
		Me.picCarConNo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picCarConNo.TabIndex = 2
		Me.picCarConNo.TabStop = False
		Me.picCarConNo.Visible = False
		'
		'lbl_P
		'
		Me.lbl_P.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl_P.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl_P.Location = New System.Drawing.Point(36, 4)
		Me.lbl_P.Name = "lbl_P"
		Me.lbl_P.Size = New System.Drawing.Size(316, 24)
		Me.lbl_P.TabIndex = 3
		Me.lbl_P.Text = "Prelievo delle caratteristiche contributive"
		Me.lbl_P.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblPrelievo
		'
		Me.lblPrelievo.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPrelievo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPrelievo.Location = New System.Drawing.Point(356, 4)
		Me.lblPrelievo.Name = "lblPrelievo"
		Me.lblPrelievo.Size = New System.Drawing.Size(344, 24)
		Me.lblPrelievo.TabIndex = 4
		Me.lblPrelievo.Text = ""
		Me.lblPrelievo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'btn_CC
		'
		Me.btn_CC.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.btn_CC.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btn_CC.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
		Me.btn_CC.Location = New System.Drawing.Point(36, 30)
		Me.btn_CC.Name = "btn_CC"
		Me.btn_CC.Size = New System.Drawing.Size(136, 24)
		Me.btn_CC.TabIndex = 5
		Me.btn_CC.Text = "Elimina posizioni"
		Me.btn_CC.Visible = False
		'
		'btn_CCOK
		'
		Me.btn_CCOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.btn_CCOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btn_CCOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
		Me.btn_CCOK.Location = New System.Drawing.Point(176, 30)
		Me.btn_CCOK.Name = "btn_CCOK"
		Me.btn_CCOK.Size = New System.Drawing.Size(152, 24)
		Me.btn_CCOK.TabIndex = 6
		Me.btn_CCOK.Text = "Mantieni e prosegui"
		Me.btn_CCOK.Visible = False
		'
		'Panel9
		'
		Me.Panel9.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.Panel9.Location = New System.Drawing.Point(8, 194)
		Me.Panel9.Name = "Panel9"
		Me.Panel9.Size = New System.Drawing.Size(704, 2)
		Me.Panel9.TabIndex = 6
		'
		'Panel5
		'
		Me.Panel5.Controls.Add(Me.picConEstTest)
		Me.Panel5.Controls.Add(Me.picConEstOK)
		Me.Panel5.Controls.Add(Me.picConEstNo)
		Me.Panel5.Controls.Add(Me.lbl_C)
		Me.Panel5.Controls.Add(Me.lblControllo)
		Me.Panel5.Controls.Add(Me.btn_ctrl)
		Me.Panel5.Controls.Add(Me.btn_Gest)
		Me.Panel5.Controls.Add(Me.btn_CCGest)
		Me.Panel5.Controls.Add(Me.btn_ctrl1)
		Me.Panel5.Controls.Add(Me.btn_Gest1)
		Me.Panel5.Location = New System.Drawing.Point(8, 198)
		Me.Panel5.Name = "Panel5"
		Me.Panel5.Size = New System.Drawing.Size(704, 58)
		Me.Panel5.TabIndex = 7
		'
		'picConEstTest
		'
		Me.picConEstTest.Image = CType(resources.GetObject("picConEstTest.Image"), System.Drawing.Image)
		Me.picConEstTest.Location = New System.Drawing.Point(4, 4)
		Me.picConEstTest.Name = "picConEstTest"
		Me.picConEstTest.Size = New System.Drawing.Size(24, 24)
		Me.picConEstTest.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picConEstTest.TabIndex = 0
		Me.picConEstTest.TabStop = False
		Me.picConEstTest.Visible = False
		'
		'picConEstOK
		'
		Me.picConEstOK.Image = CType(resources.GetObject("picConEstOK.Image"), System.Drawing.Image)
		Me.picConEstOK.Location = New System.Drawing.Point(4, 4)
		Me.picConEstOK.Name = "picConEstOK"
		Me.picConEstOK.Size = New System.Drawing.Size(24, 24)
		Me.picConEstOK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picConEstOK.TabIndex = 1
		Me.picConEstOK.TabStop = False
		Me.picConEstOK.Visible = False
		'
		'picConEstNo
		'
		Me.picConEstNo.Image = CType(resources.GetObject("picConEstNo.Image"), System.Drawing.Image)
		Me.picConEstNo.Location = New System.Drawing.Point(4, 4)
		Me.picConEstNo.Name = "picConEstNo"
		Me.picConEstNo.Size = New System.Drawing.Size(24, 24)
		Me.picConEstNo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picConEstNo.TabIndex = 2
		Me.picConEstNo.TabStop = False
		Me.picConEstNo.Visible = False
		'
		'lbl_C
		'
		Me.lbl_C.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl_C.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl_C.Location = New System.Drawing.Point(36, 4)
		Me.lbl_C.Name = "lbl_C"
		Me.lbl_C.Size = New System.Drawing.Size(316, 24)
		Me.lbl_C.TabIndex = 3
		Me.lbl_C.Text = "Controllo"
		Me.lbl_C.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblControllo
		'
		Me.lblControllo.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblControllo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblControllo.Location = New System.Drawing.Point(356, 4)
		Me.lblControllo.Name = "lblControllo"
		Me.lblControllo.Size = New System.Drawing.Size(344, 24)
		Me.lblControllo.TabIndex = 4
		Me.lblControllo.Text = ""
		Me.lblControllo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'btn_ctrl
		'
		Me.btn_ctrl.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.btn_ctrl.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btn_ctrl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
		Me.btn_ctrl.Location = New System.Drawing.Point(36, 30)
		Me.btn_ctrl.Name = "btn_ctrl"
		Me.btn_ctrl.Size = New System.Drawing.Size(112, 24)
		Me.btn_ctrl.TabIndex = 5
		Me.btn_ctrl.Text = "Mostra errori"
		Me.btn_ctrl.Visible = False
		'
		'btn_Gest
		'
		Me.btn_Gest.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.btn_Gest.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btn_Gest.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
		Me.btn_Gest.Location = New System.Drawing.Point(152, 30)
		Me.btn_Gest.Name = "btn_Gest"
		Me.btn_Gest.Size = New System.Drawing.Size(120, 24)
		Me.btn_Gest.TabIndex = 6
		Me.btn_Gest.Text = "Gestisci errori"
		Me.btn_Gest.Visible = False
		'
		'btn_CCGest
		'
		Me.btn_CCGest.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.btn_CCGest.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btn_CCGest.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
		Me.btn_CCGest.Location = New System.Drawing.Point(276, 30)
		Me.btn_CCGest.Name = "btn_CCGest"
		Me.btn_CCGest.Size = New System.Drawing.Size(152, 24)
		Me.btn_CCGest.TabIndex = 7
		Me.btn_CCGest.Text = "Caratt. contributive"
		Me.btn_CCGest.Visible = False
		'
		'btn_ctrl1
		'
		Me.btn_ctrl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.btn_ctrl1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btn_ctrl1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
		Me.btn_ctrl1.Location = New System.Drawing.Point(432, 30)
		Me.btn_ctrl1.Name = "btn_ctrl1"
		Me.btn_ctrl1.Size = New System.Drawing.Size(124, 24)
		Me.btn_ctrl1.TabIndex = 8
		Me.btn_ctrl1.Text = "Possibili errori"
		Me.btn_ctrl1.Visible = False
		'
		'btn_Gest1
		'
		Me.btn_Gest1.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.btn_Gest1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btn_Gest1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
		Me.btn_Gest1.Location = New System.Drawing.Point(560, 30)
		Me.btn_Gest1.Name = "btn_Gest1"
		Me.btn_Gest1.Size = New System.Drawing.Size(144, 24)
		Me.btn_Gest1.TabIndex = 9
		Me.btn_Gest1.Text = "Prosegui comunque"
		Me.btn_Gest1.Visible = False
		'
		'Panel10
		'
		Me.Panel10.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.Panel10.Location = New System.Drawing.Point(8, 258)
		Me.Panel10.Name = "Panel10"
		Me.Panel10.Size = New System.Drawing.Size(704, 2)
		Me.Panel10.TabIndex = 8
		'
		'Panel6
		'
		Me.Panel6.Controls.Add(Me.picCriptTest)
		Me.Panel6.Controls.Add(Me.picCriptOK)
		Me.Panel6.Controls.Add(Me.picCriptNO)
		Me.Panel6.Controls.Add(Me.lbl_Z)
		Me.Panel6.Controls.Add(Me.lblZippatura)
		Me.Panel6.Controls.Add(Me.btn_ZipOK)
		Me.Panel6.Location = New System.Drawing.Point(8, 262)
		Me.Panel6.Name = "Panel6"
		Me.Panel6.Size = New System.Drawing.Size(704, 58)
		Me.Panel6.TabIndex = 9
		'
		'picCriptTest
		'
		Me.picCriptTest.Image = CType(resources.GetObject("picCriptTest.Image"), System.Drawing.Image)
		Me.picCriptTest.Location = New System.Drawing.Point(4, 4)
		Me.picCriptTest.Name = "picCriptTest"
		Me.picCriptTest.Size = New System.Drawing.Size(24, 24)
		Me.picCriptTest.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picCriptTest.TabIndex = 0
		Me.picCriptTest.TabStop = False
		Me.picCriptTest.Visible = False
		'
		'picCriptOK
		'
		Me.picCriptOK.Image = CType(resources.GetObject("picCriptOK.Image"), System.Drawing.Image)
		Me.picCriptOK.Location = New System.Drawing.Point(4, 4)
		Me.picCriptOK.Name = "picCriptOK"
		Me.picCriptOK.Size = New System.Drawing.Size(24, 24)
		Me.picCriptOK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picCriptOK.TabIndex = 1
		Me.picCriptOK.TabStop = False
		Me.picCriptOK.Visible = False
		'
		'picCriptNO
		'
		Me.picCriptNO.Image = CType(resources.GetObject("picCriptNO.Image"), System.Drawing.Image)
		Me.picCriptNO.Location = New System.Drawing.Point(4, 4)
		Me.picCriptNO.Name = "picCriptNO"
		Me.picCriptNO.Size = New System.Drawing.Size(24, 24)
		Me.picCriptNO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picCriptNO.TabIndex = 2
		Me.picCriptNO.TabStop = False
		Me.picCriptNO.Visible = False
		'
		'lbl_Z
		'
		Me.lbl_Z.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl_Z.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl_Z.Location = New System.Drawing.Point(36, 4)
		Me.lbl_Z.Name = "lbl_Z"
		Me.lbl_Z.Size = New System.Drawing.Size(316, 24)
		Me.lbl_Z.TabIndex = 3
		Me.lbl_Z.Text = "Cifratura e compressione"
		Me.lbl_Z.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblZippatura
		'
		Me.lblZippatura.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblZippatura.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblZippatura.Location = New System.Drawing.Point(356, 4)
		Me.lblZippatura.Name = "lblZippatura"
		Me.lblZippatura.Size = New System.Drawing.Size(344, 24)
		Me.lblZippatura.TabIndex = 4
		Me.lblZippatura.Text = ""
		Me.lblZippatura.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'btn_ZipOK
		'
		Me.btn_ZipOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.btn_ZipOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btn_ZipOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(87, Byte), Integer))
		Me.btn_ZipOK.Location = New System.Drawing.Point(36, 30)
		Me.btn_ZipOK.Name = "btn_ZipOK"
		Me.btn_ZipOK.Size = New System.Drawing.Size(144, 24)
		Me.btn_ZipOK.TabIndex = 5
		Me.btn_ZipOK.Text = "Distinta contenuto"
		Me.btn_ZipOK.Visible = False
		'
		'Panel11
		'
		Me.Panel11.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.Panel11.Location = New System.Drawing.Point(8, 322)
		Me.Panel11.Name = "Panel11"
		Me.Panel11.Size = New System.Drawing.Size(704, 2)
		Me.Panel11.TabIndex = 10
		'
		'lblMSG
		'
		Me.lblMSG.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMSG.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMSG.Location = New System.Drawing.Point(8, 328)
		Me.lblMSG.Name = "lblMSG"
		Me.lblMSG.Size = New System.Drawing.Size(704, 24)
		Me.lblMSG.TabIndex = 11
		Me.lblMSG.Text = ""
		Me.lblMSG.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'picFreccia
		'
		Me.picFreccia.Image = CType(resources.GetObject("picFreccia.Image"), System.Drawing.Image)
		Me.picFreccia.Location = New System.Drawing.Point(8, 368)
		Me.picFreccia.Name = "picFreccia"
		Me.picFreccia.Size = New System.Drawing.Size(24, 24)
		Me.picFreccia.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picFreccia.TabIndex = 12
		Me.picFreccia.TabStop = False
		Me.picFreccia.Visible = False
		'
		'pnlTrasm
		'
		Me.pnlTrasm.Controls.Add(Me.lbl_Trasm)
		Me.pnlTrasm.BackColor = System.Drawing.Color.White
		Me.pnlTrasm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pnlTrasm.Location = New System.Drawing.Point(40, 356)
		Me.pnlTrasm.Name = "pnlTrasm"
		Me.pnlTrasm.Size = New System.Drawing.Size(672, 48)
		Me.pnlTrasm.TabIndex = 13
		Me.pnlTrasm.Visible = False
		'
		'lbl_Trasm
		'
		Me.lbl_Trasm.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl_Trasm.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(83, Byte), Integer))
		Me.lbl_Trasm.Location = New System.Drawing.Point(4, 4)
		Me.lbl_Trasm.Name = "lbl_Trasm"
		Me.lbl_Trasm.Size = New System.Drawing.Size(662, 38)
		Me.lbl_Trasm.TabIndex = 0
		Me.lbl_Trasm.Text = ""
		Me.lbl_Trasm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Main
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(239, Byte), Integer))
		Me.ClientSize = New System.Drawing.Size(760, 560)
		Me.Controls.Add(Me.btnEsci)
		Me.Controls.Add(Me.btnContinua)
		Me.Controls.Add(Me.lblVers)
		Me.Controls.Add(Me.Panel12)
		Me.Controls.Add(Me.PicEmens)
		Me.Controls.Add(Me.picLANDERIO)
		Me.Controls.Add(Me.gbInizializza)
		Me.Controls.Add(Me.gbScelta)
		Me.Controls.Add(Me.Panel1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "Main"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "LANDERIO - EMENS"
		Me.gbInizializza.ResumeLayout(False)
		Me.gbScelta.ResumeLayout(False)
		Me.Panel1.ResumeLayout(False)
		Me.Panel13.ResumeLayout(False)
		Me.Panel2.ResumeLayout(False)
		Me.Panel3.ResumeLayout(False)
		Me.Panel4.ResumeLayout(False)
		Me.Panel5.ResumeLayout(False)
		Me.Panel6.ResumeLayout(False)
		Me.pnlTrasm.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region

End Class
