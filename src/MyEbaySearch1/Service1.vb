' Acts as a client for a remote SOAP web service, turning each local call into an HTTP SOAP
' request and the reply back into a typed value. Five operations are exposed, each in three forms:
' a blocking call, a Begin method that starts the same request without waiting, and an End method
' that collects the result from the IAsyncResult its Begin method returned. Every form goes
' through the inherited SoapHttpClientProtocol machinery, which reads the binding and method
' attributes to shape each message. All calls share the endpoint address set in the constructor.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MyEbaySearch1
    
    ''' <summary>
    ''' The binding attribute names the SOAP binding these operations belong to. DesignerCategory
    ''' keeps designers from opening the class as a visual component, and DebuggerStepThrough makes
    ''' the debugger step over these thin wrappers.
    ''' </summary>
    <System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="http://tempuri.org/Search/Service1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Public Sub New()
            MyBase.New
            ' Every request from this instance goes to this address unless Url is reassigned
            ' first; a new value applies only to requests started after the change.
            Me.Url = "http://search.example/ebay/search/service1.asmx"
        End Sub
        
        ''' <summary>
        ''' Document/literal with wrapped parameters: the five arguments become child elements of a
        ''' single request element named after the operation, and the reply element is unwrapped
        ''' into one return value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Search/Service1/SearchEBay", RequestNamespace:="http://tempuri.org/Search/Service1", ResponseNamespace:="http://tempuri.org/Search/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchEBay(ByVal Email As String, ByVal PPCCode As String, ByVal RegKey As String, ByVal QueryString As String, ByVal SiteID As String) As System.Data.DataSet
            ' Invoke looks up this method's SOAP metadata by the name string, so the string must
            ' match the function name exactly. The array must list the arguments in the declared
            ' parameter order, because they are serialized by position.
            Dim results() As Object = Me.Invoke("SearchEBay", New Object() {Email, PPCCode, RegKey, QueryString, SiteID})
            ' The deserialized return value sits at index 0. A Nothing result casts to Nothing,
            ' while an object of another type makes CType throw.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginSearchEBay(ByVal Email As String, ByVal PPCCode As String, ByVal RegKey As String, ByVal QueryString As String, ByVal SiteID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking. The callback runs when the reply arrives,
            ' and asyncState is handed back through the IAsyncResult, which must later be passed
            ' to EndSearchEBay.
            Return Me.BeginInvoke("SearchEBay", New Object() {Email, PPCCode, RegKey, QueryString, SiteID}, callback, asyncState)
        End Function
        
        Public Function EndSearchEBay(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' EndInvoke waits if the request is still running and rethrows any error raised during
            ' the call, so failures surface here rather than in BeginSearchEBay.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Search/Service1/ReturnOK", RequestNamespace:="http://tempuri.org/Search/Service1", ResponseNamespace:="http://tempuri.org/Search/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnOK() As String
            ' An upper bound of -1 yields a zero-length array, which is how an operation without
            ' parameters is invoked.
            Dim results() As Object = Me.Invoke("ReturnOK", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginReturnOK(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ReturnOK", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndReturnOK(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Search/Service1/GetItem", RequestNamespace:="http://tempuri.org/Search/Service1", ResponseNamespace:="http://tempuri.org/Search/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetItem(ByVal id As String, ByVal SiteID As String) As System.Data.DataSet
            ' Only id and SiteID are sent, in that order; Email, PPCCode and RegKey do not travel
            ' with this request.
            Dim results() As Object = Me.Invoke("GetItem", New Object() {id, SiteID})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetItem(ByVal id As String, ByVal SiteID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetItem", New Object() {id, SiteID}, callback, asyncState)
        End Function
        
        Public Function EndGetItem(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Search/Service1/CheckValidity", RequestNamespace:="http://tempuri.org/Search/Service1", ResponseNamespace:="http://tempuri.org/Search/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckValidity(ByVal Email As String, ByVal PPCCode As String, ByVal RegKey As String) As String
            ' Takes the same first three arguments as SearchEBay but returns the server's answer
            ' as a plain string, which the caller has to interpret.
            Dim results() As Object = Me.Invoke("CheckValidity", New Object() {Email, PPCCode, RegKey})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginCheckValidity(ByVal Email As String, ByVal PPCCode As String, ByVal RegKey As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckValidity", New Object() {Email, PPCCode, RegKey}, callback, asyncState)
        End Function
        
        Public Function EndCheckValidity(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Search/Service1/GetSites", RequestNamespace:="http://tempuri.org/Search/Service1", ResponseNamespace:="http://tempuri.org/Search/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSites() As System.Data.DataSet
            ' Uses the same empty-argument pattern as ReturnOK, but the reply is deserialized into
            ' a DataSet.
            Dim results() As Object = Me.Invoke("GetSites", New Object(-1) {})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetSites(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSites", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetSites(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Expects the IAsyncResult returned by BeginGetSites, and the cast assumes the reply
            ' is the GetSites DataSet.
            Return CType(results(0),System.Data.DataSet)
        End Function
    End Class
End Namespace
