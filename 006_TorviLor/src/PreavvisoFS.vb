Imports System.Xml

''' <summary>
''' Holds six integer amounts and day counts. The XmlNode constructor fills them from an existing
''' element and Nodo writes them back as a new element, so whether a value survives a read and write
''' depends on Nodo's rule for that field.
''' </summary>
Public Class PreavvisoFS
	Private m_Retribuzione177 As Integer
	Private m_GiorniRetribuitiFS As Integer
	Private m_GiorniUtili As Integer
	Private m_Tredicesima As Integer
	Private m_CompetenzeAccessorie As Integer
	Private m_IndennitaIntegrSpec As Integer
	
	Public Sub New()
		
	End Sub
	
	''' <summary>
	''' Each value comes from the first direct child with the matching name, and a missing child
	''' leaves 0. Non-numeric text makes CInt fail, and that error is re-raised in the Catch below.
	''' For example, &lt;GiorniUtili&gt;26&lt;/GiorniUtili&gt; gives 26.
	''' </summary>
	Public Sub New(ByVal nodoXml As XmlNode)
		Try
			With nodoXml
				Dim subNode As XmlNode
				'imposto il valore di default per gli elementi figli di tipo numerico
				'in modo che quando invocherò un elemento di tipo integer mi assicuro
				'che qualunque cosa ci sia dentro è un numero
				
				subNode = .SelectSingleNode("Retribuzione177")
				If Not subNode Is Nothing Then
					m_Retribuzione177 = CInt(subNode.InnerText)
				Else
					m_Retribuzione177 = 0
				End If
				
				subNode = .SelectSingleNode("GiorniRetribuitiFS")
				If Not subNode Is Nothing Then
					m_GiorniRetribuitiFS = CInt(subNode.InnerText)
				Else
					m_GiorniRetribuitiFS = 0
				End If
				
				subNode = .SelectSingleNode("GiorniUtili")
				If Not subNode Is Nothing Then
					m_GiorniUtili = CInt(subNode.InnerText)
				Else
					m_GiorniUtili = 0
				End If
				
				subNode = .SelectSingleNode("Tredicesima")
				If Not subNode Is Nothing Then
					m_Tredicesima = CInt(subNode.InnerText)
				Else
					m_Tredicesima = 0
				End If
				
				subNode = .SelectSingleNode("CompetenzeAccessorie")
				If Not subNode Is Nothing Then
					m_CompetenzeAccessorie = CInt(subNode.InnerText)
				Else
					m_CompetenzeAccessorie = 0
				End If
				
				subNode = .SelectSingleNode("IndennitaIntegrSpec")
				If Not subNode Is Nothing Then
					m_IndennitaIntegrSpec = CInt(subNode.InnerText)
				Else
					m_IndennitaIntegrSpec = 0
				End If
			End With
			
		Catch e As Exception
			' Re-raises with the same number and description but prefixes the source with class
			' and method name, so a nested failure reports "PreavvisoFS: New-->" followed by the
			' earlier source.
			Err.Raise(Err.Number, _
				"PreavvisoFS: New-->" & Err.Source, _
				Err.Description, _
				Err.HelpFile, _
				Err.HelpContext)
		End Try
	End Sub
	
	''' <summary>
	''' Builds a PreavvisoFS element owned by xmldoc but not attached to it, so the caller must
	''' append it. Zero values are left out, so after a read a field at 0 and a missing child look
	''' the same.
	''' </summary>
	Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
		Try
			Dim NodoPreavvisoFS As XmlNode
			NodoPreavvisoFS = xmldoc.CreateNode(XmlNodeType.Element, _
				"PreavvisoFS", "")
			With NodoPreavvisoFS
				Dim nodoElemento As XmlNode
				' Retribuzione177, GiorniRetribuitiFS and IndennitaIntegrSpec are written whenever
				' they are non-zero, negatives included. GiorniUtili, Tredicesima and
				' CompetenzeAccessorie below are written only when positive, so a Tredicesima of
				' -5 is dropped.
				If Not m_Retribuzione177 = 0 Then
					' InsertBefore with Nothing as the reference appends at the end, so the
					' children appear in the order of these blocks.
					nodoElemento = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Retribuzione177", ""), Nothing)
					' The integer is converted implicitly to its decimal text, so 1500 becomes
					' "1500".
					Call nodoElemento.InsertBefore(xmldoc.CreateTextNode(m_Retribuzione177), Nothing)
					nodoElemento = Nothing
				End If

				If Not m_GiorniRetribuitiFS = 0 Then
					nodoElemento = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniRetribuitiFS", ""), Nothing)
					Call nodoElemento.InsertBefore(xmldoc.CreateTextNode(m_GiorniRetribuitiFS), Nothing)
					nodoElemento = Nothing
				End If

				If m_GiorniUtili > 0 Then
					nodoElemento = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniUtili", ""), Nothing)
					Call nodoElemento.InsertBefore(xmldoc.CreateTextNode(m_GiorniUtili), Nothing)
					nodoElemento = Nothing
				End If

				If m_Tredicesima > 0 Then
					nodoElemento = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Tredicesima", ""), Nothing)
					Call nodoElemento.InsertBefore(xmldoc.CreateTextNode(m_Tredicesima), Nothing)
					nodoElemento = Nothing
				End If
				
				If m_CompetenzeAccessorie > 0 Then
					nodoElemento = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "CompetenzeAccessorie", ""), Nothing)
					Call nodoElemento.InsertBefore(xmldoc.CreateTextNode(m_CompetenzeAccessorie), Nothing)
					nodoElemento = Nothing
				End If
				
				If Not m_IndennitaIntegrSpec = 0 Then
					nodoElemento = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "IndennitaIntegrSpec", ""), Nothing)
					Call nodoElemento.InsertBefore(xmldoc.CreateTextNode(m_IndennitaIntegrSpec), Nothing)
					nodoElemento = Nothing
				End If
			End With
			Return NodoPreavvisoFS
		Catch e As Exception
			Err.Raise(Err.Number, _
				"PreavvisoFS: Nodo-->" & Err.Source, _
				Err.Description, _
				Err.HelpFile, _
				Err.HelpContext)
		End Try

	End Function
	
	''' <summary>
	''' The setters store any integer unchecked, and only Nodo's rules decide whether the value is
	''' written out.
	''' </summary>
	Public Property [Retribuzione177]() As Integer
		Get
			Return m_Retribuzione177
		End Get
		Set(ByVal Value As Integer)
			m_Retribuzione177 = Value
		End Set
	End Property
	
	Public Property [GiorniRetribuitiFS]() As Integer
		Get
			Return m_GiorniRetribuitiFS
		End Get
		Set(ByVal Value As Integer)
			m_GiorniRetribuitiFS = Value
		End Set
	End Property
	
	Public Property [GiorniUtili]() As Integer
		Get
			Return m_GiorniUtili
		End Get
		Set(ByVal Value As Integer)
			m_GiorniUtili = Value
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
	
	Public Property [CompetenzeAccessorie]() As Integer
		Get
			Return m_CompetenzeAccessorie
		End Get
		Set(ByVal Value As Integer)
			m_CompetenzeAccessorie = Value
		End Set
	End Property
	
	Public Property [IndennitaIntegrSpec]() As Integer
		Get
			Return m_IndennitaIntegrSpec
		End Get
		Set(ByVal Value As Integer)
			m_IndennitaIntegrSpec = Value
		End Set
	End Property
	
End Class
