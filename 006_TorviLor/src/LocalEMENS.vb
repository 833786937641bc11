Imports System.Xml
Imports Validatore
#Region "Classe Principale"
''' <summary>
''' Holds one returns file in memory: the sender block in m_DatiMittente and one Azienda per
''' employer element in m_ListaAziende, with XDom as the XML document last loaded or written.
''' </summary>
Public Class LocalEMENS
    Implements IDisposable
    Dim m_DatiMittente As DatiMittente
    Dim m_ListaAziende As ArrayList
    ''' <summary>
    ''' Replaced by UpdateCC with the document it builds, so StringaXML shows the loaded file before
    ''' a save and the saved content after it.
    ''' </summary>
    Dim XDom As System.Xml.XmlDocument
    Private m_IdEmens As Integer

    ''' <summary>
    ''' Appending "" turns a missing app setting, which comes back as Nothing, into an empty string.
    ''' </summary>
    Private NomefileXSL As String = System.Configuration.ConfigurationSettings.AppSettings("FoglioTrasformazione") & ""


    ''' <summary>
    ''' Leaves every field Nothing; the DatiMittente and ListaAziende properties create them on
    ''' first read, and XDom stays Nothing.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Loads the file and builds the object tree in one pass; each DatiMittente and Azienda reads
    ''' its own fields from the node it is given.
    ''' </summary>
    Public Sub New(ByVal nomefile As String)
        XDom = New XmlDocument
        Try
            XDom.Load(nomefile)
            ' If there is no DatiMittente element, Nothing is passed in and the DatiMittente
            ' constructor fails on it; that error is re-raised below.
            m_DatiMittente = New DatiMittente(XDom.SelectSingleNode("/DenunceRetributiveMensili/DatiMittente"))
            m_ListaAziende = New ArrayList
            Dim lista As System.Xml.XmlNodeList
            Dim myAzienda As Azienda
            Dim elem As XmlNode
            ' Employers are kept in document order, so UpdateCC writes them back in the same
            ' order.
            lista = XDom.SelectNodes("/DenunceRetributiveMensili/Azienda")
            For Each elem In lista
                myAzienda = New Azienda(elem)
                m_ListaAziende.Add(myAzienda)
            Next
        Catch ex As Exception
            ' Re-raises with the same number and description, prefixing the source. A failure in
            ' DatiMittente.New reaches the caller with a source like
            ' "LocalEmens:New-->DatiMittente:New-->" followed by the original source.
            Err.Raise(Err.Number, "LocalEmens:New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the whole document from the in-memory objects rather than editing the loaded XML,
    ''' then saves it. It reads m_DatiMittente and m_ListaAziende directly, so they must already be
    ''' set, by the loading constructor or by reading the DatiMittente and ListaAziende properties.
    ''' </summary>
    Public Function UpdateCC(ByVal NomeFileCC As String) As Boolean
        Try
            XDom = New XmlDocument

            With XDom
                ' With Nothing as the reference node, the declaration goes first in the empty
                ' document; Save then writes the file in the encoding it names.
                .InsertAfter(.CreateXmlDeclaration("1.0", "ISO-8859-1", ""), Nothing)
                Dim root As XmlNode
                root = .AppendChild(.CreateElement("DenunceRetributiveMensili"))

                ' Passing False leaves out the Stato attributes, so reloading the saved file gives
                ' every Stato the value 0.
                root.AppendChild(m_DatiMittente.Nodo(XDom, False))
            Dim singolaAziende As Azienda
                For Each singolaAziende In m_ListaAziende
                ' An employer with no individual-return lists and no collaborator lists is not
                ' written. Azienda.Nodo also skips individual lists whose QuanteDenunce is 0.
                If singolaAziende.ListeDenunceIndividuali.Count > 0 Or singolaAziende.ListeCollaboratori.Count > 0 Then
                    root.AppendChild(singolaAziende.Nodo(XDom, False))
                End If
            Next

                .Save(NomeFileCC)
                Return True
            End With
        Catch ex As Exception
            Err.Raise(Err.Number, "LocalEmens:UpdateCC-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' chiave(0) must be the employer's CFAzienda and chiave(1) its AnnoMeseDenuncia; fewer than
    ''' two elements throws before the Try. Removes only the first matching employer, and only if
    ''' both of its lists are empty.
    ''' </summary>
    Public Function EliminaAziendaMadreVuota(ByVal chiave As Array) As Boolean
        Dim esito As Boolean = True
        Dim CFAziendaDaEliminare As String = chiave(0).ToString
        Dim AnnoMeseDaEliminare As String = chiave(1).ToString
        Dim myAziende As Azienda

        ' These two flags become True when the matching list has entries; the
        ' employer is removed only when both stay False.
        Dim DenunceIndividualiPresenti As Boolean
        Dim CollaboratoriPresenti As Boolean
        Try
            For Each myAziende In m_ListaAziende
                If myAziende.CFAzienda = CFAziendaDaEliminare And myAziende.AnnoMeseDenuncia = AnnoMeseDaEliminare Then
                    DenunceIndividualiPresenti = False
                    CollaboratoriPresenti = False
                    If Not myAziende.ListeDenunceIndividuali Is Nothing Then
                        If myAziende.ListeDenunceIndividuali.Count > 0 Then
                            DenunceIndividualiPresenti = True
                        End If
                        If myAziende.ListeCollaboratori.Count > 0 Then
                            CollaboratoriPresenti = True
                        End If
                        If Not CollaboratoriPresenti And Not DenunceIndividualiPresenti Then
                            ' Leaving the loop right after Remove is required: the next step of an
                            ' ArrayList enumerator after the list has changed throws
                            ' InvalidOperationException.
                            m_ListaAziende.Remove(myAziende)
                            esito = True
                            Exit For
                        End If
                    Else
                        m_ListaAziende.Remove(myAziende)
                        esito = True
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            esito = False
            Err.Raise(Err.Number, "LocalEmens:EliminaAziendaMadre-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
        ' esito starts as True, so the result is True whether or not an employer was removed;
        ' False is set only on the error path.
        Return esito
    End Function

    Public ReadOnly Property DatiMittente() As DatiMittente
        Get
            If m_DatiMittente Is Nothing Then
                m_DatiMittente = New DatiMittente
            End If
            Return m_DatiMittente
        End Get
    End Property
    Public ReadOnly Property ListaAziende() As ArrayList
        Get
            If m_ListaAziende Is Nothing Then
                m_ListaAziende = New ArrayList
            End If
            Return m_ListaAziende
        End Get
    End Property

    ''' <summary>
    ''' After the empty constructor XDom is Nothing, so this throws until UpdateCC has run.
    ''' </summary>
    Public ReadOnly Property StringaXML() As String
        Get
            Return XDom.OuterXml
        End Get
    End Property

    ''' <summary>
    ''' Only drops the references to the sender and the employer list; the employers' own Dispose is
    ''' not called here, and XDom is kept.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_DatiMittente Is Nothing Then
            m_DatiMittente = Nothing
        End If
        If Not m_ListaAziende Is Nothing Then m_ListaAziende = Nothing

    End Sub
End Class
#End Region

#Region "Classe DatiMittente"
''' <summary>
''' Sender block: five text fields plus the Stato attribute, read from a DatiMittente element and
''' written back by Nodo.
''' </summary>
Public Class DatiMittente


    Dim m_CFPersonaMittente As String
    Dim m_RagSocMittente As String
    Dim m_CFMittente As String
    Dim m_CFSoftwarehouse As String
    Dim m_SedeLANDERIO As String
    Dim m_Stato As Integer
    Public Sub New()

    End Sub
    ''' <summary>
    ''' A missing attribute gives Stato 0 and a missing child element gives "", so a sparse node
    ''' still yields a complete object. Any failure is re-raised with "DatiMittente:New--&gt;"
    ''' prefixed to the source.
    ''' </summary>
    Public Sub New(ByVal nodoXml As XmlNode)
        Try
            With nodoXml
                Dim nodoFiglio As XmlNode

                ' CInt throws on non-numeric text such as "A", and that error is re-raised below.
                nodoFiglio = .SelectSingleNode("@Stato")
                If Not nodoFiglio Is Nothing Then
                    m_Stato = CInt(nodoFiglio.InnerText)
                Else
                    m_Stato = 0
                End If


                nodoFiglio = .SelectSingleNode("CFPersonaMittente")
                If Not nodoFiglio Is Nothing Then
                    m_CFPersonaMittente = nodoFiglio.InnerText
                Else
                    m_CFPersonaMittente = ""
                End If

                nodoFiglio = .SelectSingleNode("RagSocMittente")
                If Not nodoFiglio Is Nothing Then
                    m_RagSocMittente = nodoFiglio.InnerText
                Else
                    m_RagSocMittente = ""
                End If

                nodoFiglio = .SelectSingleNode("CFMittente")
                If Not nodoFiglio Is Nothing Then
                    m_CFMittente = nodoFiglio.InnerText
                Else
                    m_CFMittente = ""
                End If


                nodoFiglio = .SelectSingleNode("CFSoftwarehouse")
                If Not nodoFiglio Is Nothing Then
                    m_CFSoftwarehouse = nodoFiglio.InnerText
                Else
                    m_CFSoftwarehouse = ""
                End If


                nodoFiglio = .SelectSingleNode("SedeLANDERIO")
                If Not nodoFiglio Is Nothing Then
                    m_SedeLANDERIO = nodoFiglio.InnerText
                Else
                    m_SedeLANDERIO = ""
                End If


            End With
        Catch ex As Exception
            Err.Raise(Err.Number, "DatiMittente:New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

        End Try
    End Sub

    Public Property CFPersonaMittente() As String
        Get
            Return m_CFPersonaMittente
        End Get
        Set(ByVal Value As String)
            m_CFPersonaMittente = Value
        End Set
    End Property

    Public Property RagSocMittente() As String
        Get
            Return m_RagSocMittente
        End Get
        Set(ByVal Value As String)
            m_RagSocMittente = Value
        End Set
    End Property

    Public Property CFMittente() As String
        Get
            Return m_CFMittente
        End Get
        Set(ByVal Value As String)
            m_CFMittente = Value
        End Set
    End Property

    Public Property CFSoftwarehouse() As String
        Get
            Return m_CFSoftwarehouse
        End Get
        Set(ByVal Value As String)
            m_CFSoftwarehouse = Value
        End Set
    End Property

    Public Property SedeLANDERIO() As String
        Get
            Return m_SedeLANDERIO
        End Get
        Set(ByVal Value As String)
            m_SedeLANDERIO = Value
        End Set
    End Property
    Public Property Stato() As Integer
        Get
            Return m_Stato
        End Get
        Set(ByVal Value As Integer)
            m_Stato = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds a detached DatiMittente element owned by xmldoc; the caller must append it. conStato
    ''' decides whether the Stato attribute is written.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument, Optional ByVal conStato As Boolean = True) As XmlNode
        Dim tempNodo As XmlNode
        Try
            ' Assigning to the function name sets the return value, so the node built below is
            ' what the caller receives.
            Nodo = xmldoc.CreateNode(XmlNodeType.Element, "DatiMittente", "")
            With Nodo
                If conStato Then
                    Dim AttributoStato As XmlAttribute
                    AttributoStato = .Attributes.Append(xmldoc.CreateNode(System.Xml.XmlNodeType.Attribute, "Stato", ""))
                    AttributoStato.InsertBefore(xmldoc.CreateTextNode(CStr(m_Stato)), Nothing)

                End If

                ' InsertBefore with Nothing as the reference node appends at the end, so the
                ' children come out in the order these lines run.
                tempNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "CFPersonaMittente", ""), Nothing)
                    tempNodo.InsertBefore(xmldoc.CreateTextNode(m_CFPersonaMittente), Nothing)

                tempNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "RagSocMittente", ""), Nothing)
                    tempNodo.InsertBefore(xmldoc.CreateTextNode(m_RagSocMittente), Nothing)


                tempNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "CFMittente", ""), Nothing)
                    tempNodo.InsertBefore(xmldoc.CreateTextNode(m_CFMittente), Nothing)

                tempNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "CFSoftwarehouse", ""), Nothing)
                    tempNodo.InsertBefore(xmldoc.CreateTextNode(m_CFSoftwarehouse), Nothing)

                tempNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "SedeLANDERIO", ""), Nothing)
                    tempNodo.InsertBefore(xmldoc.CreateTextNode(m_SedeLANDERIO), Nothing)


            End With
        Catch ex As Exception
            Err.Raise(Err.Number, "DatiMittente:Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function


End Class
#End Region

#Region "Classe Aziende"
''' <summary>
''' One employer for one reporting period: identity fields, Stato, the individual-return lists and
''' the collaborator lists, read from an Azienda element or added later through the lookup
''' properties.
''' </summary>
Public Class Azienda
    Implements IDisposable
    Dim m_AnnoMeseDenuncia As String
    Dim m_CFAzienda As String
    Dim m_RagSocAzienda As String
    Dim m_ListeDenunceIndividuali As ArrayList
    Dim m_ListeCollaboratori As ArrayList
    ''' <summary>
    ''' Set by the constructor to the last ListaCollaboratori read from the node; Dispose releases
    ''' only this one, while Nodo writes every list in m_ListeCollaboratori.
    ''' </summary>
    Dim m_ListaCollaboratori As ListaCollaboratori
    ''' <summary>
    ''' Totals computed once, in the node constructor. Lists added or removed afterwards do not
    ''' change them.
    ''' </summary>
    Dim m_QuanteDenunceIndividuali As Integer = 0
    Dim m_QuantiCollaboratori As Integer = 0
    Dim m_Stato As Integer
    Public Sub New()
        m_ListeDenunceIndividuali = New ArrayList
        m_ListeCollaboratori = New ArrayList
    End Sub

    ''' <summary>
    ''' Reads the identity fields with the same defaults as DatiMittente, then wraps each
    ''' ListaDenunceIndividuali and ListaCollaboratori child in its own object.
    ''' </summary>
    Public Sub New(ByVal nodoXml As XmlNode)

        Try
            With nodoXml
                Dim nodoFiglio As XmlNode
                nodoFiglio = .SelectSingleNode("@Stato")
                If Not nodoFiglio Is Nothing Then
                    m_Stato = CInt(nodoFiglio.InnerText)
                Else
                    m_Stato = 0
                End If


                nodoFiglio = .SelectSingleNode("AnnoMeseDenuncia")
                If Not nodoFiglio Is Nothing Then
                    m_AnnoMeseDenuncia = nodoFiglio.InnerText
                Else
                    m_AnnoMeseDenuncia = ""
                End If


                nodoFiglio = .SelectSingleNode("CFAzienda")
                If Not nodoFiglio Is Nothing Then
                    m_CFAzienda = nodoFiglio.InnerText
                Else
                    m_CFAzienda = ""
                End If


                nodoFiglio = .SelectSingleNode("RagSocAzienda")
                If Not nodoFiglio Is Nothing Then
                    m_RagSocAzienda = nodoFiglio.InnerText
                Else
                    m_RagSocAzienda = ""
                End If

                Dim lista As System.Xml.XmlNodeList
                Dim myListaDenunceIndividuali As ListaDenunceIndividuali
                Dim elem As XmlNode
                m_ListeDenunceIndividuali = New ArrayList
                lista = .SelectNodes("ListaDenunceIndividuali")
                For Each elem In lista
                    myListaDenunceIndividuali = New ListaDenunceIndividuali(elem)
                    m_ListeDenunceIndividuali.Add(myListaDenunceIndividuali)
                    ' Sums across all lists: two lists holding 3 and 2 returns give
                    ' m_QuanteDenunceIndividuali = 5.
                    m_QuanteDenunceIndividuali += myListaDenunceIndividuali.QuanteDenunce
                Next

                m_ListeCollaboratori = New ArrayList
                lista = .SelectNodes("ListaCollaboratori")
                For Each elem In lista
                    m_ListaCollaboratori = New ListaCollaboratori(elem)
                    m_ListeCollaboratori.Add(m_ListaCollaboratori)
                    m_QuantiCollaboratori += m_ListaCollaboratori.QuantiCollaboratori
                Next

            End With
        Catch ex As Exception
            Err.Raise(Err.Number, "Azienda:New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

        End Try
    End Sub

    ''' <summary>
    ''' Writes the Azienda element in this order: AnnoMeseDenuncia, CFAzienda, RagSocAzienda, then
    ''' the individual lists, then the collaborator lists that hold collaborators. conStato is
    ''' passed down to the child nodes.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument, Optional ByVal conStato As Boolean = True) As XmlNode

        Dim tempNodo As XmlNode
        Dim mySingolaListaDenunce As ListaDenunceIndividuali

        Try
            Nodo = xmldoc.CreateNode(XmlNodeType.Element, "Azienda", "")
            With Nodo
                If conStato Then
                    Dim AttributoStato As XmlAttribute
                    AttributoStato = .Attributes.Append(xmldoc.CreateNode(System.Xml.XmlNodeType.Attribute, "Stato", ""))
                    AttributoStato.InsertBefore(xmldoc.CreateTextNode(CStr(m_Stato)), Nothing)

                End If

                tempNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "AnnoMeseDenuncia", ""), Nothing)
                    tempNodo.InsertBefore(xmldoc.CreateTextNode(m_AnnoMeseDenuncia), Nothing)

                tempNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "CFAzienda", ""), Nothing)
                    tempNodo.InsertBefore(xmldoc.CreateTextNode(m_CFAzienda), Nothing)

                tempNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "RagSocAzienda", ""), Nothing)
                    tempNodo.InsertBefore(xmldoc.CreateTextNode(m_RagSocAzienda), Nothing)

            End With

            If Not m_ListeDenunceIndividuali Is Nothing Then
                If m_ListeDenunceIndividuali.Count > 0 Then
                    For Each mySingolaListaDenunce In m_ListeDenunceIndividuali
                        If mySingolaListaDenunce.QuanteDenunce > 0 Then
                            ' Each list receives the employer's AnnoMeseDenuncia; a list with
                            ' QuanteDenunce of 0 is left out.
                            Nodo.AppendChild(mySingolaListaDenunce.Nodo(xmldoc, m_AnnoMeseDenuncia, conStato))

                        End If
                    Next
                End If
            End If
            If Not m_ListeCollaboratori Is Nothing Then
                For Each mySingolaListaCollaboratori As ListaCollaboratori In m_ListeCollaboratori
                    If mySingolaListaCollaboratori.QuantiCollaboratori > 0 Then
                        Nodo.AppendChild(mySingolaListaCollaboratori.Nodo(xmldoc, conStato))
                    End If
                Next
            End If
        Catch ex As Exception
            Err.Raise(Err.Number, "Azienda:Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

        End Try

    End Function
    Public ReadOnly Property QuanteDenunceIndividuali() As Integer
        Get
            Return m_QuanteDenunceIndividuali
        End Get
    End Property
    Public ReadOnly Property QuantiCollaboratori() As Integer
        Get
            Return m_QuantiCollaboratori
        End Get
    End Property
    ''' <summary>
    ''' Lookup-or-create: returns the list whose CAP and ISTAT both match, or else appends a new one
    ''' for this employer's year and month. So even a read can add to ListeCollaboratori.
    ''' </summary>
    Public ReadOnly Property ListaCollaboratori(ByVal cap As String, ByVal Istat As String) As ListaCollaboratori
        Get
            Try
                Dim myListaCollaboratori As ListaCollaboratori = Nothing
                ' When no item matches, the loop ends holding the last item (or Nothing if the
                ' list is empty); the test below tells that case apart from a real match.
                For Each myListaCollaboratori In m_ListeCollaboratori
                    If myListaCollaboratori.CAP = cap And myListaCollaboratori.ISTAT = Istat Then
                        Exit For
                    End If
                Next

                '--- Fuori Ciclo
                If myListaCollaboratori Is Nothing OrElse (myListaCollaboratori.CAP <> cap Or myListaCollaboratori.ISTAT <> Istat) Then

                    ' Example: with lists for (A, x) and (B, y), asking for (B, z) ends the loop
                    ' on (B, y); ISTAT differs, so a new (B, z) list is created and appended.
                    myListaCollaboratori = New ListaCollaboratori(cap, Istat, Me.Anno, Me.Mese)
                    m_ListeCollaboratori.Add(myListaCollaboratori)
                End If


                Return myListaCollaboratori
            Catch ex As Exception
                Err.Raise(Err.Number, "Azienda:ListaCollaboratori-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

            End Try
        End Get
    End Property

    ''' <summary>
    ''' Removes the first list whose Matricola matches and returns True; returns False if none
    ''' matches. The stored totals stay as they are.
    ''' </summary>
    Public Function EliminaListaDenunceindividuali(ByVal matricola As String) As Boolean
        Dim risultato As Boolean = False
        Try
            For Each myListaDenunce1 As ListaDenunceIndividuali In m_ListeDenunceIndividuali

                If myListaDenunce1.Matricola = matricola Then
                    ' Exit For straight after Remove keeps the enumerator from advancing over the
                    ' changed ArrayList.
                    m_ListeDenunceIndividuali.Remove(myListaDenunce1)
                    risultato = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            Err.Raise(Err.Number, "Azienda:EliminaListaDenunceindividuali-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

        End Try
        Return risultato
    End Function
    ''' <summary>
    ''' Matricola lookup-or-create, worked like ListaCollaboratori above. A String argument picks
    ''' this overload and an Integer picks the indexed one below.
    ''' </summary>
    Public ReadOnly Property ListaDenunceIndividuali(ByVal matricola As String) As ListaDenunceIndividuali
        Get
            Try
                Dim myListaDenunce As ListaDenunceIndividuali = Nothing
                For Each myListaDenunce In m_ListeDenunceIndividuali
                    If myListaDenunce.Matricola = matricola Then
                        Exit For
                    End If
                Next

                '--- se alla fine del ciclo myListaDenunce.Matricola <> matricola vuol dire che il record non è stato trovato e ne va creato uno nuovo
                If myListaDenunce Is Nothing OrElse myListaDenunce.Matricola <> matricola Then
                    ' Anno and Mese are parsed from AnnoMeseDenuncia here, so a badly formed
                    ' period makes this throw, and the error is re-raised.
                    myListaDenunce = New ListaDenunceIndividuali(matricola, Me.Anno, Me.Mese)
                    m_ListeDenunceIndividuali.Add(myListaDenunce)
                End If
                Return myListaDenunce
            Catch ex As Exception
                Err.Raise(Err.Number, "Azienda:ListaDenunceIndividuali-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

            End Try
        End Get
    End Property
    Public ReadOnly Property ListeDenunceIndividuali() As ArrayList
        Get
            If m_ListeDenunceIndividuali Is Nothing Then
                m_ListeDenunceIndividuali = New ArrayList
            End If

            Return m_ListeDenunceIndividuali

        End Get
    End Property
    Public ReadOnly Property ListeCollaboratori() As ArrayList
        Get
            If m_ListeCollaboratori Is Nothing Then
                m_ListeCollaboratori = New ArrayList
            End If

            Return m_ListeCollaboratori

        End Get
    End Property

    ''' <summary>
    ''' Bounds-checked access: with three lists, index 2 returns the third and index 3 or -1 returns
    ''' Nothing, with no exception.
    ''' </summary>
    Public ReadOnly Property ListaDenunceIndividuali(ByVal index As Integer) As ListaDenunceIndividuali
        Get
            If m_ListeDenunceIndividuali Is Nothing Then Return Nothing
            If index <= m_ListeDenunceIndividuali.Count - 1 And index >= 0 Then
                Return m_ListeDenunceIndividuali.Item(index)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public Property AnnoMeseDenuncia() As String
        Get
            Return m_AnnoMeseDenuncia
        End Get
        Set(ByVal Value As String)
            m_AnnoMeseDenuncia = Value
        End Set
    End Property
    ''' <summary>
    ''' Mid is 1-based, so this takes the first four characters. Text that is not numeric throws,
    ''' and so does a value shorter than four characters that still has text.
    ''' </summary>
    Public ReadOnly Property Anno() As Short
        Get
            Return CShort(Mid(m_AnnoMeseDenuncia, 1, 4))
        End Get

    End Property
    ''' <summary>
    ''' Takes characters 6 and 7, skipping the fifth as a separator. A value shorter than six
    ''' characters makes Mid return "", and CShort throws on it.
    ''' </summary>
    Public ReadOnly Property Mese() As Short
        Get
            Return CShort(Mid(m_AnnoMeseDenuncia, 6, 2))
        End Get

    End Property
    Public Property CFAzienda() As String
        Get
            Return m_CFAzienda
        End Get
        Set(ByVal Value As String)
            m_CFAzienda = Value
        End Set
    End Property

    Public Property RagSocAzienda() As String
        Get
            Return m_RagSocAzienda
        End Get
        Set(ByVal Value As String)
            m_RagSocAzienda = Value
        End Set
    End Property

    Public Property Stato() As Integer
        Get
            Return m_Stato
        End Get
        Set(ByVal Value As Integer)
            m_Stato = Value
        End Set
    End Property

    ''' <summary>
    ''' Empties and drops the individual-return list and disposes the single list held in
    ''' m_ListaCollaboratori.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_ListeDenunceIndividuali Is Nothing Then
            m_ListeDenunceIndividuali.Clear()
            m_ListeDenunceIndividuali = Nothing
        End If
        If Not m_ListaCollaboratori Is Nothing Then
            m_ListaCollaboratori.Dispose()
            m_ListaCollaboratori = Nothing
        End If

    End Sub
End Class
#End Region
