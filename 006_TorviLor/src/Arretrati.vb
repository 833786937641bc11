''' <summary>
''' Back-pay block holding a period, given by Dal and Al as free text, and the pensionable pay for
''' that period.
''' </summary>
Public Class Arretrati

    Private m_Dal As String
    Private m_Al As String
    Private m_RetribuzionePensionabile As Integer

    Public Sub New()
        'niente
    End Sub
    ''' <summary>
    ''' Dal and Al are taken as plain strings, and missing ones become ""; only
    ''' RetribuzionePensionabile goes through CInt, so only it can fail on bad text, and that
    ''' failure is re-raised with "Arretrati: New--&gt;" prefixed.
    ''' </summary>
    Public Sub New(ByVal nodoXml As System.Xml.XmlNode)
        Try
            With nodoXml

                Dim nodoTmp As System.Xml.XmlNode = .SelectSingleNode("Dal")
                If (Not nodoTmp Is Nothing) Then m_Dal = nodoTmp.InnerText Else m_Dal = ""

                nodoTmp = .SelectSingleNode("Al")
                If (Not nodoTmp Is Nothing) Then m_Al = nodoTmp.InnerText Else m_Al = ""

                nodoTmp = .SelectSingleNode("RetribuzionePensionabile")
                If (Not nodoTmp Is Nothing) Then m_RetribuzionePensionabile = CInt(nodoTmp.InnerText) Else m_RetribuzionePensionabile = 0

            End With
        Catch ex As Exception
            Err.Raise(Err.Number, "Arretrati: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub
    ''' <summary>
    ''' Children go in the order Dal, Al, RetribuzionePensionabile, and each is left out when empty
    ''' or 0; with all three unset the element has no children, and FondiAnte95.Nodo then leaves it
    ''' out.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Try
            Dim xmlnode As Xml.XmlNode = xmldoc.CreateNode(Xml.XmlNodeType.Element, "Arretrati", "")
            With xmlnode
                Dim xNodoFIGLIO As Xml.XmlNode

                ' m_Dal is Nothing on an instance built with New() and never set; VB string
                ' comparison treats Nothing as equal to "", so the element is skipped and
                ' CreateTextNode is never reached with Nothing.
                If (m_Dal <> "") Then
                    xNodoFIGLIO = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "Dal", ""), Nothing)
                    xNodoFIGLIO.InsertBefore(xmldoc.CreateTextNode(m_Dal), Nothing)
                    xNodoFIGLIO = Nothing
                End If

                ' The same Nothing-as-empty rule applies to m_Al, so a period with only a start
                ' date writes Dal alone.
                If (m_Al <> "") Then
                    xNodoFIGLIO = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "Al", ""), Nothing)
                    xNodoFIGLIO.InsertBefore(xmldoc.CreateTextNode(m_Al), Nothing)
                    xNodoFIGLIO = Nothing
                End If

                If (m_RetribuzionePensionabile <> 0) Then
                    xNodoFIGLIO = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "RetribuzionePensionabile", ""), Nothing)
                    xNodoFIGLIO.InsertBefore(xmldoc.CreateTextNode(CStr(m_RetribuzionePensionabile)), Nothing)
                    xNodoFIGLIO = Nothing
                End If

            End With
            Return xmlnode

        Catch ex As Exception
            Err.Raise(Err.Number, "Arretrati: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function
    ''' <summary>
    ''' No date format is checked when the value is set; whatever string is stored is written out as
    ''' it stands.
    ''' </summary>
    Public Property Dal() As String
        Get
            Return m_Dal
        End Get
        Set(ByVal Value As String)
            m_Dal = Value
        End Set
    End Property
    Public Property Al() As String
        Get
            Return m_Al
        End Get
        Set(ByVal Value As String)
            m_Al = Value
        End Set
    End Property

    Public Property RetribuzionePensionabile() As Integer
        Get
            Return m_RetribuzionePensionabile
        End Get
        Set(ByVal Value As Integer)
            m_RetribuzionePensionabile = Value
        End Set
    End Property

End Class
