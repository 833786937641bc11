Imports System.Xml

Public Class DatiParticolari : Implements IDisposable

    ' Dichiarazione delle variabili
#Region " Variabili "
    ''' <summary>
    ''' Each optional single-valued part is Nothing when absent from the XML. Its property creates
    ''' an empty instance on first read, and Nodo writes it only when the node it builds has
    ''' children.
    ''' </summary>
    Private m_Preavviso As Preavviso
    Private m_Bonus As Bonus
    ''' <summary>
    ''' Nodo takes every item of this list as a Partita and writes them inside one Estero element,
    ''' so items added through RaccEstero must be Partita.
    ''' </summary>
    Private m_Estero As ArrayList
    Private m_ContribAtipica As ContribAtipica
    ''' <summary>
    ''' Holds ContribSindAnno items. The ContribSindacalisti wrapper element is not stored; Nodo
    ''' rebuilds it only when the list is not empty.
    ''' </summary>
    Private m_RaccContribSindAnno As ArrayList
    Private m_ContrattoRiallineamento As ContrattoRiallineamento
    Private m_LavDomicilio As LavDomicilio
    Private m_FondiSpeciali As FondiSpeciali
    Private m_DispIntermittenti As DispIntermittenti

#End Region

    ''' <summary>
    ''' Leaves every field Nothing; each property creates its part on demand.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reads the children of nodoXml by name, so their order in the input does not matter. Each
    ''' part parses its own node, and any error comes back through the Catch with a prefixed Source.
    ''' </summary>
    Public Sub New(ByVal nodoXml As XmlNode)
        Dim nodoLetto As XmlNode
        Try
            With nodoXml
                ' lettura del preavviso (facoltativo)
                nodoLetto = .SelectSingleNode("Preavviso")
                If Not (nodoLetto Is Nothing) Then
                    m_Preavviso = New Preavviso(nodoLetto)
                Else
                    m_Preavviso = Nothing
                End If

                ' letura del bonus (facoltativo)
                nodoLetto = .SelectSingleNode("Bonus")
                If Not (nodoLetto Is Nothing) Then
                    m_Bonus = New Bonus(nodoLetto)
                Else
                    m_Bonus = Nothing
                End If

                ' letura degli emolumenti all'estero (facoltativo)
                nodoLetto = .SelectSingleNode("Estero")
                If Not (nodoLetto Is Nothing) Then
                    ' The whole Estero element is parsed at once and kept as the item list that
                    ' Nodo later writes one by one.
                    m_Estero = New Estero(nodoLetto)
                Else
                    m_Estero = Nothing
                End If

                ' letura della contribuzione atipica (facoltativo)
                nodoLetto = .SelectSingleNode("ContribAtipica")
                If Not (nodoLetto Is Nothing) Then
                    m_ContribAtipica = New ContribAtipica(nodoLetto)
                Else
                    m_ContribAtipica = Nothing
                End If

                ' letura della contribuzione sindacalisti (facoltativo)
                Dim RaccNodi As XmlNodeList = .SelectNodes("ContribSindacalisti/ContribSindAnno")
                ' Created even when nothing matches, so after this constructor the list is empty
                ' rather than Nothing.
                m_RaccContribSindAnno = New ArrayList
                For Each nodoLetto In RaccNodi
                    m_RaccContribSindAnno.Add(New ContribSindAnno(nodoLetto))
                Next

                ' letura dei dati di riallineamento (facoltativo)
                nodoLetto = .SelectSingleNode("ContrattoRiallineamento")
                If Not (nodoLetto Is Nothing) Then
                    m_ContrattoRiallineamento = New ContrattoRiallineamento(nodoLetto)
                Else
                    m_ContrattoRiallineamento = Nothing
                End If

                ' letura dei dati lavoro a domicilio (facoltativo)
                nodoLetto = .SelectSingleNode("LavDomicilio")
                If Not (nodoLetto Is Nothing) Then
                    m_LavDomicilio = New LavDomicilio(nodoLetto)
                Else
                    m_LavDomicilio = Nothing
                End If

                ' letura dei dati intermittenti (facoltativo)
                nodoLetto = .SelectSingleNode("DispIntermittenti")
                If Not (nodoLetto Is Nothing) Then
                    m_DispIntermittenti = New DispIntermittenti(nodoLetto)
                Else
                    m_DispIntermittenti = Nothing
                End If

                ' letura dei fondi speciali (facoltativo)
                nodoLetto = .SelectSingleNode("FondiSpeciali")
                If Not (nodoLetto Is Nothing) Then
                    m_FondiSpeciali = New FondiSpeciali(nodoLetto)
                Else
                    m_FondiSpeciali = Nothing
                End If
            End With
        Catch ex As Exception
            ' Prefixes the Source with "DatiParticolari: New-->" and keeps number and description,
            ' so DatiRetributivi adds its own prefix in front.
            Err.Raise(Err.Number, "DatiParticolari: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub

    ''' <summary>
    ''' Builds an unattached DatiParticolari element and appends the parts in the fixed order below.
    ''' A part whose element has no children is dropped, so the result can itself be childless, and
    ''' DatiRetributivi.Nodo then omits it.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Try
            ' creazione del nodo padre
            Nodo = xmldoc.CreateNode(XmlNodeType.Element, "DatiParticolari", "")
            Dim nodopadre As XmlNode = Nodo

            ' creazione del preavviso (facoltativo)
            If Not m_Preavviso Is Nothing Then
                Dim nodoPreav As XmlNode = m_Preavviso.Nodo(xmldoc)
                ' The part always builds its element, but only one with content is kept. An empty
                ' Preavviso from the property leaves no trace in the output.
                If nodoPreav.ChildNodes.Count > 0 Then nodopadre.AppendChild(nodoPreav)
            End If

            ' creazione del bonus (facoltativo)
            If Not m_Bonus Is Nothing Then
                Dim nodoBonus As XmlNode = m_Bonus.Nodo(xmldoc)
                If nodoBonus.ChildNodes.Count > 0 Then nodopadre.AppendChild(nodoBonus)
            End If

            ' creazione dell'estero (facoltativo)
            If Not m_Estero Is Nothing Then
                ' An empty list writes nothing rather than an empty Estero element. For example,
                ' two Partita items give one Estero element with two children.
                If m_Estero.Count > 0 Then
                    Dim nodoEst As XmlNode = xmldoc.CreateNode(XmlNodeType.Element, "Estero", "")
                    With nodoEst
                        Dim oRetrPart As Partita
                        For Each oRetrPart In m_Estero
                            .AppendChild(oRetrPart.Nodo(xmldoc))
                        Next
                    End With
                    nodopadre.AppendChild(nodoEst)
                End If
            End If

            ' creazione della contribuzione atipica (facoltativo)
            If Not m_ContribAtipica Is Nothing Then
                Dim nodoContribAtip As XmlNode = m_ContribAtipica.Nodo(xmldoc)
                If nodoContribAtip.ChildNodes.Count > 0 Then nodopadre.AppendChild(nodoContribAtip)
            End If

            ' creazione della contribuzione sindacalisti (facoltativo)
            If Not m_RaccContribSindAnno Is Nothing Then
                If m_RaccContribSindAnno.Count > 0 Then
                    ' The wrapper is created here because the constructor read through it without
                    ' keeping it. Three ContribSindAnno items give one ContribSindacalisti with
                    ' three children.
                    Dim nodoContribSind As XmlNode = xmldoc.CreateNode(XmlNodeType.Element, "ContribSindacalisti", "")
                    With nodoContribSind
                        Dim oContribSindAnno As ContribSindAnno
                        For Each oContribSindAnno In m_RaccContribSindAnno
                            .AppendChild(oContribSindAnno.Nodo(xmldoc))
                        Next
                    End With
                    nodopadre.AppendChild(nodoContribSind)
                End If
            End If

            ' creazione dei dati di riallineamento (facoltativo)
            If Not m_ContrattoRiallineamento Is Nothing Then
                Dim nodoContrRiallin As XmlNode = m_ContrattoRiallineamento.Nodo(xmldoc)
                If nodoContrRiallin.ChildNodes.Count > 0 Then nodopadre.AppendChild(nodoContrRiallin)
            End If

            ' creazione dei dati per lavoro a domicilio (facoltativo)
            If Not m_LavDomicilio Is Nothing Then
                Dim nodoDomic As XmlNode = m_LavDomicilio.Nodo(xmldoc)
                If nodoDomic.ChildNodes.Count > 0 Then nodopadre.AppendChild(nodoDomic)
            End If

            ' creazione dei dati intermittenti (facoltativo)
            If Not m_DispIntermittenti Is Nothing Then
                Dim nodoDisp As XmlNode = m_DispIntermittenti.Nodo(xmldoc)
                If nodoDisp.ChildNodes.Count > 0 Then nodopadre.AppendChild(nodoDisp)
            End If

            ' creazione del fondo speciale (facoltativo)
            If Not m_FondiSpeciali Is Nothing Then
                Dim nodoFondiSpec As XmlNode = m_FondiSpeciali.Nodo(xmldoc)
                If nodoFondiSpec.ChildNodes.Count > 0 Then nodopadre.AppendChild(nodoFondiSpec)
            End If

            nodopadre = Nothing
            ' Returns the element built above. The caller decides whether to attach it, based on
            ' its child count.
            Return Nodo
        Catch ex As Exception
            ' Same Source prefixing as in the constructor, with "Nodo" in place of "New".
            Err.Raise(Err.Number, "DatiParticolari: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function

    ' Dichiarazione delle proprietà
#Region " Preavviso "
    Public ReadOnly Property Preavviso() As Preavviso
        Get
            If m_Preavviso Is Nothing Then
                m_Preavviso = New Preavviso
            End If
            Return m_Preavviso
        End Get
    End Property
#End Region
#Region " Bonus "
    Public ReadOnly Property Bonus() As Bonus
        Get
            If m_Bonus Is Nothing Then
                m_Bonus = New Bonus
            End If
            Return m_Bonus
        End Get
    End Property
#End Region
#Region " ContribAtipica "
    Public ReadOnly Property ContribAtipica() As ContribAtipica
        Get
            If m_ContribAtipica Is Nothing Then
                m_ContribAtipica = New ContribAtipica
            End If
            Return m_ContribAtipica
        End Get
    End Property
#End Region
#Region " Estero "
    ' Proprietà RaccEstero ritornata in base al tipo di contribuzione all'estero
    Public ReadOnly Property RaccEstero(ByVal TipoContribEstero As String) As Partita
        Get
            If m_Estero Is Nothing Then Return Nothing
            ' Returns the first Partita whose TipoContribuzioneEstero equals the given string, or
            ' Nothing. The repeated check after the loop covers a loop that ended on the last,
            ' non-matching item.
            Dim oRetrPart As Partita
            For Each oRetrPart In m_Estero
                If oRetrPart.TipoContribuzioneEstero = TipoContribEstero Then Exit For
            Next
            If Not oRetrPart Is Nothing AndAlso oRetrPart.TipoContribuzioneEstero = TipoContribEstero Then
                Return oRetrPart
            Else
                Return Nothing
            End If
        End Get
    End Property

    ' Proprietà Estero ritornata in base all'indice
    Public ReadOnly Property RaccEstero(ByVal index As Integer) As Partita
        Get
            If m_Estero Is Nothing Then Return Nothing
            ' Valid indexes run from 0 to Count - 1; anything else returns Nothing.
            If index <= m_Estero.Count - 1 And index >= 0 Then
                Return CType(m_Estero(index), Partita)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property RaccEstero() As ArrayList
        Get
            ' Unlike the collections of DatiRetributivi, this creates an empty list with no seeded
            ' item.
            If m_Estero Is Nothing Then
                m_Estero = New ArrayList
            End If
            Return m_Estero
        End Get
    End Property

#End Region
#Region " ContribSindAnno "
    ' Proprietà RaccContribSindAnno ritornata in base all'anno
    Public ReadOnly Property RaccContribSindAnno(ByVal Anno As String) As ContribSindAnno
        Get
            If m_RaccContribSindAnno Is Nothing Then Return Nothing
            ' Converts the year with CDbl before comparing, so a non-numeric string raises instead
            ' of returning Nothing. As in the other lookups, the check after the loop rejects a
            ' last item that did not match.
            Dim oContribSindAnno As ContribSindAnno
            For Each oContribSindAnno In m_RaccContribSindAnno
                If oContribSindAnno.Anno = CDbl(Anno) Then Exit For
            Next
            If Not oContribSindAnno Is Nothing AndAlso oContribSindAnno.Anno = CDbl(Anno) Then
                Return oContribSindAnno
            Else
                Return Nothing
            End If
        End Get
    End Property

    ' Proprietà RaccContribSindAnno ritornata in base all'indice
    Public ReadOnly Property RaccContribSindAnno(ByVal index As Integer) As ContribSindAnno
        Get
            If m_RaccContribSindAnno Is Nothing Then Return Nothing
            If index <= m_RaccContribSindAnno.Count - 1 And index >= 0 Then
                Return CType(m_RaccContribSindAnno(index), ContribSindAnno)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property RaccContribSindAnno() As ArrayList
        Get
            ' Creates an empty list with no seeded item. Items added here are written under a
            ' ContribSindacalisti wrapper.
            If m_RaccContribSindAnno Is Nothing Then
                m_RaccContribSindAnno = New ArrayList
            End If
            Return m_RaccContribSindAnno
        End Get
    End Property
#End Region
#Region " ContrattoRiallineamento "
    Public ReadOnly Property ContrattoRiallineamento() As ContrattoRiallineamento
        Get
            ' Creates an empty ContrattoRiallineamento on first read. LavDomicilio,
            ' DispIntermittenti and FondiSpeciali below follow the same pattern, so none of these
            ' properties returns Nothing.
            If m_ContrattoRiallineamento Is Nothing Then
                m_ContrattoRiallineamento = New ContrattoRiallineamento
            End If
            Return m_ContrattoRiallineamento
        End Get
    End Property
#End Region
#Region " LavDomicilio "
    Public ReadOnly Property LavDomicilio() As LavDomicilio
        Get
            If m_LavDomicilio Is Nothing Then
                m_LavDomicilio = New LavDomicilio
            End If
            Return m_LavDomicilio
        End Get
    End Property
#End Region
#Region " DispIntermittenti "
    Public ReadOnly Property DispIntermittenti() As DispIntermittenti
        Get
            If m_DispIntermittenti Is Nothing Then
                m_DispIntermittenti = New DispIntermittenti
            End If
            Return m_DispIntermittenti
        End Get
    End Property
#End Region
#Region " FondiSpeciali "
    Public ReadOnly Property FondiSpeciali() As FondiSpeciali
        Get
            If m_FondiSpeciali Is Nothing Then
                m_FondiSpeciali = New FondiSpeciali
            End If
            Return m_FondiSpeciali
        End Get
    End Property
#End Region
#Region " Dispose "
    ''' <summary>
    ''' Only LavDomicilio and FondiSpeciali get Dispose called; the other parts are released by
    ''' dropping the references. The sindacalisti list is cleared first, which also empties it for a
    ''' caller holding it from RaccContribSindAnno. The Estero list is dropped without clearing, so
    ''' such a holder keeps its items. Afterwards the properties recreate empty parts on demand.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Preavviso Is Nothing Then
            m_Preavviso = Nothing
        End If
        If Not m_Bonus Is Nothing Then
            m_Bonus = Nothing
        End If
        If Not m_Estero Is Nothing Then
            m_Estero = Nothing
        End If
        If Not m_ContribAtipica Is Nothing Then
            m_ContribAtipica = Nothing
        End If
        If Not m_RaccContribSindAnno Is Nothing Then
            m_RaccContribSindAnno.Clear()
            m_RaccContribSindAnno = Nothing
        End If
        If Not m_ContrattoRiallineamento Is Nothing Then
            m_ContrattoRiallineamento = Nothing
        End If
        If Not m_LavDomicilio Is Nothing Then
            m_LavDomicilio.Dispose()
            m_LavDomicilio = Nothing
        End If
        If Not m_DispIntermittenti Is Nothing Then
            m_DispIntermittenti = Nothing
        End If
        If Not m_FondiSpeciali Is Nothing Then
            m_FondiSpeciali.Dispose()
            m_FondiSpeciali = Nothing
        End If
    End Sub
#End Region

End Class
