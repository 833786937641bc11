Imports System.Xml

''' <summary>
''' Holds the month's severance amounts kept by the state treasury, split into an optional
''' Contribuzione part and an optional Prestazione part.
''' </summary>
Public Class MeseTesoreria

	Private m_Contribuzione As Contribuzione
	Private m_Prestazione As Prestazione

#Region "-- Costruttori di classe"

	Public Sub New()
    End Sub

    ''' <summary>
    ''' A missing Contribuzione or Prestazione child leaves its field Nothing, and Nodo then skips
    ''' that part.
    ''' </summary>
    Public Sub New(ByVal nodoXml As XmlNode)
        Dim Nodo As XmlNode
        With nodoXml
            Nodo = .SelectSingleNode("Contribuzione")
            If Not Nodo Is Nothing Then
                m_Contribuzione = New Contribuzione(Nodo)
            Else
                m_Contribuzione = Nothing
            End If
            Nodo = .SelectSingleNode("Prestazione")
            If Not Nodo Is Nothing Then
                m_Prestazione = New Prestazione(Nodo)
            Else
                m_Prestazione = Nothing
            End If
        End With
    End Sub

#End Region


    ''' <summary>
    ''' Appends each part only if its element has child nodes, with Contribuzione first; this method
    ''' does not consult PresentiDati, so inclusion rests on what each part's own Nodo writes.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Dim nodo1 As XmlNode
        nodo1 = xmldoc.CreateNode(XmlNodeType.Element, "MeseTesoreria", "")
        With nodo1
            Dim Nodo2 As XmlNode
            If Not m_Contribuzione Is Nothing Then
                Nodo2 = m_Contribuzione.Nodo(xmldoc)
                If Nodo2.ChildNodes.Count > 0 Then
                    .AppendChild(Nodo2)
                End If
            End If
            If Not m_Prestazione Is Nothing Then
                Nodo2 = m_Prestazione.Nodo(xmldoc)
                If Nodo2.ChildNodes.Count > 0 Then
                    .AppendChild(Nodo2)
                End If
            End If
        End With
        Return nodo1
    End Function

#Region "-- Public Properties di classe"
    ''' <summary>
    ''' Created lazily, so a caller that only reads this property leaves an empty Contribuzione
    ''' behind, which Nodo drops if it writes no children.
    ''' </summary>
    Public ReadOnly Property Contribuzione() As Contribuzione
        Get
            If m_Contribuzione Is Nothing Then
                m_Contribuzione = New Contribuzione
            End If
            Return (m_Contribuzione)
        End Get
    End Property

    ''' <summary>
    ''' Created lazily on the same terms as Contribuzione.
    ''' </summary>
    Public ReadOnly Property Prestazione() As Prestazione
        Get
            If m_Prestazione Is Nothing Then
                m_Prestazione = New Prestazione
            End If
            Return (m_Prestazione)
        End Get
    End Property

#End Region

    Public Function PresentiDati() As Boolean
        'S:09/07/2012:Seq.194887.Gestione TFR LANDERIO
        Dim blnPresDati As Boolean = False
        'Contribuzione
        If Not m_Contribuzione Is Nothing Then
            ' For example, ImportoCorrente "" with ImportoPregresso "120" is enough to return
            ' true, and Prestazione is then never examined.
            If m_Contribuzione.ImportoCorrente <> "" Or m_Contribuzione.ImportoPregresso <> "" Then
                blnPresDati = True
            End If
        End If
        'Prestazione
        If Not blnPresDati Then
            If Not m_Prestazione Is Nothing Then
                ' Reached only when Contribuzione showed no amount; either the advance amount or
                ' the settlement amount being non-empty counts as data.
                If m_Prestazione.ImportoAnticipazione <> "" Or m_Prestazione.ImportoLiquidazione <> "" Then
                    blnPresDati = True
                End If
            End If
        End If
        Return blnPresDati
    End Function

End Class
