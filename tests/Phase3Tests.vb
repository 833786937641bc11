''' <summary>
''' J8, L1, L2, L4, L5: the controls stylesheet, its views, the split into correct and wrong parts,
''' the Gest and GestCC dialogs and the library checks they call. The published files are copied
''' from Pubblicazione into BaseDirectory\Controlli. The controls log goes where FenviRioErr reads
''' it, BaseDirectory &amp; "Temp\LogVal.xml": the test host's BaseDirectory has no trailing
''' separator, so there that is a folder beside BaseDirectory.
''' </summary>
Public Class Phase3Tests

    Private Shared ReadOnly Base As String = AppDomain.CurrentDomain.BaseDirectory
    Private Shared ReadOnly LogVal As String = Base & "Temp\LogVal.xml"
    Private Shared ReadOnly Repo As String = CercaRepo()

    Public Sub New()
        For Each cartella As String In {"XML", "XSLT"}
            Dim dest As String = IO.Path.Combine(Base, "Controlli", cartella)
            IO.Directory.CreateDirectory(dest)
            For Each f As String In IO.Directory.GetFiles(IO.Path.Combine(Repo, "Pubblicazione", cartella))
                IO.File.Copy(f, IO.Path.Combine(dest, IO.Path.GetFileName(f)), True)
            Next
        Next
        IO.Directory.CreateDirectory(Base & "Temp")
        IO.Directory.CreateDirectory(IO.Path.Combine(Base, "GestErr"))
    End Sub

    Private Shared Function CercaRepo() As String
        Dim d As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not IO.File.Exists(IO.Path.Combine(d.FullName, "LANDERIO.slnx"))
            d = d.Parent
        End While
        Return d.FullName
    End Function

    ''' <summary>Runs a published stylesheet through Validatore.Transform, as Main does.</summary>
    Private Shared Sub Trasforma(ByVal xslt As String, ByVal input As String, ByVal output As String)
        Dim sw As New IO.StreamWriter(output, False, System.Text.Encoding.UTF8)
        Dim tr As New Validatore.Transform(IO.Path.Combine(Base, "Controlli", "XSLT", xslt))
        Try
            Assert.True(tr.TransformXML(input, sw))
        Finally
            sw.Close()
        End Try
    End Sub

    Private Shared Function Dati(ByVal nome As String) As String
        Return IO.Path.Combine(Repo, "tests", "data", nome)
    End Function

    ''' <summary>Controls on a sample: writes Temp\LogVal.xml and returns its Errore elements.</summary>
    Private Shared Function Controlla(ByVal nome As String) As Xml.XmlNodeList
        Trasforma("EMens.xslt", Dati(nome), LogVal)
        Dim doc As New Xml.XmlDocument
        doc.Load(LogVal)
        Return doc.SelectNodes("*//Errore")
    End Function

    <Fact>
    Public Sub Controlli_FileConErroriNoti_DannoGliErroriAttesiConLaGravita()
        Dim errori As Xml.XmlNodeList = Controlla("tuttoerrato_CC.xml")
        Dim trovati As New List(Of String)
        For Each e As Xml.XmlNode In errori
            trovati.Add(e.Attributes("contesto").Value & ":" & e.Attributes("gravita").Value)
        Next
        trovati.Sort()
        Assert.Equal(New String() {"Azienda:3", "Collaboratore:3", "DatiMittente:3",
            "DenunciaIndividuale:1", "DenunciaIndividuale:1", "DenunciaIndividuale:3",
            "DenunciaIndividuale:3", "DenunciaIndividuale:3", "ListaDenunceIndividuali:3",
            "ListaDenunceIndividuali:3"}, trovati.ToArray())
        ' The worker's keys, in the order FenviRioErr walks them, then the message.
        Dim cf As Xml.XmlNode = errori(0).OwnerDocument.SelectSingleNode("*//Errore[contains(messaggio, 'RSSMRA80A01H501X')]")
        Dim chiavi As New List(Of String)
        For Each c As Xml.XmlNode In cf.SelectNodes("*")
            chiavi.Add(c.Name & "=" & If(c.Attributes("valore") Is Nothing, "", c.Attributes("valore").Value & ":") & c.InnerText)
        Next
        Assert.Equal(New String() {"chiave=AnnoMeseDenuncia:2005-03", "chiave=CFAzienda:09876543217",
            "chiave=Matricola:2345678904", "chiave=CFLavoratore:RSSMRA80A01H501X", "chiave=Qualifica:1",
            "chiave=TipoContribuzione:11", "messaggio=Codice fiscale del lavoratore errato: RSSMRA80A01H501X"}, chiavi.ToArray())

        Assert.Equal(0, Controlla("pulito_CC.xml").Count)
        Dim possibili As Xml.XmlNodeList = Controlla("possibili_CC.xml")
        Assert.Equal(2, possibili.Count)
        Assert.Equal(0, possibili(0).OwnerDocument.SelectNodes("*//Errore[@gravita != '1']").Count)
    End Sub

    ''' <summary>
    ''' Phase 3 as Main runs it when the controls cannot run (their stylesheet is missing): the
    ''' phase ends in red and Esci and Continua take input again.
    ''' </summary>
    <Fact>
    Public Sub Fase3_ControlliNonEseguiti_FaseInRossoConEsciEContinua()
        Dim frm As New SOLTEVO.Main
        Imposta(frm, "NomefileCC", Dati("pulito_CC.xml"))
        Imposta(frm, "NomefileLOG", LogVal)
        Imposta(frm, "NomefileXSL_Local", IO.Path.Combine(Base, "Controlli", "XSLT", "Manca.xslt"))
        Esegui(frm, "Elaborazione", "3")
        Assert.True(frm.Controls.Find("btnEsci", True)(0).Enabled)
        Assert.True(frm.Controls.Find("btnContinua", True)(0).Enabled)
        Assert.Equal(": presenti errori nel file.", frm.Controls.Find("lblControllo", True)(0).Text)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub LogControlli_MostraGliErrori_ConGravita1SoloIPossibili()
        Controlla("tuttoerrato_CC.xml")
        Dim xsl As New Xml.Xsl.XslTransform()
        xsl.Load(IO.Path.Combine(Base, "Controlli", "XSLT", "LogControlli.xslt"))
        Dim tutti As New IO.StringWriter
        xsl.Transform(New Xml.XPath.XPathDocument(LogVal), Nothing, tutti, Nothing)
        Dim args As New Xml.Xsl.XsltArgumentList
        args.AddParam("gravita", "", "1")
        Dim grav1 As New IO.StringWriter
        xsl.Transform(New Xml.XPath.XPathDocument(LogVal), args, grav1, Nothing)
        Assert.Contains("Matricola errata: 1234567890", tutti.ToString)
        Assert.Equal(11, Text.RegularExpressions.Regex.Matches(tutti.ToString, "<tr>").Count)
        Assert.DoesNotContain("Matricola errata", grav1.ToString)
        Assert.Contains("Settimane fuori dal mese di denuncia 2005-03: 9", grav1.ToString)
        Assert.Equal(3, Text.RegularExpressions.Regex.Matches(grav1.ToString, "<tr>").Count)
    End Sub

    <Fact>
    Public Sub Split_ParteEsattaSoloElementiCorretti_ParteErrataStato1()
        Controlla("grave_CC.xml")
        Dim esatto As String = IO.Path.Combine(Base, "GestErr", "grave_CC_Esatto.xml")
        Dim errato As String = IO.Path.Combine(Base, "GestErr", "grave_CC_Errato.xml")
        Trasforma("EMens_NoERR.xslt", Dati("grave_CC.xml"), esatto)
        Trasforma("EMens_SiERR.xslt", Dati("grave_CC.xml"), errato)

        Dim ok As New TorviLor.LocalEMENS(esatto)
        Assert.Equal(0, ok.DatiMittente.Stato)
        Dim lavoratori As New List(Of String)
        For Each az As TorviLor.Azienda In ok.ListaAziende
            For Each lista As TorviLor.ListaDenunceIndividuali In az.ListeDenunceIndividuali
                For Each d As TorviLor.DenunciaIndividuale In lista
                    lavoratori.Add(az.CFAzienda & "/" & lista.Matricola & "/" & d.CFLavoratore)
                Next
            Next
        Next
        Assert.Equal(New String() {"12345678903/1234567860/RSSMRA80A01H501U", "09876543217/2345678904/VRDGPP70C15L219C"}, lavoratori.ToArray())

        Dim ko As New TorviLor.LocalEMENS(errato)
        Assert.Equal(1, ko.ListaAziende.Count)
        Dim alfa As TorviLor.Azienda = ko.ListaAziende(0)
        Assert.Equal(0, alfa.Stato)
        Dim listaKO As TorviLor.ListaDenunceIndividuali = alfa.ListeDenunceIndividuali(0)
        Assert.Equal(0, listaKO.Stato)
        Assert.Equal(1, listaKO.Count)
        Assert.Equal("RSSMRA80A01H501X", CType(listaKO(0), TorviLor.DenunciaIndividuale).CFLavoratore)
        Assert.Equal(1, CType(listaKO(0), TorviLor.DenunciaIndividuale).Stato)
    End Sub

    <Fact>
    Public Sub Split_ErroreDelMittente_NessunaAziendaEsatta_ErratiMarcatiAOgniLivello()
        Controlla("tuttoerrato_CC.xml")
        Dim esatto As String = IO.Path.Combine(Base, "GestErr", "tuttoerrato_CC_Esatto.xml")
        Dim errato As String = IO.Path.Combine(Base, "GestErr", "tuttoerrato_CC_Errato.xml")
        Trasforma("EMens_NoERR.xslt", Dati("tuttoerrato_CC.xml"), esatto)
        Trasforma("EMens_SiERR.xslt", Dati("tuttoerrato_CC.xml"), errato)
        Assert.Equal(0, New TorviLor.LocalEMENS(esatto).ListaAziende.Count)

        Dim doc As New Xml.XmlDocument
        doc.Load(errato)
        Dim marcati As New List(Of String)
        For Each n As Xml.XmlNode In doc.SelectNodes("//*[@Stato='1']")
            marcati.Add(n.Name & ":" & n.SelectSingleNode("CFMittente|CFAzienda|Matricola|CFLavoratore|CFCollaboratore").InnerText)
        Next
        Assert.Equal(New String() {"DatiMittente:02468135798", "Azienda:12345678901", "ListaDenunceIndividuali:1234567890",
            "ListaDenunceIndividuali:2345678904", "DenunciaIndividuale:RSSMRA80A01H501X", "DenunciaIndividuale:BNCLRA85M41F205C",
            "Collaboratore:GLLLCU90T10H501X"}, marcati.ToArray())
        ' Everything is in the wrong part, marked or not.
        Assert.Equal(4, doc.SelectNodes("//DenunciaIndividuale").Count)
    End Sub

    ''' <summary>Gest on the wrong part of a file whose sender is wrong, with a correct part that
    ''' cannot be read: the sender shows among the wrong data only.</summary>
    <Fact>
    Public Sub Gest_MittenteErrato_SoloTraIDatiErrati()
        Controlla("tuttoerrato_CC.xml")
        Dim errato As String = IO.Path.Combine(Base, "GestErr", "gest_Errato.xml")
        Trasforma("EMens_SiERR.xslt", Dati("tuttoerrato_CC.xml"), errato)
        Dim g As New SOLTEVO.Gest, visibili As String = ""
        Assert.True(Rispondi(g, Sub()
                                    For Each nome As String In {"lblMittOK", "lblMittEsatto", "lblMittKO"}
                                        visibili &= nome & "=" & g.Controls.Find(nome, True)(0).Visible & ";"
                                    Next
                                    CType(g.Controls.Find("btnEsc", True)(0), Button).PerformClick()
                                End Sub, Sub() g.Display(errato, IO.Path.Combine(Base, "GestErr", "assente.xml"), LogVal, "tuttoerrato.xml")))
        Assert.Equal("lblMittOK=False;lblMittEsatto=False;lblMittKO=True;", visibili)
    End Sub

    ''' <summary>GestCC: deleting the third of the codes 2B 3A 2B saves 2B 3A; a save that fails
    ''' is not taken for done, so the dialog does not go on.</summary>
    <Fact>
    Public Sub GestCC_EliminaUnCodice_ESalvataggioFallito()
        Dim cc As String = CopiaConCodici()
        Assert.True(ModificaCC(cc, Sub(gc)
                                       Clicca(gc.Controls.Find("CA2", True)(0))
                                       CType(gc.Controls.Find("btnElimina", True)(0), Button).PerformClick()
                                   End Sub))
        Dim carContr = CType(New TorviLor.LocalEMENS(cc).ListaAziende(0).ListeDenunceIndividuali(0), TorviLor.ListaDenunceIndividuali).CaratteristicheContributive
        Assert.Equal("2B3A", carContr.StringaCA)

        cc = CopiaConCodici()
        Assert.False(ModificaCC(cc, Sub(gc) IO.Directory.Delete(IO.Path.GetDirectoryName(cc), True)))
    End Sub

    ''' <summary>A clean sample whose first list has the codes 2B 3A 2B, in a folder of its own.</summary>
    Private Shared Function CopiaConCodici() As String
        Dim cc As String = IO.Path.Combine(Base, "GestCC", Guid.NewGuid().ToString("N"), "cc_CC.xml")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(cc))
        IO.File.WriteAllText(cc, IO.File.ReadAllText(Dati("pulito_CC.xml")).Replace("<CA>3A</CA>", "<CA>2B</CA><CA>3A</CA><CA>2B</CA>"))
        Return cc
    End Function

    ''' <summary>Opens GestCC on the file, picks the first row, runs modifica, saves with OK and goes
    ''' on with Continua; returns Continua. The clicks run after the timer's tick, so that it can
    ''' close a message they show; an error they raise closes the dialog and fails the test.</summary>
    Private Shared Function ModificaCC(ByVal cc As String, ByVal modifica As Action(Of SOLTEVO.GestCC)) As Boolean
        Dim gc As New SOLTEVO.GestCC, errore As Exception = Nothing
        Assert.True(Rispondi(gc, Sub() gc.BeginInvoke(Sub()
                                                          Try
                                                              Dim lista As ListView = gc.Controls.Find("list", True)(0)
                                                              lista.Items(0).Selected = True
                                                              Clicca(lista)
                                                              modifica(gc)
                                                              CType(gc.Controls.Find("btnOkCC", True)(0), Button).PerformClick()
                                                              CType(gc.Controls.Find("btnContinua", True)(0), Button).PerformClick()
                                                          Catch ex As Exception
                                                              errore = ex
                                                              gc.Close()
                                                          End Try
                                                      End Sub), Sub() gc.Display(cc)))
        Assert.Null(errore)
        Return gc.Continua
    End Function

    <Fact>
    Public Sub FenviRioErr_RisponePerOgniLivelloDelLog()
        Controlla("tuttoerrato_CC.xml")
        Dim err As New FENVIRIOERR.FenviRioErr
        Dim am As String = "2005-03"
        Assert.True(err.EsistonoErrori())
        Assert.True(err.EsisteErroreMittente())
        ' A sender error counts for every company only when checking for the correct part (0).
        Assert.True(err.EsisteErroreAzienda(0, am, "09876543217"))
        Assert.False(err.EsisteErroreAzienda(1, am, "09876543217"))
        Assert.True(err.EsisteErroreAzienda(1, am, "12345678901"))
        Assert.True(err.EsisteErroreListaDenunceIndividuali(1, am, "09876543217", "1234567890"))
        Assert.False(err.EsisteErroreListaDenunceIndividuali(1, am, "09876543217", "3456789048"))
        ' A worker with no error of its own is wrong through its list (0) but not by itself (1).
        Assert.True(err.EsisteErroreDen(0, am, "09876543217", "1234567890", "VRDGPP70C15L219C", "1", "10"))
        Assert.False(err.EsisteErroreDen(1, am, "09876543217", "1234567890", "VRDGPP70C15L219C", "1", "10"))
        Assert.True(err.EsisteErroreDen(1, am, "09876543217", "3456789048", "BNCLRA85M41F205C", "2", "11"))
        Assert.True(err.EsisteErroreColl(1, am, "09876543217", "00100", "058091", "GLLLCU90T10H501X", "01", "10"))
        Assert.True(err.EsistonoErroriSuAzienda(am, "09876543217"))
        Assert.False(err.EsistonoErroriSuAzienda(am, "12345678901"))

        ' Several errors of each kind: no key of an earlier Errore stands in for one that a later
        ' Errore lacks or has not yet given, so each answer is False.
        IO.File.Copy(Dati("LogPiuErrori.xml"), LogVal, True)
        Assert.False(err.EsisteErroreAzienda(1, "2005-02", "12345678901"))
        Assert.False(err.EsisteErroreListaDenunceIndividuali(1, am, "12345678901", "1234567890"))
        Assert.False(err.EsisteErroreDen(1, am, "09876543217", "1234567890", "BNCLRA85M41F205C", "1", "10"))
        Assert.False(err.EsistonoErroriDen(am, "12345678901", "1234567890"))
        Assert.False(err.EsistonoErroriSuListaDenunceIndividuali(am, "12345678901", "1234567890"))
        Assert.False(err.EsisteErroreColl(1, am, "09876543217", "00100", "058091", "RSSMRA80A01H501U", "02", "10"))
        ' A collaborator without Aliquota is not the one whose error gives Aliquota last.
        Assert.False(err.EsisteErroreColl(1, am, "09876543217", "00100", "058091", "GLLLCU90T10H501X", "01", ""))
        Assert.False(err.EsistonoErroriColl(am, "12345678901", "00100", "058091"))
        Assert.False(err.EsisteErroreListaCollaboratori(1, am, "12345678901", "00100", "058091"))
        Assert.False(err.EsistonoErroriSuListaCollaboratori(am, "12345678901", "00100", "058091"))

        Controlla("pulito_CC.xml")
        Assert.False(err.EsistonoErrori())
        Assert.False(err.EsisteErroreAzienda(0, am, "12345678903"))
        IO.File.Delete(LogVal)
        Assert.False(err.EsistonoErrori())
    End Sub

    <Fact>
    Public Sub CodiceFiscaleEsatto_PersonaOmocodiceAzienda_EMatricolaEsatta()
        Dim ext As New FENVIRIO.FENVIRIO
        Assert.Equal("RSSMRA80A01H501U", ext.CodiceFiscaleEsatto("rssmra80a01h501u"))
        Assert.Equal("", ext.CodiceFiscaleEsatto("RSSMRA80A01H501X"))
        Assert.Equal("RSSMRA80A01H50MM", ext.CodiceFiscaleEsatto("RSSMRA80A01H50MM"))
        ' A letter that no omocode uses in a digit position.
        Assert.Equal("", ext.CodiceFiscaleEsatto("RSSMRA80A01H50AV"))
        Assert.Equal("12345678903", ext.CodiceFiscaleEsatto("12345678903"))
        Assert.Equal("", ext.CodiceFiscaleEsatto("12345678901"))
        Assert.Equal("", ext.CodiceFiscaleEsatto("RSSMRA80A01"))
        ' Born this year: the birth date is in this year, not a hundred years before.
        Dim cf As New INPSTOOLS.CodiceFiscale
        For Each c As Char In "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
            cf.Codice_Fiscale = "RSSMRA" & Format(Now, "yy") & "A01H501" & c
            If cf.Esatto Then Exit For
        Next
        Assert.Equal(New Date(Now.Year, 1, 1), cf.DataNascita)

        Assert.Equal("1234567860", ext.MatricolaEsatta("1234567860"))
        Assert.Equal("", ext.MatricolaEsatta("1234567890"))
        Assert.Equal("", ext.MatricolaEsatta("9912345678"))
        Assert.Equal("", ext.MatricolaEsatta("123456786"))
    End Sub

    <Fact>
    Public Sub Settimane_DelMese_ConAssunzioneECessazione()
        Dim ext As New FENVIRIO.FENVIRIO
        ' March 2005 spans weeks 10 to 14 (weeks start on Sunday, week 1 holds 1 January).
        Assert.True(ext.SettimanaMese(10, "2005-03"))
        Assert.True(ext.SettimanaMese(14, "2005-03"))
        Assert.False(ext.SettimanaMese(9, "2005-03"))
        Assert.False(ext.SettimanaMese(15, "2005-03"))
        ' Hired on the 15th: weeks 12 to 14; dismissed on the 10th: weeks 10 and 11.
        Assert.False(ext.SettimanaMeseConAss(11, "2005-03", 15))
        Assert.True(ext.SettimanaMeseConAss(12, "2005-03", 15))
        Assert.True(ext.SettimanaMeseConCess(11, "2005-03", 10))
        Assert.False(ext.SettimanaMeseConCess(12, "2005-03", 10))
        Assert.True(ext.SettimanaMeseConAssCess(12, "2005-03", 8, 16))
        Assert.False(ext.SettimanaMeseConAssCess(13, "2005-03", 8, 16))
        ' One instance: a home worker's check after a month check still counts from the job start
        ' (20 Dec 2004: weeks 52, 53 and 1 to 6 of 2005).
        Dim gs As New FENVIRIO.GestoreSettimane
        Assert.True(gs.SettimanaMese(10, "2005-03"))
        Assert.True(gs.SettimanaLavoratoriDomicilio(52, "2004-12-20", "2005-01"))
    End Sub

    <Fact>
    Public Sub Compatibilita_QualificheTipoContribuzioneTipoLavoratore_ECodiciCA()
        Dim ext As New FENVIRIO.FENVIRIO
        Assert.True(ext.CompatibilitaQualTC("1", "F", "10"))
        Assert.True(ext.CompatibilitaQualTC("1", "F", "00"))
        Assert.False(ext.CompatibilitaQualTC("1", "F", "11"))
        Assert.True(ext.CompatibilitaQualTC("2", "P", "11"))
        ' A part-time "3" also needs a part-time row for the same contribution type.
        Assert.True(ext.CompatibilitaQualTC("3", "P", "11"))
        Assert.True(ext.IncompatibilitaQual3TC("S", "11", "2005-03"))
        Assert.False(ext.IncompatibilitaQual3TC("S", "10", "2005-03"))
        Assert.True(ext.CompatibilitaTipoLav("A", "2005-03", "111013A", "2", "P", "11"))
        Assert.False(ext.CompatibilitaTipoLav("A", "2005-03", "40101", "2", "P", "11"))
        Assert.False(ext.CompatibilitaTipoLav("A", "2005-03", "11101", "2", "P", "11"))
        Assert.True(ext.CompatibilitaTipoLav("1", "2005-03", "40101", "1", "F", "10"))
        Assert.False(ext.CompatibilitaTipoLav("Z", "2005-03", "11101", "1", "F", "10"))
        ' One instance: a part-time "3" does not make a later full-time pair need a part-time row.
        Dim gc As New FENVIRIO.GestoreControlli
        Assert.True(gc.Compatibile("3", "P", "11"))
        Assert.True(gc.Compatibile("1", "F", "10"))
        ' The Object overload takes a node set or a result tree fragment from a transform, or a
        ' plain string.
        Dim xsl As New Xml.Xsl.XslTransform
        xsl.Load(New Xml.XmlTextReader(New IO.StringReader("<xsl:stylesheet version='1.0' " & _
            "xmlns:xsl='http://www.w3.org/1999/XSL/Transform' xmlns:ext='urn:LANDERIOExtObjects'><xsl:output method='text'/><xsl:template match='/'>" & _
            "<xsl:variable name='cc'><xsl:value-of select='*/CaratteristicheContributive'/></xsl:variable>" & _
            "<xsl:value-of select=""concat(ext:CompatibilitaTipoLav1('A', '2005-03', */CaratteristicheContributive, '2', 'P', '11'), " & _
            "ext:CompatibilitaTipoLav1('A', '2005-03', $cc, '2', 'P', '11'))""/></xsl:template></xsl:stylesheet>")))
        Dim args As New Xml.Xsl.XsltArgumentList
        args.AddExtensionObject("urn:LANDERIOExtObjects", ext)
        Dim esito As New IO.StringWriter
        xsl.Transform(New Xml.XPath.XPathDocument(New IO.StringReader("<Lista><CaratteristicheContributive>" & _
            "<CSC>11101</CSC><CA>3A</CA></CaratteristicheContributive></Lista>")), args, esito, Nothing)
        Assert.Equal("truetrue", esito.ToString())
        Assert.True(ext.CompatibilitaTipoLav1("A", "2005-03", "111013A", "2", "P", "11"))

        ' GestCC's list of authorisation codes: the expired one is left out.
        Dim codici As New List(Of String)
        For Each c As TorviLor.DataItem In New TorviLor.ValoriCodificati("CA", "2005-03")
            codici.Add(c.Cod)
        Next
        Assert.Equal(New String() {"2B", "3A", "5J"}, codici.ToArray())
    End Sub

End Class
