Imports System.Xml
''' <summary>
''' Holds three whole-number values for a DispIntermittenti element. Each reads as 0 when its child
''' is absent and is written back only when nonzero.
''' </summary>
Public Class DispIntermittenti
#Region "Definizione Variabili membro"
    Private m_ImportoDisp As Int32
    Private m_NumSettimaneDisp As Int32
    Private m_SettimaneUtiliDisp As Int32
#End Region

#Region "Costruttori e metodi"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' For each of the three names, selects the first direct child element with that name. Its text
    ''' is converted to Int32 on assignment, so non-numeric text lands in the Catch.
    ''' </summary>
    Sub New(ByVal nodoXml As XmlNode)

        Try
            Dim el As XmlNode
            With nodoXml
                'ImportoDisp
                el = .SelectSingleNode("ImportoDisp")
                If Not el Is Nothing Then
                    m_ImportoDisp = el.InnerText
                Else
                    ' Leaves 0 when ImportoDisp is missing, the value Nodo then skips.
                    m_ImportoDisp = Nothing
                End If

                'NumSettimaneDisp
                el = .SelectSingleNode("NumSettimaneDisp")
                If Not el Is Nothing Then
                    m_NumSettimaneDisp = el.InnerText
                Else
                    m_NumSettimaneDisp = Nothing
                End If
                'SettimaneUtiliDisp
                el = .SelectSingleNode("SettimaneUtiliDisp")
                If Not el Is Nothing Then
                    m_SettimaneUtiliDisp = el.InnerText
                Else
                    m_SettimaneUtiliDisp = Nothing
                End If
            End With
        Catch ex As Exception
            ' Rethrows with "DispIntermittenti: New-->" in front of the original source, keeping
            ' the number and description.
            Err.Raise(Err.Number, "DispIntermittenti: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub


    ''' <summary>
    ''' Creates the DispIntermittenti element in xmldoc's context without inserting it anywhere.
    ''' Each child is appended at the end, so the order is always ImportoDisp, NumSettimaneDisp,
    ''' SettimaneUtiliDisp.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Try
            Dim root As XmlNode
            Dim nodoImportoDisp, nodoNumSettimaneDisp, nodoSettimaneUtiliDisp As XmlNode
            root = xmldoc.CreateNode(XmlNodeType.Element, "DispIntermittenti", "")
            With root
                ' Example: ImportoDisp 150, NumSettimaneDisp 0 and SettimaneUtiliDisp 3 give
                ' <DispIntermittenti><ImportoDisp>150</ImportoDisp><SettimaneUtiliDisp>3</SettimaneUtiliDisp></DispIntermittenti>,
                ' with the zero count left out.
                If m_ImportoDisp <> Nothing Then
                    nodoImportoDisp = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "ImportoDisp", ""), Nothing)
                    ' CreateTextNode takes a string, so the Int32 is implicitly converted to its
                    ' decimal text.
                    nodoImportoDisp.InsertBefore(xmldoc.CreateTextNode(m_ImportoDisp), Nothing)
                    nodoImportoDisp = Nothing
                End If
                If m_NumSettimaneDisp <> Nothing Then
                    nodoNumSettimaneDisp = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "NumSettimaneDisp", ""), Nothing)
                    nodoNumSettimaneDisp.InsertBefore(xmldoc.CreateTextNode(m_NumSettimaneDisp), Nothing)
                    nodoNumSettimaneDisp = Nothing
                End If
                If m_SettimaneUtiliDisp <> Nothing Then
                    nodoSettimaneUtiliDisp = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "SettimaneUtiliDisp", ""), Nothing)
                    nodoSettimaneUtiliDisp.InsertBefore(xmldoc.CreateTextNode(m_SettimaneUtiliDisp), Nothing)
                    nodoSettimaneUtiliDisp = Nothing
                End If

            End With

            Return root
        Catch ex As Exception
            ' Err.Raise throws here, so the caller gets an error instead of a partly built
            ' element.
            Err.Raise(Err.Number, "DispIntermittenti: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function
#End Region

#Region "Proprieta'"

    Public Property ImportoDisp() As Int32
        Get
            Return m_ImportoDisp
        End Get
        Set(ByVal Value As Int32)
            m_ImportoDisp = Value
        End Set
    End Property

    Public Property NumSettimaneDisp() As Int32
        Get
            Return m_NumSettimaneDisp
        End Get
        Set(ByVal Value As Int32)
            m_NumSettimaneDisp = Value
        End Set
    End Property


    Public Property SettimaneUtiliDisp() As Int32
        Get
            Return m_SettimaneUtiliDisp
        End Get
        Set(ByVal Value As Int32)
            m_SettimaneUtiliDisp = Value
        End Set
    End Property

#End Region

End Class
