Imports INPSTOOLS.UtilXml
Imports System.Xml

''' <summary>
''' ArretratiEsattoriali pairs a reference month, kept as raw text, with a pensionable pay amount.
''' It loads from and rebuilds an &lt;ArretratiEsattoriali&gt; element.
''' </summary>
Public Class ArretratiEsattoriali
    ' Classe Arretrati Esattoriali
    ' Tag Xml: <ArretratiEsattoriali>

#Region " Variabili Locali "
    ''' <summary>
    ''' Kept exactly as the element's text, with no parsing or format check. The empty string marks
    ''' the value as absent.
    ''' </summary>
    Private m_MeseRiferimento As String
    Private m_RetribuzionePensionabile As Integer
#End Region

#Region " New "
    Public Sub New()

    End Sub
    
	''' <summary>
	''' A missing MeseRiferimento gives the empty string and a missing pay gives 0. Nodo treats both
	''' as absent, so elements missing from the source stay missing after a rewrite.
	''' </summary>
	Public Sub New(ByVal nodoXml As XmlNode)
        Try
            Dim nodoXmlCorr As XmlNode

            With nodoXml
                '<MeseRiferimento>
                nodoXmlCorr = .SelectSingleNode("MeseRiferimento")
                If Not nodoXmlCorr Is Nothing Then
                    m_MeseRiferimento = nodoXmlCorr.InnerText
                Else
                    m_MeseRiferimento = ""
                End If
                '<RetribuzionePensionabile>
                nodoXmlCorr = .SelectSingleNode("RetribuzionePensionabile")
                If Not nodoXmlCorr Is Nothing Then
                    ' Pay text must convert to Integer. Text that is not numeric raises, and the
                    ' catch below adds "ArretratiEsattoriali: New-->" to the source.
                    m_RetribuzionePensionabile = CType(nodoXmlCorr.InnerText, Integer)
                Else
                    m_RetribuzionePensionabile = 0
                End If


            End With
        Catch ex As Exception
            Err.Raise(Err.Number, "ArretratiEsattoriali: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try


    End Sub
#End Region

#Region " Nodo "
    ''' <summary>
    ''' Writes MeseRiferimento before RetribuzionePensionabile. The month is written only when not
    ''' empty; the pay is written for any non-zero value, negatives included. When both are unset,
    ''' an empty element is returned.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Try
            Dim newNodo As XmlNode
            Dim newNodoCorrente As XmlNode

            newNodo = xmldoc.CreateNode(XmlNodeType.Element, "ArretratiEsattoriali", "")

            With newNodo
                '<MeseRiferimento>
                If m_MeseRiferimento <> "" Then
                    newNodoCorrente = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "MeseRiferimento", ""), Nothing)
                    newNodoCorrente.InsertBefore(xmldoc.CreateTextNode(m_MeseRiferimento), Nothing)
                    newNodoCorrente = Nothing
                End If
                '<RetribuzionePensionabile>
                If m_RetribuzionePensionabile <> 0 Then
                    newNodoCorrente = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "RetribuzionePensionabile", ""), Nothing)
                    newNodoCorrente.InsertBefore(xmldoc.CreateTextNode(CStr(m_RetribuzionePensionabile)), Nothing)
                    newNodoCorrente = Nothing
                End If
                
            End With

            Return newNodo

        Catch ex As Exception
            Err.Raise(Err.Number, "ArretratiEsattoriali: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function
#End Region

#Region " Proprieta' "

    ''' <summary>
    ''' The setter stores any string as given, and Nodo writes it back unchanged.
    ''' </summary>
    Public Property MeseRiferimento() As String
        Get
            Return m_MeseRiferimento
        End Get
        Set(ByVal Value As String)
            m_MeseRiferimento = Value
        End Set
    End Property

    Public Property RetribuzionePensionabile() As Integer
        Get
            Return m_RetribuzionePensionabile
        End Get
        Set(ByVal Value As Integer)
            m_RetribuzionePensionabile = Value
        End Set
    End Property
#End Region

End Class
