Imports System.Xml

''' <summary>
''' One week with an id, a coverage type and any number of event codes. The codes are kept in a
''' string array whose order matches the order of the CodiceEventoCIG children.
''' </summary>
Public Class SettimanaCIG
	Private m_IdSettimanaCIG As Integer
	Private m_TipoCoperturaCIG As Integer
	''' <summary>
	''' Stays Nothing until the constructor finds at least one code or the setter receives a
	''' non-empty array.
	''' </summary>
	Private m_CodiceEventoCIG() As String
	
	Public Sub New()
		
	End Sub
	
	Public Sub New(ByVal nodoXml As XmlNode)
		Dim subNode As XmlNode
		Dim subNodeList As XmlNodeList
		Dim j As Integer
		
		Try
			With nodoXml
				'imposto il valore di default per gli elementi figli di tipo numerico
				'in modo che quando invocherò un elemento di tipo integer mi assicuro
				'che qualunque cosa ci sia dentro è un numero
				subNode = .SelectSingleNode("IdSettimanaCIG")
				If Not subNode Is Nothing Then
					m_IdSettimanaCIG = CInt(subNode.InnerText)
				Else
					m_IdSettimanaCIG = 0
				End If
				
				subNode = .SelectSingleNode("TipoCoperturaCIG")
				If Not subNode Is Nothing Then
					m_TipoCoperturaCIG = CInt(subNode.InnerText)
				Else
					m_TipoCoperturaCIG = 0
				End If
				
				' Every CodiceEventoCIG child is taken, not only the first. When there are none,
				' the array is left as it was.
				subNodeList = .SelectNodes("CodiceEventoCIG")
				If subNodeList.Count > 0 Then
					ReDim m_CodiceEventoCIG(subNodeList.Count - 1)
					j = -1
					For Each subNode In subNodeList
						j = j + 1
						' ReDim fills the array with Nothing, so the concatenation yields just the
						' child's text. j runs from 0 to Count-1, so three children fill indexes
						' 0, 1 and 2.
						m_CodiceEventoCIG(j) = m_CodiceEventoCIG(j) & subNode.InnerText
					Next subNode
				End If
				
			End With
			
		Catch e As Exception
			Err.Raise(Err.Number, _
				"Settimana: New-->" & Err.Source, _
				Err.Description, _
				Err.HelpFile, _
				Err.HelpContext)
		End Try
	End Sub
	
	Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
		Try
			Dim NodoSettimanaCIG As XmlNode
			NodoSettimanaCIG = xmldoc.CreateNode(XmlNodeType.Element, _
				"SettimanaCIG", "")
			With NodoSettimanaCIG
				Dim nodoElemento As XmlNode
				Dim r As Integer
				' Children are written only when TipoCoperturaCIG is non-zero. Otherwise the
				' returned SettimanaCIG element is empty, even if an id or codes are set.
				If Not m_TipoCoperturaCIG = 0 Then
					If Not m_IdSettimanaCIG = 0 Then
						nodoElemento = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "IdSettimanaCIG", ""), Nothing)
						Call nodoElemento.InsertBefore(xmldoc.CreateTextNode(m_IdSettimanaCIG), Nothing)
						nodoElemento = Nothing
					End If
					
					If Not m_TipoCoperturaCIG = 0 Then
						nodoElemento = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "TipoCoperturaCIG", ""), Nothing)
						Call nodoElemento.InsertBefore(xmldoc.CreateTextNode(m_TipoCoperturaCIG), Nothing)
						nodoElemento = Nothing
					End If
					
					If Not m_CodiceEventoCIG Is Nothing AndAlso m_CodiceEventoCIG.Length > 0 Then
						' Writes one CodiceEventoCIG element per array entry, in array order, and
						' writes each entry as it is.
						For r = 0 To UBound(m_CodiceEventoCIG)
							nodoElemento = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "CodiceEventoCIG", ""), Nothing)
							Call nodoElemento.InsertBefore(xmldoc.CreateTextNode(m_CodiceEventoCIG(r)), Nothing)
							nodoElemento = Nothing
						Next
					End If
				
				End If
			End With
			Return NodoSettimanaCIG
		Catch e As Exception
			Err.Raise(Err.Number, _
				"Settimana: Nodo-->" & Err.Source, _
				Err.Description, _
				Err.HelpFile, _
				Err.HelpContext)
		End Try	
	End Function
	
		
	Public Property [StringaCodiciEventoCIG]() As String()
		Get
			If m_CodiceEventoCIG Is Nothing Then Return Nothing
			Dim Ubound_CodiciEventoCIG As Integer
			Ubound_CodiciEventoCIG = UBound(m_CodiceEventoCIG)
			Dim j As Integer
			
			Dim ElencoCodiciEventoCIG(UBound(m_CodiceEventoCIG)) As String
			Dim CodiciEventoCIG() As String
			
			If m_CodiceEventoCIG.Length > 0 Then
			
				ReDim CodiciEventoCIG(Ubound_CodiciEventoCIG)
				
				m_CodiceEventoCIG.CopyTo(ElencoCodiciEventoCIG, 0)
				Array.Sort(ElencoCodiciEventoCIG)
				
				For j = 0 To UBound(ElencoCodiciEventoCIG)
					CodiciEventoCIG(j) = ElencoCodiciEventoCIG(j)
				Next
			End If
			Return CodiciEventoCIG
		End Get
		Set(ByVal Value As String())
			' Copies the given array element by element into a new array, so later changes to the
			' caller's array do not reach this object. An empty array leaves the stored codes
			' unchanged.
			If Value.Length > 0 Then
				Dim UBound_Value As Integer
				Dim j As Integer
				
				UBound_Value = UBound(Value)
				j = 0
				
				ReDim m_CodiceEventoCIG(UBound_Value)
					
				For j = 0 To UBound_Value
					m_CodiceEventoCIG(j) = Value(j)
				Next
			End If
		End Set	
	End Property
	
	Public Property [IdSettimanaCIG]() As Integer
		Get
			Return m_IdSettimanaCIG
		End Get
		Set(ByVal Value As Integer)
			m_IdSettimanaCIG = Value
		End Set
	End Property
	
	''' <summary>
	''' Exposes the stored integer as text, so 3 is returned as "3". The setter converts back with
	''' CInt, so text that is not numeric raises an error.
	''' </summary>
	Public Property [TipoCoperturaCIG]() As String
		Get
			Return CStr(m_TipoCoperturaCIG)
		End Get
		Set(ByVal Value As String)
			m_TipoCoperturaCIG = CInt(Value)
		End Set
	End Property
	
End Class
