Imports System.Xml

''' <summary>
''' One notice-period block holding pensionable pay, paid days and useful days. GAS reads it from
''' XML and writes it back with the same missing-means-zero rule.
''' </summary>
Public Class PreavvisoGAS


    Private m_RetribuzionePensionabile As Integer
    Private m_GiorniRetribuiti As Integer
    Private m_GiorniUtili As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' A missing child defaults to 0. Empty or non-numeric text fails in CType and is re-raised
    ''' with "PreavvisoGAS: New--&gt;" added to the front of the source.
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

                xmlNodeTmp = .SelectSingleNode("GiorniRetribuiti")
                If Not (xmlNodeTmp Is Nothing) Then
                    m_GiorniRetribuiti = CType(xmlNodeTmp.InnerText, Integer)
                Else
                    m_GiorniRetribuiti = 0
                End If

                xmlNodeTmp = .SelectSingleNode("GiorniUtili")
                If Not (xmlNodeTmp Is Nothing) Then
                    m_GiorniUtili = CType(xmlNodeTmp.InnerText, Integer)
                Else
                    m_GiorniUtili = 0
                End If

            End With
        Catch ex As Exception
            Err.Raise(Err.Number, "PreavvisoGAS: New-->" + Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub


    ''' <summary>
    ''' Returns a detached PreavvisoGAS element. When all three values are left out it has no
    ''' children, and GAS.Nodo then does not append it.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Try
            Nodo = xmldoc.CreateNode(XmlNodeType.Element, "PreavvisoGAS", "")
            With Nodo
                Dim xmlNodeLeaf As XmlNode
                With Nodo
                    ' Pay and paid days are written whenever they are non-zero, negative values
                    ' included.
                    If m_RetribuzionePensionabile <> 0 Then
                        xmlNodeLeaf = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "RetribuzionePensionabile", ""), Nothing)
                        xmlNodeLeaf.InsertBefore(xmldoc.CreateTextNode(CType(m_RetribuzionePensionabile, String)), Nothing)
                        xmlNodeLeaf = Nothing
                    End If

                    If m_GiorniRetribuiti <> 0 Then
                        xmlNodeLeaf = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniRetribuiti", ""), Nothing)
                        xmlNodeLeaf.InsertBefore(xmldoc.CreateTextNode(CType(m_GiorniRetribuiti, String)), Nothing)
                        xmlNodeLeaf = Nothing
                    End If

                    ' Useful days use a stricter test: only positive values are written. For
                    ' example, -3 is dropped and reads back as 0.
                    If m_GiorniUtili > 0 Then
                        xmlNodeLeaf = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniUtili", ""), Nothing)
                        xmlNodeLeaf.InsertBefore(xmldoc.CreateTextNode(CType(m_GiorniUtili, String)), Nothing)
                        xmlNodeLeaf = Nothing
                    End If
                End With
            End With
        Catch ex As Exception
            ' Uses the same source-prefix chain as the constructor, starting with "PreavvisoGAS:
            ' Nodo-->".
            Err.Raise(Err.Number, "PreavvisoGAS: Nodo-->" + Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function



    ''' <summary>
    ''' Plain accessors with no range check. The write tests in Nodo decide what reaches the XML.
    ''' </summary>
    Public Property RetribuzionePensionabile() As Integer
        Get
            RetribuzionePensionabile = m_RetribuzionePensionabile
        End Get
        Set(ByVal Value As Integer)
            m_RetribuzionePensionabile = Value
        End Set
    End Property

    Public Property GiorniRetribuiti() As Integer
        Get
            GiorniRetribuiti = m_GiorniRetribuiti
        End Get
        Set(ByVal Value As Integer)
            m_GiorniRetribuiti = Value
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
