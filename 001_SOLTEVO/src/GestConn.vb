Imports System.Xml
Imports System.Xml.XPath
Imports System.IO

''' <summary>
''' Modal dialog that edits proxy settings kept in an XML file: Display loads the file into the text
''' boxes, the buttons save, keep or delete it, and the caller reads Continua and Password once
''' ShowDialog returns.
''' </summary>
Public Class GestConn

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Becomes True only when OK saves the file without error; Ritorno and Connessione diretta both
    ''' leave it False.
    ''' </summary>
    Private m_bContinua As Boolean = False
    Private m_UserName As String
    ''' <summary>
    ''' Taken from the password box on OK but never written by SalvaFile, so it lives only in memory
    ''' and reaches the caller through the Password property.
    ''' </summary>
    Private m_Password As String
    Private m_Domain As String

    Private m_NomeServer As String
    Private m_NumeroPorta As String


    Private m_nomeFileConn As String
    ''' <summary>
    ''' When True, the password box is hidden, the messages change and btnOK_Click skips the
    ''' user/password pairing check.
    ''' </summary>
    Private m_bDaUtility As Boolean

    ''' <summary>
    ''' Fills the form from NomeFile if it exists, sets the mode, then blocks in ShowDialog until a
    ''' button handler closes the form.
    ''' </summary>
    Public Function Display(ByVal NomeFile As String, Optional ByVal DaUtility As Boolean = False) As Boolean

        m_bDaUtility = DaUtility
        m_nomeFileConn = NomeFile

        If m_bDaUtility Then
            Label2.Visible = False
            txtPassWord.Visible = False
            lblUtente.Text = "(**) Se necessario immettere Utente e Dominio attraverso i quali si accede alla rete locale "
            txtMsg.Text = "   Attenzione:" & vbCrLf
            txtMsg.Text &= "   impostare i parametri di collegamento solo se l'accesso agli archivi dell'LANDERIO da questa " & vbCrLf
            txtMsg.Text &= "   stazione di lavoro non è riuscito e si accede ad Internet tramite Server Proxy."
        Else
            lblUtente.Text = "(**) Se necessario immettere Utente, Password  e Dominio attraverso i quali si accede alla rete locale "
            txtMsg.Text = "   Attenzione:" & vbCrLf
            txtMsg.Text &= "   L'accesso agli archivi dell'LANDERIO da questa stazione di lavoro non è riuscito." & vbCrLf
            txtMsg.Text &= "   Attivare la connessione  o, se collegati ad un Server, impostare i parametri di collegamento: "
        End If

        lblServer.Text = "(*) I dati sono rilevabili accedendo ad Internet/Strumenti/Opzioni Internet  -- Connessione  --  Impostazioni Lan"

        ' Only an existing file shows Connessione diretta, since that button deletes the file.
        If System.IO.File.Exists(m_nomeFileConn) Then
            If Not m_bDaUtility Then
                txtMsg.Text = vbCrLf & "  Impostazione o modifica dei parametri di collegamento per l'accesso agli archivi dell'LANDERIO" & vbCrLf
                txtPassWord.Focus()
            End If
            btnRipristina.Visible = True
            Dim doc As XPathDocument = New XPathDocument(m_nomeFileConn)
            Dim nav As XPathNavigator = doc.CreateNavigator()
            ' Compile a standard XPath expression
            Dim expr As XPathExpression
            ' The file must have a root element named Connessione, as SalvaFile writes it; any
            ' other root leaves the iterator empty and the fields unchanged.
            expr = nav.Compile("/Connessione")
            Dim iterator As XPathNodeIterator = nav.Select(expr)

            ' Iterate on the node set 
            If iterator.Count > 0 Then
                With iterator
                    .MoveNext()
                    Dim nome As String
                    ' The loop reads the children by name from the first, whatever their order.
                    ' Unknown element names are skipped.
                    .Current.MoveToFirstChild()
                    Do
                        nome = .Current.Name
                        Select Case nome
                            Case "Utente"
                                m_UserName = .Current.Value
                            Case "Dominio"
                                m_Domain = .Current.Value
                            Case "NomeServer"
                                m_NomeServer = .Current.Value
                            Case "NumeroPorta"
                                m_NumeroPorta = .Current.Value
                        End Select
                    Loop While .Current.MoveToNext()
                End With
            End If

            txtUtente.Text = m_UserName
            txtDominio.Text = m_Domain
            txtServer.Text = m_NomeServer
            txtPorta.Text = m_NumeroPorta

        Else
            btnRipristina.Visible = False
        End If

        ' Enables OK from the values just loaded, before the user edits anything.
        ImpostaOk()
        If Not m_bDaUtility Then
            ' With a user name already stored, focus starts on the password box, because the
            ' password is the only value not kept in the file.
            If Not txtUtente.Text = "" Then
                ' non se il tecnico accede oltre alla impostazione dei dati di connessione
                ' al registry ha valorizzato anche 
                ' il nome utente per l'accesso al server
                For i As Integer = 0 To Me.Panel2.Controls.Count - 1
                    Try
                        If Panel2.Controls(i).Name Is "txtPassWord" Then
                            Me.ActiveControl = Panel2.Controls(i)
                            Exit For
                        End If
                    Catch ex As Exception

                    End Try
                Next 'i
            End If
        End If
        ' Returns only after btnEsci, btnOK or btnRipristina calls Close, or the window is
        ' closed.
        Me.ShowDialog()
    End Function

    ''' <summary>
    ''' OK is disabled only when user, domain, server and port are all empty, and the password is
    ''' ignored. For example, port "8080" with everything else empty enables it.
    ''' </summary>
    Private Sub ImpostaOk()
        If txtUtente.Text = "" And txtDominio.Text = "" And txtServer.Text = "" And txtPorta.Text = "" Then
            btnOK.Enabled = False
        Else
            btnOK.Enabled = True
        End If
    End Sub


    Public ReadOnly Property Continua() As Boolean
        Get
            Continua = m_bContinua
        End Get
    End Property


    Public ReadOnly Property Password() As String
        Get
            Password = m_Password
        End Get
    End Property

    ''' <summary>
    ''' Writes a new document with an ISO-8859-1 declaration and the four values under Connessione,
    ''' replacing any existing file. On failure it clears all fields, shows the error with the
    ''' source prefixed "GestConn:SalvaFile--&gt;" and returns False.
    ''' </summary>
    Private Function SalvaFile() As Boolean
        Dim ret As Boolean = False
        Try
            Dim doc As XmlDocument = New XmlDocument()
            With doc
                .InsertAfter(.CreateXmlDeclaration("1.0", "ISO-8859-1", ""), Nothing)
            End With
            Dim nodeRoot As XmlNode = doc.CreateNode(XmlNodeType.Element, "Connessione", "")
            With nodeRoot
                ' InsertBefore with a Nothing reference appends the node at the end, so the
                ' children keep the order Utente, Dominio, NomeServer, NumeroPorta.
                With .InsertBefore(doc.CreateNode(XmlNodeType.Element, "Utente", ""), Nothing)
                    .InsertBefore(doc.CreateTextNode(m_UserName), Nothing)
                End With
                With .InsertBefore(doc.CreateNode(XmlNodeType.Element, "Dominio", ""), Nothing)
                    .InsertBefore(doc.CreateTextNode(m_Domain), Nothing)
                End With
                With .InsertBefore(doc.CreateNode(XmlNodeType.Element, "NomeServer", ""), Nothing)
                    .InsertBefore(doc.CreateTextNode(m_NomeServer), Nothing)
                End With
                With .InsertBefore(doc.CreateNode(XmlNodeType.Element, "NumeroPorta", ""), Nothing)
                    .InsertBefore(doc.CreateTextNode(m_NumeroPorta), Nothing)
                End With
            End With
            With doc
                .AppendChild(nodeRoot)
            End With
            doc.Save(m_nomeFileConn)
            ret = True
        Catch ex As Exception
            m_UserName = ""
            m_Domain = ""
            m_NomeServer = ""
            m_NumeroPorta = ""
            m_Password = ""
            ret = False
            MsgBox("GestConn:SalvaFile-->" & Err.Source & " " & Err.Description, MsgBoxStyle.Critical)
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Each box recomputes the OK state when it loses focus, so typing in a box takes effect only
    ''' after leaving it.
    ''' </summary>
    Private Sub txtUtente_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtUtente.Validating
        ImpostaOk()
    End Sub

    Private Sub txtDominio_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDominio.Validating
        ImpostaOk()
    End Sub

    Private Sub txtPassWord_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPassWord.Validating
        ImpostaOk()
    End Sub

    Private Sub txtPorta_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPorta.Validating
        ImpostaOk()
    End Sub

    Private Sub txtServer_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtServer.Validating
        ImpostaOk()
    End Sub

    ''' <summary>
    ''' Closes without touching the file, and Continua stays False.
    ''' </summary>
    Private Sub btnEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsci.Click
        m_bContinua = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' In normal mode, user and password must be both filled or both empty. For example, user
    ''' "mario" with an empty password stops at the first message and the form stays open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim bProsegui As Boolean = True
        If Not m_bDaUtility Then
            If Not txtUtente.Text = "" AndAlso txtPassWord.Text = "" Then
                MsgBox("Password non valorizzata")
                bProsegui = False
            End If
            If bProsegui Then
                If txtUtente.Text = "" AndAlso Not txtPassWord.Text = "" Then
                    MsgBox("Utente non valorizzato")
                    bProsegui = False
                End If
            End If
        End If
        If bProsegui Then
            m_UserName = txtUtente.Text
            m_Domain = txtDominio.Text
            m_NomeServer = txtServer.Text
            m_NumeroPorta = txtPorta.Text
            m_Password = txtPassWord.Text
            ' The five fields are copied before the save because SalvaFile writes from them, not
            ' from the text boxes.
            m_bContinua = SalvaFile()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Removing the file means the next Display finds no proxy settings and hides this button.
    ''' Continua stays False because nothing was saved.
    ''' </summary>
    Private Sub btnRipristina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRipristina.Click
        If System.IO.File.Exists(m_nomeFileConn) Then
            System.IO.File.Delete(m_nomeFileConn)
        End If
        m_bContinua = False
        Me.Close()
    End Sub

End Class
