Imports System.Xml

''' <summary>
''' One redeemed-period block: pensionable pay, a Dal/Al period kept as free text, redeemed days and
''' useful days. It is read and written with the same rules as the other sections.
''' </summary>
Public Class RiscattoGAS

    Private m_RetribuzionePensionabile As Integer
    ''' <summary>
    ''' Dal and Al hold the element text unchanged. Nothing here parses or checks a date, so any
    ''' format passes through in both directions.
    ''' </summary>
    Private m_Dal As String
    Private m_Al As String
    Private m_GiorniRiscattati As Integer
    Private m_GiorniUtili As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' A missing child gives 0 for integers and an empty string for Dal and Al. A conversion
    ''' failure is re-raised with "RiscattoGAS: New--&gt;" added to the front of the source.
    ''' </summary>
    Public Sub New(ByVal nodoXml As XmlNode)
        Try

            Dim xmlNodeTmp As XmlNode

            With nodoXml
                xmlNodeTmp = .SelectSingleNode("RetribuzionePensionabile")
                If Not (xmlNodeTmp Is Nothing) Then
                    m_RetribuzionePensionabile = CType(xmlNodeTmp.InnerText, Integer)
                Else
                    m_RetribuzionePensionabile = 0
                End If

                xmlNodeTmp = .SelectSingleNode("Dal")
                If Not (xmlNodeTmp Is Nothing) Then
                    ' A present but empty Dal element yields an empty string, which Nodo then
                    ' treats as absent and does not write back.
                    m_Dal = xmlNodeTmp.InnerText
                Else
                    m_Dal = ""
                End If

                xmlNodeTmp = .SelectSingleNode("Al")
                If Not (xmlNodeTmp Is Nothing) Then
                    m_Al = xmlNodeTmp.InnerText
                Else
                    m_Al = ""
                End If

                xmlNodeTmp = .SelectSingleNode("GiorniRiscattati")
                If Not (xmlNodeTmp Is Nothing) Then
                    m_GiorniRiscattati = CType(xmlNodeTmp.InnerText, Integer)
                Else
                    m_GiorniRiscattati = 0
                End If

                xmlNodeTmp = .SelectSingleNode("GiorniUtili")
                If Not (xmlNodeTmp Is Nothing) Then
                    m_GiorniUtili = CType(xmlNodeTmp.InnerText, Integer)
                Else
                    m_GiorniUtili = 0
                End If


            End With
        Catch ex As Exception
            Err.Raise(Err.Number, "RiscattoGAS: New-->" + Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub


    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Try
            ' Returns a detached RiscattoGAS element whose children follow the order of the blocks
            ' below. If every value is left out, GAS.Nodo skips it.
            Nodo = xmldoc.CreateNode(XmlNodeType.Element, "RiscattoGAS", "")
            With Nodo
                Dim xmlNodeLeaf As XmlNode
                With Nodo
                    ' Pensionable pay is written whenever it is non-zero, negative values
                    ' included.
                    If m_RetribuzionePensionabile <> 0 Then
                        xmlNodeLeaf = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "RetribuzionePensionabile", ""), Nothing)
                        xmlNodeLeaf.InsertBefore(xmldoc.CreateTextNode(CType(m_RetribuzionePensionabile, String)), Nothing)
                        xmlNodeLeaf = Nothing
                    End If

                    ' VB string comparison treats Nothing as equal to "". A Dal never set after
                    ' the parameterless constructor is therefore left out, just like an empty one.
                    If m_Dal <> "" Then
                        xmlNodeLeaf = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Dal", ""), Nothing)
                        xmlNodeLeaf.InsertBefore(xmldoc.CreateTextNode(m_Dal), Nothing)
                        xmlNodeLeaf = Nothing
                    End If

                    If m_Al <> "" Then
                        xmlNodeLeaf = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Al", ""), Nothing)
                        xmlNodeLeaf.InsertBefore(xmldoc.CreateTextNode(m_Al), Nothing)
                        xmlNodeLeaf = Nothing
                    End If

                    ' Redeemed days are written whenever they are non-zero, negative values
                    ' included.
                    If m_GiorniRiscattati <> 0 Then
                        xmlNodeLeaf = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniRiscattati", ""), Nothing)
                        xmlNodeLeaf.InsertBefore(xmldoc.CreateTextNode(CType(m_GiorniRiscattati, String)), Nothing)
                        xmlNodeLeaf = Nothing
                    End If

                    ' Useful days are written only when positive, as in PreavvisoGAS. Zero and
                    ' negative values both disappear on output.
                    If m_GiorniUtili > 0 Then
                        xmlNodeLeaf = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniUtili", ""), Nothing)
                        xmlNodeLeaf.InsertBefore(xmldoc.CreateTextNode(CType(m_GiorniUtili, String)), Nothing)
                        xmlNodeLeaf = Nothing
                    End If
                End With
            End With
        Catch ex As Exception
            ' Re-raises with "RiscattoGAS: Nodo-->" added to the front of the source.
            Err.Raise(Err.Number, "RiscattoGAS: Nodo-->" + Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function


    Public Property RetribuzionePensionabile() As Integer
        Get
            RetribuzionePensionabile = m_RetribuzionePensionabile
        End Get
        Set(ByVal Value As Integer)
            m_RetribuzionePensionabile = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts any string, including Nothing. Nodo writes it verbatim unless it compares equal to
    ''' "".
    ''' </summary>
    Public Property Dal() As String
        Get
            Dal = m_Dal
        End Get
        Set(ByVal Value As String)
            m_Dal = Value
        End Set
    End Property

    Public Property Al() As String
        Get
            Al = m_Al
        End Get
        Set(ByVal Value As String)
            m_Al = Value
        End Set
    End Property

    Public Property GiorniRiscattati() As Integer
        Get
            GiorniRiscattati = m_GiorniRiscattati
        End Get
        Set(ByVal Value As Integer)
            m_GiorniRiscattati = Value
        End Set
    End Property

    Public Property GiorniUtili() As Integer
        Get
            GiorniUtili = m_GiorniUtili
        End Get
        Set(ByVal Value As Integer)
            m_GiorniUtili = Value
        End Set
    End Property

End Class
