Imports System.Xml

''' <summary>
''' The tax-collection section: six integer amounts plus a list of back-pay entries. Each entry is
''' an ArretratiEsattoriali built from, and written back to, its own XML node.
''' </summary>
Public Class Esattoriali
    Implements IDisposable

    Private m_RetribuzionePensionabile As Integer
    Private m_RetribuzionePensionabileX13 As Integer
    Private m_DirittiTariffa As Integer
    Private m_RetribuzioneTFR As Integer
    Private m_GiorniRetribuiti As Integer
    Private m_GiorniUtili As Integer
    ''' <summary>
    ''' The list stays Nothing until either an ArretratiEsattoriali child is read or the
    ''' parameterless list property is first used.
    ''' </summary>
    Private m_RaccArretratiEsattoriali As ArrayList

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Each amount is read by exact child name and defaults to 0 when missing. Empty or non-numeric
    ''' text makes CType fail, and the Catch re-raises the error.
    ''' </summary>
    Public Sub New(ByVal nodoXml As XmlNode)
        Try
            Dim xmlNodeList As XmlNodeList
            Dim xmlNodeItem As XmlNode
            Dim xmlNodeTmp As XmlNode

            With nodoXml
                xmlNodeTmp = .SelectSingleNode("RetribuzionePensionabile")
                If Not (xmlNodeTmp Is Nothing) Then
                    m_RetribuzionePensionabile = CType(xmlNodeTmp.InnerText, Integer)
                Else
                    m_RetribuzionePensionabile = 0
                End If

                xmlNodeTmp = .SelectSingleNode("RetribuzionePensionabileX13")
                If Not (xmlNodeTmp Is Nothing) Then
                    m_RetribuzionePensionabileX13 = CType(xmlNodeTmp.InnerText, Integer)
                Else
                    m_RetribuzionePensionabileX13 = 0
                End If

                xmlNodeTmp = .SelectSingleNode("DirittiTariffa")
                If Not (xmlNodeTmp Is Nothing) Then
                    m_DirittiTariffa = CType(xmlNodeTmp.InnerText, Integer)
                Else
                    m_DirittiTariffa = 0
                End If

                xmlNodeTmp = .SelectSingleNode("RetribuzioneTFR")
                If Not (xmlNodeTmp Is Nothing) Then
                    m_RetribuzioneTFR = CType(xmlNodeTmp.InnerText, Integer)
                Else
                    m_RetribuzioneTFR = 0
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


                ' SelectNodes returns every direct child with this name, in document order. The
                ' list is created only on the first match, so with no matches it stays Nothing.
                xmlNodeList = .SelectNodes("ArretratiEsattoriali")
                For Each xmlNodeItem In xmlNodeList
                    If m_RaccArretratiEsattoriali Is Nothing Then m_RaccArretratiEsattoriali = New ArrayList
                    ' Each entry parses its own node. An error inside an entry surfaces here and
                    ' is re-raised with "Esattoriali: New-->" added to the front of the source.
                    m_RaccArretratiEsattoriali.Add(New ArretratiEsattoriali(xmlNodeItem))
                Next
            End With 'XmlNode
        Catch ex As Exception
            Err.Raise(Err.Number, "Esattoriali: New-->" + Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub


    ''' <summary>
    ''' Returns a detached Esattoriali element: the six amounts in fixed order, then one child per
    ''' back-pay entry.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Try
            Nodo = xmldoc.CreateNode(XmlNodeType.Element, "Esattoriali", "")
            With Nodo
                Dim xmlNodeLeaf As XmlNode
                With Nodo
                    ' All six amounts are tested with > 0, so zero and negative values are both
                    ' left out. For example, GiorniUtili = -2 writes nothing and reads back as 0.
                    If m_RetribuzionePensionabile > 0 Then
                        xmlNodeLeaf = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "RetribuzionePensionabile", ""), Nothing)
                        xmlNodeLeaf.InsertBefore(xmldoc.CreateTextNode(CType(m_RetribuzionePensionabile, String)), Nothing)
                        xmlNodeLeaf = Nothing
                    End If


                    If m_RetribuzionePensionabileX13 > 0 Then
                        xmlNodeLeaf = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "RetribuzionePensionabileX13", ""), Nothing)
                        xmlNodeLeaf.InsertBefore(xmldoc.CreateTextNode(CType(m_RetribuzionePensionabileX13, String)), Nothing)
                        xmlNodeLeaf = Nothing
                    End If

                    If m_DirittiTariffa > 0 Then
                        xmlNodeLeaf = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "DirittiTariffa", ""), Nothing)
                        xmlNodeLeaf.InsertBefore(xmldoc.CreateTextNode(CType(m_DirittiTariffa, String)), Nothing)
                        xmlNodeLeaf = Nothing
                    End If

                    If m_RetribuzioneTFR > 0 Then
                        xmlNodeLeaf = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "RetribuzioneTFR", ""), Nothing)
                        xmlNodeLeaf.InsertBefore(xmldoc.CreateTextNode(CType(m_RetribuzioneTFR, String)), Nothing)
                        xmlNodeLeaf = Nothing
                    End If

                    If m_GiorniRetribuiti > 0 Then
                        xmlNodeLeaf = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniRetribuiti", ""), Nothing)
                        xmlNodeLeaf.InsertBefore(xmldoc.CreateTextNode(CType(m_GiorniRetribuiti, String)), Nothing)
                        xmlNodeLeaf = Nothing
                    End If

                    If m_GiorniUtili > 0 Then
                        xmlNodeLeaf = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniUtili", ""), Nothing)
                        xmlNodeLeaf.InsertBefore(xmldoc.CreateTextNode(CType(m_GiorniUtili, String)), Nothing)
                        xmlNodeLeaf = Nothing
                    End If

                    ' Every entry is appended in list order, including one whose node has no
                    ' children. Unlike GAS, there is no emptiness check here.
                    If Not (m_RaccArretratiEsattoriali Is Nothing) AndAlso m_RaccArretratiEsattoriali.Count > 0 Then
                        Dim objArretratiEsattoriali As ArretratiEsattoriali
                        For Each objArretratiEsattoriali In m_RaccArretratiEsattoriali
                            .AppendChild(objArretratiEsattoriali.Nodo(xmldoc))
                        Next
                    End If
                End With
            End With
        Catch ex As Exception
            Err.Raise(Err.Number, "Esattoriali: Nodo-->" + Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function


    Public Property RetribuzionePensionabile() As Integer
        Get
            RetribuzionePensionabile = m_RetribuzionePensionabile
        End Get
        Set(ByVal Value As Integer)
            m_RetribuzionePensionabile = Value
        End Set
    End Property


    Public Property RetribuzionePensionabileX13() As Integer
        Get
            RetribuzionePensionabileX13 = m_RetribuzionePensionabileX13
        End Get
        Set(ByVal Value As Integer)
            m_RetribuzionePensionabileX13 = Value
        End Set
    End Property


    Public Property DirittiTariffa() As Integer
        Get
            DirittiTariffa = m_DirittiTariffa
        End Get
        Set(ByVal Value As Integer)
            m_DirittiTariffa = Value
        End Set
    End Property


    Public Property RetribuzioneTFR() As Integer
        Get
            RetribuzioneTFR = m_RetribuzioneTFR
        End Get
        Set(ByVal Value As Integer)
            m_RetribuzioneTFR = Value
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
    ''' Returns the first entry whose MeseRiferimento equals the key, otherwise Nothing, also when
    ''' there is no list or it is empty. After Exit For the loop variable still holds the match, and
    ''' when the loop runs to the end it holds the last entry, so the second comparison tells a
    ''' match from no match. For example, with entries keyed X and Y and key Z, the loop ends on
    ''' Y, the comparison fails, and the result is Nothing.
    ''' </summary>
    Public ReadOnly Property RaccArretratiEsattoriali(ByVal MeseRiferimento As String) As ArretratiEsattoriali
        Get
            If m_RaccArretratiEsattoriali Is Nothing Then Return Nothing
            Dim objArretratiEsattoriali As ArretratiEsattoriali
            For Each objArretratiEsattoriali In m_RaccArretratiEsattoriali
                If objArretratiEsattoriali.MeseRiferimento = MeseRiferimento Then
                    Exit For
                End If
            Next
            If Not objArretratiEsattoriali Is Nothing AndAlso objArretratiEsattoriali.MeseRiferimento = MeseRiferimento Then
                RaccArretratiEsattoriali = objArretratiEsattoriali
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the entry at a zero-based position, or Nothing outside the range. With 3 entries,
    ''' indices 0 to 2 return an entry, while -1 or 3 return Nothing.
    ''' </summary>
    Public ReadOnly Property RaccArretratiEsattoriali(ByVal index As Integer) As ArretratiEsattoriali
        Get
            If m_RaccArretratiEsattoriali Is Nothing Then Return Nothing
            If index <= m_RaccArretratiEsattoriali.Count - 1 And index >= 0 Then
                Return m_RaccArretratiEsattoriali(index)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' When the list is Nothing, creates it with one blank ArretratiEsattoriali already inside, so
    ''' callers can fill the first entry directly. Nodo writes that blank entry like any other.
    ''' </summary>
    Public ReadOnly Property RaccArretratiEsattoriali() As ArrayList
        Get
            If m_RaccArretratiEsattoriali Is Nothing Then
                m_RaccArretratiEsattoriali = New ArrayList
                Dim objArretratiEsattoriali As New ArretratiEsattoriali
                m_RaccArretratiEsattoriali.Add(objArretratiEsattoriali)
            End If
            Return m_RaccArretratiEsattoriali
        End Get
    End Property

    ''' <summary>
    ''' Empties and releases the list. The parameterless list property then recreates it with a
    ''' single blank entry.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not (m_RaccArretratiEsattoriali Is Nothing) Then
            m_RaccArretratiEsattoriali.Clear()
            m_RaccArretratiEsattoriali = Nothing
        End If
    End Sub

End Class
