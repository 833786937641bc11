''' <summary>
''' Holds a single average daily pay figure for the PrevMarinara section and converts it to and from
''' an element of that name; zero stands for both a missing and an empty value.
''' </summary>
Public Class PrevMarinara

    Private m_RetrMediaGiornaliera As Integer


    Public Sub New()
        'niente
    End Sub
    ''' <summary>
    ''' Reads the RetrMediaGiornaliera child as an integer, or 0 when the child is missing; empty or
    ''' non-numeric text makes CInt fail, and the error is re-raised with "PrevMarinara: New--&gt;"
    ''' prefixed to its source.
    ''' </summary>
    Public Sub New(ByVal nodoXml As System.Xml.XmlNode)
        Try
            With nodoXml

                Dim nodoTmp As System.Xml.XmlNode = .SelectSingleNode("RetrMediaGiornaliera")
                If (Not nodoTmp Is Nothing) Then m_RetrMediaGiornaliera = CInt(nodoTmp.InnerText) Else m_RetrMediaGiornaliera = 0

            End With
        Catch ex As Exception
            Err.Raise(Err.Number, "PrevMarinara: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a PrevMarinara element owned by xmldoc but not attached to it, so the caller must
    ''' append it; a value of 0 yields an empty element, and reading that back gives 0 again.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Try
            Dim xmlnode As Xml.XmlNode = xmldoc.CreateNode(Xml.XmlNodeType.Element, "PrevMarinara", "")
            With xmlnode
                Dim xNodoFIGLIO As Xml.XmlNode
                If (m_RetrMediaGiornaliera <> 0) Then
                    xNodoFIGLIO = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "RetrMediaGiornaliera", ""), Nothing)
                    xNodoFIGLIO.InsertBefore(xmldoc.CreateTextNode(CStr(m_RetrMediaGiornaliera)), Nothing)
                    xNodoFIGLIO = Nothing
                End If

            End With
            Return xmlnode

        Catch ex As Exception
            Err.Raise(Err.Number, "PrevMarinara: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function
    Public Property RetrMediaGiornaliera() As Integer
        Get
            Return m_RetrMediaGiornaliera
        End Get
        Set(ByVal Value As Integer)
            m_RetrMediaGiornaliera = Value
        End Set
    End Property

End Class
