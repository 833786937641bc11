Imports System.Xml
''' <summary>
''' Holds four whole-number amounts for a RetribuzioneUltimoGiorno element. A missing child element
''' and an explicit 0 both load as 0, so once loaded the two cases cannot be told apart.
''' </summary>
Public Class RetribuzioneUltimoGiorno
#Region "Definizione Variabili membro"
    Private m_Retribuzione177 As Int32
    Private m_IndennitaIntegrSpec As Int32
    Private m_Ventiquattresimi As Int32
    Private m_Benefici336 As Int32
#End Region

#Region "Costruttori e metodi"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reads each field from the first direct child of nodoXml with the matching name. Assigning
    ''' the text to Int32 converts it implicitly, so non-numeric text raises an error that reaches
    ''' the Catch. A missing child leaves the field at 0.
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
                    ' Assigning Nothing to an Int32 stores 0, the same value that an explicit "0"
                    ' in the XML would give.
                    m_Retribuzione177 = Nothing
                End If

                'IndennitaIntegrSpec
                el = .SelectSingleNode("IndennitaIntegrSpec")
                If Not el Is Nothing Then
                    m_IndennitaIntegrSpec = el.InnerText
                Else
                    m_IndennitaIntegrSpec = Nothing
                End If
                'Ventiquattresimi
                el = .SelectSingleNode("Ventiquattresimi")
                If Not el Is Nothing Then
                    m_Ventiquattresimi = el.InnerText
                Else
                    m_Ventiquattresimi = Nothing
                End If
                'Benefici336
                el = .SelectSingleNode("Benefici336")
                If Not el Is Nothing Then
                    m_Benefici336 = el.InnerText
                Else
                    m_Benefici336 = Nothing
                End If
            End With
        Catch ex As Exception
            ' Rethrows the caught error with its number and description unchanged, and prefixes
            ' the source with "RetribuzioneUltimoGiorno: New-->" so the failing class and method
            ' show in the chain.
            Err.Raise(Err.Number, "RetribuzioneUltimoGiorno: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub


    ''' <summary>
    ''' Builds a RetribuzioneUltimoGiorno element created through xmldoc but not inserted into it,
    ''' so the caller must attach the returned node. InsertBefore with a Nothing reference node
    ''' appends at the end, so children follow the order of the statements below.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Try
            Dim root As XmlNode
            Dim nodoRetribuzione177, nodoIndennitaIntegrSpec, nodoVentiquattresimi, nodoBenefici336 As XmlNode
            root = xmldoc.CreateNode(XmlNodeType.Element, "RetribuzioneUltimoGiorno", "")
            With root
                ' Comparing an Int32 with Nothing compares it with 0, so any nonzero value is
                ' written, negative ones included. For example, -5 gives
                ' <Retribuzione177>-5</Retribuzione177>.
                If m_Retribuzione177 <> Nothing Then
                    nodoRetribuzione177 = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Retribuzione177", ""), Nothing)
                    nodoRetribuzione177.InsertBefore(xmldoc.CreateTextNode(m_Retribuzione177), Nothing)
                    nodoRetribuzione177 = Nothing
                End If
                ' IndennitaIntegrSpec is written with no condition, even when it is 0, so the
                ' output always contains at least this child.
                nodoIndennitaIntegrSpec = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "IndennitaIntegrSpec", ""), Nothing)
                nodoIndennitaIntegrSpec.InsertBefore(xmldoc.CreateTextNode(m_IndennitaIntegrSpec), Nothing)
                nodoIndennitaIntegrSpec = Nothing
                ' These two tests use > 0 rather than <> Nothing, so both zero and negative values
                ' are left out. For example, Ventiquattresimi = -2 produces no element.
                If m_Ventiquattresimi > 0 Then
                    nodoVentiquattresimi = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Ventiquattresimi", ""), Nothing)
                    nodoVentiquattresimi.InsertBefore(xmldoc.CreateTextNode(m_Ventiquattresimi), Nothing)
                    nodoVentiquattresimi = Nothing
                End If

                If m_Benefici336 > 0 Then
                    nodoBenefici336 = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Benefici336", ""), Nothing)
                    nodoBenefici336.InsertBefore(xmldoc.CreateTextNode(m_Benefici336), Nothing)
                    nodoBenefici336 = Nothing
                End If
            End With

            Return root
        Catch ex As Exception
            ' Uses the same rethrow pattern as the constructor. Err.Raise throws, so no node is
            ' returned when a step fails.
            Err.Raise(Err.Number, "RetribuzioneUltimoGiorno: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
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

    Public Property IndennitaIntegrSpec() As Int32
        Get
            Return m_IndennitaIntegrSpec
        End Get
        Set(ByVal Value As Int32)
            m_IndennitaIntegrSpec = Value
        End Set
    End Property
    Public Property Ventiquattresimi() As Int32
        Get
            Return m_Ventiquattresimi
        End Get
        Set(ByVal Value As Int32)
            m_Ventiquattresimi = Value
        End Set
    End Property

    Public Property Benefici336() As Int32
        Get
            Return m_Benefici336
        End Get
        Set(ByVal Value As Int32)
            m_Benefici336 = Value
        End Set
    End Property

#End Region

End Class
