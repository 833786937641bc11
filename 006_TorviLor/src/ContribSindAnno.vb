Option Strict Off
Option Explicit On
Imports System.Xml
Imports Utility

Public Class ContribSindAnno
	''' <summary>
	''' Year taken from the Anno attribute of the element, not from a child element.
	''' </summary>
	Private m_Anno As Integer
	Private m_Imponibile As Integer
	''' <summary>
	''' Dal and Al hold raw text. Unlike ContribAtipica they are written back whenever non-empty,
	''' with no date check.
	''' </summary>
	Private m_Dal As String
	Private m_Al As String
	
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	''' <summary>
	''' Built one per ContribSindAnno node by the ContribSindacalisti constructor. Every part is
	''' optional, with 0 or an empty string as the default.
	''' </summary>
	Public Sub New(ByVal nodoXml As XmlNode)
		MyBase.New()
		Try
			With nodoXml
				Dim nodoFiglio As XmlNode
				
				' The "@Anno" path selects the attribute node, and its InnerText is the attribute
				' value. CInt throws on non-numeric text, which the Catch re-raises.
				nodoFiglio = .SelectSingleNode("@Anno")
				If Not nodoFiglio Is Nothing Then
					m_Anno = CInt(nodoFiglio.InnerText)
				Else
					m_Anno = 0
				End If
				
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
				
			End With
		Catch ex As Exception
			Err.Raise(Err.Number, "ContribSindAnno: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		End Try
	End Sub
	
	''' <summary>
	''' Rebuilds the element in the shape the constructor reads. Anno goes out as an attribute and
	''' the rest as child elements in the order Imponibile, Dal, Al, each skipped when zero or
	''' empty.
	''' </summary>
	Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
		Dim objXMLnode As XmlNode
		Dim objFigliXMLnode As XmlNode
		Dim objAttributo As XmlAttribute
		
		Try
			objXMLnode = xmldoc.CreateNode(XmlNodeType.Element, "ContribSindAnno", "")
			With objXMLnode
				If m_Anno <> 0 Then
					' CreateNode with XmlNodeType.Attribute yields an attribute node. Option
					' Strict Off lets Append accept it and its result land in an XmlAttribute
					' variable without an explicit cast.
					objAttributo = .Attributes.Append(xmldoc.CreateNode(XmlNodeType.Attribute, "Anno", ""))
					' Adding a text node as the attribute's child is what gives the attribute its
					' value, such as Anno="2005" for m_Anno 2005.
					Call objAttributo.InsertBefore(xmldoc.CreateTextNode(CStr(m_Anno)), Nothing)
					objAttributo = Nothing
				End If
				If m_Imponibile <> 0 Then
					objFigliXMLnode = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Imponibile", ""), Nothing)
					Call objFigliXMLnode.InsertBefore(xmldoc.CreateTextNode(CStr(m_Imponibile)), Nothing)
					objFigliXMLnode = Nothing
				End If
				' Only emptiness is tested, so any non-empty text is written as is, even if it is
				' not a date.
				If m_Dal <> "" Then
					objFigliXMLnode = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Dal", ""), Nothing)
					Call objFigliXMLnode.InsertBefore(xmldoc.CreateTextNode(m_Dal), Nothing)
					objFigliXMLnode = Nothing
				End If
				If m_Al <> "" Then
					objFigliXMLnode = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Al", ""), Nothing)
					Call objFigliXMLnode.InsertBefore(xmldoc.CreateTextNode(m_Al), Nothing)
					objFigliXMLnode = Nothing
				End If
			End With
			Nodo = objXMLnode
			objXMLnode = Nothing
		Catch ex As Exception
			' Re-raises with "ContribSindAnno: Nodo-->" prefixed to Source and the original number
			' and description kept.
			Err.Raise(Err.Number, "ContribSindAnno: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		End Try
	End Function
	
	
	'UPGRADE_WARNING: TypeName di proprietà Set è stato aggiornato. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Public Property Anno() As Integer
		Get
			Anno = m_Anno
		End Get
		Set(ByVal Value As Integer)
			
			m_Anno = Value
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
End Class
