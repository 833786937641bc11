Option Strict Off
Option Explicit On
Imports System.Xml
Imports Utility

''' <summary>
''' Acts as a list of ContribSindAnno items built from the XML. ArrayList itself accepts any object
''' added later.
''' </summary>
Public Class ContribSindacalisti
	Inherits ArrayList
	Implements IDisposable
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	Public Sub New(ByVal nodoXml As XmlNode)
		MyBase.New()
		Try
			With nodoXml
				Dim xmlLst As XmlNodeList
				Dim xmlNodo As XmlNode
				
				' Only direct ContribSindAnno children match, taken in document order. If there
				' are none, the list stays empty.
				xmlLst = .SelectNodes("ContribSindAnno")
				For	Each  xmlNodo In xmlLst
					Me.Add(New ContribSindAnno(xmlNodo))
				Next 
			End With
		Catch ex As Exception
			Err.Raise(Err.Number, "ContribSindacalisti: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		End Try
	End Sub
	
	''' <summary>
	''' Dispose only empties the list.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Me.Clear()
	End Sub
End Class
