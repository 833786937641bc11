Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports It.Landerio.LANDERIOTools

Imports System.Xml.XPath
Imports System.Configuration

''' <summary>
''' The only shared state is bCercaPT: Compatibile clears it, sets it for a part-time pair and
''' CompatibileQTC reads it, so it never carries over to a later call on the same instance.
''' Every other method works only from its arguments, and some also read XML rule tables.
''' </summary>
Public Class GestoreControlli
    ''' <summary>
    ''' Starts False. When True, CompatibileQTC also needs a 'Y' or 'O' row for the same
    ''' contribution type before it accepts.
    ''' </summary>
    Private bCercaPT As Boolean = False

    ''' <summary>
    ''' Maps the pair (Qual1, Qual2) to one lookup key and then checks that key against the
    ''' contribution type in CompQualTC.xml. For example, Qual1 "2" with Qual2 "P" gives key "Y",
    ''' and Qual1 "1" with Qual2 "F" gives key "1". Pairs not listed below keep strRes at its
    ''' initial value, and the table lookup still runs with that value.
    ''' </summary>
    Public Function Compatibile(ByVal Qual1 As String, ByVal Qual2 As String, ByVal TipoContribuzione As String) As Boolean
        Dim bRes As Boolean = False
        Dim strRes As String = ""

        bCercaPT = False

        ' An empty or "00" contribution type is accepted at once, without reading any table.
        If TipoContribuzione = "" Or TipoContribuzione = "00" Then
            bRes = True
        Else
            Select Case Qual1
                Case "1"
                    Select Case Qual2
                        Case "F"
                            ' compatibile
                            strRes = "1"
                        Case "P", "V", "M"
                            strRes = "O"
                    End Select
                Case "2", "P", "Q", "E", "F", "G", "H", "L", "M", "N"
                    Select Case Qual2
                        Case "F"
                            strRes = "2"
                        Case "P", "V", "M"
                            ' compatibili
                            strRes = "Y"
                    End Select
                ' For this group the key is Qual1 itself whatever Qual2 is, so the table must hold
                ' rows for each of these codes.
                Case "3", "6", "7", "8", "9", "W", "R"  ' Per le qual  = 4 non mi affido ai qualificatori
                    'ma devo controllare il codice causale
                    Select Case Qual2
                        Case "F"
                            strRes = Qual1
                        Case "P", "V", "M"
                            ' settore in qql. Qual2 ed in settore in cui lavora Qual1
                            strRes = Qual1
                            ' Only this branch sets the flag. For example, Qual1 "3" with Qual2
                            ' "V" looks up key "3" and then also needs the part-time rows in
                            ' CompatibileQTC.
                            bCercaPT = True
                    End Select
            End Select

            bRes = CompatibileQTC(strRes, TipoContribuzione)

        End If

        Return bRes
    End Function


    ''' <summary>
    ''' Returns True only when CompQualTC.xml has a Row whose qualifica equals QDM and whose
    ''' tipocontrib equals TC. When bCercaPT is set, it also needs a second Row for the same TC
    ''' whose qualifica is 'Y' or 'O'. The file is read again on every call, and load or query
    ''' errors reach the caller unchanged.
    ''' </summary>
    Private Function CompatibileQTC(ByVal QDM As String, ByVal TC As String) As Boolean

        Dim bRes As Boolean = False
        Dim xpdXml As XPathDocument

        Dim xpn As XPathNavigator
        Dim xpx As XPathExpression
        Dim xpni As XPathNodeIterator

        Dim strPathBase As String = ""
        Dim strTabComp As String = ""

        ' Finally runs even when reading BaseDirectory throws, and the empty Catch discards that
        ' exception. The configured path is used only when the base directory comes back empty.
        Try
            strPathBase = System.AppDomain.CurrentDomain.BaseDirectory
        Catch
        Finally
            If strPathBase = "" Then
                strTabComp = ConfigurationSettings.AppSettings.Get("TabCompQualTC")
            Else
                strTabComp = System.IO.Path.Combine(strPathBase, "Controlli\XML\CompQualTC.xml")
            End If
        End Try

        ' Appending "" turns a Nothing path from a missing config key into an empty string before
        ' the document is opened.
        xpdXml = New XPathDocument(strTabComp & "")
        xpn = xpdXml.CreateNavigator
        xpx = xpn.Compile("/Import/Row[qualifica='" & QDM & "' and tipocontrib = '" & TC & "']")
        xpni = xpn.Select(xpx)

        If xpni.Count > 0 Then
            If bCercaPT Then
                ' The second query ignores QDM. It only asks whether either grouped code, 'Y' or
                ' 'O', is allowed for this TC.
                xpx = xpn.Compile("/Import/Row[(qualifica='Y' and tipocontrib = '" & TC & "') or (qualifica='O' and tipocontrib = '" & TC & "')]")
                xpni = xpn.Select(xpx)

                If xpni.Count > 0 Then
                    bRes = True
                Else
                    bRes = False
                End If
            Else
                bRes = True
            End If
        Else
            bRes = False
        End If

        Return bRes
    End Function

    ''' <summary>
    ''' Returns True when IncompQual3TC.xml lists the pair (TC, Q3), so True means the pair is found
    ''' in the incompatibility table. Path resolution works as in CompatibileQTC, with the key
    ''' TabIncompQual3TC.
    ''' </summary>
    Public Function IncompatibileQ3TC(ByVal Q3 As String, ByVal TC As String, ByVal Qdata As String) As Boolean
        Dim bOK As Boolean = False
        Dim xpdXml As XPathDocument

        Dim xpn As XPathNavigator
        Dim xpx As XPathExpression
        Dim xpni As XPathNodeIterator

        Dim strPathBase As String = ""
        Dim strTabComp As String = ""

        Try
            strPathBase = System.AppDomain.CurrentDomain.BaseDirectory
        Catch
        Finally
            If strPathBase = "" Then
                strTabComp = ConfigurationSettings.AppSettings.Get("TabIncompQual3TC")
            Else
                strTabComp = System.IO.Path.Combine(strPathBase, "Controlli\XML\IncompQual3TC.xml")
            End If
        End Try

        Try

            xpdXml = New XPathDocument(strTabComp & "")
            xpn = xpdXml.CreateNavigator
            xpx = xpn.Compile("/Import/Row[tipocontrib='" & TC & "' and qual3 = '" & Q3 & "']")
            xpni = xpn.Select(xpx)

            If xpni.Count > 0 Then
                bOK = True
            Else
                bOK = False
            End If

        Catch ex As Exception
            bOK = False
            ' Err.Raise throws again with "IncompatibileQ3TC-->" put before the source, so a
            ' failed load or query reaches the caller as an exception and never as a False return.
            Err.Raise(Err.Number, "IncompatibileQ3TC-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
        Return bOK

    End Function

    ''' <summary>
    ''' Starts as True and can only be cleared. strCC is split into a five-character law code and
    ''' the rest. strCC must be at least five characters long, because Right raises an error on a
    ''' negative length.
    ''' </summary>
    Public Function CompatibileMalattia(ByVal strCC As String, ByVal CodEvento As String) As Boolean
        Dim bRes As Boolean = True
        Dim LeggeSpeciale As String
        Dim CodSpeciale As String

        LeggeSpeciale = Left(strCC, 5)
        CodSpeciale = Right(strCC, Len(strCC) - 5)

        ' These three law codes are always rejected, whatever follows them.
        If LeggeSpeciale = "10106" Or LeggeSpeciale = "11901" Or LeggeSpeciale = "12001" Then
            bRes = False
        Else
            Select Case LeggeSpeciale
                Case "11502"
                    ' Each code is searched for anywhere in the remainder. "115022N" passes
                    ' ("2N"), "11502XX2S" passes, and "115024A" fails.
                    If InStr(CodSpeciale, "2N") = 0 And _
                       InStr(CodSpeciale, "2S") = 0 And _
                       InStr(CodSpeciale, "9N") = 0 Then

                        bRes = False
                    End If
                Case "30101"
                    If InStr(CodSpeciale, "6A") = 0 And _
                       InStr(CodSpeciale, "6B") = 0 And _
                       InStr(CodSpeciale, "6C") = 0 Then
                        bRes = False
                    End If
            End Select

        End If

        Return bRes

    End Function

    ''' <summary>
    ''' Same shape as CompatibileMalattia, but here "30101" is always rejected and not checked
    ''' against any codes. Only "11502" still needs one of 2N, 2S or 9N in the remainder.
    ''' </summary>
    Public Function CompatibileMaternita(ByVal strCC As String, ByVal CodEvento As String) As Boolean
        '  dichiaro la variabile per il valore di ritorno
        Dim bRes As Boolean = True
        Dim LeggeSpeciale As String
        Dim CodSpeciale As String

        LeggeSpeciale = Left(strCC, 5)
        CodSpeciale = Right(strCC, Len(strCC) - 5)

        If LeggeSpeciale = "10106" Or LeggeSpeciale = "11901" Or LeggeSpeciale = "12001" Or LeggeSpeciale = "30101" Then
            bRes = False
        Else
            If LeggeSpeciale = "11502" Then
                If InStr(CodSpeciale, "2N") = 0 And _
                   InStr(CodSpeciale, "2S") = 0 And _
                   InStr(CodSpeciale, "9N") = 0 Then

                    bRes = False
                End If
            End If
        End If


        Return bRes

    End Function

    ''' <summary>
    ''' Starts False and becomes True only when the law code begins with "113" or "413", or when
    ''' Qual1 is "6". For example, "41307..." passes with any Qual1, and "11502..." passes only with
    ''' Qual1 "6". The Right call still needs strCC to be at least five characters long.
    ''' </summary>
    Public Function CompatibileImponibile(ByVal strCC As String, ByVal Qual1 As String) As Boolean
        Dim bRes As Boolean = False
        Dim LeggeSpeciale As String
        Dim CodSpeciale As String

        LeggeSpeciale = Left(strCC, 5)
        CodSpeciale = Right(strCC, Len(strCC) - 5)

        If Left(LeggeSpeciale, 3) = "113" Or Left(LeggeSpeciale, 3) = "413" Then
            bRes = True
        Else
            If Qual1 = "6" Then
                bRes = True
            End If
        End If

        Return bRes

    End Function

    Public Function CompatibileL88(ByVal strCC As String, ByVal CodEvento As String) As Boolean
        '  dichiaro la variabile per il valore di ritorno
        Dim bRes As Boolean = True
        Dim LeggeSpeciale As String
        Dim CodSpeciale As String

        LeggeSpeciale = Left(strCC, 5)
        CodSpeciale = Right(strCC, Len(strCC) - 5)

        ' 1M or 1N anywhere in the remainder rejects the code before the law code is looked at.
        If InStr(CodSpeciale, "1M") > 0 Or InStr(CodSpeciale, "1N") > 0 Then
            bRes = False
        Else
            Select Case LeggeSpeciale
                Case "11502"
                    If InStr(CodSpeciale, "2N") = 0 And _
                       InStr(CodSpeciale, "2S") = 0 And _
                       InStr(CodSpeciale, "9N") = 0 Then

                        bRes = False
                    End If
                ' "12001" is rejected even when the remainder holds none of the 1M or 1N codes.
                Case "12001"
                    bRes = False
            End Select
        End If

        Return bRes

    End Function

    ''' <summary>
    ''' Works in two stages that can only clear the result. The first checks codes in the remainder
    ''' of strCC, and the second rejects some Qual1 values.
    ''' </summary>
    Public Function CompatibileCig(ByVal strCC As String, ByVal Qual1 As String, ByVal CodEvento As String) As Boolean
        Dim bRes As Boolean = True
        Dim LeggeSpeciale As String
        Dim CodSpeciale As String

        LeggeSpeciale = Left(strCC, 5)
        CodSpeciale = Right(strCC, Len(strCC) - 5)

        ' 2B in the remainder rejects the code for every law code.
        If InStr(CodSpeciale, "2B") > 0 Then
            bRes = False
        Else
            ' Law codes starting with 2, 3, 6 or 7, and the three listed codes, need at least one
            ' of 2X, 3X, 5J or 5K. For example, "210015J" passes, and "21001AA" fails. Other law
            ' codes skip this requirement.
            If Left(LeggeSpeciale, 1) = "2" Or Left(LeggeSpeciale, 1) = "3" _
                    Or Left(LeggeSpeciale, 1) = "6" Or Left(LeggeSpeciale, 1) = "7" _
                    Or LeggeSpeciale = "11502" Or LeggeSpeciale = "11504" Or LeggeSpeciale = "11808" Then
                'messa a regime anche dal 1330 la  regola che utilizza
                'il controllo sul tipo linea condiviso con le dipendenti pensionistiche
                If InStr(CodSpeciale, "2X") = 0 And InStr(CodSpeciale, "3X") = 0 And _
                    InStr(CodSpeciale, "5J") = 0 And InStr(CodSpeciale, "5K") = 0 Then
                    bRes = False
                End If
            End If

        End If


        ' Runs only when the code checks passed. For example, "210015J" with Qual1 "1" returns
        ' True, but with Qual1 "4" it returns False.
        If bRes Then
            If Qual1 = "3" Or Qual1 = "4" Or _
                Qual1 = "5" Or Qual1 = "6" Or _
                Qual1 = "9" Then
                bRes = False
            End If

        End If

        Return bRes

    End Function

    ''' <summary>
    ''' Returns True as soon as one Row in CompTipoLav.xml with TipoLavoratore equal to TipoLav
    ''' matches every non-empty column. An empty column acts as a wildcard, so a row with only TC
    ''' filled needs only TC to match. If no row matches, or the worker type is absent, it returns
    ''' False.
    ''' </summary>
    Public Function CompatibileTipoLav(ByVal TipoLav As String, ByVal Dal As String, ByVal strCC As String, _
                                       ByVal Qualif1 As String, ByVal Qualif2 As String, ByVal TC As String) As Boolean
        Dim bRes As Boolean = False
        Dim CdSpeciale As String
        Dim LeggeSpeciale As String
        Dim xml As XPathDocument
        Dim xpn As XPathNavigator
        Dim xpx As XPathExpression
        Dim xpni As XPathNodeIterator
        Dim DalTL As String
        Dim CSC As String
        Dim CA As String
        Dim Qual1 As String
        Dim Qual2 As String
        Dim TipoContribuzione As String
        Dim strPathBase As String = ""
        Dim strTabComp As String = ""

        Try
            strPathBase = System.AppDomain.CurrentDomain.BaseDirectory
        Catch
        Finally
            If strPathBase = "" Then
                strTabComp = ConfigurationSettings.AppSettings.Get("TabCompTipoLav")
            Else
                strTabComp = System.IO.Path.Combine(strPathBase, "Controlli\XML\CompTipoLav.xml")
            End If
        End Try


        LeggeSpeciale = Left(strCC, 5)
        CdSpeciale = Right(strCC, Len(strCC) - 5)


        xml = New XPathDocument(strTabComp & "")
        xpn = xml.CreateNavigator


        xpx = xpn.Compile("/Import/Row[TipoLavoratore = '" & TipoLav & "']")
        xpni = xpn.Select(xpx)


        If xpni.Count > 0 Then
            Dim bOkDal As Boolean
            Dim bOkCSC As Boolean
            Dim bOkCA As Boolean
            Dim bOkQual1 As Boolean
            Dim bOkQual2 As Boolean
            Dim bOkTC As Boolean

            While xpni.MoveNext
                ' The walk starts on the first child, and the inner loop calls MoveToNext before
                ' each read. So the Select sees only the siblings after the first child, never the
                ' first child itself.
                xpni.Current.MoveToFirstChild()
                ' The flags are reset for every row, so a column missing from a row counts as
                ' matched.
                bOkDal = True
                bOkCSC = True
                bOkCA = True
                bOkQual1 = True
                bOkQual2 = True
                bOkTC = True

                While xpni.Current.MoveToNext
                    Select Case xpni.Current.Name
                        Case "Dal"
                            DalTL = xpni.Current.Value
                            If DalTL <> "" Then
                                ' This is an ordinal string comparison. It orders dates only when
                                ' both values share one fixed-width format; for example, row
                                ' "20050101" is later than declaration "20041231", so the row is
                                ' rejected.
                                If DalTL > Dal Then
                                    bOkDal = False
                                End If
                            End If
                        Case "CSC"
                            CSC = xpni.Current.Value
                            If CSC <> "" Then
                                ' For worker types M and BR only the first three characters are
                                ' compared, so CSC "11302" matches strCC "11399...". LeggeSpeciale
                                ' is shortened in place and stays shortened for the later rows of
                                ' this call.
                                If TipoLav = "M" Or TipoLav = "BR" Then
                                    CSC = Left(CSC, 3)
                                    LeggeSpeciale = Left(LeggeSpeciale, 3)
                                End If
                                If CSC <> LeggeSpeciale Then
                                    bOkCSC = False
                                End If
                            End If
                        Case "CA"
                            CA = xpni.Current.Value
                            If CA <> "" Then
                                ' CA must appear somewhere in the remainder, not necessarily at
                                ' its start.
                                If InStr(CdSpeciale, CA) = 0 Then
                                    bOkCA = False
                                End If
                            End If
                        Case "Qual1"
                            Qual1 = xpni.Current.Value
                            If Qual1 <> "" Then
                                If Qual1 <> Qualif1 Then
                                    bOkQual1 = False
                                End If
                            End If
                        Case "Qual2"
                            Qual2 = xpni.Current.Value
                            If Qual2 <> "" Then
                                If Qual2 <> Qualif2 Then
                                    bOkQual2 = False
                                End If
                            End If
                        Case "TC"
                            TipoContribuzione = xpni.Current.Value
                            If TipoContribuzione <> "" Then
                                If TipoContribuzione <> TC Then
                                    bOkTC = False

                                End If
                            End If
                    End Select
                End While

                ' The first fully matching row ends the search, so the order of rows in the file
                ' does not change the result.
                If bOkDal And bOkCSC And bOkCA And bOkQual1 And bOkQual2 And bOkTC Then
                    bRes = True
                    Exit While
                Else
                    ' Current was moved in place during the child walk, so it is put back on its
                    ' Row before the iterator advances.
                    xpni.Current.MoveToParent()
                End If
            End While
        End If

        Return bRes

    End Function


    ' stessa procedura
    ' in Xslt non ha funzionato, xslt non crea oggetti db
    Public Function CompatibileTipoLav1(ByVal TipoLav As String, ByVal Dal As String, ByVal strCC As Object, ByVal Qualif1 As String, ByVal Qualif2 As String, ByVal TC As String) As Boolean
        ' Applies the same row-matching rules as CompatibileTipoLav, but takes strCC as Object so
        ' it can be called from a transform that passes node sets.
        Dim bRes As Boolean = False

        Dim CdSpeciale As String
        Dim LeggeSpeciale As String
        Dim xml As XPathDocument
        Dim xpn As XPathNavigator
        Dim xpx As XPathExpression
        Dim xpni As XPathNodeIterator
        Dim DalTL As String
        Dim CSC As String
        Dim CA As String
        Dim Qual1 As String
        Dim Qual2 As String
        Dim TipoContribuzione As String
        Dim strPathBase As String = ""
        Dim strTabComp As String = ""


        Dim li As XPathNodeIterator = Nothing

        Try
            ' A failed cast is swallowed, which leaves li as Nothing and strCC as it came.
            li = CType(strCC, XPathNodeIterator)
        Catch ex As System.Exception
        End Try
        ' Moves li onto the first node of the passed node set and takes its value, as string() does;
        ' a result tree fragment comes as a navigator and gives its value too.
        If Not li Is Nothing Then
            If li.MoveNext() Then strCC = li.Current.Value Else strCC = ""
        ElseIf TypeOf strCC Is XPathNavigator Then
            strCC = CType(strCC, XPathNavigator).Value
        End If

        Try
            strPathBase = System.AppDomain.CurrentDomain.BaseDirectory
        Catch
        Finally
            If strPathBase = "" Then
                strTabComp = ConfigurationSettings.AppSettings.Get("TabCompTipoLav")
            Else
                strTabComp = System.IO.Path.Combine(strPathBase, "Controlli\XML\CompTipoLav.xml")
            End If
        End Try


        ' Left and Right get strCC, by now the node's value or the value passed, which late binding
        ' converts to String before the split.
        LeggeSpeciale = Left(strCC, 5)
        CdSpeciale = Right(strCC, Len(strCC) - 5)


        xml = New XPathDocument(strTabComp & "")
        xpn = xml.CreateNavigator


        ' From here on the lookup and the per-row matching follow CompatibileTipoLav step by step,
        ' including the wildcard handling of empty columns.
        xpx = xpn.Compile("/Import/Row[TipoLavoratore = '" & TipoLav & "']")
        xpni = xpn.Select(xpx)


        If xpni.Count > 0 Then
            Dim bOkDal As Boolean
            Dim bOkCSC As Boolean
            Dim bOkCA As Boolean
            Dim bOkQual1 As Boolean
            Dim bOkQual2 As Boolean
            Dim bOkTC As Boolean

            While xpni.MoveNext
                xpni.Current.MoveToFirstChild()
                bOkDal = True
                bOkCSC = True
                bOkCA = True
                bOkQual1 = True
                bOkQual2 = True
                bOkTC = True

                While xpni.Current.MoveToNext
                    Select Case xpni.Current.Name
                        Case "Dal"
                            DalTL = xpni.Current.Value
                            If DalTL <> "" Then
                                ' The same ordinal comparison as above, so the date formats in the
                                ' table and in Dal must match.
                                If DalTL > Dal Then
                                    bOkDal = False
                                End If
                            End If
                        Case "CSC"
                            CSC = xpni.Current.Value
                            If CSC <> "" Then
                                ' LeggeSpeciale is shortened here too and stays at three
                                ' characters for the rest of this call's rows.
                                If TipoLav = "M" Or TipoLav = "BR" Then
                                    CSC = Left(CSC, 3)
                                    LeggeSpeciale = Left(LeggeSpeciale, 3)
                                End If
                                If CSC <> LeggeSpeciale Then
                                    bOkCSC = False
                                End If
                            End If
                        Case "CA"
                            CA = xpni.Current.Value
                            If CA <> "" Then
                                If InStr(CdSpeciale, CA) = 0 Then
                                    bOkCA = False
                                End If
                            End If
                        Case "Qual1"
                            Qual1 = xpni.Current.Value
                            If Qual1 <> "" Then
                                If Qual1 <> Qualif1 Then
                                    bOkQual1 = False
                                End If
                            End If
                        Case "Qual2"
                            Qual2 = xpni.Current.Value
                            If Qual2 <> "" Then
                                If Qual2 <> Qualif2 Then
                                    bOkQual2 = False
                                End If
                            End If
                        Case "TC"
                            TipoContribuzione = xpni.Current.Value
                            If TipoContribuzione <> "" Then
                                If TipoContribuzione <> TC Then
                                    bOkTC = False

                                End If
                            End If
                    End Select
                End While

                ' Returns on the first row where all six flags are still True.
                If bOkDal And bOkCSC And bOkCA And bOkQual1 And bOkQual2 And bOkTC Then
                    bRes = True
                    Exit While
                Else
                    ' The navigator is returned to the Row so the next MoveNext continues from the
                    ' row level.
                    xpni.Current.MoveToParent()
                End If

            End While

        End If

        Return bRes

    End Function
End Class
