''' <summary>
''' Holds four values as raw strings, loaded from the child elements of an XML node and written back
''' by Nodo. When the parameterless constructor is used and no property is set, the fields stay
''' Nothing.
''' </summary>
Public Class Prestazione

    'Dati nodo
    Private m_ImportoLiquidazione As String
    Private m_ImportoAnticipazione As String
    Private m_RecuperoContribuzione As String
    Private m_ImpostaSostitutiva As String

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Costruttore classe
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub New()

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Costruttore nodo
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub New(ByVal nodoXml As Xml.XmlNode)
        ' Each value is looked up with SelectSingleNode using a bare name, which in XPath matches
        ' only a direct child of that name with no namespace. A missing child leaves the field "",
        ' and a present but empty child also gives "" through InnerText, so Nodo omits both cases.
        ' If nodoXml is Nothing, the first lookup throws.
        Dim xmlSubNode As System.Xml.XmlNode

        With nodoXml
            xmlSubNode = .SelectSingleNode("ImportoLiquidazione")
            If Not xmlSubNode Is Nothing Then
                m_ImportoLiquidazione = xmlSubNode.InnerText
            Else
                m_ImportoLiquidazione = ""
            End If

            xmlSubNode = .SelectSingleNode("ImportoAnticipazione")
            If Not xmlSubNode Is Nothing Then
                m_ImportoAnticipazione = xmlSubNode.InnerText
            Else
                m_ImportoAnticipazione = ""
            End If

            xmlSubNode = .SelectSingleNode("RecuperoContribuzione")
            If Not xmlSubNode Is Nothing Then
                m_RecuperoContribuzione = xmlSubNode.InnerText
            Else
                m_RecuperoContribuzione = ""
            End If

            xmlSubNode = .SelectSingleNode("ImpostaSostitutiva")
            If Not xmlSubNode Is Nothing Then
                m_ImpostaSostitutiva = xmlSubNode.InnerText
            Else
                m_ImpostaSostitutiva = ""
            End If
        End With
    End Sub
    ''' <summary>
    ''' Builds a detached "Prestazione" element created by xmldoc and returns it. The caller must
    ''' attach it, and only within that same document. A value becomes a child element with its text
    ''' only when it is not empty, so an object with nothing set yields an element with no children.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As Xml.XmlDocument) As Xml.XmlNode
        Dim xmlNodo As Xml.XmlNode
        Dim xmlSubNode As Xml.XmlNode

        xmlNodo = xmldoc.CreateNode(Xml.XmlNodeType.Element, "Prestazione", "")
        With xmlNodo
            ' In Visual Basic, Nothing compares equal to "", so a field never assigned is skipped
            ' just like an empty one. The test has no Trim, so a value made only of spaces is
            ' written as it is.
            If m_ImportoLiquidazione <> "" Then
                ' InsertBefore with a Nothing reference node appends at the end. Children
                ' therefore always come out in the order of these blocks (ImportoLiquidazione,
                ' ImportoAnticipazione, RecuperoContribuzione, ImpostaSostitutiva), whatever their
                ' order in the source XML. For example, setting only ImpostaSostitutiva = "12.50"
                ' gives <Prestazione><ImpostaSostitutiva>12.50</ImpostaSostitutiva></Prestazione>.
                xmlSubNode = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "ImportoLiquidazione", ""), Nothing)
                xmlSubNode.InsertBefore(xmldoc.CreateTextNode(m_ImportoLiquidazione), Nothing)
                xmlSubNode = Nothing
            End If
            If m_ImportoAnticipazione <> "" Then
                xmlSubNode = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "ImportoAnticipazione", ""), Nothing)
                xmlSubNode.InsertBefore(xmldoc.CreateTextNode(m_ImportoAnticipazione), Nothing)
                xmlSubNode = Nothing
            End If
            If m_RecuperoContribuzione <> "" Then
                xmlSubNode = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "RecuperoContribuzione", ""), Nothing)
                xmlSubNode.InsertBefore(xmldoc.CreateTextNode(m_RecuperoContribuzione), Nothing)
                xmlSubNode = Nothing
            End If
            If m_ImpostaSostitutiva <> "" Then
                xmlSubNode = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "ImpostaSostitutiva", ""), Nothing)
                xmlSubNode.InsertBefore(xmldoc.CreateTextNode(m_ImpostaSostitutiva), Nothing)
                xmlSubNode = Nothing
            End If
        End With
        Return xmlNodo
    End Function

    ''' <summary>
    ''' The properties pass values through unchanged; no format or range is checked, so whatever is
    ''' stored is what Nodo writes.
    ''' </summary>
    Public Property ImportoAnticipazione() As String
        Get
            Return m_ImportoAnticipazione
        End Get
        Set(ByVal Value As String)
            m_ImportoAnticipazione = Value
        End Set
    End Property
    Public Property ImportoLiquidazione() As String
        Get
            Return m_ImportoLiquidazione
        End Get
        Set(ByVal Value As String)
            m_ImportoLiquidazione = Value
        End Set
    End Property

    Public Property RecuperoContribuzione() As String
        Get
            Return m_RecuperoContribuzione
        End Get
        Set(ByVal Value As String)
            m_RecuperoContribuzione = Value
        End Set
    End Property

    Public Property ImpostaSostitutiva() As String
        Get
            Return m_ImpostaSostitutiva
        End Get
        Set(ByVal Value As String)
            m_ImpostaSostitutiva = Value
        End Set
    End Property
End Class
''' <summary>
''' Follows the same pattern as Prestazione for three values under a "Contribuzione" element: it
''' reads them from direct children, keeps them as strings, and writes them back only when they are
''' not empty.
''' </summary>
Public Class Contribuzione

    'Dati nodo
    Private m_ImportoCorrente As String
    Private m_ImportoPregresso As String
    Private m_Rivalutazione As String

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Costruttore classe
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub New()

    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Costruttore nodo
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub New(ByVal nodoXml As Xml.XmlNode)
        ' A missing child gives "", the same as an empty one, so after a read and write round trip
        ' both forms are absent from the output.
        Dim xmlSubNode As System.Xml.XmlNode

        With nodoXml
            xmlSubNode = .SelectSingleNode("ImportoCorrente")
            If Not xmlSubNode Is Nothing Then
                m_ImportoCorrente = xmlSubNode.InnerText
            Else
                m_ImportoCorrente = ""
            End If

            xmlSubNode = .SelectSingleNode("ImportoPregresso")
            If Not xmlSubNode Is Nothing Then
                m_ImportoPregresso = xmlSubNode.InnerText
            Else
                m_ImportoPregresso = ""
            End If

            xmlSubNode = .SelectSingleNode("Rivalutazione")
            If Not xmlSubNode Is Nothing Then
                m_Rivalutazione = xmlSubNode.InnerText
            Else
                m_Rivalutazione = ""
            End If
        End With
    End Sub
    ''' <summary>
    ''' The returned element is created by xmldoc but not attached. The comparisons use no Trim, and
    ''' an unset field compares equal to "" in Visual Basic, so it is left out.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As Xml.XmlDocument) As Xml.XmlNode
        Dim xmlNodo As Xml.XmlNode
        Dim xmlSubNode As Xml.XmlNode

        xmlNodo = xmldoc.CreateNode(Xml.XmlNodeType.Element, "Contribuzione", "")
        With xmlNodo
            ' Children are appended in the order ImportoCorrente, ImportoPregresso, Rivalutazione.
            ' With ImportoCorrente = "" and Rivalutazione = "3", the result holds a single
            ' Rivalutazione child.
            If m_ImportoCorrente <> "" Then
                xmlSubNode = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "ImportoCorrente", ""), Nothing)
                xmlSubNode.InsertBefore(xmldoc.CreateTextNode(m_ImportoCorrente), Nothing)
                xmlSubNode = Nothing
            End If
            If m_ImportoPregresso <> "" Then
                xmlSubNode = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "ImportoPregresso", ""), Nothing)
                xmlSubNode.InsertBefore(xmldoc.CreateTextNode(m_ImportoPregresso), Nothing)
                xmlSubNode = Nothing
            End If
            If m_Rivalutazione <> "" Then
                xmlSubNode = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "Rivalutazione", ""), Nothing)
                xmlSubNode.InsertBefore(xmldoc.CreateTextNode(m_Rivalutazione), Nothing)
                xmlSubNode = Nothing
            End If
        End With
        Return xmlNodo
    End Function

    ''' <summary>
    ''' These are plain pass-through properties with no validation.
    ''' </summary>
    Public Property ImportoPregresso() As String
        Get
            Return m_ImportoPregresso
        End Get
        Set(ByVal Value As String)
            m_ImportoPregresso = Value
        End Set
    End Property
    Public Property ImportoCorrente() As String
        Get
            Return m_ImportoCorrente
        End Get
        Set(ByVal Value As String)
            m_ImportoCorrente = Value
        End Set
    End Property

    Public Property Rivalutazione() As String
        Get
            Return m_Rivalutazione
        End Get
        Set(ByVal Value As String)
            m_Rivalutazione = Value
        End Set
    End Property
End Class
''' <summary>
''' Root of the section: two string values, a delete flag read from an attribute, and two optional
''' nested parts, ProfiloLav and SceltaDest. The constructor builds the whole tree from XML, Nodo
''' writes it back while dropping parts that produced no children, and PresentiDati walks the same
''' tree looking for any filled value.
''' </summary>
Public Class DestinazioneTFR
    Implements IDisposable

    'Dati nodo
    Private m_TipoScelta As String = ""
    ''' <summary>
    ''' Starts as "" so that the Trim test in Nodo works on an object built with the parameterless
    ''' constructor.
    ''' </summary>
    Private m_DataScelta As String = ""
    ''' <summary>
    ''' Stays Nothing when the source XML has no ProfiloLav child; the ProfiloLav property creates
    ''' an empty instance on first read.
    ''' </summary>
    Private m_ProfiloLav As ProfiloLav
    Private m_SceltaDest As SceltaDest

    ''' <summary>
    ''' Holds the raw text of the Elimina attribute, but Nodo writes it back only when it is exactly
    ''' "S".
    ''' </summary>
    Private m_NodoEliminazione As String = ""

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Costruttore classe
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub New()

    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Costruttore nodo
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub New(ByVal nodoXml As Xml.XmlNode)
        ' Nested parts are built by passing their own child node to the nested constructors, so
        ' each level reads only its direct children. A missing ProfiloLav or SceltaDest leaves the
        ' field Nothing, which Nodo and PresentiDati treat as absent.
        Dim xmlSubNode As System.Xml.XmlNode

        With nodoXml
            ' The "@" prefix makes this XPath select the attribute named Elimina on nodoXml
            ' itself; InnerText of an attribute node is its value.
            xmlSubNode = .SelectSingleNode("@Elimina")
            If Not xmlSubNode Is Nothing Then
                m_NodoEliminazione = xmlSubNode.InnerText
            Else
                m_NodoEliminazione = ""
            End If

            xmlSubNode = .SelectSingleNode("TipoScelta")
            If Not xmlSubNode Is Nothing Then
                m_TipoScelta = xmlSubNode.InnerText
            Else
                m_TipoScelta = ""
            End If

            xmlSubNode = .SelectSingleNode("DataScelta")
            If Not xmlSubNode Is Nothing Then
                m_DataScelta = xmlSubNode.InnerText
            Else
                m_DataScelta = ""
            End If

            xmlSubNode = .SelectSingleNode("ProfiloLav")
            If Not xmlSubNode Is Nothing Then
                m_ProfiloLav = New ProfiloLav(xmlSubNode)
            Else
                m_ProfiloLav = Nothing
            End If

            xmlSubNode = .SelectSingleNode("SceltaDest")
            If Not xmlSubNode Is Nothing Then
                m_SceltaDest = New SceltaDest(xmlSubNode)
            Else
                m_SceltaDest = Nothing
            End If


        End With
    End Sub
    Public Function Nodo(ByVal xmldoc As Xml.XmlDocument) As Xml.XmlNode
        Dim xmlNodo As Xml.XmlNode
        Dim xmlSubNode As Xml.XmlNode
        Dim xmlParte As Xml.XmlNode

        xmlNodo = xmldoc.CreateNode(Xml.XmlNodeType.Element, "DestinazioneTFR", "")
        With xmlNodo
            ' The comparison is exact, so a value such as "S " with a trailing space is kept in
            ' the field after reading, but no attribute is written.
            If m_NodoEliminazione = "S" Then
                ' A text node inserted into an attribute becomes its value, giving Elimina="S" on
                ' the DestinazioneTFR element. The attribute is added before any child element is
                ' created.
                xmlSubNode = .Attributes.Append(xmldoc.CreateNode(Xml.XmlNodeType.Attribute, "Elimina", ""))
                xmlSubNode.InsertBefore(xmldoc.CreateTextNode(m_NodoEliminazione), Nothing)
                xmlSubNode = Nothing
            End If

            ' Trim is used, so a value made only of spaces is left out. Assigning Nothing through
            ' a property makes Trim throw here.
            If m_TipoScelta.Trim <> "" Then
                xmlSubNode = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "TipoScelta", ""), Nothing)
                xmlSubNode.InsertBefore(xmldoc.CreateTextNode(m_TipoScelta), Nothing)
                xmlSubNode = Nothing
            End If

            If m_DataScelta.Trim <> "" Then
                xmlSubNode = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "DataScelta", ""), Nothing)
                xmlSubNode.InsertBefore(xmldoc.CreateTextNode(m_DataScelta), Nothing)
                xmlSubNode = Nothing
            End If

            ' The nested part is serialized first and appended only if it produced at least one
            ' child, so an empty ProfiloLav created by the lazy getter never shows up as an empty
            ' element. The overall output order is: attribute, TipoScelta, DataScelta, ProfiloLav,
            ' SceltaDest.
            If Not m_ProfiloLav Is Nothing Then
                xmlParte = m_ProfiloLav.Nodo(xmldoc)
                If xmlParte.ChildNodes.Count > 0 Then
                    .AppendChild(xmlParte)
                End If
            End If

            If Not m_SceltaDest Is Nothing Then
                xmlParte = m_SceltaDest.Nodo(xmldoc)
                If xmlParte.ChildNodes.Count > 0 Then
                    .AppendChild(xmlParte)
                End If
            End If

        End With
        Return xmlNodo
    End Function

    ''' <summary>
    ''' Pass-through properties; values are stored and written exactly as given.
    ''' </summary>
    Public Property TipoScelta() As String
        Get
            Return m_TipoScelta
        End Get
        Set(ByVal Value As String)
            m_TipoScelta = Value
        End Set
    End Property
    Public Property DataScelta() As String
        Get
            Return m_DataScelta
        End Get
        Set(ByVal Value As String)
            m_DataScelta = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily creates an empty ProfiloLav so callers can set its values without a null check.
    ''' Reading the property therefore changes state, though Nodo still drops the part while it
    ''' stays empty.
    ''' </summary>
    Public ReadOnly Property ProfiloLav() As ProfiloLav
        Get
            If m_ProfiloLav Is Nothing Then
                m_ProfiloLav = New ProfiloLav()
            End If
            Return m_ProfiloLav
        End Get
    End Property

    Public ReadOnly Property SceltaDest() As SceltaDest
        Get
            If m_SceltaDest Is Nothing Then
                m_SceltaDest = New SceltaDest()
            End If
            Return m_SceltaDest
        End Get
    End Property

    ''' <summary>
    ''' Checks in three stages and stops at the first one that finds data: its own strings, then the
    ''' two ProfiloLav values, then SceltaDest.PresentiDati. It reads the private fields rather than
    ''' the lazy properties, so calling it never creates nested objects.
    ''' </summary>
    Public Function PresentiDati() As Boolean
        Dim bRet As Boolean = False
        ' These tests have no Trim, so any non-empty string, even one of only spaces, counts as
        ' data.
        If m_TipoScelta <> "" Or m_DataScelta <> "" Then
            bRet = True
        End If
        If Not bRet Then
            If Not m_ProfiloLav Is Nothing Then
                ' Here Trim is applied, so blank strings do not count. Or in Visual Basic always
                ' evaluates both operands, so either value being Nothing throws.
                If m_ProfiloLav.IscrizPrevCompl.Trim <> "" Or m_ProfiloLav.IscrizPrevObbl.Trim <> "" Then
                    bRet = True
                End If
            End If
            If Not bRet Then
                If Not m_SceltaDest Is Nothing Then
                    If m_SceltaDest.PresentiDati() Then
                        bRet = True
                    End If
                End If
            End If
        End If
        Return bRet
    End Function
    ''' <summary>
    ''' Only drops the references to the nested parts and releases nothing else. Afterwards, the
    ''' ProfiloLav and SceltaDest properties return new empty instances, and PresentiDati no longer
    ''' sees the former data.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_SceltaDest Is Nothing Then
            m_SceltaDest = Nothing
        End If
        If Not m_ProfiloLav Is Nothing Then
            m_ProfiloLav = Nothing
        End If
    End Sub
End Class
''' <summary>
''' Two string values read from and written to a "ProfiloLav" element; DestinazioneTFR.PresentiDati
''' inspects them directly.
''' </summary>
Public Class ProfiloLav
    'Dati nodo
    Private m_IscrizPrevObbl As String = ""
    Private m_IscrizPrevCompl As String = ""

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Costruttore classe
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub New()

    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Costruttore nodo
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub New(ByVal nodoXml As Xml.XmlNode)
        ' Missing children leave the value "", which matches the field initializers used by the
        ' parameterless constructor.
        Dim xmlSubNode As System.Xml.XmlNode

        With nodoXml
            xmlSubNode = .SelectSingleNode("IscrizPrevObbl")
            If Not xmlSubNode Is Nothing Then
                m_IscrizPrevObbl = xmlSubNode.InnerText
            Else
                m_IscrizPrevObbl = ""
            End If
            xmlSubNode = .SelectSingleNode("IscrizPrevCompl")
            If Not xmlSubNode Is Nothing Then
                m_IscrizPrevCompl = xmlSubNode.InnerText
            Else
                m_IscrizPrevCompl = ""
            End If

        End With
    End Sub
    ''' <summary>
    ''' Returns a detached element. When it has no children, DestinazioneTFR.Nodo omits this part
    ''' entirely.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As Xml.XmlDocument) As Xml.XmlNode
        Dim xmlNodo As Xml.XmlNode
        Dim xmlSubNode As Xml.XmlNode

        xmlNodo = xmldoc.CreateNode(Xml.XmlNodeType.Element, "ProfiloLav", "")
        With xmlNodo
            ' Trim keeps blank values out; children are appended in the order IscrizPrevObbl,
            ' IscrizPrevCompl.
            If m_IscrizPrevObbl.Trim <> "" Then
                xmlSubNode = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "IscrizPrevObbl", ""), Nothing)
                xmlSubNode.InsertBefore(xmldoc.CreateTextNode(m_IscrizPrevObbl), Nothing)
                xmlSubNode = Nothing
            End If

            If m_IscrizPrevCompl.Trim <> "" Then
                xmlSubNode = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "IscrizPrevCompl", ""), Nothing)
                xmlSubNode.InsertBefore(xmldoc.CreateTextNode(m_IscrizPrevCompl), Nothing)
                xmlSubNode = Nothing
            End If

        End With
        Return xmlNodo
    End Function

    ''' <summary>
    ''' Setting Nothing here makes both Nodo and DestinazioneTFR.PresentiDati throw when they call
    ''' Trim.
    ''' </summary>
    Public Property IscrizPrevObbl() As String
        Get
            Return m_IscrizPrevObbl
        End Get
        Set(ByVal Value As String)
            m_IscrizPrevObbl = Value
        End Set
    End Property
    Public Property IscrizPrevCompl() As String
        Get
            Return m_IscrizPrevCompl
        End Get
        Set(ByVal Value As String)
            m_IscrizPrevCompl = Value
        End Set
    End Property
End Class
''' <summary>
''' Container for two optional parts, SceltaTFR and SceltaPrevCompl. It follows the same
''' lazy-creation and omit-if-empty rules that DestinazioneTFR applies to its own parts.
''' </summary>
Public Class SceltaDest
    Implements IDisposable

    'Dati nodo
    Private m_SceltaTFR As SceltaTFR
    ''' <summary>
    ''' Stays Nothing until either the XML holds a SceltaPrevCompl child or the property is read.
    ''' </summary>
    Private m_SceltaPrevCompl As SceltaPrevCompl

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Costruttore classe
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub New()

    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Costruttore nodo
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub New(ByVal nodoXml As Xml.XmlNode)
        ' Each part is parsed only when its element exists; otherwise its field stays Nothing.
        Dim xmlSubNode As System.Xml.XmlNode

        With nodoXml
            xmlSubNode = .SelectSingleNode("SceltaTFR")
            If Not xmlSubNode Is Nothing Then
                m_SceltaTFR = New SceltaTFR(xmlSubNode)
            Else
                m_SceltaTFR = Nothing
            End If

            xmlSubNode = .SelectSingleNode("SceltaPrevCompl")
            If Not xmlSubNode Is Nothing Then
                m_SceltaPrevCompl = New SceltaPrevCompl(xmlSubNode)
            Else
                m_SceltaPrevCompl = Nothing
            End If

        End With
    End Sub
    ''' <summary>
    ''' Produces a "SceltaDest" element holding only the parts that wrote at least one child, with
    ''' SceltaTFR first. If neither part did, the element has no children and DestinazioneTFR.Nodo
    ''' drops it.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As Xml.XmlDocument) As Xml.XmlNode
        Dim xmlNodo As Xml.XmlNode
        Dim xmlParte As Xml.XmlNode

        xmlNodo = xmldoc.CreateNode(Xml.XmlNodeType.Element, "SceltaDest", "")
        With xmlNodo
            If Not m_SceltaTFR Is Nothing Then
                xmlParte = m_SceltaTFR.Nodo(xmldoc)
                If xmlParte.ChildNodes.Count > 0 Then
                    .AppendChild(xmlParte)
                End If
            End If

            If Not m_SceltaPrevCompl Is Nothing Then
                xmlParte = m_SceltaPrevCompl.Nodo(xmldoc)
                If xmlParte.ChildNodes.Count > 0 Then
                    .AppendChild(xmlParte)
                End If
            End If

        End With
        Return xmlNodo
    End Function

    ''' <summary>
    ''' Creates an empty SceltaTFR on first read, so a caller can assign SceltaTFR.FondoTesoreria
    ''' directly.
    ''' </summary>
    Public ReadOnly Property SceltaTFR() As SceltaTFR
        Get
            If m_SceltaTFR Is Nothing Then
                m_SceltaTFR = New SceltaTFR()
            End If
            Return m_SceltaTFR
        End Get
    End Property

    Public ReadOnly Property SceltaPrevCompl() As SceltaPrevCompl
        Get
            If m_SceltaPrevCompl Is Nothing Then
                m_SceltaPrevCompl = New SceltaPrevCompl()
            End If
            Return m_SceltaPrevCompl
        End Get
    End Property
    ''' <summary>
    ''' Returns True when FondoTesoreria is non-blank after Trim, or when SceltaPrevCompl has any
    ''' non-blank string or a measure other than 0. The second check runs only if the first found
    ''' nothing.
    ''' </summary>
    Public Function PresentiDati() As Boolean
        Dim bRet As Boolean = False

        If Not m_SceltaTFR Is Nothing Then
            If m_SceltaTFR.FondoTesoreria.Trim <> "" Then
                bRet = True
            End If
        End If
        If Not bRet Then
            If Not m_SceltaPrevCompl Is Nothing Then
                ' Or evaluates all four tests, so any of the three strings being Nothing throws.
                If m_SceltaPrevCompl.DataAdesione.Trim <> "" Or m_SceltaPrevCompl.FormaPrevCompl.Trim <> "" Or m_SceltaPrevCompl.MisuraPercPrevCompl <> 0 Or m_SceltaPrevCompl.TipoQuotaPrevCompl.Trim <> "" Then
                    bRet = True
                End If
            End If
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Drops both references only; later property reads create new empty parts.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_SceltaPrevCompl Is Nothing Then
            m_SceltaPrevCompl = Nothing
        End If
        If Not m_SceltaTFR Is Nothing Then
            m_SceltaTFR = Nothing
        End If
    End Sub
End Class
''' <summary>
''' A single value read from and written to a "SceltaTFR" element.
''' </summary>
Public Class SceltaTFR
    'Dati nodo
    Private m_FondoTesoreria As String = ""

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Costruttore classe
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub New()

    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Costruttore nodo
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub New(ByVal nodoXml As Xml.XmlNode)
        Dim xmlSubNode As System.Xml.XmlNode

        With nodoXml
            xmlSubNode = .SelectSingleNode("FondoTesoreria")
            If Not xmlSubNode Is Nothing Then
                m_FondoTesoreria = xmlSubNode.InnerText
            Else
                m_FondoTesoreria = ""
            End If
        End With
    End Sub
    ''' <summary>
    ''' With a blank FondoTesoreria, the element comes back with no children, and SceltaDest.Nodo
    ''' then leaves it out.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As Xml.XmlDocument) As Xml.XmlNode
        Dim xmlNodo As Xml.XmlNode
        Dim xmlSubNode As Xml.XmlNode

        xmlNodo = xmldoc.CreateNode(Xml.XmlNodeType.Element, "SceltaTFR", "")
        With xmlNodo
            If m_FondoTesoreria.Trim <> "" Then
                xmlSubNode = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "FondoTesoreria", ""), Nothing)
                xmlSubNode.InsertBefore(xmldoc.CreateTextNode(m_FondoTesoreria), Nothing)
                xmlSubNode = Nothing
            End If
        End With
        Return xmlNodo
    End Function
    ''' <summary>
    ''' Pass-through; the value is written unchanged whenever it is non-blank.
    ''' </summary>
    Public Property FondoTesoreria() As String
        Get
            Return m_FondoTesoreria
        End Get
        Set(ByVal Value As String)
            m_FondoTesoreria = Value
        End Set
    End Property

End Class
''' <summary>
''' Three string values and one Double. A missing measure element sets the Double to 0, and
''' SceltaDest.PresentiDati treats 0 as no data.
''' </summary>
Public Class SceltaPrevCompl
    'Dati nodo
    Private m_DataAdesione As String = ""
    Private m_FormaPrevCompl As String = ""
    Private m_TipoQuotaPrevCompl As String = ""
    ''' <summary>
    ''' Defaults to 0 with the parameterless constructor.
    ''' </summary>
    Private m_MisuraPercPrevCompl As Double

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Costruttore classe
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub New()

    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Costruttore nodo
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub New(ByVal nodoXml As Xml.XmlNode)
        Dim xmlSubNode As System.Xml.XmlNode

        With nodoXml
            xmlSubNode = .SelectSingleNode("DataAdesione")
            If Not xmlSubNode Is Nothing Then
                m_DataAdesione = xmlSubNode.InnerText
            Else
                m_DataAdesione = ""
            End If

            xmlSubNode = .SelectSingleNode("FormaPrevCompl")
            If Not xmlSubNode Is Nothing Then
                m_FormaPrevCompl = xmlSubNode.InnerText
            Else
                m_FormaPrevCompl = ""
            End If

            xmlSubNode = .SelectSingleNode("TipoQuotaPrevCompl")
            If Not xmlSubNode Is Nothing Then
                m_TipoQuotaPrevCompl = xmlSubNode.InnerText
            Else
                m_TipoQuotaPrevCompl = ""
            End If

            xmlSubNode = .SelectSingleNode("MisuraPercPrevCompl")
            If Not xmlSubNode Is Nothing Then
                ' InnerText is read as an XML number, with a dot for decimals whatever the
                ' culture; it throws if the text is not a number, including the empty text of an
                ' empty element.
                m_MisuraPercPrevCompl = Xml.XmlConvert.ToDouble(xmlSubNode.InnerText)
            Else
                m_MisuraPercPrevCompl = 0
            End If

        End With
    End Sub
    Public Function Nodo(ByVal xmldoc As Xml.XmlDocument) As Xml.XmlNode
        Dim xmlNodo As Xml.XmlNode
        Dim xmlSubNode As Xml.XmlNode

        xmlNodo = xmldoc.CreateNode(Xml.XmlNodeType.Element, "SceltaPrevCompl", "")
        With xmlNodo
            If m_DataAdesione.Trim <> "" Then
                xmlSubNode = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "DataAdesione", ""), Nothing)
                xmlSubNode.InsertBefore(xmldoc.CreateTextNode(m_DataAdesione), Nothing)
                xmlSubNode = Nothing
            End If
            If m_FormaPrevCompl.Trim <> "" Then
                xmlSubNode = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "FormaPrevCompl", ""), Nothing)
                xmlSubNode.InsertBefore(xmldoc.CreateTextNode(m_FormaPrevCompl), Nothing)
                xmlSubNode = Nothing
            End If
            If m_TipoQuotaPrevCompl.Trim <> "" Then
                xmlSubNode = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "TipoQuotaPrevCompl", ""), Nothing)
                xmlSubNode.InsertBefore(xmldoc.CreateTextNode(m_TipoQuotaPrevCompl), Nothing)
                xmlSubNode = Nothing
            End If
            ' The measure is not tested itself: it is written whenever any of the three strings is
            ' non-blank, even when it is 0, and never otherwise. For example, FormaPrevCompl = "X"
            ' with a measure of 0 gives <FormaPrevCompl>X</FormaPrevCompl> followed by
            ' <MisuraPercPrevCompl>0</MisuraPercPrevCompl>, always as the last child.
            If m_DataAdesione.Trim <> "" Or m_FormaPrevCompl.Trim <> "" Or m_TipoQuotaPrevCompl.Trim <> "" Then
                xmlSubNode = .InsertBefore(xmldoc.CreateNode(Xml.XmlNodeType.Element, "MisuraPercPrevCompl", ""), Nothing)
                ' The Double is written as an XML number, so 0 is written as "0" and 2.5 as "2.5".
                xmlSubNode.InsertBefore(xmldoc.CreateTextNode(Xml.XmlConvert.ToString(m_MisuraPercPrevCompl)), Nothing)
                xmlSubNode = Nothing
            End If
        End With
        Return xmlNodo
    End Function

    Public Property DataAdesione() As String
        Get
            Return m_DataAdesione
        End Get
        Set(ByVal Value As String)
            m_DataAdesione = Value
        End Set
    End Property

    Public Property FormaPrevCompl() As String
        Get
            Return m_FormaPrevCompl
        End Get
        Set(ByVal Value As String)
            m_FormaPrevCompl = Value
        End Set
    End Property

    Public Property TipoQuotaPrevCompl() As String
        Get
            Return m_TipoQuotaPrevCompl
        End Get
        Set(ByVal Value As String)
            m_TipoQuotaPrevCompl = Value
        End Set
    End Property

    ''' <summary>
    ''' Pass-through; no range is enforced, so negative values or values above 100 are stored and
    ''' written unchanged.
    ''' </summary>
    Public Property MisuraPercPrevCompl() As Double
        Get
            Return m_MisuraPercPrevCompl
        End Get
        Set(ByVal Value As Double)
            m_MisuraPercPrevCompl = Value
        End Set
    End Property
End Class
