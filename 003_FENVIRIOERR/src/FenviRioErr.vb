Imports System
Imports System.Data
Imports System.Xml
Imports System.Xml.XPath
Imports System.IO

''' <summary>
''' Answers yes/no questions about the validation log LogVal.xml in the application's Temp folder.
''' Each method selects Errore elements with XPath and compares the values of their chiave children
''' with the keys passed in. The only field is the log path, and every call opens the file afresh,
''' so a result reflects the file as it is at call time. A missing file always gives False. The
''' methods that take TipoControllo chain upward when it is ControlloPerEsatti: declaration to list
''' of declarations to company, and collaborator to list of collaborators to company. A company
''' check called with 0 also consults the sender check.
''' </summary>
Public Class FenviRioErr

    ''' <summary>
    ''' Every lookup rewrites this to the Temp\LogVal.xml path before opening it, so no call depends
    ''' on an earlier call having set it.
    ''' </summary>
    Private NomefileLOG As String = "LogControlli.xml"

    ''' <summary>
    ''' When TipoControllo equals this value, a check first runs the broader check above it and
    ''' returns True at once if that one finds an error; any other value skips the broader check.
    ''' </summary>
    Private Const ControlloPerEsatti As Short = 0
    ''' <summary>
    ''' The list checks pass this to EsisteErroreAzienda so that the company check does not go on to
    ''' consult the sender check.
    ''' </summary>
    Private Const ControlloPerErrati As Short = 1

    ''' <summary>
    ''' True when an Errore carrying a Qualifica key matches all six arguments at once: period,
    ''' company tax code, matricola, worker tax code, qualifica and contribution type. With
    ''' TipoControllo 0 it first asks EsisteErroreListaDenunceIndividuali, which in turn asks
    ''' EsisteErroreAzienda. A True from that chain is returned without reading declaration errors.
    ''' </summary>
    Public Function EsisteErroreDen(ByVal TipoControllo As Short, ByVal AnnoMeseDen As String, ByVal CFAz As String, ByVal matr As String, ByVal cf As String, ByVal qual As String, ByVal tc As String) As Boolean
        ' These are cleared at the start of each Errore, so a key that an Errore lacks, or has
        ' not given yet, is never taken from an earlier one. VB compares a Nothing string as
        ' equal to "", so a key never read matches an empty argument.
        Dim AnnoMeseDenLog, CFAzLog, CFLog, MatrLog, QualLog, TcLog As String
        Dim EsisteErrore As Boolean = False

        Try

            ' BaseDirectory normally ends with a path separator, so appending "Temp\LogVal.xml"
            ' yields the LogVal.xml file inside the Temp folder under the
            ' application base.
            NomefileLOG = System.AppDomain.CurrentDomain.BaseDirectory & "Temp\LogVal.xml"

            ' Without the file, the method returns False and raises nothing, so "no log" and "no
            ' errors" look the same to the caller.
            If File.Exists(NomefileLOG) Then

                ' The broader chain runs only for ControlloPerEsatti; with any other
                ' TipoControllo, only declaration-level errors are examined.
                If TipoControllo = ControlloPerEsatti Then
                    EsisteErrore = Me.EsisteErroreListaDenunceIndividuali(ControlloPerEsatti, AnnoMeseDen, CFAz, matr)
                End If
                ' The log is read here only when the broader chain found nothing, so one match
                ' anywhere up the chain ends the check.
                If EsisteErrore = False Then
                    ' The whole file is loaded into a read-only XPathDocument on every call, so
                    ' callers that make many checks reparse the log each time.
                    Dim XPDOCLog As New XPathDocument(NomefileLOG)

                    ' Create a navigator to query with XPath.
                    Dim navLog As XPathNavigator = XPDOCLog.CreateNavigator()

                    ' Selects every Errore element below the document element that has at least
                    ' one chiave child whose valore attribute is 'Qualifica'. Errors for
                    ' collaborators, which carry TipoRapporto instead, are not selected.
                    Dim ExprDen As XPathExpression = navLog.Compile("*//Errore[chiave[@valore='Qualifica']]")

                    Dim itDen As XPathNodeIterator = navLog.Select(ExprDen)

                    ' Count evaluates the selection up front; with zero matches the loop is
                    ' skipped and the result stays False.
                    If itDen.Count > 0 Then

                        While itDen.MoveNext
                            AnnoMeseDenLog = Nothing : CFAzLog = Nothing : CFLog = Nothing : MatrLog = Nothing : QualLog = Nothing : TcLog = Nothing

                            itDen.Current.SelectChildren("chiave", "")

                            ' This positions the navigator on the first child of the current
                            ' Errore, and the key checks below read from that child.
                            itDen.Current.MoveToFirstChild()

                            ' The valore attribute names the key a chiave holds, and Value gives
                            ' that element's text, which is what gets compared.
                            Dim valo As String = itDen.Current.GetAttribute("valore", "")

                            ' All six branches jump to the same label, so this chain only stores
                            ' the first child's key. A first child with an unknown valore is
                            ' skipped without storing anything.
                            If valo = "AnnoMeseDenuncia" Then
                                AnnoMeseDenLog = itDen.Current.Value
                                GoTo esci
                            End If

                            If valo = "CFAzienda" Then
                                CFAzLog = itDen.Current.Value
                                GoTo esci
                            End If

                            If valo = "Matricola" Then
                                MatrLog = itDen.Current.Value
                                GoTo esci
                            End If

                            If valo = "CFLavoratore" Then
                                CFLog = itDen.Current.Value
                                GoTo esci
                            End If

                            If valo = "Qualifica" Then
                                QualLog = itDen.Current.Value
                                GoTo esci
                            End If

                            If valo = "TipoContribuzione" Then
                                TcLog = itDen.Current.Value
                                GoTo esci
                            End If
' Control arrives here whether or not the first child held a known key; the sibling walk that
' follows does the actual matching.
esci:
                            ' Each following sibling updates the key it names, and after the last
                            ' sibling the full comparison is tried. A match therefore needs at
                            ' least two chiave children, and an Errore with a single chiave is
                            ' never matched.
                            While itDen.Current.MoveToNext
                                Select Case itDen.Current.GetAttribute("valore", "")
                                    Case "AnnoMeseDenuncia" : AnnoMeseDenLog = itDen.Current.Value
                                    Case "CFAzienda" : CFAzLog = itDen.Current.Value
                                    Case "Matricola" : MatrLog = itDen.Current.Value
                                    Case "CFLavoratore" : CFLog = itDen.Current.Value
                                    Case "Qualifica" : QualLog = itDen.Current.Value
                                    Case "TipoContribuzione" : TcLog = itDen.Current.Value
                                End Select
                                If itDen.Current.Clone.MoveToNext Then Continue While

                                ' For example, an Errore whose six chiave children hold period P,
                                ' company C, matricola M, worker W, qualifica Q and contribution
                                ' type T, called with the same six values: the first is stored
                                ' before the loop, siblings two to six in it, and the test after
                                ' the last sibling succeeds.
                                If AnnoMeseDenLog = AnnoMeseDen And CFAzLog = CFAz And MatrLog = matr And CFLog = cf And QualLog = qual And TcLog = tc Then
                                    EsisteErrore = True
                                    ' Exit While leaves only this inner sibling loop; the check
                                    ' below carries the result out of the loop over Errore
                                    ' elements.
                                    Exit While
                                End If
                            End While

                            ' Stops scanning further Errore elements once one has matched, so the
                            ' first match decides the result.
                            If EsisteErrore = True Then
                                Exit While
                            End If
                        End While
                    End If

                End If


            End If

        Catch

            ' Err() is filled from the caught exception, and Raise throws it again with the same
            ' number, source and description. The result is never assigned, so a corrupt or
            ' unreadable log reaches the caller as an error rather than as False.
            Dim oErr As ErrObject
            oErr = Err()
            oErr.Raise(oErr.Number, oErr.Source, oErr.Description, _
                oErr.HelpFile, oErr.HelpContext)
        End Try

        ' This is reached only when no error was raised, and it returns False unless some check
        ' above set True.
        EsisteErroreDen = EsisteErrore
    End Function

    ''' <summary>
    ''' True when an Errore carrying a TipoRapporto key matches all seven arguments: period, company
    ''' tax code, CAP, ISTAT, collaborator tax code, relationship type and rate. With TipoControllo
    ''' 0 it first asks EsisteErroreListaCollaboratori with the same period, company, CAP and ISTAT,
    ''' and that method in turn asks EsisteErroreAzienda.
    ''' </summary>
    Public Function EsisteErroreColl(ByVal TipoControllo As Short, ByVal AnnoMeseDen As String, ByVal cfAz As String, ByVal Cap As String, ByVal ISTAT As String, ByVal cfColl As String, ByVal tr As String, ByVal aliquota As String) As Boolean
        Dim AliquotaLog, AnnoMeseDenLog, CapLog, CFAzLog, CFCollLog, IstatLog, TrLog As String
        Dim EsisteErrore As Boolean = False

        ' The path is built before the Try, unlike in most of the other methods, so an exception
        ' here is not re-raised through the Err object.
        NomefileLOG = System.AppDomain.CurrentDomain.BaseDirectory & "Temp\LogVal.xml"

        Try

            If File.Exists(NomefileLOG) Then

                If TipoControllo = ControlloPerEsatti Then
                    EsisteErrore = Me.EsisteErroreListaCollaboratori(ControlloPerEsatti, AnnoMeseDen, cfAz, Cap, ISTAT)
                End If
                If EsisteErrore = False Then
                    Dim XPDOCLog As New XPathDocument(NomefileLOG)
                    Dim navLog As XPathNavigator = XPDOCLog.CreateNavigator()
                    ' Selects Errore elements below the document element that have a chiave with
                    ' valore 'TipoRapporto'; these are the collaborator records, and declaration
                    ' records carrying Qualifica are left out.
                    Dim ExprColl As XPathExpression = navLog.Compile("*//Errore[chiave[@valore='TipoRapporto']]")
                    Dim itColl As XPathNodeIterator = navLog.Select(ExprColl)

                    If itColl.Count > 0 Then


                        While itColl.MoveNext
                            AliquotaLog = Nothing : AnnoMeseDenLog = Nothing : CapLog = Nothing : CFAzLog = Nothing : CFCollLog = Nothing : IstatLog = Nothing : TrLog = Nothing

                            itColl.Current.SelectChildren("chiave", "")
                            itColl.Current.MoveToFirstChild()
                            Dim valo As String = itColl.Current.GetAttribute("valore", "")

                            ' As in the declaration check, only the first child's key is stored
                            ' here, and every branch continues at the sibling walk.
                            If valo = "AnnoMeseDenuncia" Then
                                AnnoMeseDenLog = itColl.Current.Value
                                GoTo esci
                            End If

                            If valo = "CFAzienda" Then
                                CFAzLog = itColl.Current.Value
                                GoTo esci
                            End If

                            If valo = "CAP" Then
                                CapLog = itColl.Current.Value
                                GoTo esci
                            End If

                            If valo = "ISTAT" Then
                                IstatLog = itColl.Current.Value
                                GoTo esci
                            End If

                            If valo = "CFCollaboratore" Then
                                CFCollLog = itColl.Current.Value
                                GoTo esci
                            End If

                            If valo = "TipoRapporto" Then
                                TrLog = itColl.Current.Value
                                GoTo esci
                            End If

                            If valo = "Aliquota" Then
                                AliquotaLog = itColl.Current.Value
                                GoTo esci
                            End If

esci:
                            ' Every sibling updates its key and the seven-way comparison runs
                            ' after the last one, so a collaborator error needs all seven keys of
                            ' its own to line up.
                            While itColl.Current.MoveToNext
                                Select Case itColl.Current.GetAttribute("valore", "")
                                    Case "AnnoMeseDenuncia" : AnnoMeseDenLog = itColl.Current.Value
                                    Case "CFAzienda" : CFAzLog = itColl.Current.Value
                                    Case "CAP" : CapLog = itColl.Current.Value
                                    Case "ISTAT" : IstatLog = itColl.Current.Value
                                    Case "CFCollaboratore" : CFCollLog = itColl.Current.Value
                                    Case "TipoRapporto" : TrLog = itColl.Current.Value
                                    Case "Aliquota" : AliquotaLog = itColl.Current.Value
                                End Select
                                If itColl.Current.Clone.MoveToNext Then Continue While
                                ' Aliquota is compared as text, so two rates that are numerically
                                ' equal but written differently do not match.
                                If AnnoMeseDenLog = AnnoMeseDen And CFAzLog = cfAz And CapLog = Cap And IstatLog = ISTAT And CFCollLog = cfColl And TrLog = tr And AliquotaLog = aliquota Then
                                    EsisteErrore = True
                                    Exit While
                                End If
                            End While

                            ' Propagates the match found in the inner loop so that no further
                            ' collaborator errors are read.
                            If EsisteErrore = True Then
                                Exit While
                            End If
                        End While
                    End If

                End If

            End If

        Catch

            Dim oErr As ErrObject
            oErr = Err()
            ' Re-raises the caught failure with its original details, so callers never receive a
            ' partial result.
            oErr.Raise(oErr.Number, oErr.Source, oErr.Description, _
                oErr.HelpFile, oErr.HelpContext)
        End Try

        EsisteErroreColl = EsisteErrore
    End Function

    ''' <summary>
    ''' True when any Errore below the document element has contesto 'DatiMittente'. No keys are
    ''' compared, so a single sender error counts for every period and company. It has no broader
    ''' check of its own, and EsisteErroreAzienda calls it when TipoControllo is 0.
    ''' </summary>
    Public Function EsisteErroreMittente() As Boolean
        Dim EsisteErrore As Boolean = False

        Try

            NomefileLOG = System.AppDomain.CurrentDomain.BaseDirectory & "Temp\LogVal.xml"

            If File.Exists(NomefileLOG) Then


                Dim XPDOCLog As New XPathDocument(NomefileLOG)
                Dim navLog As XPathNavigator = XPDOCLog.CreateNavigator()

                Dim ExprMitt As XPathExpression = navLog.Compile("*//Errore[@contesto='DatiMittente']")
                Dim itmitt As XPathNodeIterator = navLog.Select(ExprMitt)

                ' Only the count matters here; the sender errors themselves are never read.
                If itmitt.Count > 0 Then
                    EsisteErrore = True

                End If
            End If

        Catch

            Dim oErr As ErrObject
            oErr = Err()
            oErr.Raise(oErr.Number, oErr.Source, oErr.Description, _
                oErr.HelpFile, oErr.HelpContext)
        End Try

        EsisteErroreMittente = EsisteErrore
    End Function

    ''' <summary>
    ''' True when an Errore with contesto 'Azienda' has company tax code cf and period AnnoMeseDen.
    ''' Other chiave keys are ignored. With TipoControllo 0, a sender error returns True first. The
    ''' list checks call this with ControlloPerErrati, so the sender is consulted only when this
    ''' method is called with 0 directly.
    ''' </summary>
    Public Function EsisteErroreAzienda(ByVal TipoControllo As Short, ByVal AnnoMeseDen As String, ByVal cf As String) As Boolean
        Dim AnnoMeseDenLog, CFAzLog As String
        Dim EsisteErrore As Boolean = False

        Try

            NomefileLOG = System.AppDomain.CurrentDomain.BaseDirectory & "Temp\LogVal.xml"

            If File.Exists(NomefileLOG) Then

                If TipoControllo = ControlloPerEsatti Then
                    ' A sender error applies to the whole log, so with 0 it makes every company
                    ' report an error.
                    EsisteErrore = Me.EsisteErroreMittente()
                End If
                If EsisteErrore = False Then

                    Dim XPDOCLog As New XPathDocument(NomefileLOG)
                    Dim navLog As XPathNavigator = XPDOCLog.CreateNavigator()

                    ' Company errors are picked by the contesto attribute rather than by the
                    ' chiave keys they contain.
                    Dim ExprAzie As XPathExpression = navLog.Compile("*//Errore[@contesto='Azienda']")
                    Dim itAzie As XPathNodeIterator = navLog.Select(ExprAzie)

                    If itAzie.Count > 0 Then

                        While itAzie.MoveNext
                            AnnoMeseDenLog = Nothing : CFAzLog = Nothing

                            itAzie.Current.SelectChildren("chiave", "")
                            itAzie.Current.MoveToFirstChild()

                            Dim valo As String = itAzie.Current.GetAttribute("valore", "")

                            ' Only CFAzienda and AnnoMeseDenuncia are recognised, so a first child
                            ' holding any other key is passed over here.
                            If valo = "CFAzienda" Then
                                CFAzLog = itAzie.Current.Value
                                GoTo esci1
                            End If


                            If valo = "AnnoMeseDenuncia" Then
                                AnnoMeseDenLog = itAzie.Current.Value
                                GoTo esci1
                            End If

esci1:
                            ' The pair is compared after the last sibling. With chiave children
                            ' CFAzienda=C and AnnoMeseDenuncia=P and a call with (P, C), the test
                            ' succeeds once the second child is read.
                            While itAzie.Current.MoveToNext

                                Select Case itAzie.Current.GetAttribute("valore", "")
                                    Case "CFAzienda" : CFAzLog = itAzie.Current.Value
                                    Case "AnnoMeseDenuncia" : AnnoMeseDenLog = itAzie.Current.Value
                                End Select
                                If itAzie.Current.Clone.MoveToNext Then Continue While

                                'se sono uguali le variabili di confronto ho già trovato l'errore rispetto ad una tabella
                                If CFAzLog = cf And AnnoMeseDenLog = AnnoMeseDen Then
                                    EsisteErrore = True
                                    Exit While
                                End If

                            End While

                            ' Ends the scan of company errors at the first match.
                            If EsisteErrore = True Then
                                Exit While
                            End If

                        End While

                    End If

                End If
            End If

        Catch

            Dim oErr As ErrObject
            oErr = Err()
            oErr.Raise(oErr.Number, oErr.Source, oErr.Description, _
                oErr.HelpFile, oErr.HelpContext)
        End Try

        EsisteErroreAzienda = EsisteErrore
    End Function

    ''' <summary>
    ''' True when the company has any error for the period at list level or below. It checks the
    ''' list of individual declarations first, and that check falls back to declaration records; if
    ''' none is found it checks the list of collaborators, which falls back to collaborator records.
    ''' Neither Azienda nor DatiMittente errors are looked at here. The optional keys are omitted,
    ''' so matricola, CAP and ISTAT are ignored.
    ''' </summary>
    Public Function EsistonoErroriSuAzienda(ByVal AnnoMeseDen As String, ByVal cf As String) As Boolean

        Dim EsistonoErrori As Boolean = False

        Try

            NomefileLOG = System.AppDomain.CurrentDomain.BaseDirectory & "Temp\LogVal.xml"

            If File.Exists(NomefileLOG) Then

                ' Called without a matricola, so every declaration error for this period and
                ' company counts.
                EsistonoErrori = Me.EsistonoErroriSuListaDenunceIndividuali(AnnoMeseDen, cf)

                If EsistonoErrori = False Then
                    ' The collaborator side is read only when the declaration side found nothing.
                    EsistonoErrori = Me.EsistonoErroriSuListaCollaboratori(AnnoMeseDen, cf)
                End If
            End If

        Catch

            Dim oErr As ErrObject
            oErr = Err()
            oErr.Raise(oErr.Number, oErr.Source, oErr.Description, _
                oErr.HelpFile, oErr.HelpContext)
        End Try

        EsistonoErroriSuAzienda = EsistonoErrori
    End Function

    ''' <summary>
    ''' Without TipoControllo and with no broader check, this looks at errors with contesto
    ''' 'ListaDenunceIndividuali' and then at declaration records. When matr is left at "", any
    ''' matricola matches. If the list errors give no match, the result of EsistonoErroriDen for the
    ''' same keys is returned.
    ''' </summary>
    Public Function EsistonoErroriSuListaDenunceIndividuali(ByVal AnnoMeseDen As String, ByVal CfAz As String, Optional ByVal matr As String = "") As Boolean

        Dim AnnoMeseDenLog, CFAzLog, MatrLog As String
        Dim EsistonoErrori As Boolean = False

        Try

            NomefileLOG = System.AppDomain.CurrentDomain.BaseDirectory & "Temp\LogVal.xml"

            If File.Exists(NomefileLOG) Then

                Dim XPDOCLog As New XPathDocument(NomefileLOG)
                Dim navLog As XPathNavigator = XPDOCLog.CreateNavigator()


                Dim ExprLista As XPathExpression = navLog.Compile("*//Errore[@contesto='ListaDenunceIndividuali']")
                Dim itLista As XPathNodeIterator = navLog.Select(ExprLista)

                If itLista.Count > 0 Then

                    While itLista.MoveNext
                        AnnoMeseDenLog = Nothing : CFAzLog = Nothing : MatrLog = Nothing

                        itLista.Current.SelectChildren("chiave", "")
                        itLista.Current.MoveToFirstChild()

                        Dim valo As String = itLista.Current.GetAttribute("valore", "")

                        ' Stores the first child's key, if it is one of the three compared; every
                        ' branch continues at the sibling walk.
                        If valo = "AnnoMeseDenuncia" Then
                            AnnoMeseDenLog = itLista.Current.Value
                            GoTo esci1
                        End If

                        If valo = "CFAzienda" Then
                            CFAzLog = itLista.Current.Value
                            GoTo esci1
                        End If

                        If valo = "Matricola" Then
                            MatrLog = itLista.Current.Value
                            GoTo esci1
                        End If

esci1:
                        While itLista.Current.MoveToNext

                            Select Case itLista.Current.GetAttribute("valore", "")
                                Case "AnnoMeseDenuncia" : AnnoMeseDenLog = itLista.Current.Value
                                Case "CFAzienda" : CFAzLog = itLista.Current.Value
                                Case "Matricola" : MatrLog = itLista.Current.Value
                            End Select

                            ' This runs after the Select on every sibling, so a matricola read in
                            ' any position is cleared again. With matr "", MatrLog = matr then
                            ' always holds, and only period and company decide the match.
                            If matr = "" Then
                                MatrLog = ""
                            End If

                            If itLista.Current.Clone.MoveToNext Then Continue While
                            'se sono uguali le variabili di confronto ho già trovato l'errore rispetto ad una tabella
                            If AnnoMeseDenLog = AnnoMeseDen And CFAzLog = CfAz And MatrLog = matr Then

                                EsistonoErrori = True
                                Exit While

                            End If

                        End While

                        If EsistonoErrori = True Then
                            Exit While
                        End If
                    End While

                End If

                ' When no list-level error matched, the declaration records with the same period,
                ' company and optional matricola are checked as well.
                If EsistonoErrori = False Then
                    EsistonoErrori = EsistonoErroriDen(AnnoMeseDen, CfAz, matr)
                End If
            End If

        Catch

            Dim oErr As ErrObject
            oErr = Err()
            oErr.Raise(oErr.Number, oErr.Source, oErr.Description, _
                oErr.HelpFile, oErr.HelpContext)
        End Try

        EsistonoErroriSuListaDenunceIndividuali = EsistonoErrori
    End Function

    ''' <summary>
    ''' Looks at errors with contesto 'ListaCollaboratori', then at collaborator records through
    ''' EsistonoErroriColl. CAP and ISTAT are each optional: one left at "" is ignored, while one
    ''' that is given must match. For example, calling with (P, C, "", I) matches any CAP but only
    ''' ISTAT I.
    ''' </summary>
    Public Function EsistonoErroriSuListaCollaboratori(ByVal AnnoMeseDen As String, ByVal CfAz As String, Optional ByVal cap As String = "", Optional ByVal istat As String = "") As Boolean

        Dim EsistonoErrori As Boolean = False
        Dim AnnoMeseDenLog, CFAzLog, CapLog, IstatLog As String

        Try

            NomefileLOG = System.AppDomain.CurrentDomain.BaseDirectory & "Temp\LogVal.xml"

            If File.Exists(NomefileLOG) Then

                Dim XPDOCLog As New XPathDocument(NomefileLOG)
                Dim navLog As XPathNavigator = XPDOCLog.CreateNavigator()

                Dim ExprColl As XPathExpression = navLog.Compile("*//Errore[@contesto='ListaCollaboratori']")
                Dim itColl As XPathNodeIterator = navLog.Select(ExprColl)

                If itColl.Count > 0 Then

                    While itColl.MoveNext
                        AnnoMeseDenLog = Nothing : CFAzLog = Nothing : CapLog = Nothing : IstatLog = Nothing

                        itColl.Current.SelectChildren("chiave", "")
                        itColl.Current.MoveToFirstChild()

                        Dim valo As String = itColl.Current.GetAttribute("valore", "")

                        ' Stores the first child's key when it is one of the four compared, then
                        ' joins the sibling walk.
                        If valo = "AnnoMeseDenuncia" Then
                            AnnoMeseDenLog = itColl.Current.Value
                            GoTo esci1
                        End If

                        If valo = "CFAzienda" Then
                            CFAzLog = itColl.Current.Value
                            GoTo esci1
                        End If

                        If valo = "CAP" Then
                            CapLog = itColl.Current.Value
                            GoTo esci1
                        End If

                        If valo = "ISTAT" Then
                            IstatLog = itColl.Current.Value
                            GoTo esci1
                        End If

esci1:
                        While itColl.Current.MoveToNext

                            Select Case itColl.Current.GetAttribute("valore", "")
                                Case "AnnoMeseDenuncia" : AnnoMeseDenLog = itColl.Current.Value
                                Case "CFAzienda" : CFAzLog = itColl.Current.Value
                                Case "CAP" : CapLog = itColl.Current.Value
                                Case "ISTAT" : IstatLog = itColl.Current.Value

                            End Select

                            ' Blanked on every sibling, so a CAP read in any position cannot make
                            ' the comparison fail when no CAP was requested.
                            If cap = "" Then
                                CapLog = ""
                            End If

                            ' The same rule applies to ISTAT, and each of the two optional keys is
                            ' handled independently of the other.
                            If istat = "" Then
                                IstatLog = ""
                            End If

                            If itColl.Current.Clone.MoveToNext Then Continue While
                            'se sono uguali le variabili di confronto ho già trovato l'errore rispetto ad una tabella
                            If AnnoMeseDenLog = AnnoMeseDen And CFAzLog = CfAz And CapLog = cap And IstatLog = istat Then
                                EsistonoErrori = True
                                Exit While
                            End If

                        End While

                        If EsistonoErrori = True Then
                            Exit While
                        End If

                    End While

                End If

                If EsistonoErrori = False Then

                    ' Collaborator records are consulted only when no list-level collaborator
                    ' error matched, with the same optional CAP and ISTAT handling.
                    EsistonoErrori = EsistonoErroriColl(AnnoMeseDen, CfAz, cap, istat)

                End If
            End If

        Catch

            Dim oErr As ErrObject
            oErr = Err()
            oErr.Raise(oErr.Number, oErr.Source, oErr.Description, _
                oErr.HelpFile, oErr.HelpContext)
        End Try

        EsistonoErroriSuListaCollaboratori = EsistonoErrori
    End Function

    ''' <summary>
    ''' True when a collaborator record, meaning an Errore with a TipoRapporto key, matches period
    ''' and company, plus CAP and ISTAT when they are given. The collaborator tax code, relationship
    ''' type and rate are not compared. The Try sits inside the File.Exists test, so a missing log
    ''' gives False before any parsing.
    ''' </summary>
    Public Function EsistonoErroriColl(ByVal AnnoMeseDen As String, ByVal cfAz As String, Optional ByVal Cap As String = "", Optional ByVal ISTAT As String = "") As Boolean

        Dim AnnoMeseDenLog, CapLog, CFAzLog, IstatLog As String
        Dim EsistonoErrori As Boolean = False

        NomefileLOG = System.AppDomain.CurrentDomain.BaseDirectory & "Temp\LogVal.xml"

        If File.Exists(NomefileLOG) Then
            Try

                Dim XPDOCLog As New XPathDocument(NomefileLOG)
                Dim navLog As XPathNavigator = XPDOCLog.CreateNavigator()

                ' Same selection as in EsisteErroreColl, but fewer of the selected record's keys
                ' take part in the comparison.
                Dim ExprColl As XPathExpression = navLog.Compile("*//Errore[chiave[@valore='TipoRapporto']]")

                Dim itColl As XPathNodeIterator = navLog.Select(ExprColl)

                If itColl.Count > 0 Then

                    While itColl.MoveNext
                        AnnoMeseDenLog = Nothing : CapLog = Nothing : CFAzLog = Nothing : IstatLog = Nothing

                        itColl.Current.SelectChildren("chiave", "")

                        itColl.Current.MoveToFirstChild()

                        Dim valo As String = itColl.Current.GetAttribute("valore", "")

                        If valo = "AnnoMeseDenuncia" Then
                            AnnoMeseDenLog = itColl.Current.Value
                            GoTo esci1
                        End If

                        If valo = "CFAzienda" Then
                            CFAzLog = itColl.Current.Value
                            GoTo esci1
                        End If

                        If valo = "CAP" Then
                            CapLog = itColl.Current.Value
                            GoTo esci1
                        End If

                        If valo = "ISTAT" Then
                            IstatLog = itColl.Current.Value
                            GoTo esci1
                        End If

esci1:
                        ' Compares after the last sibling, and blanks CapLog and IstatLog whenever
                        ' the matching argument is empty, so omitted filters never block a match.
                        While itColl.Current.MoveToNext

                            Select Case itColl.Current.GetAttribute("valore", "")
                                Case "AnnoMeseDenuncia" : AnnoMeseDenLog = itColl.Current.Value
                                Case "CFAzienda" : CFAzLog = itColl.Current.Value
                                Case "CAP" : CapLog = itColl.Current.Value
                                Case "ISTAT" : IstatLog = itColl.Current.Value
                            End Select

                            If Cap = "" Then
                                CapLog = ""
                            End If

                            If ISTAT = "" Then
                                IstatLog = ""
                            End If

                            If itColl.Current.Clone.MoveToNext Then Continue While
                            'se sono uguali le variabili di confronto ho già trovato l'errore rispetto ad una tabella
                            If AnnoMeseDenLog = AnnoMeseDen And CFAzLog = cfAz And CapLog = Cap And IstatLog = ISTAT Then
                                EsistonoErrori = True
                                Exit While
                            End If

                        End While

                        If EsistonoErrori = True Then
                            Exit While
                        End If

                    End While

                End If

            Catch

                Dim oErr As ErrObject
                oErr = Err()
                oErr.Raise(oErr.Number, oErr.Source, oErr.Description, _
                    oErr.HelpFile, oErr.HelpContext)
            End Try

        End If
        EsistonoErroriColl = EsistonoErrori
    End Function

    ''' <summary>
    ''' True when a declaration record, meaning an Errore with a Qualifica key, matches period and
    ''' company, plus matricola when matr is not "". The worker tax code, qualifica and contribution
    ''' type are ignored. EsistonoErroriSuListaDenunceIndividuali uses it as its fallback.
    ''' </summary>
    Public Function EsistonoErroriDen(ByVal AnnoMeseDen As String, ByVal CFAz As String, Optional ByVal matr As String = "") As Boolean

        Dim AnnoMeseDenLog, CFAzLog, MatrLog As String
        Dim EsistonoErrori As Boolean = False

        Try
            NomefileLOG = System.AppDomain.CurrentDomain.BaseDirectory & "Temp\LogVal.xml"

            If File.Exists(NomefileLOG) Then

                Dim XPDOCLog As New XPathDocument(NomefileLOG)
                Dim navLog As XPathNavigator = XPDOCLog.CreateNavigator()

                ' Declaration records are identified by carrying a Qualifica key, not by a
                ' contesto attribute.
                Dim ExprDen As XPathExpression = navLog.Compile("*//Errore[chiave[@valore='Qualifica']]")
                Dim itDen As XPathNodeIterator = navLog.Select(ExprDen)

                If itDen.Count > 0 Then

                    While itDen.MoveNext
                        AnnoMeseDenLog = Nothing : CFAzLog = Nothing : MatrLog = Nothing

                        itDen.Current.SelectChildren("chiave", "")
                        itDen.Current.MoveToFirstChild()

                        Dim valo As String = itDen.Current.GetAttribute("valore", "")

                        If valo = "AnnoMeseDenuncia" Then
                            AnnoMeseDenLog = itDen.Current.Value
                            GoTo esci1
                        End If

                        If valo = "CFAzienda" Then
                            CFAzLog = itDen.Current.Value
                            GoTo esci1
                        End If

                        If valo = "Matricola" Then
                            MatrLog = itDen.Current.Value
                            GoTo esci1
                        End If

esci1:
                        While itDen.Current.MoveToNext
                            Select Case itDen.Current.GetAttribute("valore", "")
                                Case "AnnoMeseDenuncia" : AnnoMeseDenLog = itDen.Current.Value
                                Case "CFAzienda" : CFAzLog = itDen.Current.Value
                                Case "Matricola" : MatrLog = itDen.Current.Value
                            End Select

                            ' Clearing MatrLog on each sibling means that a call without a
                            ' matricola matches every declaration for the company and period.
                            If matr = "" Then
                                MatrLog = ""
                            End If
                            If itDen.Current.Clone.MoveToNext Then Continue While
                            'se sono uguali le variabili di confronto ho già trovato l'errore rispetto ad una tabella
                            If AnnoMeseDenLog = AnnoMeseDen And CFAzLog = CFAz And MatrLog = matr Then
                                EsistonoErrori = True
                                Exit While
                            End If

                        End While

                        If EsistonoErrori = True Then
                            Exit While
                        End If

                    End While

                End If
            End If

        Catch

            Dim oErr As ErrObject
            oErr = Err()
            oErr.Raise(oErr.Number, oErr.Source, oErr.Description, _
                oErr.HelpFile, oErr.HelpContext)
        End Try

        EsistonoErroriDen = EsistonoErrori

    End Function

    ''' <summary>
    ''' True when an Errore with contesto 'ListaDenunceIndividuali' matches period, company and matr
    ''' exactly. Unlike EsistonoErroriSuListaDenunceIndividuali, matr is always compared and there
    ''' is no fallback to declaration records. With TipoControllo 0 it first runs the company check
    ''' with ControlloPerErrati, so sender errors are not consulted on this path.
    ''' </summary>
    Public Function EsisteErroreListaDenunceIndividuali(ByVal TipoControllo As Short, ByVal AnnoMeseDen As String, ByVal CfAz As String, ByVal matr As String) As Boolean
        Dim AnnoMeseDenLog, CFAzLog, MatrLog As String
        Dim EsisteErrore As Boolean = False

        Try

            NomefileLOG = System.AppDomain.CurrentDomain.BaseDirectory & "Temp\LogVal.xml"

            If File.Exists(NomefileLOG) Then

                If TipoControllo = ControlloPerEsatti Then
                    ' A company error for the same period makes every list of declarations for
                    ' that company report an error.
                    EsisteErrore = Me.EsisteErroreAzienda(ControlloPerErrati, AnnoMeseDen, CfAz)
                End If
                If EsisteErrore = False Then
                    Dim XPDOCLog As New XPathDocument(NomefileLOG)
                    Dim navLog As XPathNavigator = XPDOCLog.CreateNavigator()
                    Dim ExprLista As XPathExpression = navLog.Compile("*//Errore[@contesto='ListaDenunceIndividuali']")
                    Dim itLista As XPathNodeIterator = navLog.Select(ExprLista)
                    If itLista.Count > 0 Then

                        While itLista.MoveNext
                            AnnoMeseDenLog = Nothing : CFAzLog = Nothing : MatrLog = Nothing

                            itLista.Current.SelectChildren("chiave", "")
                            itLista.Current.MoveToFirstChild()

                            Dim valo As String = itLista.Current.GetAttribute("valore", "")

                            If valo = "AnnoMeseDenuncia" Then
                                AnnoMeseDenLog = itLista.Current.Value
                                GoTo esci1
                            End If

                            If valo = "CFAzienda" Then
                                CFAzLog = itLista.Current.Value
                                GoTo esci1
                            End If

                            If valo = "Matricola" Then
                                MatrLog = itLista.Current.Value
                                GoTo esci1
                            End If
esci1:
                            While itLista.Current.MoveToNext
                                Select Case itLista.Current.GetAttribute("valore", "")
                                    Case "AnnoMeseDenuncia" : AnnoMeseDenLog = itLista.Current.Value
                                    Case "CFAzienda" : CFAzLog = itLista.Current.Value
                                    Case "Matricola" : MatrLog = itLista.Current.Value
                                End Select
                                If itLista.Current.Clone.MoveToNext Then Continue While
                                ' All three keys must agree; matr "" matches only a list error
                                ' whose Matricola was never read or holds empty text.
                                If AnnoMeseDenLog = AnnoMeseDen And CFAzLog = CfAz And MatrLog = matr Then
                                    EsisteErrore = True
                                    Exit While
                                End If
                            End While

                            If EsisteErrore = True Then
                                Exit While
                            End If
                        End While
                    End If
                End If
            End If

        Catch

            Dim oErr As ErrObject
            oErr = Err()
            oErr.Raise(oErr.Number, oErr.Source, oErr.Description, _
                oErr.HelpFile, oErr.HelpContext)
        End Try

        EsisteErroreListaDenunceIndividuali = EsisteErrore
    End Function

    ''' <summary>
    ''' True when an Errore with contesto 'ListaCollaboratori' matches period, company, CAP and
    ''' ISTAT, all compared exactly, with no optional keys and no fallback to collaborator records.
    ''' With TipoControllo 0 the company check runs first with ControlloPerErrati, skipping the
    ''' sender.
    ''' </summary>
    Public Function EsisteErroreListaCollaboratori(ByVal TipoControllo As Short, ByVal AnnoMeseDen As String, ByVal cfAz As String, ByVal cap As String, ByVal Istat As String) As Boolean
        Dim AnnoMeseDenLog, CapLog, CFAzLog, IstatLog As String
        Dim EsisteErrore As Boolean = False

        Try

            NomefileLOG = System.AppDomain.CurrentDomain.BaseDirectory & "Temp\LogVal.xml"

            If File.Exists(NomefileLOG) Then


                If TipoControllo = ControlloPerEsatti Then
                    ' A company error for the same period is enough, and the collaborator list is
                    ' then not read.
                    EsisteErrore = Me.EsisteErroreAzienda(ControlloPerErrati, AnnoMeseDen, cfAz)
                End If
                If EsisteErrore = False Then

                    Dim XPDOCLog As New XPathDocument(NomefileLOG)

                    Dim navLog As XPathNavigator = XPDOCLog.CreateNavigator()

                    Dim ExprLista As XPathExpression = navLog.Compile("*//Errore[@contesto='ListaCollaboratori']")
                    Dim itLista As XPathNodeIterator = navLog.Select(ExprLista)

                    If itLista.Count > 0 Then

                        While itLista.MoveNext
                            AnnoMeseDenLog = Nothing : CapLog = Nothing : CFAzLog = Nothing : IstatLog = Nothing

                            itLista.Current.SelectChildren("chiave", "")
                            itLista.Current.MoveToFirstChild()

                            Dim valo As String = itLista.Current.GetAttribute("valore", "")

                            If valo = "AnnoMeseDenuncia" Then
                                AnnoMeseDenLog = itLista.Current.Value
                                GoTo esci1
                            End If

                            If valo = "CFAzienda" Then
                                CFAzLog = itLista.Current.Value
                                GoTo esci1
                            End If

                            If valo = "CAP" Then
                                CapLog = itLista.Current.Value
                                GoTo esci1
                            End If

                            If valo = "ISTAT" Then
                                IstatLog = itLista.Current.Value
                                GoTo esci1
                            End If

esci1:
                            While itLista.Current.MoveToNext

                                Select Case itLista.Current.GetAttribute("valore", "")
                                    Case "AnnoMeseDenuncia" : AnnoMeseDenLog = itLista.Current.Value
                                    Case "CFAzienda" : CFAzLog = itLista.Current.Value
                                    Case "CAP" : CapLog = itLista.Current.Value
                                    Case "ISTAT" : IstatLog = itLista.Current.Value
                                End Select
                                If itLista.Current.Clone.MoveToNext Then Continue While

                                ' CAP and ISTAT are compared as given here, so an empty argument
                                ' matches only a list error where that key is absent or has empty
                                ' text.
                                If AnnoMeseDenLog = AnnoMeseDen And CFAzLog = cfAz And CapLog = cap And IstatLog = Istat Then
                                    EsisteErrore = True
                                    Exit While
                                End If

                            End While

                            If EsisteErrore = True Then
                                Exit While
                            End If

                        End While

                    End If

                End If

            End If
        Catch

            Dim oErr As ErrObject
            oErr = Err()
            oErr.Raise(oErr.Number, oErr.Source, oErr.Description, _
                oErr.HelpFile, oErr.HelpContext)

        End Try

        EsisteErroreListaCollaboratori = EsisteErrore

    End Function

    ''' <summary>
    ''' Builds an element named Stato in a new, empty XmlDocument and returns it without adding it
    ''' to any tree. It does not read the log. The third argument of CreateNode is the namespace
    ''' URI, so the element carries that namespace.
    ''' </summary>
    Public Function NodoStato() As XmlNode
        '------------ Dichiarazione degli oggetti XML
        Dim domNuovo As New XmlDocument
        ' This stays Nothing only if CreateNode throws, and in that case the error is re-raised
        ' and this function never returns.
        Dim Stato As XmlNode

        Try

            'Nodo dello Stato
            Stato = domNuovo.CreateNode(XmlNodeType.Element, "Stato", "1")


        Catch

            Dim oErr As ErrObject
            oErr = Err()
            oErr.Raise(oErr.Number, oErr.Source, oErr.Description, _
                oErr.HelpFile, oErr.HelpContext)
        End Try
        ' Restituisce il nodo Stato
        NodoStato = Stato

    End Function

    ''' <summary>
    ''' True when the log contains any Errore element below its document element, whatever its
    ''' context or keys. This is the widest check in the class, and it ignores TipoControllo
    ''' chaining entirely.
    ''' </summary>
    Public Function EsistonoErrori() As Boolean
        Dim EsisteErrore As Boolean = False

        Try
            NomefileLOG = System.AppDomain.CurrentDomain.BaseDirectory & "Temp\LogVal.xml"

            If File.Exists(NomefileLOG) Then

                Dim XPDOCLog As New XPathDocument(NomefileLOG)
                Dim navLog As XPathNavigator = XPDOCLog.CreateNavigator()


                ' Matches every Errore element at any depth under the document element, so sender,
                ' company, list, declaration and collaborator errors all count.
                Dim ExprErrori As XPathExpression = navLog.Compile("*//Errore")
                Dim itErrori As XPathNodeIterator = navLog.Select(ExprErrori)

                If itErrori.Count > 0 Then
                    EsisteErrore = True
                End If

            End If

        Catch

            Dim oErr As ErrObject
            oErr = Err()
            oErr.Raise(oErr.Number, oErr.Source, oErr.Description, _
                oErr.HelpFile, oErr.HelpContext)

        End Try

        ' False when the file is missing or holds no Errore element; a parse failure is re-raised
        ' instead of returning here.
        EsistonoErrori = EsisteErrore

    End Function
End Class
