Option Strict Off
Option Explicit On
Imports System.Xml
Imports Utility

Public Class ContrattoRiallineamento
	''' <summary>
	''' Day count. Zero means absent both when reading and when writing.
	''' </summary>
	Private m_GiorniInfMinimale As Integer
	''' <summary>
	''' Whole-number amount parsed with CInt. Non-numeric text raises rather than defaulting to
	''' zero.
	''' </summary>
	Private m_QuotaRetribInfMinimale As Integer
	
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	''' <summary>
	''' Reads the two optional children by name from the node passed in. A missing child sets the
	''' field to 0, which Nodo in turn will not write.
	''' </summary>
	Public Sub New(ByVal nodoXml As XmlNode)
		MyBase.New()
		Try
			With nodoXml
				Dim nodoFiglio As XmlNode
				
				nodoFiglio = .SelectSingleNode("GiorniInfMinimale")
				If Not nodoFiglio Is Nothing Then
					' The same CInt rule applies to both fields: any failure jumps to the Catch
					' and aborts the whole construction.
					m_GiorniInfMinimale = CInt(nodoFiglio.InnerText)
				Else
					m_GiorniInfMinimale = 0
				End If
				
				nodoFiglio = .SelectSingleNode("QuotaRetribInfMinimale")
				If Not nodoFiglio Is Nothing Then
					m_QuotaRetribInfMinimale = CInt(nodoFiglio.InnerText)
				Else
					m_QuotaRetribInfMinimale = 0
				End If
				
			End With
		Catch ex As Exception
			' Re-raises with "ContrattoRiallineamento: New-->" prepended to Source, keeping
			' Err.Number and Err.Description from the caught exception.
			Err.Raise(Err.Number, "ContrattoRiallineamento: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		End Try
	End Sub
	
	''' <summary>
	''' Produces a detached ContrattoRiallineamento element for the caller to attach. Because zeros
	''' are skipped, an object with both fields at 0 yields an element with no children.
	''' </summary>
	Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
		Dim objXMLnode As XmlNode
		Dim objFigliXMLnode As XmlNode
		
		Try
			objXMLnode = xmldoc.CreateNode(XmlNodeType.Element, "ContrattoRiallineamento", "")
			With objXMLnode
				If m_GiorniInfMinimale <> 0 Then
					' Appending via InsertBefore with Nothing keeps GiorniInfMinimale before
					' QuotaRetribInfMinimale, the same order the constructor reads them.
					objFigliXMLnode = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniInfMinimale", ""), Nothing)
					Call objFigliXMLnode.InsertBefore(xmldoc.CreateTextNode(CStr(m_GiorniInfMinimale)), Nothing)
					objFigliXMLnode = Nothing
				End If
				If m_QuotaRetribInfMinimale <> 0 Then
					objFigliXMLnode = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "QuotaRetribInfMinimale", ""), Nothing)
					Call objFigliXMLnode.InsertBefore(xmldoc.CreateTextNode(CStr(m_QuotaRetribInfMinimale)), Nothing)
					objFigliXMLnode = Nothing
				End If
			End With
			Nodo = objXMLnode
			objXMLnode = Nothing
		Catch ex As Exception
			Err.Raise(Err.Number, "ContrattoRiallineamento: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		End Try
	End Function
	
	
	'UPGRADE_WARNING: TypeName di proprietà Set è stato aggiornato. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Public Property GiorniInfMinimale() As Integer
		Get
			GiorniInfMinimale = m_GiorniInfMinimale
		End Get
		Set(ByVal Value As Integer)
			
			m_GiorniInfMinimale = Value
		End Set
	End Property
	
	
	'UPGRADE_WARNING: TypeName di proprietà Set è stato aggiornato. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Public Property QuotaRetribInfMinimale() As Integer
		Get
			QuotaRetribInfMinimale = m_QuotaRetribInfMinimale
		End Get
		Set(ByVal Value As Integer)
			
			m_QuotaRetribInfMinimale = Value
		End Set
	End Property
	
	
End Class
