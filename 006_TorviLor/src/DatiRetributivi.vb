Imports System.Xml

Public Class DatiRetributivi : Implements IDisposable

    ' Dichiarazione delle variabili
#Region " Variabili "
    ''' <summary>
    ''' Empty string when the XML has no TipoLavoratore element. Nodo writes the element only when
    ''' the value is non-empty, so "" reads back as an absent element.
    ''' </summary>
    Private m_TipoLavoratore As String
    ''' <summary>
    ''' Zero stands for absent. The constructor stores 0 when the element is missing, and Nodo
    ''' writes it only when the value is greater than 0, so a zero or negative amount never reaches
    ''' the output.
    ''' </summary>
    Private m_Imponibile As Integer
    ''' <summary>
    ''' Holds VarRetributiva items, one per VarRetributive element. The year lookup and Nodo treat
    ''' every item as a VarRetributiva.
    ''' </summary>
    Private m_RaccVarRetributive As ArrayList
    ''' <summary>
    ''' Holds every Settimana read from the XML. Nodo writes only the weeks whose TipoCopertura is
    ''' neither "" nor "0".
    ''' </summary>
    Private m_RaccSettimane As ArrayList
    ''' <summary>
    ''' Holds DifferenzeAccredito items, found by CodiceEvento or by position.
    ''' </summary>
    Private m_RaccDifferenzeAccredito As ArrayList
    ''' <summary>
    ''' Same convention as m_Imponibile: 0 when missing, and written only when greater than 0;
    ''' m_SettimaneUtili below follows it too.
    ''' </summary>
    Private m_GiorniRetribuiti As Integer
    Private m_SettimaneUtili As Integer
    ''' <summary>
    ''' Nothing when the XML has no DatiParticolari element. The DatiParticolari property replaces
    ''' Nothing with an empty instance on first read.
    ''' </summary>
    Private m_DatiParticolari As DatiParticolari
#End Region

    ''' <summary>
    ''' Leaves every field at its default. The three lists stay Nothing until their Racc properties
    ''' create them, each seeded with one blank item.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fills every field from the children of nodoXml, looked up by name with SelectSingleNode or
    ''' SelectNodes. The order of children in the input does not matter, and for single-valued
    ''' elements only the first match is used.
    ''' </summary>
    Public Sub New(ByVal nodoXml As XmlNode)
        Try
            With nodoXml
                ' lettura del tipo lavoratore (facoltativo)
                Dim nodoLetto As XmlNode = .SelectSingleNode("TipoLavoratore")
                If Not (nodoLetto Is Nothing) Then
                    m_TipoLavoratore = nodoLetto.InnerText
                Else
                    m_TipoLavoratore = ""
                End If

                ' letura dell'imponibile (facoltativo)
                nodoLetto = .SelectSingleNode("Imponibile")
                If Not (nodoLetto Is Nothing) Then
                    ' CInt raises on non-numeric text such as "abc". The Catch below turns that
                    ' into an error whose Source starts with "DatiRetributivi: New-->".
                    m_Imponibile = CInt(nodoLetto.InnerText)
                Else
                    m_Imponibile = 0
                End If

                ' lettura delle variazioni retributive (facoltativo)
                Dim RaccNodi As XmlNodeList = .SelectNodes("VarRetributive")
                Dim nodoSing As XmlNode
                ' The list is created even when no VarRetributive element exists. After this
                ' constructor the collections are empty rather than Nothing, so the Racc
                ' properties never seed a blank item for them.
                m_RaccVarRetributive = New ArrayList
                For Each nodoSing In RaccNodi
                    m_RaccVarRetributive.Add(New VarRetributiva(nodoSing))
                Next

                ' lettura delle settimane di contribuzione (obbligatorio per i lav autonomi e facoltativo per gli altri)
                RaccNodi = .SelectNodes("Settimana")
                m_RaccSettimane = New ArrayList
                For Each nodoSing In RaccNodi
                    m_RaccSettimane.Add(New Settimana(nodoSing))
                Next

                ' lettura delle differenze di accredito (facoltativo)
                RaccNodi = .SelectNodes("DifferenzeAccredito")
                m_RaccDifferenzeAccredito = New ArrayList
                For Each nodoSing In RaccNodi
                    m_RaccDifferenzeAccredito.Add(New DifferenzeAccredito(nodoSing))
                Next

                ' letura dei giorni retribuiti (facoltativo)
                nodoLetto = .SelectSingleNode("GiorniRetribuiti")
                If Not (nodoLetto Is Nothing) Then
                    m_GiorniRetribuiti = CInt(nodoLetto.InnerText)
                Else
                    m_GiorniRetribuiti = 0
                End If

                ' letura delle settimane utili (facoltativo)
                nodoLetto = .SelectSingleNode("SettimaneUtili")
                If Not (nodoLetto Is Nothing) Then
                    m_SettimaneUtili = CInt(nodoLetto.InnerText)
                Else
                    m_SettimaneUtili = 0
                End If

                ' letura dei dati particolari (facoltativo)
                nodoLetto = .SelectSingleNode("DatiParticolari")
                If Not (nodoLetto Is Nothing) Then
                    ' Parsing of the nested section is delegated. An error raised there comes back
                    ' through the Catch below with both class prefixes in its Source.
                    m_DatiParticolari = New DatiParticolari(nodoLetto)
                Else
                    m_DatiParticolari = Nothing
                End If
            End With
        Catch ex As Exception
            ' Re-raises with the same number and description but prefixes the Source. Nested
            ' failures therefore build a chain such as "DatiRetributivi: New-->DatiParticolari:
            ' New-->" followed by the original source.
            Err.Raise(Err.Number, "DatiRetributivi: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new DatiRetributivi element in xmldoc and returns it unattached, so the caller must
    ''' insert it. Children are appended in the fixed order of the blocks below, which becomes the
    ''' element order of the output whatever order the input had.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Try
            ' creazione del nodo padre
            Nodo = xmldoc.CreateNode(XmlNodeType.Element, "DatiRetributivi", "")
            Dim nodopadre As XmlNode = Nodo

            ' creazione (se necessario) del tipo lavoratore (facoltativo)
            If m_TipoLavoratore <> "" Then
                ' InsertBefore with Nothing as the reference node appends at the end, the same as
                ' AppendChild, so the fixed ordering is kept.
                Dim nodoTipoLav As XmlNode = nodopadre.InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "TipoLavoratore", ""), Nothing)
                nodoTipoLav.InsertBefore(xmldoc.CreateTextNode(m_TipoLavoratore), Nothing)
                nodoTipoLav = Nothing
            End If

            ' creazione (se necessario) dell'imponibile (facoltativo)
            If m_Imponibile > 0 Then
                Dim nodoImp As XmlNode = nodopadre.InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Imponibile", ""), Nothing)
                nodoImp.InsertBefore(xmldoc.CreateTextNode(CStr(m_Imponibile)), Nothing)
                nodoImp = Nothing
            End If

            ' creazione delle variabili retributive (facoltativo)
            If Not m_RaccVarRetributive Is Nothing Then
                If m_RaccVarRetributive.Count > 0 Then
                    Dim VarRetr As VarRetributiva
                    For Each VarRetr In m_RaccVarRetributive
                        nodopadre.AppendChild(VarRetr.Nodo(xmldoc))
                    Next
                End If
            End If

            ' creazione delle settimane di contribuzione (solo con tipo copertura valorizzato)
            If Not m_RaccSettimane Is Nothing Then
                If m_RaccSettimane.Count > 0 Then
                    Dim Sett As Settimana
                    For Each Sett In m_RaccSettimane
                        ' Weeks without a coverage type are left out of the output but stay in the
                        ' list. For example, three weeks with TipoCopertura "1", "0" and ""
                        ' produce a single Settimana element.
                        If Sett.TipoCopertura <> "" And Sett.TipoCopertura <> "0" Then nodopadre.AppendChild(Sett.Nodo(xmldoc))
                    Next
                End If
            End If

            ' creazione delle differenze di accredito (facoltativo)
            If Not m_RaccDifferenzeAccredito Is Nothing Then
                If m_RaccDifferenzeAccredito.Count > 0 Then
                    Dim DiffAcc As DifferenzeAccredito
                    For Each DiffAcc In m_RaccDifferenzeAccredito
                        nodopadre.AppendChild(DiffAcc.Nodo(xmldoc))
                    Next
                End If
            End If

            ' creazione (se necessario) dei giorni retribuiti (facoltativo)
            If m_GiorniRetribuiti > 0 Then
                Dim nodoGiorniRetr As XmlNode = nodopadre.InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniRetribuiti", ""), Nothing)
                nodoGiorniRetr.InsertBefore(xmldoc.CreateTextNode(CStr(m_GiorniRetribuiti)), Nothing)
                nodoGiorniRetr = Nothing
            End If

            ' creazione (se necessario) delle settimane utili (facoltativo)
            If m_SettimaneUtili > 0 Then
                Dim nodoSettUtili As XmlNode = nodopadre.InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "SettimaneUtili", ""), Nothing)
                nodoSettUtili.InsertBefore(xmldoc.CreateTextNode(CStr(m_SettimaneUtili)), Nothing)
                nodoSettUtili = Nothing
            End If

            ' creazione dei dati particolari
            If Not m_DatiParticolari Is Nothing Then
                Dim nodoDatiPart As XmlNode = m_DatiParticolari.Nodo(xmldoc)
                ' An empty DatiParticolari, such as the one the property creates on first read,
                ' builds an element with no children and is left out.
                If nodoDatiPart.ChildNodes.Count > 0 Then nodopadre.AppendChild(nodoDatiPart)
            End If

            nodopadre = Nothing
        Catch ex As Exception
            ' Same Source prefixing as in the constructor, with "Nodo" in place of "New".
            Err.Raise(Err.Number, "DatiRetributivi: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function

    ' Dichiarazione delle proprietà

    Public Property TipoLavoratore() As String
        Get
            TipoLavoratore = m_TipoLavoratore
        End Get
        Set(ByVal Value As String)
            m_TipoLavoratore = Value
        End Set
    End Property
#Region " Imponibile "
    Public Property Imponibile() As Integer
        Get
            Imponibile = m_Imponibile
        End Get
        Set(ByVal Value As Integer)
            m_Imponibile = Value
        End Set
    End Property
#End Region
#Region " GiorniRetribuiti "
    Public Property GiorniRetribuiti() As Integer
        Get
            GiorniRetribuiti = m_GiorniRetribuiti
        End Get
        Set(ByVal Value As Integer)
            m_GiorniRetribuiti = Value
        End Set
    End Property
#End Region
#Region " SettimaneUtili "
    Public Property SettimaneUtili() As Integer
        Get
            SettimaneUtili = m_SettimaneUtili
        End Get
        Set(ByVal Value As Integer)
            m_SettimaneUtili = Value
        End Set
    End Property
#End Region
#Region " VarRetributiva "
    ' Proprietà VarRetributiva ritornata in base all'anno
    Default Public ReadOnly Property VarRetributiva(ByVal Anno As String) As VarRetributiva
        Get
            If m_RaccVarRetributive Is Nothing Then Return Nothing
            ' Parses Anno with CInt and returns the first item whose Anno equals it, or Nothing.
            ' Both overloads are Default, so obj("2005") searches by year, while obj(2005) goes to
            ' the index overload and returns Nothing unless the list has more than 2005 items.
            Dim oVarRetributiva As VarRetributiva
            For Each oVarRetributiva In m_RaccVarRetributive
                If oVarRetributiva.Anno = CInt(Anno) Then Exit For
            Next
            ' The comparison is repeated because, after a loop with no match, the variable keeps
            ' the last item. On an empty list it stays Nothing, which the first check handles.
            If Not oVarRetributiva Is Nothing AndAlso oVarRetributiva.Anno = CInt(Anno) Then
                Return oVarRetributiva
            Else
                Return Nothing
            End If
        End Get
    End Property

    ' Proprietà VarRetributiva ritornata in base all'indice
    Default Public ReadOnly Property VarRetributiva(ByVal index As Integer) As VarRetributiva
        Get
            If m_RaccVarRetributive Is Nothing Then Return Nothing
            ' Valid indexes run from 0 to Count - 1. With 3 items, index 3 or -1 returns Nothing
            ' instead of raising.
            If index <= m_RaccVarRetributive.Count - 1 And index >= 0 Then
                Return CType(m_RaccVarRetributive(index), VarRetributiva)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property RaccVarRetributive() As ArrayList
        Get
            ' The list is Nothing only after the parameterless constructor or Dispose. It is then
            ' created holding one new blank VarRetributiva, so a caller building a new object
            ' finds one item ready to fill. A list read from XML is returned as is, even when
            ' empty.
            If m_RaccVarRetributive Is Nothing Then
                m_RaccVarRetributive = New ArrayList
                Dim VarRetributiva As New VarRetributiva
                m_RaccVarRetributive.Add(VarRetributiva)
            End If
            Return m_RaccVarRetributive
        End Get
    End Property
#End Region
#Region " Settimana "
    ' Proprietà Settimana ritornata in base all' identificativo della settimana
    Public ReadOnly Property Settimana(ByVal idSett As String) As Settimana
        Get
            If m_RaccSettimane Is Nothing Then Return Nothing
            ' Same search as the year lookup, matching IdSettimana against CInt(idSett); a
            ' non-numeric idSett raises instead of returning Nothing.
            Dim oSett As Settimana
            For Each oSett In m_RaccSettimane
                If oSett.IdSettimana = CInt(idSett) Then Exit For
            Next
            If Not oSett Is Nothing AndAlso oSett.IdSettimana = CInt(idSett) Then
                Return oSett
            Else
                Return Nothing
            End If
        End Get
    End Property

    ' Proprietà Settimana ritornata in base all'indice
    Public ReadOnly Property Settimana(ByVal index As Integer) As Settimana
        Get
            If m_RaccSettimane Is Nothing Then Return Nothing
            If index <= m_RaccSettimane.Count - 1 And index >= 0 Then
                Return CType(m_RaccSettimane(index), Settimana)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property RaccSettimane() As ArrayList
        Get
            ' Seeds one blank Settimana, as RaccVarRetributive does. Nodo writes that week only if
            ' its TipoCopertura is neither "" nor "0".
            If m_RaccSettimane Is Nothing Then
                m_RaccSettimane = New ArrayList
                Dim oSett As New Settimana
                m_RaccSettimane.Add(oSett)
            End If
            Return m_RaccSettimane
        End Get
    End Property
#End Region
#Region " DifferenzeAccredito "
    ' Proprietà DifferenzeAccredito ritornata in base al codice evento
    Public ReadOnly Property DifferenzeAccredito(ByVal CodEvento As String) As DifferenzeAccredito
        Get
            If m_RaccDifferenzeAccredito Is Nothing Then Return Nothing
            ' Matches CodiceEvento by plain string equality with no numeric conversion, so "01"
            ' and "1" are different codes.
            Dim oDiffAcc As DifferenzeAccredito
            For Each oDiffAcc In m_RaccDifferenzeAccredito
                If oDiffAcc.CodiceEvento = CodEvento Then Exit For
            Next
            If Not oDiffAcc Is Nothing AndAlso oDiffAcc.CodiceEvento = CodEvento Then
                Return oDiffAcc
            Else
                Return Nothing
            End If
        End Get
    End Property

    ' Proprietà DifferenzeAccredito ritornata in base all'indice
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

    Public ReadOnly Property RaccDifferenzeAccredito() As ArrayList
        Get
            ' Seeds one blank DifferenzeAccredito when the list is Nothing. Nodo writes every item
            ' of this list, blank ones included.
            If m_RaccDifferenzeAccredito Is Nothing Then
                m_RaccDifferenzeAccredito = New ArrayList
                Dim oDiffAcc As New DifferenzeAccredito
                m_RaccDifferenzeAccredito.Add(oDiffAcc)
            End If
            Return m_RaccDifferenzeAccredito
        End Get
    End Property
#End Region
#Region " DatiParticolari "
    Public ReadOnly Property DatiParticolari() As DatiParticolari
        Get
            ' Never returns Nothing. An empty instance created here is omitted by Nodo until some
            ' part of it produces content.
            If m_DatiParticolari Is Nothing Then
                m_DatiParticolari = New DatiParticolari
            End If
            Return m_DatiParticolari
        End Get
    End Property
#End Region
#Region " Dispose "
    ''' <summary>
    ''' Empties and drops the three lists and disposes the nested DatiParticolari. Clear also
    ''' empties a list a caller obtained through a Racc property. After this the properties rebuild
    ''' state on next access, with the lists again seeded with one blank item.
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
        If Not m_RaccVarRetributive Is Nothing Then
            m_RaccVarRetributive.Clear()
            m_RaccVarRetributive = Nothing
        End If
        If Not m_DatiParticolari Is Nothing Then
            m_DatiParticolari.Dispose()
            m_DatiParticolari = Nothing
        End If
    End Sub
#End Region

End Class
