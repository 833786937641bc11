Imports System.IO
Imports System.Environment

''' <summary>
''' Loads the declaration file given to Display into m_Dati and lists every individual declaration
''' with its CSC and authorization codes. Clicking a row loads that employee's codes into the
''' CA0..CA19 boxes and m_CA, where the user can add, replace or remove codes. btnOkCC writes the
''' result back through UpdateCC, and the Continua property tells the caller whether to go on.
''' </summary>
Public Class GestCC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Data loaded from the file in Display. The lists read it, UpdateCC writes it back, and it is
    ''' disposed when the form is closed or disposed.
    ''' </summary>
    Private m_Dati As TorviLor.LocalEMENS
    ''' <summary>
    ''' Contribution characteristics of the row chosen in list, set by CaricaCC. It is Nothing when
    ''' no row is chosen or the declaration has none. Compila writes the edited CSC and code string
    ''' into it before asking m_Dati to update the file.
    ''' </summary>
    Private m_CarContr As TorviLor.CaratteristicheContributive
    ''' <summary>
    ''' Message assembled in Display that CaricaListeDenLav puts in txtMsg when m_bFileElaborabile
    ''' is False.
    ''' </summary>
    Private msgAssentiCC As String
    ''' <summary>
    ''' Set to True by CaricaListeDenLav when any declaration lacks characteristics or has an empty
    ''' CSC. Once True it stays True for the rest of that load and keeps btnContinua disabled.
    ''' </summary>
    Private m_bAssentiCC As Boolean
    ''' <summary>
    ''' Warning assembled in Display and shown in txtMsg whenever the file can be processed.
    ''' </summary>
    Private msgOkCC As String
    ''' <summary>
    ''' CSC accepted by Controlli_OK, or empty when validation failed. Compila copies it into
    ''' m_CarContr, so Controlli_OK must run first.
    ''' </summary>
    Private m_CSC As String

    ''' <summary>
    ''' Key parts parsed from the hidden column by CaricaCC to find the declaration. ChiaveAnnoMese
    ''' also selects the year-month of the code table loaded in CaricaCA.
    ''' </summary>
    Private ChiaveAnnoMese As String
    Private ChiaveMatricola As String
    Private ChiaveCFAz As String
    ''' <summary>
    ''' Path given to Display, used both to load m_Dati and for every UpdateCC call.
    ''' </summary>
    Private m_nomeFileCC As String
    ''' <summary>
    ''' Value exposed by Continua. It stays False unless btnContinua ends with a successful save or
    ''' with nothing pending.
    ''' </summary>
    Private m_bContinua As Boolean
    ''' <summary>
    ''' btnContinua calls UpdateCC only when this is True. Compila sets it when it writes an edit
    ''' into m_CarContr and resets it to False after a successful save.
    ''' </summary>
    Private m_bDaSalvare As Boolean = False
    ''' <summary>
    ''' Position (0 to 19) of the highlighted code box, with 99 meaning none. btnModifica and
    ''' btnElimina do nothing while it is 99, and ImpostaTxtCA resets it to 99 on every reload.
    ''' </summary>
    Dim m_index As Integer = 99
    ''' <summary>
    ''' Working list of two-character codes for the selected employee, in display order.
    ''' InizializzaGBCC sets it to Nothing, and it is rebuilt from m_StringaCa.
    ''' </summary>
    Private m_CA() As String
    ''' <summary>
    ''' Mode flags set by btnNuova and btnModifica. lstCA_Click reads them to decide between
    ''' appending a code and replacing the one at m_index.
    ''' </summary>
    Private m_bModifica As Boolean
    Private m_bNuovo As Boolean
    ''' <summary>
    ''' Row of list last clicked. CaricaListeDenLav reselects this row after rebuilding the list.
    ''' </summary>
    Private m_Indexlist As Integer
    ''' <summary>
    ''' Codes joined without separators: {"AB","CD"} gives "ABCD". This is the value Compila stores
    ''' as StringaCA, while txtStringaCA shows "AB-CD".
    ''' </summary>
    Private m_StringaCa As String
    ''' <summary>
    ''' Original background of the read-only boxes, captured in Display before any highlighting.
    ''' ReimpostaColori uses it to un-highlight the code boxes.
    ''' </summary>
    Dim myColor
    ''' <summary>
    ''' Starts True and is only ever cleared, by CaricaListeDenLav. While False, btnContinua stays
    ''' hidden and clicks on list are ignored.
    ''' </summary>
    Dim m_bFileElaborabile As Boolean = True


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' The first Show and Refresh paint the form with lblCaricamento visible while the file loads.
    ''' The form is then hidden because ShowDialog raises an exception on a form that is already
    ''' visible. Display returns only after the dialog ends, so the caller reads Continua
    ''' afterwards.
    ''' </summary>
    Public Sub Display(ByVal NomeFileCC As String)

        Me.Show()
        Me.Refresh()
        msgOkCC = " ATTENZIONE: "
        msgOkCC += "se gli errori riscontrati sono riconducibili ad un mancato aggiornamento dell'inquadramento aziendale," + vbNewLine
        msgOkCC += "è possibile modificare provvisoriamente i Codici Autorizzazione. " + vbNewLine
        msgOkCC += "Ciò in attesa che la sede competente aggiorni effettivamente la posizione aziendale. "
        msgAssentiCC = " ATTENZIONE: mancano le caratteristiche contributive di una o più posizioni," + vbNewLine
        msgAssentiCC += "non è possibile proseguire con l'elaborazione del file. "

        m_nomeFileCC = NomeFileCC
        m_Dati = New TorviLor.LocalEMENS(m_nomeFileCC)
        ' Must run before CaricaListeDenLav or any click handler calls ReimpostaColori, otherwise
        ' the boxes would be repainted with an unset colour.
        myColor = txtMatricola.BackColor
        If Not m_Dati Is Nothing Then

            CaricaListeDenLav()
            txtMsg.Visible = True
            list.Visible = True
            gbCC.Visible = True
            lblCaricamento.Visible = False
            btnAnnulla.Visible = True

            ' Checked after CaricaListeDenLav, which is where the flag may be cleared.
            If m_bFileElaborabile Then
                btnContinua.Visible = True
            End If
            Me.Hide()
            ' Under Mono a form whose window was already shown gets no input as a modal dialog,
            ' so its window is made anew.
            Me.RecreateHandle()
            Me.ShowDialog()
        Else
            ' TRATTAMENTO ERRORE
            MsgBox("Impossibile proseguire con l'eleborazione")
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds list from m_Dati with one row per individual declaration across all companies:
    ''' year, month, matricola, CSC, formatted codes and a hidden key. It also recomputes
    ''' m_bAssentiCC, m_bFileElaborabile, the state of btnContinua and the message text. It is
    ''' called from Display and after every save.
    ''' </summary>
    Private Function CaricaListeDenLav()
        ' CARICA NELLE LISTE TUTTE LE DENUNCE INDIVIDUALI ANCHE QUELLE SENZA 
        ' LE CARATTERISTICHE CONTRIBUTIVE 

        list.Visible = False
        ' Cleared on every reload so that, once all CSC values are filled in, btnContinua can
        ' become enabled again.
        m_bAssentiCC = False
        Dim mese As String
        Dim anno As String
        Dim AnnoMeseDen As String
        Dim CF As String
        Dim elemento As Integer
        Dim item As ListViewItem
        Dim CSC As String
        Dim StringaFormtCa As String

        ' Reimposta List
        If list.Items.Count > 0 Then
            ' Removes item 0 once per original item, which empties the list.
            For Indice As Integer = 0 To list.Items.Count - 1
                list.Items(0).Remove()
            Next
        End If

        ' Carica List
        For Each oAz As TorviLor.Azienda In m_Dati.ListaAziende
            mese = CStr(oAz.Mese)
            anno = CStr(oAz.Anno)
            AnnoMeseDen = oAz.AnnoMeseDenuncia
            CF = oAz.CFAzienda

            For Each oDen As TorviLor.ListaDenunceIndividuali In oAz.ListeDenunceIndividuali
                With oDen
                    item = New ListViewItem(anno, 0)
                    item.SubItems.Add(mese)
                    item.SubItems.Add(oDen.Matricola)
                    CSC = ""
                    StringaFormtCa = ""
                    If Not oDen.CaratteristicheContributive Is Nothing Then
                        With oDen.CaratteristicheContributive
                            ' An empty CSC counts the same as missing characteristics.
                            If .CSC = "" Then
                                m_bAssentiCC = True
                            Else
                                CSC = .CSC
                            End If
                            ' The formatted form is taken only when StringaCA is non-empty.
                            ' Otherwise the column stays blank.
                            If .StringaCA <> "" Then
                                StringaFormtCa = .StringaFormattata
                            End If
                        End With
                    Else
                        m_bAssentiCC = True
                    End If

                    ' Because m_bAssentiCC is cumulative, an absence found earlier in any company
                    ' also counts here. The file becomes non-processable once the current company
                    ' has exactly one declaration.
                    If m_bAssentiCC And oAz.ListeDenunceIndividuali.Count = 1 Then
                        m_bFileElaborabile = False
                    End If

                    ' Valori Nascosti
                    item.SubItems.Add(CSC)
                    item.SubItems.Add(StringaFormtCa)
                    ' Hidden key "CF,AnnoMese,Matricola,n" that list_Click splits on commas. n is
                    ' a running counter over all companies starting from 0, since elemento is
                    ' never assigned before use. A comma inside any value would shift the parts.
                    item.SubItems.Add(CF + "," + AnnoMeseDen + "," + oDen.Matricola + "," + CStr(elemento))
                    list.Items.AddRange(New ListViewItem() {item})
                End With
                elemento += 1
            Next

        Next
        ' Reselects the previously clicked row. When the index no longer exists, for example when
        ' the list is empty, the exception is swallowed and nothing is selected.
        Try
            list.Items.Item(m_Indexlist).Selected = True
            list.Items.Item(m_Indexlist).EnsureVisible()
        Catch
            Err.Clear()
        End Try

        list.Visible = True
        list.Refresh()

        ' btnContinua is enabled only when every declaration has a CSC.
        If m_bFileElaborabile Then
            If m_bAssentiCC Then
                btnContinua.Enabled = False
            Else
                btnContinua.Enabled = True
            End If
            txtMsg.Text = msgOkCC
        Else
            txtMsg.Text = msgAssentiCC
        End If

    End Function
    ''' <summary>
    ''' Takes the split key from list_Click. It finds the company whose year-month and CF match,
    ''' then the first declaration with the same matricola, and fills the group box from its
    ''' characteristics. Previous selection state is cleared first, so a failed lookup leaves the
    ''' fields empty.
    ''' </summary>
    Private Function CaricaCC(ByVal chiave As Array) As Boolean

        Dim bOK As Boolean = False
        ChiaveCFAz = ""
        ChiaveAnnoMese = ""
        ChiaveMatricola = ""
        Dim Elemento As String = ""

        txtCSC.Text = ""
        txtMatricola.Text = ""
        txtStringaCA.Text = ""
        m_StringaCa = ""
        m_CarContr = Nothing

        ' Ricava Delle denunce la chiave
        If Not chiave Is Nothing Then
            ' The key must have at least four parts, or indexing throws. Only the first three take
            ' part in the match.
            If chiave.Length > 0 Then
                ChiaveCFAz = chiave(0).ToString
                ChiaveAnnoMese = chiave(1).ToString
                ChiaveMatricola = chiave(2).ToString
                Elemento = chiave(3).ToString
            Else
                Exit Function
            End If

            For Each oAz As TorviLor.Azienda In m_Dati.ListaAziende
                If ChiaveAnnoMese = oAz.AnnoMeseDenuncia And ChiaveCFAz = oAz.CFAzienda Then

                    For Each oDen As TorviLor.ListaDenunceIndividuali In oAz.ListeDenunceIndividuali
                        If ChiaveMatricola = oDen.Matricola Then

                            m_CarContr = oDen.CaratteristicheContributive
                            bOK = True
                            ' Leaves the declaration loop. The check on bOK below then leaves the
                            ' company loop too, so a duplicate matricola is never reached.
                            Exit For
                        End If
                        If bOK Then Exit For
                    Next
                End If
                If bOK Then Exit For
            Next
        End If

        If bOK = True Then
            ' Enabled whenever the declaration is found, even without characteristics. Matricola,
            ' CSC and codes are shown only when the CSC is non-empty.
            btnNuova.Enabled = True
            If Not m_CarContr Is Nothing Then
                If m_CarContr.CSC <> "" Then
                    txtMatricola.Text = ChiaveMatricola
                    txtCSC.Text = m_CarContr.CSC
                    ' Carica stringa codici Autorizzazione
                    ' txtStringaCA and m_StringaCa were cleared above, so ImpostaTxtCA rebuilds
                    ' both from this string.
                    ImpostaTxtCA(m_CarContr.StringaCA)
                End If
            End If

            ' Saving is possible only while a CSC is shown.
            If txtCSC.Text <> "" Then
                btnOkCC.Enabled = True
            Else
                btnOkCC.Enabled = False
            End If
        End If
        Return bOK

    End Function
    ''' <summary>
    ''' Splits appo into two-character codes, storing them in m_CA and the CA0..CA19 boxes. It
    ''' clears all boxes, highlighting and the box selection first. It returns False for strings
    ''' shorter than two characters, leaving the boxes empty.
    ''' </summary>
    Private Function ImpostaTxtCA(ByVal appo As String) As Boolean

        InizializzaGBCC()
        gbCC.Visible = True
        ReimpostaColori()
        m_index = 99

        Dim bCostruisci As Boolean
        ' The joined and dashed strings are rebuilt only when both are empty. Callers that already
        ' set them, like lstCA_Click, do not get the codes appended a second time.
        If txtStringaCA.Text = "" And m_StringaCa = "" Then
            bCostruisci = True
        Else
            bCostruisci = False
        End If

        If appo.Length > 1 Then
            ' Assigning a Double to an Integer rounds to even. Length 4 gives 2 codes, length 5
            ' gives 2.5 rounded to 2 and drops the last character, and length 7 gives 3.5 rounded
            ' to 4, so Substring(6, 2) throws.
            Dim lungStringa As Integer = (appo.Length / 2)
            Dim cont As Integer = 0
            ' InizializzaGBCC has just set m_CA to Nothing, so this creates a fresh array of
            ' lungStringa elements.
            ReDim Preserve m_CA(lungStringa - 1)
            For cont = 0 To lungStringa - 1
                m_CA(cont) = appo.Substring(cont * 2, 2)

                If bCostruisci Then
                    If txtStringaCA.Text = "" Then
                        txtStringaCA.Text = m_CA(cont)
                    Else
                        txtStringaCA.Text += "-" + m_CA(cont)
                    End If
                    m_StringaCa += m_CA(cont)
                End If

                ' Only positions 0 to 19 have a box. Any further codes stay in m_CA and
                ' m_StringaCa but are not displayed.
                Select Case cont

                    Case 0
                        CA0.Text = m_CA(cont).ToString
                    Case 1
                        CA1.Text = m_CA(cont).ToString
                    Case 2
                        CA2.Text = m_CA(cont).ToString
                    Case 3
                        CA3.Text = m_CA(cont).ToString
                    Case 4
                        CA4.Text = m_CA(cont).ToString
                    Case 5
                        CA5.Text = m_CA(cont).ToString
                    Case 6
                        CA6.Text = m_CA(cont).ToString
                    Case 7
                        CA7.Text = m_CA(cont).ToString
                    Case 8
                        CA8.Text = m_CA(cont).ToString
                    Case 9
                        CA9.Text = m_CA(cont).ToString
                    Case 10
                        CA10.Text = m_CA(cont).ToString
                    Case 11
                        CA11.Text = m_CA(cont).ToString
                    Case 12
                        CA12.Text = m_CA(cont).ToString
                    Case 13
                        CA13.Text = m_CA(cont).ToString
                    Case 14
                        CA14.Text = m_CA(cont).ToString
                    Case 15
                        CA15.Text = m_CA(cont).ToString
                    Case 16
                        CA16.Text = m_CA(cont).ToString
                    Case 17
                        CA17.Text = m_CA(cont).ToString
                    Case 18
                        CA18.Text = m_CA(cont).ToString
                    Case 19
                        CA19.Text = m_CA(cont).ToString
                End Select
            Next
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Does nothing when no characteristics are selected. After a successful UpdateCC the group box
    ''' is cleared. btnOkCC then reloads the list so the row shows the saved values. A failed save
    ''' is shown and stays pending, so btnContinua tries it again.
    ''' </summary>
    Private Function Compila()
        If Not m_CarContr Is Nothing Then
            With m_CarContr
                .CSC = m_CSC
                .StringaCA = m_StringaCa
            End With
            m_bDaSalvare = True

            Try
                If m_Dati.UpdateCC(m_nomeFileCC) Then
                    ReimpostaCC()
                    m_bDaSalvare = False
                End If
            Catch
                MsgBox("Impossibile salvare il file: " & Err.Description, MsgBoxStyle.Critical)
            End Try

        End If
    End Function

    ''' <summary>
    ''' Accepts exactly five characters that IsNumeric accepts and that contain no '.' or ','.
    ''' "12345" passes, "1234" fails on length and "1.234" fails on the dot. "-1234" also passes,
    ''' since the sign is allowed by IsNumeric.
    ''' </summary>
    Private Function Controlli_OK() As Boolean
        ' Esegue controlli
        '  verifica che sia numerica 
        ' verifica che abbia lunghezza 5

        Dim bOk As Boolean = False
        m_CSC = ""

        If (txtCSC.Text.Length = 5 And MyIsNumeric(txtCSC.Text)) Then
            bOk = True
            m_CSC = txtCSC.Text
        End If

        Return bOk

    End Function
  
    ''' <summary>
    ''' Called only after a successful save. It leaves m_CarContr and m_index untouched.
    ''' </summary>
    Private Sub ReimpostaCC()

        ' Svuota campi Per caricamento di un nuovo CC
        txtMatricola.Text = ""
        txtCSC.Text = ""
        txtStringaCA.Text = ""
        m_StringaCa = ""

        btnNuova.Enabled = False
        btnElimina.Enabled = False

        btnOkCC.Enabled = False
        InizializzaGBCC()

        ReimpostaColori()

    End Sub
    ''' <summary>
    ''' Empties all twenty code boxes and drops m_CA. Every caller that rebuilds the codes relies on
    ''' this clean state.
    ''' </summary>
    Private Sub InizializzaGBCC()

        CA0.Text = ""

        CA1.Text = ""
        CA2.Text = ""
        CA3.Text = ""
        CA4.Text = ""
        CA5.Text = ""
        CA6.Text = ""

        CA7.Text = ""
        CA8.Text = ""
        CA9.Text = ""

        CA10.Text = ""
        CA11.Text = ""
        CA12.Text = ""
        CA13.Text = ""
        CA14.Text = ""
        CA15.Text = ""
        CA16.Text = ""
        CA17.Text = ""
        CA18.Text = ""
        CA19.Text = ""

        If Not m_CA Is Nothing Then
            m_CA = Nothing
        End If

    End Sub
    ''' <summary>
    ''' IsNumeric accepts decimal and grouping separators, so any '.' or ',' is rejected separately
    ''' whatever the current culture. "2,34" is rejected even where IsNumeric reads it as a number.
    ''' </summary>
    Private Function MyIsNumeric(ByVal Valore) As Boolean

        ' Verifica che l'argomento sia un intero
        ' esempio 2.34 non è intero
        '         2,34 non è intero

        Dim bNum As Boolean = True
        Dim index As Integer

        If IsNumeric(Valore) Then
            index = InStr(Valore, ".")
            If index = 0 Then
                index = InStr(Valore, ",")
                If index > 0 Then
                    bNum = False
                End If
            Else
                bNum = False
            End If
        Else
            bNum = False
        End If

        Return bNum

    End Function

    ''' <summary>
    ''' Reads the hidden key from the last column (index 5) of the selected row and hands its parts
    ''' to CaricaCC. When no row is selected, chiave stays Nothing and CaricaCC only clears the
    ''' fields.
    ''' </summary>
    Private Sub list_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles list.Click
        ' Carica stringa formattata su textbox
        ' Carica stringa in array dei codici autorizzazione

        If m_bFileElaborabile Then
            Dim indice As Integer
            Dim chiave As String()
            Dim strChiave As String = ""
            Dim ColonnaChiave As Integer = list.Columns.Count - 1

            ' Reimposta elementi
            InizializzaGBCC()

            For indice = 0 To list.Items.Count - 1
                If list.Items(indice).Selected Then
                    strChiave = list.Items(indice).SubItems(ColonnaChiave).Text
                    m_Indexlist = indice
                    Exit For
                End If
            Next

            If strChiave <> "" Then
                chiave = Split(strChiave, ",", , CompareMethod.Binary)
            End If

            If CaricaCC(chiave) Then
                Refresh()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Read by the caller after Display returns, to decide whether processing goes on.
    ''' </summary>
    Public ReadOnly Property Continua() As Boolean
        Get
            Return m_bContinua
        End Get
    End Property
    ''' <summary>
    ''' Closing ends the modal dialog, and the Closed handler releases m_Dati.
    ''' </summary>
    Private Sub btnAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnulla.Click
        m_bContinua = False
        Me.Close()
    End Sub
    ''' <summary>
    ''' Saves only when changes are pending. A failed UpdateCC is shown and makes Continua False,
    ''' but the form still closes.
    ''' </summary>
    Private Sub btnContinua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinua.Click

        ' Effettua un UPDATE del file solo se ci sono delle modifiche
        If m_bDaSalvare Then
            Try
                If m_Dati.UpdateCC(m_nomeFileCC) Then
                    m_bContinua = True
                Else
                    m_bContinua = False
                End If
            Catch
                m_bContinua = False
                MsgBox("Impossibile salvare il file: " & Err.Description, MsgBoxStyle.Critical)
            End Try
        Else
            m_bContinua = True
        End If

        Me.Close()

    End Sub
 
    ''' <summary>
    ''' Copies the code column of the clicked row into txtCSC and switches the view back to the main
    ''' list.
    ''' </summary>
    Private Sub lstCSC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstCSC.Click
        For index As Integer = 0 To lstCSC.Items.Count - 1
            If lstCSC.Items(index).Selected Then
                txtCSC.Text = lstCSC.Items(index).SubItems(0).Text
                lstCSC.Visible = False
                lstCA.Visible = False
                list.Visible = True
                Exit For
            End If
        Next
    End Sub

    Private Sub btnNuova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNuova.Click
        ' Marks the next choice in lstCA as an addition, which lstCA_Click appends to the end of
        ' m_CA.
        m_bNuovo = True
        m_bModifica = False
        Call CaricaCA()
    End Sub

    ''' <summary>
    ''' Fills lstCA with the "CA" coded values for ChiaveAnnoMese and shows it in place of list.
    ''' CaricaCC must have set the key first.
    ''' </summary>
    Private Sub CaricaCA()
        Dim chiaveCA As TorviLor.ValoriCodificati = New TorviLor.ValoriCodificati("CA", Me.ChiaveAnnoMese)
        Dim item As ListViewItem
        Dim obj As TorviLor.DataItem
        ' Carica la list
        If lstCA.Items.Count > 0 Then
            For Indice As Integer = 0 To lstCA.Items.Count - 1
                lstCA.Items(0).Remove()
            Next
        End If

        For Each obj In chiaveCA
            With obj
                item = New ListViewItem(.Cod, 0)
                item.SubItems.Add(.Descr)
                lstCA.Items.AddRange(New ListViewItem() {item})
            End With
        Next

        list.Visible = False
        lstCSC.Visible = False
        lstCA.Visible = True
        Me.Refresh()

    End Sub

    Private Sub lstCA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstCA.Click
        Dim index As Integer
        Dim appo As String

        For index = 0 To lstCA.Items.Count - 1
            If lstCA.Items(index).Selected Then
                appo = lstCA.Items(index).SubItems(0).Text
                lstCA.Visible = False
                lstCSC.Visible = False
                list.Visible = True
                Exit For
            End If
        Next

        If m_bNuovo Then
            ' Aggiunge l'elemento scelto nella lista
            If Not m_CA Is Nothing Then
                ' GetLength(0) is the current count, so the new code goes one past the end. With 3
                ' codes, ReDim Preserve m_CA(3) gives 4 elements and the choice lands at index 3.
                index = m_CA.GetLength(0)
            Else
                index = 0
            End If
            ReDim Preserve m_CA(index)
            m_CA(index) = appo


        ElseIf m_bModifica Then
            ' modifica in m_CA all'indice trovato

            If m_index < 99 Then
                index = m_index
                m_CA(index) = appo
            End If
        End If

        ' Rebuilds both strings from m_CA: {"AB","CD"} gives "AB-CD" and "ABCD". ImpostaTxtCA then
        ' refills the boxes without appending again, because both strings are now non-empty.
        m_StringaCa = ""
        txtStringaCA.Text = ""
        For index = 0 To m_CA.Length - 1
            If txtStringaCA.Text = "" Then
                txtStringaCA.Text = m_CA(index).ToString
            Else
                txtStringaCA.Text += "-" + m_CA(index).ToString
            End If
            m_StringaCa += m_CA(index).ToString
        Next
        ImpostaTxtCA(m_StringaCa)

    End Sub

    ''' <summary>
    ''' Unlike the other boxes, CA0 stores its index before checking for text. When CA0 is empty the
    ''' edit buttons stay disabled, so that index is not used.
    ''' </summary>
    Private Sub CA0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA0.Click
        m_index = 0
        ReimpostaColori()
        If CA0.Text <> "" Then
            CA0.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Disables Elimina and Modifica along with un-highlighting the boxes, so a box click must
    ''' re-enable them. m_index is left as it was.
    ''' </summary>
    Private Sub ReimpostaColori()
        btnElimina.Enabled = False
        btnModifica.Enabled = False
        CA0.BackColor = myColor
        CA1.BackColor = myColor
        CA2.BackColor = myColor
        CA3.BackColor = myColor
        CA4.BackColor = myColor
        CA5.BackColor = myColor
        CA6.BackColor = myColor
        CA7.BackColor = myColor
        CA8.BackColor = myColor
        CA9.BackColor = myColor
        CA10.BackColor = myColor
        CA11.BackColor = myColor
        CA12.BackColor = myColor
        CA13.BackColor = myColor
        CA14.BackColor = myColor
        CA15.BackColor = myColor
        CA16.BackColor = myColor
        CA17.BackColor = myColor
        CA18.BackColor = myColor
        CA19.BackColor = myColor

    End Sub

    ''' <summary>
    ''' Same pattern as the other boxes: m_index takes this box's position only when it holds a
    ''' code. Clicking an empty box keeps the old index but leaves the buttons disabled.
    ''' </summary>
    Private Sub CA1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA1.Click
        ReimpostaColori()
        If CA1.Text <> "" Then
            m_index = 1
            CA1.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub

    Private Sub CA10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA10.Click
        ReimpostaColori()
        If CA10.Text <> "" Then
            m_index = 10
            CA10.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub

    Private Sub CA11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA11.Click
        ReimpostaColori()
        If CA11.Text <> "" Then
            m_index = 11
            CA11.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub

    Private Sub CA12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA12.Click
        ReimpostaColori()
        If CA12.Text <> "" Then
            m_index = 12
            CA12.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub

    Private Sub CA13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA13.Click
        ReimpostaColori()
        If CA13.Text <> "" Then
            m_index = 13
            CA13.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub

    Private Sub CA14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA14.Click
        ReimpostaColori()
        If CA14.Text <> "" Then
            m_index = 14
            CA14.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub

    Private Sub CA15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA15.Click
        ReimpostaColori()
        If CA15.Text <> "" Then
            m_index = 15
            CA15.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub

    Private Sub CA16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA16.Click
        ReimpostaColori()
        If CA16.Text <> "" Then
            m_index = 16
            CA16.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub

    Private Sub CA17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA17.Click
        ReimpostaColori()
        If CA17.Text <> "" Then
            m_index = 17
            CA17.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            ' Buttons stay disabled for an empty box, so btnElimina and btnModifica cannot act on
            ' a position without a code.
            btnModifica.Enabled = False
        End If
    End Sub

    Private Sub CA18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA18.Click
        ReimpostaColori()
        If CA18.Text <> "" Then
            m_index = 18
            CA18.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub

    Private Sub CA19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA19.Click
        ReimpostaColori()
        If CA19.Text <> "" Then
            m_index = 19
            CA19.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub

    Private Sub CA2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA2.Click
        ReimpostaColori()
        If CA2.Text <> "" Then
            m_index = 2
            CA2.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub

    Private Sub CA3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA3.Click
        ReimpostaColori()
        If CA3.Text <> "" Then
            m_index = 3
            CA3.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub

    Private Sub CA4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA4.Click
        ReimpostaColori()
        If CA4.Text <> "" Then
            m_index = 4
            CA4.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub

    Private Sub CA5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA5.Click
        ReimpostaColori()
        If CA5.Text <> "" Then
            m_index = 5
            CA5.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub

    Private Sub CA6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA6.Click
        ReimpostaColori()
        If CA6.Text <> "" Then
            m_index = 6
            CA6.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub

    Private Sub CA7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA7.Click
        ReimpostaColori()
        If CA7.Text <> "" Then
            m_index = 7
            CA7.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub

    Private Sub CA8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA8.Click
        ReimpostaColori()
        If CA8.Text <> "" Then
            m_index = 8
            CA8.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub

    Private Sub CA9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA9.Click
        ReimpostaColori()
        If CA9.Text <> "" Then
            m_index = 9
            CA9.BackColor = SystemColors.Window
            btnElimina.Enabled = True
            btnModifica.Enabled = True
        Else
            btnElimina.Enabled = False
            btnModifica.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Replacement needs a highlighted box. The chosen code then overwrites m_CA at m_index in
    ''' lstCA_Click.
    ''' </summary>
    Private Sub btnModifica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModifica.Click
        If m_index <> 99 Then
            m_bNuovo = False
            m_bModifica = True
            Call CaricaCA()
        End If
    End Sub

    ''' <summary>
    ''' Validates the CSC, saves through Compila, then reloads the list, which reselects the last
    ''' clicked row. On validation failure nothing is written.
    ''' </summary>
    Private Sub btnOkCC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOkCC.Click
        Me.Cursor = Cursors.WaitCursor

        If Controlli_OK() Then
            Compila()
            CaricaListeDenLav()
        Else
            ' Imposta messaggio nella maschera di GestioneCC
            MsgBox("Campi non validati")
        End If

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Removes the highlighted code, at its own position, from the joined string, then rebuilds
    ''' the display text and the boxes from it. A code present twice loses only the highlighted
    ''' copy.
    ''' </summary>
    Private Sub btnElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnElimina.Click
        Dim appo As String
        If m_index <> 99 Then
            appo = m_StringaCa.Remove(m_index * 2, 2)
            m_StringaCa = appo
            If appo.Length > 0 Then

                Dim lungStringa As Integer = (m_StringaCa.Length / 2)
                Dim cont As Integer = 0
                ' ImpostaTxtCA below clears m_CA and rebuilds it from m_StringaCa. The displayed
                ' codes therefore follow the string, not this array.
                ReDim m_CA(lungStringa)
                For cont = 0 To lungStringa - 1
                    m_CA(cont) = m_StringaCa.Substring(cont * 2, 2)
                Next

            Else
                ' The last code was removed. ImpostaTxtCA with an empty string returns False and
                ' leaves every box blank.
                m_CA = Nothing
                InizializzaGBCC()

            End If
            ' Both strings emptied: ImpostaTxtCA rebuilds them from appo.
            txtStringaCA.Text = ""
            m_StringaCa = ""
            ImpostaTxtCA(appo)
        End If

    End Sub

    ''' <summary>
    ''' Releases the loaded data when the buttons call Dispose directly.
    ''' </summary>
    Private Sub GestCC_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If Not m_Dati Is Nothing Then
            m_Dati.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Releases the loaded data when the window is closed without using the buttons.
    ''' </summary>
    Private Sub GestCC_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If Not m_Dati Is Nothing Then
            m_Dati.Dispose()
        End If
    End Sub
End Class
