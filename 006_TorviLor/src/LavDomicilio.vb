Option Strict Off
Option Explicit On
Imports System.Xml
Imports Utility

''' <summary>
''' Holds one home-worker entry with scalar fields plus two lists: Settimana items and
''' DifferenzeAccredito items. The constructor fills them from XML and Nodo writes them back in the
''' same element order.
''' </summary>
Public Class LavDomicilio
	Implements IDisposable
	Private m_InizioCommessa As String
	Private m_Imponibile As Integer
	Private m_GiorniRetribuiti As Integer
	''' <summary>
	''' Stays Nothing when no Settimana children were read. Nodo, Dispose and the lookups test for
	''' Nothing before using it.
	''' </summary>
	Private m_RaccSettimane As ArrayList
	Private m_RaccDifferenzeAccredito As ArrayList
	
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	Public Sub New(ByVal nodoXml As XmlNode)
		MyBase.New()
		Try
			With nodoXml
				Dim nodoFiglio As XmlNode
				Dim xmlLst As XmlNodeList
				
				nodoFiglio = .SelectSingleNode("InizioCommessa")
				If Not nodoFiglio Is Nothing Then
					m_InizioCommessa = nodoFiglio.InnerText
				Else
					m_InizioCommessa = ""
				End If
				
				nodoFiglio = .SelectSingleNode("Imponibile")
				If Not nodoFiglio Is Nothing Then
					m_Imponibile = CInt(nodoFiglio.InnerText)
				Else
					m_Imponibile = 0
				End If
				' Every Settimana child is parsed by Settimana's own constructor, in document
				' order. The list is created only if at least one exists.
				xmlLst = .SelectNodes("Settimana")
				If xmlLst.Count > 0 Then
					Dim nodoSettimana As XmlNode
					
					m_RaccSettimane = New ArrayList
					For Each nodoSettimana In xmlLst
						m_RaccSettimane.Add(New Settimana(nodoSettimana))
					Next 
				End If
				nodoFiglio = .SelectSingleNode("GiorniRetribuiti")
				If Not nodoFiglio Is Nothing Then
					m_GiorniRetribuiti = CInt(nodoFiglio.InnerText)
				Else
					m_GiorniRetribuiti = 0
				End If
				' The same pattern for DifferenzeAccredito. With no matches the field stays
				' Nothing, and nothing is written for it later.
				xmlLst = .SelectNodes("DifferenzeAccredito")
				If xmlLst.Count > 0 Then
					Dim nodoDifferenzeAccredito As XmlNode
					
					m_RaccDifferenzeAccredito = New ArrayList
					For Each nodoDifferenzeAccredito In xmlLst
						m_RaccDifferenzeAccredito.Add(New DifferenzeAccredito(nodoDifferenzeAccredito))
					Next 
				End If
			End With
		Catch ex As Exception
			Err.Raise(Err.Number, "LavDomicilio: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		End Try
	End Sub
	
	''' <summary>
	''' Writes children in the order InizioCommessa, Imponibile, each Settimana, GiorniRetribuiti,
	''' each DifferenzeAccredito, which is the order the constructor reads. Zeros, empty text and
	''' missing lists are skipped.
	''' </summary>
	Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
		Dim objXMLnode As XmlNode
		Dim objFigliXMLnode As XmlNode
		Dim Sett As Settimana
		Dim diff As DifferenzeAccredito
		
		Try
			objXMLnode = xmldoc.CreateNode(XmlNodeType.Element, "LavDomicilio", "")
			With objXMLnode
				If m_InizioCommessa <> "" Then
					objFigliXMLnode = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "InizioCommessa", ""), Nothing)
					Call objFigliXMLnode.InsertBefore(xmldoc.CreateTextNode(m_InizioCommessa), Nothing)
					objFigliXMLnode = Nothing
				End If
				If m_Imponibile <> 0 Then
					objFigliXMLnode = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Imponibile", ""), Nothing)
					Call objFigliXMLnode.InsertBefore(xmldoc.CreateTextNode(CStr(m_Imponibile)), Nothing)
					objFigliXMLnode = Nothing
				End If
				If Not m_RaccSettimane Is Nothing Then
					If m_RaccSettimane.Count > 0 Then
						For Each Sett In m_RaccSettimane
							' Each Settimana builds its own element with the same xmldoc.
							' AppendChild places it after the children added so far.
							.AppendChild(Sett.Nodo(xmldoc))
						Next 
					End If
				End If
				If m_GiorniRetribuiti <> 0 Then
					' InsertBefore with Nothing also appends, so GiorniRetribuiti lands after all
					' the weeks and before the credit differences.
					objFigliXMLnode = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniRetribuiti", ""), Nothing)
					Call objFigliXMLnode.InsertBefore(xmldoc.CreateTextNode(CStr(m_GiorniRetribuiti)), Nothing)
					objFigliXMLnode = Nothing
				End If
				If Not m_RaccDifferenzeAccredito Is Nothing Then
					If m_RaccDifferenzeAccredito.Count > 0 Then
						For Each diff In m_RaccDifferenzeAccredito
							.AppendChild(diff.Nodo(xmldoc))
						Next 
					End If
				End If
			End With
			Nodo = objXMLnode
			objXMLnode = Nothing
		Catch ex As Exception
			Err.Raise(Err.Number, "LavDomicilio: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		End Try
	End Function
	
	
	'UPGRADE_WARNING: TypeName di proprietà Set è stato aggiornato. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Public Property InizioCommessa() As String
		Get
			InizioCommessa = m_InizioCommessa
		End Get
		Set(ByVal Value As String)
			
			m_InizioCommessa = Value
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
	
	''' <summary>
	''' VB picks this overload for a String argument and the index overload for an Integer. So "3"
	''' finds the week whose IdSettimana is 3, while 3 returns the fourth item. idSett goes through
	''' CInt, so non-numeric text throws.
	''' </summary>
	Public ReadOnly Property RaccSettimane(ByVal idSett As String) As Settimana
		Get
			If m_RaccSettimane Is Nothing Then Return Nothing
			Dim Settim As Settimana
			
			For	Each  Settim In m_RaccSettimane
				If Settim.IdSettimana = CInt(idSett) Then
					Exit For
				End If
			Next 
			' After the loop, Settim holds the item where Exit For stopped, or otherwise the last
			' one visited. Repeating the comparison tells a real match from a pass that ran to the
			' end.
			If Not Settim Is Nothing AndAlso Settim.IdSettimana = CInt(idSett) Then
				RaccSettimane = Settim
			Else
				RaccSettimane = Nothing
			End If
		End Get
	End Property
	''' <summary>
	''' When no weeks were loaded, this getter creates the list seeded with one blank Settimana, so
	''' callers get an item to fill. That item is then written by Nodo like any other.
	''' </summary>
	Public ReadOnly Property RaccSettimane() As ArrayList
		Get
			If m_RaccSettimane Is Nothing Then
				m_RaccSettimane = New ArrayList
				Dim Settimana As New Settimana
				m_RaccSettimane.Add(Settimana)
			End If
			RaccSettimane = m_RaccSettimane
		End Get
	End Property
	
	Public ReadOnly Property RaccSettimane(ByVal index As Integer) As Settimana
		Get
			If m_RaccSettimane Is Nothing Then Return Nothing
			' Valid indexes run from 0 to Count-1. Any other value returns Nothing instead of
			' raising.
			If index <= m_RaccSettimane.Count - 1 And index >= 0 Then
				RaccSettimane = m_RaccSettimane.Item(index)
			Else
				RaccSettimane = Nothing
			End If
		End Get
	End Property
	
	''' <summary>
	''' Matches CodiceEvento by exact string comparison and, like the week lookup, re-checks the
	''' item the loop stopped on to decide between it and Nothing.
	''' </summary>
	Public ReadOnly Property RaccDifferenzeAccredito(ByVal CodEvento As String) As DifferenzeAccredito
		Get
			If m_RaccDifferenzeAccredito Is Nothing Then Return Nothing
			Dim DiffAccr As DifferenzeAccredito
			
			For	Each  DiffAccr In m_RaccDifferenzeAccredito
				If DiffAccr.CodiceEvento = CodEvento Then
					Exit For
				End If
			Next 
			If Not DiffAccr Is Nothing AndAlso DiffAccr.CodiceEvento = CodEvento Then
				RaccDifferenzeAccredito = DiffAccr
			Else
				RaccDifferenzeAccredito = Nothing
			End If
		End Get
	End Property
	
	Public ReadOnly Property RaccDifferenzeAccredito(ByVal index As Integer) As DifferenzeAccredito
		Get
			If m_RaccDifferenzeAccredito Is Nothing Then Return Nothing
			If index <= m_RaccDifferenzeAccredito.Count - 1 And index >= 0 Then
				RaccDifferenzeAccredito = m_RaccDifferenzeAccredito.Item(index)
			Else
				RaccDifferenzeAccredito = Nothing
			End If
		End Get
	End Property
	
	''' <summary>
	''' Like the week list, a list that is still Nothing gets created here with one blank
	''' DifferenzeAccredito, which Nodo will then write.
	''' </summary>
	Public ReadOnly Property RaccDifferenzeAccredito() As ArrayList
		Get
			If m_RaccDifferenzeAccredito Is Nothing Then
				m_RaccDifferenzeAccredito = New ArrayList
				Dim Diff As DifferenzeAccredito = New DifferenzeAccredito
				m_RaccDifferenzeAccredito.Add(Diff)
			End If
			RaccDifferenzeAccredito = m_RaccDifferenzeAccredito
		End Get
	End Property
	
	''' <summary>
	''' Clears and releases both lists. A later call to a parameterless getter starts over with a
	''' single blank item.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_RaccSettimane Is Nothing Then
			m_RaccSettimane.Clear()
			m_RaccSettimane = Nothing
		End If
		If Not m_RaccDifferenzeAccredito Is Nothing Then
			m_RaccDifferenzeAccredito.Clear()
			m_RaccDifferenzeAccredito = Nothing
		End If
	End Sub
End Class
