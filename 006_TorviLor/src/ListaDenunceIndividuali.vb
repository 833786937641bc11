Imports System.Xml

''' <summary>
''' Holds the individual declaration items for one registration number, either starting empty
''' from a number, year and month or filled by parsing an XML node. Parsing reads the Stato
''' attribute, the Matricola element, the optional CaratteristicheContributive element and every
''' DenunciaIndividuale child. Nodo rebuilds the same shape and passes the year-month string and
''' the status flag on to each item's own Nodo. Items are fetched by index through
''' DenunciaIndividuale, which appends a blank item when the index is out of range.
''' </summary>
Public Class ListaDenunceIndividuali
    Inherits ArrayList
    Implements IDisposable

    Private m_Matricola As String
    Private m_anno As Integer
    Private m_mese As Integer
    ''' <summary>
    ''' Set only by the XML constructor to the number of DenunciaIndividuale nodes read; later
    ''' Add calls don't change it, so it can differ from Count.
    ''' </summary>
    Private m_QuanteDenunce As Integer = 0
    Private m_CaratteristicheContributive As CaratteristicheContributive
    Private m_Stato As Integer
    ''' <summary>
    ''' Overwritten on every Nodo call and forwarded to each item's Nodo.
    ''' </summary>
    Private m_AnnoMeseDenuncia As String

    Public Sub New(ByVal matricola As String, Anno As Integer, Mese As Integer)
        m_Matricola = matricola
        m_anno = Anno
        m_mese = Mese
    End Sub

    Public Sub New(ByVal nodoXml As XmlNode)
        ' Any failure in parsing lands in the Catch, such as a non-numeric Stato making CInt
        ' throw.
        Try
            Dim xNodo As XmlNode
            With nodoXml
                xNodo = .SelectSingleNode("@Stato")
                If Not xNodo Is Nothing Then
                    m_Stato = CInt(xNodo.InnerText)
                Else
                    m_Stato = 0
                End If
                ' Matricola is required: if the element is absent, SelectSingleNode returns
                ' Nothing and reading InnerText throws.
                m_Matricola = .SelectSingleNode("Matricola").InnerText
                xNodo = .SelectSingleNode("CaratteristicheContributive")
                If Not xNodo Is Nothing Then m_CaratteristicheContributive = New CaratteristicheContributive(xNodo)
                Dim xNodes As XmlNodeList = .SelectNodes("DenunciaIndividuale")
                If Not xNodes Is Nothing Then
                    ' Counted at load time, so three DenunciaIndividuale children give
                    ' QuanteDenunce 3.
                    m_QuanteDenunce = xNodes.Count()
                    Dim xxNode As XmlNode
                    For Each xxNode In xNodes
                        Me.Add(New DenunciaIndividuale(xxNode))
                    Next
                End If
            End With
        Catch ex As Exception
            ' Re-raises with the same number and prefixes this class and method to Err.Source,
            ' so the source shows the call path.
            Err.Raise(Err.Number, "ListaDenunceIndividuali: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub

    ''' <summary>
    ''' conStato decides whether the Stato attribute is written, both on this element and on
    ''' each item.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument, ByVal AnnoMese As String, Optional conStato As Boolean = True) As XmlNode
        m_AnnoMeseDenuncia = AnnoMese
        Dim xReturn As XmlNode = Nothing
        Try
            xReturn = xmldoc.CreateNode(XmlNodeType.Element, "ListaDenunceIndividuali", "")
            With xReturn
                Dim defNode As XmlNode
                Dim defAttribute As XmlAttribute
                If conStato Then
                    defAttribute = .Attributes.Append(CType(xmldoc.CreateNode(XmlNodeType.Attribute, "Stato", ""), XmlAttribute))
                    defAttribute.InsertBefore(xmldoc.CreateTextNode(CStr(m_Stato)), Nothing)
                End If
                ' InsertBefore with Nothing appends, so Matricola is the first child element.
                defNode = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Matricola", ""), Nothing)
                defNode.InsertBefore(xmldoc.CreateTextNode(m_Matricola), Nothing)
                If Not m_CaratteristicheContributive Is Nothing Then
                    ' Written only when CSC is non-empty, so an empty instance created by the
                    ' property getter adds no element.
                    If Not m_CaratteristicheContributive.CSC = "" Then
                        xReturn.AppendChild(m_CaratteristicheContributive.Nodo(xmldoc))
                    End If
                End If
            End With
            If Count > 0 Then
                Dim xItem As DenunciaIndividuale
                For Each xItem In Me
                    ' Items with no CFLavoratore are left out, including blank items appended
                    ' by DenunciaIndividuale(index).
                    If Not xItem.CFLavoratore = "" Then
                        xReturn.AppendChild(xItem.Nodo(xmldoc, m_AnnoMeseDenuncia, conStato))
                    End If
                Next
            End If
        Catch ex As Exception
            Err.Raise(Err.Number, "ListaDenunceIndividuali: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
        Return xReturn
    End Function

    Public Property Stato() As Integer
        Get
            Return Me.m_Stato

        End Get
        Set(ByVal value As Integer)
            Me.m_Stato = value
        End Set
    End Property

    Public ReadOnly Property Matricola As String
        Get
            Return Me.m_Matricola
        End Get
    End Property

    ''' <summary>
    ''' If Me(index) throws, for example index 5 on a list of 3, a new blank item is appended
    ''' and returned, and index is set to its position, 3.
    ''' </summary>
    Public Function DenunciaIndividuale(ByRef index As Integer) As DenunciaIndividuale
        Try
            DenunciaIndividuale = CType(Me(index), DenunciaIndividuale)
        Catch
            DenunciaIndividuale = New DenunciaIndividuale
            Me.Add(DenunciaIndividuale)
            index = Me.Count - 1
        End Try
    End Function

    Public ReadOnly Property CaratteristicheContributive() As CaratteristicheContributive
        Get
            ' Created on first read so callers never get Nothing; the XML constructor leaves
            ' the field Nothing when the element is absent.
            If m_CaratteristicheContributive Is Nothing Then m_CaratteristicheContributive _
                = New CaratteristicheContributive
            Return m_CaratteristicheContributive
        End Get
    End Property


    Public ReadOnly Property QuanteDenunce() As Integer
        Get
            Return m_QuanteDenunce
        End Get
    End Property

    ' $CHG <REVIS_EMENS>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_CaratteristicheContributive Is Nothing Then m_CaratteristicheContributive = Nothing
        ' Removes the items from the list without calling anything on them.
        Me.Clear()
    End Sub
    ' $END <REVIS_EMENS>
End Class
