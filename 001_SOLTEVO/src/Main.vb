Imports System
Imports System.IO
Imports System.Windows.Forms.MessageBox
Imports System.Xml
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports Validatore
Imports INPSTOOLS


Partial Public Class Main
    Inherits System.Windows.Forms.Form


#Region "Declarations"

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Fixed name held in code, unlike the next two names, which are read from the application
    ''' settings.
    ''' </summary>
    Private NomefileLOG As String = "LogControlli.xml"
    ''' <summary>
    ''' Field initializers run once per form instance, after MyBase.New and before
    ''' InitializeComponent. Appending an empty string turns a missing setting, which AppSettings
    ''' returns as Nothing, into an empty string, so later string operations get a String rather
    ''' than Nothing.
    ''' </summary>
    Private NomefileXSLCC As String = System.Configuration.ConfigurationSettings.AppSettings("FoglioTrasformazioneCC") & ""
    Private NomefileIndex As String = System.Configuration.ConfigurationSettings.AppSettings("FileIndex") & ""
    ''' <summary>
    ''' Has no initializer, so this path and the next stay Nothing until some code assigns them.
    ''' </summary>
    Private NomefileXSD_Local As String
    Private NomefileXSL_Local As String

    ''' <summary>
    ''' Connection and credential values have no initializer, so each is Nothing until assigned. Any
    ''' code that reads them before that point must handle Nothing.
    ''' </summary>
    Private m_UserName As String
    Private m_Password As String
    Private m_Domain As String
    Private m_NomeServer As String
    Private m_NumeroPorta As String
    ''' <summary>
    ''' The working file names below also start as Nothing and are assigned elsewhere in the class.
    ''' </summary>
    Private NomefileCC As String
    Private NomeFileTCTL As String
    Private NomeFileOK As String
    Private NomefileConn As String
    Private NomefileConErrori As String
    Private NomefileSenzaErrori As String
    Private NomeFileDaTrasmettere As String
    Private NomeFileBackup As String

    Private m_NomeFile As String
    ''' <summary>
    ''' Both flags start False explicitly. That is the same value they would get by default.
    ''' </summary>
    Private bPresentiCC As Boolean = False
    Private bPresentiErroriVV As Boolean = False

    Private Const cstFaseValidazione As Integer = 1     'validazione scritto Dgu: punto di ingresso1 
    Private Const cstFaseDistinta As Integer = 2        'controllo distinta Dgu   : punto di ingresso2
    Private Const cstFaseControlli As Integer = 3       'controlli scritto Dgu: punto di ingresso3

    ''' <summary>
    ''' Each message pair below is a suffix. Most start with a space or a colon, but msgGest_OK and
    ''' msgZippatura_OK do not, so the text they are joined to must supply its own separator.
    ''' </summary>
    Private msgValida_OK As String = " completata con successo."
    Private msgValida_KO As String = " non effettuata: presenti errori."

    Private msgPrelievo_OK As String = " effettuato con successo."
    Private msgPrelievo_KO As String = " non riuscito."

    Private msgGest_OK As String = "eseguita."
    Private msgPreleva_Si As String = " in corso..."
    Private msgPreleva_NO As String = " non necessario."

    Private msgControllo_OK As String = ": esito positivo."
    Private msgControllo_KO As String = ": presenti errori nel file."
    Private msgControllo_KOGRAV1 As String = ": presenti possibili errori nel file."
    Private msgControllo_Continua As String = ": continua l'elaborazione dei dati esatti."
    Private msgZippatura_OK As String = "effettuate con successo."
    Private msgZippatura_KO As String = " non riuscito."

    ''' <summary>
    ''' m_bEsci and b_DaErrore default to False, m_ClasseUt defaults to 0, and the strings default
    ''' to Nothing.
    ''' </summary>
    Private m_bEsci As Boolean
    Private m_CF As String
    Private m_Pin As String
    Private m_ClasseUt As Short

    Private b_DaErrore As Boolean
    ''' <summary>
    ''' This is the only flag in this group that starts True. Code that tests it sees True until it
    ''' is explicitly cleared.
    ''' </summary>
    Private m_bPrimaVolta As Boolean = True
    Private m_Temp As String

    ''' <summary>
    ''' m_bCCDaPrelevare and m_bCCPrelevate have no initializer but still default to False. That
    ''' matches the two flags below that are set to False explicitly.
    ''' </summary>
    Private m_bCCDaPrelevare As Boolean 'indica se esistono CC a cui chiedere i dati di appartenenza
    Private m_bCCPrelevate As Boolean   'indica se tutti i CC da prelevare sono stati prelevati
    Private m_bCCdaGestire As Boolean = False  'indica se esistono CC da associare
    Private m_bCCGestite As Boolean = False   'indica se tutti i CC da associare sono stati associati
    ''' <summary>
    ''' Starts False, like the other explicitly initialized flags.
    ''' </summary>
    Private m_bSoloEsatti As Boolean = False

    Private m_fileValidato As String
    ''' <summary>
    ''' Defaults to 0 until assigned.
    ''' </summary>
    Private m_Gravita As Integer

#End Region

    ''' <summary>
    ''' InitializeComponent must run before any control field is used. Until it runs, every
    ''' WithEvents control field below is Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, not during finalization. Managed
        ' components are released only in that case.
        If disposing Then
            ' components stays Nothing when the designer created no component that needs it, so
            ' the check avoids a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed whether or not disposing is True, so its handle and controls
        ' are always released.
        MyBase.Dispose(disposing)
    End Sub

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Every control below is declared WithEvents. Any method with a Handles clause on one of these
    ''' fields is attached when the field is assigned, and detached again when the field is
    ''' reassigned or set to Nothing.
    ''' </summary>
    Friend WithEvents lblZippatura As System.Windows.Forms.Label
    Friend WithEvents lbl_Z As System.Windows.Forms.Label
    Friend WithEvents btn_ctrl As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btn_CC As System.Windows.Forms.Button
    Friend WithEvents lbl_F As System.Windows.Forms.Label
    Friend WithEvents PicEmens As System.Windows.Forms.PictureBox
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents lblScelta As System.Windows.Forms.Label
    Friend WithEvents picLANDERIO As System.Windows.Forms.PictureBox
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents picConEstNo As System.Windows.Forms.PictureBox
    Friend WithEvents picConEstOK As System.Windows.Forms.PictureBox
    Friend WithEvents picCriptOK As System.Windows.Forms.PictureBox
    Friend WithEvents picCriptTest As System.Windows.Forms.PictureBox
    Friend WithEvents picCriptNO As System.Windows.Forms.PictureBox
    Friend WithEvents picFreccia As System.Windows.Forms.PictureBox
    Friend WithEvents picConEstTest As System.Windows.Forms.PictureBox
    Friend WithEvents lblMSG As System.Windows.Forms.Label
    Friend WithEvents picCarConNo As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Trasm As System.Windows.Forms.Label
    Friend WithEvents pnlTrasm As System.Windows.Forms.Panel
    Friend WithEvents gbInizializza As System.Windows.Forms.GroupBox
    Friend WithEvents lblInit As System.Windows.Forms.Label
    Friend WithEvents lblVers As System.Windows.Forms.Label
    Friend WithEvents picCarConOK As System.Windows.Forms.PictureBox
    Friend WithEvents btn_Gest As System.Windows.Forms.Button
    Friend WithEvents btn_CCGest As System.Windows.Forms.Button
    Friend WithEvents btn_CCOK As System.Windows.Forms.Button
    Friend WithEvents btn_ZipOK As System.Windows.Forms.Button
    Friend WithEvents btn_ctrl1 As System.Windows.Forms.Button
    Friend WithEvents btn_Gest1 As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnEsci As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents picCarConTest As System.Windows.Forms.PictureBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents lblNomeFile As System.Windows.Forms.Label
    Friend WithEvents lblValida As System.Windows.Forms.Label
    Friend WithEvents picValidNo As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_V As System.Windows.Forms.Label
    Friend WithEvents lbl_P As System.Windows.Forms.Label
    Friend WithEvents lbl_C As System.Windows.Forms.Label
    Friend WithEvents lblControllo As System.Windows.Forms.Label
    ''' <summary>
    ''' Both file dialogs are owned by the form like the other controls. The shown Dispose releases
    ''' only the components container and the base form.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents gbScelta As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSfoglia As System.Windows.Forms.Button
    Friend WithEvents txtNomeFile As System.Windows.Forms.TextBox
    Friend WithEvents lblPrelievo As System.Windows.Forms.Label
    Friend WithEvents PicNomeFile As System.Windows.Forms.PictureBox
    Friend WithEvents btnContinua As System.Windows.Forms.Button
    Friend WithEvents picValidTest As System.Windows.Forms.PictureBox
    Friend WithEvents picValidOK As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' This is the last designer field. Adding or removing a control means changing both these
    ''' declarations and InitializeComponent, which must stay in step.
    ''' </summary>
    Friend WithEvents btn_V As System.Windows.Forms.Button

#End Region

End Class
