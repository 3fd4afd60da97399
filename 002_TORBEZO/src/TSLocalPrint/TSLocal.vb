' Calls a local print web service over SOAP: it can set a print name from a computer and printer
' name, send text to print, and read the current print name back. TSLocal inherits
' SoapHttpClientProtocol, so each method packs its arguments into an object array, and Invoke or
' BeginInvoke turns them into a request. The first element of the reply is cast to String. Every
' operation has a blocking form and a Begin/End pair. The End method must be given the
' IAsyncResult its Begin returned. The endpoint is set in the constructor and can be replaced
' through Url before any call.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace TSLocalPrint
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members, and the binding attribute
    ''' names the SOAP binding the methods below belong to.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="TSLocalSoap", [Namespace]:="http://tempuri.org/TSLocal")>  _
    Public Class TSLocal
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Points the proxy at a fixed default endpoint; a caller needing another host sets Url
        ''' after construction and before the first call.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = "http://localhost/TSLocalPrint/TSLocal.asmx"
        End Sub
        
        ''' <summary>
        ''' Wrapped literal style sends the two arguments as child elements of one request element
        ''' named after the operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSLocal/PSetPrintName", RequestNamespace:="http://tempuri.org/TSLocal", ResponseNamespace:="http://tempuri.org/TSLocal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PSetPrintName(ByVal sComputerName As String, ByVal sPrinterName As String) As String
            ' Invoke matches array elements to parameters by position, so the order must stay as
            ' declared; a SOAP fault surfaces as an exception, not as a returned string.
            Dim results() As Object = Me.Invoke("PSetPrintName", New Object() {sComputerName, sPrinterName})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Returns at once; the callback, if any, runs on completion, and asyncState comes back as
        ''' AsyncState on the IAsyncResult.
        ''' </summary>
        Public Function BeginPSetPrintName(ByVal sComputerName As String, ByVal sPrinterName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PSetPrintName", New Object() {sComputerName, sPrinterName}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Waits if the call is still running, then unpacks the reply the same way as the blocking
        ''' form and rethrows any error from it.
        ''' </summary>
        Public Function EndPSetPrintName(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSLocal/PPrint", RequestNamespace:="http://tempuri.org/TSLocal", ResponseNamespace:="http://tempuri.org/TSLocal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PPrint(ByVal sPrint As String) As String
            ' The text is the single argument, and the service's string reply is returned
            ' unchanged.
            Dim results() As Object = Me.Invoke("PPrint", New Object() {sPrint})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginPPrint(ByVal sPrint As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PPrint", New Object() {sPrint}, callback, asyncState)
        End Function
        
        Public Function EndPPrint(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSLocal/PGetPrintName", RequestNamespace:="http://tempuri.org/TSLocal", ResponseNamespace:="http://tempuri.org/TSLocal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PGetPrintName() As String
            ' New Object(-1) {} has upper bound -1, which gives an empty array, because this
            ' operation takes no arguments.
            Dim results() As Object = Me.Invoke("PGetPrintName", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginPGetPrintName(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same empty argument array as the blocking call, so both forms send identical
            ' requests.
            Return Me.BeginInvoke("PGetPrintName", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndPGetPrintName(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
    End Class
    
End Namespace
