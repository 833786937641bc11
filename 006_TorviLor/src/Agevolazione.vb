Imports System.Xml

''' <summary>
''' Holds one contribution relief, made of an amount and a type code, and converts it to and from an
''' Agevolazione XML element; the amount is kept as an Integer, so it holds only whole units.
''' </summary>
Public Class Agevolazione

#Region "--   Dichiarazione delle variabili"
	''' <summary>
	''' Zero both by default and when ImpAgevolazione is missing; Nodo treats zero or less as
	''' nothing to write.
	''' </summary>
	Private m_ImpAgevolazione As Integer
	''' <summary>
	''' An empty string stands for an absent type, and Nodo writes the element only when this is
	''' non-empty.
	''' </summary>
	Private m_TipoAgevolazione As String
    '<TipoAgevolazione>Valori AmmessI:
    '       TA001        Interventi straordinari a favore di aree e d'imprese gravemente colpite da crisi industriale
    '       TA002        Riduzione complessiva contributo LANDERIO
    '       TA003        INS--> Bonus per l'assunzione di lavoratori domiciliati nelle regioni del Mezzogiorno (L. 448/98 art. 59 c. 22)
    '       TA004        Per le aziende con un numero di dipendenti inferiore alle 15 unita', che occupano soggetti affetti da handicap con ridotte capacita' lavorative (art. 13 c. 1 L. 68/99)
    '       TA008        Agevolazioni operanti a seguito di eventi calamitosi
    '       TA010        Sgravio contributivo contratto formazione lavoro riservato alle aziende con meno di 15 dipendenti (L.407/1990)
    '       TA011        SUD IM--> Sgravio contributivo previsto dall'art. 4 c. 131 L93/1995 (Decreto legge 27/2000 art. 3 c. 1)
    '       TA012        Esenzione contributi azienda trasformata (L. 59/97 - DPR 442/97)
    '       TA013        Esenzione contributi nuova iniziativa produttiva (L. 59/97 - DPR 442/97)
    '       TA014        Agevolazioni contributive su contratti di formazione lavoro
    '       TA015        Agevolazioni contributive decreto 148/1993
    '       TA016        Agevolazioni contributive decreto 119/1993
    '       TA017        TPS--> Sgravio contributivo contratto di solidarieta' (L. 863/84 art. 2 c. 2)
    '       TA018        Sospensione contributi fondo di integrazione salariale
    '       TA019        TPO--> Sgravio contributivo o esonero contributivo contratto formazione lavoro
    '       TA020        Altre riduzioni contributive
    '       TA021        Ente Religioso Civ.Rom. Ital. (Art. 12 legge 222/85) (Casi: D1 = 4 - D2 = 2)
    '       TA022        SUD LA --> Sgravio contributivo riservato ai datori di lavoro privati localizzati nel Mezzogiorno (L. 388/2000 art. 88 c. 12)
    '       TA023        Sospensione contributi fondo di integrazione salariale
    '       TA024        Sospensione contributi fondo di integrazione salariale
    '       TA025        Attivita' socialmente utili
    '       TA026        Riduzione contributiva in favore di assunzione di soggetti aventi diritto alle prestazioni CIGS Decreto Legge 14/2000
    '       TA027        Contratti di solidarietà difensiva (art.1 comma 5 del DL 30/05/88 n°142 convertito con modificazioni dalla legge 27 luglio 1988 n°291)
    '       TA028        Art.7 comma 13 D.L. n°726/84 convertito con modificazioni dalla legge 19 Dicembre 1984 n°863
    '       TA029        Art.7 comma 14 D.L. n°726/84 convertito con modificazioni dalla legge 19 Dicembre 1984 n°863
    '       TA030        Art.13 comma1 legge n°223/91
    '       TA031        Art.35 comma 31 legge 28 Febbraio 1986 n°41
    '       TA032        Sospensione contributi fondo di integrazione salariale
    '       TA034        Sospensione contributi fondo di integrazione salariale
    '       TA035        Sospensione contributi fondo di integrazione salariale
    '       TA037        Sospensione contributi fondo di integrazione salariale
    '       TA041        LSS - Sgravi per assunzioni studenti in alternanza scuola-lavoro
    Public Property TipoAgevolazione() As String
		Get
			Return (m_TipoAgevolazione)
		End Get
		Set(ByVal Value As String)
			m_TipoAgevolazione = Value
		End Set
	End Property

	Public Property ImpAgevolazione() As Integer
		Get
			Return (m_ImpAgevolazione)
		End Get
		Set(ByVal Value As Integer)
			m_ImpAgevolazione = Value
		End Set
	End Property

#End Region

#Region " -- Costruttore della classe "
	Public Sub New()
	End Sub

	''' <summary>
	''' Reads the two optional children of an Agevolazione node; missing children fall back to 0 and
	''' "", so every field is always set after construction.
	''' </summary>
	Public Sub New(ByVal nodoXml As XmlNode)
		Dim Nodo As XmlNode
		Try
			With nodoXml
				Nodo = .SelectSingleNode("ImpAgevolazione")
				If Not Nodo Is Nothing Then
					' CInt throws for text such as "abc" or a number beyond the Integer range,
					' which lands in the Catch below.
					m_ImpAgevolazione = CInt(Nodo.InnerText)
				Else
					m_ImpAgevolazione = 0
				End If
				Nodo = .SelectSingleNode("TipoAgevolazione")
				If Not Nodo Is Nothing Then
					m_TipoAgevolazione = Nodo.InnerText
				Else
					m_TipoAgevolazione = ""
				End If
			End With
		Catch Exp As Exception
			' Err reflects the caught exception here, so the same number and description are
			' raised again with "Agevolazione: New-->" prefixed to the source, building a chain
			' that callers doing the same extend further.
			Err.Raise(Err.Number, "Agevolazione: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		End Try
	End Sub
#End Region

#Region "-- Creazione/Lettura del documento xml"

	''' <summary>
	''' Builds a new Agevolazione element owned by xmldoc but not attached to it, so the caller must
	''' append it; an object with amount 0 and no type yields an element with no children.
	''' </summary>
	Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
		Dim nodoAgev As XmlNode
		Dim nodoImpAgevolazione As XmlNode
        Dim Nodo1 As XmlNode
		Try
			nodoAgev = xmldoc.CreateNode(XmlNodeType.Element, "Agevolazione", "")
			With nodoAgev
				' Only positive amounts are written: a value read as "0" or "-5" is dropped, so
				' reading and then writing can lose the ImpAgevolazione element.
				If m_ImpAgevolazione > 0 Then
					' InsertBefore with Nothing as the reference node appends at the end, so the
					' children come out as ImpAgevolazione then TipoAgevolazione, following the
					' order of these blocks.
					nodoImpAgevolazione = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "ImpAgevolazione", ""), Nothing)
					nodoImpAgevolazione.InsertBefore(xmldoc.CreateTextNode(CStr(m_ImpAgevolazione)), Nothing)
					nodoImpAgevolazione = Nothing
				End If
				If m_TipoAgevolazione <> "" Then
					Nodo1 = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "TipoAgevolazione", ""), Nothing)
					Nodo1.InsertBefore(xmldoc.CreateTextNode(m_TipoAgevolazione), Nothing)
					Nodo1 = Nothing
				End If
			End With
			Return nodoAgev
		Catch Exp As Exception
			Err.Raise(Err.Number, "Agevolazione: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		End Try
	End Function
#End Region
End Class
