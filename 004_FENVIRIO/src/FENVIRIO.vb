Imports INPSTOOLS
Imports System.Xml

''' <summary>
''' Provides extension functions that stylesheets call when checking a monthly declaration. Each
''' function is a stateless wrapper: it creates a fresh helper object (Matricola, CodiceFiscale,
''' GestoreSettimane, GestoreControlli or CCEMENSonline), hands it the arguments and returns its
''' result, so no state is shared between calls and they can come in any order. Month-based
''' functions take year-month strings of the form "yyyy-mm". Results come back as strings,
''' numbers, booleans or an XmlNode.
''' </summary>
Public Class FENVIRIO

#Region "Codice Fiscale / Matricola"
	'utilizzato come XpathExpression in Stile di Flusso-Denuncia
	Public Function MatricolaEsatta(ByVal sMatr As String) As String
		Dim objMatr As INPSTOOLS.Matricola
		objMatr = New INPSTOOLS.Matricola

		' On success the helper's validated form replaces the input. On failure an empty
		' string is returned, which the stylesheet can test for.
		If objMatr.MatricolaEsatta(sMatr) Then
			sMatr = objMatr.MatricolaValidata
		Else
			sMatr = ""
		End If
		MatricolaEsatta = sMatr
	End Function
	Public Function CodiceFiscaleEsatto(ByVal scodFisc As String) As String
		' Values starting with "MATRINPS" are returned unchanged and never reach the
		' CodiceFiscale check.
		If Mid(scodFisc, 1, 8) = "MATRINPS" Then
			CodiceFiscaleEsatto = scodFisc
			Exit Function
		End If

		Dim objCF As INPSTOOLS.CodiceFiscale = New INPSTOOLS.CodiceFiscale()
		objCF.Codice_Fiscale = scodFisc

		' The validated code is returned only when Esatto() is True. Otherwise the result is
		' an empty string, as in MatricolaEsatta.
		If objCF.Esatto() = True Then
			CodiceFiscaleEsatto = objCF.CodiceFiscaleValidato
		Else
			CodiceFiscaleEsatto = ""
		End If

	End Function
#End Region

#Region "Settimane"
	'utilizzato come XpathExpression in Stile di Flusso-Denuncia
	'Verifica che una settimana appartiene ad un mese di denuncia
	Public Function SettimanaMese(ByVal IdSettimana As Integer, ByVal AnnoMese As String) As Boolean
		Dim obj As GestoreSettimane
		' Every week function builds a new GestoreSettimane, so calls carry no state from one
		' to the next.
		obj = New GestoreSettimane()
		Return obj.SettimanaMese(IdSettimana, AnnoMese)
	End Function
	' utilizzato come XpathExpression in Stile di Flusso-Denuncia
	'verifica che una settimana appartenga al mese di denuncia e contenga una data di assunzione
	Public Function SettimanaMeseConAss(ByVal idSettimana As Integer, ByVal AnnoMese As String, ByVal sAssunzione As Integer) As Boolean
		Dim obj As GestoreSettimane
		obj = New GestoreSettimane()
		Return obj.SettimanaMeseConAss(idSettimana, AnnoMese, sAssunzione)
	End Function
	' utilizzato come XpathExpression in Stile di Flusso-Denuncia
	'verifica che una settimana appartenga al mese di denuncia e contenga una data di cessazione
	Public Function SettimanaMeseConCess(ByVal idSettimana As Integer, ByVal AnnoMese As String, ByVal sLicenziamento As Integer) As Boolean
		Dim obj As GestoreSettimane
		obj = New GestoreSettimane()
		Return obj.SettimanaMeseConCess(idSettimana, AnnoMese, sLicenziamento)
	End Function
	' utilizzato come XpathExpression in Stile di Flusso-Denuncia
	'verifica che una settimana appartenga al mese di denuncia e contenga data di assunzione e cessazione
	Public Function SettimanaMeseConAssCess(ByVal idSettimana As Integer, ByVal AnnoMese As String, ByVal sAssunzione As Integer, ByVal sLicenziamento As Integer) As Boolean
		Dim obj As GestoreSettimane
		obj = New GestoreSettimane()
		Return obj.SettimanaMeseConAssCess(idSettimana, AnnoMese, sAssunzione, sLicenziamento)
	End Function
	' utilizzato come XpathExpression in Stile di Flusso-Denuncia
	'settimana ICD Lavoratori a Domicilio
	Public Function SettimanaLavDomicilio(ByVal idSettimana As Integer, ByVal InizioCommessa As String, ByVal AnnoMese As String) As Boolean
		Dim obj As GestoreSettimane
		obj = New GestoreSettimane()
		'InizioCommessa = num settimana
		Return obj.SettimanaLavoratoriDomicilio(idSettimana, InizioCommessa, AnnoMese)
	End Function
	' utilizzato come XpathExpression in Stile di Flusso-Denuncia
	'Torna le setimane del mese di denuncia
	Public Function SettimaneDelMese(ByVal AnnoMeseDenuncia As String) As Array
		Dim obj As GestoreSettimane
		obj = New GestoreSettimane()
		Return obj.SettimaneDelMese(AnnoMeseDenuncia)
	End Function
	Public Function QuantiGiorni(ByVal Dal As String, ByVal Al As String) As Integer
		Dim obj As GestoreSettimane
		obj = New GestoreSettimane()
		Return obj.QuantiGiorni(Dal, Al)
	End Function
	Public Function QuanteSettimane(ByVal Dal As String, ByVal Al As String) As Integer
		Dim obj As GestoreSettimane
		obj = New GestoreSettimane()
		Return obj.QuanteSettimane(Dal, Al)
	End Function
	Public Function QuanteSettimaneMese(ByVal AnnoMese As String) As Integer
		Dim obj As GestoreSettimane
		obj = New GestoreSettimane()
		Return obj.QuanteSettimaneMese(AnnoMese)
	End Function
#End Region

#Region "Qualifiche"
	'medesimo voce contribuzione
	'compatibili (es. y/p - x/0/q - c/e ecc)
	'1 se entrambe le qualifiche hanno p
	'-1 se entrambe le qualifiche hanno z (presenza di 0 q obbligatoria)
	Public Function CompatibilitaQualTC(ByVal Qual1 As String, ByVal Qual2 As String, ByVal TipoContribuzione As String) As Boolean
		Dim obj As GestoreControlli
		' Every qualification check builds a new GestoreControlli and returns its Boolean
		' unchanged.
		obj = New GestoreControlli()
		Return obj.Compatibile(Qual1, Qual2, TipoContribuzione)
	End Function
	'compatibilita' tipo di lavoro con qual1 qual2 QualificaAudit TC
	Public Function CompatibilitaTipoLav(ByVal TipoLav As String, ByVal Dal As String, ByVal strCC As String, ByVal Qual1 As String, ByVal Qual2 As String, ByVal TC As String) As Boolean
		Dim obj As GestoreControlli
		obj = New GestoreControlli()
		Return obj.CompatibileTipoLav(TipoLav, Dal, strCC, Qual1, Qual2, TC)
	End Function
	'compatibilita' tipo di lavoro con qual1 qual2 QualificaAudit TC
	Public Function CompatibilitaTipoLav1(ByVal TipoLav As String, ByVal Dal As String, ByVal strCC As Object, ByVal Qual1 As String, ByVal Qual2 As String, ByVal TC As String) As Boolean
		Dim obj As GestoreControlli
		obj = New GestoreControlli()
		' strCC is typed Object here and handed through as it is, unlike the String parameter
		' of CompatibilitaTipoLav.
		Return obj.CompatibileTipoLav1(TipoLav, Dal, strCC, Qual1, Qual2, TC)
	End Function
	'incompatibilita' terza qualifica con tipo contribuzione
	Public Function IncompatibilitaQual3TC(ByVal Qual3 As String, ByVal TipoContribuzione As String, ByVal Qdata As String) As Boolean
		Dim obj As GestoreControlli
		obj = New GestoreControlli()
		Return obj.IncompatibileQ3TC(Qual3, TipoContribuzione, Qdata)
	End Function
	'lavoratore standard compatibile con evento malattia
	Public Function CompatibilitaMalattia(ByVal strCC As String, ByVal CodEvento As String) As Boolean
		Dim obj As GestoreControlli
		obj = New GestoreControlli()
		Return obj.CompatibileMalattia(strCC, CodEvento)
	End Function
	'compatibilita' con evento maternita'
	Public Function CompatibilitaMaternita(ByVal strCC As String, ByVal CodEvento As String) As Boolean
		Dim obj As GestoreControlli
		obj = New GestoreControlli()
		Return obj.CompatibileMaternita(strCC, CodEvento)
	End Function
	'compatibilita' con evento l.388/00
	Public Function CompatibilitaL88(ByVal strCC As String, ByVal CodEvento As String) As Boolean
		Dim obj As GestoreControlli
		obj = New GestoreControlli()
		Return obj.CompatibileL88(strCC, CodEvento)
	End Function
	'compatibilita' tra CC e sue qualifiche con pagamento diretto 
	'cig da parte dell'landerio
	Public Function CompatibilitaCig(ByVal strCC As String, ByVal Qual1 As String, ByVal CodEvento As String) As Boolean
		Dim obj As GestoreControlli
		obj = New GestoreControlli()
		Return obj.CompatibileCig(strCC, Qual1, CodEvento)
	End Function
	'compatibilita' tra imponibile di cc obbligatorio e qual1 non vuota
	Public Function CompatibilitaImponibile(ByVal strCC As String, ByVal Qual1 As String) As Boolean
		Dim obj As GestoreControlli
		obj = New GestoreControlli()
		Return obj.CompatibileImponibile(strCC, Qual1)
	End Function
#End Region

#Region "Altre funzioni"

	Private Function MyIsNumeric(ByVal Valore) As Boolean
		Dim pos As Integer
		Dim castok As Boolean = True
		' Accepts a value only if IsNumeric passes and it has no "." or ",". So "12" gives
		' True, while "1.5" and "1,5" give False.
		If IsNumeric(Valore) Then
			pos = InStr(Valore, ".")
			If pos = 0 Then
				pos = InStr(Valore, ",")
				If pos > 0 Then
					castok = False
				End If
			Else
				castok = False
			End If
		Else
			castok = False
		End If
		Return castok
	End Function
	Public Function NodoCC(ByVal Matr As String, ByVal AnnoMese As String) As XmlNode
		Dim doc As New XmlDocument()
		Dim objCC As INPSTOOLS.CarContrEMens
		Dim k As Integer
		Dim DataMese As Integer

		' Takes the first four and last two characters and appends day "01". For example,
		' "2004-03" becomes 20040301 for the service call.
		DataMese = CInt(Mid(AnnoMese, 1, 4) & Right(AnnoMese, 2) & "01")

		Try

			Dim objWS As INPSTOOLS.CCEMENSonline

			objWS = New INPSTOOLS.CCEMENSonline
			objCC = objWS.CCEmens(Matr, DataMese)
			objWS = Nothing

			' When the service returns Nothing, the function ends without setting NodoCC and
			' so returns Nothing.
			If Not (objCC Is Nothing) Then

				With objCC
					' A TipoCessazione of 2 also leaves the result as Nothing, so no node is
					' built.
					If .TipoCessazione = 2 Then
						Exit Function
					End If

					Dim myNode As XmlNode
					myNode = doc.CreateNode(XmlNodeType.Element, "CaratteristicheContributive", "")
					Dim sNode As String

					sNode = "<CSC>" & .CSC & "</CSC>"
					k = 1
					Dim h As Integer
					' Each two-character slice of StringaCA becomes one CA element after the
					' single CSC element. For example, "AB12" gives <CA>AB</CA><CA>12</CA>.
					For h = 1 To CInt(Len(Trim(objCC.StringaCA)) / 2)
						sNode = sNode & "<CA>" & Mid(objCC.StringaCA, k, 2) & "</CA>"
						k = k + 2
					Next h

					' The elements are set as the InnerXml of a CaratteristicheContributive
					' element with no namespace.
					myNode.InnerXml = sNode
					NodoCC = myNode

				End With
			End If
		Catch ex As Exception
			' Any exception is raised again through Err.Raise with the current error number,
			' source and description, so callers still see the failure.
			Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		End Try
	End Function
	Public Function DataOra() As String
		Dim Data As DateTime = DateTime.Now
		' The array holds eleven slots, indexes 0 to 10, one for each date part or separator.
		Dim sTime(10) As String
		sTime(0) = Data.Year.ToString
		sTime(1) = "-"
		sTime(2) = Data.Month.ToString
		sTime(3) = "-"
		sTime(4) = Data.Day.ToString
		sTime(5) = "T"
		sTime(6) = Data.Hour.ToString
		sTime(7) = ":"
		sTime(8) = Data.Minute.ToString
		sTime(9) = ":"
		sTime(10) = Data.Second.ToString
		' Parts are joined without zero padding. For example, 9 March 2004 at 08:05:07 gives
		' "2004-3-9T8:5:7".
		DataOra = String.Concat(sTime)
	End Function

	' GIORNI DI UN MESE
	Function GiorniMese(ByVal AnnoMese As String) As Integer
		Dim iAnno As Integer
		Dim iMese As Integer

		' Only a seven-character "yyyy-mm" is parsed. For example, "2004-02" gives 29. Any
		' other length gives 0, the Integer default.
		If Len(AnnoMese) = 7 Then
			iAnno = CInt(Mid(AnnoMese, 1, 4))
			iMese = CInt(Mid(AnnoMese, 6, 2))
			Return Date.DaysInMonth(iAnno, iMese)
		End If
	End Function

	Public Function AnnoMese(ByVal sAnnoMese As String) As String
		' Removes the separator: "2004-03" becomes "200403". The length is not checked.
		Return Mid(sAnnoMese, 1, 4) & Mid(sAnnoMese, 6, 2)
	End Function

	Public Function AnnoMesePrecedente(ByVal sAnnoMese As String) As String

		Dim mesepq As String
		Dim annopq As String

		If Len(sAnnoMese) = 7 Then
			annopq = Left(sAnnoMese, 4)
			mesepq = Right(sAnnoMese, 2)
			' January rolls back to December of the previous year: "2004-01" becomes
			' "2003-12". Other months drop by one and are padded to two digits, so "2004-03"
			' becomes "2004-02".
			If mesepq = "01" Then
				annopq = CInt(annopq) - 1
				mesepq = "12"
			Else
				mesepq = Format(CInt(mesepq) - 1, "00")
			End If

			AnnoMesePrecedente = annopq & "-" & mesepq
		Else
			' Input that is not seven characters long gives an empty string.
			AnnoMesePrecedente = ""
		End If

	End Function
	Public Function AnnoMeseSuccessivo(ByVal sAnnoMese As String) As String
		Dim mesepq As String
		Dim annopq As String

		If Len(sAnnoMese) = 7 Then
			annopq = Left(sAnnoMese, 4)
			mesepq = Right(sAnnoMese, 2)
			' December rolls over to January of the next year: "2004-12" becomes "2005-01".
			' Other months go up by one and are padded, so "2004-09" becomes "2004-10".
			If mesepq = "12" Then
				annopq = CInt(annopq) + 1
				mesepq = "01"
			Else
				mesepq = Format(CInt(mesepq) + 1, "00")
			End If

			AnnoMeseSuccessivo = annopq & "-" & mesepq
		Else
			' As with the previous-month function, input that is not seven characters long
			' gives an empty string.
			AnnoMeseSuccessivo = ""
		End If
	End Function
	Public Function AnnoDenuncia(ByVal AnnoMese As String) As Integer

		Dim mese As Integer
		Dim anno As Integer

		' Only seven-character input gives the year, for example "2004-03" gives 2004. Any
		' other length gives 0.
		If Len(AnnoMese) = 7 Then
			anno = Mid(AnnoMese, 1, 4)
			mese = Mid(AnnoMese, 6, 2)
			Return anno
		End If

	End Function

	Public Function MeseDenuncia(ByVal AnnoMese As String) As Integer
		Dim mese As Integer
		' The last two characters become the month, for example "2004-03" gives 3. Input that
		' is not seven characters long gives 0.
		If Len(AnnoMese) = 7 Then
			mese = Right(AnnoMese, 2)
			Return mese
		End If
	End Function

	Public Function AnnoMeseGiorno(ByVal Data As String) As Integer
		Dim sData As String

		Select Case Len(Data)
			Case 10
				' A ten-character "yyyy-mm-dd" becomes yyyymmdd, so "2004-03-09" gives
				' 20040309.
				sData = Left(Data, 4) & Mid(Data, 6, 2) & Right(Data, 2)
			Case 7
				' A seven-character value keeps characters 3–4 and the last two. For example,
				' "2004-03" gives "0403", which is 403 as an integer.
				sData = Mid(Data, 3, 2) & Right(Data, 2)
		End Select

		Return CInt(sData)
	End Function

#End Region

End Class
