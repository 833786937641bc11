Option Strict Off
Option Explicit On 
Imports System.Xml
Imports System.String

'--------------------------------------------------------------------------------
' classe: DenunciaIndividuale
'-------------------------------------------------------------------------------- 
Public Class DenunciaIndividuale
   Implements IDisposable

#Region "Proprieta"
   ''' <summary>
   ''' Set from the Stato attribute by the XML constructor, or 0 when the attribute is missing;
   ''' Nodo writes it back as the Stato attribute only when conStato is True, so a 0 here is
   ''' still written out as "0".
   ''' </summary>
   Private m_Stato As Integer
   Private m_CFLavoratore As String
   Private m_Cognome As String
   Private m_Nome As String
   Private m_Qualifica1 As String
   Private m_Qualifica2 As String
   Private m_Qualifica3 As String
   Private m_TipoContribuzione As String
   Private m_CodiceComune As String
   Private m_CodiceContratto As String
   ''' <summary>
   ''' Day number of hiring; 0 means none, because the constructor stores 0 for a missing element
   ''' and Nodo writes GiornoAssunzione only when the value is above 0.
   ''' </summary>
   Private m_GiornoAssunzione As Integer
   Private m_TipoAssunzione As String
   Private m_MatricolaProvenienza As String
   Private m_GiornoCessazione As Integer
   Private m_TipoCessazione As String
   ''' <summary>
   ''' DatiRetributivi items in the order their elements appear in the source. The XML
   ''' constructor always creates this list, even when it is empty, while the parameterless
   ''' constructor leaves it Nothing until the RaccDatiRetributivi accessor fills it.
   ''' </summary>
   Private m_RaccDatiRetributivi As ArrayList
   Private m_TabANF As String
   Private m_NumANF As Integer
   Private m_ClasseANF As Integer
   ''' <summary>
   ''' Written under TFR by Nodo: always when the declaration month read from AnnoMese is 2, and
   ''' otherwise only when the value is above 0.
   ''' </summary>
   Private m_TFR As Integer
   Private m_RaccCigPregressa As ArrayList
   ''' <summary>
   ''' Nothing when the source has no MesePrecedente element; only the read-only accessor exposes
   ''' it, and Dispose releases it.
   ''' </summary>
   Private m_MesePrecedente As MesePrecedente

   ''' <summary>
   ''' Set only at the start of Nodo from its AnnoMese argument, and used there alone to decide
   ''' whether TFR is written.
   ''' </summary>
   Private m_AnnoMeseDenuncia As String
   ''' <summary>
   ''' Holds the raw text of the optional Elimina attribute; Nodo writes the attribute back only
   ''' when the text is exactly "S", so any other value read in is dropped on output.
   ''' </summary>
   Private m_NodoEliminazione As String = ""
   ''' <summary>
   ''' Assigned only by the XML constructor when a GestioneTFR element exists, and no property
   ''' sets it, so an object built with the parameterless constructor never writes GestioneTFR.
   ''' </summary>
   Private m_GestioneTFR As GestioneTFR
#End Region

#Region "Costructors"
   ''' <summary>
   ''' Leaves every string Nothing, every number 0 and both collections Nothing. In VB, Nothing
   ''' compares equal to "", so Nodo skips all these fields until they are set, and the two
   ''' collection accessors create their lists with one blank row.
   ''' </summary>
   Public Sub New()
      MyBase.New()
   End Sub
   '-----------------------------------------------------------------------------------------
   ' New del nodo di input con caricamento dati
   '-----------------------------------------------------------------------------------------       
   Public Sub New(ByVal nodoXml As XmlNode)
      Dim col As XmlNodeList
      Dim nodo As XmlNode

      ' Any failure while reading, such as non-numeric text in an integer field or in a nested
      ' type's constructor, ends here and is raised again through Err.
      Try

         With nodoXml
            '    <tnr:DenunciaIndividuale Stato="2">
            nodo = .SelectSingleNode("@Stato")
            ' "@Stato" selects the attribute node, so InnerText is its value; CInt raises on
            ' empty or non-numeric text, for example Stato="" fails while Stato="2" gives 2.
            If Not nodo Is Nothing Then
               m_Stato = CInt(nodo.InnerText)
            Else
               m_Stato = 0
            End If
            '    Attributo opzionale
            nodo = .SelectSingleNode("@Elimina")
            If Not nodo Is Nothing Then
               ' Kept verbatim so Nodo can test it against "S".
               m_NodoEliminazione = nodo.InnerText
            Else
               m_NodoEliminazione = ""
            End If
            '      <tnr:CFLavoratore>
            nodo = .SelectSingleNode("CFLavoratore")
            If Not nodo Is Nothing Then
               ' Each string field follows the same pattern: the element text when the element
               ' exists, otherwise "" so that Nodo leaves the element out.
               m_CFLavoratore = nodo.InnerText
            Else
               m_CFLavoratore = ""
            End If
            '      <tnr:Cognome>
            nodo = .SelectSingleNode("Cognome")
            If Not nodo Is Nothing Then
               m_Cognome = nodo.InnerText
            Else
               m_Cognome = ""
            End If
            '      <tnr:Nome>
            nodo = .SelectSingleNode("Nome")
            If Not nodo Is Nothing Then
               m_Nome = nodo.InnerText
            Else
               m_Nome = ""
            End If
            '      <tnr:Qualifica1>
            nodo = .SelectSingleNode("Qualifica1")
            If Not nodo Is Nothing Then
               m_Qualifica1 = nodo.InnerText
            Else
               m_Qualifica1 = ""
            End If
            '      <tnr:Qualifica2>
            nodo = .SelectSingleNode("Qualifica2")
            If Not nodo Is Nothing Then
               m_Qualifica2 = nodo.InnerText
            Else
               m_Qualifica2 = ""
            End If
            '      <tnr:Qualifica3>
            nodo = .SelectSingleNode("Qualifica3")
            If Not nodo Is Nothing Then
               m_Qualifica3 = nodo.InnerText
            Else
               m_Qualifica3 = ""
            End If
            '      <tnr:TipoContribuzione>
            nodo = .SelectSingleNode("TipoContribuzione")
            If Not nodo Is Nothing Then
               m_TipoContribuzione = nodo.InnerText
            Else
               m_TipoContribuzione = ""
            End If
            '      <tnr:CodiceComune>
            nodo = .SelectSingleNode("CodiceComune")
            If Not nodo Is Nothing Then
               m_CodiceComune = nodo.InnerText
            Else
               m_CodiceComune = ""
            End If
            '      <tnr:CodiceContratto>
            nodo = .SelectSingleNode("CodiceContratto")
            If Not nodo Is Nothing Then
               m_CodiceContratto = nodo.InnerText
            Else
               m_CodiceContratto = ""
            End If
            '      <tnr:Assunzione>
            '         <tnr:GiornoAssunzione>
            nodo = .SelectSingleNode("Assunzione/GiornoAssunzione")
            ' The path looks inside the Assunzione child; when several Assunzione elements
            ' exist, SelectSingleNode takes only the first match in document order.
            If Not nodo Is Nothing Then
               ' CInt raises when the element exists but is empty, so an empty GiornoAssunzione
               ' element fails the whole load instead of giving 0.
               m_GiornoAssunzione = CInt(nodo.InnerText)
            Else
               m_GiornoAssunzione = 0
            End If
            '         <tnr:TipoAssunzione>
            nodo = .SelectSingleNode("Assunzione/TipoAssunzione")
            If Not nodo Is Nothing Then
               m_TipoAssunzione = nodo.InnerText
            Else
               m_TipoAssunzione = ""
            End If

            '         <tnr:MatricolaProvenienza>
            nodo = .SelectSingleNode("Assunzione/MatricolaProvenienza")
            If Not nodo Is Nothing Then
               ' MatricolaProvenienza is read on its own, but Nodo writes it only inside an
               ' Assunzione element, which needs GiornoAssunzione or TipoAssunzione to be set.
               m_MatricolaProvenienza = nodo.InnerText
            Else
               m_MatricolaProvenienza = ""
            End If
            '      </tnr:Assunzione>
            '      <tnr:Cessazione>
            '         <tnr:GiornoCessazione>
            nodo = .SelectSingleNode("Cessazione/GiornoCessazione")
            If Not nodo Is Nothing Then
               m_GiornoCessazione = CInt(nodo.InnerText)
            Else
               m_GiornoCessazione = 0
            End If
            '         <tnr:TipoCessazione>
            nodo = .SelectSingleNode("Cessazione/TipoCessazione")
            If Not nodo Is Nothing Then
               m_TipoCessazione = nodo.InnerText
            Else
               m_TipoCessazione = ""
            End If
            '      </tnr:Cessazione>
            '      <tnr:DatiRetributivi>
            'La enumerazione viene utilizzata per leggere sia i nodi DatiRetributivi che CigPregressa
            col = .SelectNodes("DatiRetributivi")
            m_RaccDatiRetributivi = New ArrayList

            ' For Each reuses nodo as the loop variable, so after the loop nodo no longer holds
            ' the last single-node lookup; the next lookup assigns it again before use.
            For Each nodo In col
               m_RaccDatiRetributivi.Add(New DatiRetributivi(nodo))
            Next
            '         <tnr:TabANF>
            nodo = .SelectSingleNode("ANF/TabANF")
            ' The three ANF values are read separately, so a partial ANF group loads the fields
            ' that are present and defaults the rest.
            If Not nodo Is Nothing Then
               m_TabANF = nodo.InnerText
            Else
               m_TabANF = ""
            End If
            '         <tnr:NumANF>
            nodo = .SelectSingleNode("ANF/NumANF")
            If Not nodo Is Nothing Then
               m_NumANF = CInt(nodo.InnerText)
            Else
               m_NumANF = 0
            End If
            '         <tnr:ClasseANF>
            nodo = .SelectSingleNode("ANF/ClasseANF")
            If Not nodo Is Nothing Then
               m_ClasseANF = CInt(nodo.InnerText)
            Else
               m_ClasseANF = 0
            End If
            '      <tnr:TFR>
            nodo = .SelectSingleNode("TFR")
            If Not nodo Is Nothing Then
               ' A present but non-numeric TFR raises through CInt, while a missing one leaves
               ' 0; both cases still reach Nodo's month test.
               m_TFR = CInt(nodo.InnerText)
            Else
               m_TFR = 0
            End If
            '     <tnr:GestioneTFR>
            nodo = .SelectSingleNode("GestioneTFR")
            ' Without a GestioneTFR element the field keeps its earlier value, which is Nothing
            ' for a new object, and Nodo then skips it.
            If Not nodo Is Nothing Then
               m_GestioneTFR = New GestioneTFR(nodo)
            End If
            '      <tnr:CIGPregressa>
            col = .SelectNodes("CIGPregressa")
            ' Built in the same way as the DatiRetributivi list: one CigPregressa per matching
            ' element, in document order, and an empty list when none match.
            m_RaccCigPregressa = New ArrayList

            For Each nodo In col
               m_RaccCigPregressa.Add(New CigPregressa(nodo))
            Next
            nodo = .SelectSingleNode("MesePrecedente")
            ' Only the first MesePrecedente element is read; its own constructor parses the
            ' content.
            If Not nodo Is Nothing Then
               m_MesePrecedente = New MesePrecedente(nodo)
            Else
               m_MesePrecedente = Nothing
            End If

         End With

      Catch ex As Exception
         ' Raises again with the original number, description and help data, adding
         ' "DenunciaIndividuale: New-->" in front of the source, so callers see a chained
         ' source string such as "DenunciaIndividuale: New-->" followed by the inner source.
         Err.Raise(Err.Number, "DenunciaIndividuale: New-->" & Err.Source(), Err.Description, Err.HelpFile, Err.HelpContext)
      End Try

   End Sub
#End Region

#Region "Accessors Property"

   ''' <summary>
   ''' Returns the list that Nodo serialises and that both indexers search, so changes made
   ''' through it are written out.
   ''' </summary>
   Public ReadOnly Property RaccDatiRetributivi() As ArrayList
      Get
         ' True only after the parameterless constructor or after Dispose; the blank
         ' DatiRetributivi added next is written out by Nodo like any other item once this
         ' accessor has been read.
         If m_RaccDatiRetributivi Is Nothing Then
            m_RaccDatiRetributivi = New ArrayList
            'aggiungo nella prima posizione una riga vuota visualizzabile
            'in caso di inserimento nuova denuncia
            Dim NewRow As New DatiRetributivi
            m_RaccDatiRetributivi.Add(NewRow)
         End If
         Return m_RaccDatiRetributivi
      End Get
   End Property

   ''' <summary>
   ''' Works the same way as RaccDatiRetributivi, with one blank CigPregressa; Nodo reads the
   ''' field directly, so the blank row exists only if this accessor was called first.
   ''' </summary>
   Public ReadOnly Property RaccCigPregressa() As ArrayList
      Get
         If m_RaccCigPregressa Is Nothing Then
            m_RaccCigPregressa = New ArrayList
            'aggiungo nella prima posizione una riga vuota visualizzabile
            'in caso di inserimento nuova denuncia
            Dim NewRow As New CigPregressa
            m_RaccCigPregressa.Add(NewRow)
         End If
         Return m_RaccCigPregressa
      End Get
   End Property

   ''' <summary>
   ''' The plain properties below read and write their fields directly without checks; Nodo
   ''' applies the omit-if-empty rules at write time.
   ''' </summary>
   Property Stato() As Integer
      Get
         Return m_Stato
      End Get
      Set(ByVal Value As Integer)
         m_Stato = Value
      End Set
   End Property

   Property CFLavoratore() As String
      Get
         Return m_CFLavoratore
      End Get
      Set(ByVal Value As String)
         m_CFLavoratore = Value
      End Set
   End Property

   Property Cognome() As String
      Get
         Return m_Cognome
      End Get
      Set(ByVal Value As String)
         m_Cognome = Value
      End Set
   End Property

   Property Nome() As String
      Get
         Return m_Nome
      End Get
      Set(ByVal Value As String)
         m_Nome = Value
      End Set
   End Property
   'LA RICHIAMO PER LA BUSINESS SUL DATAGRID
   ReadOnly Property CognomeNome()
      Get
         ' Joins the two fields with an asterisk, for example Cognome "A" and Nome "B" give
         ' "A*B"; with Option Strict Off the result type is Object.
         Return m_Cognome & "*" & m_Nome
      End Get
   End Property

   Property Qualifica1() As String
      Get
         Return m_Qualifica1
      End Get
      Set(ByVal Value As String)
         m_Qualifica1 = Value
      End Set
   End Property

   Property Qualifica2() As String
      Get
         Return m_Qualifica2
      End Get
      Set(ByVal Value As String)
         m_Qualifica2 = Value
      End Set
   End Property

   Property Qualifica3() As String
      Get
         Return m_Qualifica3
      End Get
      Set(ByVal Value As String)
         m_Qualifica3 = Value
      End Set
   End Property

   Property TipoContribuzione() As String
      Get
         Return m_TipoContribuzione
      End Get
      Set(ByVal Value As String)
         m_TipoContribuzione = Value
      End Set
   End Property

   Property CodiceComune() As String
      Get
         Return m_CodiceComune
      End Get
      Set(ByVal Value As String)
         m_CodiceComune = Value
      End Set
   End Property

   Property CodiceContratto() As String
      Get
         Return m_CodiceContratto
      End Get
      Set(ByVal Value As String)
         m_CodiceContratto = Value
      End Set
   End Property

   Property GiornoAssunzione() As Integer
      Get
         Return m_GiornoAssunzione
      End Get
      Set(ByVal Value As Integer)
         m_GiornoAssunzione = Value
      End Set
   End Property

   Property TipoAssunzione() As String
      Get
         Return m_TipoAssunzione
      End Get
      Set(ByVal Value As String)
         m_TipoAssunzione = Value
      End Set
   End Property

   Property MatricolaProvenienza() As String
      Get
         Return m_MatricolaProvenienza
      End Get
      Set(ByVal Value As String)
         m_MatricolaProvenienza = Value
      End Set
   End Property

   Property GiornoCessazione() As Integer
      Get
         Return m_GiornoCessazione
      End Get
      Set(ByVal Value As Integer)
         m_GiornoCessazione = Value
      End Set
   End Property

   Property TipoCessazione() As String
      Get
         Return m_TipoCessazione
      End Get
      Set(ByVal Value As String)
         m_TipoCessazione = Value
      End Set
   End Property

   Property TabANF() As String
      Get
         Return m_TabANF
      End Get
      Set(ByVal Value As String)
         m_TabANF = Value
      End Set
   End Property

   Property NumANF() As Integer
      Get
         Return m_NumANF
      End Get
      Set(ByVal Value As Integer)
         m_NumANF = Value
      End Set
   End Property

   Property ClasseANF() As Integer
      Get
         Return m_ClasseANF
      End Get
      Set(ByVal Value As Integer)
         m_ClasseANF = Value
      End Set
   End Property

   Property TFR() As Integer
      Get
         Return m_TFR
      End Get
      Set(ByVal Value As Integer)
         m_TFR = Value
      End Set
   End Property

   ''' <summary>
   ''' Read-only: a MesePrecedente can come only from the XML constructor, and callers change its
   ''' content through the returned object.
   ''' </summary>
   ReadOnly Property MesePrecedente() As MesePrecedente
      Get
         Return m_MesePrecedente
      End Get
   End Property


   ''' <summary>
   ''' Returns the first DatiRetributivi whose TipoLavoratore equals the argument, or Nothing,
   ''' which is also the result while there is no list (parameterless constructor or Dispose).
   ''' </summary>
   Default ReadOnly Property NodoDatiRetributivi(ByVal TipoLavoratore As String) As DatiRetributivi
      Get
         If m_RaccDatiRetributivi Is Nothing Then Return Nothing

         Dim Nodo As DatiRetributivi
         ' When no item matches, For Each finishes with Nodo holding the last item, and with an
         ' empty list Nodo stays Nothing.
         For Each Nodo In m_RaccDatiRetributivi
            If Nodo.TipoLavoratore = TipoLavoratore Then
               Exit For
            End If
         Next

         ' The check is repeated because after a full loop Nodo holds the last item and not a
         ' match. For example, with items "A" and "B" and a search for "C", Nodo ends as "B"
         ' and the test returns Nothing.
         If Not Nodo Is Nothing AndAlso Nodo.TipoLavoratore = TipoLavoratore Then
            Return Nodo
         Else
            Return Nothing
         End If
      End Get

   End Property

   ''' <summary>
   ''' Positional access for 0 to Count-1; any other index returns Nothing instead of raising.
   ''' </summary>
   Default Public ReadOnly Property NodoDatiRetributivi(ByVal index As Integer) As DatiRetributivi
      Get
         If m_RaccDatiRetributivi Is Nothing Then Return Nothing
         ' And evaluates both sides; with a list of 2 items, indexes 0 and 1 pass, while 2 and
         ' -1 return Nothing.
         If index <= m_RaccDatiRetributivi.Count - 1 And index >= 0 Then
            Return CType(m_RaccDatiRetributivi.Item(index), DatiRetributivi)
         Else
            Return Nothing
         End If
      End Get
   End Property

#End Region

   'Genera una nuova collezione di nodi da input acquisiti
   Public Function Nodo(ByVal xmldoc As XmlDocument, ByVal AnnoMese As String, Optional ByVal conStato As Boolean = True) As XmlNode
      '----------------------------------------------------
      ' Nodi da generare nell'ordine seguente:
      '----------------------------------------------------
      '<tnr:DenunciaIndividuale Stato="2">            
      '   <tnr:CFLavoratore>
      '   <tnr:Cognome>
      '   <tnr:Nome>
      '   <tnr:Qualifica1>
      '   <tnr:Qualifica2>
      '   <tnr:Qualifica3>
      '   <tnr:TipoContribuzione>
      '   <tnr:CodiceComune>
      '   <tnr:CodiceContratto>
      '   <tnr:Assunzione>
      '      <tnr:GiornoAssunzione> 
      '      <tnr:TipoAssunzione>
      '      <tnr:MatricolaProvenienza>
      '   </tnr:Assunzione>
      '   <tnr:Cessazione>
      '      <tnr:GiornoCessazione>
      '      <tnr:TipoCessazione>
      '   </tnr:Cessazione>
      '   <tnr:DatiRetributivi>
      '      .................
      '   </tnr:DatiRetributivi>
      '   <tnr:DatiRetributivi>
      '      .................
      '   </tnr:DatiRetributivi>
      '   <tnr:ANF>
      '      <tnr:TabANF>
      '      <tnr:NumANF>
      '      <tnr:ClasseANF>
      '   </tnr:ANF>
      '   <tnr:TFR>
      '   <tnr:CIGPregressa>
     
      Dim nod As XmlNode
      ' Stored before any output so the TFR rule below can read the month from it.
      m_AnnoMeseDenuncia = AnnoMese
      Try

         ' The function name doubles as the return variable, so the element built here is what
         ' the caller receives; it is created in the document but not attached to any parent.
         Nodo = xmldoc.CreateNode(XmlNodeType.Element, "DenunciaIndividuale", "")
         With Nodo
            '             <tnr:DenunciaIndividuale Stato="2">
            If conStato Then
               ' Attributes.Append returns the new attribute, and the text node holds m_Stato
               ' converted to text through Option Strict Off, so 2 becomes "2".
               With .Attributes.Append(xmldoc.CreateNode(XmlNodeType.Attribute, "Stato", ""))
                  .InsertBefore(xmldoc.CreateTextNode(m_Stato), Nothing)
               End With
            End If
            ' Only the exact value "S" produces an Elimina attribute.
            If m_NodoEliminazione = "S" Then
               With .Attributes.Append(xmldoc.CreateNode(XmlNodeType.Attribute, "Elimina", ""))
                  .InsertBefore(xmldoc.CreateTextNode(m_NodoEliminazione), Nothing)
               End With
            End If
            '   <tnr:CfLavoratore>
            If m_CFLavoratore <> "" Then
               ' InsertBefore with Nothing as the reference node appends at the end, so output
               ' order follows the order of these blocks; reordering them changes the element
               ' order of the result.
               With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "CFLavoratore", ""), Nothing)
                  .InsertBefore(xmldoc.CreateTextNode(m_CFLavoratore), Nothing)
               End With
            End If
            '   <tnr:Cognome>
            If m_Cognome <> "" Then
               With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Cognome", ""), Nothing)
                  .InsertBefore(xmldoc.CreateTextNode(m_Cognome), Nothing)
               End With
            End If
            '   <tnr:Nome>
            If m_Nome <> "" Then
               With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Nome", ""), Nothing)
                  .InsertBefore(xmldoc.CreateTextNode(m_Nome), Nothing)
               End With
            End If
            '   <tnr:Qualifica1>
            If m_Qualifica1 <> "" Then
               With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Qualifica1", ""), Nothing)
                  .InsertBefore(xmldoc.CreateTextNode(m_Qualifica1), Nothing)
               End With
            End If
            '   <tnr:Qualifica2>
            If m_Qualifica2 <> "" Then
               With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Qualifica2", ""), Nothing)
                  .InsertBefore(xmldoc.CreateTextNode(m_Qualifica2), Nothing)
               End With
            End If
            '   <tnr:Qualifica3>
            If m_Qualifica3 <> "" Then
               With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Qualifica3", ""), Nothing)
                  .InsertBefore(xmldoc.CreateTextNode(m_Qualifica3), Nothing)
               End With
            End If
            '    <tnr:TipoContribuzione>
            If m_TipoContribuzione <> "" Then
               With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "TipoContribuzione", ""), Nothing)
                  .InsertBefore(xmldoc.CreateTextNode(m_TipoContribuzione), Nothing)
               End With
            End If
            '   <tnr:CodiceComune>
            If m_CodiceComune <> "" Then
               With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "CodiceComune", ""), Nothing)
                  .InsertBefore(xmldoc.CreateTextNode(m_CodiceComune), Nothing)
               End With
            End If
            '   <tnr:CodiceContratto>
            If m_CodiceContratto <> "" Then
               With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "CodiceContratto", ""), Nothing)
                  .InsertBefore(xmldoc.CreateTextNode(m_CodiceContratto), Nothing)
               End With
            End If
            '   <tnr:Assunzione>
            If m_GiornoAssunzione > 0 Or m_TipoAssunzione <> "" Then
               ' The group is created when either the day or the type is set; for example
               ' GiornoAssunzione 0 with TipoAssunzione "X" gives an Assunzione element holding
               ' only TipoAssunzione.
               With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Assunzione", ""), Nothing)
                  '      <tnr:GiornoAssunzione>
                  If m_GiornoAssunzione > 0 Then
                     With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiornoAssunzione", ""), Nothing)
                        .InsertBefore(xmldoc.CreateTextNode(m_GiornoAssunzione), Nothing)
                     End With
                  End If
                  '   <tnr:TipoAssunzione>
                  If m_TipoAssunzione <> "" Then
                     With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "TipoAssunzione", ""), Nothing)
                        .InsertBefore(xmldoc.CreateTextNode(m_TipoAssunzione), Nothing)
                     End With
                  End If
                  '   <tnr:MatricolaProvenienza>
                  If m_MatricolaProvenienza <> "" Then
                     ' Written only inside an Assunzione element that already exists, so a lone
                     ' MatricolaProvenienza is not output.
                     With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "MatricolaProvenienza", ""), Nothing)
                        .InsertBefore(xmldoc.CreateTextNode(m_MatricolaProvenienza), Nothing)
                     End With
                  End If
               End With
            End If
            '   <tnr:Cessazione>
            If m_GiornoCessazione > 0 Or m_TipoCessazione <> "" Then
               ' Uses the same rule as Assunzione: a day above 0 or a type other than ""
               ' creates the group, and each child is written only when it is set itself.
               With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Cessazione", ""), Nothing)
                  '      <tnr:GiornoCessazione>
                  If m_GiornoCessazione > 0 Then
                     With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "GiornoCessazione", ""), Nothing)
                        .InsertBefore(xmldoc.CreateTextNode(m_GiornoCessazione), Nothing)
                     End With
                  End If
                  '   <tnr:TipoCessazione>
                  If m_TipoCessazione <> "" Then
                     With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "TipoCessazione", ""), Nothing)
                        .InsertBefore(xmldoc.CreateTextNode(m_TipoCessazione), Nothing)
                     End With
                  End If
               End With
            End If

            '      <tnr:DatiRetributivi>
            If Not m_RaccDatiRetributivi Is Nothing AndAlso m_RaccDatiRetributivi.Count > 0 Then
               Dim Nodo0 As DatiRetributivi
               For Each Nodo0 In m_RaccDatiRetributivi
                  .AppendChild(Nodo0.Nodo(xmldoc))
               Next
            End If
            '      <tnr:ANF>
            If m_TabANF <> "" Or m_NumANF > 0 Or m_ClasseANF > 0 Then
               ' Any one set value writes all three children, so unset ones come out empty or
               ' as 0; for example NumANF 3 alone gives TabANF with empty text, NumANF "3" and
               ' ClasseANF "0".
               With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "ANF", ""), Nothing)
                  '         <tnr:TabANF>
                  With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "TabANF", ""), Nothing)
                     .InsertBefore(xmldoc.CreateTextNode(m_TabANF), Nothing)
                  End With
                  '         <tnr:NumANF>
                  With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "NumANF", ""), Nothing)
                     .InsertBefore(xmldoc.CreateTextNode(m_NumANF), Nothing)
                  End With
                  '         <tnr:ClasseANF>
                  With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "ClasseANF", ""), Nothing)
                     .InsertBefore(xmldoc.CreateTextNode(m_ClasseANF), Nothing)
                  End With
               End With
            End If
            '      <tnr:TFR>
            If CShort(Mid(m_AnnoMeseDenuncia, 6, 2)) = 2 Then
               With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "TFR", ""), Nothing)
                  .InsertBefore(xmldoc.CreateTextNode(m_TFR), Nothing)
               End With
            ElseIf m_TFR > 0 Then
               ' In every other month, a 0 TFR is left out of the output.
               With .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "TFR", ""), Nothing)
                  .InsertBefore(xmldoc.CreateTextNode(m_TFR), Nothing)
               End With
            End If
            '      <tnr:GestioneTFR>
            If Not m_GestioneTFR Is Nothing Then
               If m_GestioneTFR.PresentiDati Then
                  Dim nodX As XmlNode
                  nodX = m_GestioneTFR.Nodo(xmldoc)
                  If nodX.ChildNodes.Count > 0 Then
                     .AppendChild(nodX)
                  End If
               End If
            End If
            '      <tnr:CigPregressa>
            If Not m_RaccCigPregressa Is Nothing AndAlso m_RaccCigPregressa.Count > 0 Then
               Dim Nodo4 As CigPregressa
               For Each Nodo4 In m_RaccCigPregressa
                  .AppendChild(Nodo4.Nodo(xmldoc))
               Next
            End If

            If Not m_MesePrecedente Is Nothing Then
               ' The second argument is passed to MesePrecedente's own Nodo; the result is
               ' attached only when it has child nodes.
               nod = m_MesePrecedente.Nodo(xmldoc, True)
               If nod.ChildNodes.Count > 0 Then
                  .AppendChild(nod)
               End If
            End If
         End With
      Catch ex As Exception
         ' Same rethrow pattern as the constructor, with "DenunciaIndividuale: Nodo-->" added
         ' in front of the source; output already built is discarded along with the function
         ' result.
         Err.Raise(Err.Number, "DenunciaIndividuale: Nodo-->" & Err.Source(), Err.Description, Err.HelpFile, Err.HelpContext)
      End Try

   End Function

   '************************* Dispose ************************************
   Public Sub Dispose() Implements IDisposable.Dispose
      ' Clearing and then releasing the lists means a later read of either collection accessor
      ' creates a new list with one blank row, while the indexers find no list.
      If Not m_RaccDatiRetributivi Is Nothing Then
         m_RaccDatiRetributivi.Clear()
         m_RaccDatiRetributivi = Nothing
      End If

      If Not m_RaccCigPregressa Is Nothing Then
         m_RaccCigPregressa.Clear()
         m_RaccCigPregressa = Nothing
      End If
      ' MesePrecedente is disposed through its own Dispose before the reference is dropped.
      If Not m_MesePrecedente Is Nothing Then
         m_MesePrecedente.Dispose()
         m_MesePrecedente = Nothing
      End If

   End Sub


End Class
