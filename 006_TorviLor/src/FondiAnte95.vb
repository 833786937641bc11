''' <summary>
''' Groups pensionable pay, unpaid days, an optional back-pay block and a list of yearly union
''' contributions; the constructor and Nodo mirror each other, so a parsed node can be written back,
''' minus zero values and empty back pay.
''' </summary>
Public Class FondiAnte95
    Implements IDisposable

    Private m_RetribuzionePensionabile As Integer
    Private m_GiorniNonRetribuiti As Integer
    'Nodo Arretrati
    Private m_Arretrati As Arretrati
    'Raccolta dei contributi sindacali versati durante l'anno
    Private m_RaccContribSindAnnoFondi As ArrayList

    Public Sub New()
        'niente
    End Sub
    ''' <summary>
    ''' Failures in this constructor or in the nested Arretrati and ContribSindAnnoFondi
    ''' constructors are re-raised with "FondiAnte95: New--&gt;" prefixed, so the source reads like
    ''' "FondiAnte95: New--&gt;Arretrati: New--&gt;...".
    ''' </summary>
    Public Sub New(ByVal nodoXml As System.Xml.XmlNode)
        Try
            With nodoXml
                'Definizione delle variabili temporanee riferite ai nodi dell'xml
                Dim nodoTMP As System.Xml.XmlNode
                Dim nodoTMPList As System.Xml.XmlNodeList

                'Valorizzazione della Proprieta' RetribuzionePensionabile
                nodoTMP = .SelectSingleNode("RetribuzionePensionabile")
                If (Not nodoTMP Is Nothing) Then m_RetribuzionePensionabile = CInt(nodoTMP.InnerText) Else m_RetribuzionePensionabile = 0

                'Valorizzazione della Proprieta' GiorniNonRetribuiti
                nodoTMP = .SelectSingleNode("GiorniNonRetribuiti")
                If (Not nodoTMP Is Nothing) Then m_GiorniNonRetribuiti = CInt(nodoTMP.InnerText) Else m_GiorniNonRetribuiti = 0


                'Arretrati
                nodoTMP = .SelectSingleNode("Arretrati")
                ' A missing Arretrati element leaves the field Nothing; the Arretrati property
                ' creates an instance only when it is first read.
                If (Not nodoTMP Is Nothing) Then
                    m_Arretrati = New Arretrati(nodoTMP)
                Else
                    m_Arretrati = Nothing
                End If

                'Raccolta dei contributi sindacali
                nodoTMPList = .SelectNodes("ContribSindAnnoFondi")
                ' The list is created only when at least one ContribSindAnnoFondi element exists;
                ' with none, the loop below runs zero times and the field stays Nothing, a case
                ' that Nodo, the lookups and the parameterless collection property check for.
                If nodoTMPList.Count > 0 Then
                    m_RaccContribSindAnnoFondi = New ArrayList
                End If
                For Each nodoTMP In nodoTMPList
                    ' Entries keep document order, so index i in the integer indexer matches the
                    ' i-th ContribSindAnnoFondi element of the source node.
                    m_RaccContribSindAnnoFondi.Add(New ContribSindAnnoFondi(nodoTMP))
                Next

            End With
        Catch ex As Exception
            Err.Raise(Err.Number, "FondiAnte95: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub
    ''' <summary>
    ''' Produces a FondiAnte95 element with children in a fixed order: RetribuzionePensionabile,
    ''' GiorniNonRetribuiti, Arretrati, then each contribution; InsertBefore with Nothing as
    ''' reference appends to the end, which keeps that order.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Try
            'Root del nodo FondiAnte95
            Dim xmlnode As Xml.XmlNode = xmldoc.CreateNode(Xml.XmlNodeType.Element, "FondiAnte95", "")
            With xmlnode
                Dim xNodoFIGLIO, xNodoBis As Xml.XmlNode

                ' Zero fields are skipped, so a value of 0 and a missing element look the same
                ' after a round trip, while negative values are written.
                If (m_RetribuzionePensionabile <> 0) Then
                    xNodoBis = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "RetribuzionePensionabile", ""), Nothing)
                    xNodoBis.InsertBefore(xmldoc.CreateTextNode(CStr(m_RetribuzionePensionabile)), Nothing)
                    xNodoBis = Nothing
                End If
                If (m_GiorniNonRetribuiti <> 0) Then
                    xNodoFIGLIO = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "GiorniNonRetribuiti", ""), Nothing)
                    xNodoFIGLIO.InsertBefore(xmldoc.CreateTextNode(CStr(m_GiorniNonRetribuiti)), Nothing)
                    xNodoFIGLIO = Nothing
                End If

                'Arretrati
                If (Not m_Arretrati Is Nothing) Then
                    Dim nodoTmp As System.Xml.XmlNode
                    nodoTmp = m_Arretrati.Nodo(xmldoc)
                    ' Arretrati is added only when it produced at least one child, so an instance
                    ' created just by reading the Arretrati property leaves no trace in the output
                    ' if its Dal and Al are empty and its pay is 0.
                    If (nodoTmp.ChildNodes.Count > 0) Then
                        .AppendChild(nodoTmp)
                    End If
                End If

                'Raccolta dei Contributi Sindacali Versati Durante l'Anno
                If (Not m_RaccContribSindAnnoFondi Is Nothing) AndAlso _
                       m_RaccContribSindAnnoFondi.Count > 0 Then
                    Dim cntrb As ContribSindAnnoFondi
                    ' Each contribution is appended even if it produced an empty element, unlike
                    ' Arretrati, which is dropped when empty.
                    For Each cntrb In m_RaccContribSindAnnoFondi
                        Dim xNodoTmp As System.Xml.XmlNode
                        xNodoTmp = cntrb.Nodo(xmldoc)
                        .AppendChild(xNodoTmp)
                    Next
                End If

            End With
            Return xmlnode

        Catch ex As Exception
            Err.Raise(Err.Number, "FondiAnte95: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function
    ' Property read-only
    Public ReadOnly Property Arretrati() As Arretrati
        Get
            ' Creates an empty Arretrati on first read so callers can set its fields directly, as
            ' in obj.Arretrati.Dal = value; the instance is stored and returned on every later
            ' read.
            If (m_Arretrati Is Nothing) Then
                m_Arretrati = New Arretrati
            End If
            Return m_Arretrati
        End Get
    End Property
    Public Property RetribuzionePensionabile() As Integer
        Get
            Return m_RetribuzionePensionabile
        End Get
        Set(ByVal Value As Integer)
            m_RetribuzionePensionabile = Value
        End Set
    End Property
    Public Property GiorniNonRetribuiti() As Integer
        Get
            Return m_GiorniNonRetribuiti
        End Get
        Set(ByVal Value As Integer)
            m_GiorniNonRetribuiti = Value
        End Set
    End Property

    ' Indexer che permette di riferirsi ai singoli componenti della collection tramite determinate propietà
    Public ReadOnly Property RaccContribSindAnnoFondi(ByVal Anno As String) As ContribSindAnnoFondi
        Get
            If m_RaccContribSindAnnoFondi Is Nothing Then Return Nothing
            Dim contributo As ContribSindAnnoFondi

            'Restituisce il Riferimento all'oggetto con l'anno specificato nella collection
            For Each contributo In m_RaccContribSindAnnoFondi
                ' Anno is converted with CInt on each comparison, and the first entry whose year
                ' matches is returned.
                If contributo.Anno = CInt(Anno) Then Exit For
            Next
            'Restituisce l'oggetto con l'anno specificato se è stato trovato 
            If Not contributo Is Nothing AndAlso contributo.Anno = CInt(Anno) Then Return contributo

        End Get
    End Property
    Public ReadOnly Property RaccContribSindAnnoFondi(ByVal index As Integer) As ContribSindAnnoFondi
        Get
            If m_RaccContribSindAnnoFondi Is Nothing Then Return Nothing
            ' An index outside 0 to Count - 1, for example -1 or Count itself, reaches the end of
            ' the getter and returns Nothing.
            If index <= m_RaccContribSindAnnoFondi.Count - 1 And index >= 0 Then
                Return CType(m_RaccContribSindAnnoFondi.Item(index), ContribSindAnnoFondi)
            End If
        End Get
    End Property

    'Gestione Collection
    Public ReadOnly Property RaccContribSindAnnoFondi() As System.Collections.ArrayList
        Get
            ' When no list exists yet, it is created with one empty ContribSindAnnoFondi already
            ' in it, so a caller can fill item 0 at once; Nodo writes that entry even if it is
            ' left empty.
            If m_RaccContribSindAnnoFondi Is Nothing Then
                m_RaccContribSindAnnoFondi = New System.Collections.ArrayList
                'Aggiungo un'istanza dell'oggetto nella collection
                Dim contributo As New ContribSindAnnoFondi
                m_RaccContribSindAnnoFondi.Add(contributo)
            End If
            'Ritorno il riferimento alla collection
            Return m_RaccContribSindAnnoFondi
        End Get

    End Property

    'Rilascio risorse
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clears and drops the list; reading the parameterless collection property afterwards
        ' starts over with a new list holding one empty entry.
        If Not (m_RaccContribSindAnnoFondi Is Nothing) Then
            m_RaccContribSindAnnoFondi.Clear()
            m_RaccContribSindAnnoFondi = Nothing
        End If
    End Sub

End Class
