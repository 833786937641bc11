Imports System.Xml

''' <summary>
''' Holds the month's current and back severance amounts held by the LANDERIO fund, kept as text exactly
''' as read.
''' </summary>
Public Class MeseFondLANDERIO

#Region "-- Dichiarazione delle variabili"
    ''' <summary>
    ''' Nothing after the parameterless constructor; VB compares Nothing as equal to "", so Nodo
    ''' writes nothing for an amount never set.
    ''' </summary>
    Private m_ImportoCorrente As String
    Private m_ImportoPregresso As String

#End Region

#Region "-- Costruttore di classe"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' A missing child becomes "", which Nodo and MeseTFR.PresentiDati treat as no amount.
    ''' </summary>
    Public Sub New(ByVal nodoXML As XmlNode)
        Dim Nodo As XmlNode
        With nodoXML
            Nodo = .SelectSingleNode("ImportoCorrente")
            If Not Nodo Is Nothing Then
                m_ImportoCorrente = Nodo.InnerText
            Else
                m_ImportoCorrente = ""
            End If
            Nodo = .SelectSingleNode("ImportoPregresso")
            If Not Nodo Is Nothing Then
                m_ImportoPregresso = Nodo.InnerText
            Else
                m_ImportoPregresso = ""
            End If
        End With
    End Sub

#End Region

#Region "-- Creazione/Lettura del documento xml"
    ''' <summary>
    ''' Writes ImportoCorrente then ImportoPregresso, each only when non-empty and untrimmed, so " "
    ''' is emitted as is; the element name must stay MeseFONDINPS, because MeseTFR selects that name
    ''' when reading.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Dim nodo1 As XmlNode
        nodo1 = xmldoc.CreateNode(XmlNodeType.Element, "MeseFONDINPS", "")
        With nodo1
            Dim Nodo2 As XmlNode
            Dim Nodo3 As XmlNode
            If m_ImportoCorrente <> "" Then
                Nodo3 = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "ImportoCorrente", ""), Nothing)
                Nodo3.InsertBefore(xmldoc.CreateTextNode(m_ImportoCorrente), Nothing)
                Nodo3 = Nothing
            End If
            If m_ImportoPregresso <> "" Then
                Nodo2 = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "ImportoPregresso", ""), Nothing)
                Nodo2.InsertBefore(xmldoc.CreateTextNode(m_ImportoPregresso), Nothing)
                Nodo2 = Nothing
            End If
        End With
        Return nodo1
    End Function

#End Region

#Region "-- Public Properties di classe"
    Public Property ImportoCorrente() As String
        Get
            Return (m_ImportoCorrente)
        End Get

        Set(ByVal Value As String)
            'S:05/08/2013:Seq.204415.Denuncia UNIEMENS mese TFR errata
            m_ImportoCorrente = Value
        End Set
    End Property

    Public Property ImportoPregresso() As String
        Get
            Return (m_ImportoPregresso)
        End Get

        Set(ByVal Value As String)
            'S:05/08/2013:Seq.204415.Denuncia UNIEMENS mese TFR errata
            m_ImportoPregresso = Value
        End Set
    End Property

#End Region

End Class
