Imports System.Xml

''' <summary>
''' Groups the severance-pay destination and the monthly severance data under a GestioneTFR element;
''' each part is optional and stays Nothing until it is read from XML or touched through its
''' property.
''' </summary>
Public Class GestioneTFR
	Implements IDisposable

	Private m_MeseTFR As MeseTFR
    Private m_DestinazioneTFR As DestinazioneTFR

    Public Sub New()
    End Sub

    ''' <summary>
    ''' A missing DestinazioneTFR or MeseTFR child leaves its field Nothing, which Nodo and the
    ''' PresentiDati checks treat as no data.
    ''' </summary>
    Public Sub New(ByVal nodoXml As XmlNode)
        Dim Nodo As XmlNode
        With nodoXml
            Nodo = .SelectSingleNode("DestinazioneTFR")
            If Not Nodo Is Nothing Then
                m_DestinazioneTFR = New DestinazioneTFR(Nodo)
            Else
                m_DestinazioneTFR = Nothing
            End If
            Nodo = .SelectSingleNode("MeseTFR")
            If Not Nodo Is Nothing Then
                m_MeseTFR = New MeseTFR(Nodo)
            Else
                m_MeseTFR = Nothing
            End If
        End With
    End Sub


#Region "-- Creazione/Lettura del documento xml"
    ''' <summary>
    ''' A part is emitted only when its own PresentiDati is true and its element has children, with
    ''' DestinazioneTFR first; when neither qualifies, the returned GestioneTFR element is empty,
    ''' and the caller still decides whether to append it.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Dim nodo1 As XmlNode
        nodo1 = xmldoc.CreateNode(XmlNodeType.Element, "GestioneTFR", "")
        With nodo1
            Dim Nodo2 As XmlNode
            If Not m_DestinazioneTFR Is Nothing Then
                If m_DestinazioneTFR.PresentiDati Then
                    Nodo2 = m_DestinazioneTFR.Nodo(xmldoc)
                    If Nodo2.ChildNodes.Count > 0 Then
                        .AppendChild(Nodo2)
                    End If
                End If
            End If
            If Not m_MeseTFR Is Nothing Then
                If m_MeseTFR.PresentiDati Then
                    Nodo2 = m_MeseTFR.Nodo(xmldoc)
                    If Nodo2.ChildNodes.Count > 0 Then
                        .AppendChild(Nodo2)
                    End If
                End If
            End If
        End With
        Return nodo1
    End Function
#End Region


    ''' <summary>
    ''' True when either part holds data; Or does not short-circuit, so both checks always run, and
    ''' they only read state.
    ''' </summary>
    Public Function PresentiDati() As Boolean
        'S:10/08/2012:Seq.195484.Gestione TFR Attachoc trasferimento LANDERIO
        Dim blnPresDati As Boolean = False
        If PresentiDatiDestinazioneTFR() Or PresentiDatiMeseTFR() Then
            blnPresDati = True
        End If
        Return blnPresDati
    End Function

    Public Function PresentiDatiDestinazioneTFR() As Boolean
        'S:10/08/2012:Seq.195484.Gestione TFR Attachoc trasferimento LANDERIO
        Dim blnPresDati As Boolean = False
        If Not m_DestinazioneTFR Is Nothing Then
            If m_DestinazioneTFR.PresentiDati Then
                blnPresDati = True
            End If
        End If
        Return blnPresDati
    End Function

    Public Function PresentiDatiMeseTFR() As Boolean
        'S:10/08/2012:Seq.195484.Gestione TFR Attachoc trasferimento LANDERIO
        Dim blnPresDati As Boolean = False
        If Not m_MeseTFR Is Nothing Then
            If m_MeseTFR.PresentiDati Then
                blnPresDati = True
            End If
        End If
        Return blnPresDati
    End Function

#Region "-- Public Properties di classe"
	''' <summary>
	''' Creates an empty DestinazioneTFR on first access so callers can set values without a null
	''' check; merely reading the property makes the field non-Nothing, but Nodo still skips the
	''' part until its PresentiDati reports data.
	''' </summary>
	Public ReadOnly Property DestinazioneTFR() As DestinazioneTFR
		Get
			If m_DestinazioneTFR Is Nothing Then
                m_DestinazioneTFR = New DestinazioneTFR
			End If
            Return (m_DestinazioneTFR)
        End Get
	End Property

	''' <summary>
	''' Created lazily in the same way as DestinazioneTFR and filtered by Nodo in the same way.
	''' </summary>
	Public ReadOnly Property MeseTFR() As MeseTFR
		Get
			If m_MeseTFR Is Nothing Then
				m_MeseTFR = New MeseTFR
			End If
			Return (m_MeseTFR)
		End Get
    End Property
#End Region

    ''' <summary>
    ''' Only drops the references and does not dispose the children; a later property access
    ''' recreates empty parts.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_DestinazioneTFR Is Nothing Then
            m_DestinazioneTFR = Nothing
        End If
        If Not m_MeseTFR Is Nothing Then
            m_MeseTFR = Nothing
        End If
    End Sub

End Class
