Option Strict Off
Option Explicit On
Imports System.Xml
Imports Utility

Public Class ContribAtipica
	Private m_Imponibile As Integer
	''' <summary>
	''' Dal and Al are kept as the raw text from the document. They are not parsed or validated when
	''' read.
	''' </summary>
	Private m_Dal As String
	Private m_Al As String
	''' <summary>
	''' Number of weeks. Zero means the element was missing on read and makes Nodo leave it out.
	''' </summary>
	Private m_NumSettimane As Integer
	
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	''' <summary>
	''' All four children are optional, and a missing one yields 0 or an empty string. Non-numeric
	''' text in Imponibile or NumSettimane makes CInt throw, which is re-raised with Source prefixed
	''' "ContribAtipica: New--&gt;".
	''' </summary>
	Public Sub New(ByVal nodoXml As XmlNode)
		MyBase.New()
		Try
			With nodoXml
				Dim nodoFiglio As XmlNode
				
				nodoFiglio = .SelectSingleNode("Imponibile")
				If Not nodoFiglio Is Nothing Then
					m_Imponibile = CInt(nodoFiglio.InnerText)
				Else
					m_Imponibile = 0
				End If
				
				nodoFiglio = .SelectSingleNode("Dal")
				If Not nodoFiglio Is Nothing Then
					m_Dal = nodoFiglio.InnerText
				Else
					m_Dal = ""
				End If
				
				nodoFiglio = .SelectSingleNode("Al")
				If Not nodoFiglio Is Nothing Then
					m_Al = nodoFiglio.InnerText
				Else
					m_Al = ""
				End If
				
				nodoFiglio = .SelectSingleNode("NumSettimane")
				If Not nodoFiglio Is Nothing Then
					m_NumSettimane = CInt(nodoFiglio.InnerText)
				Else
					m_NumSettimane = 0
				End If
				
			End With
		Catch ex As Exception
			Err.Raise(Err.Number, "ContribAtipica: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		End Try
	End Sub
	
	''' <summary>
	''' Builds a detached ContribAtipica element with children in the order Imponibile, Dal, Al,
	''' NumSettimane. Zero numbers and unusable dates are omitted.
	''' </summary>
	Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
		Dim objXMLnode As XmlNode
		Dim objFigliXMLnode As XmlNode
		
		Try
			objXMLnode = xmldoc.CreateNode(XmlNodeType.Element, "ContribAtipica", "")
			With objXMLnode
				If m_Imponibile <> 0 Then
					objFigliXMLnode = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Imponibile", ""), Nothing)
					Call objFigliXMLnode.InsertBefore(xmldoc.CreateTextNode(CStr(m_Imponibile)), Nothing)
					objFigliXMLnode = Nothing
				End If
				' IsDate checks whether the text converts to a date under the current culture
				' settings. Empty or unconvertible text is dropped, so a Dal read with such text
				' is lost on a read-then-write round trip. When it passes, the stored string is
				' written unchanged, not reformatted.
				If IsDate(m_Dal) = True Then
					objFigliXMLnode = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Dal", ""), Nothing)
					Call objFigliXMLnode.InsertBefore(xmldoc.CreateTextNode(m_Dal), Nothing)
					objFigliXMLnode = Nothing
				End If
				' The same date test as Dal, applied on its own: either bound can be written
				' without the other.
				If IsDate(m_Al) = True Then
					objFigliXMLnode = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Al", ""), Nothing)
					Call objFigliXMLnode.InsertBefore(xmldoc.CreateTextNode(m_Al), Nothing)
					objFigliXMLnode = Nothing
				End If
				' Zero weeks is treated as absent and written as nothing.
				If m_NumSettimane <> 0 Then
					objFigliXMLnode = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "NumSettimane", ""), Nothing)
					Call objFigliXMLnode.InsertBefore(xmldoc.CreateTextNode(CStr(m_NumSettimane)), Nothing)
					objFigliXMLnode = Nothing
				End If
			End With
			Nodo = objXMLnode
			objXMLnode = Nothing
		Catch ex As Exception
			' Errors from creating or inserting nodes are re-raised with this method named in
			' Source; the number and description are kept.
			Err.Raise(Err.Number, "ContribAtipica: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		End Try
	End Function
	
	'UPGRADE_WARNING: TypeName di proprietà Set è stato aggiornato. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Public Property Imponibile() As Integer
		Get
			Imponibile = m_Imponibile
		End Get
		Set(ByVal Value As Integer)
			
			m_Imponibile = Value
		End Set
	End Property
	
	'UPGRADE_WARNING: TypeName di proprietà Set è stato aggiornato. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Public Property Dal() As String
		Get
			Dal = m_Dal
		End Get
		Set(ByVal Value As String)
			
			m_Dal = Value
		End Set
	End Property
	
	
	'UPGRADE_WARNING: TypeName di proprietà Set è stato aggiornato. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Public Property Al() As String
		Get
			Al = m_Al
		End Get
		Set(ByVal Value As String)
			
			m_Al = Value
		End Set
	End Property
	
	
	'UPGRADE_WARNING: TypeName di proprietà Set è stato aggiornato. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Public Property NumSettimane() As Integer
		Get
			NumSettimane = m_NumSettimane
		End Get
		Set(ByVal Value As Integer)
			
			m_NumSettimane = Value
		End Set
	End Property
End Class
