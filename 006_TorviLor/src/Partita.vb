Option Strict Off
Option Explicit On
Imports System.Xml
Imports Utility

''' <summary>
''' Values are whole numbers and text, and an empty string or zero stands for "absent" in both
''' directions. Reading a missing child gives that default, and writing skips it, so an explicit 0
''' Imponibile is never written and reads back as 0.
''' </summary>
Public Class Partita
	Private m_TipoContribuzioneEstero As String
	Private m_Imponibile As Integer
	
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	''' <summary>
	''' Looks up direct children of nodoXml by element name. A missing child never raises; it just
	''' leaves the default.
	''' </summary>
	Public Sub New(ByVal nodoXml As XmlNode)
		MyBase.New()
		Try
			With nodoXml
				Dim nodoFiglio As XmlNode
				
				nodoFiglio = .SelectSingleNode("TipoContribuzioneEstero")
				If Not nodoFiglio Is Nothing Then
					m_TipoContribuzioneEstero = nodoFiglio.InnerText
				Else
					m_TipoContribuzioneEstero = ""
				End If
				
				nodoFiglio = .SelectSingleNode("Imponibile")
				If Not nodoFiglio Is Nothing Then
					' CInt throws on text that is not numeric. The Catch below turns that into a
					' raised error instead of a half-filled object.
					m_Imponibile = CInt(nodoFiglio.InnerText)
				Else
					m_Imponibile = 0
				End If
			End With
		Catch ex As Exception
			' Inside a Catch the Err object carries the caught exception, so its number and
			' description pass through unchanged. Source gets this class and method prefixed,
			' which builds a trail such as "Partita: New-->..." as the error climbs through
			' callers.
			Err.Raise(Err.Number, "Partita: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		End Try
	End Sub
	
	Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
		Dim objXMLnode As XmlNode
		Dim objFigliXMLnode As XmlNode
		
		Try
			' Creates a Partita element owned by xmldoc but not attached anywhere. The caller must
			' append it under the proper parent.
			objXMLnode = xmldoc.CreateNode(XmlNodeType.Element, "Partita", "")
			With objXMLnode
				If m_TipoContribuzioneEstero <> "" Then
					' InsertBefore with Nothing as the reference node appends at the end, so
					' children come out in the order of these blocks.
					objFigliXMLnode = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "TipoContribuzioneEstero", ""), Nothing)
					Call objFigliXMLnode.InsertBefore(xmldoc.CreateTextNode(m_TipoContribuzioneEstero), Nothing)
					objFigliXMLnode = Nothing
				End If
				If m_Imponibile <> 0 Then
					objFigliXMLnode = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Imponibile", ""), Nothing)
					Call objFigliXMLnode.InsertBefore(xmldoc.CreateTextNode(CStr(m_Imponibile)), Nothing)
					objFigliXMLnode = Nothing
				End If
			End With
			Nodo = objXMLnode
			objXMLnode = Nothing
		Catch ex As Exception
			Err.Raise(Err.Number, "Partita: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		End Try
	End Function
	
	
	'UPGRADE_WARNING: TypeName di proprietà Set è stato aggiornato. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Public Property TipoContribuzioneEstero() As String
		Get
			TipoContribuzioneEstero = m_TipoContribuzioneEstero
		End Get
		Set(ByVal Value As String)
			
			m_TipoContribuzioneEstero = Value
		End Set
	End Property
	
	
	'UPGRADE_WARNING: TypeName di proprietà Set è stato aggiornato. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Public Property Imponibile() As Integer
		Get
			Imponibile = m_Imponibile
		End Get
		Set(ByVal Value As Integer)
			
			m_Imponibile = Value
		End Set
	End Property
End Class
