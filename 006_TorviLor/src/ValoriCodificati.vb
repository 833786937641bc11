Imports System.Configuration
Imports System.Xml

''' <summary>
''' Holds the code/description pairs read from one coded-value XML file as DataItem entries. Because
''' the class is itself the ArrayList, callers iterate or bind the instance directly.
''' </summary>
Public Class ValoriCodificati
    Inherits ArrayList
    ''' <summary>
    ''' Starts as the "ValoriCodificati" app setting, or an empty string when the setting is
    ''' missing, since &amp; "" turns Nothing into "". The parameterized constructor replaces it
    ''' with a full file path. DescrizioneValore appends a name and ".xml" to whatever it holds.
    ''' </summary>
    Private StrConn As String = ConfigurationSettings.AppSettings("ValoriCodificati") & ""

    ''' <summary>
    ''' Leaves the list empty and StrConn at the configured value, which is the prefix
    ''' DescrizioneValore builds its file path from.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Picks the XML file and the type name from CodTipo, matched case-insensitively through
    ''' ToUpper, then fills the list at once. AnnoMese is a year-month text such as "2005-03", and
    ''' only the Aliquota, CSC and CA readings use it to filter by validity.
    ''' </summary>
    Public Sub New(ByVal CodTipo As String, Optional ByVal AnnoMese As String = "")
        Dim percorso As String = System.AppDomain.CurrentDomain.BaseDirectory
        ' The folder prefix ends with a backslash, so each case only has to append a bare file
        ' name.
        StrConn = IO.Path.Combine(percorso, "Controlli\XML\")
        Dim sTipo As String

        ' Example: "aliquota" becomes "ALIQUOTA", which gives sTipo "Aliquota" and the path
        ' <base>\Controlli\XML\Aliquota.xml.
        Select Case CodTipo.ToUpper
            Case "SEDEINPS"
                sTipo = "SedeLANDERIO"
                StrConn = StrConn & "SediLanderio.xml"
            Case "QUALIFICA1"
                sTipo = "Qualifica1"
                StrConn = StrConn & "Qualifica1.xml"
            Case "QUALIFICA2"
                sTipo = "Qualifica2"
                StrConn = StrConn & "Qualifica2.xml"
            Case "QUALIFICA3"
                sTipo = "Qualifica3"
                StrConn = StrConn & "Qualifica3.xml"
            Case "TIPOCONTRIBUZIONE"
                sTipo = "TipoContribuzione"
                StrConn = StrConn & "TipoContribuzione.xml"
            Case "CODICECONTRATTO"
                sTipo = "CodiceContratto"
                StrConn = StrConn & "CodiceContratto.xml"
            Case "TIPOLAVORATORE"
                sTipo = "TipoLavoratore"
                StrConn = StrConn & "TipoLavoratore.xml"
            Case "TIPOASSUNZIONE"
                sTipo = "TipoAssunzione"
                StrConn = StrConn & "TipoAssunzione.xml"
            Case "TIPOCESSAZIONE"
                sTipo = "TipoCessazione"
                StrConn = StrConn & "TipoCessazione.xml"
            Case "CODICEEVENTO"
                sTipo = "CodiceEvento"
                StrConn = StrConn & "CodiceEvento.xml"
            Case "TIPOCOPERTURA"
                sTipo = "TipoCopertura"
                StrConn = StrConn & "TipoCopertura.xml"
            Case "PARTITA"
                sTipo = "Partita"
                StrConn = StrConn & "Partita.xml"
            Case "TIPOCONTRIBUZIONEESTERO"
                sTipo = "TipoContribuzioneEstero"
                StrConn = StrConn & "TipoContribuzioneEstero.xml"
            Case "TIPO"
                sTipo = "Tipo"
                StrConn = StrConn & "Tipo.xml"
            Case "TABANF"
                sTipo = "TabANF"
                StrConn = StrConn & "TabANF.xml"
            Case "CLASSEANF"
                sTipo = "ClasseANF"
                StrConn = StrConn & "ClasseANF.xml"
            Case "TIPOLAVORATORECIG"
                sTipo = "TipoLavoratoreCIG"
                StrConn = StrConn & "TipoLavoratoreCIG.xml"
            Case "CODICEEVENTOCIG"
                sTipo = "CodiceEventoCIG"
                StrConn = StrConn & "CodiceEventoCIG.xml"
            Case "TIPOCOPERTURACIG"
                sTipo = "TipoCoperturaCIG"
                StrConn = StrConn & "TipoCoperturaCIG.xml"
            Case "TIPORAPPORTO"
                sTipo = "TipoRapporto"
                StrConn = StrConn & "TipoRapporto.xml"
            Case "CODICEATTIVITA"
                sTipo = "CodiceAttivita"
                StrConn = StrConn & "CodiceAttivita.xml"
            Case "ALIQUOTA"
                sTipo = "Aliquota"
                StrConn = StrConn & "Aliquota.xml"
            Case "ALTRAASS"
                sTipo = "AltraAss"
                StrConn = StrConn & "AltraAss.xml"
            Case "TIPOAGEVOLAZIONE"
                sTipo = "TipoAgevolazione"
                StrConn = StrConn & "TipoAgevolazione.xml"
            Case "CODCALAMITA"
                sTipo = "CodCalamita"
                StrConn = StrConn & "CodCalamita.xml"
            Case "CODCERTIFICAZIONE"
                sTipo = "CodCertificazione"
                StrConn = StrConn & "CodCertificazione.xml"
            Case "CODICECONTRATTO"
                sTipo = "CodContratto"
                StrConn = StrConn & "CodiceContratto.xml"
            ' In the CSC and CA files the dates are written as day/month/year, so CaricaValori
            ' reads them in their own branch that converts the dates first.
            Case "CSC"
                sTipo = "CSC"
                StrConn = StrConn & "CSC.xml"
            Case "CA"
                sTipo = "CA"
                StrConn = StrConn & "CA.xml"
        End Select
        ' The list is filled during construction. Errors raised while selecting or walking nodes
        ' are caught and ignored inside CaricaValori, so the list then keeps only the items added
        ' before the error.
        CaricaValori(sTipo, AnnoMese)
    End Sub

    ''' <summary>
    ''' Reads allowed values from an XSD instead of a data file. It takes the first xs:include
    ''' schemaLocation in the schema named by the "SchemaValidazione" setting and resolves it
    ''' against that setting's folder. It then collects every enumeration value of the element whose
    ''' name is sTipo.
    ''' </summary>
    Private Function CaricaValori_OLD(ByVal sTipo As String) As Boolean

        Dim xpFile As New XPath.XPathDocument(ConfigurationSettings.AppSettings("SchemaValidazione") & "")
        Dim xpNav As XPath.XPathNavigator
        Dim xpExpr As XPath.XPathExpression
        Dim xpIter As XPath.XPathNodeIterator
        Dim schemaIncluso As String = ""
        Dim schemaValidazione As String
        xpNav = xpFile.CreateNavigator()
        ' Only the first include found is used, because the iterator is advanced just once.
        xpExpr = xpNav.Compile("*//xs:include/@schemaLocation")
        Dim nt As Xml.NameTable = New Xml.NameTable
        Dim nsMgr As Xml.XmlNamespaceManager = New Xml.XmlNamespaceManager(nt)
        ' The "xs" prefix in the expression resolves only through this namespace manager, and
        ' SetContext attaches it to the compiled expression.
        nsMgr.AddNamespace("xs", "http://www.w3.org/2001/XMLSchema")
        xpExpr.SetContext(nsMgr)
        xpIter = xpNav.Select(xpExpr)
        If Not xpIter Is Nothing Then
            If xpIter.Count > 0 Then
                xpIter.MoveNext()
                schemaIncluso = xpIter.Current.Value
            End If
        End If
        schemaValidazione = ConfigurationSettings.AppSettings("SchemaValidazione") & ""
        'Popola l'array con il file xml specifico
        Dim mypath As String = schemaValidazione.Substring(0, schemaValidazione.LastIndexOf("/") + 1)
        xpFile = New XPath.XPathDocument(mypath & schemaIncluso)
        xpNav = xpFile.CreateNavigator()

        xpExpr = xpNav.Compile("*//xs:element[@name='" & sTipo & "']/xs:simpleType/xs:restriction/xs:enumeration")
        nt = New Xml.NameTable
        nsMgr = New Xml.XmlNamespaceManager(nt)
        nsMgr.AddNamespace("xs", "http://www.w3.org/2001/XMLSchema")
        xpExpr.SetContext(nsMgr)
        Try
            xpIter = xpNav.Select(xpExpr)
        Catch ex As Exception

        End Try
        Dim val As String
        If Not xpIter Is Nothing Then
            With xpIter
                If .Count > 0 Then
                    While .MoveNext
                        val = .Current.GetAttribute("value", "")
                        ' For SedeLANDERIO only 4-character values are kept. In both branches the code
                        ' and the description are the same enumeration value.
                        If sTipo = "SedeLANDERIO" Then
                            If val.Length = 4 Then
                                Add(New DataItem(val, val))
                            End If
                        Else
                            Add(New DataItem(val, val))
                        End If


                    End While
                End If
            End With
        End If

    End Function
    ''' <summary>
    ''' Walks every Elemento in the StrConn file and adds one DataItem per accepted element. The
    ''' sTipo branch decides which child names give the code and the description, and whether date
    ''' filtering applies. Children are visited with MoveToFirstChild and then MoveToNext, so name
    ''' matching starts at the second child. Only the dated branches read the first child, as the
    ''' start date.
    ''' </summary>
    Private Function CaricaValori(ByVal sTipo As String, ByVal sAnnoMese As String) As Boolean
        Dim percorsoFile As New Xml.XPath.XPathDocument(StrConn)
        Dim codiceSede As String

        Dim navigatore As Xml.XPath.XPathNavigator
        Dim espressione As XPath.XPathExpression
        Dim iteratore As XPath.XPathNodeIterator
        Dim DescrValue As String = ""
        Dim val, val1, val2 As String
        Dim Abilita As Boolean

        navigatore = percorsoFile.CreateNavigator()
        ' Appending the month's last day turns "2005-03" into "2005-03-31" and "2005-04" into
        ' "2005-04-30". Plain string comparison against yyyy-mm-dd dates then tests validity
        ' for the month. With an empty AnnoMese, no element with a non-empty start date passes the
        ' <= test in Aliquota, and none passes in CSC/CA.
        If sAnnoMese <> "" Then
            sAnnoMese = sAnnoMese & "-" & Date.DaysInMonth(CInt(Mid(sAnnoMese, 1, 4)), CInt(Mid(sAnnoMese, 6, 2)))
        End If
        ' Selects Elemento nodes at any depth below the document element.
        espressione = navigatore.Compile("*//Elemento")
        Try
            iteratore = navigatore.Select(espressione)
            If Not iteratore Is Nothing Then
                With iteratore
                    If .Count > 0 Then
                        Select Case sTipo
                            Case "SedeLANDERIO"
                                While .MoveNext
                                    ' For offices, the Cod4 child becomes the code and the Agenzia
                                    ' child the description.
                                    .Current.MoveToFirstChild()
                                    While .Current.MoveToNext()
                                        val = .Current.Name
                                        Select Case val
                                            Case "Cod4"
                                                codiceSede = .Current.Value
                                            Case "Agenzia"
                                                DescrValue = .Current.Value
                                        End Select
                                    End While
                                    Add(New DataItem(codiceSede, DescrValue))
                                    ' The child walk moved the iterator's current navigator. This
                                    ' puts it back on the Elemento before the next MoveNext.
                                    .Current.MoveToParent()
                                End While
                            Case "Aliquota"
                                While .MoveNext
                                    Abilita = True
                                    .Current.MoveToFirstChild()
                                    ' The first child is the start date in yyyy-mm-dd form. An
                                    ' element starting after the month's end is skipped entirely:
                                    ' "2005-04-01" > "2005-03-31", so it is not added.
                                    If .Current.Value <= sAnnoMese Then

                                        While .Current.MoveToNext()
                                            val = .Current.Name
                                            If val = "Al" Then
                                                ' An end date before the last day of the month
                                                ' excludes the element. For example "2005-03-15" <
                                                ' "2005-03-31" drops it, while "2005-03-31" keeps
                                                ' it. Exit While stops reading the remaining
                                                ' children.
                                                If .Current.Value < sAnnoMese Then
                                                    Abilita = False 'Esclude la scadenza 
                                                    Exit While
                                                End If
                                            ElseIf val = "Cod" Then
                                                codiceSede = .Current.Value
                                            ElseIf val = "Descr" Then
                                                DescrValue = .Current.Value
                                            End If
                                        End While
                                        ' The code and the description are added only if no end
                                        ' date rejected the element during the walk.
                                        If Abilita Then Add(New DataItem(codiceSede, DescrValue))
                                    End If
                                    .Current.MoveToParent()
                                End While
                            Case "CSC", "CA"
                                While .MoveNext
                                    Abilita = True
                                    .Current.MoveToFirstChild()
                                    val1 = .Current.Value
                                    ' Mid is 1-based, so "15/03/2005" becomes "2005" & "-" & "03"
                                    ' & "-" & "15" = "2005-03-15", which can be compared with
                                    ' sAnnoMese.
                                    val2 = Mid(val1, 7, 4) & "-" & Mid(val1, 4, 2) & "-" & Mid(val1, 1, 2)
                                    If val2 <= sAnnoMese Then

                                        While .Current.MoveToNext()
                                            val = .Current.Name
                                            If val = "Al" Then
                                                val1 = .Current.Value
                                                ' The end date is converted the same way, and the
                                                ' same rule applies as for Aliquota: ending before
                                                ' the month's last day excludes the element.
                                                val2 = Mid(val1, 7, 4) & "-" & Mid(val1, 4, 2) & "-" & Mid(val1, 1, 2)
                                                If val2 < sAnnoMese Then
                                                    Abilita = False 'Esclude la scadenza 
                                                    Exit While
                                                End If
                                            ElseIf val = "Cod" Then
                                                codiceSede = .Current.Value
                                            ElseIf val = "Descr" Then
                                                DescrValue = .Current.Value
                                            End If
                                        End While
                                        If Abilita Then Add(New DataItem(codiceSede, DescrValue))
                                    End If
                                    .Current.MoveToParent()
                                End While
                            Case Else
                                ' The general case takes the code from Cod and builds the
                                ' description as "code - text". An empty Descr stays empty,
                                ' without the code prefix.
                                While .MoveNext
                                    .Current.MoveToFirstChild()

                                    While .Current.MoveToNext()
                                        val = .Current.Name
                                        If val = "Cod" Then
                                            codiceSede = .Current.Value
                                        ElseIf val = "Descr" Then
                                            If .Current.Value <> "" Then
                                                ' Long texts are cut to 50 characters. Code "A1"
                                                ' with a 60-character text gives "A1 - " plus the
                                                ' first 50 characters plus " ...".
                                                If Len(.Current.Value) > 50 Then
                                                    DescrValue = codiceSede & " - " & Left(.Current.Value, 50) & " ..."
                                                Else
                                                    DescrValue = codiceSede & " - " & .Current.Value
                                                End If
                                            Else
                                                DescrValue = .Current.Value
                                            End If
                                        End If
                                    End While

                                    Add(New DataItem(codiceSede, DescrValue))
                                    .Current.MoveToParent()
                                End While
                        End Select
                    End If

                End With
            End If
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Opens the file named StrConn, then the trimmed Nome, then ".xml", and returns the Descr text
    ''' of the Elemento whose Cod matches. If several elements match, the last one read wins. If
    ''' none matches, the function returns Nothing, the default for an unassigned String function.
    ''' StrConn must end with a path separator for the concatenation to name a file inside that
    ''' folder.
    ''' </summary>
    Public Function DescrizioneValore(ByVal Nome As String, ByVal cod As String) As String
        Dim percorsoFile As New Xml.XPath.XPathDocument(StrConn & Nome.Trim & ".xml")

        Dim navigatore As Xml.XPath.XPathNavigator
        Dim espressione As XPath.XPathExpression
        Dim iteratore As XPath.XPathNodeIterator
        Dim val As String
        Dim Abilita As Boolean

        navigatore = percorsoFile.CreateNavigator()

        ' The predicate compares each Cod child's string value with the trimmed code, so the match
        ' is exact and case-sensitive.
        espressione = navigatore.Compile("*//Elemento[Cod = '" & cod.Trim & "']")
        Try
            iteratore = navigatore.Select(espressione)
            If Not iteratore Is Nothing Then
                With iteratore
                    If .Count > 0 Then
                        While .MoveNext
                            Abilita = True
                            .Current.MoveToFirstChild()

                            ' As in CaricaValori, the walk begins after the first child, so Descr
                            ' is found only when it is not the first child.
                            While .Current.MoveToNext()
                                val = .Current.Name
                                If val = "Descr" Then
                                    DescrizioneValore = .Current.Value
                                End If
                            End While
                        End While
                    End If

                End With
            End If
        Catch ex As Exception

        End Try

    End Function
End Class
''' <summary>
''' An immutable code/description pair. Values are set once in the constructor and exposed only
''' through the read-only Cod and Descr properties.
''' </summary>
Public Class DataItem
    Private m_cod As String = ""
    Private m_descr As String = ""
    ''' <summary>
    ''' Stores the arguments as given. Null arguments replace the "" defaults of the fields.
    ''' </summary>
    Public Sub New(ByVal Cod As String, ByVal Descr As String)
        m_cod = Cod
        m_descr = Descr
    End Sub
    Public ReadOnly Property Cod() As String
        Get
            Cod = m_cod
        End Get
    End Property
    Public ReadOnly Property Descr() As String
        Get
            Descr = m_descr
        End Get
    End Property
End Class
