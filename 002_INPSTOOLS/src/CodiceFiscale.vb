' Validates an Italian tax code (codice fiscale) and decodes what it encodes. Assigning
' Codice_Fiscale resets all state through Inizializza and then routes the trimmed, upper-cased
' input. An 11-digit string goes to the legal-entity checksum. Anything else is treated as a
' personal code: its layout, month letter and control character are checked, and omocode letters
' are mapped back to digits. The read-only flags report the outcome, Sesso and DataNascita decode
' lazily on first read from the digit-only copy, and CorrispondeCognome and CorrispondeNome
' rebuild the surname and name letter groups from a given text and compare them with the stored
' code.
Option Strict Off
Option Explicit On

Public Class CodiceFiscale
#Region "Variabili"
    ''' <summary>
    ''' A time-only literal, so it equals the default Date value; DeterminaData returns it as the
    ''' "no date" marker, and m_dDataNascita holds it until decoding succeeds.
    ''' </summary>
    Private Const CDateZero As Date = #12:00:00 AM#
    Private m_sCodFisc As String
    ''' <summary>
    ''' Copy of the code with any omocode letters in the digit positions turned back into digits;
    ''' Mese, Giorno, DeterminaData and DeterminaSesso read only this copy, and the setter fills it
    ''' only after the personal control character has matched.
    ''' </summary>
    Private m_sAppoCodFisc As String
    ''' <summary>
    ''' Starts True in Inizializza and is cleared only for an input of exactly 11 digits.
    ''' </summary>
    Private m_bPersonaFisica As Boolean
    Private m_bPersonaGiuridica As Boolean
    Private m_bVaticano As Boolean
    Private m_bEsatto As Boolean
    Private m_bInaccettabile As Boolean
    Private m_bOmocodice As Boolean
    ''' <summary>
    ''' Set once DecodificaInformazioni has filled m_sSesso and m_dDataNascita; every new assignment
    ''' of Codice_Fiscale clears it, so the new code is decoded afresh.
    ''' </summary>
    Private m_bDecodificateInformazioni As Boolean
    Private m_sSesso As String
    Private m_dDataNascita As Date
#End Region

    Property Codice_Fiscale() As String
        Get
            Codice_Fiscale = m_sCodFisc
        End Get
        Set(ByVal value As String)
            ' Reset first so no flag from a previous code survives; each Exit Property below
            ' leaves this default state in place (personal, not exact).
            Inizializza()

            m_sCodFisc = StrConv(Trim(value), VbStrConv.UpperCase)

            ' Fewer than 11 characters fits neither layout, so the code is flagged unacceptable.
            If Len(Trim(value)) < 11 Then
                m_bInaccettabile = True
                m_bEsatto = False
                Exit Property
            Else
                ' Only exactly 11 digits select the legal-entity branch; 11 characters with any
                ' letter stay personal and fail the 16-character test below.
                If Len(Trim(value)) = 11 Then
                    If MyIsNumeric(Trim(value)) Then
                        m_bPersonaFisica = False
                    End If
                End If

                If m_bPersonaFisica Then
                    ' Lengths 12 to 15 end here; longer inputs go on to VerCodiceFisica, which
                    ' rejects any length other than 16.
                    If Len(Trim(value)) < 16 Then
                        m_bInaccettabile = True
                        m_bEsatto = False
                        Exit Property
                    Else
                        m_bEsatto = VerCodiceFisica(m_sCodFisc)
                        If m_bEsatto Then
                            ' Positions 7-8 (year), 10-11 (day) and 13-15 are digits in an
                            ' ordinary code. If any of them holds a letter, the code may be an
                            ' omocode.
                            If MyIsNumeric(Mid(m_sCodFisc, 7, 2)) And MyIsNumeric(Mid(m_sCodFisc, 10, 2)) And MyIsNumeric(Mid(m_sCodFisc, 13, 3)) Then
                                ' Ordinary code: the working copy is the code itself, so later
                                ' decoding reads the digits directly.
                                m_sAppoCodFisc = m_sCodFisc
                            Else
                                ' Letters in the digit positions are accepted only if all of them
                                ' come from the substitution set, and the converted copy must also
                                ' give a real calendar date; otherwise the code is rejected even
                                ' though its control character matched.
                                If SeOmocodice(m_sCodFisc) Then
                                    m_bOmocodice = True
                                    m_sAppoCodFisc = TrasformaOmocodice(m_sCodFisc)
                                    If DeterminaData() = CDateZero Then
                                        m_bOmocodice = False
                                        m_bEsatto = False
                                    End If
                                Else
                                    m_bOmocodice = False
                                    m_bEsatto = False
                                End If
                            End If
                        End If
                    End If
                Else
                    ' Two all-digit values are handled before the checksum: all zeros is rejected,
                    ' and the other is accepted as Vaticano without calling VerCodiceGiuridica, so
                    ' PersonaGiuridica stays False for it.
                    Select Case m_sCodFisc
                        Case "00000000000"
                            m_bEsatto = False
                        Case "00000000001"
                            m_bEsatto = True
                            m_bVaticano = True
                        Case Else
                            m_bEsatto = VerCodiceGiuridica(m_sCodFisc)
                    End Select
                End If
            End If
        End Set
    End Property
    ReadOnly Property PersonaFisica() As Boolean
        Get
            PersonaFisica = m_bPersonaFisica
        End Get
    End Property
    ReadOnly Property PersonaGiuridica() As Boolean
        Get
            PersonaGiuridica = m_bPersonaGiuridica
        End Get
    End Property
    ReadOnly Property Vaticano() As Boolean
        Get
            Vaticano = m_bVaticano
        End Get
    End Property
    ReadOnly Property Esatto() As Boolean
        Get
            Esatto = m_bEsatto
        End Get
    End Property
    ''' <summary>
    ''' Decodes on first read; for a code that is not an exact personal one it returns "" and tries
    ''' decoding again on every read.
    ''' </summary>
    ReadOnly Property Sesso() As String
        Get
            If Not m_bDecodificateInformazioni Then DecodificaInformazioni()
            Sesso = m_sSesso
        End Get
    End Property
    ''' <summary>
    ''' Returns the stored code, with any omocode letters intact, not the digit-converted working
    ''' copy.
    ''' </summary>
    ReadOnly Property CodiceFiscaleValidato() As String
        Get
            If m_bEsatto = True Then
                Return m_sCodFisc
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Builds the birth date from the working copy. The two-digit year at positions 7-8 goes into
    ''' the current century unless that would lie after the current year, in which case the previous
    ''' century is used. With a current year of 2030, "25" gives 2025 and "45" gives 1945.
    ''' </summary>
    Private Function DeterminaData() As DateTime
        Dim nCurrentYear, nYear, nCentury, nMonth, nDay As Integer
        Dim sDate As String
        nCurrentYear = Year(Now)
        nYear = CDbl(Mid(m_sAppoCodFisc, 7, 2))
        ' Century is the first two digits of the four-digit current year.
        nCentury = CDbl(Left(Format(nCurrentYear, "0000"), 2))

        If nCentury * 100 + nYear <= nCurrentYear Then
            sDate = Format(nCentury, "00") + Mid(m_sAppoCodFisc, 7, 2)
        Else
            nCentury -= 1
            sDate = Format(nCentury, "00") + Mid(m_sAppoCodFisc, 7, 2)
        End If

        ' An impossible month or day would roll into another date: it gives CDateZero instead.
        nMonth = Val(Mese())
        nDay = Val(Giorno())
        ' OrElse order matters: a month of 0, which Mese gives for an unknown letter, is caught
        ' before DaysInMonth, which rejects months outside 1-12. Day 31 with month letter D (04)
        ' exceeds 30, so the result is CDateZero.
        If nMonth < 1 OrElse nDay < 1 OrElse nDay > Date.DaysInMonth(CInt(sDate), nMonth) Then Return CDateZero
        Return DateSerial(CInt(sDate), nMonth, nDay)
    End Function
    ''' <summary>
    ''' Rebuilds the three-letter surname group and compares it with positions 1-3 of the stored
    ''' code; the result is False at once unless the code is an exact personal one. Consonants come
    ''' first in order of appearance, then vowels, then an X if still short. "ROSSI" has consonants
    ''' RSS, giving "RSS"; "RE" has one consonant and one vowel, giving "REX".
    ''' </summary>
    Public Overloads Function CorrispondeCognome(ByVal sCognome As String) As Boolean
        Dim sCognomeAppoggio, sApp, sApp1, sLettera, sCogn As String
        Dim nVocali, nConsonanti, i, t, y As Integer
        Dim colVocali() As Object = New Object(4) {"A", "E", "I", "O", "U"}
        ' Y counts as a consonant here; characters in neither list, such as digits or hyphens,
        ' match nothing and are ignored.
        Dim colConsonanti() As Object = New Object(20) {"B", "C", "D", "F", "G", "H", "J", "K", "L", "M", "N", "P", "Q", "R", "S", "T", "V", "W", "X", "Y", "Z"}

        ' Upper-cases the text and rewrites accented vowels as vowel plus apostrophe; the loops
        ' below skip spaces and apostrophes.
        sCognomeAppoggio = Maiusc(sCognome)
        CorrispondeCognome = False

        If m_bPersonaFisica And m_bEsatto Then
            For i = 1 To Len(Trim(sCognomeAppoggio))
                If Mid(sCognomeAppoggio, i, 1) <> " " And Mid(sCognomeAppoggio, i, 1) <> "'" Then
                    For t = LBound(colConsonanti) To UBound(colConsonanti)
                        sLettera = colConsonanti(t)
                        If Mid(sCognomeAppoggio, i, 1) = sLettera Then
                            ' Collection stops after 20 consonants; at most three are ever used.
                            If nConsonanti < 20 Then
                                nConsonanti = nConsonanti + 1
                                sApp = sApp + Mid(sCognomeAppoggio, i, 1)
                                ' Pushing t past UBound makes Next t end the inner loop right
                                ' after the match.
                                t = 22
                            End If
                        End If
                    Next t
                End If
            Next i

            For i = 1 To Len(Trim(sCognomeAppoggio))
                If Mid(sCognomeAppoggio, i, 1) <> " " And Mid(sCognomeAppoggio, i, 1) <> "'" Then
                    For y = LBound(colVocali) To UBound(colVocali)
                        sLettera = colVocali(y)
                        If Mid(sCognomeAppoggio, i, 1) = sLettera Then
                            If nVocali < 20 Then
                                nVocali = nVocali + 1
                                sApp1 = sApp1 + Mid(sCognomeAppoggio, i, 1)
                                ' Pushing y past UBound ends the vowel scan for this character.
                                y = 6
                            End If
                        End If
                    Next y
                End If
            Next i

            Select Case nConsonanti
                Case 0
                    If nVocali > 2 Then
                        sCogn = sCogn + Mid(sApp1, 1, 1)
                        sCogn = sCogn + Mid(sApp1, 2, 1)
                        sCogn = sCogn + Mid(sApp1, 3, 1)
                    Else
                        sCogn = sCogn + Mid(sApp1, 1, 1)
                        sCogn = sCogn + Mid(sApp1, 2, 1)
                        sCogn = sCogn + "X"
                    End If
                Case 1
                    If nVocali > 1 Then
                        sCogn = sCogn + Mid(sApp, 1, 1)
                        sCogn = sCogn + Mid(sApp1, 1, 1)
                        sCogn = sCogn + Mid(sApp1, 2, 1)
                    Else
                        sCogn = sCogn + Mid(sApp, 1, 1)
                        sCogn = sCogn + Mid(sApp1, 1, 1)
                        sCogn = sCogn + "X"
                    End If
                Case 2
                    If nVocali > 0 Then
                        sCogn = sCogn + Mid(sApp, 1, 1)
                        sCogn = sCogn + Mid(sApp, 2, 1)
                        sCogn = sCogn + Mid(sApp1, 1, 1)
                    Else
                        sCogn = sCogn + Mid(sApp, 1, 1)
                        sCogn = sCogn + Mid(sApp, 2, 1)
                        sCogn = sCogn + "X"
                    End If
                ' Three or more consonants use the first three, and vowels are not needed.
                Case Else
                    sCogn = sCogn + Mid(sApp, 1, 1)
                    sCogn = sCogn + Mid(sApp, 2, 1)
                    sCogn = sCogn + Mid(sApp, 3, 1)
            End Select

            ' Positions 1-3 are letters in a valid code, so the stored code and the working copy
            ' agree there.
            If Mid(sCogn, 1, 3) = Mid(m_sCodFisc, 1, 3) Then CorrispondeCognome = True
        End If
    End Function
    ''' <summary>
    ''' Same extraction as CorrispondeCognome, compared with positions 4-6 of the stored code.
    ''' Exactly three consonants are used in order ("CARLO" gives "CRL"), but with four or more the
    ''' second is skipped: "GIANFRANCO" has consonants GNFRNC and gives "GFR".
    ''' </summary>
    Public Overloads Function CorrispondeNome(ByVal sNome As String) As Boolean
        Dim sNomeAppoggio, sApp, sApp1, sLettera, sNom As String
        Dim nVocali, nConsonanti, n, t, y As Integer
        Dim colVocali() As Object = New Object(4) {"A", "E", "I", "O", "U"}
        Dim colConsonanti() As Object = New Object(20) {"B", "C", "D", "F", "G", "H", "J", "K", "L", "M", "N", "P", "Q", "R", "S", "T", "V", "W", "X", "Y", "Z"}

        sNomeAppoggio = Maiusc(sNome)
        CorrispondeNome = False

        If m_bPersonaFisica And m_bEsatto Then
            For n = 1 To Len(Trim(sNomeAppoggio))
                If Mid(sNomeAppoggio, n, 1) <> " " And Mid(sNomeAppoggio, n, 1) <> "'" Then
                    For t = LBound(colConsonanti) To UBound(colConsonanti)
                        sLettera = colConsonanti(t)
                        If Mid(sNomeAppoggio, n, 1) = sLettera Then
                            If nConsonanti < 20 Then
                                nConsonanti = nConsonanti + 1
                                sApp = sApp + Mid(sNomeAppoggio, n, 1)
                                t = 22
                            End If
                        End If
                    Next t
                End If
            Next n

            For n = 1 To Len(Trim(sNomeAppoggio))
                If Mid(sNomeAppoggio, n, 1) <> " " And Mid(sNomeAppoggio, n, 1) <> "'" Then
                    For y = LBound(colVocali) To UBound(colVocali)
                        sLettera = colVocali(y)
                        If Mid(sNomeAppoggio, n, 1) = sLettera Then
                            If nVocali < 20 Then
                                nVocali = nVocali + 1
                                sApp1 = sApp1 + Mid(sNomeAppoggio, n, 1)
                                y = 6
                            End If
                        End If
                    Next y
                End If
            Next n

            Select Case nConsonanti
                Case 0
                    If nVocali > 2 Then
                        sNom = sNom + Mid(sApp1, 1, 1)
                        sNom = sNom + Mid(sApp1, 2, 1)
                        sNom = sNom + Mid(sApp1, 3, 1)
                    Else
                        sNom = sNom + Mid(sApp1, 1, 1)
                        sNom = sNom + Mid(sApp1, 2, 1)
                        sNom = sNom + "X"
                    End If
                Case 1
                    If nVocali > 1 Then
                        sNom = sNom + Mid(sApp, 1, 1)
                        sNom = sNom + Mid(sApp1, 1, 1)
                        sNom = sNom + Mid(sApp1, 2, 1)
                    Else
                        sNom = sNom + Mid(sApp, 1, 1)
                        sNom = sNom + Mid(sApp1, 1, 1)
                        sNom = sNom + "X"
                    End If
                Case 2
                    If nVocali > 0 Then
                        sNom = sNom + Mid(sApp, 1, 1)
                        sNom = sNom + Mid(sApp, 2, 1)
                        sNom = sNom + Mid(sApp1, 1, 1)
                    Else
                        sNom = sNom + Mid(sApp, 1, 1)
                        sNom = sNom + Mid(sApp, 2, 1)
                        sNom = sNom + "X"
                    End If
                Case 3
                    sNom = sNom + Mid(sApp, 1, 1)
                    sNom = sNom + Mid(sApp, 2, 1)
                    sNom = sNom + Mid(sApp, 3, 1)
                ' Four or more consonants: first, third and fourth.
                Case Else
                    sNom = sNom + Mid(sApp, 1, 1)
                    sNom = sNom + Mid(sApp, 3, 1)
                    sNom = sNom + Mid(sApp, 4, 1)
            End Select

            If Mid(sNom, 1, 3) = Mid(m_sCodFisc, 4, 3) Then CorrispondeNome = True
        End If
    End Function
    ''' <summary>
    ''' Upper-cases a trimmed name and writes each lower-case à, è, é, ì, ò or ù as its plain
    ''' capital followed by an apostrophe. The buffer is twice the input length because one
    ''' character can become two, and the unused padding is trimmed away at the end. "Niccolò"
    ''' becomes NICCOLO followed by an apostrophe.
    ''' </summary>
    Private Function Maiusc(ByVal Nome As String) As String
        Dim NomeAppoggio As String
        Dim chars As String
        Dim n, pos As Integer
        Dim Lunghezza As Integer
        Dim sCarattere As String
        NomeAppoggio = Trim(Nome)
        Lunghezza = Len(NomeAppoggio)

        chars = Space(Lunghezza * 2)
        pos = 0
        For n = 1 To Lunghezza
            pos = pos + 1
            sCarattere = Mid(NomeAppoggio, n, 1)
            Select Case sCarattere
                Case "à"
                    Mid(chars, pos, 1) = "A"
                    pos = pos + 1
                    Mid(chars, pos, 1) = "'"
                Case "è"
                    Mid(chars, pos, 1) = "E"
                    pos = pos + 1
                    Mid(chars, pos, 1) = "'"
                Case "é"
                    Mid(chars, pos, 1) = "E"
                    pos = pos + 1
                    Mid(chars, pos, 1) = "'"
                Case "ì"
                    Mid(chars, pos, 1) = "I"
                    pos = pos + 1
                    Mid(chars, pos, 1) = "'"
                Case "ò"
                    Mid(chars, pos, 1) = "O"
                    pos = pos + 1
                    Mid(chars, pos, 1) = "'"
                Case "ù"
                    Mid(chars, pos, 1) = "U"
                    pos = pos + 1
                    Mid(chars, pos, 1) = "'"
                Case Else
                    Mid(chars, pos, 1) = UCase(sCarattere)
            End Select

        Next n

        Maiusc = Trim(chars)
    End Function
    ''' <summary>
    ''' Maps the month letter at position 9 of the working copy to a two-digit month, e.g. H gives
    ''' "06"; any other letter gives "00", which DeterminaData rejects.
    ''' </summary>
    Private Function Mese() As String
        Dim p As String

        p = Mid(m_sAppoCodFisc, 9, 1)

        Select Case p
            Case "A"
                Mese = "01"
            Case "B"
                Mese = "02"
            Case "C"
                Mese = "03"
            Case "D"
                Mese = "04"
            Case "E"
                Mese = "05"
            Case "H"
                Mese = "06"
            Case "L"
                Mese = "07"
            Case "M"
                Mese = "08"
            Case "P"
                Mese = "09"
            Case "R"
                Mese = "10"
            Case "S"
                Mese = "11"
            Case "T"
                Mese = "12"
            Case Else
                Mese = "00"
        End Select
    End Function
    ''' <summary>
    ''' Day field at positions 10-11, with 40 removed when it is above 40 (the same offset
    ''' DeterminaSesso reads as "F"): "45" gives "05".
    ''' </summary>
    Private Function Giorno() As String
        Dim nGiorno As Integer

        nGiorno = Val(Mid(m_sAppoCodFisc, 10, 2))

        If nGiorno > 40 Then
            nGiorno = nGiorno - 40
        End If

        Giorno = Format(nGiorno, "00")
    End Function
    ''' <summary>
    ''' Replaces each letter in positions 7-8, 10-11 and 13-15 with the digit at the same index in
    ''' sCifre that the letter has in sLettere, so L becomes 0, M becomes 1 and V becomes 9; "LM" at
    ''' 7-8 becomes "01". Digits, letters outside the set and all other positions, the control
    ''' character included, are left unchanged.
    ''' </summary>
    Private Function TrasformaOmocodice(ByVal sCodFisc As String) As String
        Dim c, d As Integer
        Dim sLettere, sCifre As String
        Dim sCodiceValido As String

        sCodiceValido = sCodFisc

        sLettere = "LMNPQRSTUV"
        sCifre = "0123456789"

        For c = 7 To 8
            If Not MyIsNumeric(Mid(sCodiceValido, c, 1)) Then
                d = InStr(sLettere, UCase(Mid(sCodiceValido, c, 1)))
                If d <> 0 Then
                    Mid(sCodiceValido, c, 1) = Mid(sCifre, d, 1)
                End If
            End If
        Next

        For c = 10 To 11
            If Not MyIsNumeric(Mid(sCodiceValido, c, 1)) Then
                d = InStr(sLettere, UCase(Mid(sCodiceValido, c, 1)))
                If d <> 0 Then
                    Mid(sCodiceValido, c, 1) = Mid(sCifre, d, 1)
                End If
            End If
        Next

        For c = 13 To 15
            If Not MyIsNumeric(Mid(sCodiceValido, c, 1)) Then
                d = InStr(sLettere, UCase(Mid(sCodiceValido, c, 1)))
                If d <> 0 Then
                    Mid(sCodiceValido, c, 1) = Mid(sCifre, d, 1)
                End If
            End If
        Next

        TrasformaOmocodice = sCodiceValido
    End Function
    ''' <summary>
    ''' Checks the last of 11 digits. Digits at odd positions 1-9 are added as they are; digits at
    ''' even positions 2-10 are doubled, and their two digits are summed when the double exceeds 9.
    ''' The eleventh digit must equal 10 minus the units digit of the total, with 10 taken as 0. The
    ''' result is also stored in m_bPersonaGiuridica.
    ''' </summary>
    Private Function VerCodiceGiuridica(ByVal sCodFisc) As Boolean
        Dim bEsatto As Boolean = False
        Dim nNumber, i, n, nSomma As Integer

        If MyIsNumeric(sCodFisc) Then
            If Len(Trim(CStr(sCodFisc))) = 11 Then
                Dim v, p As Integer
                v = 1
                p = 2
                For n = 1 To 5
                    nNumber = CInt(Mid(CStr(sCodFisc), v, 1))
                    nSomma = nSomma + nNumber
                    v = v + 2

                Next n
                For n = 1 To 5
                    nNumber = CInt(Mid(CStr(sCodFisc), p, 1))
                    i = nNumber * 2
                    If i > 9 Then
                        ' Adding 1 and dropping 10 sums the double's digits: 7 doubled is 14,
                        ' which adds 1 + 4 = 5.
                        nSomma = nSomma + 1
                        i = i - 10
                    End If
                    nSomma = nSomma + i
                    p = p + 2
                Next n


                ' The total is at most 45 + 45 = 90, so Format "00" always gives two digits and
                ' character 2 is the units digit. A total of 43 gives i = 7; a total of 40 gives i
                ' = 10, whose units digit 0 is what the next check compares.
                i = 10 - CDbl(Mid(Format(nSomma, "00"), 2, 1))

                If Val(Mid(Format(i, "00"), 2, 1)) = Val(Mid(CStr(sCodFisc), 11, 1)) Then bEsatto = True

            End If

        End If
        m_bPersonaGiuridica = bEsatto
        VerCodiceGiuridica = bEsatto
    End Function
    ''' <summary>
    ''' Gathers the seven digit positions (7-8, 10-11, 13-15). The result is True when at least one
    ''' of them is a letter from the substitution set and no other non-digit appears; it is False
    ''' when all are digits. Any other character returns False at once.
    ''' </summary>
    Private Function SeOmocodice(ByVal sCodFisc As String) As Boolean
        Dim sParteNumerica, elenco As String
        Dim i, pos As Integer

        elenco = "LMNPQRSTUV"
        sParteNumerica = Mid(sCodFisc, 7, 2)
        sParteNumerica = sParteNumerica & Mid(sCodFisc, 10, 2)
        sParteNumerica = sParteNumerica & Mid(sCodFisc, 13, 3)

        SeOmocodice = False
        For i = 1 To Len(sParteNumerica)
            If Not MyIsNumeric(Mid(sParteNumerica, i, 1)) Then
                pos = InStr(elenco, UCase(Mid(sParteNumerica, i, 1)))
                If pos <> 0 Then
                    SeOmocodice = True
                Else
                    SeOmocodice = False
                    Exit Function
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Default state: a personal code that has passed no check yet.
    ''' </summary>
    Private Sub Inizializza()
        m_bPersonaFisica = True
        m_bPersonaGiuridica = False
        m_bVaticano = False
        m_bEsatto = False
        m_bInaccettabile = False
        m_bOmocodice = False
        m_bDecodificateInformazioni = False
        m_sSesso = ""
        m_dDataNascita = CDateZero
    End Sub
    ''' <summary>
    ''' Validates a 16-character personal code in three steps: positions 1-6 and 12 must be A-Z,
    ''' position 9 must be one of the twelve month letters, and position 16 must match the control
    ''' character computed from positions 1-15. Each colAttr entry is a character followed by its
    ''' two-digit value at odd positions and its two-digit value at even positions, so "B0001" adds
    ''' 00 at an odd position and 01 at an even one.
    ''' </summary>
    Private Function VerCodiceFisica(ByVal sCodFisc As String) As Boolean
        Dim colAttr As Object() = New Object(35) {"A0100", "00100", "B0001", "10001", "C0502", "20502", "D0703", "30703", "E0904", _
                                                  "40904", "F1305", "51305", "G1506", "61506", "H1707", "71707", "I1908", "81908", "J2109", "92109", _
                                                  "K0210", "L0411", "M1812", "N2013", "O1114", "P0315", "Q0616", "R0817", "S1218", "T1419", "U1620", _
                                                  "V1021", "W2222", "X2523", "Y2424", "Z2325"}
        ' Turns a remainder of 0-25 into the letters A-Z in order.
        Dim colResto As Object() = New Object(25) {"A00", "B01", "C02", "D03", "E04", "F05", "G06", "H07", _
                                                 "I08", "J09", "K10", "L11", "M12", "N13", "O14", "P15", "Q16", "R17", "S18", "T19", _
                                                 "U20", "V21", "W22", "X23", "Y24", "Z25"}
        Dim sSetteLettere As String
        Dim a, b, nCoppia, c, t As Integer
        Dim fParita As Boolean
        Dim sVoce As Object
        Dim sAppoggio As String
        Dim sLettera As String

        VerCodiceFisica = False
        fParita = True

        sCodFisc = UCase(sCodFisc)

        If Len(Trim(sCodFisc)) = 16 Then
            'estraggo le prime 6 cifre, e lo restituisco come stringa
            sSetteLettere = Mid(sCodFisc, 1, 6)
            'estraggo il carattere 12
            sSetteLettere = sSetteLettere & Mid(sCodFisc, 12, 1)
            VerCodiceFisica = True
            'Se uno dei primi 7 caratteri non è una lettera esco
            For b = 1 To 7
                ' After UCase, codes 65-90 are exactly A-Z, so digits and accented letters fail
                ' here.
                If Asc(Mid(sSetteLettere, b, 1)) < 65 Or Asc(Mid(sSetteLettere, b, 1)) > 90 Then
                    VerCodiceFisica = False
                    Exit For
                End If
            Next
            'controllo il mese (posizione 9)
            If VerCodiceFisica = True Then
                sAppoggio = UCase(Mid(sCodFisc, 9, 1))
                If sAppoggio = "A" OrElse sAppoggio = "B" OrElse sAppoggio = "C" OrElse sAppoggio = "D" OrElse _
                    sAppoggio = "E" OrElse sAppoggio = "H" OrElse sAppoggio = "L" OrElse sAppoggio = "M" OrElse _
                    sAppoggio = "P" OrElse sAppoggio = "R" OrElse sAppoggio = "S" OrElse sAppoggio = "T" Then
                    VerCodiceFisica = True
                Else
                    VerCodiceFisica = False
                End If
            End If
            'controllo l'ultima cifra che è una lettera
            If VerCodiceFisica Then
                VerCodiceFisica = False
                ' a steps through odd positions 1, 3 … 15 and b through even positions 2, 4 … 14.
                a = 1				  'per la prima parte
                b = 2				  'per tutta la parte
                For nCoppia = 1 To 8    'tutti i caratteri (fino a 8 che è l'ultimo)
                    'controllo se è dispari
                    sLettera = Mid(sCodFisc, a, 1)
                    ' A character found in neither table leaves fParita True, which ends the loop
                    ' and leaves the result False.
                    For Each sVoce In colAttr
                        If sLettera = Mid(CStr(sVoce), 1, 1) Then
                            'sommo il valore alla somma (c)
                            c = c + Val(Mid(CStr(sVoce), 2, 2)) 'qui carico nel var c il valore del carattere
                            fParita = False				  'per sapere se va avanti
                            a = a + 2
                            Exit For
                        End If
                    Next
                    ' On the eighth pass only position 15 is added, so position 16, the control
                    ' character, never enters the sum: 8 odd and 7 even characters in all.
                    If fParita = True OrElse nCoppia = 8 Then
                        Exit For
                    End If
                    fParita = True		  'il carattere è pari quindi scorro di due
                    sLettera = Mid(sCodFisc, b, 1)
                    For Each sVoce In colAttr
                        If sLettera = Mid(CStr(sVoce), 1, 1) Then
                            'sommo il valore alla somma (c)
                            c = c + Val(Mid(CStr(sVoce), 4, 2))
                            fParita = False				  'per sapere se va avanti
                            b = b + 2
                            Exit For
                        End If
                    Next
                    If fParita = True Then
                        Exit For
                    End If 'se esce perché non trova c allora esce, altrimenti continua
                Next
                If fParita = False Then
                    fParita = True		  'per la seconda parte
                    ' A total of 81 gives remainder 3, which matches "D03", so the expected
                    ' control letter is D.
                    t = c Mod 26
                    'selezionero il resto
                    For Each sVoce In colResto
                        If t = Val(Mid(CStr(sVoce), 2, 2)) Then
                            sLettera = Mid(CStr(sVoce), 1, 1)
                            fParita = False				  'per sapere se va avanti
                            Exit For
                        End If
                    Next
                End If
                If fParita = False Then
                    ' The computed letter is compared with the control character at position 16.
                    If sLettera = Mid(sCodFisc, 16, 1) Then VerCodiceFisica = True
                End If
            End If
        End If
    End Function
    ReadOnly Property Inaccettabile() As Boolean
        Get
            Inaccettabile = m_bInaccettabile
        End Get
    End Property
    ''' <summary>
    ''' Returns CDateZero when the code is not an exact personal one or when DeterminaData found the
    ''' date impossible.
    ''' </summary>
    ReadOnly Property DataNascita() As Date
        Get
            If Not m_bDecodificateInformazioni Then DecodificaInformazioni()
            DataNascita = m_dDataNascita
        End Get
    End Property
    ''' <summary>
    ''' Decodes only exact personal codes; otherwise the flag stays False and the defaults from
    ''' Inizializza remain.
    ''' </summary>
    Private Sub DecodificaInformazioni()
        If m_bPersonaFisica And m_bEsatto Then
            m_sSesso = DeterminaSesso()
            m_dDataNascita = DeterminaData()
            m_bDecodificateInformazioni = True
        End If
    End Sub
    Private Function DeterminaSesso() As String
        ' Reads the working copy, so omocode letters are already digits; a day field of "45" gives
        ' "F", and "05" gives "M".
        If Val(Mid(m_sAppoCodFisc, 10, 2)) > 40 Then
            DeterminaSesso = "F"
        Else
            DeterminaSesso = "M"
        End If
    End Function
    ''' <summary>
    ''' Stricter than IsNumeric: any text containing "." or "," is also rejected, so decimal values
    ''' never pass as digit strings; the class uses it on single characters, on short digit groups
    ''' and on whole 11-character codes.
    ''' </summary>
    Private Function MyIsNumeric(ByVal Valore) As Boolean
        Dim elemento As Integer
        MyIsNumeric = True
        If IsNumeric(Valore) Then
            elemento = InStr(CStr(Valore), ".")
            If elemento = 0 Then
                elemento = InStr(CStr(Valore), ",")
                If elemento > 0 Then
                    MyIsNumeric = False
                End If
            Else
                MyIsNumeric = False
            End If
        Else
            MyIsNumeric = False
        End If
    End Function
End Class
