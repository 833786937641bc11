Imports System
Imports System.Xml
Imports Microsoft.VisualBasic
Imports Validatore


''' <summary>
''' Groups the optional special-fund sections of a declaration. Each of the seven sub-sections
''' is held only when it is present in the source XML or when a caller first reads its property.
''' It is written back only if it produced at least one child element.
''' </summary>
Public Class FondiSpeciali
	Implements IDisposable

	''' <summary>
	''' Each of these fields stays Nothing until the XML constructor finds the matching child
	''' element or the property getter creates an empty instance on first read.
	''' </summary>
	Private m_PrevMarinara As PrevMarinara
	Private m_FondiAnte95 As FondiAnte95
	Private m_Dazieri As Dazieri
	Private m_GAS As GAS
       Private m_Esattoriali As Esattoriali
       Private m_Portuali As Portuali
	Private m_FondoFS As FondoFS

	''' <summary>
	''' Leaves all seven sections Nothing, so Nodo on a fresh instance returns an empty
	''' FondiSpeciali element.
	''' </summary>
	Public Sub New()

	End Sub

	''' <summary>
	''' Looks up each section by its direct child element name relative to nodoXml, and only the
	''' first match of each name is used. A missing element leaves that section Nothing rather
	''' than creating an empty one.
	''' </summary>
	Public Sub New(ByVal nodoXml As System.Xml.XmlNode)
		Try
			With nodoXml

				Dim NodoN As System.Xml.XmlNode

				NodoN = .SelectSingleNode("PrevMarinara")
				If Not NodoN Is Nothing Then
					m_PrevMarinara = New PrevMarinara(NodoN)
				Else
					m_PrevMarinara = Nothing
				End If

				NodoN = .SelectSingleNode("FondiAnte95")
				If Not NodoN Is Nothing Then
					m_FondiAnte95 = New FondiAnte95(NodoN)
				Else
					m_FondiAnte95 = Nothing
				End If
				
				NodoN = .SelectSingleNode("Dazieri")
				If Not NodoN Is Nothing Then
					m_Dazieri = New Dazieri(NodoN)
				Else
					m_Dazieri = Nothing
				End If
				
				NodoN = .SelectSingleNode("GAS")
				If Not NodoN Is Nothing Then
					m_GAS = New GAS(NodoN)
				Else
					m_GAS = Nothing
				End If
				
				NodoN = .SelectSingleNode("Esattoriali")
				If Not NodoN Is Nothing Then
					m_Esattoriali = New Esattoriali(NodoN)
				Else
					m_Esattoriali = Nothing
				End If
				
				NodoN = .SelectSingleNode("Portuali")
				If Not NodoN Is Nothing Then
                       m_Portuali = New Portuali(NodoN)
				Else
                       m_Portuali = Nothing
				End If

                   NodoN = .SelectSingleNode("FondoFS")
                   If Not NodoN Is Nothing Then
                       m_FondoFS = New FondoFS(NodoN)
                   Else
                       m_FondoFS = Nothing
                   End If


               End With

           Catch excp As System.Exception
               ' Inside a VB Catch the Err object holds the caught exception, so this re-raises
               ' with the same number and description while prefixing the source. Nested objects
               ' chain their prefixes, e.g. "FondiSpeciali: New-->" followed by the source raised
               ' inside a section constructor.
               Err.Raise(Err.Number, "FondiSpeciali: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
           End Try
       End Sub
       ''' <summary>
       ''' Builds a detached FondiSpeciali element owned by xmldoc, which the caller must append.
       ''' Sections are emitted in a fixed order: PrevMarinara, FondiAnte95, Dazieri, GAS,
       ''' Esattoriali, Portuali, FondoFS.
       ''' </summary>
       Public Function Nodo(ByVal xmldoc As System.Xml.XmlDocument) As XmlNode
           Try
               Nodo = xmldoc.CreateNode(Xml.XmlNodeType.Element, "FondiSpeciali", "")
               With Nodo
                   Dim NCursore As Xml.XmlNode
                   If Not m_PrevMarinara Is Nothing Then
                       NCursore = m_PrevMarinara.Nodo(xmldoc)
                       ' A section whose own Nodo returned an element with no children is
                       ' dropped. An instance created only by reading a property and never filled
                       ' in therefore leaves no empty tag in the output.
                       If NCursore.ChildNodes.Count > 0 Then .AppendChild(NCursore)
                   End If
                   If Not m_FondiAnte95 Is Nothing Then
                       NCursore = m_FondiAnte95.Nodo(xmldoc)
                       If NCursore.ChildNodes.Count > 0 Then .AppendChild(NCursore)
                   End If
                   If Not m_Dazieri Is Nothing Then
                       NCursore = m_Dazieri.Nodo(xmldoc)
                       If NCursore.ChildNodes.Count > 0 Then .AppendChild(NCursore)
                   End If
                   If Not m_GAS Is Nothing Then
                       NCursore = m_GAS.Nodo(xmldoc)
                       If NCursore.ChildNodes.Count > 0 Then .AppendChild(NCursore)
                   End If
                   If Not m_Esattoriali Is Nothing Then
                       NCursore = m_Esattoriali.Nodo(xmldoc)
                       If NCursore.ChildNodes.Count > 0 Then .AppendChild(NCursore)
                   End If
                   If Not m_Portuali Is Nothing Then
                       NCursore = m_Portuali.Nodo(xmldoc)
                       If NCursore.ChildNodes.Count > 0 Then .AppendChild(NCursore)
                   End If
                   If Not m_FondoFS Is Nothing Then
                       NCursore = m_FondoFS.Nodo(xmldoc)
                       If NCursore.ChildNodes.Count > 0 Then .AppendChild(NCursore)
                   End If
               End With


           Catch excp As System.Exception
               Err.Raise(Err.Number, "FondiSpeciali: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
           End Try
       End Function
       ''' <summary>
       ''' Lazily creates an empty section so callers can reach its members without a null check.
       ''' The read alone does not change the written XML unless the section is then filled.
       ''' </summary>
       Public ReadOnly Property PrevMarinara() As PrevMarinara
           Get
               If m_PrevMarinara Is Nothing Then
                   m_PrevMarinara = New PrevMarinara
               End If
               PrevMarinara = m_PrevMarinara
           End Get
       End Property

       Public ReadOnly Property FondiAnte95() As FondiAnte95
           Get
               If m_FondiAnte95 Is Nothing Then
                   m_FondiAnte95 = New FondiAnte95
               End If
               FondiAnte95 = m_FondiAnte95
           End Get
       End Property

       Public ReadOnly Property Dazieri() As Dazieri
           Get
               If m_Dazieri Is Nothing Then
                   m_Dazieri = New Dazieri
               End If
               Dazieri = m_Dazieri
           End Get
       End Property

       Public ReadOnly Property GAS() As GAS
           Get
               If m_GAS Is Nothing Then
                   m_GAS = New GAS
               End If
               GAS = m_GAS
           End Get
       End Property

       Public ReadOnly Property Esattoriali() As Esattoriali
           Get
               If m_Esattoriali Is Nothing Then
                   m_Esattoriali = New Esattoriali
               End If
               Esattoriali = m_Esattoriali
           End Get
       End Property

       Public ReadOnly Property Portuali() As Portuali
           Get
               If m_Portuali Is Nothing Then
                   m_Portuali = New Portuali
               End If
               Portuali = m_Portuali
           End Get
       End Property

	Public ReadOnly Property FondoFS() As FondoFS
		Get
			If m_FondoFS Is Nothing Then
				m_FondoFS = New FondoFS
			End If
			FondoFS = m_FondoFS
		End Get
	End Property

	''' <summary>
	''' Only FondiAnte95, GAS, Esattoriali and FondoFS are disposed; the other three references
	''' are just released. Afterwards, reading any property yields a new empty section.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
           If Not m_PrevMarinara Is Nothing Then m_PrevMarinara = Nothing
		If Not m_FondiAnte95 Is Nothing Then
			m_FondiAnte95.Dispose()
			m_FondiAnte95 = Nothing
		End If
		If Not m_Dazieri Is Nothing Then m_Dazieri = Nothing

		If Not m_GAS Is Nothing Then
			m_GAS.Dispose()
			m_GAS = Nothing
		End If

		If Not m_Esattoriali Is Nothing Then
			m_Esattoriali.Dispose()
			m_Esattoriali = Nothing
		End If

           If Not m_Portuali Is Nothing Then m_Portuali = Nothing

		If Not m_FondoFS Is Nothing Then
			m_FondoFS.Dispose()
			m_FondoFS = Nothing
		End If
	End Sub

End Class

''' <summary>
''' Holds one past short-time-work wage supplement entry: a year-month, a worker type, and two
''' lists of child records. It is read from and written as a CIGPregressa element.
''' </summary>
Public Class CigPregressa
	Implements IDisposable

	Private m_AnnoMeseCIG As String
	Private m_TipoLavoratoreCIG As String
	''' <summary>
	''' Both lists are created by the XML constructor. With the parameterless constructor they
	''' stay Nothing, which Nodo and Dispose both check for.
	''' </summary>
	Private m_RaccSettimane As System.Collections.ArrayList
	Private m_RaccDifferenzeAccreditoCIG As System.Collections.ArrayList

	''' <summary>
	''' Leaves the strings Nothing. Nodo treats them as empty because VB string comparison
	''' equates Nothing with "", so neither element is written.
	''' </summary>
	Public Sub New()

	End Sub

	''' <summary>
	''' Missing scalar elements become empty strings. Every SettimanaCIG and
	''' DifferenzeAccreditoCIG child is wrapped in its own object in document order, so an
	''' absent list yields an empty, non-null ArrayList.
	''' </summary>
	Public Sub New(ByVal nodoXml As System.Xml.XmlNode)
		Try
			With nodoXml
				Dim xmlnodelist As System.Xml.XmlNodeList
				Dim NodoN, NodoLoop As System.Xml.XmlNode

				NodoN = .SelectSingleNode("AnnoMeseCIG")
				If Not NodoN Is Nothing Then
					m_AnnoMeseCIG = NodoN.InnerText
				Else
					m_AnnoMeseCIG = ""
				End If

				NodoN = .SelectSingleNode("TipoLavoratoreCIG")
				If Not NodoN Is Nothing Then
					m_TipoLavoratoreCIG = NodoN.InnerText
				Else
					m_TipoLavoratoreCIG = ""
				End If

				xmlnodelist = .SelectNodes("SettimanaCIG")
				m_RaccSettimane = New System.Collections.ArrayList
				For Each NodoLoop In xmlnodelist
					m_RaccSettimane.Add(New SettimanaCIG(NodoLoop))
				Next

				xmlnodelist = .SelectNodes("DifferenzeAccreditoCIG")
				m_RaccDifferenzeAccreditoCIG = New System.Collections.ArrayList
				For Each NodoLoop In xmlnodelist
					m_RaccDifferenzeAccreditoCIG.Add(New DifferenzeAccreditoCIG(NodoLoop))
				Next

			End With

		Catch excp As System.Exception
			' Same source-prefix chaining as the other constructors: the error number and
			' description are kept and only the source string grows.
			Err.Raise(Err.Number, "DatiRetributivi: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		End Try

	End Sub


	''' <summary>
	''' Children are written in this order: AnnoMeseCIG, TipoLavoratoreCIG, the weeks, then the
	''' accreditation differences. InsertBefore with a Nothing reference appends at the end, so
	''' it behaves like AppendChild here.
	''' </summary>
	Public Function Nodo(ByVal xmldoc As System.Xml.XmlDocument) As XmlNode
		Dim DifferenzaAccreditoCIG As DifferenzeAccreditoCIG
		Dim Settimana As SettimanaCIG

		Try
			Nodo = xmldoc.CreateNode(Xml.XmlNodeType.Element, "CIGPregressa", "")
			With Nodo
				Dim NCursore, NodoN As Xml.XmlNode

                   If m_AnnoMeseCIG <> "" Then
                       NodoN = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "AnnoMeseCIG", ""), Nothing)
                       NodoN.InsertBefore(xmldoc.CreateTextNode(m_AnnoMeseCIG), Nothing)
                       NodoN = Nothing
                   End If

                   If m_TipoLavoratoreCIG <> "" Then
                       NCursore = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "TipoLavoratoreCIG", ""), Nothing)
                       NCursore.InsertBefore(xmldoc.CreateTextNode(m_TipoLavoratoreCIG), Nothing)
                       NCursore = Nothing
                   End If

                   If Not m_RaccSettimane Is Nothing Then
                       If m_RaccSettimane.Count > 0 Then
                           For Each Settimana In m_RaccSettimane
                               ' A week is written only if it has a nonzero IdSettimanaCIG and a
                               ' non-empty TipoCoperturaCIG. For example, Id 3 with an empty
                               ' coverage type is skipped, and so is Id 0 with any type. Both
                               ' operands of And are always evaluated.
                               If Not Settimana.IdSettimanaCIG = 0 And Not Settimana.TipoCoperturaCIG = "" Then
                                   .AppendChild(Settimana.Nodo(xmldoc))
                               End If
                           Next
                       End If


                   End If

                   If Not m_RaccDifferenzeAccreditoCIG Is Nothing Then
                       If m_RaccDifferenzeAccreditoCIG.Count > 0 Then

                           ' Every accreditation difference is written with no filter, unlike the
                           ' weeks above.
                           For Each DifferenzaAccreditoCIG In m_RaccDifferenzeAccreditoCIG
                               .AppendChild(DifferenzaAccreditoCIG.Nodo(xmldoc))
                           Next

                       End If
                   End If


               End With


           Catch excp As System.Exception
               Err.Raise(Err.Number, "DatiRetributivi: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
           End Try

       End Function

	''' <summary>
	''' The only settable scalar; TipoLavoratoreCIG can be filled only from XML.
	''' </summary>
	Public Property AnnoMeseCIG() As String
		Get
			AnnoMeseCIG = m_AnnoMeseCIG
		End Get
		Set(ByVal Value As String)
			m_AnnoMeseCIG = Value
		End Set
	End Property


	''' <summary>
	''' TypeOf ... Is returns False for Nothing, so it doubles as a null check. Each list is
	''' emptied before its reference is dropped.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If TypeOf m_RaccSettimane Is System.Collections.ArrayList Then
			m_RaccSettimane.Clear()
			m_RaccSettimane = Nothing
		End If
		If TypeOf m_RaccDifferenzeAccreditoCIG Is System.Collections.ArrayList Then
			m_RaccDifferenzeAccreditoCIG.Clear()
			m_RaccDifferenzeAccreditoCIG = Nothing
		End If
	End Sub
End Class

''' <summary>
''' Holds previous-month data for one employee: place and contract codes, hiring and
''' termination, a list of pay records, family-allowance figures and severance, read from and
''' written to a MesePrecedente element. Only the XML constructor exists, so the pay-record list
''' is always created on construction.
''' </summary>
Public Class MesePrecedente
	Implements IDisposable
	''' <summary>
	''' Read from and written to an attribute, not a child element. No property exposes it, so
	''' it only round-trips.
	''' </summary>
	Private m_TipoConsolidamento As String
	Private m_CodiceComune As String
	Private m_CodiceContratto As String
	''' <summary>
	''' Day fields are held as strings. A missing element stores 0, which implicit conversion
	''' turns into "0", and the Integer properties convert in both directions.
	''' </summary>
	Private m_GiornoAssunzione As String
	Private m_TipoAssunzione As String
	''' <summary>
	''' Written only inside Assunzione, which Nodo creates only when a day or a type is present.
	''' A MatricolaProvenienza on its own is therefore not written.
	''' </summary>
	Private m_MatricolaProvenienza As String
	Private m_GiornoCessazione As String
	Private m_TipoCessazione As String
	''' <summary>
	''' After Dispose this is Nothing, and the RaccDatiRetributiviMesePrecedente property then
	''' recreates it.
	''' </summary>
	Private m_RaccDatiRetributiviMesePrecedente As System.Collections.ArrayList
       Private m_TabANF As String
	''' <summary>
	''' These counts and TFR are parsed with CInt, so non-numeric text raises an error during
	''' construction, re-raised with the MesePrecedente source prefix. On output, zero means
	''' absent.
	''' </summary>
	Private m_NumANF As Integer
	Private m_ClasseANF As Integer
	Private m_TFR As Integer

	Public Sub New(ByVal nodoXml As System.Xml.XmlNode)
		Try
			With nodoXml
				Dim xmlnodelist As System.Xml.XmlNodeList

				Dim NodoN, NodoLoop As System.Xml.XmlNode

				' The leading @ selects an attribute of nodoXml, and its InnerText is the
				' attribute value.
				NodoN = .SelectSingleNode("@TipoConsolidamento")
				If Not NodoN Is Nothing Then
					m_TipoConsolidamento = NodoN.InnerText
				Else
					m_TipoConsolidamento = ""
				End If


				NodoN = .SelectSingleNode("CodiceComune")
				If Not NodoN Is Nothing Then
					m_CodiceComune = NodoN.InnerText
				Else
					m_CodiceComune = ""
				End If

				NodoN = .SelectSingleNode("CodiceContratto")
				If Not NodoN Is Nothing Then
					m_CodiceContratto = NodoN.InnerText
				Else
					m_CodiceContratto = ""
				End If

				' Paths such as Assunzione/GiornoAssunzione reach one level into the grouping
				' element. If Assunzione is missing, every field of that group falls back to
				' its default.
				NodoN = .SelectSingleNode("Assunzione/GiornoAssunzione")
				If Not NodoN Is Nothing Then
					m_GiornoAssunzione = NodoN.InnerText
				Else
					' Stored as "0", which Nodo's CDbl test then treats as no day.
					m_GiornoAssunzione = 0
				End If

				NodoN = .SelectSingleNode("Assunzione/TipoAssunzione")
				If Not NodoN Is Nothing Then
					m_TipoAssunzione = NodoN.InnerText
				Else
					m_TipoAssunzione = ""
				End If

				NodoN = .SelectSingleNode("Assunzione/MatricolaProvenienza")
				If Not NodoN Is Nothing Then
					m_MatricolaProvenienza = NodoN.InnerText
				Else
					m_MatricolaProvenienza = ""
				End If

				' Cessazione fields default the same way as Assunzione: day "0" and an empty
				' type.
				NodoN = .SelectSingleNode("Cessazione/GiornoCessazione")
				If Not NodoN Is Nothing Then
					m_GiornoCessazione = NodoN.InnerText
				Else
					m_GiornoCessazione = 0
				End If

				NodoN = .SelectSingleNode("Cessazione/TipoCessazione")
				If Not NodoN Is Nothing Then
					m_TipoCessazione = NodoN.InnerText
				Else
					m_TipoCessazione = ""
				End If

				' Each pay record becomes a DatiRetributiviMesePrecedente in document order.
				' If none is found the list is empty, not Nothing.
				xmlnodelist = .SelectNodes("DatiRetributiviMesePrecedente")
				m_RaccDatiRetributiviMesePrecedente = New System.Collections.ArrayList
                   For Each NodoLoop In xmlnodelist
                       m_RaccDatiRetributiviMesePrecedente.Add(New DatiRetributiviMesePrecedente(NodoLoop))
                   Next

                   NodoN = .SelectSingleNode("ANF/TabANF")
                   If Not NodoN Is Nothing Then
                       m_TabANF = NodoN.InnerText
                   Else
                       m_TabANF = ""
                   End If

                   NodoN = .SelectSingleNode("ANF/NumANF")
                   If Not NodoN Is Nothing Then
                       m_NumANF = CInt(NodoN.InnerText)
                   Else
                       m_NumANF = 0
                   End If

                   NodoN = .SelectSingleNode("ANF/ClasseANF")
                   If Not NodoN Is Nothing Then
                       m_ClasseANF = CInt(NodoN.InnerText)
                   Else
                       m_ClasseANF = 0
                   End If

                   
                   NodoN = .SelectSingleNode("TFR")
                   If Not NodoN Is Nothing Then
                       m_TFR = CInt(NodoN.InnerText)
                   Else
                       m_TFR = 0
                   End If


               End With

           Catch excp As System.Exception
               Err.Raise(Err.Number, "MesePrecedente: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
           End Try
       End Sub

	''' <summary>
	''' Builds a detached MesePrecedente element for xmldoc. Every field equal to its empty
	''' value (empty string, zero day, zero count) is omitted, so an instance holding only pay
	''' records writes just those.
	''' </summary>
	Public Function Nodo(ByVal xmldoc As System.Xml.XmlDocument, Optional ByVal conStato As Boolean = True) As XmlNode
		Dim DatiRetributivi As DatiRetributiviMesePrecedente

		Try
			Nodo = xmldoc.CreateNode(Xml.XmlNodeType.Element, "MesePrecedente", "")
			With Nodo

                   If m_TipoConsolidamento <> "" Then
                       Dim attrib As Xml.XmlAttribute
                       ' CreateNode with the Attribute type makes an XmlAttribute. Append
                       ' attaches it, and the text node inserted into it becomes its value.
                       attrib = .Attributes.Append(xmldoc.CreateNode(Xml.XmlNodeType.Attribute, "TipoConsolidamento", ""))
                       attrib.InsertBefore(xmldoc.CreateTextNode(m_TipoConsolidamento), Nothing)
                       attrib = Nothing
                   End If
                   If m_CodiceComune <> "" Then
                       Dim NCursore As Xml.XmlNode
                       ' InsertBefore with a Nothing reference appends at the end, so child order
                       ' follows the order of these blocks: CodiceComune, CodiceContratto,
                       ' Assunzione, Cessazione, pay records, ANF, TFR.
                       NCursore = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "CodiceComune", ""), Nothing)
                       NCursore.InsertBefore(xmldoc.CreateTextNode(m_CodiceComune), Nothing)
                       NCursore = Nothing
                   End If
                   If m_CodiceContratto <> "" Then
                       Dim NCursore As Xml.XmlNode
                       NCursore = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "CodiceContratto", ""), Nothing)
                       NCursore.InsertBefore(xmldoc.CreateTextNode(m_CodiceContratto), Nothing)
                       NCursore = Nothing
                   End If

                   ' The group is written when either the day is above zero or the type is set.
                   ' For example, day "0" with type "1" gives an Assunzione holding only
                   ' TipoAssunzione, plus MatricolaProvenienza if set. The day string must parse
                   ' as a number for this test.
                   If CDbl(m_GiornoAssunzione) > 0 Or m_TipoAssunzione <> "" Then
                       Dim NAss, NCursore As Xml.XmlNode
                       NAss = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "Assunzione", ""), Nothing)
                       If CDbl(m_GiornoAssunzione) > 0 Then
                           NCursore = NAss.InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "GiornoAssunzione", ""), Nothing)
                           ' The day is written exactly as stored. Text read from XML, like "05",
                           ' is copied back unchanged, while a value set through GiornoAssunzione
                           ' is written in its integer form, like "5".
                           NCursore.InsertBefore(xmldoc.CreateTextNode(m_GiornoAssunzione), Nothing)
                           NCursore = Nothing
                       End If
                       If m_TipoAssunzione <> "" Then
                           NCursore = NAss.InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "TipoAssunzione", ""), Nothing)
                           NCursore.InsertBefore(xmldoc.CreateTextNode(m_TipoAssunzione), Nothing)
                           NCursore = Nothing
                       End If
                       If m_MatricolaProvenienza <> "" Then
                           NCursore = NAss.InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "MatricolaProvenienza", ""), Nothing)
                           NCursore.InsertBefore(xmldoc.CreateTextNode(m_MatricolaProvenienza), Nothing)
                           NCursore = Nothing
                       End If
                       NAss = Nothing
                   End If

				' Same rule as Assunzione: a day above zero or a non-empty type. For example,
				' day "31" with no type writes a Cessazione containing only GiornoCessazione.
				If CDbl(m_GiornoCessazione) > 0 Or m_TipoCessazione <> "" Then
					Dim NCes, NCursore As Xml.XmlNode
                       NCes = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "Cessazione", ""), Nothing)
                       If CDbl(m_GiornoCessazione) > 0 Then
                           NCursore = NCes.InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "GiornoCessazione", ""), Nothing)
                           NCursore.InsertBefore(xmldoc.CreateTextNode(m_GiornoCessazione), Nothing)
                           NCursore = Nothing
                       End If
                       If m_TipoCessazione <> "" Then
                           NCursore = NCes.InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "TipoCessazione", ""), Nothing)
                           NCursore.InsertBefore(xmldoc.CreateTextNode(m_TipoCessazione), Nothing)
                           NCursore = Nothing
                       End If
                       NCes = Nothing
                   End If

				
				' Pay records are appended whole, with no filter, so an empty record added by
				' RaccDatiRetributiviMesePrecedente is written too.
				If Not m_RaccDatiRetributiviMesePrecedente Is Nothing Then
                       If m_RaccDatiRetributiviMesePrecedente.Count > 0 Then
                           For Each DatiRetributivi In m_RaccDatiRetributiviMesePrecedente
                               .AppendChild(DatiRetributivi.Nodo(xmldoc))
                           Next
                       End If
                   End If
                   ' The ANF group is written if any of its three fields is set. For example,
                   ' TabANF "" with NumANF 2 and ClasseANF 0 gives an ANF element holding only
                   ' NumANF 2. Negative counts are treated like zero.
                   If m_TabANF <> "" Or m_NumANF > 0 Or m_ClasseANF > 0 Then
                       Dim NAnf, NCursore As Xml.XmlNode
                       NAnf = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "ANF", ""), Nothing)
                       If m_TabANF <> "" Then
                           NCursore = NAnf.InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "TabANF", ""), Nothing)
                           NCursore.InsertBefore(xmldoc.CreateTextNode(m_TabANF), Nothing)
                           NCursore = Nothing
                       End If

                       If m_NumANF > 0 Then
                           NCursore = NAnf.InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "NumANF", ""), Nothing)
                           NCursore.InsertBefore(xmldoc.CreateTextNode(CStr(m_NumANF)), Nothing)
                           NCursore = Nothing
                       End If
                       If m_ClasseANF > 0 Then
                           NCursore = NAnf.InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "ClasseANF", ""), Nothing)
                           NCursore.InsertBefore(xmldoc.CreateTextNode(CStr(m_ClasseANF)), Nothing)
                           NCursore = Nothing
                       End If
                       NAnf = Nothing
                   End If
                   ' Severance is written only when positive. Zero, whether read from XML or
                   ' never set, leaves no TFR element.
                   If m_TFR > 0 Then
                       Dim N As Xml.XmlNode
                       N = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "TFR", ""), Nothing)
                       N.InsertBefore(xmldoc.CreateTextNode(CStr(m_TFR)), Nothing)
                       N = Nothing
                   End If

			End With


		Catch excp As System.Exception
			Err.Raise(Err.Number, "MesePrecedente: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		End Try
	End Function

	''' <summary>
	''' Returns the live list, so callers add or remove pay records in place and Nodo writes
	''' whatever they leave. If the list is Nothing, which happens only after Dispose, it is
	''' recreated with one empty DatiRetributiviMesePrecedente already in it.
	''' </summary>
	Public ReadOnly Property RaccDatiRetributiviMesePrecedente() As System.Collections.ArrayList
		Get
			If m_RaccDatiRetributiviMesePrecedente Is Nothing Then
				m_RaccDatiRetributiviMesePrecedente = New System.Collections.ArrayList
				Dim NodoDatiRetributiviMesePrecedente As New DatiRetributiviMesePrecedente

                   m_RaccDatiRetributiviMesePrecedente.Add(NodoDatiRetributiviMesePrecedente)
               End If
               RaccDatiRetributiviMesePrecedente = m_RaccDatiRetributiviMesePrecedente
           End Get
       End Property


       Public Property CodiceComune() As String
           Get
               CodiceComune = m_CodiceComune
           End Get
           Set(ByVal Value As String)
               m_CodiceComune = Value
           End Set
       End Property


       Public Property CodiceContratto() As String
           Get
               CodiceContratto = m_CodiceContratto
           End Get
           Set(ByVal Value As String)
               m_CodiceContratto = Value
           End Set
       End Property


       ''' <summary>
       ''' Get converts the stored string with CInt, and Set stores the integer's string form; e.g.
       ''' Set 15 stores "15".
       ''' </summary>
       Public Property GiornoAssunzione() As Integer
           Get
               GiornoAssunzione = CInt(m_GiornoAssunzione)
           End Get
           Set(ByVal Value As Integer)
               m_GiornoAssunzione = Value
           End Set
       End Property

       Public Property TipoAssunzione() As String
           Get
               TipoAssunzione = m_TipoAssunzione
           End Get
           Set(ByVal Value As String)
               m_TipoAssunzione = Value
           End Set
       End Property


       Public Property MatricolaProvenienza() As String
           Get
               MatricolaProvenienza = m_MatricolaProvenienza
           End Get
           Set(ByVal Value As String)
               m_MatricolaProvenienza = Value
           End Set
       End Property


       ''' <summary>
       ''' Uses the same conversions as GiornoAssunzione.
       ''' </summary>
       Public Property GiornoCessazione() As Integer
           Get
               GiornoCessazione = CInt(m_GiornoCessazione)
           End Get
           Set(ByVal Value As Integer)
               m_GiornoCessazione = Value
           End Set
       End Property


       Public Property TipoCessazione() As String
           Get
               TipoCessazione = m_TipoCessazione
           End Get
           Set(ByVal Value As String)
               m_TipoCessazione = Value
           End Set
       End Property


       Public Property TabANF() As String
           Get
               TabANF = m_TabANF
           End Get
           Set(ByVal Value As String)
               m_TabANF = Value
           End Set
       End Property

       Public Property NumANF() As Integer
           Get
               NumANF = m_NumANF
           End Get
           Set(ByVal Value As Integer)
               m_NumANF = Value
           End Set
       End Property

       Public Property ClasseANF() As Integer
           Get
               ClasseANF = m_ClasseANF
           End Get
           Set(ByVal Value As Integer)
               m_ClasseANF = Value
           End Set
       End Property


       Public Property TFR() As Integer
           Get
               TFR = m_TFR
           End Get
           Set(ByVal Value As Integer)
               m_TFR = Value
           End Set
       End Property

       ''' <summary>
       ''' Searches linearly for the first pay record whose TipoLavoratore equals the argument.
       ''' When the loop finds nothing, the loop variable still holds the last record, so equality
       ''' is tested again before returning it. No match, or an empty list, gives Nothing.
       ''' </summary>
       Default Public ReadOnly Property NodoDatiRetributiviMesePrecedente(ByVal TipoLavoratore As String) As DatiRetributiviMesePrecedente
           Get
               If m_RaccDatiRetributiviMesePrecedente Is Nothing Then Return Nothing
               Dim DatiRetributivi As DatiRetributiviMesePrecedente
               For Each DatiRetributivi In m_RaccDatiRetributiviMesePrecedente
                   If DatiRetributivi.TipoLavoratore = TipoLavoratore Then
                       Exit For
                   End If
               Next
               If Not DatiRetributivi Is Nothing AndAlso DatiRetributivi.TipoLavoratore = TipoLavoratore Then
                   NodoDatiRetributiviMesePrecedente = DatiRetributivi
               Else
                   NodoDatiRetributiviMesePrecedente = Nothing
               End If

           End Get
       End Property

       ''' <summary>
       ''' Returns Nothing instead of throwing for an index outside 0 to Count-1. For example, with
       ''' two records, index 2 or -1 gives Nothing.
       ''' </summary>
       Default Public ReadOnly Property NodoDatiRetributiviMesePrecedente(ByVal index As Integer) As DatiRetributiviMesePrecedente
           Get
               If m_RaccDatiRetributiviMesePrecedente Is Nothing Then Return Nothing
               If index <= m_RaccDatiRetributiviMesePrecedente.Count - 1 And index >= 0 Then
                   NodoDatiRetributiviMesePrecedente = CType(m_RaccDatiRetributiviMesePrecedente.Item(index), TorviLor.DatiRetributiviMesePrecedente)
               Else
                   NodoDatiRetributiviMesePrecedente = Nothing
               End If
           End Get
       End Property

       ''' <summary>
       ''' Empties and drops the pay-record list. A list obtained earlier through
       ''' RaccDatiRetributiviMesePrecedente is the same object, so it is emptied too.
       ''' </summary>
       Public Sub Dispose() Implements IDisposable.Dispose
           If TypeOf m_RaccDatiRetributiviMesePrecedente Is System.Collections.ArrayList Then
               m_RaccDatiRetributiviMesePrecedente.Clear()
               m_RaccDatiRetributiviMesePrecedente = Nothing
           End If
       End Sub

   End Class
