Imports System
Imports System.Collections
Imports Microsoft.VisualBasic
Imports System.xml
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports INPSTOOLS
Imports Validatore


''' <summary>
''' Holds one yearly pay-change record that the constructor reads from a node and Nodo writes
''' back. Every numeric field uses 0 to mean "absent", so a missing child and an explicit 0 read
''' the same and are both left out on output.
''' </summary>
Public Class VarRetributiva

    ''' <summary>
    ''' Acts as the switch for the whole record: while it is 0, Nodo produces no element at all.
    ''' </summary>
    Private m_Anno As Integer
    Private m_MeseDal As Integer
    Private m_MeseAl As Integer
    Private m_AumentoImponibile As Integer
    Private m_DiminuzioneImponibile As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reads the year from an attribute and the other four values from child elements. Missing
    ''' nodes leave the field at 0. Text that CInt cannot convert, such as "abc" or an empty
    ''' element, raises an error that the Catch below re-raises.
    ''' </summary>
    Public Sub New(ByVal nodoXml As XmlNode)
        Dim oNodo As XmlNode
        Dim myEx As Exception

        Try
            With nodoXml
                ' The year is read from the attribute "@Anno", not from a child element, and
                ' Nodo writes it back the same way.
                oNodo = .SelectSingleNode("@Anno")
                If Not oNodo Is Nothing Then
                    ' CInt follows the current culture and rounds, so "2005" gives 2005 and
                    ' "3.6" may give 4 rather than failing.
                    m_Anno = CInt(oNodo.InnerText)
                Else
                    m_Anno = 0
                End If
                oNodo = .SelectSingleNode("MeseDal")
                If Not oNodo Is Nothing Then
                    m_MeseDal = CInt(oNodo.InnerText)
                Else
                    m_MeseDal = 0
                End If
                oNodo = .SelectSingleNode("MeseAl")
                If Not oNodo Is Nothing Then
                    m_MeseAl = CInt(oNodo.InnerText)
                Else
                    m_MeseAl = 0
                End If
                oNodo = .SelectSingleNode("AumentoImponibile")
                If Not oNodo Is Nothing Then
                    m_AumentoImponibile = CInt(oNodo.InnerText)
                Else
                    m_AumentoImponibile = 0
                End If
                oNodo = .SelectSingleNode("DiminuzioneImponibile")
                If Not oNodo Is Nothing Then
                    m_DiminuzioneImponibile = CInt(oNodo.InnerText)
                Else
                    m_DiminuzioneImponibile = 0
                End If
            End With
        Catch myEx
            ' Keeps the original error number and description and puts this class and method
            ' in front of Err.Source. Nested calls that use the same pattern therefore build a
            ' readable path of where the failure happened.
            Err.Raise(Err.Number, "VarRetributiva: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the element inside the given document but does not attach it. The caller must
    ''' append the result and must handle Nothing.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Dim mioNodo As XmlNode
        Dim mioSottoNodo As XmlNode
        Dim myEx As Exception
        Dim oAttr As XmlAttribute

        Try
            ' An Integer used as a condition relies on implicit conversion: any non-zero
            ' value, including a negative one, counts as True.
            If m_Anno Then
                ' The element is written as "VarRetributive", in the plural. The constructor
                ' does not check the name of the node it is given.
                mioNodo = xmldoc.CreateNode(XmlNodeType.Element, "VarRetributive", "")
                With mioNodo
                    oAttr = .Attributes.Append(xmldoc.CreateNode(XmlNodeType.Attribute, "Anno", ""))
                    ' The Integer is turned into text implicitly, so 2005 becomes the text
                    ' "2005", with no padding or formatting.
                    oAttr.InsertBefore(xmldoc.CreateTextNode(m_Anno), Nothing)
                    oAttr = Nothing

                    ' Children are added only when non-zero and always in this order: MeseDal,
                    ' MeseAl, AumentoImponibile, DiminuzioneImponibile. InsertBefore with
                    ' Nothing appends at the end. Example: Anno 2005, MeseDal 3 and everything
                    ' else 0 gives an element with Anno="2005" and a single MeseDal child
                    ' holding "3".
                    If m_MeseDal Then
                        mioSottoNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "MeseDal", ""), Nothing)
                        mioSottoNodo.InsertBefore(xmldoc.CreateTextNode(m_MeseDal), Nothing)
                        mioSottoNodo = Nothing
                    End If

                    If m_MeseAl Then
                        mioSottoNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "MeseAl", ""), Nothing)
                        mioSottoNodo.InsertBefore(xmldoc.CreateTextNode(m_MeseAl), Nothing)
                        mioSottoNodo = Nothing
                    End If

                    If m_AumentoImponibile Then
                        mioSottoNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "AumentoImponibile", ""), Nothing)
                        mioSottoNodo.InsertBefore(xmldoc.CreateTextNode(m_AumentoImponibile), Nothing)
                        mioSottoNodo = Nothing
                    End If

                    If m_DiminuzioneImponibile Then
                        mioSottoNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "DiminuzioneImponibile", ""), Nothing)
                        mioSottoNodo.InsertBefore(xmldoc.CreateTextNode(m_DiminuzioneImponibile), Nothing)
                        mioSottoNodo = Nothing
                    End If
                End With
            End If
            ' When Anno is 0 the node was never created, so the function returns Nothing.
            Nodo = mioNodo
        Catch myEx
            Err.Raise(Err.Number, "VarRetributiva: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function

    Public Property Anno() As Integer
        Get
            Anno = m_Anno
        End Get
        Set(ByVal Value As Integer)
            m_Anno = Value
        End Set
    End Property
    ''' <summary>
    ''' Exposed as a String but stored as an Integer. Reading 3 gives "3", and setting "03"
    ''' stores 3, so leading zeros are lost.
    ''' </summary>
    Public Property MeseDal() As String
        Get
            MeseDal = m_MeseDal
        End Get
        Set(ByVal Value As String)
            ' Setting an empty or non-numeric string raises a conversion error. This setter
            ' has no Try block, so the error is not re-raised with the class prefix.
            m_MeseDal = CInt(Value)
        End Set
    End Property
    Public Property MeseAl() As String
        Get
            MeseAl = m_MeseAl
        End Get
        Set(ByVal Value As String)
            m_MeseAl = CInt(Value)
        End Set
    End Property
    Public Property AumentoImponibile() As Integer
        Get
            AumentoImponibile = m_AumentoImponibile
        End Get
        Set(ByVal Value As Integer)
            m_AumentoImponibile = Value
        End Set
    End Property
    Public Property DiminuzioneImponibile() As Integer
        Get
            DiminuzioneImponibile = m_DiminuzioneImponibile
        End Get
        Set(ByVal Value As Integer)
            m_DiminuzioneImponibile = Value
        End Set
    End Property
End Class

''' <summary>
''' Holds one week of coverage: a week number, a coverage type and any number of event codes.
''' The event codes keep the order in which they appear in the source XML.
''' </summary>
Public Class Settimana
    Private m_IdSettimana As Integer
    Private m_TipoCopertura As String
    ''' <summary>
    ''' Stays Nothing until the constructor finds at least one CodiceEvento child or the
    ''' StringaCodiciEvento setter is given a non-empty array.
    ''' </summary>
    Private m_CodiceEvento() As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reads the week number and coverage type, then collects every CodiceEvento child. A
    ''' missing week gives 0 and a missing type gives an empty string.
    ''' </summary>
    Public Sub New(ByVal nodoXml As XmlNode)
        Const sNodi As String = "CodiceEvento"
        Dim i As Integer
        Dim oSottoNodo As XmlNode
        Dim nNodi As XmlNodeList
        Dim myEx As Exception

        Try
            With nodoXml
                oSottoNodo = .SelectSingleNode("IdSettimana")
                If Not oSottoNodo Is Nothing Then
                    m_IdSettimana = CInt(oSottoNodo.InnerText)
                Else
                    m_IdSettimana = 0
                End If

                oSottoNodo = .SelectSingleNode("TipoCopertura")
                If Not oSottoNodo Is Nothing Then
                    m_TipoCopertura = oSottoNodo.InnerText
                Else
                    m_TipoCopertura = ""
                End If

                ' SelectNodes returns a list that may be empty rather than Nothing. With no
                ' matches the array is not created.
                nNodi = .SelectNodes(sNodi)
                If nNodi.Count > 0 Then
                    ' The array is sized to exactly the number of matches. Three CodiceEvento
                    ' children give indexes 0 to 2, filled by the counter that starts at -1.
                    ReDim m_CodiceEvento(nNodi.Count - 1)
                    i = -1
                    For Each oSottoNodo In nNodi
                        i += 1
                        ' Each element starts as Nothing, and concatenating Nothing with the
                        ' text just yields the text. Each slot therefore ends up holding only
                        ' its own node's content.
                        m_CodiceEvento(i) += oSottoNodo.InnerText
                    Next oSottoNodo
                End If
            End With
        Catch myEx
            Err.Raise(Err.Number, "Settimana: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub

    ''' <summary>
    ''' Always returns a Settimana element. Its children depend on the coverage type: a blank
    ''' type gives an empty element, and type "X" gives the week number and type but no event
    ''' codes.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Dim mioNodo As XmlNode
        Dim mioSottoNodo As XmlNode
        Dim l As Integer
        Dim myEx As Exception

        Try
            mioNodo = xmldoc.CreateNode(XmlNodeType.Element, "Settimana", "")
            With mioNodo
                ' TipoCopertura must be set before this call. After the default constructor it
                ' is Nothing, Trim raises a null-reference error, and the Catch re-raises it
                ' as a Nodo failure. A type made only of spaces counts as blank.
                If m_TipoCopertura.Trim() <> "" Then
                    ' A week number of 0 is left out even when a coverage type is present.
                    If m_IdSettimana Then
                        mioSottoNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "IdSettimana", ""), Nothing)
                        mioSottoNodo.InsertBefore(xmldoc.CreateTextNode(m_IdSettimana), Nothing)
                        mioSottoNodo = Nothing
                    End If

                    If m_TipoCopertura <> "" Then
                        mioSottoNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "TipoCopertura", ""), Nothing)
                        mioSottoNodo.InsertBefore(xmldoc.CreateTextNode(m_TipoCopertura), Nothing)
                        mioSottoNodo = Nothing
                    End If

                    ' The comparison is exact and case-sensitive, so only an uppercase "X"
                    ' with no surrounding spaces suppresses the event codes.
                    If m_TipoCopertura <> "X" Then
                        If Not m_CodiceEvento Is Nothing Then
                            If m_CodiceEvento.Length > 0 Then
                                ' Event codes are written in array order, one CodiceEvento
                                ' element each. An empty string in the array still produces an
                                ' empty element.
                                For l = 0 To m_CodiceEvento.Length - 1
                                    mioSottoNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "CodiceEvento", ""), Nothing)
                                    mioSottoNodo.InsertBefore(xmldoc.CreateTextNode(m_CodiceEvento(l)), Nothing)
                                    mioSottoNodo = Nothing
                                Next
                            End If
                        End If
                    End If
                End If
            End With
            Nodo = mioNodo
        Catch myEx
            Err.Raise(Err.Number, "Settimana: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function
    ''' <summary>
    ''' Returns a new array holding the codes sorted, not the internal array itself, or Nothing
    ''' when there are no codes.
    ''' </summary>
    Public Property StringaCodiciEvento() As String()
        Get
            If m_CodiceEvento Is Nothing Then Return Nothing
            Dim v As String()
            Dim u As Integer = m_CodiceEvento.Length - 1
            ReDim v(m_CodiceEvento.Length - 1)
            If m_CodiceEvento.Length > 0 Then
                ReDim StringaCodiciEvento(u)
                m_CodiceEvento.CopyTo(v, 0)
                Array.Sort(v)
                ' Indexing the property's own name would call the getter again, so the sorted
                ' codes are copied into the result in one step.
                v.CopyTo(StringaCodiciEvento, 0)
            End If
        End Get
        Set(ByVal Value As String())
            Dim i As Integer
            Dim z As Integer
            ' Copies the given array element by element. An empty array leaves the previous
            ' codes in place, and passing Nothing raises an error on Length.
            If Value.Length > 0 Then
                z = Value.Length - 1
                ReDim m_CodiceEvento(z)
                For i = 0 To z
                    m_CodiceEvento(i) = Value(i)
                Next i
            End If
        End Set
    End Property
    Public Property IdSettimana() As Integer
        Get
            IdSettimana = m_IdSettimana
        End Get
        Set(ByVal Value As Integer)
            m_IdSettimana = Value
        End Set
    End Property
    Public Property TipoCopertura() As String
        Get
            TipoCopertura = m_TipoCopertura
        End Get
        Set(ByVal Value As String)
            m_TipoCopertura = Value
        End Set
    End Property

End Class

''' <summary>
''' Holds one credit-difference record made of an event code, a difference value and a number of
''' weeks. Empty or zero fields are left out of the XML.
''' </summary>
Public Class DifferenzeAccredito

    Private m_CodiceEvento As String
    Private m_DiffAccredito As Integer
    Private m_SettAccredito As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Missing children become "" or 0. A numeric child with non-numeric text makes CInt fail,
    ''' and the error is re-raised with the class prefix.
    ''' </summary>
    Public Sub New(ByVal nodoXml As XmlNode)
        Dim oNodo As XmlNode
        Dim myEx As Exception

        Try
            With nodoXml
                oNodo = .SelectSingleNode("CodiceEvento")
                If Not oNodo Is Nothing Then
                    m_CodiceEvento = oNodo.InnerText
                Else
                    m_CodiceEvento = ""
                End If
                oNodo = .SelectSingleNode("DiffAccredito")
                If Not oNodo Is Nothing Then
                    m_DiffAccredito = CInt(oNodo.InnerText)
                Else
                    m_DiffAccredito = 0
                End If
                oNodo = .SelectSingleNode("SettAccredito")
                If Not oNodo Is Nothing Then
                    m_SettAccredito = CInt(oNodo.InnerText)
                Else
                    m_SettAccredito = 0
                End If
            End With
        Catch myEx
            Err.Raise(Err.Number, "DifferenzeAccredito: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub

    ''' <summary>
    ''' Always creates the DifferenzeAccredito element, so a record with no data still yields an
    ''' empty element. Children follow the fixed order CodiceEvento, DiffAccredito,
    ''' SettAccredito.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Dim mioNodo As XmlNode
        Dim mioSottoNodo As XmlNode
        Dim myEx As Exception

        Try
            mioNodo = xmldoc.CreateNode(XmlNodeType.Element, "DifferenzeAccredito", "")

            With mioNodo
                ' Comparing with "" in Visual Basic treats Nothing as empty, so a code left
                ' unset after the default constructor is skipped without error.
                If m_CodiceEvento <> "" Then
                    mioSottoNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "CodiceEvento", ""), Nothing)
                    mioSottoNodo.InsertBefore(xmldoc.CreateTextNode(m_CodiceEvento), Nothing)
                    mioSottoNodo = Nothing
                End If

                ' Non-zero values are written, negative ones included. A difference of -2 is
                ' written as "-2", while 0 is left out.
                If m_DiffAccredito Then
                    mioSottoNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "DiffAccredito", ""), Nothing)
                    mioSottoNodo.InsertBefore(xmldoc.CreateTextNode(m_DiffAccredito), Nothing)
                    mioSottoNodo = Nothing
                End If

                If m_SettAccredito Then
                    mioSottoNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "SettAccredito", ""), Nothing)
                    mioSottoNodo.InsertBefore(xmldoc.CreateTextNode(m_SettAccredito), Nothing)
                    mioSottoNodo = Nothing
                End If
            End With
            Nodo = mioNodo
        Catch myEx
            Err.Raise(Err.Number, "DifferenzeAccredito: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function

    Public Property CodiceEvento() As String
        Get
            CodiceEvento = m_CodiceEvento
        End Get
        Set(ByVal Value As String)
            m_CodiceEvento = Value
        End Set
    End Property

    Public Property DiffAccredito() As Integer
        Get
            DiffAccredito = m_DiffAccredito
        End Get
        Set(ByVal Value As Integer)
            m_DiffAccredito = Value
        End Set
    End Property

    Public Property SettAccredito() As Integer
        Get
            SettAccredito = m_SettAccredito
        End Get
        Set(ByVal Value As Integer)
            m_SettAccredito = Value
        End Set
    End Property

End Class

''' <summary>
''' Holds notice-period pay: a taxable amount, two period bounds kept as plain text, and two
''' week counts. The constructor reads them from XML and Nodo writes back whatever is non-empty
''' or non-zero.
''' </summary>
Public Class Preavviso

    Private m_Imponibile As Integer
    Private m_Dal As String
    Private m_Al As String
    Private m_NumSettimane As Integer
    ''' <summary>
    ''' Has no public property, so it can only be filled by the XML constructor. It is written
    ''' back by Nodo, which carries the value through a read-write round trip.
    ''' </summary>
    Private m_SettimaneUtili As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Dal and Al are kept exactly as found, without date parsing or format checks. The three
    ''' numeric children go through CInt and fail on non-numeric text.
    ''' </summary>
    Public Sub New(ByVal nodoXml As XmlNode)
        Dim oNodo As XmlNode
        Dim myEx As Exception

        Try
            With nodoXml
                oNodo = .SelectSingleNode("Imponibile")
                If Not oNodo Is Nothing Then
                    m_Imponibile = CInt(oNodo.InnerText)
                Else
                    m_Imponibile = 0
                End If
                oNodo = .SelectSingleNode("Dal")
                If Not oNodo Is Nothing Then
                    m_Dal = oNodo.InnerText
                Else
                    m_Dal = ""
                End If
                oNodo = .SelectSingleNode("Al")
                If Not oNodo Is Nothing Then
                    m_Al = oNodo.InnerText
                Else
                    m_Al = ""
                End If
                oNodo = .SelectSingleNode("NumSettimane")
                If Not oNodo Is Nothing Then
                    m_NumSettimane = CInt(oNodo.InnerText)
                Else
                    m_NumSettimane = 0
                End If
                oNodo = .SelectSingleNode("SettimaneUtili")
                If Not oNodo Is Nothing Then
                    m_SettimaneUtili = CInt(oNodo.InnerText)
                Else
                    m_SettimaneUtili = 0
                End If
            End With
        Catch myEx
            Err.Raise(Err.Number, "Preavviso: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub

    ''' <summary>
    ''' Always creates the Preavviso element. Children are added in the order Imponibile, Dal,
    ''' Al, NumSettimane, SettimaneUtili, each only when non-zero or non-empty.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Dim mioNodo As XmlNode
        Dim mioSottoNodo As XmlNode
        Dim myEx As Exception

        Try
            mioNodo = xmldoc.CreateNode(XmlNodeType.Element, "Preavviso", "")

            With mioNodo
                If m_Imponibile Then
                    mioSottoNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Imponibile", ""), Nothing)
                    mioSottoNodo.InsertBefore(xmldoc.CreateTextNode(m_Imponibile), Nothing)
                    mioSottoNodo = Nothing
                End If

                ' The period bounds are written back as the same text that was read. Any date
                ' format in the source is therefore preserved unchanged.
                If m_Dal <> "" Then
                    mioSottoNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Dal", ""), Nothing)
                    mioSottoNodo.InsertBefore(xmldoc.CreateTextNode(m_Dal), Nothing)
                    mioSottoNodo = Nothing
                End If

                If m_Al <> "" Then
                    mioSottoNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Al", ""), Nothing)
                    mioSottoNodo.InsertBefore(xmldoc.CreateTextNode(m_Al), Nothing)
                    mioSottoNodo = Nothing
                End If

                If m_NumSettimane Then
                    mioSottoNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "NumSettimane", ""), Nothing)
                    mioSottoNodo.InsertBefore(xmldoc.CreateTextNode(m_NumSettimane), Nothing)
                    mioSottoNodo = Nothing
                End If

                If m_SettimaneUtili Then
                    mioSottoNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "SettimaneUtili", ""), Nothing)
                    mioSottoNodo.InsertBefore(xmldoc.CreateTextNode(m_SettimaneUtili), Nothing)
                    mioSottoNodo = Nothing
                End If
            End With
            Nodo = mioNodo
        Catch myEx
            Err.Raise(Err.Number, "Preavviso: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function

    Public Property Imponibile() As Integer
        Get
            Imponibile = m_Imponibile
        End Get
        Set(ByVal Value As Integer)
            m_Imponibile = Value
        End Set
    End Property

    Public Property Dal() As String
        Get
            Dal = m_Dal
        End Get
        Set(ByVal Value As String)
            m_Dal = Value
        End Set
    End Property

    Public Property Al() As String
        Get
            Al = m_Al
        End Get
        Set(ByVal Value As String)
            m_Al = Value
        End Set
    End Property

    Public Property NumSettimane() As Integer
        Get
            NumSettimane = m_NumSettimane
        End Get
        Set(ByVal Value As Integer)
            m_NumSettimane = Value
        End Set
    End Property

End Class

''' -------------------------------------------------------------------------
''' Project	 : TorviLor
''' Class	 : Bonus
''' 
''' -------------------------------------------------------------------------
''' <summary>
''' Elemento Bonus: Rappresenta un importo che viene generalmente erogato 
''' dall’Azienda con frequenza irregolare. 
''' Il bonus può essere accreditato con le retribuzioni o essere 
''' erogato con altre modalità (in genere pagato dall’Azienda per conto 
''' dell’LANDERIO) e rimborsato successivamente dall’istituto. 
''' Se un lavoratore ha l’autorizzazione al pagamento diretto del 
''' bonus , deve essere defiscalizzato ovvero i contributi vanno 
''' calcolati solo sulla quota eccedente 7.500 (importo relativo al 
''' 2005).  Per Bonus di competenza dell’anno precedente devono essere 
''' indicate le ultime 4 cifre dell’Anno solare di competenza. 
''' Gli altri compensi non costanti accreditate in un unica soluzione 
''' con l’ultima retribuzione sono denunciati come incentivi mensili 
''' e indicati nello statino paga con la cornice nero/rosso.
''' </summary>
''' -------------------------------------------------------------------------
Public Class Bonus

    Private m_ImportoBonus As Integer 'importo bonus
    Private m_Decorrenza As String 'Ultime 4 cifre anno contributivo

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reads the amount with CInt, so a decimal amount is rounded to a whole number. A missing
    ''' amount becomes 0 and a missing Decorrenza becomes "".
    ''' </summary>
    Public Sub New(ByVal nodoXml As XmlNode)

        Dim oNodo As XmlNode
        Dim myEx As Exception

        Try
            With nodoXml
                oNodo = .SelectSingleNode("ImportoBonus")
                If Not oNodo Is Nothing Then
                    m_ImportoBonus = CInt(oNodo.InnerText)
                Else
                    m_ImportoBonus = 0
                End If
                oNodo = .SelectSingleNode("Decorrenza")
                If Not oNodo Is Nothing Then
                    m_Decorrenza = oNodo.InnerText
                Else
                    m_Decorrenza = ""
                End If
            End With
        Catch myEx
            Err.Raise(Err.Number, "Bonus: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Sub

    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode

        Dim mioNodo As XmlNode
        Dim mioSottoNodo As XmlNode
        Dim myEx As Exception

        Try
            mioNodo = xmldoc.CreateNode(XmlNodeType.Element, "Bonus", "")
            With mioNodo
                ' Unlike the other classes, the amount is always written, even when it is 0. A
                ' Bonus element therefore never lacks ImportoBonus.
                mioSottoNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "ImportoBonus", ""), Nothing)
                mioSottoNodo.InsertBefore(xmldoc.CreateTextNode(m_ImportoBonus), Nothing)
                mioSottoNodo = Nothing

                ' Decorrenza is written only when present. An unset value (Nothing) compares
                ' equal to "" and is skipped.
                If m_Decorrenza <> "" Then
                    mioSottoNodo = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "Decorrenza", ""), Nothing)
                    mioSottoNodo.InsertBefore(xmldoc.CreateTextNode(m_Decorrenza), Nothing)
                    mioSottoNodo = Nothing
                End If

            End With
            Nodo = mioNodo
        Catch myEx
            Err.Raise(Err.Number, "Bonus: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function

    Public Property ImportoBonus() As Integer
        Get
            ImportoBonus = m_ImportoBonus
        End Get
        Set(ByVal Value As Integer)
            m_ImportoBonus = Value
        End Set
    End Property

    Public Property Decorrenza() As String
        Get
            Decorrenza = m_Decorrenza
        End Get
        Set(ByVal Value As String)
            m_Decorrenza = Value
        End Set
    End Property

End Class


''' <summary>
''' A list of Partita records that makes up the foreign section. Because it inherits ArrayList,
''' callers can add, remove and enumerate the entries directly, and Nodo writes them in list
''' order.
''' </summary>
Public Class Estero

    Inherits ArrayList
    Implements IDisposable


    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Builds one Partita for each direct Partita child, in document order. A node with no such
    ''' children gives an empty list. A failure inside any Partita constructor stops the loop
    ''' and is re-raised with this class's prefix.
    ''' </summary>
    Public Sub New(ByVal nodoXml As XmlNode)
        Dim oSottoNodo As XmlNode
        Dim nNodi As XmlNodeList
        Dim myEx As Exception
        Try
            With nodoXml
                nNodi = .SelectNodes("Partita")
                For Each oSottoNodo In nNodi
                    Me.Add(New Partita(oSottoNodo))
                Next
            End With
        Catch myEx
            Err.Raise(Err.Number, "Estero: New-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub

    ''' <summary>
    ''' Produces an Estero element whose children are the nodes returned by each entry's own
    ''' Nodo, in list order. An empty list gives an empty Estero element.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode

        Dim mioNodo As XmlNode
        Dim mienumerator As IEnumerator
        Dim miaPartita As Partita
        Dim myEx As Exception

        Try
            mioNodo = xmldoc.CreateNode(XmlNodeType.Element, "Estero", "")

            With mioNodo
                If Me.Count > 0 Then
                    mienumerator = Me.GetEnumerator()

                    While mienumerator.MoveNext()
                        ' The list is untyped, so anything added through the inherited Add
                        ' that is not a Partita fails this cast. That error is re-raised as an
                        ' Estero Nodo failure.
                        miaPartita = CType(mienumerator.Current, Partita)

                        ' Appends whatever the entry returns. The entries are expected to
                        ' build their nodes in the same document, because AppendChild rejects
                        ' a node from another document.
                        mioNodo.AppendChild(miaPartita.Nodo(xmldoc))
                    End While
                End If
            End With
            Nodo = mioNodo
        Catch myEx
            Err.Raise(Err.Number, "Estero: Nodo-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function


    ''' <summary>
    ''' Only empties the list and releases nothing else. Entries that are still referenced
    ''' elsewhere are left untouched.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Clear()
    End Sub


End Class
