Imports System.Xml
''' <summary>
''' Holds six whole-number values for a Figurativi element. All six follow the same rule: 0 when
''' missing on read, and left out on write when 0.
''' </summary>
Public Class Figurativi
#Region "Definizione Variabili membro"
    Private m_Retribuzione177 As Int32
    Private m_GiorniRetribuitiFS As Int32
    Private m_GiorniUtili As Int32
    Private m_Tredicesima As Int32
    Private m_CompetenzeAccessorie As Int32
    Private m_IndennitaIntegrSpec As Int32
#End Region

#Region "Costruttori e metodi"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reads each of the six values from the first direct child element of the same name. Assigning
    ''' the text converts it to Int32, so the first non-numeric value aborts construction through
    ''' the Catch.
    ''' </summary>
    Sub New(ByVal nodoXml As XmlNode)

        Try
            Dim el As XmlNode
            With nodoXml
                'Retribuzione177
                el = .SelectSingleNode("Retribuzione177")
                If Not el Is Nothing Then
                    m_Retribuzione177 = el.InnerText
                Else
                    ' A missing element stores 0, so it cannot be distinguished from an element
                    ' whose text is "0".
                    m_Retribuzione177 = Nothing
                End If

                'GiorniRetribuitiFS
                el = .SelectSingleNode("GiorniRetribuitiFS")
                If Not el Is Nothing Then
                    m_GiorniRetribuitiFS = el.InnerText
                Else
                    m_GiorniRetribuitiFS = Nothing
                End If
                'GiorniUtili
                el = .SelectSingleNode("GiorniUtili")
                If Not el Is Nothing Then
                    m_GiorniUtili = el.InnerText
                Else
                    m_GiorniUtili = Nothing
                End If
                'Tredicesima
                el = .SelectSingleNode("Tredicesima")
                If Not el Is Nothing Then
                    m_Tredicesima = el.InnerText
                Else
                    m_Tredicesima = Nothing
                End If
                'CompetenzeAccessorie
                el = .SelectSingleNode("CompetenzeAccessorie")
                If Not el Is Nothing Then
                    m_CompetenzeAccessorie = el.InnerText
                Else
                    m_CompetenzeAccessorie = Nothing
                End If
                'IndennitaIntegrSpec
                el = .SelectSingleNode("IndennitaIntegrSpec")
                If Not el Is Nothing Then
                    m_IndennitaIntegrSpec = el.InnerText
                Else
                    m_IndennitaIntegrSpec = Nothing
                End If
            End With
        Catch ex As Exception
            ' Rethrows with "Figurativi: New-->" prepended to the source, so the error chain names
            ' this constructor.
            Err.Raise(Err.Number, "Figurativi: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub


    ''' <summary>
    ''' Produces a Figurativi element created through xmldoc but not appended to it, so the caller
    ''' attaches it. Each InsertBefore with a Nothing reference appends at the end, so children come
    ''' in statement order.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Try
            Dim root As XmlNode
            Dim nodoRetribuzione177, nodoGiorniRetribuitiFS, nodoGiorniUtili, nodoTredicesima, nodoCompetenzeAccessorie, nodoIndennitaIntegrSpec As XmlNode
            root = xmldoc.CreateNode(XmlNodeType.Element, "Figurativi", "")
            With root
                ' Every test here compares with 0, so negative values are written and zeros are
                ' dropped. For example, GiorniUtili 22 with Tredicesima 0 produces a GiorniUtili
                ' child but no Tredicesima child.
                If m_Retribuzione177 <> Nothing Then
                    nodoRetribuzione177 = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Retribuzione177", ""), Nothing)
                    nodoRetribuzione177.InsertBefore(xmldoc.CreateTextNode(m_Retribuzione177), Nothing)
                    nodoRetribuzione177 = Nothing
                End If
                ' With all six values at 0 the result is an empty <Figurativi/> element.
                If m_GiorniRetribuitiFS <> Nothing Then
                    nodoGiorniRetribuitiFS = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniRetribuitiFS", ""), Nothing)
                    nodoGiorniRetribuitiFS.InsertBefore(xmldoc.CreateTextNode(m_GiorniRetribuitiFS), Nothing)
                    nodoGiorniRetribuitiFS = Nothing
                End If
                If m_GiorniUtili <> Nothing Then
                    nodoGiorniUtili = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniUtili", ""), Nothing)
                    nodoGiorniUtili.InsertBefore(xmldoc.CreateTextNode(m_GiorniUtili), Nothing)
                    nodoGiorniUtili = Nothing
                End If
                If m_Tredicesima <> Nothing Then
                    nodoTredicesima = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Tredicesima", ""), Nothing)
                    nodoTredicesima.InsertBefore(xmldoc.CreateTextNode(m_Tredicesima), Nothing)
                    nodoTredicesima = Nothing
                End If
                If m_CompetenzeAccessorie <> Nothing Then
                    nodoCompetenzeAccessorie = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "CompetenzeAccessorie", ""), Nothing)
                    nodoCompetenzeAccessorie.InsertBefore(xmldoc.CreateTextNode(m_CompetenzeAccessorie), Nothing)
                    nodoCompetenzeAccessorie = Nothing
                End If
                ' IndennitaIntegrSpec is skipped here when it is 0, unlike
                ' RetribuzioneUltimoGiorno.Nodo, which always writes it.
                If m_IndennitaIntegrSpec <> Nothing Then
                    nodoIndennitaIntegrSpec = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "IndennitaIntegrSpec", ""), Nothing)
                    ' The Int32 is converted implicitly to its decimal text for CreateTextNode.
                    nodoIndennitaIntegrSpec.InsertBefore(xmldoc.CreateTextNode(m_IndennitaIntegrSpec), Nothing)
                    nodoIndennitaIntegrSpec = Nothing
                End If

            End With

            Return root
        Catch ex As Exception
            ' Err.Raise throws, so on failure the caller receives an error rather than a partly
            ' built node.
            Err.Raise(Err.Number, "Figurativi: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function
#End Region

#Region "Proprieta'"

    Public Property Retribuzione177() As Int32
        Get
            Return m_Retribuzione177
        End Get
        Set(ByVal Value As Int32)
            m_Retribuzione177 = Value
        End Set
    End Property


    Public Property GiorniRetribuitiFS() As Int32
        Get
            Return m_GiorniRetribuitiFS
        End Get
        Set(ByVal Value As Int32)
            m_GiorniRetribuitiFS = Value
        End Set
    End Property

    Public Property GiorniUtili() As Int32
        Get
            Return m_GiorniUtili
        End Get
        Set(ByVal Value As Int32)
            m_GiorniUtili = Value
        End Set
    End Property

    Public Property Tredicesima() As Int32
        Get
            Return m_Tredicesima
        End Get
        Set(ByVal Value As Int32)
            m_Tredicesima = Value
        End Set
    End Property

    Public Property CompetenzeAccessorie() As Int32
        Get
            Return m_CompetenzeAccessorie
        End Get
        Set(ByVal Value As Int32)
            m_CompetenzeAccessorie = Value
        End Set
    End Property


    Public Property IndennitaIntegrSpec() As Int32
        Get
            Return m_IndennitaIntegrSpec
        End Get
        Set(ByVal Value As Int32)
            m_IndennitaIntegrSpec = Value
        End Set
    End Property
#End Region

End Class
