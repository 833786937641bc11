Option Explicit On 


''' <summary>
''' Holds one postal code and municipal code pair together with the collaborators declared under it.
''' The list is written to and read from a ListaCollaboratori element whose children are CAP, ISTAT
''' and one Collaboratore element per collaborator.
''' </summary>
Public Class ListaCollaboratori
    Implements IDisposable

    Private m_CAP As String
    Private m_ISTAT As String
    Private m_Anno As Integer
    Private m_Mese As Integer
    ''' <summary>
    ''' Created by both constructors; it is Nothing only after Dispose, which QuantiCollaboratori
    ''' allows for.
    ''' </summary>
    Private m_RaccCollaboratori As ArrayList
    Private m_Stato As Integer  'stato record: 0 senza modifiche, 1 da inserire, 2 modificato, 3 da cancellare

    ''' <summary>
    ''' Starts with an empty collaborator list and Stato at 0. A Nodo call before any collaborator
    ''' is added writes only the Stato attribute, CAP and ISTAT, because QuantiCollaboratori returns 0.
    ''' </summary>
    Public Sub New(ByVal cap As String, ByVal istat As String, ByVal Anno As Integer, ByVal Mese As Integer)
        m_CAP = cap
        m_ISTAT = istat
        m_Anno = Anno
        m_Mese = Mese
        m_RaccCollaboratori = New ArrayList
    End Sub

    ''' <summary>
    ''' Rebuilds the list from an element written by Nodo. Child elements are found by name, so
    ''' their order in the input does not matter.
    ''' </summary>
    Public Sub New(ByVal nodoXml As Xml.XmlNode)
        Dim xmlNodi As Xml.XmlNodeList
        Dim nodoFiglio As Xml.XmlNode

        Try
            With nodoXml
                'stato record
                nodoFiglio = .SelectSingleNode("@Stato")
                ' A missing Stato attribute, for example on XML written by Nodo with conStato
                ' False, means 0. A non-numeric value makes CInt throw, and the Catch below
                ' re-raises it.
                If Not nodoFiglio Is Nothing Then
                    m_Stato = CInt(nodoFiglio.InnerText)
                Else
                    m_Stato = 0
                End If

                ' CAP and ISTAT are required. If either element is missing, SelectSingleNode
                ' returns Nothing, InnerText throws, and the error is re-raised with this
                ' constructor named in its source.
                m_CAP = .SelectSingleNode("CAP").InnerText
                m_ISTAT = .SelectSingleNode("ISTAT").InnerText

                ' SelectNodes returns an empty list rather than Nothing when nothing matches.
                ' After this constructor the collection therefore always exists, even with zero
                ' collaborators.
                xmlNodi = .SelectNodes("Collaboratore")

                If Not xmlNodi Is Nothing Then
                    m_RaccCollaboratori = New ArrayList

                    ' Each Collaboratore element becomes its own object, in document order, so
                    ' collection index 0 is the first element in the XML.
                    For Each nodo As Xml.XmlNode In xmlNodi
                        Me.m_RaccCollaboratori.Add(New Collaboratore(nodo))
                    Next
                End If

            End With
        Catch e As Exception
            ' Re-raises the same error number and description and prefixes the source with this
            ' class and method. Errors from nested constructors build a chain such as
            ' "ListaCollaboratori: New-->Collaboratore: New-->...".
            Err.Raise(Err.Number, "ListaCollaboratori: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub

    Public Property CAP() As String
        Get
            Return m_CAP
        End Get
        Set(ByVal Value As String)
            m_CAP = Value
        End Set
    End Property

    Public Property ISTAT() As String
        Get
            Return m_ISTAT
        End Get
        Set(ByVal Value As String)
            m_ISTAT = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the collaborator at index. If the lookup throws, for example with index 5 on a list
    ''' of two, it creates an empty Collaboratore, appends it at the end (position 2 here, not 5)
    ''' and returns that.
    ''' </summary>
    Public Function Collaboratore(ByVal index As Integer) As Collaboratore
        Try
            Return CType(m_RaccCollaboratori.Item(index), Collaboratore)
        Catch
            ' The new empty collaborator has no CFCollaboratore. Nodo skips it unless the caller
            ' sets a fiscal code on the returned object.
            Collaboratore = New Collaboratore()
            m_RaccCollaboratori.Add(Collaboratore)
        End Try
    End Function

    ''' <summary>
    ''' Hands out the live list, not a copy, so adds and removals made by callers show up in
    ''' QuantiCollaboratori and in the next Nodo output.
    ''' </summary>
    Public ReadOnly Property RaccCollaboratori() As ArrayList
        Get
            Return m_RaccCollaboratori
        End Get
    End Property

    'restituisce il nodo xml che riassume i dati
    Public Function Nodo(ByVal xmldoc As Xml.XmlDocument, Optional ByVal conStato As Boolean = True) As Xml.XmlNode
        ' InsertBefore with Nothing as the reference node appends. Children therefore appear in
        ' statement order: CAP, ISTAT, then the collaborators.
        Try
            'crea il nodo testata
            Nodo = xmldoc.CreateNode(Xml.XmlNodeType.Element, "ListaCollaboratori", "")
            With Nodo
                ' With conStato False, no Stato attribute is written here or on any child
                ' collaborator. Reading that XML back gives Stato 0 on every object.
                If conStato Then
                    With .Attributes.Append(xmldoc.CreateNode(Xml.XmlNodeType.Attribute, "Stato", ""))
                        .InsertBefore(xmldoc.CreateTextNode(CStr(m_Stato)), Nothing)
                    End With
                End If
                With .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "CAP", ""), Nothing)
                    .InsertBefore(xmldoc.CreateTextNode(m_CAP), Nothing)
                End With
                With .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "ISTAT", ""), Nothing)
                    .InsertBefore(xmldoc.CreateTextNode(m_ISTAT), Nothing)
                End With
            End With

            ' QuantiCollaboratori returns 0 when the list is Nothing, so the loop never touches a
            ' missing collection.
            If Me.QuantiCollaboratori > 0 Then
                For Each ColItem As Collaboratore In m_RaccCollaboratori
                    ' A collaborator without a fiscal code is left out of the XML. VB string
                    ' comparison treats Nothing as "", so collaborators never given a code are
                    ' skipped as well.
                    If ColItem.CFCollaboratore <> "" Then
                        Nodo.AppendChild(ColItem.Nodo(xmldoc, conStato))
                    End If
                Next
            End If

        Catch e As Exception
            Err.Raise(Err.Number, "ListaCollaboratori: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function

    ''' <summary>
    ''' Holds the record state described at m_Stato. It is written as the Stato attribute when Nodo
    ''' is called with conStato True.
    ''' </summary>
    Public Property Stato() As Integer
        Get
            Return m_Stato
        End Get
        Set(ByVal Value As Integer)
            m_Stato = Value
        End Set
    End Property

    ''' <summary>
    ''' Reports 0 both when the list has not been created and when it has been released by Dispose.
    ''' </summary>
    Public ReadOnly Property QuantiCollaboratori() As Integer
        Get
            If m_RaccCollaboratori Is Nothing Then
                Return 0
            Else
                Return m_RaccCollaboratori.Count
            End If
        End Get
    End Property

    '-------------------------------------------------------------------------------------
    '   routine di terminazione
    '-------------------------------------------------------------------------------------
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Empties and drops the collection. Afterwards QuantiCollaboratori is 0 and Nodo writes
        ' only the header elements.
        If Not m_RaccCollaboratori Is Nothing Then
            m_RaccCollaboratori.Clear()
            m_RaccCollaboratori = Nothing
        End If
    End Sub


End Class

''' <summary>
''' One collaborator's declaration line: identity, contract data, taxable amount, rate, period,
''' incentives and codes. It is read from and written to a Collaboratore element, and every field is
''' optional in both directions.
''' </summary>
Public Class Collaboratore
    Implements IDisposable

    Private m_Stato As Integer 'stato record: 0 senza modifiche, 1 da inserire, 2 modificato, 3 da cancellare

    Private m_CFCollaboratore As String
    Private m_Cognome As String
    Private m_Nome As String

    Private m_TipoRapporto As String           'CO, CM, OC, ...
    Private m_CodiceAttivita As String         '6 numerici
    Private m_Imponibile As Integer             'importo in lire senza decimali
    Private m_Aliquota As Integer              'intera senza decimali (1420 per indicare 14,20%)
    Private m_AltraAss As String
    Private m_Dal As String                     'data
    Private m_Al As String                     'data
    ''' <summary>
    ''' Each item is an Agevolazione, written as a repeated Agevolazione child element after Al and
    ''' before CodCalamita.
    ''' </summary>
    Private m_RaccAgevolazioni As ArrayList
    Private m_CodCalamita As String
    Private m_CodCertificazione As String
    Private m_CodiceComune As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets only fiscal code, contract type and rate. The other strings stay Nothing, and Nodo
    ''' omits them because Nothing compares equal to "".
    ''' </summary>
    Public Sub New(ByVal CFCollaboratore As String, ByVal TipoRapporto As String, ByVal Aliquota As Integer)
        m_CFCollaboratore = CFCollaboratore
        m_TipoRapporto = TipoRapporto
        m_Aliquota = Aliquota
    End Sub

    ''' <summary>
    ''' Each optional element, if missing, becomes "" for strings or 0 for numbers. These are the
    ''' same values for which Nodo writes nothing, so a read followed by a write gives back the same
    ''' set of elements.
    ''' </summary>
    Public Sub New(ByVal nodoXml As Xml.XmlNode)
        Dim xmlNodi As Xml.XmlNodeList
        Dim nodoFiglio As Xml.XmlNode

        Try
            With nodoXml
                'stato record
                nodoFiglio = .SelectSingleNode("@Stato")
                If Not nodoFiglio Is Nothing Then
                    m_Stato = CInt(nodoFiglio.InnerText)
                Else
                    m_Stato = 0
                End If

                nodoFiglio = .SelectSingleNode("CFCollaboratore")
                If Not nodoFiglio Is Nothing Then
                    m_CFCollaboratore = nodoFiglio.InnerText
                Else
                    m_CFCollaboratore = ""
                End If

                nodoFiglio = .SelectSingleNode("Cognome")
                If Not nodoFiglio Is Nothing Then
                    m_Cognome = nodoFiglio.InnerText
                Else
                    m_Cognome = ""
                End If
                nodoFiglio = .SelectSingleNode("Nome")
                If Not nodoFiglio Is Nothing Then
                    m_Nome = nodoFiglio.InnerText
                Else
                    m_Nome = ""
                End If
                nodoFiglio = .SelectSingleNode("CodiceComune")
                If Not nodoFiglio Is Nothing Then
                    m_CodiceComune = nodoFiglio.InnerText
                Else
                    m_CodiceComune = ""
                End If

                nodoFiglio = .SelectSingleNode("TipoRapporto")
                If Not nodoFiglio Is Nothing Then
                    m_TipoRapporto = nodoFiglio.InnerText
                Else
                    m_TipoRapporto = ""
                End If
                nodoFiglio = .SelectSingleNode("CodiceAttivita")
                If Not nodoFiglio Is Nothing Then
                    m_CodiceAttivita = nodoFiglio.InnerText
                Else
                    m_CodiceAttivita = ""
                End If
                nodoFiglio = .SelectSingleNode("Imponibile")
                If Not nodoFiglio Is Nothing Then
                    ' CInt throws on text that is not numeric, including an empty element. The
                    ' Catch at the end re-raises the error with this constructor named.
                    m_Imponibile = CInt(nodoFiglio.InnerText)
                Else
                    m_Imponibile = 0
                End If
                nodoFiglio = .SelectSingleNode("Aliquota")
                If Not nodoFiglio Is Nothing Then
                    m_Aliquota = CInt(nodoFiglio.InnerText)
                Else
                    m_Aliquota = 0
                End If
                nodoFiglio = .SelectSingleNode("AltraAss")
                If Not nodoFiglio Is Nothing Then
                    m_AltraAss = nodoFiglio.InnerText
                Else
                    m_AltraAss = ""
                End If
                nodoFiglio = .SelectSingleNode("Dal")
                If Not nodoFiglio Is Nothing Then
                    m_Dal = nodoFiglio.InnerText
                Else
                    m_Dal = ""
                End If
                nodoFiglio = .SelectSingleNode("Al")
                If Not nodoFiglio Is Nothing Then
                    m_Al = nodoFiglio.InnerText
                Else
                    m_Al = ""
                End If

                'nodo Agevolazioni
                xmlNodi = .SelectNodes("Agevolazione")
                ' The incentive list is always created here, even when there are no Agevolazione
                ' children, so reading the Agevolazione property is safe on objects built from
                ' XML.
                m_RaccAgevolazioni = New ArrayList
                For Each nodo As Xml.XmlNode In xmlNodi
                    m_RaccAgevolazioni.Add(New Agevolazione(nodo))
                Next

                nodoFiglio = .SelectSingleNode("CodCalamita")
                If Not nodoFiglio Is Nothing Then
                    m_CodCalamita = nodoFiglio.InnerText
                Else
                    m_CodCalamita = ""
                End If
                nodoFiglio = .SelectSingleNode("CodCertificazione")
                If Not nodoFiglio Is Nothing Then
                    m_CodCertificazione = nodoFiglio.InnerText
                Else
                    m_CodCertificazione = ""
                End If

            End With
        Catch e As Exception
            ' Same re-raise pattern as ListaCollaboratori. This source text appears in the middle
            ' of the chain when the list constructor is the caller.
            Err.Raise(Err.Number, "Collaboratore: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the Collaboratore element with the same children the XML constructor reads. Because
    ''' each InsertBefore with Nothing appends, the child order is fixed by the order of the blocks
    ''' below.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As Xml.XmlDocument, Optional ByVal conStato As Boolean = True) As Xml.XmlNode
        Dim nodo2 As Xml.XmlNode

        Try
            'crea il nodo 
            Nodo = xmldoc.CreateNode(Xml.XmlNodeType.Element, "Collaboratore", "")
            With Nodo
                ' Omitted when conStato is False; the reader then falls back to Stato 0.
                If conStato Then
                    With .Attributes.Append(xmldoc.CreateNode(Xml.XmlNodeType.Attribute, "Stato", ""))
                        .InsertBefore(xmldoc.CreateTextNode(CStr(m_Stato)), Nothing)
                    End With
                End If

                'i dati vengono inseriti nel tracciato solo se valorizzati
                If m_CFCollaboratore <> "" Then
                    nodo2 = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "CFCollaboratore", ""), Nothing)
                    nodo2.InsertBefore(xmldoc.CreateTextNode(m_CFCollaboratore), Nothing)
                    nodo2 = Nothing
                End If

                If m_Cognome <> "" Then
                    nodo2 = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "Cognome", ""), Nothing)
                    nodo2.InsertBefore(xmldoc.CreateTextNode(m_Cognome), Nothing)
                    nodo2 = Nothing
                End If
                If m_Nome <> "" Then
                    nodo2 = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "Nome", ""), Nothing)
                    nodo2.InsertBefore(xmldoc.CreateTextNode(m_Nome), Nothing)
                    nodo2 = Nothing
                End If
                If m_CodiceComune <> "" Then
                    nodo2 = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "CodiceComune", ""), Nothing)
                    nodo2.InsertBefore(xmldoc.CreateTextNode(m_CodiceComune), Nothing)
                    nodo2 = Nothing
                End If


                If m_TipoRapporto <> "" Then
                    nodo2 = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "TipoRapporto", ""), Nothing)
                    nodo2.InsertBefore(xmldoc.CreateTextNode(m_TipoRapporto), Nothing)
                    nodo2 = Nothing
                End If
                If m_CodiceAttivita <> "" Then
                    nodo2 = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "CodiceAttivita", ""), Nothing)
                    nodo2.InsertBefore(xmldoc.CreateTextNode(m_CodiceAttivita), Nothing)
                    nodo2 = Nothing
                End If
                ' Zero and negative amounts produce no element. A collaborator with Imponibile 0
                ' reads back as 0, but a negative amount would read back as 0 as well.
                If m_Imponibile > 0 Then
                    nodo2 = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "Imponibile", ""), Nothing)
                    nodo2.InsertBefore(xmldoc.CreateTextNode(CStr(m_Imponibile)), Nothing)
                    nodo2 = Nothing
                End If
                ' Same rule as Imponibile. For example, an Aliquota of 1420 is written as the text
                ' "1420" and 0 is not written at all.
                If m_Aliquota > 0 Then
                    nodo2 = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "Aliquota", ""), Nothing)
                    nodo2.InsertBefore(xmldoc.CreateTextNode(CStr(m_Aliquota)), Nothing)
                    nodo2 = Nothing
                End If
                If m_AltraAss <> "" Then
                    nodo2 = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "AltraAss", ""), Nothing)
                    nodo2.InsertBefore(xmldoc.CreateTextNode(m_AltraAss), Nothing)
                    nodo2 = Nothing
                End If
                If m_Dal <> "" Then
                    nodo2 = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "Dal", ""), Nothing)
                    nodo2.InsertBefore(xmldoc.CreateTextNode(m_Dal), Nothing)
                    nodo2 = Nothing
                End If
                If m_Al <> "" Then
                    nodo2 = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "Al", ""), Nothing)
                    nodo2.InsertBefore(xmldoc.CreateTextNode(m_Al), Nothing)
                    nodo2 = Nothing
                End If

                ' Each incentive writes its own element through Agevolazione.Nodo. A list emptied
                ' or released by Dispose adds nothing here.
                If Not m_RaccAgevolazioni Is Nothing AndAlso m_RaccAgevolazioni.Count > 0 Then
                    For Each Agev As Agevolazione In m_RaccAgevolazioni
                        .AppendChild(Agev.Nodo(xmldoc))
                    Next
                End If

                ' Written after the incentive elements, so CodCalamita and CodCertificazione
                ' always come last.
                If m_CodCalamita <> "" Then
                    nodo2 = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "CodCalamita", ""), Nothing)
                    nodo2.InsertBefore(xmldoc.CreateTextNode(m_CodCalamita), Nothing)
                    nodo2 = Nothing
                End If


                If m_CodCertificazione <> "" Then
                    nodo2 = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "CodCertificazione", ""), Nothing)
                    nodo2.InsertBefore(xmldoc.CreateTextNode(m_CodCertificazione), Nothing)
                    nodo2 = Nothing
                End If
            End With

        Catch e As Exception
            Err.Raise(Err.Number, "Collaboratore: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function

    Public Property Stato() As Integer
        Get
            Return m_Stato
        End Get
        Set(ByVal Value As Integer)
            m_Stato = Value
        End Set
    End Property

    Public Property CFCollaboratore() As String
        Get
            Return m_CFCollaboratore
        End Get
        Set(ByVal Value As String)
            m_CFCollaboratore = Value
        End Set
    End Property

    Public Property Cognome() As String
        Get
            Return m_Cognome
        End Get
        Set(ByVal Value As String)
            m_Cognome = Value
        End Set
    End Property

    Public Property Nome() As String
        Get
            Return m_Nome
        End Get
        Set(ByVal Value As String)
            m_Nome = Value
        End Set
    End Property

    Public Property CodiceComune() As String
        Get
            Return m_CodiceComune
        End Get
        Set(ByVal Value As String)
            m_CodiceComune = Value
        End Set
    End Property

    ''' <summary>
    ''' Joins surname and name with an asterisk, for example "A*B". Its type is Object because no As
    ''' clause is given.
    ''' </summary>
    Public ReadOnly Property CognomeNome()
        Get
            Return m_Cognome & "*" & m_Nome
        End Get
    End Property

    Public Property TipoRapporto() As String
        Get
            Return m_TipoRapporto
        End Get
        Set(ByVal Value As String)
            m_TipoRapporto = Value
        End Set
    End Property

    Public ReadOnly Property TipoRapportoDescr() As String
        Get
            ' A new ValoriCodificati is made on every read and asked for the description of the
            ' current code in the TipoRapporto category.
            Dim ValoreCodificato As New ValoriCodificati
            Return ValoreCodificato.DescrizioneValore("TipoRapporto", m_TipoRapporto)
        End Get
    End Property

    Public Property CodiceAttivita() As String
        Get
            Return m_CodiceAttivita
        End Get
        Set(ByVal Value As String)
            m_CodiceAttivita = Value
        End Set
    End Property

    Public Property Imponibile() As Integer
        Get
            Return m_Imponibile
        End Get
        Set(ByVal Value As Integer)
            m_Imponibile = Value
        End Set
    End Property

    Public Property Aliquota() As Integer
        Get
            Return m_Aliquota
        End Get
        Set(ByVal Value As Integer)
            m_Aliquota = Value
        End Set
    End Property

    ''' <summary>
    ''' Divides the integer rate by 100 and formats it with at least two integer digits and exactly
    ''' two decimals: 1420 gives 14.2, shown as "14,20" under a culture that uses a decimal comma,
    ''' and 500 gives "05,00". The separator follows the current culture.
    ''' </summary>
    Public ReadOnly Property AliquotaConVirgola() As String
        Get
            'restituisce la virgola prima delle ultime due cifre del valore
            Return Format((m_Aliquota / 100), "00.00")
        End Get
    End Property

    Public Property AltraAss() As String
        Get
            Return m_AltraAss
        End Get
        Set(ByVal Value As String)
            m_AltraAss = Value
        End Set
    End Property

    Public Property Dal() As String
        Get
            Return m_Dal
        End Get
        Set(ByVal Value As String)
            m_Dal = Value
        End Set
    End Property

    Public Property Al() As String
        Get
            Return m_Al
        End Get
        Set(ByVal Value As String)
            m_Al = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list, creating it on first read, so callers can add incentives that Nodo
    ''' will then write.
    ''' </summary>
    Public ReadOnly Property RaccAgevolazioni() As ArrayList
        Get
            'nella lettura crea un elemento vuoto se non era previsto
            If m_RaccAgevolazioni Is Nothing Then
                m_RaccAgevolazioni = New ArrayList
            End If
            Return m_RaccAgevolazioni
        End Get
    End Property

    ''' <summary>
    ''' Default property: an index from 0 to Count-1 returns that incentive, anything else returns
    ''' Nothing, as it does while no list exists (before the XML constructor or a read of
    ''' RaccAgevolazioni created one).
    ''' </summary>
    Default Public ReadOnly Property Agevolazione(ByVal index As Integer) As Agevolazione
        Get
            If m_RaccAgevolazioni Is Nothing Then Return Nothing
            If index <= m_RaccAgevolazioni.Count - 1 And index >= 0 Then
                Return CType(m_RaccAgevolazioni.Item(index), Agevolazione)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Property CodCalamita() As String
        Get
            Return m_CodCalamita
        End Get
        Set(ByVal Value As String)
            m_CodCalamita = Value
        End Set
    End Property

    Public Property CodCertificazione() As String
        Get
            Return m_CodCertificazione
        End Get
        Set(ByVal Value As String)
            m_CodCertificazione = Value
        End Set
    End Property

    '-------------------------------------------------------------------------------------
    '   routine di terminazione
    '-------------------------------------------------------------------------------------
    Public Sub Dispose() Implements IDisposable.Dispose
        ' After this call RaccAgevolazioni starts again from an empty list and Nodo writes no
        ' incentives.
        If Not m_RaccAgevolazioni Is Nothing Then
            m_RaccAgevolazioni.Clear()
            m_RaccAgevolazioni = Nothing
        End If
    End Sub


End Class

Public Class CaratteristicheContributive
    ''' <summary>
    ''' Code written as the CSC element. When it is empty or Nothing, Nodo produces no element at
    ''' all.
    ''' </summary>
    Private m_CSC As String
    ''' <summary>
    ''' Array of two-character CA codes, kept in the order they were read or set.
    ''' </summary>
    Private m_CA() As String

    Public Property CSC() As String
        Get
            Return m_CSC
        End Get
        Set(ByVal Value As String)
            m_CSC = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter joins the codes in stored order with no separator, so {"AB","12"} gives "AB12",
    ''' and it returns "" when there are none. The setter splits such a string back into codes.
    ''' </summary>
    Public Property StringaCA() As String
        Get
            Dim I As Integer
            StringaCA = ""
            If Not m_CA Is Nothing AndAlso m_CA.Length > 0 Then
                Dim TmpCA(m_CA.Length - 1) As String
                Array.Sort(TmpCA)
                For I = 0 To TmpCA.Length - 1
                    StringaCA &= m_CA(I)
                Next
            End If
        End Get
        Set(ByVal Value As String)
            ' Replaces all codes. The trimmed value is cut into consecutive two-character pieces,
            ' so "AB12 " becomes {"AB","12"}, and a blank value leaves no codes.
            Dim I As Integer
            Dim Quante As Integer
            Dim Tmp As String
            m_CA = Nothing
            Tmp = Value.Trim
            If Tmp.Length > 0 Then
                ' Value is expected to hold whole two-character codes; the count is half its
                ' trimmed length, 4 characters giving 2 codes, and an odd last character is left out.
                Quante = Tmp.Length \ 2
                ReDim m_CA(Quante - 1)
                For I = 0 To Quante - 1
                    m_CA(I) = Tmp.Substring(I * 2, 2)
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same codes as StringaCA, each followed by one space, so {"AB","12"} gives "AB 12 ", and ""
    ''' when there are none.
    ''' </summary>
    Public ReadOnly Property StringaFormattata() As String
        Get
            Dim I As Integer
            StringaFormattata = ""
            If Not m_CA Is Nothing AndAlso m_CA.Length > 0 Then
                Dim TmpCA(m_CA.Length - 1) As String
                Array.Sort(TmpCA)
                For I = 0 To TmpCA.Length - 1
                    StringaFormattata &= (m_CA(I) & " ")
                Next
            End If
        End Get
    End Property
    ''' <summary>
    ''' Leaves CSC Nothing, so Nodo returns Nothing until CSC is set.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Reads CSC and every CA child from an element written by Nodo. A missing CSC becomes "", so
    ''' Nodo on the result writes nothing.
    ''' </summary>
    Public Sub New(ByVal nodoXml As Xml.XmlNode)
        Dim I As Integer
        Dim xmlNodi As Xml.XmlNodeList
        Dim nodoFiglio As Xml.XmlNode
        Try
            With nodoXml
                nodoFiglio = .SelectSingleNode("CSC")
                If Not nodoFiglio Is Nothing Then
                    m_CSC = nodoFiglio.InnerText
                Else
                    m_CSC = ""
                End If
                xmlNodi = .SelectNodes("CA")
                ' With no CA children this builds an array of length 0 rather than Nothing.
                ' StringaCA and Nodo then treat it as having no codes.
                ReDim m_CA(xmlNodi.Count - 1)
                ' Starts at -1 because it is incremented before use, so the first CA node goes to
                ' index 0.
                I = -1
                For Each nodo As Xml.XmlNode In xmlNodi
                    I += 1
                    m_CA(I) = nodo.InnerText
                Next
            End With
        Catch e As Exception
            Err.Raise(Err.Number, "CaratteristicheContributive: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub
    ''' <summary>
    ''' Returns Nothing when CSC is empty or Nothing, so callers must check the result before
    ''' appending it to a document.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As Xml.XmlDocument) As Xml.XmlNode
        Dim nodoC As Xml.XmlNode
        Dim J As Integer
        Try
            If m_CSC <> "" Then
                Nodo = xmldoc.CreateNode(Xml.XmlNodeType.Element, "CaratteristicheContributive", "")
                With Nodo
                    With .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "CSC", ""), Nothing)
                        .InsertBefore(xmldoc.CreateTextNode(m_CSC), Nothing)
                    End With
                    ' One CA element per stored code, in array order, following the CSC element.
                    If Not m_CA Is Nothing AndAlso m_CA.Length > 0 Then
                        For J = 0 To m_CA.Length - 1
                            nodoC = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "CA", ""), Nothing)
                            nodoC.InsertBefore(xmldoc.CreateTextNode(m_CA(J)), Nothing)
                            nodoC = Nothing
                        Next
                    End If
                End With
            End If
            Return Nodo
        Catch e As Exception
            ' Re-raises with this class and method added to the source, as the other classes do.
            Err.Raise(Err.Number, "CaratteristicheContributive: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function
End Class
