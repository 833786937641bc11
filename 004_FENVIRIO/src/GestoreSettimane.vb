''' <summary>
''' Calls on one instance share and overwrite the fields below, and the four Boolean flags keep
''' their values from one call to the next; each public check sets the ones that pick its week
''' builder in ConfiguraSettimane, except SettimanaMese, which leaves bAssunto and bLicenziato.
''' </summary>
Public Class GestoreSettimane
#Region "Dichiarazione Variabili"
    ''' <summary>
    ''' Anno and Mese hold the report year and month read from an AnnoMese string, and Settimana is
    ''' the week number that SettimanaValida looks for.
    ''' </summary>
    Dim Anno As Integer = 0
    Dim Mese As Integer = 0
    Dim Settimana As Integer = 0
    Dim Giorno As Integer = 0
    ''' <summary>
    ''' Inizio and Fine bound the date range whose week-of-year numbers the private builders list;
    ''' every public method resets them, QuantiGiorni and QuanteSettimane included.
    ''' </summary>
    Private Inizio As Date
    Private Fine As Date
    Private InizioCommessa As Date
    ''' <summary>
    ''' Year, month and day of the home-worker job start, which SettimaneLavDom compares with Anno
    ''' to tell whether the job began in an earlier year.
    ''' </summary>
    Private AACommessa As Integer
    Private MMCommessa As Integer
    Private GGCommessa As Integer
    Private Compatibile As Boolean = False
    ''' <summary>
    ''' Set True by the SettimanaMese* methods and back to False by SettimanaLavoratoriDomicilio;
    ''' ConfiguraSettimane tests it before SettimanaLavDomicilio.
    ''' </summary>
    Private SettimanaDenuncia As Boolean = False
    Private SettimanaLavDomicilio As Boolean = False
    ''' <summary>
    ''' Only when bAssunto and bLicenziato are both True does ConfiguraSettimane use
    ''' SettimaneAssLice; any other mix goes to SettimaneMese.
    ''' </summary>
    Private bAssunto As Boolean
    Private bLicenziato As Boolean
#End Region
#Region "Parametri Esterni"
    Public Function SettimanaMese( _
    ByVal IdSettimana As Integer, _
    ByVal AnnoMese As String) As Boolean
        '
        Settimana = IdSettimana
        ' AnnoMese is read by position: characters 1-4 give the year and 6-7 the month, so
        ' "2005-03" yields 2005 and 3, and the separator is skipped.
        Anno = CType(Mid(AnnoMese, 1, 4), Integer)
        Mese = CType(Mid(AnnoMese, 6, 2), Integer)
        Inizio = DateSerial(Anno, Mese, 1)
        ' Day 0 of the next month makes DateSerial roll back to the last day of this month, e.g.
        ' 28 Feb 2005 for Mese 2; Mese 12 rolls into January of the next year before stepping back
        ' to 31 December.
        Fine = DateSerial(Anno, Mese + 1, 0)
        ' bAssunto and bLicenziato keep whatever values an earlier call on this instance left, and
        ' those values decide between SettimaneMese and SettimaneAssLice.
        SettimanaDenuncia = True
        '
        Compatibile = SettimanaValida()
        Return Compatibile
    End Function
    Public Function SettimanaMeseConAss( _
        ByVal idSettimana As Integer, _
        ByVal AnnoMese As String, _
        ByVal sAssunzione As Integer) As Boolean
        '
        bAssunto = False
        bLicenziato = False
        '
        Anno = CType(Mid(AnnoMese, 1, 4), Integer)
        Mese = CType(Mid(AnnoMese, 6, 2), Integer)
        Settimana = idSettimana
        Inizio = DateSerial(Anno, Mese, 1)
        Fine = DateSerial(Anno, Mese + 1, 0)
        ' Days 0 and 1 both keep the month start, and 0 has to be excluded because DateSerial with
        ' day 0 would move Inizio to the previous month's last day. Example: sAssunzione 15 in
        ' "2005-03" makes Inizio 15 Mar 2005, so the valid weeks shrink from 10-14 to 12, 13 and
        ' 14.
        If sAssunzione <> 0 And sAssunzione <> 1 Then
            Inizio = DateSerial(Anno, Mese, sAssunzione)
        End If
        ' bLicenziato stays False here, so SettimaneMese builds the list from the hire day to
        ' month end.
        bAssunto = True
        SettimanaDenuncia = True
        '
        Compatibile = SettimanaValida()
        Return Compatibile
    End Function
    Public Function SettimanaMeseConCess( _
        ByVal idSettimana As Integer, _
        ByVal AnnoMese As String, _
        ByVal sLicenziamento As Integer) As Boolean
        '
        Dim intEndGiorno As Integer = 0
        '
        bAssunto = False
        bLicenziato = False
        '
        Anno = CType(Mid(AnnoMese, 1, 4), Integer)
        Mese = CType(Mid(AnnoMese, 6, 2), Integer)
        Settimana = idSettimana
        Inizio = DateSerial(Anno, Mese, 1)
        Fine = DateSerial(Anno, Mese + 1, 0)
        '
        intEndGiorno = DatePart(DateInterval.Day, Fine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        '
        If sLicenziamento <> intEndGiorno Then
            ' intEndGiorno is the month's last day number (31 for March), so a dismissal on that
            ' day keeps Fine at month end. Otherwise Fine moves to the dismissal day; 10 in
            ' "2005-03" gives 10 Mar and weeks 10 and 11. A value of 0 gives the previous month's
            ' last day through DateSerial's roll-back.
            Fine = DateSerial(Anno, Mese, sLicenziamento)
        End If
        bLicenziato = True
        SettimanaDenuncia = True
        '
        Compatibile = SettimanaValida()
        Return Compatibile
    End Function
    Public Function SettimanaMeseConAssCess( _
        ByVal idSettimana As Integer, _
        ByVal AnnoMese As String, _
        ByVal sAssunzione As Integer, _
        ByVal sLicenziamento As Integer) As Boolean
        '
        bAssunto = False
        bLicenziato = False
        '
        Settimana = idSettimana
        Anno = CType(Mid(AnnoMese, 1, 4), Integer)
        Mese = CType(Mid(AnnoMese, 6, 2), Integer)
        Inizio = DateSerial(Anno, Mese, 1)
        Fine = DateSerial(Anno, Mese + 1, 0)
        ' The hire day goes into Inizio and the dismissal day into Fine. When the hire falls after
        ' the dismissal, Inizio ends up later than Fine, and SettimaneAssLice then lists two
        ' separate stretches.
        If sAssunzione <> 0 And sAssunzione <> 1 Then
            Inizio = DateSerial(Anno, Mese, sAssunzione)
        End If
        '
        Dim intEndGiorno As Integer = 0
        '
        intEndGiorno = DatePart(DateInterval.Day, Fine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        '
        If sLicenziamento <> intEndGiorno Then
            Fine = DateSerial(Anno, Mese, sLicenziamento)
        End If
        ' Both flags True send ConfiguraSettimane to SettimaneAssLice.
        bAssunto = True
        bLicenziato = True
        SettimanaDenuncia = True
        '
        Compatibile = SettimanaValida()
        Return Compatibile
        '
    End Function
    Public Function QuantiGiorni( _
        ByVal Dal As String, _
        ByVal Al As String) As Integer
        '
        Dim intAnno As Integer = 0
        ' Dal and Al are read by position as "YYYY-MM-DD": year from characters 1-4, month from
        ' 6-7, day from 9-10.
        Dim intAnno2 As Integer
        Dim intGiorno As Integer
        Dim intMese As Integer = 0
        Dim intGiorno2 As Integer
        Dim intMese2 As Integer
        Dim intGiorniTot As Integer
        '
        intAnno = CType(Mid(Dal, 1, 4), Integer)
        intMese = CType(Mid(Dal, 6, 2), Integer)
        intGiorno = CType(Mid(Dal, 9, 2), Integer)
        intAnno2 = CType(Mid(Al, 1, 4), Integer)
        intMese2 = CType(Mid(Al, 6, 2), Integer)
        intGiorno2 = CType(Mid(Al, 9, 2), Integer)
        '
        Inizio = DateSerial(intAnno, intMese, intGiorno)
        ' The DateDiff below counts day boundaries, and the +1 makes the count inclusive:
        ' "2005-03-01" to "2005-03-31" gives 30 + 1 = 31. When Al precedes Dal, the result is zero
        ' or negative.
        Fine = DateSerial(intAnno2, intMese2, intGiorno2)
        '
        intGiorniTot = (DateDiff(DateInterval.Day, Inizio, Fine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
        '
        Return intGiorniTot
    End Function
    Public Function QuanteSettimane( _
        ByVal Dal As String, _
        ByVal Al As String) As Integer

        Dim intAnno As Integer = 0
        Dim intAnno2 As Integer
        Dim intGiorno As Integer
        Dim intMese As Integer = 0
        Dim intGiorno2 As Integer
        Dim intMese2 As Integer
        Dim intSettimaneTot As Long
        '
        intAnno = CType(Mid(Dal, 1, 4), Integer)
        intMese = CType(Mid(Dal, 6, 2), Integer)
        intGiorno = CType(Mid(Dal, 9, 2), Integer)
        intAnno2 = CType(Mid(Al, 1, 4), Integer)
        intMese2 = CType(Mid(Al, 6, 2), Integer)
        intGiorno2 = CType(Mid(Al, 9, 2), Integer)
        '
        Inizio = DateSerial(intAnno, intMese, intGiorno)
        ' With WeekOfYear and Sunday as first day, DateDiff counts the Sundays crossed from Inizio
        ' to Fine, and +1 counts the calendar weeks touched. Tue 1 Mar 2005 to Thu 31 Mar crosses
        ' the 6th, 13th, 20th and 27th, giving 5.
        Fine = DateSerial(intAnno2, intMese2, intGiorno2)
        '
        intSettimaneTot = (DateDiff(DateInterval.WeekOfYear, Inizio, Fine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
        '
        Return intSettimaneTot
    End Function
    Public Function QuanteSettimaneMese( _
    ByVal AnnoMese As String) As Integer
        '
        Dim intSettimaneTot As Long
        '
        Anno = CType(Mid(AnnoMese, 1, 4), Integer)
        Mese = CType(Mid(AnnoMese, 6, 2), Integer)
        Inizio = DateSerial(Anno, Mese, 1)
        ' Same Sunday-crossing count over the whole month, so it equals the number of entries
        ' SettimaneDelMese returns for that month, e.g. 5 for "2005-03"; the Long result is
        ' narrowed to Integer on return.
        Fine = DateSerial(Anno, Mese + 1, 0)
        '
        intSettimaneTot = (DateDiff(DateInterval.WeekOfYear, Inizio, Fine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
        '
        Return intSettimaneTot
    End Function
    Public Function SettimanaLavoratoriDomicilio( _
        ByVal IdSettimana As Integer, _
        ByVal InizioCommessa As String, _
        ByVal AnnoMese As String) As Boolean
        '
        Settimana = IdSettimana
        Anno = CType(Mid(AnnoMese, 1, 4), Integer)
        Mese = CType(Mid(AnnoMese, 6, 2), Integer)
        ' InizioCommessa is "YYYY-MM-DD". The parameter hides the field of the same name, so only
        ' AACommessa, MMCommessa and GGCommessa receive the start date.
        AACommessa = CType(Mid(InizioCommessa, 1, 4), Integer)
        MMCommessa = CType(Mid(InizioCommessa, 6, 2), Integer)
        GGCommessa = CType(Mid(InizioCommessa, 9, 2), Integer)
        Inizio = DateSerial(AACommessa, MMCommessa, GGCommessa)
        ' The range runs from the job start to the end of the report month, and it may span
        ' several months or a change of year.
        Fine = DateSerial(Anno, Mese + 1, 0)
        ' ConfiguraSettimane reaches SettimaneLavDom only while SettimanaDenuncia is False, so an
        ' earlier SettimanaMese* call on this instance is cleared here.
        SettimanaDenuncia = False
        SettimanaLavDomicilio = True
        '
        Compatibile = SettimanaValida()
        Return Compatibile
    End Function
    ''' <summary>
    ''' Builds the week list through ConfiguraSettimane, then reports whether Settimana appears in
    ''' it.
    ''' </summary>
    Private Function SettimanaValida() As Boolean
        Dim I As Integer = 0
        Dim Settimane() As Integer
        '
        SettimanaValida = False
        Settimane = ConfiguraSettimane()
        ' A builder that finds no week returns Nothing, and no week is then valid.
        If Settimane Is Nothing Then Exit Function
        For I = 0 To UBound(Settimane)
            ' A 0 ends the search, because week numbers start at 1 and SettimaneAssLice pads its
            ' fixed-size array with zeros after the last real week.
            If Settimane(I) = 0 Then Exit For
            If Settimane(I) = Me.Settimana Then
                SettimanaValida = True
                Exit For
            End If
        Next
        '
    End Function
    ''' <summary>
    ''' Picks the week builder from the flags. It returns Nothing when neither SettimanaDenuncia nor
    ''' SettimanaLavDomicilio is set.
    ''' </summary>
    Private Function ConfiguraSettimane() As Array
        '
        If SettimanaDenuncia = True Then
            If bAssunto = True And bLicenziato = True Then
                Return SettimaneAssLice()
            Else
                Return SettimaneMese()
            End If
        ElseIf SettimanaLavDomicilio = True Then
            Return SettimaneLavDom()
        End If
        '
    End Function
#End Region
#Region "Settimane del Mese"
    ''' <summary>
    ''' Lists every week of the month. It sets Inizio and Fine but no flags, so later checks keep
    ''' their routing.
    ''' </summary>
    Public Function SettimaneDelMese( _
    ByVal AnnoMeseDenuncia As String) As Array
        Anno = CType(Mid(AnnoMeseDenuncia, 1, 4), Integer)
        Mese = CType(Mid(AnnoMeseDenuncia, 6, 2), Integer)
        Inizio = DateSerial(Anno, Mese, 1)
        Fine = DateSerial(Anno, Mese + 1, 0)
        Return SettimaneMese()
    End Function
    Private Function SettimaneMese() As Array
        Dim Valore As Integer = 0
        Dim Valore2 As Integer = 0
        Dim SettimaneMese2() As Integer
        Dim IndiceSettMese As Integer = 0
        '
        Valore = DatePart(DateInterval.WeekOfYear, Inizio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        ' Week numbers come from DatePart with Sunday as first day, and week 1 is the week holding
        ' 1 January. For March 2005, 1 Mar falls in week 10 and 31 Mar in week 14.
        Valore2 = DatePart(DateInterval.WeekOfYear, Fine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        Dim weekD As Integer = Valore2 - Valore
        '
        For IndiceSettMese = 0 To weekD
            If Valore <= Valore2 Then
                ' The array grows by one slot per week, giving Valore2 - Valore + 1 entries with
                ' no zero padding, e.g. {10,11,12,13,14}. If Fine's week precedes Inizio's, the
                ' loop never runs and Nothing is returned.
                ReDim Preserve SettimaneMese2(IndiceSettMese)
                SettimaneMese2(IndiceSettMese) = Valore
                Valore = Valore + 1
            End If
        Next
        Return SettimaneMese2
    End Function
#End Region
#Region "Settimane con Assunzione e Licenziamento"
    ''' <summary>
    ''' Returns a seven-slot array (indexes 0 to 6) of week numbers, with zeros after the last one;
    ''' SettimanaValida reads it up to the first zero.
    ''' </summary>
    Private Function SettimaneAssLice() As Array
        '
        Dim DataAppoInizioMese As Date
        Dim DataAppoFineMese As Date
        Dim IndiceAssLice As Long
        Dim SettimaneAssLice2(6) As Integer
        Dim SettimaneMeseInizioCessazione2(6) As Integer
        Dim SettimaneMeseFineCessazione2(6) As Integer
        Dim I As Integer = 0
        Dim J As Integer = 0
        Dim intAppo As Integer = 0
        Dim intAppo2 As Integer = 0
        Dim Ultimo As Boolean = False
        Dim Ultimo2 As Boolean = False
        '
        If Inizio > Fine Then
            '
            DataAppoInizioMese = DateSerial(Anno, Mese, 1)
            ' When Inizio is later than Fine, the hire follows the dismissal, and the counted
            ' weeks are month start to dismissal plus hire to month end.
            DataAppoFineMese = DateSerial(Anno, Mese + 1, 0)
            IndiceAssLice = 0
            '
            intAppo = DatePart(DateInterval.WeekOfYear, DataAppoInizioMese, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            ' First stretch: from the week of the month's first day to the week of the dismissal
            ' day held in Fine.
            intAppo2 = DatePart(DateInterval.WeekOfYear, Fine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            '
            Dim iAppo As Integer = intAppo2 - intAppo
            For I = 0 To iAppo
                SettimaneMeseFineCessazione2(J) = intAppo
                J = J + 1
                intAppo = intAppo + 1
            Next
            intAppo = 0
            intAppo2 = 0
            J = 0
            ' Second stretch: from the week of the hire day to the week of the month's last day.
            intAppo = DatePart(DateInterval.WeekOfYear, Inizio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            intAppo2 = DatePart(DateInterval.WeekOfYear, DataAppoFineMese, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            '
            Dim iAppo3 As Integer = intAppo2 - intAppo
            For I = 0 To iAppo3
                SettimaneMeseInizioCessazione2(J) = intAppo
                J = J + 1
                intAppo = intAppo + 1
            Next
            '
            J = 0
            ' Copies the first stretch and then the second, each up to its first zero, with
            ' IndiceAssLice as the write position. March 2005, dismissal 10, hire 20:
            ' {10,11} and {13,14} give {10,11,13,14,0,0,0}, leaving week 12 out. A week shared by
            ' both stretches appears twice.
            Do While Not (Ultimo And Ultimo2)
                If Not Ultimo Then
                    If SettimaneMeseFineCessazione2(J) = 0 Then
                        Ultimo = True
                        J = 0
                    Else
                        SettimaneAssLice2(IndiceAssLice) = SettimaneMeseFineCessazione2(J)
                        J = J + 1
                        IndiceAssLice = IndiceAssLice + 1
                    End If
                ElseIf Not Ultimo2 Then
                    If SettimaneMeseInizioCessazione2(J) = 0 Then
                        Ultimo2 = True
                        J = 0
                    Else
                        SettimaneAssLice2(IndiceAssLice) = SettimaneMeseInizioCessazione2(J)
                        J = J + 1
                        IndiceAssLice = IndiceAssLice + 1
                    End If
                End If
            Loop
        Else
            ' When the hire is on or before the dismissal, a single stretch runs from the hire
            ' week to the dismissal week, and at most six weeks are written. Hire 8 and dismissal
            ' 16 of March 2005 give {11,12,0,0,0,0,0}.
            intAppo = DatePart(DateInterval.WeekOfYear, Inizio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            intAppo2 = DatePart(DateInterval.WeekOfYear, Fine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            '
            Dim iAppo4 As Integer = 1
            Do While (iAppo4 <= 6)
                If intAppo <= intAppo2 Then SettimaneAssLice2(iAppo4 - 1) = intAppo
                intAppo = intAppo + 1
                iAppo4 = iAppo4 + 1
            Loop
        End If
        Return SettimaneAssLice2
    End Function
#End Region
#Region "Settimane Lavoratori Domicilio"
    ''' <summary>
    ''' Lists the week numbers from the job start to the end of the report month; the array has no
    ''' zero padding.
    ''' </summary>
    Private Function SettimaneLavDom() As Array
        Dim FineAnnoCommessa As Date
        '
        Dim intSetPre As Integer = 0
        Dim intSetAppo As Integer = 0
        Dim intAppo As Integer = 0
        Dim intAppo2 As Integer = 0
        Dim intSetDom As Integer = 0
        '
        Dim iAppo As Integer = 0
        Dim intAppo3 As Integer = 0
        Dim Settimane() As Integer
        ' Week numbers restart at 1 on 1 January, so a job started in an earlier year gets its
        ' start year's tail and the report year's weeks listed separately and joined. Years lying
        ' between contribute no weeks.
        If AACommessa < Anno Then
            FineAnnoCommessa = DateSerial(AACommessa, 12, 31)
            Dim DataAppo As Date = DateSerial(Anno, 1, 1)
            'Calcolo il numero di Settimane WeekOfYear dalla data
            'Inizio Commessa fino al cambio Anno
            intSetPre = DatePart(DateInterval.WeekOfYear, Inizio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            intSetAppo = DatePart(DateInterval.WeekOfYear, FineAnnoCommessa, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            intAppo = intSetAppo - intSetPre
            For iAppo = 0 To intAppo
                If intSetPre <= intSetAppo Then
                    ReDim Preserve Settimane(iAppo)
                    Settimane(iAppo) = intSetPre
                    intSetPre = intSetPre + 1
                End If
            Next
            ' After the For loop, iAppo is one past intAppo: the count of weeks already stored and
            ' the next free index.
            intAppo3 = iAppo
            'Calcolo il numero di Settimane WeekOfYear dal
            'cambiamento Anno alla fine del Mese di Riferimento
            intSetDom = DatePart(DateInterval.WeekOfYear, DataAppo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            intSetAppo = DatePart(DateInterval.WeekOfYear, Fine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            intAppo2 = intSetAppo - intSetDom
            '
            Dim Indice As Integer = intAppo + intAppo2 + 1
            ' Example: start 20 Dec 2004, report "2005-01". The first part gives {52,53} with
            ' intAppo 1 and intAppo3 2. The second part covers weeks 1 to 6 with intAppo2 5 and
            ' Indice 7, so indexes 2 to 7 receive 1 to 6, giving {52,53,1,2,3,4,5,6}.
            For iAppo = intAppo3 To Indice
                If intSetDom <= intSetAppo Then
                    ReDim Preserve Settimane(iAppo)
                    Settimane(iAppo) = intSetDom
                    intSetDom = intSetDom + 1
                End If
            Next
            'Non ci sono cambiamenti di Anno all'interno
            'della commessa
        Else
            ' For a start in the report year, or a later one, this builds one stretch in the same
            ' way as SettimaneMese.
            intSetPre = DatePart(DateInterval.WeekOfYear, Inizio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            intSetAppo = DatePart(DateInterval.WeekOfYear, Fine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            intAppo = intSetAppo - intSetPre
            For iAppo = 0 To intAppo
                If intSetPre <= intSetAppo Then
                    ReDim Preserve Settimane(iAppo)
                    Settimane(iAppo) = intSetPre
                    intSetPre = intSetPre + 1
                End If
            Next

        End If
        Return Settimane
    End Function
#End Region
    Public Sub New()
    End Sub
End Class
