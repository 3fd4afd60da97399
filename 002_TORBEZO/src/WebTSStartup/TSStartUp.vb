' Calls a remote startup web service over SOAP through five operations. Each operation takes a
' unit number, and two of them also take a machine number; one also carries a message text.
' TSStartUp inherits SoapHttpClientProtocol, so each method packs its arguments into an object
' array and lets Invoke or BeginInvoke serialize them. The first element of the reply is cast back
' to DataSet for two operations and to Boolean for the other three. Every operation has a blocking
' form and a Begin/End pair, and an End call must get the IAsyncResult its Begin returned. The
' endpoint is fixed in the constructor and is changed through Url before calling.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebTSStartup
    
    ''' <summary>
    ''' Every SoapDocumentMethod attribute below repeats this binding's namespace for its action and
    ''' request and response elements, so a namespace change has to be made in all of them together.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="TSStartUpSoap", [Namespace]:="http://vendor.example/TSStartUp")>  _
    Public Class TSStartUp
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' The default endpoint is a fixed network address; set Url on the instance before the
        ''' first call to reach another server.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = "http://192.168.1.222/TSStartUp/TSStartup.asmx"
        End Sub
        
        ''' <summary>
        ''' Wrapped literal style sends iUnitID and iMachinID as two child elements of one request
        ''' element named after the operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vendor.example/TSStartUp/PChkServerID", RequestNamespace:="http://vendor.example/TSStartUp", ResponseNamespace:="http://vendor.example/TSStartUp", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PChkServerID(ByVal iUnitID As Integer, ByVal iMachinID As Integer) As System.Data.DataSet
            ' Invoke maps array elements to parameters by position, so unit comes before machine
            ' here as in the signature; the first reply element is deserialized as a DataSet.
            Dim results() As Object = Me.Invoke("PChkServerID", New Object() {iUnitID, iMachinID})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Returns at once; completion is signalled through callback, and asyncState is exposed as
        ''' AsyncState on the returned IAsyncResult.
        ''' </summary>
        Public Function BeginPChkServerID(ByVal iUnitID As Integer, ByVal iMachinID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PChkServerID", New Object() {iUnitID, iMachinID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks until the call begun by BeginPChkServerID ends, then unpacks the DataSet the same
        ''' way as the blocking form.
        ''' </summary>
        Public Function EndPChkServerID(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vendor.example/TSStartUp/PSetServerIP", RequestNamespace:="http://vendor.example/TSStartUp", ResponseNamespace:="http://vendor.example/TSStartUp", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PSetServerIP(ByVal iUnitID As Integer) As Boolean
            ' A SOAP fault raises an exception instead of returning, so a False result can only
            ' come from the service's own answer.
            Dim results() As Object = Me.Invoke("PSetServerIP", New Object() {iUnitID})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginPSetServerIP(ByVal iUnitID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Sends the same one-element argument array as the blocking call.
            Return Me.BeginInvoke("PSetServerIP", New Object() {iUnitID}, callback, asyncState)
        End Function
        
        Public Function EndPSetServerIP(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Any error from the remote call is rethrown here rather than at BeginPSetServerIP.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vendor.example/TSStartUp/PClearIP", RequestNamespace:="http://vendor.example/TSStartUp", ResponseNamespace:="http://vendor.example/TSStartUp", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PClearIP(ByVal iUnitID As Integer) As Boolean
            ' Same shape as PSetServerIP: one unit number in, one Boolean out, with faults
            ' arriving as exceptions.
            Dim results() As Object = Me.Invoke("PClearIP", New Object() {iUnitID})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginPClearIP(ByVal iUnitID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PClearIP", New Object() {iUnitID}, callback, asyncState)
        End Function
        
        Public Function EndPClearIP(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vendor.example/TSStartUp/PChkClientID", RequestNamespace:="http://vendor.example/TSStartUp", ResponseNamespace:="http://vendor.example/TSStartUp", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PChkClientID(ByVal iUnitID As Integer) As System.Data.DataSet
            ' Unlike PChkServerID it sends only the unit number, yet it also answers with a
            ' DataSet.
            Dim results() As Object = Me.Invoke("PChkClientID", New Object() {iUnitID})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginPChkClientID(ByVal iUnitID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The callback and asyncState go to BeginInvoke, not into the SOAP request.
            Return Me.BeginInvoke("PChkClientID", New Object() {iUnitID}, callback, asyncState)
        End Function
        
        Public Function EndPChkClientID(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vendor.example/TSStartUp/PPutQuestion", RequestNamespace:="http://vendor.example/TSStartUp", ResponseNamespace:="http://vendor.example/TSStartUp", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PPutQuestion(ByVal sMsg As String, ByVal iUnitID As Integer, ByVal iMachinID As Integer) As Boolean
            ' The message text goes first, then the unit and machine numbers, matching the
            ' parameter order the request is built from.
            Dim results() As Object = Me.Invoke("PPutQuestion", New Object() {sMsg, iUnitID, iMachinID})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginPPutQuestion(ByVal sMsg As String, ByVal iUnitID As Integer, ByVal iMachinID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Argument order must match the blocking call, since both build the same request.
            Return Me.BeginInvoke("PPutQuestion", New Object() {sMsg, iUnitID, iMachinID}, callback, asyncState)
        End Function
        
        Public Function EndPPutQuestion(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Waits for the call begun by BeginPPutQuestion and rethrows any error it raised.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
    End Class
    
End Namespace
