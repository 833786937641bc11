Imports System.Xml
Imports INPSTOOLS.UtilXml

''' <summary>
''' FondoFS is the root of the special-fund data. It holds an optional DatiMese, an optional
''' PreavvisoFS and a list of ContribSindAnnoFS entries, one per year. An instance starts either
''' empty or loaded from an existing &lt;FondoFS&gt; node, and Nodo turns it back into XML.
''' </summary>
Public Class FondoFS
    Implements IDisposable
    ' Classe FondoFS
    ' Tag XML: <FondoFS>
    Private m_DatiMese As DatiMese
    Private m_PreavvisoFS As PreavvisoFS
    ''' <summary>
    ''' Stays Nothing until the XML holds at least one ContribSindAnnoFS element or the
    ''' parameterless RaccContribSindAnnoFS property is read. The lookups below then return
    ''' Nothing.
    ''' </summary>
    Private m_RaccContribSindAnnoFS As ArrayList

#Region " New "
    Public Sub New()

    End Sub
    
	''' <summary>
	''' Each child element is looked up by name directly under nodoXml. A missing single child
	''' leaves its field Nothing. Repeated ContribSindAnnoFS elements become list items in document
	''' order.
	''' </summary>
	Public Sub New(ByVal nodoXml As XmlNode)
        Try
            Dim nodoXmlCorr As XmlNode
            Dim listaNodi As XmlNodeList

            With nodoXml
                '<DatiMese>
                nodoXmlCorr = .SelectSingleNode("DatiMese")
                If Not nodoXmlCorr Is Nothing Then
                    m_DatiMese = New DatiMese(nodoXmlCorr)
                Else
                    m_DatiMese = Nothing
                End If
                '<PreavvisoFS>
                nodoXmlCorr = .SelectSingleNode("PreavvisoFS")
                If Not nodoXmlCorr Is Nothing Then
                    m_PreavvisoFS = New PreavvisoFS(nodoXmlCorr)
                Else
                    m_PreavvisoFS = Nothing
                End If
                '<ContribSindAnnoFS>
                listaNodi = .SelectNodes("ContribSindAnnoFS")
                ' SelectNodes returns an empty list rather than Nothing when nothing matches, so
                ' the Count test is enough. With zero matches the field stays Nothing.
                If listaNodi.Count > 0 Then
                    m_RaccContribSindAnnoFS = New ArrayList
                    For Each nodoXmlCorr In listaNodi
                        m_RaccContribSindAnnoFS.Add(New ContribSindAnnoFS(nodoXmlCorr))
                    Next
                End If

            End With
        Catch ex As Exception
            ' Err.Raise rethrows with the class and method put in front of the source. A failure
            ' deep in a child therefore carries a trail such as "FondoFS: New-->DatiMese:
            ' New-->Retribuzioni: New-->..." that names every level it passed through.
            Err.Raise(Err.Number, "FondoFS: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try


    End Sub
#End Region

#Region " Nodo "
    ''' <summary>
    ''' Builds a new &lt;FondoFS&gt; element in xmldoc. Its children always come in the order
    ''' DatiMese, PreavvisoFS, ContribSindAnnoFS, whatever order they were read in. The node is
    ''' returned unattached, so the caller must append it.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Try
            Dim newNodo As XmlNode
            Dim newNodoCorr As XmlNode
            Dim obj As ContribSindAnnoFS

            newNodo = xmldoc.CreateNode(XmlNodeType.Element, "FondoFS", "")

            With newNodo
                '<DatiMese>
                If Not m_DatiMese Is Nothing Then
                    newNodoCorr = m_DatiMese.Nodo(xmldoc)
                    ' A child object that produced no sub-elements is dropped. An instance created
                    ' only by reading the DatiMese property therefore leaves no empty <DatiMese/>
                    ' in the output.
                    If newNodoCorr.ChildNodes.Count > 0 Then
                        .AppendChild(newNodoCorr)
                    End If
                End If
                '<PreavvisoFS>
                If Not m_PreavvisoFS Is Nothing Then
                    newNodoCorr = m_PreavvisoFS.Nodo(xmldoc)
                    If newNodoCorr.ChildNodes.Count > 0 Then
                        .AppendChild(newNodoCorr)
                    End If
                End If
                '<ContribSindAnnoFS>
                If Not m_RaccContribSindAnnoFS Is Nothing Then
                    If m_RaccContribSindAnnoFS.Count > 0 Then
                        ' Unlike the single children, every list item is appended without checking
                        ' its content. This includes the default item that the parameterless
                        ' property adds.
                        For Each obj In m_RaccContribSindAnnoFS
                            .AppendChild(obj.Nodo(xmldoc))
                        Next
                    End If
                End If

            End With

            Return newNodo

        Catch ex As Exception
            Err.Raise(Err.Number, "FondoFS: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function
#End Region

#Region " Proprieta' "

#Region " RaccContribSindAnnoFS "
    ''' <summary>
    ''' Returns the item whose Anno equals the number in the Anno string; "07" converts to 7 and
    ''' matches an item with Anno 7. The test after the loop tells a real match apart from the loop
    ''' running out of items. Passing an Integer instead of a String selects the index overload
    ''' below.
    ''' </summary>
    ReadOnly Property RaccContribSindAnnoFS(ByVal Anno As String) As ContribSindAnnoFS
        Get
            If m_RaccContribSindAnnoFS Is Nothing Then Return Nothing
            Dim obj As ContribSindAnnoFS

            For Each obj In m_RaccContribSindAnnoFS
                If obj.Anno = CInt(Anno) Then
                    Exit For
                End If
            Next

            If Not obj Is Nothing AndAlso obj.Anno = CInt(Anno) Then
                Return obj
            Else
                Return Nothing
            End If
        End Get
    End Property

	''' <summary>
	''' Position lookup. With three items, indexes 0 to 2 return an item, while 3 or -1 return
	''' Nothing instead of raising.
	''' </summary>
	ReadOnly Property RaccContribSindAnnoFS(ByVal index As Integer) As ContribSindAnnoFS
        Get
            If m_RaccContribSindAnnoFS Is Nothing Then Return Nothing
            If index <= m_RaccContribSindAnnoFS.Count - 1 And index >= 0 Then
                Return CType(m_RaccContribSindAnnoFS.Item(index), ContribSindAnnoFS)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' On first read with no list, creates a list holding one default ContribSindAnnoFS so callers
    ''' can fill item 0 at once. That item is then always written by Nodo.
    ''' </summary>
    Public ReadOnly Property RaccContribSindAnnoFS() As ArrayList
        Get
            If m_RaccContribSindAnnoFS Is Nothing Then
                m_RaccContribSindAnnoFS = New ArrayList
                Dim obj As New ContribSindAnnoFS

                m_RaccContribSindAnnoFS.Add(obj)
            End If
            Return m_RaccContribSindAnnoFS
        End Get
    End Property
#End Region

#Region " Classi contenute "
    ''' <summary>
    ''' Creates an empty DatiMese on first access so callers can set values without a null check.
    ''' Nodo drops it again if it stays empty.
    ''' </summary>
    Public ReadOnly Property DatiMese() As DatiMese
        Get
            If m_DatiMese Is Nothing Then
                m_DatiMese = New DatiMese
            End If

            Return m_DatiMese
        End Get
    End Property

    Public ReadOnly Property PreavvisoFS() As PreavvisoFS
        Get
            If m_PreavvisoFS Is Nothing Then
                m_PreavvisoFS = New PreavvisoFS
            End If

            Return m_PreavvisoFS
        End Get
    End Property
#End Region

#End Region

#Region " Dispose "
    ''' <summary>
    ''' DatiMese is disposed and released. PreavvisoFS is only released. The list is emptied without
    ''' disposing its items.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        'Classi contenute
        If Not m_DatiMese Is Nothing Then
            m_DatiMese.Dispose()
            m_DatiMese = Nothing
        End If
        If Not m_PreavvisoFS Is Nothing Then
            m_PreavvisoFS = Nothing
        End If
        'Propieta'
        If Not m_RaccContribSindAnnoFS Is Nothing Then
            m_RaccContribSindAnnoFS.Clear()
            m_RaccContribSindAnnoFS = Nothing
        End If
    End Sub
#End Region

End Class
