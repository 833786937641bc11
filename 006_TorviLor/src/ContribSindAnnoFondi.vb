''' <summary>
''' One year's union contribution: the year is kept as the attribute Anno and the pensionable pay
''' amount as a child element.
''' </summary>
Public Class ContribSindAnnoFondi

    Private m_Anno As Integer
    Private m_RetribuzionePensionabile As Integer

    Public Sub New()
        'niente
    End Sub
    Public Sub New(ByVal nodoXml As System.Xml.XmlNode)
        Try
            With nodoXml
                Dim nodoTMP As System.Xml.XmlNode

                ' The "@Anno" path selects the attribute of that name on the node itself, not a
                ' child element; its text goes through CInt, and a missing attribute gives 0.
                nodoTMP = .SelectSingleNode("@Anno")
                If (Not nodoTMP Is Nothing) Then m_Anno = CInt(nodoTMP.InnerText) Else m_Anno = 0

                nodoTMP = .SelectSingleNode("RetribuzionePensionabile")
                If (Not nodoTMP Is Nothing) Then m_RetribuzionePensionabile = CInt(nodoTMP.InnerText) Else m_RetribuzionePensionabile = 0

            End With
        Catch ex As Exception
            Err.Raise(Err.Number, "ContribSindAnnoFondi: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a ContribSindAnnoFondi element; a year of 0 leaves out the attribute and a pay of 0
    ''' leaves out the child, so an instance made with New() and never filled yields a bare empty
    ''' element that FondiAnte95.Nodo still appends.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Try
            Dim xmlnode As Xml.XmlNode = xmldoc.CreateNode(Xml.XmlNodeType.Element, "ContribSindAnnoFondi", "")
            With xmlnode
                'Attributo
                Dim xAttrib As Xml.XmlAttribute
                If (m_Anno <> 0) Then
                    ' The attribute node is created through CreateNode and cast to XmlAttribute so
                    ' it can go into the Attributes collection; its value is then set by inserting
                    ' a text child.
                    xAttrib = .Attributes.Append(CType(xmldoc.CreateNode(Xml.XmlNodeType.Attribute, "Anno", ""), Xml.XmlAttribute))
                    xAttrib.InsertBefore(xmldoc.CreateTextNode(CStr(m_Anno)), Nothing)
                    xAttrib = Nothing
                End If

                Dim xNodoFIGLIO As Xml.XmlNode

                If (m_RetribuzionePensionabile <> 0) AndAlso (m_RetribuzionePensionabile <> 0) Then
                    xNodoFIGLIO = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "RetribuzionePensionabile", ""), Nothing)
                    xNodoFIGLIO.InsertBefore(xmldoc.CreateTextNode(CStr(m_RetribuzionePensionabile)), Nothing)
                    xNodoFIGLIO = Nothing
                End If

            End With
            Return xmlnode

        Catch ex As Exception
            Err.Raise(Err.Number, "ContribSindAnnoFondi: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function


    Public Property Anno() As Integer
        Get
            Return m_Anno
        End Get
        Set(ByVal Value As Integer)
            m_Anno = Value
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
