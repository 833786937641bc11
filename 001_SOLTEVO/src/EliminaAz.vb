''' <summary>
''' Dialog that lists positions lacking contributory data and lets the user drop them. Display loads
''' the file into m_Dati, fills the list, and runs Elaborabile as a dry run; btOK_Click then repeats
''' the same removals on m_Dati and saves. The caller reads Continua once Display returns.
''' </summary>
Public Class EliminaAz

    ''' <summary>
    ''' Outcome read through Continua. Elaborabile, btOK_Click and btnEsc1_Click all write it, so it
    ''' holds the value from whichever ran last.
    ''' </summary>
    Private bContinua As Boolean
    Private m_nomeFileCC As String
    ''' <summary>
    ''' Working copy of the declaration file that is changed by btOK_Click and then saved.
    ''' Elaborabile never touches it.
    ''' </summary>
    Private m_Dati As TorviLor.LocalEMENS
    Private [Iterator] As System.Xml.XPath.XPathNodeIterator

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The form is shown modelessly first so that lblCaricamento stays visible while data loads. It
    ''' is then hidden, because ShowDialog raises an exception on a form that is already visible.
    ''' </summary>
    Public Sub Display(ByVal NomeFileCC As String)
        Me.Cursor = Cursors.WaitCursor
        Me.Show()
        m_nomeFileCC = NomeFileCC
        ' Creo l'oggetto Dati
        m_Dati = New TorviLor.LocalEMENS(m_nomeFileCC)
        TextBox1.Text = vbCrLf & " ATTENZIONE!  " & vbCrLf & vbCrLf
        TextBox1.Text &= "Per le Posizioni DM elencate NON si è potuto procedere al prelievo " & vbCrLf
        TextBox1.Text &= "delle caratteristiche contributive dagli archivi centrali dell'LANDERIO." & vbCrLf

        If Not m_Dati Is Nothing Then
            ' Must run before Elaborabile, which reads its keys from the rows this method adds to
            ' list.
            CaricaListeDenLav()
            ' The continue button is offered only when the dry run shows that removal succeeds and
            ' at least one company remains.
            If Elaborabile() Then
                TextBox1.Text &= "E' possibile continuare l'elaborazione escludendo tali Posizioni DM" & vbCrLf
                TextBox1.Text &= "dal file in esame."
                btOK.Visible = True
            Else
                btOK.Visible = False
            End If
            TextBox1.Visible = True
            list.Visible = True
            btnEsc1.Visible = True
            lblCaricamento.Visible = False
            Me.Hide()
            ' Under Mono a form whose window was already shown gets no input as a modal dialog,
            ' so its window is made anew.
            Me.RecreateHandle()
            Me.Cursor = Cursors.Default
            ' Blocks until one of the buttons closes the form.
            Me.ShowDialog()
        Else
            MsgBox("Impossibile proseguire con l'eleborazione")
            Me.Close()
        End If
    End Sub
    ReadOnly Property Continua() As Boolean
        Get
            Continua = bContinua
        End Get
    End Property

    Private Sub btnEsc1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsc1.Click
        bContinua = False
        Me.Close()
    End Sub

    Private Sub EliminaAz_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        Dim bOk As Boolean
        Dim strAnnoMese As String
        Dim strContributivo As String
        Dim strMatricola As String
        Dim strProgressivo As String
        Dim I As Integer
        Dim strmsg As String
        Dim ArrayValori() As String
        Dim objAzienda As TorviLor.Azienda
        Dim strValore As String
        Dim listaAziende As Object = m_Dati.ListaAziende
        bOk = False
        ' The key is always the last column, chiaveList, which has zero width, so the user never
        ' sees it.
        Dim ColonnaChiave As Integer = list.Columns.Count - 1

        bContinua = True
        For I = 0 To list.Items.Count - 1
            strValore = list.Items(I).SubItems(ColonnaChiave).Text
            ' Key layout is CFAzienda,AnnoMeseDenuncia,Matricola,index. For example, "C1,P1,M7,3"
            ' gives strContributivo "C1", strAnnoMese "P1" and strMatricola "M7".
            ArrayValori = Split(strValore, ",")
            strContributivo = ArrayValori(0).ToString
            strAnnoMese = ArrayValori(1).ToString
            strMatricola = ArrayValori(2).ToString
            strProgressivo = ArrayValori(3).ToString
            ' Every company with the same period and fiscal code drops its individual lists for
            ' that matricola. The first failure stops both loops, which leaves bContinua False.
            For Each objAzienda In listaAziende
                If strAnnoMese = objAzienda.AnnoMeseDenuncia And strContributivo = objAzienda.CFAzienda Then
                    bContinua = objAzienda.EliminaListaDenunceindividuali(strMatricola)
                    If Not bContinua Then Exit For
                End If
            Next
            If Not bContinua Then Exit For

        Next I

        If bContinua Then
            ' Second pass, run only after every individual removal succeeded: it removes parent
            ' companies that those removals left empty, passing the whole split key.
            For I = 0 To list.Items.Count - 1
                strValore = list.Items(I).SubItems(ColonnaChiave).Text
                ArrayValori = Split(strValore, ",")
                strContributivo = ArrayValori(0).ToString
                bContinua = m_Dati.EliminaAziendaMadreVuota(ArrayValori)
                If Not bContinua Then Exit For
            Next I
        End If
        If bContinua Then
            ' If removal would leave no company at all, the file is not saved and the user is told
            ' processing cannot continue.
            If m_Dati.ListaAziende.Count > 0 Then
                bContinua = True
            Else
                bContinua = False
            End If
        End If
        If bContinua Then
            ' Saving is the last step, so the file on disk changes only when every earlier step
            ' returned True.
            bContinua = m_Dati.UpdateCC(m_nomeFileCC)
        End If
        If Not bContinua Then
            strmsg = "L'eliminazione delle Posizione DM "
            strmsg &= "non consentirebbe la continuazione dell'elaborazione del file."
            MsgBox(strmsg, MsgBoxStyle.Critical)
        End If
        ' The dialog closes both on success and on failure; the caller learns which one happened
        ' through Continua.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Dry run of btOK_Click's removal steps on a separate LocalEMENS loaded from the same file, so
    ''' neither m_Dati nor the file is changed. It returns True only if every removal succeeds and a
    ''' company remains.
    ''' </summary>
    Private Function Elaborabile() As Boolean
        Dim bOk As Boolean = False
        Dim strAnnoMese As String
        Dim strContributivo As String
        Dim strMatricola As String
        Dim strProgressivo As String
        Dim I As Integer
        Dim ArrayValori() As String
        Dim objAzienda As TorviLor.Azienda
        Dim strValore As String
        Dim objLEmens As TorviLor.LocalEMENS
        Dim listaAziende As System.Collections.ArrayList
        Dim ColonnaChiave As Integer
        ColonnaChiave = list.Columns.Count - 1

        objLEmens = New TorviLor.LocalEMENS(m_nomeFileCC)
        listaAziende = objLEmens.ListaAziende
        bContinua = True
        For I = 0 To list.Items.Count - 1
            strValore = list.Items(I).SubItems(ColonnaChiave).Text
            ArrayValori = Split(strValore, ",")
            strContributivo = ArrayValori(0).ToString
            strAnnoMese = ArrayValori(1).ToString
            strMatricola = ArrayValori(2).ToString
            strProgressivo = ArrayValori(3).ToString
            For Each objAzienda In listaAziende
                If strAnnoMese = objAzienda.AnnoMeseDenuncia And strContributivo = objAzienda.CFAzienda Then
                    bContinua = objAzienda.EliminaListaDenunceindividuali(strMatricola)
                    If Not bContinua Then Exit For
                End If
            Next
            If Not bContinua Then Exit For

        Next I

        If bContinua Then
            For I = 0 To list.Items.Count - 1
                strValore = list.Items(I).SubItems(ColonnaChiave).Text
                ArrayValori = Split(strValore, ",")
                strContributivo = ArrayValori(0).ToString
                bContinua = objLEmens.EliminaAziendaMadreVuota(ArrayValori)
                If Not bContinua Then Exit For
            Next I
        End If
        If bContinua Then
            If objLEmens.ListaAziende.Count > 0 Then
                bContinua = True
            Else
                bContinua = False
            End If
        End If
        Return bContinua
    End Function

#Region "Listview testate non presenti in file xml"
    ''' <summary>
    ''' Rebuilds list from m_Dati. It adds one row for each individual list whose
    ''' CaratteristicheContributive exists but has an empty CSC; entries whose
    ''' CaratteristicheContributive is Nothing are not listed.
    ''' </summary>
    Private Function CaricaListeDenLav()
        Dim strAnnoMese As String
        Dim strAnno As String
        Dim objAzienda As TorviLor.Azienda
        Dim strContributivo As String
        Dim listaAziende As System.Collections.ArrayList
        Dim strMese As String
        Dim I As Integer
        Dim objListView As System.Windows.Forms.ListViewItem()
        Dim objlistItem As System.Windows.Forms.ListViewItem

        list.Visible = False
        If list.Items.Count > 0 Then
            For I = 0 To list.Items.Count - 1
                ' Removing index 0 Count times empties the list, because the remaining items shift
                ' down after each removal.
                list.Items(0).Remove()
            Next
        End If
        '
        listaAziende = m_Dati.ListaAziende
        For Each objAzienda In listaAziende
            strMese = CStr(objAzienda.Mese)
            strAnno = CStr(objAzienda.Anno)
            strAnnoMese = objAzienda.AnnoMeseDenuncia
            strContributivo = objAzienda.CFAzienda
            Dim j As Integer
            For Each obj As TorviLor.ListaDenunceIndividuali In objAzienda.ListeDenunceIndividuali
                With obj
                    If Not .CaratteristicheContributive Is Nothing Then
                        If .CaratteristicheContributive.CSC = "" Then
                            objlistItem = New System.Windows.Forms.ListViewItem(strAnno, 0)
                            objlistItem.SubItems.Add(strMese)
                            objlistItem.SubItems.Add(.Matricola)
                            ' This hidden key is what btOK_Click and Elaborabile split on commas,
                            ' so no field in it may contain a comma.
                            objlistItem.SubItems.Add(strContributivo & "," & strAnnoMese & "," _
                                    & obj.Matricola & "," & j)
                            objListView = New System.Windows.Forms.ListViewItem() {objlistItem}
                            list.Items.AddRange(objListView)
                        End If
                    End If
                End With
                ' j advances for every entry visited, whether or not it was listed, so the fourth
                ' key field is a position among visited entries rather than a row number.
                j = j + 1
            Next
        Next
        list.Visible = True
        list.Refresh()
    End Function
#End Region
End Class
