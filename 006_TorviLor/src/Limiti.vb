Imports System.Xml
''' <summary>
''' Carries two whole-number limits, each stored as 0 when its element is missing from the source
''' node.
''' </summary>
Public Class Limiti
#Region "Definizione Variabili membro"
    Private m_LimiteEta As Int32
    Private m_LimiteServizio As Int32
#End Region

#Region "Costruttori e metodi"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Looks up LimiteEta and LimiteServizio as direct children of nodoXml and uses only the first
    ''' match of each. A nodoXml of Nothing, or non-numeric text, ends in the re-raised error below.
    ''' </summary>
    Sub New(ByVal nodoXml As XmlNode)

        Try
            Dim el As XmlNode
            With nodoXml
                'LimiteEta
                el = .SelectSingleNode("LimiteEta")
                If Not el Is Nothing Then
                    m_LimiteEta = el.InnerText
                Else
                    ' A missing LimiteEta becomes 0, which Nodo later treats as nothing to write.
                    m_LimiteEta = Nothing
                End If

                'LimiteServizio
                el = .SelectSingleNode("LimiteServizio")
                If Not el Is Nothing Then
                    m_LimiteServizio = el.InnerText
                Else
                    m_LimiteServizio = Nothing
                End If
            End With
        Catch ex As Exception
            ' Re-raises with "Limiti: New-->" prepended to the source, keeping the original number
            ' and description.
            Err.Raise(Err.Number, "Limiti: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub


    ''' <summary>
    ''' Returns a detached Limiti element whose children are added only when their value is not 0. A
    ''' Limiti with both limits at 0 yields an empty &lt;Limiti/&gt; element.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Try
            Dim root As XmlNode
            Dim nodoLimiteEta, nodoLimiteServizio As XmlNode
            root = xmldoc.CreateNode(XmlNodeType.Element, "Limiti", "")
            With root
                ' On an Int32, <> Nothing means <> 0, so negative limits are still written.
                If m_LimiteEta <> Nothing Then
                    nodoLimiteEta = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "LimiteEta", ""), Nothing)
                    nodoLimiteEta.InsertBefore(xmldoc.CreateTextNode(m_LimiteEta), Nothing)
                    nodoLimiteEta = Nothing
                End If
                If m_LimiteServizio <> Nothing Then
                    nodoLimiteServizio = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "LimiteServizio", ""), Nothing)
                    nodoLimiteServizio.InsertBefore(xmldoc.CreateTextNode(m_LimiteServizio), Nothing)
                    nodoLimiteServizio = Nothing
                End If

            End With

            Return root
        Catch ex As Exception
            Err.Raise(Err.Number, "Limiti: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function
#End Region

#Region "Proprieta'"

    Public Property LimiteEta() As Int32
        Get
            Return m_LimiteEta
        End Get
        Set(ByVal Value As Int32)
            m_LimiteEta = Value
        End Set
    End Property


    Public Property LimiteServizio() As Int32
        Get
            Return m_LimiteServizio
        End Get
        Set(ByVal Value As Int32)
            m_LimiteServizio = Value
        End Set
    End Property

#End Region

End Class
