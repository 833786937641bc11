Imports System.Xml
''' <summary>
''' Pairs a text Tipo with a whole-number Giorni for one Maggiorazione element.
''' </summary>
Public Class Maggiorazione
#Region "Definizione Variabili membro"
    Private m_Tipo As String
    Private m_Giorni As Int32
#End Region

#Region "Costruttori e metodi"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' A missing Tipo becomes the empty string and a missing Giorni becomes 0. Only the first
    ''' matching child of each name is read, and non-numeric Giorni text ends in the Catch.
    ''' </summary>
    Sub New(ByVal nodoXml As XmlNode)

        Try
            Dim el As XmlNode
            With nodoXml
                'Tipo
                el = .SelectSingleNode("Tipo")
                If Not el Is Nothing Then
                    m_Tipo = el.InnerText
                Else
                    m_Tipo = ""
                End If

                'Giorni
                el = .SelectSingleNode("Giorni")
                If Not el Is Nothing Then
                    m_Giorni = el.InnerText
                Else
                    m_Giorni = Nothing
                End If

            End With
        Catch ex As Exception
            Err.Raise(Err.Number, "Maggiorazione: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub


    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Try
            Dim root As XmlNode
            Dim nodoTipo, nodoGiorni As XmlNode
            root = xmldoc.CreateNode(XmlNodeType.Element, "Maggiorazione", "")
            With root
                ' VB string comparison treats Nothing as equal to "", so a Tipo set to Nothing
                ' through the property is skipped just like an empty one.
                If m_Tipo <> "" Then
                    nodoTipo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Tipo", ""), Nothing)
                    nodoTipo.InsertBefore(xmldoc.CreateTextNode(m_Tipo), Nothing)
                    nodoTipo = Nothing
                End If
                ' A Giorni of 0 is left out. For example, an empty Tipo with Giorni 0 serializes
                ' as an empty <Maggiorazione/> element.
                If m_Giorni <> Nothing Then
                    nodoGiorni = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Giorni", ""), Nothing)
                    nodoGiorni.InsertBefore(xmldoc.CreateTextNode(m_Giorni), Nothing)
                    nodoGiorni = Nothing
                End If

            End With

            Return root
        Catch ex As Exception
            ' Rethrows with "Maggiorazione: Nodo-->" prefixed to the source, keeping number and
            ' description.
            Err.Raise(Err.Number, "Maggiorazione: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function
#End Region

#Region "Proprieta'"

    Public Property Tipo() As String
        Get
            Return m_Tipo
        End Get
        Set(ByVal Value As String)
            m_Tipo = Value
        End Set
    End Property

    Public Property Giorni() As Int32
        Get
            Return m_Giorni
        End Get
        Set(ByVal Value As Int32)
            m_Giorni = Value
        End Set
    End Property

#End Region

End Class
