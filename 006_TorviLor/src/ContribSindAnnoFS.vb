Imports System.Xml

''' <summary>
''' A yearly pair of amounts tied to an Anno attribute, read from and written to a ContribSindAnnoFS
''' element.
''' </summary>
Public Class ContribSindAnnoFS
	Private m_Anno As Integer
	Private m_Retribuzione177 As Integer
	Private m_Tredicesima As Integer
	
	Public Sub New()
		
	End Sub
	
	Public Sub New(ByVal nodoXml As XmlNode)
		Try
			With nodoXml
				Dim subNode As XmlNode
				'imposto il valore di default per gli elementi figli di tipo numerico
				'in modo che quando invocherò un elemento di tipo integer mi assicuro
				'che qualunque cosa ci sia dentro è un numero
				
				subNode = .SelectSingleNode("@Anno")
				If Not subNode Is Nothing Then
					m_Anno = CInt(subNode.InnerText)
				Else
					m_Anno = 0
				End If
				
				subNode = .SelectSingleNode("Retribuzione177")
				If Not subNode Is Nothing Then
					m_Retribuzione177 = CInt(subNode.InnerText)
				Else
					m_Retribuzione177 = 0
				End If
				
				subNode = .SelectSingleNode("Tredicesima")
				If Not subNode Is Nothing Then
					m_Tredicesima = CInt(subNode.InnerText)
				Else
					m_Tredicesima = 0
				End If
				
			End With
			
		Catch e As Exception
			Err.Raise(Err.Number, _
				"ContribSindAnnoFS: New-->" & Err.Source, _
				Err.Description, _
				Err.HelpFile, _
				Err.HelpContext)
		End Try
	End Sub
	
	Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
		Try
			Dim NodoCont As XmlNode
			NodoCont = xmldoc.CreateNode(XmlNodeType.Element, _
				"ContribSindAnnoFS", "")
			With NodoCont
				Dim nodoElemento As XmlNode
				Dim nodoAttributo As XmlAttribute
				
				'gestico l'attributo dell'elemento
				If Not m_Anno = 0 Then
					' The attribute is created through CreateNode and cast to XmlAttribute, and
					' its value is set by inserting a text node. An Anno of 0 leaves no attribute
					' at all.
					nodoAttributo = .Attributes.Append(CType(xmldoc.CreateNode(XmlNodeType.Attribute, "Anno", ""), XmlAttribute))
					Call nodoAttributo.InsertBefore(xmldoc.CreateTextNode(m_Anno), Nothing)
					nodoAttributo = Nothing
				End If
				
				' Tredicesima is written before Retribuzione177, the reverse of the reading order.
				' The constructor finds children by name, so either order reads back the same.
				If Not m_Tredicesima = 0 Then
					nodoElemento = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Tredicesima", ""), Nothing)
					Call nodoElemento.InsertBefore(xmldoc.CreateTextNode(m_Tredicesima), Nothing)
					nodoElemento = Nothing
				End If
				
				If Not m_Retribuzione177 = 0 Then
					nodoElemento = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Retribuzione177", ""), Nothing)
					Call nodoElemento.InsertBefore(xmldoc.CreateTextNode(m_Retribuzione177), Nothing)
					nodoElemento = Nothing
				End If
			End With
			Return NodoCont
		Catch e As Exception
			' Same source-prefix pattern as in New, naming Nodo as the failing method.
			Err.Raise(Err.Number, _
				"ContribSindAnnoFS: Nodo-->" & Err.Source, _
				Err.Description, _
				Err.HelpFile, _
				Err.HelpContext)
		End Try
	End Function
	
	Public Property [Anno]() As Integer
		Get
			Return m_Anno
		End Get
		Set(ByVal Value As Integer)
			m_Anno = Value
		End Set
	End Property
	
	Public Property [Retribuzione177]() As Integer
		Get
			Return m_Retribuzione177
		End Get
		Set(ByVal Value As Integer)
			m_Retribuzione177 = Value
		End Set
	End Property
	
	Public Property [Tredicesima]() As Integer
		Get
			Return m_Tredicesima
		End Get
		Set(ByVal Value As Integer)
			m_Tredicesima = Value
		End Set
	End Property
	

    
End Class
