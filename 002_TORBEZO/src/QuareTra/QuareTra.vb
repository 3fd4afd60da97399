' Exposes a remote SOAP web service as ordinary .NET methods on one client class derived from
' SoapHttpClientProtocol. Each remote operation appears three times: a blocking method that calls
' Invoke, and a Begin/End pair built on BeginInvoke and EndInvoke for asynchronous use. Arguments
' are packed into an Object array in declaration order and sent as a document/literal wrapped
' request to the address held in Url. The first element of the returned array is cast to the
' method's return type. Operations with ByRef parameters read their updated values from later
' elements of that array, and the only state is what the instance inherits, such as Url, timeout
' and credentials.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace QuareTra
    
    ''' <summary>
    ''' The binding name and namespace here must match the service description the server publishes.
    ''' DesignerCategory "code" keeps designers from opening the class as a visual component, and
    ''' DebuggerStepThrough makes the debugger step over these methods rather than into them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="QuareTraSoap", [Namespace]:="http://tempuri.org/TSMobService/Service1")>  _
    Public Class QuareTra
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Every instance starts pointed at one fixed endpoint. Each Invoke and BeginInvoke posts
        ''' to whatever Url holds at call time, so assigning Url after construction redirects all
        ''' later calls on that instance.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = "http://192.168.1.222/QuareTraSetup/QuareTra.asmx"
        End Sub
        
        ''' <summary>
        ''' Document/literal wrapped: the request body is one element named after the operation,
        ''' with one child element per parameter named after that parameter. Renaming sDBName
        ''' therefore changes the XML sent, and the server would no longer bind the value. The
        ''' server dispatches on the SOAP action string given first in this attribute.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSMobService/Service1/PGetString", RequestNamespace:="http://tempuri.org/TSMobService/Service1", ResponseNamespace:="http://tempuri.org/TSMobService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PGetString(ByVal sDBName As String) As String
            ' The string passed to Invoke must equal this method's own name, because Invoke uses
            ' it to find the SOAP metadata from the attribute above. The call blocks until the
            ' response arrives and raises a SoapException when the server returns a fault.
            Dim results() As Object = Me.Invoke("PGetString", New Object() {sDBName})
            ' The results array holds the return value first, followed by any out values; here
            ' there is only the return value.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. The callback runs when the response arrives,
        ''' and asyncState is handed back through the IAsyncResult so the caller can tell concurrent
        ''' requests apart.
        ''' </summary>
        Public Function BeginPGetString(ByVal sDBName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PGetString", New Object() {sDBName}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must be called with the handle returned by BeginPGetString. It waits if the response has
        ''' not yet arrived and rethrows any fault or transport error from the request, so error
        ''' handling belongs around this call rather than around the Begin call.
        ''' </summary>
        Public Function EndPGetString(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSMobService/Service1/PGetLicenceInfo", RequestNamespace:="http://tempuri.org/TSMobService/Service1", ResponseNamespace:="http://tempuri.org/TSMobService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PGetLicenceInfo() As String
            ' New Object(-1) {} is a zero-length array: the operation takes no parameters, so the
            ' wrapper element is sent with no children.
            Dim results() As Object = Me.Invoke("PGetLicenceInfo", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The Begin/End pair follows the same pattern as BeginPGetString and EndPGetString, only
        ''' with no request arguments.
        ''' </summary>
        Public Function BeginPGetLicenceInfo(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PGetLicenceInfo", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndPGetLicenceInfo(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSMobService/Service1/PGetUserCount", RequestNamespace:="http://tempuri.org/TSMobService/Service1", ResponseNamespace:="http://tempuri.org/TSMobService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PGetUserCount() As Integer
            ' Same flow as the string operations, but the boxed return element is converted to
            ' Integer instead.
            Dim results() As Object = Me.Invoke("PGetUserCount", New Object(-1) {})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginPGetUserCount(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PGetUserCount", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndPGetUserCount(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSMobService/Service1/PCheckUserCount", RequestNamespace:="http://tempuri.org/TSMobService/Service1", ResponseNamespace:="http://tempuri.org/TSMobService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PCheckUserCount(ByVal sMachine As String) As Boolean
            ' sMachine is the only request element, and the reply is a single Boolean taken from
            ' results(0).
            Dim results() As Object = Me.Invoke("PCheckUserCount", New Object() {sMachine})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginPCheckUserCount(ByVal sMachine As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PCheckUserCount", New Object() {sMachine}, callback, asyncState)
        End Function
        
        Public Function EndPCheckUserCount(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSMobService/Service1/PTestData", RequestNamespace:="http://tempuri.org/TSMobService/Service1", ResponseNamespace:="http://tempuri.org/TSMobService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PTestData(ByVal sVTName As String, ByVal sFields As String, ByVal sVSelectCondition As String, ByVal iDBAccID As Integer) As System.Data.DataSet
            ' The four arguments go out as four child elements in this order. Here iDBAccID is a
            ' single Integer, while the neighbouring data operations take an iDALPara array
            ' instead.
            Dim results() As Object = Me.Invoke("PTestData", New Object() {sVTName, sFields, sVSelectCondition, iDBAccID})
            ' A DataSet travels as XML holding its schema and data, so the caller receives a new
            ' DataSet rebuilt from that XML and not an object shared with the server.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginPTestData(ByVal sVTName As String, ByVal sFields As String, ByVal sVSelectCondition As String, ByVal iDBAccID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PTestData", New Object() {sVTName, sFields, sVSelectCondition, iDBAccID}, callback, asyncState)
        End Function
        
        Public Function EndPTestData(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSMobService/Service1/PRunCmd", RequestNamespace:="http://tempuri.org/TSMobService/Service1", ResponseNamespace:="http://tempuri.org/TSMobService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PRunCmd(ByVal sCom As String, ByVal iDALPara() As Integer) As System.Data.DataSet
            ' iDALPara is serialized as a repeated array element, so the order of its entries
            ' reaches the server unchanged. A Nothing array is sent differently from an empty one.
            Dim results() As Object = Me.Invoke("PRunCmd", New Object() {sCom, iDALPara})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginPRunCmd(ByVal sCom As String, ByVal iDALPara() As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PRunCmd", New Object() {sCom, iDALPara}, callback, asyncState)
        End Function
        
        Public Function EndPRunCmd(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSMobService/Service1/PSelectData", RequestNamespace:="http://tempuri.org/TSMobService/Service1", ResponseNamespace:="http://tempuri.org/TSMobService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PSelectData(ByVal sVTName As String, ByVal sFields As String, ByVal sVSelectCondition As String, ByVal iDALPara() As Integer) As System.Data.DataSet
            ' Same request shape as PTestData, except the last element is the integer array rather
            ' than a single account number.
            Dim results() As Object = Me.Invoke("PSelectData", New Object() {sVTName, sFields, sVSelectCondition, iDALPara})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginPSelectData(ByVal sVTName As String, ByVal sFields As String, ByVal sVSelectCondition As String, ByVal iDALPara() As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PSelectData", New Object() {sVTName, sFields, sVSelectCondition, iDALPara}, callback, asyncState)
        End Function
        
        Public Function EndPSelectData(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSMobService/Service1/PBatchUpdatePOSBill", RequestNamespace:="http://tempuri.org/TSMobService/Service1", ResponseNamespace:="http://tempuri.org/TSMobService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PBatchUpdatePOSBill(ByVal UpDataSet1 As System.Data.DataSet, ByVal UpDataSet2 As System.Data.DataSet, ByVal UpDataSet3 As System.Data.DataSet, ByVal iDALPara() As Integer) As Integer
            ' The three DataSets are sent in the order given, each with its own schema and rows.
            ' Swapping the arguments sends each set under a different element name. The Integer
            ' reply is read from results(0).
            Dim results() As Object = Me.Invoke("PBatchUpdatePOSBill", New Object() {UpDataSet1, UpDataSet2, UpDataSet3, iDALPara})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginPBatchUpdatePOSBill(ByVal UpDataSet1 As System.Data.DataSet, ByVal UpDataSet2 As System.Data.DataSet, ByVal UpDataSet3 As System.Data.DataSet, ByVal iDALPara() As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PBatchUpdatePOSBill", New Object() {UpDataSet1, UpDataSet2, UpDataSet3, iDALPara}, callback, asyncState)
        End Function
        
        Public Function EndPBatchUpdatePOSBill(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSMobService/Service1/PUploadBill", RequestNamespace:="http://tempuri.org/TSMobService/Service1", ResponseNamespace:="http://tempuri.org/TSMobService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PUploadBill(ByVal UpDataSet1 As System.Data.DataSet, ByVal UpDataSet2 As System.Data.DataSet, ByVal UpDataSet3 As System.Data.DataSet, ByVal UpDataSet4 As System.Data.DataSet, ByVal UpDataSet5 As System.Data.DataSet, ByVal UpDataSet6 As System.Data.DataSet, ByVal iDALPara() As Integer) As Integer
            ' Six DataSets and the parameter array are serialized in this fixed order. Large sets
            ' make a single large request body, and the call blocks until the whole exchange
            ' completes.
            Dim results() As Object = Me.Invoke("PUploadBill", New Object() {UpDataSet1, UpDataSet2, UpDataSet3, UpDataSet4, UpDataSet5, UpDataSet6, iDALPara})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginPUploadBill(ByVal UpDataSet1 As System.Data.DataSet, ByVal UpDataSet2 As System.Data.DataSet, ByVal UpDataSet3 As System.Data.DataSet, ByVal UpDataSet4 As System.Data.DataSet, ByVal UpDataSet5 As System.Data.DataSet, ByVal UpDataSet6 As System.Data.DataSet, ByVal iDALPara() As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PUploadBill", New Object() {UpDataSet1, UpDataSet2, UpDataSet3, UpDataSet4, UpDataSet5, UpDataSet6, iDALPara}, callback, asyncState)
        End Function
        
        Public Function EndPUploadBill(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSMobService/Service1/PUpdate", RequestNamespace:="http://tempuri.org/TSMobService/Service1", ResponseNamespace:="http://tempuri.org/TSMobService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PUpdate(ByVal UpDataSet As System.Data.DataSet, ByVal iDALPara() As Integer) As Integer
            ' A single DataSet plus the parameter array; the reply is an Integer taken from
            ' results(0).
            Dim results() As Object = Me.Invoke("PUpdate", New Object() {UpDataSet, iDALPara})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginPUpdate(ByVal UpDataSet As System.Data.DataSet, ByVal iDALPara() As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PUpdate", New Object() {UpDataSet, iDALPara}, callback, asyncState)
        End Function
        
        Public Function EndPUpdate(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSMobService/Service1/PGetDataToFillOneDSByCon", RequestNamespace:="http://tempuri.org/TSMobService/Service1", ResponseNamespace:="http://tempuri.org/TSMobService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PGetDataToFillOneDSByCon(ByVal sCon() As String, ByVal sTName() As String, ByVal iDALPara() As Integer) As System.Data.DataSet
            ' sCon and sTName are two separate string arrays serialized side by side. The proxy
            ' does not check that they have matching lengths.
            Dim results() As Object = Me.Invoke("PGetDataToFillOneDSByCon", New Object() {sCon, sTName, iDALPara})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginPGetDataToFillOneDSByCon(ByVal sCon() As String, ByVal sTName() As String, ByVal iDALPara() As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PGetDataToFillOneDSByCon", New Object() {sCon, sTName, iDALPara}, callback, asyncState)
        End Function
        
        Public Function EndPGetDataToFillOneDSByCon(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSMobService/Service1/PUpdateBillWithDS4", RequestNamespace:="http://tempuri.org/TSMobService/Service1", ResponseNamespace:="http://tempuri.org/TSMobService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PUpdateBillWithDS4(ByVal UpDataSet1 As System.Data.DataSet, ByVal UpDataSet2 As System.Data.DataSet, ByVal UpDataSet3 As System.Data.DataSet, ByVal UpDataSet4 As System.Data.DataSet, ByVal bCodeModify As Boolean, ByRef iBillNum As Integer, ByRef sMyErrCode As String, ByVal bPrint As Boolean, ByVal iDALPara() As Integer, ByVal iPrint As Integer) As Integer
            ' iBillNum and sMyErrCode are ByRef, so their current values are sent in the request
            ' and the response carries updated values back. The results array is ordered return
            ' value first, then the ByRef parameters in signature order: results(0) is the Integer
            ' result, results(1) the new iBillNum and results(2) the new sMyErrCode.
            Dim results() As Object = Me.Invoke("PUpdateBillWithDS4", New Object() {UpDataSet1, UpDataSet2, UpDataSet3, UpDataSet4, bCodeModify, iBillNum, sMyErrCode, bPrint, iDALPara, iPrint})
            ' The out values are copied into the caller's variables before returning. Swapping
            ' these indexes would mix up the bill number and the error text.
            iBillNum = CType(results(1),Integer)
            sMyErrCode = CType(results(2),String)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The asynchronous start takes iBillNum and sMyErrCode ByVal: their values are only sent
        ''' here, and the updated values come back through EndPUpdateBillWithDS4.
        ''' </summary>
        Public Function BeginPUpdateBillWithDS4(ByVal UpDataSet1 As System.Data.DataSet, ByVal UpDataSet2 As System.Data.DataSet, ByVal UpDataSet3 As System.Data.DataSet, ByVal UpDataSet4 As System.Data.DataSet, ByVal bCodeModify As Boolean, ByVal iBillNum As Integer, ByVal sMyErrCode As String, ByVal bPrint As Boolean, ByVal iDALPara() As Integer, ByVal iPrint As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PUpdateBillWithDS4", New Object() {UpDataSet1, UpDataSet2, UpDataSet3, UpDataSet4, bCodeModify, iBillNum, sMyErrCode, bPrint, iDALPara, iPrint}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Reads the same three result slots as the blocking version. The caller passes variables
        ''' to receive the updated bill number and error code, and the return value is the Integer
        ''' in results(0).
        ''' </summary>
        Public Function EndPUpdateBillWithDS4(ByVal asyncResult As System.IAsyncResult, ByRef iBillNum As Integer, ByRef sMyErrCode As String) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            iBillNum = CType(results(1),Integer)
            sMyErrCode = CType(results(2),String)
            Return CType(results(0),Integer)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSMobService/Service1/PTestPrint", RequestNamespace:="http://tempuri.org/TSMobService/Service1", ResponseNamespace:="http://tempuri.org/TSMobService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PTestPrint(ByVal sPrintText As String) As String
            ' One string goes out and one string comes back, with the same flow as PGetString.
            Dim results() As Object = Me.Invoke("PTestPrint", New Object() {sPrintText})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginPTestPrint(ByVal sPrintText As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PTestPrint", New Object() {sPrintText}, callback, asyncState)
        End Function
        
        Public Function EndPTestPrint(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSMobService/Service1/PPrint", RequestNamespace:="http://tempuri.org/TSMobService/Service1", ResponseNamespace:="http://tempuri.org/TSMobService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PPrint(ByVal iBillID As Integer, ByVal iDALPara() As Integer) As String
            ' iBillID is sent as a single Integer, followed by the parameter array; the reply is a
            ' string.
            Dim results() As Object = Me.Invoke("PPrint", New Object() {iBillID, iDALPara})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginPPrint(ByVal iBillID As Integer, ByVal iDALPara() As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PPrint", New Object() {iBillID, iDALPara}, callback, asyncState)
        End Function
        
        Public Function EndPPrint(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSMobService/Service1/PPrint2", RequestNamespace:="http://tempuri.org/TSMobService/Service1", ResponseNamespace:="http://tempuri.org/TSMobService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PPrint2(ByVal sText As String) As String
            ' Same single-string request and string reply as PTestPrint, under a different
            ' operation name and SOAP action.
            Dim results() As Object = Me.Invoke("PPrint2", New Object() {sText})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginPPrint2(ByVal sText As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PPrint2", New Object() {sText}, callback, asyncState)
        End Function
        
        Public Function EndPPrint2(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSMobService/Service1/PSetPrintName", RequestNamespace:="http://tempuri.org/TSMobService/Service1", ResponseNamespace:="http://tempuri.org/TSMobService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PSetPrintName(ByVal sName As String) As String
            ' The reply string comes from results(0), as in the other string operations.
            Dim results() As Object = Me.Invoke("PSetPrintName", New Object() {sName})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginPSetPrintName(ByVal sName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PSetPrintName", New Object() {sName}, callback, asyncState)
        End Function
        
        Public Function EndPSetPrintName(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TSMobService/Service1/PGetBasicData", RequestNamespace:="http://tempuri.org/TSMobService/Service1", ResponseNamespace:="http://tempuri.org/TSMobService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PGetBasicData(ByVal sAccount As String, ByVal iDeptID As Integer, ByVal iJMachineID As Integer, ByVal iDay As Integer) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("PGetBasicData", New Object() {sAccount, iDeptID, iJMachineID, iDay})
            ' The bytes are returned exactly as decoded; this proxy does not interpret their
            ' format.
            Return CType(results(0),Byte())
        End Function
        
        Public Function BeginPGetBasicData(ByVal sAccount As String, ByVal iDeptID As Integer, ByVal iJMachineID As Integer, ByVal iDay As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PGetBasicData", New Object() {sAccount, iDeptID, iJMachineID, iDay}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pairs with BeginPGetBasicData and applies the same base64 decoding, because both methods
        ''' share the operation name and metadata of the blocking method.
        ''' </summary>
        Public Function EndPGetBasicData(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Byte())
        End Function
    End Class
    
End Namespace
