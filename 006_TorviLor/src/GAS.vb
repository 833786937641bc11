Imports System.Xml

''' <summary>
''' Holds one GAS section: four integer amounts and two optional sub-sections, PreavvisoGAS and
''' RiscattoGAS. An object is either built empty or read from an XML node, and Nodo turns it back
''' into XML.
''' </summary>
Public Class GAS
    Implements IDisposable

    ''' <summary>
    ''' A value of 0 stands for an absent element. The reading constructor stores 0 when a child is
    ''' missing, and Nodo writes only non-zero values, so a stored 0 and a missing element
    ''' round-trip the same way.
    ''' </summary>
    Private m_RetribuzionePensionabile As Integer
    Private m_Tredicesima As Integer
    Private m_GiorniRetribuiti As Integer
    Private m_GiorniUtili As Integer

    ''' <summary>
    ''' Each sub-section stays Nothing until the constructor reads it from XML or a caller first
    ''' touches it through the read-only properties below.
    ''' </summary>
    Private m_PreavvisoGAS As PreavvisoGAS
    Private m_RiscattoGAS As RiscattoGAS

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Looks up each child by its exact element name with SelectSingleNode, relative to nodoXml. A
    ''' missing child gives 0 or Nothing. Text is converted with CType, so a present child whose
    ''' text is empty or not a whole number raises an error, which the Catch re-raises.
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

                xmlNodeTmp = .SelectSingleNode("Tredicesima")
                If Not (xmlNodeTmp Is Nothing) Then
                    m_Tredicesima = CType(xmlNodeTmp.InnerText, Integer)
                Else
                    m_Tredicesima = 0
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

                ' The matched sub-section node goes to that class's own reading constructor, which
                ' reads its children relative to that node.
                xmlNodeTmp = .SelectSingleNode("PreavvisoGas")
                If Not (xmlNodeTmp Is Nothing) Then
                    m_PreavvisoGAS = New PreavvisoGAS(xmlNodeTmp)
                Else
                    m_PreavvisoGAS = Nothing
                End If

                xmlNodeTmp = .SelectSingleNode("RiscattoGas")
                If Not (xmlNodeTmp Is Nothing) Then
                    m_RiscattoGAS = New RiscattoGAS(xmlNodeTmp)
                Else
                    m_RiscattoGAS = Nothing
                End If


            End With
        Catch ex As Exception
            ' Re-raises with the same number and description but adds a prefix to the source. A
            ' failure inside a sub-section therefore reports a source like "GAS:
            ' New-->PreavvisoGAS: New-->" followed by the original source.
            Err.Raise(Err.Number, "GAS: New-->" + Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub


    ''' <summary>
    ''' Returns a detached GAS element created in xmldoc, and the caller must append it. Because
    ''' InsertBefore with a Nothing reference appends at the end, the children come out in the fixed
    ''' order of the blocks below.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Try
            Nodo = xmldoc.CreateNode(XmlNodeType.Element, "GAS", "")
            With Nodo
                Dim xmlNodeLeaf As XmlNode
                With Nodo
                    ' The test is <> 0, so negative values are written too and only zero is left
                    ' out.
                    If m_RetribuzionePensionabile <> 0 Then
                        xmlNodeLeaf = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "RetribuzionePensionabile", ""), Nothing)
                        xmlNodeLeaf.InsertBefore(xmldoc.CreateTextNode(CType(m_RetribuzionePensionabile, String)), Nothing)
                        xmlNodeLeaf = Nothing
                    End If

                    If m_Tredicesima <> 0 Then
                        xmlNodeLeaf = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Tredicesima", ""), Nothing)
                        xmlNodeLeaf.InsertBefore(xmldoc.CreateTextNode(CType(m_Tredicesima, String)), Nothing)
                        xmlNodeLeaf = Nothing
                    End If

                    If m_GiorniRetribuiti <> 0 Then
                        xmlNodeLeaf = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniRetribuiti", ""), Nothing)
                        xmlNodeLeaf.InsertBefore(xmldoc.CreateTextNode(CType(m_GiorniRetribuiti, String)), Nothing)
                        xmlNodeLeaf = Nothing
                    End If

                    If m_GiorniUtili <> 0 Then
                        xmlNodeLeaf = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniUtili", ""), Nothing)
                        xmlNodeLeaf.InsertBefore(xmldoc.CreateTextNode(CType(m_GiorniUtili, String)), Nothing)
                        xmlNodeLeaf = Nothing
                    End If
                    ' A sub-section is appended only if its own Nodo produced at least one child.
                    ' An empty object created by the property getters therefore adds nothing to
                    ' the output.
                    If Not (m_PreavvisoGAS Is Nothing) Then
                        xmlNodeLeaf = m_PreavvisoGAS.Nodo(xmldoc)
                        If xmlNodeLeaf.ChildNodes.Count > 0 Then .AppendChild(xmlNodeLeaf)
                    End If
                    If Not (m_RiscattoGAS Is Nothing) Then
                        xmlNodeLeaf = m_RiscattoGAS.Nodo(xmldoc)
                        If xmlNodeLeaf.ChildNodes.Count > 0 Then .AppendChild(xmlNodeLeaf)
                    End If
                End With
            End With
        Catch ex As Exception
            Err.Raise(Err.Number, "GAS: Nodo-->" + Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function


    ''' <summary>
    ''' Creates an empty PreavvisoGAS on first access, so callers can set its fields without a null
    ''' check. Being read-only, the property cannot replace or clear the instance.
    ''' </summary>
    Public ReadOnly Property PreavvisoGAS() As PreavvisoGAS
        Get
            If m_PreavvisoGAS Is Nothing Then
                m_PreavvisoGAS = New PreavvisoGAS
            End If
            Return m_PreavvisoGAS
        End Get
    End Property

    ''' <summary>
    ''' Creates an empty RiscattoGAS on first access, in the same way as PreavvisoGAS. If its fields
    ''' are left at zero or empty, Nodo drops it.
    ''' </summary>
    Public ReadOnly Property RiscattoGAS() As RiscattoGAS
        Get
            If m_RiscattoGAS Is Nothing Then
                m_RiscattoGAS = New RiscattoGAS
            End If
            Return m_RiscattoGAS
        End Get
    End Property

    ''' <summary>
    ''' Plain accessors with no range check, so the non-zero tests in Nodo are the only filter on
    ''' output.
    ''' </summary>
    Public Property RetribuzionePensionabile() As Integer
        Get
            RetribuzionePensionabile = m_RetribuzionePensionabile
        End Get
        Set(ByVal Value As Integer)
            m_RetribuzionePensionabile = Value
        End Set
    End Property

    Public Property Tredicesima() As Integer
        Get
            Tredicesima = m_Tredicesima
        End Get
        Set(ByVal Value As Integer)
            m_Tredicesima = Value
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

    ''' <summary>
    ''' Only drops the sub-section references. A later call to either property recreates an empty
    ''' sub-section.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not (m_PreavvisoGAS Is Nothing) Then
            m_PreavvisoGAS = Nothing
        End If
        If Not (m_RiscattoGAS Is Nothing) Then
            m_RiscattoGAS = Nothing
        End If
    End Sub

End Class
