''' <summary>
''' Dazieri section with pensionable pay, severance pay, paid days and useful days, all integers,
''' read from and written to an element of that name.
''' </summary>
Public Class Dazieri

    Private m_RetribuzionePensionabile As Integer
    Private m_RetribuzioneTFR As Integer
    Private m_GiorniRetribuiti As Integer
    Private m_GiorniUtili As Integer

    Public Sub New()
        'niente
    End Sub
    ''' <summary>
    ''' Each of the four children is optional and defaults to 0 when missing; a child with empty or
    ''' non-numeric text makes CInt fail, and the error is re-raised with "Dazieri: New--&gt;"
    ''' prefixed to its source.
    ''' </summary>
    Public Sub New(ByVal nodoXml As System.Xml.XmlNode)
        Try
            With nodoXml

                Dim nodoTmp As System.Xml.XmlNode = .SelectSingleNode("RetribuzionePensionabile")
                If (Not nodoTmp Is Nothing) Then m_RetribuzionePensionabile = CInt(nodoTmp.InnerText) Else m_RetribuzionePensionabile = 0

                nodoTmp = .SelectSingleNode("RetribuzioneTFR")
                If (Not nodoTmp Is Nothing) Then m_RetribuzioneTFR = CInt(nodoTmp.InnerText) Else m_RetribuzioneTFR = 0

                nodoTmp = .SelectSingleNode("GiorniRetribuiti")
                If (Not nodoTmp Is Nothing) Then m_GiorniRetribuiti = CInt(nodoTmp.InnerText) Else m_GiorniRetribuiti = 0

                nodoTmp = .SelectSingleNode("GiorniUtili")
                If (Not nodoTmp Is Nothing) Then m_GiorniUtili = CInt(nodoTmp.InnerText) Else m_GiorniUtili = 0

            End With
        Catch ex As Exception
            Err.Raise(Err.Number, "Dazieri: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub
    ''' <summary>
    ''' Output order is fixed as RetribuzionePensionabile, RetribuzioneTFR, GiorniRetribuiti,
    ''' GiorniUtili; each child is appended at the end through InsertBefore with Nothing as
    ''' reference, and the finished element is returned unattached for the caller to place.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Try
            Dim xmlnode As Xml.XmlNode = xmldoc.CreateNode(Xml.XmlNodeType.Element, "Dazieri", "")
            With xmlnode
                Dim xNodoFIGLIO As Xml.XmlNode

                ' Pay amounts are written whenever they are non-zero, negatives included, so -150
                ' is written as the text "-150" and reads back as -150.
                If (m_RetribuzionePensionabile <> 0) Then
                    xNodoFIGLIO = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "RetribuzionePensionabile", ""), Nothing)
                    xNodoFIGLIO.InsertBefore(xmldoc.CreateTextNode(CStr(m_RetribuzionePensionabile)), Nothing)
                    xNodoFIGLIO = Nothing
                End If

                If (m_RetribuzioneTFR <> 0) Then
                    xNodoFIGLIO = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "RetribuzioneTFR", ""), Nothing)
                    xNodoFIGLIO.InsertBefore(xmldoc.CreateTextNode(CStr(m_RetribuzioneTFR)), Nothing)
                    xNodoFIGLIO = Nothing
                End If

                ' Day counts use > 0 instead of <> 0, so a negative count such as -3 is dropped
                ' and reads back as 0, while a negative pay amount comes back unchanged after a
                ' round trip.
                If (m_GiorniRetribuiti > 0) Then
                    xNodoFIGLIO = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "GiorniRetribuiti", ""), Nothing)
                    xNodoFIGLIO.InsertBefore(xmldoc.CreateTextNode(CStr(m_GiorniRetribuiti)), Nothing)
                    xNodoFIGLIO = Nothing
                End If

                ' GiorniUtili follows the same rule as GiorniRetribuiti, so 0 and negative useful
                ' days both produce no element.
                If (m_GiorniUtili > 0) Then
                    xNodoFIGLIO = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "GiorniUtili", ""), Nothing)
                    xNodoFIGLIO.InsertBefore(xmldoc.CreateTextNode(CStr(m_GiorniUtili)), Nothing)
                    xNodoFIGLIO = Nothing
                End If
            End With
            Return xmlnode

        Catch ex As Exception
            Err.Raise(Err.Number, "Dazieri: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function
    Public Property RetribuzionePensionabile() As Integer
        Get
            Return m_RetribuzionePensionabile
        End Get
        Set(ByVal Value As Integer)
            m_RetribuzionePensionabile = Value
        End Set
    End Property
    Public Property RetribuzioneTFR() As Integer
        Get
            Return m_RetribuzioneTFR
        End Get
        Set(ByVal Value As Integer)
            m_RetribuzioneTFR = Value
        End Set
    End Property
    Public Property GiorniRetribuiti() As Integer
        Get
            Return m_GiorniRetribuiti
        End Get
        Set(ByVal Value As Integer)
            m_GiorniRetribuiti = Value
        End Set
    End Property
    Public Property GiorniUtili() As Integer
        Get
            Return m_GiorniUtili
        End Get
        Set(ByVal Value As Integer)
            m_GiorniUtili = Value
        End Set
    End Property

End Class
