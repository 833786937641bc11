Imports System.Xml
Imports INPSTOOLS.UtilXml

''' <summary>
''' DatiMese groups one month's pay data: optional Retribuzioni, Limiti and Figurativi children,
''' plus any number of Maggiorazione entries. It is read from and written back to a &lt;DatiMese&gt;
''' element.
''' </summary>
Public Class DatiMese
    Implements IDisposable
    ' Classe DatiMese
    ' Tag XML: <DatiMese>
    Private m_Retribuzioni As Retribuzioni
    Private m_Limiti As Limiti
    ''' <summary>
    ''' Stays Nothing when the source has no Maggiorazione elements and the parameterless property
    ''' has not been read.
    ''' </summary>
    Private m_RaccMaggiorazione As ArrayList
    Private m_Figurativi As Figurativi

#Region " New "
    Public Sub New()

    End Sub
    
	''' <summary>
	''' Loads the same way as FondoFS. Each single child becomes an object or stays Nothing, and
	''' every Maggiorazione element becomes one list item in document order.
	''' </summary>
	Public Sub New(ByVal nodoXml As XmlNode)
        Try
            Dim nodoXmlCorr As XmlNode
            Dim listaNodi As XmlNodeList

            With nodoXml
                '<Retribuzioni>
                nodoXmlCorr = .SelectSingleNode("Retribuzioni")
                If Not nodoXmlCorr Is Nothing Then
                    m_Retribuzioni = New Retribuzioni(nodoXmlCorr)
                Else
                    m_Retribuzioni = Nothing
                End If
                '<Limiti>
                nodoXmlCorr = .SelectSingleNode("Limiti")
                If Not nodoXmlCorr Is Nothing Then
                    m_Limiti = New Limiti(nodoXmlCorr)
                Else
                    m_Limiti = Nothing
                End If
                '<Maggiorazione>
                listaNodi = .SelectNodes("Maggiorazione")
                If listaNodi.Count > 0 Then
                    m_RaccMaggiorazione = New ArrayList
                    For Each nodoXmlCorr In listaNodi
                        m_RaccMaggiorazione.Add(New Maggiorazione(nodoXmlCorr))
                    Next
                End If
                '<Figurativi>
                nodoXmlCorr = .SelectSingleNode("Figurativi")
                If Not nodoXmlCorr Is Nothing Then
                    m_Figurativi = New Figurativi(nodoXmlCorr)
                Else
                    m_Figurativi = Nothing
                End If

            End With
        Catch ex As Exception
            ' Adds "DatiMese: New-->" to the source, so the parent's trail shows that loading
            ' failed at this level.
            Err.Raise(Err.Number, "DatiMese: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try


    End Sub
#End Region

#Region " Nodo "
    ''' <summary>
    ''' The output order is always Retribuzioni, Limiti, Maggiorazione, Figurativi. Retribuzioni and
    ''' Figurativi are written only when their Retribuzione177 is above zero. For example, a
    ''' Retribuzioni with Retribuzione177 = 0 and Tredicesima = 500 is left out entirely,
    ''' Tredicesima included.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Try
            Dim newNodo As XmlNode
            Dim newNodoCorr As XmlNode
            Dim obj As Maggiorazione

            newNodo = xmldoc.CreateNode(XmlNodeType.Element, "DatiMese", "")

            With newNodo
                '<Retribuzioni>
                If Not m_Retribuzioni Is Nothing Then
                    'Controllo obbligatorieta' :
                    'il campo <Retribuzione177> e' obbligatorio e deve 
                    'essere istanziato solo se il tag <Retribuzioni> viene istanziato
                    If m_Retribuzioni.Retribuzione177 > 0 Then
                        ' Retribuzioni.Nodo always writes IndennitaIntegrSpec. So once the
                        ' Retribuzione177 test passes, the child count checked below is never
                        ' zero.
                        newNodoCorr = m_Retribuzioni.Nodo(xmldoc)
                        If newNodoCorr.ChildNodes.Count > 0 Then
                            .AppendChild(newNodoCorr)
                        End If
                    End If
                End If
                'Limiti
                If Not m_Limiti Is Nothing Then
                    ' Limiti has no gating field, so it is kept whenever its own Nodo produces at
                    ' least one sub-element.
                    newNodoCorr = m_Limiti.Nodo(xmldoc)
                    If newNodoCorr.ChildNodes.Count > 0 Then
                        .AppendChild(newNodoCorr)
                    End If
                End If
                '<Maggiorazione>
                If Not m_RaccMaggiorazione Is Nothing Then
                    If m_RaccMaggiorazione.Count > 0 Then
                        ' Maggiorazione items are appended in list order with no content check. An
                        ' empty default item still produces an element.
                        For Each obj In m_RaccMaggiorazione
                            .AppendChild(obj.Nodo(xmldoc))
                        Next
                    End If
                End If
                '<Figurativi>  
                If Not m_Figurativi Is Nothing Then
                    ' Figurativi follows the same rule as Retribuzioni. A zero or negative
                    ' Retribuzione177 drops it even if its other values are set.
                    If m_Figurativi.Retribuzione177 > 0 Then
                        newNodoCorr = m_Figurativi.Nodo(xmldoc)
                        If newNodoCorr.ChildNodes.Count > 0 Then
                            .AppendChild(newNodoCorr)
                        End If
                    End If
                End If

            End With

            Return newNodo

        Catch ex As Exception
            Err.Raise(Err.Number, "DatiMese: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function
#End Region

#Region " Proprieta' "

#Region " RaccMaggiorazione "
    ''' <summary>
    ''' Returns the first item whose Tipo equals the given string; if two items share a Tipo, the
    ''' earlier one wins. The repeated test after the loop separates a match from the loop having
    ''' run past the last item.
    ''' </summary>
    ReadOnly Property RaccMaggiorazione(ByVal Tipo As String) As Maggiorazione
        Get
            If m_RaccMaggiorazione Is Nothing Then Return Nothing
            Dim obj As Maggiorazione

            For Each obj In m_RaccMaggiorazione
                If obj.Tipo = Tipo Then
                    Exit For
                End If
            Next

            If Not obj Is Nothing AndAlso obj.Tipo = Tipo Then
                Return obj
            Else
                Return Nothing
            End If
        End Get
    End Property

	''' <summary>
	''' Position lookup. An index from 0 to Count - 1 returns an item; anything else returns Nothing
	''' instead of raising.
	''' </summary>
	ReadOnly Property RaccMaggiorazione(ByVal index As Integer) As Maggiorazione
        Get
            If m_RaccMaggiorazione Is Nothing Then Return Nothing
            If index <= m_RaccMaggiorazione.Count - 1 And index >= 0 Then
                Return CType(m_RaccMaggiorazione.Item(index), Maggiorazione)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' On first read with no list, creates a list holding one default Maggiorazione so callers can
    ''' fill item 0 directly. Nodo always writes that item.
    ''' </summary>
    Public ReadOnly Property RaccMaggiorazione() As ArrayList
        Get
            If m_RaccMaggiorazione Is Nothing Then
                m_RaccMaggiorazione = New ArrayList
                Dim obj As New Maggiorazione

                m_RaccMaggiorazione.Add(obj)
            End If
            Return m_RaccMaggiorazione
        End Get
    End Property
#End Region

#Region " Classi contenute "
    ''' <summary>
    ''' Created empty on first access. Values set on it reach the output only once Retribuzione177
    ''' is set above zero.
    ''' </summary>
    Public ReadOnly Property Retribuzioni() As Retribuzioni
        Get
            If m_Retribuzioni Is Nothing Then
                m_Retribuzioni = New Retribuzioni
            End If

            Return m_Retribuzioni
        End Get
    End Property

    Public ReadOnly Property Limiti() As Limiti
        Get
            If m_Limiti Is Nothing Then
                m_Limiti = New Limiti
            End If

            Return m_Limiti
        End Get
    End Property

    Public ReadOnly Property Figurativi() As Figurativi
        Get
            If m_Figurativi Is Nothing Then
                m_Figurativi = New Figurativi
            End If

            Return m_Figurativi
        End Get
    End Property
#End Region

#End Region

#Region " Dispose "
    ''' <summary>
    ''' Only Retribuzioni is disposed. Limiti and Figurativi are just released, and the
    ''' Maggiorazione list is emptied without disposing its items.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        'Classi contenute
        If Not m_Retribuzioni Is Nothing Then
            m_Retribuzioni.Dispose()
            m_Retribuzioni = Nothing
        End If
        If Not m_Limiti Is Nothing Then
            m_Limiti = Nothing
        End If
        If Not m_Figurativi Is Nothing Then
            m_Figurativi = Nothing
        End If
        'Propieta'
        If Not m_RaccMaggiorazione Is Nothing Then
            m_RaccMaggiorazione.Clear()
            m_RaccMaggiorazione = Nothing
        End If
    End Sub
#End Region

End Class
