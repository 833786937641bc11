Imports INPSTOOLS.UtilXml
Imports System.Xml

''' <summary>
''' Portuali carries dock workers' data as three integers: pensionable pay, paid days and useful
''' days. Like the other classes, it loads from a &lt;Portuali&gt; node and rebuilds it with Nodo.
''' </summary>
Public Class Portuali
    ' Classe Portuali
    ' Tag xml: <Portuali>
    Private m_RetribuzionePensionabile As Integer
    Private m_GiorniRetribuiti As Integer
    Private m_GiorniUtili As Integer

#Region " New "
    Public Sub New()

    End Sub

	''' <summary>
	''' A missing element leaves its field at 0. Element text must convert to Integer, so "12" gives
	''' 12, while text that is not numeric raises through the catch below with "Portuali: New--&gt;"
	''' added to its source.
	''' </summary>
	Public Sub New(ByVal nodoXml As XmlNode)
        Try
            Dim nodoXmlCorr As XmlNode

            With nodoXml
                '<RetribuzionePensionabile>
                nodoXmlCorr = .SelectSingleNode("RetribuzionePensionabile")
                If Not nodoXmlCorr Is Nothing Then
                    m_RetribuzionePensionabile = CType(nodoXmlCorr.InnerText, Integer)
                Else
                    m_RetribuzionePensionabile = 0
                End If
                '<GiorniRetribuiti>
                nodoXmlCorr = .SelectSingleNode("GiorniRetribuiti")
                If Not nodoXmlCorr Is Nothing Then
                    m_GiorniRetribuiti = CType(nodoXmlCorr.InnerText, Integer)
                Else
                    m_GiorniRetribuiti = 0
                End If
                '<GiorniUtili>
                nodoXmlCorr = .SelectSingleNode("GiorniUtili")
                If Not nodoXmlCorr Is Nothing Then
                    m_GiorniUtili = CType(nodoXmlCorr.InnerText, Integer)
                Else
                    m_GiorniUtili = 0
                End If


            End With
        Catch ex As Exception
            Err.Raise(Err.Number, "Portuali: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try


    End Sub
#End Region

#Region " Nodo "
    ''' <summary>
    ''' Writes only non-default values, in the fixed order pay, paid days, useful days. InsertBefore
    ''' with Nothing as the reference node appends at the end, so the element order follows the
    ''' code. If all three values are zero, an empty &lt;Portuali/&gt; is returned.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Try
            Dim newNodo As XmlNode
            Dim newNodoCorrente As XmlNode

            newNodo = xmldoc.CreateNode(XmlNodeType.Element, "Portuali", "")

            With newNodo
                '<RetribuzionePensionabile>
                If m_RetribuzionePensionabile <> 0 Then
                    ' The pay is written for any non-zero value, negatives included, so -50 gives
                    ' <RetribuzionePensionabile>-50</RetribuzionePensionabile>. The day counts
                    ' below must be above zero, so a value of -2 days is left out.
                    newNodoCorrente = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "RetribuzionePensionabile", ""), Nothing)
                    newNodoCorrente.InsertBefore(xmldoc.CreateTextNode(CStr(m_RetribuzionePensionabile)), Nothing)
                    newNodoCorrente = Nothing
                End If
                '<GiorniRetribuiti>
                If m_GiorniRetribuiti > 0 Then
                    newNodoCorrente = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniRetribuiti", ""), Nothing)
                    newNodoCorrente.InsertBefore(xmldoc.CreateTextNode(CStr(m_GiorniRetribuiti)), Nothing)
                    newNodoCorrente = Nothing
                End If
                '<GiorniUtili>
                If m_GiorniUtili > 0 Then
                    newNodoCorrente = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniUtili", ""), Nothing)
                    newNodoCorrente.InsertBefore(xmldoc.CreateTextNode(CStr(m_GiorniUtili)), Nothing)
                    newNodoCorrente = Nothing
                End If

            End With

            Return newNodo

        Catch ex As Exception
            Err.Raise(Err.Number, "Portuali: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function

#End Region

#Region " Proprieta' "

	''' <summary>
	''' No range check is made on set. Values are filtered only when Nodo writes them.
	''' </summary>
	Public Property RetribuzionePensionabile() As Integer
        Get
            Return m_RetribuzionePensionabile
        End Get
        Set(ByVal Value As Integer)
            m_RetribuzionePensionabile = Value
        End Set
    End Property

	Public Property GiorniRetribuiti() As Integer
		Get
			Return m_GiorniRetribuiti
		End Get
		Set(ByVal Value As Integer)
			m_GiorniRetribuiti = Value
		End Set
	End Property

	''' <summary>
	''' Because zero is never written, reading a node without GiorniUtili and writing it back still
	''' has no GiorniUtili.
	''' </summary>
	Public Property GiorniUtili() As Integer
		Get
			Return m_GiorniUtili
		End Get
		Set(ByVal Value As Integer)
			m_GiorniUtili = Value
		End Set
	End Property
#End Region

End Class
