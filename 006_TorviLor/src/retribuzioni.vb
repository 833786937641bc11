Imports System.Xml
Imports INPSTOOLS.UtilXml

''' <summary>
''' Retribuzioni holds the month's pay figures for the fund: base pay, paid and useful days,
''' thirteenth-month pay, extra items, the special allowance and an optional last-day pay child. It
''' loads from and rebuilds a &lt;Retribuzioni&gt; element.
''' </summary>
Public Class Retribuzioni
    Implements IDisposable
    ' Classe Retribuzioni
    ' Tag XML: <Retribuzioni>
    Private m_Retribuzione177 As Integer
	Private m_GiorniRetribuitiFS As Integer
	Private m_GiorniUtili As Integer
    Private m_Tredicesima As Integer
    Private m_CompetenzeAccessorie As Integer
    Private m_IndennitaIntegrSpec As Integer
    ''' <summary>
    ''' Optional child that is written only when its own Retribuzione177 is above zero.
    ''' </summary>
    Private m_RetribuzioneUltimoGiorno As RetribuzioneUltimoGiorno

#Region " New "
    Public Sub New()

    End Sub
    
	''' <summary>
	''' Every missing numeric element leaves 0, and a missing RetribuzioneUltimoGiorno leaves
	''' Nothing. Any numeric text that does not convert raises through the catch below with
	''' "Retribuzioni: New--&gt;" in the source.
	''' </summary>
	Public Sub New(ByVal nodoXml As XmlNode)
        Try
            Dim nodoXmlCorr As XmlNode

            With nodoXml
                '<Retribuzione177>
                nodoXmlCorr = .SelectSingleNode("Retribuzione177")
                If Not nodoXmlCorr Is Nothing Then
                    m_Retribuzione177 = CType(nodoXmlCorr.InnerText, Integer)
                Else
                    m_Retribuzione177 = 0
                End If
				'<GiorniRetribuitiFS>
				nodoXmlCorr = .SelectSingleNode("GiorniRetribuitiFS")
				If Not nodoXmlCorr Is Nothing Then
					m_GiorniRetribuitiFS = CType(nodoXmlCorr.InnerText, Integer)
				Else
					m_GiorniRetribuitiFS = 0
				End If
				'<GiorniUtili>
				nodoXmlCorr = .SelectSingleNode("GiorniUtili")
				If Not nodoXmlCorr Is Nothing Then
					m_GiorniUtili = CType(nodoXmlCorr.InnerText, Integer)
				Else
					m_GiorniUtili = 0
				End If
                '<Tredicesima>
                nodoXmlCorr = .SelectSingleNode("Tredicesima")
                If Not nodoXmlCorr Is Nothing Then
                    m_Tredicesima = CType(nodoXmlCorr.InnerText, Integer)
                Else
                    m_Tredicesima = 0
                End If
                '<CompetenzeAccessorie>
                nodoXmlCorr = .SelectSingleNode("CompetenzeAccessorie")
                If Not nodoXmlCorr Is Nothing Then
                    m_CompetenzeAccessorie = CType(nodoXmlCorr.InnerText, Integer)
                Else
                    m_CompetenzeAccessorie = 0
                End If
                '<IndennitaIntegrSpec>
                nodoXmlCorr = .SelectSingleNode("IndennitaIntegrSpec")
                If Not nodoXmlCorr Is Nothing Then
                    m_IndennitaIntegrSpec = CType(nodoXmlCorr.InnerText, Integer)
                Else
                    m_IndennitaIntegrSpec = 0
                End If
                '<RetribuzioneUltimoGiorno>
                nodoXmlCorr = .SelectSingleNode("RetribuzioneUltimoGiorno")
                If Not nodoXmlCorr Is Nothing Then
                    m_RetribuzioneUltimoGiorno = New RetribuzioneUltimoGiorno(nodoXmlCorr)
                Else
                    m_RetribuzioneUltimoGiorno = Nothing
                End If

            End With
        Catch ex As Exception
            Err.Raise(Err.Number, "Retribuzioni: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try


    End Sub
#End Region

#Region " Nodo "
    ''' <summary>
    ''' Output order is always Retribuzione177, GiorniRetribuitiFS, GiorniUtili, Tredicesima,
    ''' CompetenzeAccessorie, IndennitaIntegrSpec and then RetribuzioneUltimoGiorno. InsertBefore
    ''' with Nothing appends each element at the end.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Try
            Dim newNodo As XmlNode
            Dim newNodoCorrente As XmlNode

            newNodo = xmldoc.CreateNode(XmlNodeType.Element, "Retribuzioni", "")

            With newNodo
                '<Retribuzione177>
                If m_Retribuzione177 <> 0 Then
                    ' Written for any non-zero value, so a negative amount such as -30 still
                    ' appears.
                    newNodoCorrente = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Retribuzione177", ""), Nothing)
                    newNodoCorrente.InsertBefore(xmldoc.CreateTextNode(CStr(m_Retribuzione177)), Nothing)
                    newNodoCorrente = Nothing
                End If
				'<GiorniRetribuitiFS>
				If m_GiorniRetribuitiFS <> 0 Then
					' Uses the same non-zero rule as Retribuzione177, so negative paid days are
					' written.
					newNodoCorrente = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniRetribuitiFS", ""), Nothing)
					newNodoCorrente.InsertBefore(xmldoc.CreateTextNode(CStr(m_GiorniRetribuitiFS)), Nothing)
					newNodoCorrente = Nothing
				End If
				'<GiorniUtili>
				If m_GiorniUtili > 0 Then
					' Only counts above zero are written. A value of -1 is left out, just like 0.
					newNodoCorrente = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiorniUtili", ""), Nothing)
					newNodoCorrente.InsertBefore(xmldoc.CreateTextNode(CStr(m_GiorniUtili)), Nothing)
					newNodoCorrente = Nothing
				End If
                '<Tredicesima>
                If m_Tredicesima > 0 Then
                    ' Only amounts above zero are written. The same rule applies to
                    ' CompetenzeAccessorie below.
                    newNodoCorrente = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Tredicesima", ""), Nothing)
                    newNodoCorrente.InsertBefore(xmldoc.CreateTextNode(CStr(m_Tredicesima)), Nothing)
                    newNodoCorrente = Nothing
                End If
                '<CompetenzeAccessorie>
                If m_CompetenzeAccessorie > 0 Then
                    newNodoCorrente = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "CompetenzeAccessorie", ""), Nothing)
                    newNodoCorrente.InsertBefore(xmldoc.CreateTextNode(CStr(m_CompetenzeAccessorie)), Nothing)
                    newNodoCorrente = Nothing
                End If
                '<IndennitaIntegrSpec>
                newNodoCorrente = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "IndennitaIntegrSpec", ""), Nothing)
                newNodoCorrente.InsertBefore(xmldoc.CreateTextNode(CStr(m_IndennitaIntegrSpec)), Nothing)
                newNodoCorrente = Nothing

                '<RetribuzioneUltimoGiorno>
                If Not m_RetribuzioneUltimoGiorno Is Nothing Then
                    ' The child is kept only when its Retribuzione177 is above zero, and then only
                    ' if its own Nodo produced sub-elements.
                    If m_RetribuzioneUltimoGiorno.Retribuzione177 > 0 Then
                        newNodoCorrente = m_RetribuzioneUltimoGiorno.Nodo(xmldoc)
                        If newNodoCorrente.ChildNodes.Count > 0 Then
                            .AppendChild(newNodoCorrente)
                        End If
                    End If
                End If

            End With

            Return newNodo

        Catch ex As Exception
            Err.Raise(Err.Number, "Retribuzioni: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function
#End Region

#Region " Proprieta' "
	''' <summary>
	''' Setting this above zero is what lets DatiMese write the whole Retribuzioni element. With 0
	''' the other values here are never written.
	''' </summary>
	Public Property Retribuzione177() As Integer
        Get
            Return m_Retribuzione177
        End Get
        Set(ByVal Value As Integer)
            m_Retribuzione177 = Value
        End Set
    End Property

	Public Property GiorniRetribuitiFS() As Integer
		Get
			Return m_GiorniRetribuitiFS
		End Get
		Set(ByVal Value As Integer)
			m_GiorniRetribuitiFS = Value
		End Set
	End Property

	''' <summary>
	''' No range check is made on set. Nodo later drops zero and negative values.
	''' </summary>
	Public Property GiorniUtili() As Integer
		Get
			Return m_GiorniUtili
		End Get
		Set(ByVal Value As Integer)
			m_GiorniUtili = Value
		End Set
	End Property

    Public Property Tredicesima() As Integer
        Get
            Return m_Tredicesima
        End Get
        Set(ByVal Value As Integer)
            m_Tredicesima = Value
        End Set
    End Property

    Public Property CompetenzeAccessorie() As Integer
        Get
            Return m_CompetenzeAccessorie
        End Get
        Set(ByVal Value As Integer)
            m_CompetenzeAccessorie = Value
        End Set
    End Property

    Public Property IndennitaIntegrSpec() As Integer
        Get
            Return m_IndennitaIntegrSpec
        End Get
        Set(ByVal Value As Integer)
            m_IndennitaIntegrSpec = Value
        End Set
    End Property

#Region " Classi Contenute "
    ''' <summary>
    ''' Created empty on first access, so callers can fill it without a null check. It stays out of
    ''' the output until its Retribuzione177 is above zero.
    ''' </summary>
    Public ReadOnly Property RetribuzioneUltimoGiorno() As RetribuzioneUltimoGiorno
        Get
            If m_RetribuzioneUltimoGiorno Is Nothing Then
                m_RetribuzioneUltimoGiorno = New RetribuzioneUltimoGiorno
            End If

            Return m_RetribuzioneUltimoGiorno
        End Get
    End Property
#End Region

#End Region

#Region " Dispose "
    ''' <summary>
    ''' Only releases the child reference. The numeric fields keep their values.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        'Classi Contenute
        If Not m_RetribuzioneUltimoGiorno Is Nothing Then
            m_RetribuzioneUltimoGiorno = Nothing
        End If

    End Sub
#End Region

End Class
