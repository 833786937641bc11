Imports FENVIRIO
Imports FENVIRIOERR
''' <summary>
''' Validates one XML document per call against the schema loaded in the constructor. It writes an
''' XML report to a writer the caller supplies, and raises events at the start, on each error and at
''' the end. The context fields below hold the identifiers of the record being read, so that each
''' error can be tagged with them.
''' </summary>
Public Class Validatore
    Implements IDisposable
    ''' <summary>
    ''' Raised with an empty file name. The flag is True when at least one schema error was
    ''' reported.
    ''' </summary>
    Event TerminataValidazione(ByVal filename As String, ByVal datafine As Date, ByVal presentierrori As Boolean)
    Event TrovatoErrore(ByVal msgerr As String)
    Event IniziataValidazione(ByVal filename As String, ByVal datainizio As Date)
    Private txtreader As Xml.XmlTextReader = Nothing
    Private txtwriter As Xml.XmlTextWriter = Nothing
    ''' <summary>
    ''' Stays True until the first schema error. ValidationCallBack uses the change from True to
    ''' False to open the Errori element exactly once, and Validazione returns this value.
    ''' </summary>
    Private m_success As Boolean = True
    ''' <summary>
    ''' Schema set built once in the constructor and attached to every validating reader. It is set
    ''' to Nothing if loading fails.
    ''' </summary>
    Private xsc As New Xml.Schema.XmlSchemaCollection
    ''' <summary>
    ''' These identifier fields are filled from text nodes and copied as attributes onto each Errore
    ''' element. They are not cleared between runs, only by the container tags handled in
    ''' Validazione.
    ''' </summary>
    Private Matricola As String = ""
    Private AnnoMese As String = ""
    Private CFAzienda As String = ""
    Private CFLavoratore As String = ""
    Private CFCollaboratore As String = ""
    ''' <summary>
    ''' Each flag flips on both the start tag and the end tag of the element with the matching name;
    ''' an empty element such as &lt;Matricola /&gt;, which has no end tag, leaves it as it is. It is
    ''' therefore True only while the reader is inside that element, so the element's text node goes
    ''' to the matching field.
    ''' </summary>
    Private swMatricola As Boolean = False
    Private swAnnoMese As Boolean = False
    Private swCFAzienda As Boolean = False
    Private swCFLavoratore As Boolean = False
    Private swCFCollaboratore As Boolean = False
    Private swListaCollaboratori As Boolean = False
    ''' <summary>
    ''' Text of the last text or whitespace node read. The callback appends it to the message,
    ''' because a content error is reported while reading the node that follows that text.
    ''' </summary>
    Private ValoreErrato As String = ""

    ''' <summary>
    ''' Written as NomeFile in the report. Only the file-name overload of Validate sets it.
    ''' </summary>
    Private m_Nomefile As String

    ''' <summary>
    ''' The namespace argument is Nothing, so the schema is added under the target namespace it
    ''' declares itself.
    ''' </summary>
    Public Sub New(ByVal XSDName As String)
        Try
            'costruisci la collezione degli schema da validare
            'passando null il parametro per lo schema passato name è indifferente

            xsc.Add(vbNullString, XSDName)
        Catch
            '' classe non inizializzata. è stato generato un errore 
            xsc = Nothing
            ''In fase di generazione dell'eccezione tutte le variabili istanziate 
            ''vengono poste a Nothing ... la classe è stata inizializzata ...
            ''per rilevare inizializzazione negativa forzo scrivoner a nothing
            txtwriter = Nothing
            GC.SuppressFinalize(Me)
            '' lancio errore ...
            With Err
                ' Rethrows the original error number, source and description, so the caller sees
                ' why the schema could not be loaded.
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With
        End Try
    End Sub

    ''' <summary>
    ''' The writer receives the report, and the reader opened here is the one Validazione wraps.
    ''' </summary>
    Public Function Validate(ByVal filename As String, ByRef writer As Xml.XmlTextWriter) As Boolean
        'salva a livello di classe lo scrivoner in uso
        txtwriter = writer
        txtreader = New Xml.XmlTextReader(filename)
        m_Nomefile = filename
        Return Validazione()

    End Function

    ''' <summary>
    ''' The stream must be seekable, since it is rewound to the start before reading. NomeFile keeps
    ''' whatever an earlier file-name call stored, or stays empty on a new instance.
    ''' </summary>
    Public Function Validate(ByVal streamfile As IO.Stream, ByRef writer As Xml.XmlTextWriter) As Boolean

        Try

            txtwriter = writer

            streamfile.Seek(0, IO.SeekOrigin.Begin)

            txtreader = New Xml.XmlTextReader(streamfile)

            Validate = Validazione()

            ' Flushes so the report reaches the writer's target before returning.
            txtwriter.Flush()

        Catch ex As Exception
            ' Rethrows with "Validate-->" prefixed to the source, which together with the prefix
            ' Validazione adds builds a call path.
            Err.Raise(Err.Number, "Validate-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        Finally

        End Try


    End Function
    ''' <summary>
    ''' Called by the validating reader for every schema error, inside vr.Read(), before the loop
    ''' body in Validazione sees the node. It opens Errori on the first error, shortens the message
    ''' and writes one Errore element tagged with the current identifiers.
    ''' </summary>
    Public Sub ValidationCallBack(ByVal sender As Object, ByVal args As Xml.Schema.ValidationEventArgs)
        Dim riga As Integer, colonna As Integer, pospunto As Integer
        ' Warnings, such as an element the schema leaves free, are not faults.
        If args.Severity = Xml.Schema.XmlSeverityType.Warning Then Exit Sub
        ''se ancora nessun errore scrive la lime '<Errori>'
        If (m_success = True) Then
            If (Not IsNothing(txtwriter)) Then
                With txtwriter
                    .WriteStartElement("Errori")
                End With
            End If
        End If
        m_success = False 'è presente errore grave
        Dim msgerr As String = args.Message
        ' The position is the line and column the exception carries; they stay 0 without one.
        If Not args.Exception Is Nothing Then
            riga = args.Exception.LineNumber
            colonna = args.Exception.LinePosition
        End If

        ' The message is cut just after the period before ". Error" (or ".  Error"), which drops
        ' the location text: "Invalid value. Error at ..." becomes "Invalid value.". With neither
        ' marker, pospunto is the last index and the whole message is kept.
        pospunto = msgerr.IndexOf(". Error")
        If pospunto = -1 Then pospunto = msgerr.IndexOf(".  Error")
        If pospunto = -1 Then pospunto = msgerr.Length - 1
        msgerr = msgerr.Substring(0, pospunto + 1)
        '' gestione nuova xsd
        ValoreErrato = ValoreErrato.Replace(vbCrLf, "").Trim
        If ValoreErrato <> "" Then
            msgerr = msgerr & " Valore errato: " & ValoreErrato
        End If

        ''deve generare evento TrovatoErrore
        RaiseEvent TrovatoErrore(msgerr)

        ' Identifier attributes are written only when non-empty. riga and pos are always written,
        ' as 0 when unknown.
        If (Not IsNothing(txtwriter)) Then
            With txtwriter
                .WriteStartElement("Errore")
                If AnnoMese <> "" Then .WriteAttributeString("AnnoMeseDenuncia", AnnoMese)
                If CFAzienda <> "" Then .WriteAttributeString("CFAzienda", CFAzienda)
                If Matricola <> "" Then .WriteAttributeString("Matricola", Matricola)
                If CFLavoratore <> "" Then .WriteAttributeString("CFLavoratore", CFLavoratore)
                If CFCollaboratore <> "" Then .WriteAttributeString("CFCollaboratore", CFCollaboratore)
                .WriteAttributeString("riga", riga.ToString)
                .WriteAttributeString("pos", colonna.ToString)
                .WriteString(msgerr)
                .WriteEndElement()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Runs the schema check over txtreader, which Validate must set first along with txtwriter. It
    ''' writes the report as Elaborazione holding NomeFile, Inizio, an Errori block only when errors
    ''' occurred, and Fine. Returns True when no schema error was reported.
    ''' </summary>
    Private Function Validazione() As Boolean

        Dim vr As Xml.XmlValidatingReader = Nothing, DataInizioElab As Date, ex As Exception

        Try
            vr = New Xml.XmlValidatingReader(txtreader)
            ' Attaches the schemas built in the constructor; ValidationType Schema selects XSD
            ' validation.
            vr.Schemas.Add(xsc)
            vr.ValidationType = Xml.ValidationType.Schema
            DataInizioElab = Date.Now
            'lancia evento di inizio validazione
            RaiseEvent IniziataValidazione("", DataInizioElab)

            'deve scrivere l'inizio del file
            If (Not IsNothing(txtwriter)) Then
                With txtwriter
                    .WriteStartDocument()
                    .WriteStartElement("Elaborazione")
                    '' inserita la scrittura del nome del file
                    .WriteElementString("NomeFile", m_Nomefile)
                    'inizio
                    .WriteElementString("Inizio", Format(DataInizioElab, "yyyy-MM-ddTHH:mm:ss"))
                End With
            End If
            'presuppone che non ci siano errori
            m_success = True

            AddHandler vr.ValidationEventHandler, AddressOf ValidationCallBack

            'dopo che ha letto tutto voglio sapere se tutto ok
            While (vr.Read())
                ' Text and whitespace nodes have an empty Name. Their value is kept for the
                ' callback, and any other node clears it.
                If vr.Name = "" Then
                    ValoreErrato = vr.Value
                Else
                    ValoreErrato = ""
                End If
                Select Case vr.Name
                ' Both the start and the end tag of a container clear the identifiers below its
                ' level. Azienda clears all of them. ListaDenunceIndividuali and
                ' ListaCollaboratori keep the company and period. DenunciaIndividuale and
                ' Collaboratore clear only their own tax code.
                Case "Azienda"
                    AnnoMese = ""
                    CFAzienda = ""
                    Matricola = ""
                    CFLavoratore = ""
                    CFCollaboratore = ""
                Case "ListaDenunceIndividuali"
                    Matricola = ""
                    CFLavoratore = ""
                    CFCollaboratore = ""
                Case "DenunciaIndividuale"
                    CFLavoratore = ""
                Case "ListaCollaboratori"
                    Matricola = ""
                    CFLavoratore = ""
                    CFCollaboratore = ""
                Case "Collaboratore"
                    CFCollaboratore = ""
                Case "CFAzienda"
                    If Not vr.IsEmptyElement Then swCFAzienda = Not swCFAzienda
                Case "AnnoMeseDenuncia"
                    If Not vr.IsEmptyElement Then swAnnoMese = Not swAnnoMese
                Case "Matricola"
                    If Not vr.IsEmptyElement Then swMatricola = Not swMatricola
                Case "CFLavoratore"
                    If Not vr.IsEmptyElement Then swCFLavoratore = Not swCFLavoratore
                Case "CFCollaboratore"
                    If Not vr.IsEmptyElement Then swCFCollaboratore = Not swCFCollaboratore
                ' A text node's value goes to the first field whose flag is on, checked in this
                ' order. For example, with only swMatricola on, the text becomes Matricola.
                Case ""
                    If swAnnoMese Then
                        AnnoMese = vr.Value
                    ElseIf swCFAzienda Then
                        CFAzienda = vr.Value
                    ElseIf swMatricola Then
                        Matricola = vr.Value
                    ElseIf swCFLavoratore Then
                        CFLavoratore = vr.Value
                    ElseIf swCFCollaboratore Then
                        CFCollaboratore = vr.Value
                    End If
                End Select

            End While

            ' Reused to hold the end timestamp.
            DataInizioElab = Date.Now

            'lancia evento di fine validazione
            RaiseEvent TerminataValidazione("", DataInizioElab, Not m_success)
            If (Not IsNothing(txtwriter)) Then
                With txtwriter
                    ' Closes Errori, which the callback opened on the first error, before writing
                    ' Fine. The following WriteEndElement closes Elaborazione.
                    If (Not m_success) Then .WriteEndElement()
                    .WriteElementString("Fine", Format(DataInizioElab, "yyyy-MM-ddTHH:mm:ss"))
                    .WriteEndElement()
                    .WriteEndDocument()
                End With
            End If
        Catch ex
            ' Rethrows with "Validazione-->" prefixed to the source.
            Err.Raise(Err.Number, "Validazione-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        Finally
            ' Runs on success and on error alike, so the validating reader is always closed.
            If Not vr Is Nothing Then
                vr.Close()
            End If

        End Try
        Return m_success
    End Function
    ''' <summary>
    ''' Closes the writer handed to Validate as well as the reader, so the caller must not use that
    ''' writer after Dispose.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        xsc = Nothing
        If Not txtwriter Is Nothing Then txtwriter.Close()
        If Not txtreader Is Nothing Then txtreader.Close()
        GC.SuppressFinalize(Me)
    End Sub
  
End Class
