Imports System.Xml

''' <summary>
''' Previous month's pay data for one worker: worker type, a list of weeks, a list of credit
''' differences, paid days, useful weeks and optional special data, read from and written to a
''' DatiRetributiviMesePrecedente element.
''' </summary>
Public Class DatiRetributiviMesePrecedente
    Implements IDisposable
#Region "-- Definizione delle variabili"
    Private m_TipoLavoratore As String
    ''' <summary>
    ''' Holds Settimana objects. After the XML constructor it always exists, possibly empty; after
    ''' the parameterless constructor it is Nothing until RaccSettimane is read.
    ''' </summary>
    Private m_RaccSettimane As ArrayList
    Private m_Settimana() As Settimana
    ''' <summary>
    ''' Holds DifferenzeAccredito objects under the same rules as the week list.
    ''' </summary>
    Private m_RaccDifferenzeAccredito As ArrayList
    ''' <summary>
    ''' Zero means absent, and Nodo skips zero or negative values; the same holds for
    ''' SettimaneUtili.
    ''' </summary>
    Private m_GiorniRetribuiti As Integer
    Private m_SettimaneUtili As Integer
    Private m_DatiParticolari As DatiParticolari
#End Region

#Region "-- Costruttore della classe"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reads every Settimana and DifferenzeAccredito child, in document order, into new lists, plus
    ''' single optional values defaulting to "" and 0; any failure, such as CInt on a non-numeric
    ''' GiorniRetribuiti, is re-raised with "DatiRetributiviMesePrecedente: New--&gt;" prefixed to
    ''' the source.
    ''' </summary>
    Public Sub New(ByVal nodoXml As XmlNode)
        Dim RaccNodi As XmlNodeList
        Dim Nodo As XmlNode
        Dim nn As XmlNode
        Try
            With nodoXml
                'recupero il tipo lavoratore
                Nodo = .SelectSingleNode("TipoLavoratore")
                If Not Nodo Is Nothing Then
                    m_TipoLavoratore = Nodo.InnerText
                Else
                    m_TipoLavoratore = ""
                End If
                RaccNodi = .SelectNodes("Settimana")
                m_RaccSettimane = New ArrayList
                For Each nn In RaccNodi
                    m_RaccSettimane.Add(New Settimana(nn))
                Next
                RaccNodi = .SelectNodes("DifferenzeAccredito")
                m_RaccDifferenzeAccredito = New ArrayList
                For Each nn In RaccNodi
                    m_RaccDifferenzeAccredito.Add(New DifferenzeAccredito(nn))
                Next
                Nodo = .SelectSingleNode("GiorniRetribuiti")
                If Not Nodo Is Nothing Then
                    m_GiorniRetribuiti = CInt(Nodo.InnerText)
                Else
                    m_GiorniRetribuiti = 0
                End If
                Nodo = .SelectSingleNode("SettimaneUtili")
                If Not Nodo Is Nothing Then
                    m_SettimaneUtili = CInt(Nodo.InnerText)
                Else
                    m_SettimaneUtili = 0
                End If
                Nodo = .SelectSingleNode("DatiParticolari")
                If Not Nodo Is Nothing Then
                    m_DatiParticolari = New DatiParticolari(Nodo)
                Else
                    m_DatiParticolari = Nothing
                End If
            End With
        Catch Exp As Exception
            Err.Raise(Err.Number, "DatiRetributiviMesePrecedente: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub
#End Region

#Region "-- Creazione/Lettura del documento xml"
    ''' <summary>
    ''' Builds the element in the function's own name, which VB returns when the function ends.
    ''' InsertBefore with Nothing and AppendChild both add at the end, so children follow the block
    ''' order: TipoLavoratore, weeks, credit differences, GiorniRetribuiti, SettimaneUtili,
    ''' DatiParticolari.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Dim Nodo1 As XmlNode
        Dim nn As XmlNode
        Dim sett As Settimana
        Dim diff As DifferenzeAccredito
        Try
            Nodo = xmldoc.CreateNode(XmlNodeType.Element, "DatiRetributiviMesePrecedente", "")
            With Nodo
                If m_TipoLavoratore <> "" Then
                    'recupero il tipo lavoratore
                    Nodo1 = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "TipoLavoratore", ""), Nothing)
                    Nodo1.InsertBefore(xmldoc.CreateTextNode(m_TipoLavoratore), Nothing)
                    Nodo1 = Nothing
                End If
                If Not m_RaccSettimane Is Nothing AndAlso m_RaccSettimane.Count > 0 Then
                    For Each sett In m_RaccSettimane
                        'prendo sempre la 14° settimana sia se è inferiore se è 13 oppure no
                        'eliminata la condizione perchè con il Decreto Fornero è stata implementata totalmente la 14°
                        'verrà sempre gestita
                        If sett.TipoCopertura <> "" And sett.TipoCopertura <> "0" Then
                            .AppendChild(sett.Nodo(xmldoc))
                        End If
                    Next
                End If
                If Not m_RaccDifferenzeAccredito Is Nothing AndAlso m_RaccDifferenzeAccredito.Count > 0 Then
                    ' Credit differences are written without any filtering, in list order.
                    For Each diff In m_RaccDifferenzeAccredito
                        .AppendChild(diff.Nodo(xmldoc))
                    Next
                End If
                ' A paid-days count of 0 is omitted, so a record that read 0 is written back with
                ' no GiorniRetribuiti element.
                If m_GiorniRetribuiti > 0 Then
                    Nodo1 = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniRetribuiti", ""), Nothing)
                    Nodo1.InsertBefore(xmldoc.CreateTextNode(CStr(m_GiorniRetribuiti)), Nothing)
                    Nodo1 = Nothing
                End If
                If m_SettimaneUtili > 0 Then
                    Nodo1 = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "SettimaneUtili", ""), Nothing)
                    Nodo1.InsertBefore(xmldoc.CreateTextNode(CStr(m_SettimaneUtili)), Nothing)
                    Nodo1 = Nothing
                End If
                ' The special-data element is included only when it has children.
                If Not m_DatiParticolari Is Nothing Then
                    nn = m_DatiParticolari.Nodo(xmldoc)
                    If nn.ChildNodes.Count > 0 Then
                        .AppendChild(nn)
                    End If
                End If
            End With
        Catch Exp As Exception
            Err.Raise(Err.Number, "DatiRetributiviMesePrecedente: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function
#End Region


#Region "-- Public Properties di classe"
    Public Property TipoLavoratore() As String
        Get
            Return (m_TipoLavoratore)
        End Get

        Set(ByVal Value As String)
            m_TipoLavoratore = Value
        End Set
    End Property

    Public Property GiorniRetribuiti() As Integer
        Get
            Return (m_GiorniRetribuiti)
        End Get

        Set(ByVal Value As Integer)
            m_GiorniRetribuiti = Value
        End Set
    End Property

    Public Property SettimaneUtili() As Integer
        Get
            Return (m_SettimaneUtili)
        End Get

        Set(ByVal Value As Integer)
            m_SettimaneUtili = Value
        End Set
    End Property

    ''' <summary>
    ''' Looks up a week by its number given as text, and CInt throws for non-numeric text. The loop
    ''' stops at the first match; otherwise nn ends on the last week, so the check afterwards
    ''' separates a hit from a miss. With weeks 1, 2, 3 and "5", nn is week 3 and Nothing is
    ''' returned; with an empty list nn stays Nothing. With no list yet it returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property Settimana(ByVal idSett As String) As Settimana
        Get
            If m_RaccSettimane Is Nothing Then Return Nothing
            Dim nn As Settimana
            For Each nn In m_RaccSettimane
                If nn.IdSettimana = CInt(idSett) Then
                    Exit For
                End If
            Next
            If Not nn Is Nothing AndAlso nn.IdSettimana = CInt(idSett) Then
                Return nn
            Else
                Return Nothing
            End If

        End Get
    End Property

    ''' <summary>
    ''' The index is zero-based: with 3 weeks, index 2 returns the third week, while 3 or -1 return
    ''' Nothing, as it does when there is no list yet. And does not short-circuit, so both
    ''' comparisons run.
    ''' </summary>
    Default Public ReadOnly Property Settimana(ByVal index As Integer) As Settimana
        Get
            If m_RaccSettimane Is Nothing Then Return Nothing
            If index <= m_RaccSettimane.Count - 1 And index >= 0 Then
                Return CType(m_RaccSettimane(index), Settimana)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' When first created, the list is seeded with one blank Settimana, so Count is 1, not 0;
    ''' whether Nodo writes that week depends on its TipoCopertura.
    ''' </summary>
    Public ReadOnly Property RaccSettimane() As ArrayList
        Get
            If m_RaccSettimane Is Nothing Then
                m_RaccSettimane = New ArrayList
                Dim nn As New Settimana
                m_RaccSettimane.Add(nn)
            End If
            Return (m_RaccSettimane)
        End Get
    End Property

    ''' <summary>
    ''' Uses the same search as the week lookup, comparing CodiceEvento with =, and returns the
    ''' first match or Nothing.
    ''' </summary>
    Public ReadOnly Property DifferenzeAccredito(ByVal CodEvento As String) As DifferenzeAccredito
        Get
            If m_RaccDifferenzeAccredito Is Nothing Then Return Nothing
            Dim nn As DifferenzeAccredito
            For Each nn In m_RaccDifferenzeAccredito
                If nn.CodiceEvento = CodEvento Then
                    Exit For
                End If
            Next
            If Not nn Is Nothing AndAlso nn.CodiceEvento = CodEvento Then
                Return nn
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Zero-based like the week index overload, returning Nothing outside 0 to Count - 1.
    ''' </summary>
    Public ReadOnly Property DifferenzeAccredito(ByVal index As Integer) As DifferenzeAccredito
        Get
            If m_RaccDifferenzeAccredito Is Nothing Then Return Nothing
            If index <= m_RaccDifferenzeAccredito.Count - 1 And index >= 0 Then
                Return CType(m_RaccDifferenzeAccredito(index), DifferenzeAccredito)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Also seeded with one blank DifferenzeAccredito, which Nodo writes like any other entry,
    ''' since credit differences are not filtered.
    ''' </summary>
    Public ReadOnly Property RaccDifferenzeAccredito() As ArrayList
        Get
            If m_RaccDifferenzeAccredito Is Nothing Then
                m_RaccDifferenzeAccredito = New ArrayList
                Dim nn As New DifferenzeAccredito
                m_RaccDifferenzeAccredito.Add(nn)
            End If
            Return (m_RaccDifferenzeAccredito)
        End Get
    End Property

    ''' <summary>
    ''' Created lazily, but Nodo includes it only when its element has children.
    ''' </summary>
    Public ReadOnly Property DatiParticolari() As DatiParticolari
        Get
            If m_DatiParticolari Is Nothing Then
                m_DatiParticolari = New DatiParticolari
            End If
            Return (m_DatiParticolari)
        End Get

    End Property
#End Region
    ''' <summary>
    ''' Clears both lists, disposes the special data and drops all three references; afterwards the
    ''' list properties create fresh lists, each seeded again with a blank entry.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_RaccSettimane Is Nothing Then
            m_RaccSettimane.Clear()
            m_RaccSettimane = Nothing
        End If
        If Not m_RaccDifferenzeAccredito Is Nothing Then
            m_RaccDifferenzeAccredito.Clear()
            m_RaccDifferenzeAccredito = Nothing
        End If
        If Not m_DatiParticolari Is Nothing Then
            m_DatiParticolari.Dispose()
            m_DatiParticolari = Nothing
        End If
    End Sub
End Class
