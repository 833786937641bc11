Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' SOAP client proxy for the CCEMENSonlineSoap binding. Each operation comes as a blocking call
''' plus a Begin/End pair that sends the same request, and the inherited protocol object holds
''' the URL, timeout and credentials used by every call.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="CCEMENSonlineSoap", [Namespace]:="http://www.landerio.it/WS_EMENSCC/CCEMENSonline")>  _
Public Class CCEMENSonline_Int
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    Public Sub New()
        MyBase.New
        ' This is the default endpoint. Url can be reassigned after construction, and every
        ' later call on this instance goes to the new address.
        Me.Url = If(System.Configuration.ConfigurationSettings.AppSettings("INPSTOOLS.CEMENonsline_Int"), "http://www.landerio.it/ws/ws_emenscc/ccemensonline.asmx")
    End Sub
    
    ''' <summary>
    ''' This attribute supplies the SOAPAction and the namespaces. In Wrapped style, both
    ''' arguments travel as child elements of a CCEmens element, named after the parameters, so
    ''' renaming a parameter changes the XML sent.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.landerio.it/WS_EMENSCC/CCEMENSonline/CCEmens", RequestNamespace:="http://www.landerio.it/WS_EMENSCC/CCEMENSonline", ResponseNamespace:="http://www.landerio.it/WS_EMENSCC/CCEMENSonline", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function CCEmens(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer) As CarContrEMens
        ' Invoke pairs the array entries with the method's parameters by position, so their
        ' order must match the signature. A SOAP fault returned by the server is raised here
        ' as a SoapException.
        Dim results() As Object = Me.Invoke("CCEmens", New Object() {matricola, AnnoMeseGiorno})
        ' Element 0 is the deserialized return value. Any further elements would hold out or
        ' ByRef parameters, and this operation has none.
        Return CType(results(0),CarContrEMens)
    End Function
    
    Public Function BeginCCEmens(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' This starts the same request without blocking. The returned IAsyncResult must later
        ' go to EndCCEmens, not to EndCarContrAzienda.
        Return Me.BeginInvoke("CCEmens", New Object() {matricola, AnnoMeseGiorno}, callback, asyncState)
    End Function
    
    Public Function EndCCEmens(ByVal asyncResult As System.IAsyncResult) As CarContrEMens
        ' This blocks until the request started by BeginCCEmens finishes. Transport errors and
        ' SOAP faults surface here rather than at Begin.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),CarContrEMens)
    End Function
    
    ''' <summary>
    ''' The request layout is the same as CCEmens but with its own SOAPAction. The reply is read
    ''' as a DataSet, so its tables and columns are whatever the server sends.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.landerio.it/WS_EMENSCC/CCEMENSonline/CarContrAzienda", RequestNamespace:="http://www.landerio.it/WS_EMENSCC/CCEMENSonline", ResponseNamespace:="http://www.landerio.it/WS_EMENSCC/CCEMENSonline", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function CarContrAzienda(ByVal Matricola As String, ByVal AnnoMeseGiorno As Integer) As DataSet
        Dim results() As Object = Me.Invoke("CarContrAzienda", New Object() {Matricola, AnnoMeseGiorno})
        Return CType(results(0),DataSet)
    End Function
    
    Public Function BeginCarContrAzienda(ByVal Matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Pair this with EndCarContrAzienda. The optional callback runs when the reply
        ' arrives, and asyncState comes back through the IAsyncResult.
        Return Me.BeginInvoke("CarContrAzienda", New Object() {Matricola, AnnoMeseGiorno}, callback, asyncState)
    End Function
    
    Public Function EndCarContrAzienda(ByVal asyncResult As System.IAsyncResult) As DataSet
        ' Errors from the asynchronous call are raised here.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),DataSet)
    End Function
End Class

''' <summary>
''' This proxy has the same binding, namespace, endpoint and operations as CCEMENSonline_Int,
''' member for member, so both send identical requests.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="CCEMENSonlineSoap", [Namespace]:="http://www.landerio.it/WS_EMENSCC/CCEMENSonline")>  _
Public Class CCEMENSonline
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    Public Sub New()
        MyBase.New
        Me.Url = If(System.Configuration.ConfigurationSettings.AppSettings("INPSTOOLS.CCEMENSonline"), "http://www.landerio.it/ws/ws_emenscc/ccemensonline.asmx")
    End Sub
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.landerio.it/WS_EMENSCC/CCEMENSonline/CCEmens", RequestNamespace:="http://www.landerio.it/WS_EMENSCC/CCEMENSonline", ResponseNamespace:="http://www.landerio.it/WS_EMENSCC/CCEMENSonline", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function CCEmens(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer) As CarContrEMens
        ' As in the other proxy, the array order must follow the parameter order.
        Dim results() As Object = Me.Invoke("CCEmens", New Object() {matricola, AnnoMeseGiorno})
        Return CType(results(0),CarContrEMens)
    End Function
    
    Public Function BeginCCEmens(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CCEmens", New Object() {matricola, AnnoMeseGiorno}, callback, asyncState)
    End Function
    
    Public Function EndCCEmens(ByVal asyncResult As System.IAsyncResult) As CarContrEMens
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),CarContrEMens)
    End Function
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.landerio.it/WS_EMENSCC/CCEMENSonline/CarContrAzienda", RequestNamespace:="http://www.landerio.it/WS_EMENSCC/CCEMENSonline", ResponseNamespace:="http://www.landerio.it/WS_EMENSCC/CCEMENSonline", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function CarContrAzienda(ByVal Matricola As String, ByVal AnnoMeseGiorno As Integer) As DataSet
        Dim results() As Object = Me.Invoke("CarContrAzienda", New Object() {Matricola, AnnoMeseGiorno})
        ' The cast expects a DataSet in element 0, matching the return type declared for this
        ' operation.
        Return CType(results(0),DataSet)
    End Function
    
    Public Function BeginCarContrAzienda(ByVal Matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CarContrAzienda", New Object() {Matricola, AnnoMeseGiorno}, callback, asyncState)
    End Function
    
    Public Function EndCarContrAzienda(ByVal asyncResult As System.IAsyncResult) As DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),DataSet)
    End Function
End Class

''' <summary>
''' This is the typed result of CCEmens. XmlSerializer maps each public field to an element of
''' the same name in this namespace, so field names must match the service's element names.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.landerio.it/WS_EMENSCC/CCEMENSonline")>  _
Public Class CarContrEMens
    
    ''' <summary>
    ''' String fields stay Nothing when their element is absent from the reply.
    ''' </summary>
    Public Matricola As String
    
    Public CSC As String
    
    Public StringaCA As String
    
    Public ISTAT As String
    
    Public TipoAccentramento As String
    
    ''' <summary>
    ''' A missing element leaves this field at Date.MinValue, which callers must tell apart from
    ''' a real value.
    ''' </summary>
    Public Decorrenza As Date
    
    ''' <summary>
    ''' A missing element reads as 0, the same as an explicit zero.
    ''' </summary>
    Public TipoCessazione As Short
End Class
