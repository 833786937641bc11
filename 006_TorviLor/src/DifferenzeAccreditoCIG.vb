Imports System.Xml

''' <summary>
''' Pairs a single event code with an integer credit difference, read from and written to a
''' DifferenzeAccreditoCIG element.
''' </summary>
Public Class DifferenzeAccreditoCIG
	Private m_CodiceEventoCIG As String
	Private m_DiffAccreditoCIG As Integer
	
	Public Sub New()
		
	End Sub
	
	''' <summary>
	''' A missing CodiceEventoCIG child gives an empty string and a missing DiffAccreditoCIG gives
	''' 0. Only the numeric value can fail on bad text.
	''' </summary>
	Public Sub New(ByVal nodoXml As XmlNode)
		Try
			With nodoXml
				Dim subNode As XmlNode
				'imposto il valore di default per gli elementi figli di tipo numerico
				'in modo che quando invocherò un elemento di tipo integer mi assicuro
				'che qualunque cosa ci sia dentro è un numero
				
				subNode = .SelectSingleNode("CodiceEventoCIG")
				If Not subNode Is Nothing Then
					m_CodiceEventoCIG = subNode.InnerText
				Else
					m_CodiceEventoCIG = ""
				End If
				
				subNode = .SelectSingleNode("DiffAccreditoCIG")
				If Not subNode Is Nothing Then
					m_DiffAccreditoCIG = CInt(subNode.InnerText)
				Else
					m_DiffAccreditoCIG = 0
				End If				
				
			End With
			
		Catch e As Exception
			Err.Raise(Err.Number, _
				"DifferenzeAccreditoCIG: New-->" & Err.Source, _
				Err.Description, _
				Err.HelpFile, _
				Err.HelpContext)
		End Try
	End Sub
	
	''' <summary>
	''' Builds a detached element and returns it for the caller to append. The difference is written
	''' whenever it is non-zero, so -40 is written as "-40".
	''' </summary>
	Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
		Try
			Dim NodoDifferenzeAccreditoCIG As XmlNode
			NodoDifferenzeAccreditoCIG = xmldoc.CreateNode(XmlNodeType.Element, _
				"DifferenzeAccreditoCIG", "")
			With NodoDifferenzeAccreditoCIG
				Dim nodoElemento As XmlNode
				' The reader turns a missing code into an empty string and this check skips it, so
				' a missing code stays missing after a read and write.
				If Not m_CodiceEventoCIG = "" Then
					nodoElemento = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "CodiceEventoCIG", ""), Nothing)
					Call nodoElemento.InsertBefore(xmldoc.CreateTextNode(m_CodiceEventoCIG), Nothing)
					nodoElemento = Nothing
				End If
					
				If Not m_DiffAccreditoCIG = 0 Then
					nodoElemento = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "DiffAccreditoCIG", ""), Nothing)
					Call nodoElemento.InsertBefore(xmldoc.CreateTextNode(m_DiffAccreditoCIG), Nothing)
					nodoElemento = Nothing
				End If

			End With
			Return NodoDifferenzeAccreditoCIG
		Catch e As Exception
			Err.Raise(Err.Number, _
				"DifferenzeAccreditoCIG: Nodo-->" & Err.Source, _
				Err.Description, _
				Err.HelpFile, _
				Err.HelpContext)
		End Try	
	End Function
	
	Public Property [CodiceEventoCIG]() As String
		Get
			Return m_CodiceEventoCIG
		End Get
		Set(ByVal Value As String)
			m_CodiceEventoCIG = Value
		End Set
	End Property
	
	Public Property [DiffAccreditoCIG]() As Integer
		Get
			Return m_DiffAccreditoCIG
		End Get
		Set(ByVal Value As Integer)
			m_DiffAccreditoCIG = Value
		End Set
	End Property
End Class
