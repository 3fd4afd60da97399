
''' <summary>
''' Client-side proxy for a remote SOAP service. Each public IContract method packs its arguments
''' into a request object and passes it to a private overload. That overload sets the request and
''' reply action strings and calls the base class's Invoke, then the public method returns the
''' response's result field (and, for one method, its ByRef outputs). The parameterless constructor
''' pairs CreateDefaultBinding with the shared EndpointAddress, and both constructors end in
''' addProtectionRequirements. That method registers per-action signing and encryption requirements
''' only when the base class reports a secure-message binding. Every action string appears both in
''' an invoke method and in the protection list, so the two must always change together.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class ContractClient
    Inherits TORBEZO.ServiceProxy.CFClientBase(Of IContract)
    Implements IContract
    
    ''' <summary>
    ''' The parameterless constructor reads this shared field each time it runs. Assigning a
    ''' different address here changes the target of every client constructed afterwards with that
    ''' constructor, anywhere in the process. The two-argument constructor never reads it.
    ''' </summary>
    Public Shared EndpointAddress As System.ServiceModel.EndpointAddress = New System.ServiceModel.EndpointAddress("http://localhost:8089/QuareTra")
    
    ''' <summary>
    ''' Convenience constructor that chains to the two-argument form, so clients built with default
    ''' settings still pass through the protection setup.
    ''' </summary>
    Public Sub New()
        ' CreateDefaultBinding builds a new binding object on each call, so no two clients made
        ' this way share one binding instance.
        Me.New(CreateDefaultBinding(), EndpointAddress)
    End Sub
    
    ''' <summary>
    ''' Accepts any binding and address. Whether protection requirements get registered depends only
    ''' on the binding passed here, and that check runs once, during construction.
    ''' </summary>
    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        ' The base constructor must run first, because addProtectionRequirements below writes into
        ' the base class's Parameters collection.
        MyBase.New(binding, remoteAddress)
        ' If the binding is not a secure-message binding, this call returns at once and the client
        ' carries no protection requirements.
        Me.addProtectionRequirements(binding)
    End Sub
    
    ''' <summary>
    ''' Transport half of PGetString. It differs from the public overload only in parameter type, so
    ''' the public method's call with a PGetStringRequest binds here instead of recursing into
    ''' itself.
    ''' </summary>
    Private Function PGetString(ByVal request As PGetStringRequest) As PGetStringResponse
        ' A fresh invoke info per call, so one call's action settings are never overwritten by
        ' another call on the same client.
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        ' This action text reappears verbatim in addProtectionRequirements. Editing it here
        ' without editing it there leaves the two lists out of step.
        invokeInfo.Action = "http://tempuri.org/IContract/PGetString"
        ' Each operation in this class sets these same four fields, with both request and response
        ' marked wrapped; only the action names change between operations.
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PGetStringResponse"
        invokeInfo.ResponseIsWrapped = true
        ' Any exception raised by Invoke propagates to the caller unchanged. No method in this
        ' class catches anything, and no retry is made.
        Dim result As PGetStringResponse = Me.Invoke(Of PGetStringRequest, PGetStringResponse)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' sDBName travels inside the request object exactly as given. This client makes no null or
    ''' empty check, so any such rule lies with the service.
    ''' </summary>
    Public Function PGetString(ByVal sDBName As String) As String Implements IContract.PGetString
        Dim inValue As PGetStringRequest = New PGetStringRequest(sDBName)
        Dim retVal As PGetStringResponse = PGetString(inValue)
        ' Only the single result member of the response is returned; the rest of the response
        ' wrapper is dropped here.
        Return retVal.PGetStringResult
    End Function
    
    ''' <summary>
    ''' Same invoke pattern as PGetString, with this operation's own request and reply action names.
    ''' </summary>
    Private Function PGetLicenceInfo(ByVal request As PGetLicenceInfoRequest) As PGetLicenceInfoResponse
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        invokeInfo.Action = "http://tempuri.org/IContract/PGetLicenceInfo"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PGetLicenceInfoResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim result As PGetLicenceInfoResponse = Me.Invoke(Of PGetLicenceInfoRequest, PGetLicenceInfoResponse)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' Takes no arguments, so its request object is constructed without parameters and carries no
    ''' caller data to the service.
    ''' </summary>
    Public Function PGetLicenceInfo() As String Implements IContract.PGetLicenceInfo
        Dim inValue As PGetLicenceInfoRequest = New PGetLicenceInfoRequest()
        Dim retVal As PGetLicenceInfoResponse = PGetLicenceInfo(inValue)
        ' The String result is returned as received, with no trimming or null substitution on this
        ' side.
        Return retVal.PGetLicenceInfoResult
    End Function
    
    ''' <summary>
    ''' Private overload for PGetUserCount; the action pair set here must match the two entries for
    ''' this operation in addProtectionRequirements.
    ''' </summary>
    Private Function PGetUserCount(ByVal request As PGetUserCountRequest) As PGetUserCountResponse
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        invokeInfo.Action = "http://tempuri.org/IContract/PGetUserCount"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PGetUserCountResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim result As PGetUserCountResponse = Me.Invoke(Of PGetUserCountRequest, PGetUserCountResponse)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' Integer result read straight from the response; no range check or default is applied if the
    ''' service returns zero or a negative count.
    ''' </summary>
    Public Function PGetUserCount() As Integer Implements IContract.PGetUserCount
        Dim inValue As PGetUserCountRequest = New PGetUserCountRequest()
        Dim retVal As PGetUserCountResponse = PGetUserCount(inValue)
        Return retVal.PGetUserCountResult
    End Function
    
    ''' <summary>
    ''' Same invoke pattern, keyed by this operation's action pair.
    ''' </summary>
    Private Function PCheckUserCount(ByVal request As PCheckUserCountRequest) As PCheckUserCountResponse
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        invokeInfo.Action = "http://tempuri.org/IContract/PCheckUserCount"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PCheckUserCountResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim result As PCheckUserCountResponse = Me.Invoke(Of PCheckUserCountRequest, PCheckUserCountResponse)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' sMachine is forwarded unchanged and the Boolean answer comes back as the service sent it;
    ''' this side adds no fallback value.
    ''' </summary>
    Public Function PCheckUserCount(ByVal sMachine As String) As Boolean Implements IContract.PCheckUserCount
        Dim inValue As PCheckUserCountRequest = New PCheckUserCountRequest(sMachine)
        Dim retVal As PCheckUserCountResponse = PCheckUserCount(inValue)
        Return retVal.PCheckUserCountResult
    End Function
    
    ''' <summary>
    ''' Private overload for PTestData; changes to its action names must be mirrored in
    ''' addProtectionRequirements.
    ''' </summary>
    Private Function PTestData(ByVal request As PTestDataRequest) As PTestDataResponse
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        invokeInfo.Action = "http://tempuri.org/IContract/PTestData"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PTestDataResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim result As PTestDataResponse = Me.Invoke(Of PTestDataRequest, PTestDataResponse)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' Three of the four parameters are Strings. The order passed to the request constructor must
    ''' match that constructor's order, because swapping two strings still compiles and would
    ''' silently send fields in the wrong slots.
    ''' </summary>
    Public Function PTestData(ByVal sVTName As String, ByVal sFields As String, ByVal sVSelectCondition As String, ByVal iDBAccID As Integer) As System.Data.DataSet Implements IContract.PTestData
        Dim inValue As PTestDataRequest = New PTestDataRequest(sVTName, sFields, sVSelectCondition, iDBAccID)
        Dim retVal As PTestDataResponse = PTestData(inValue)
        Return retVal.PTestDataResult
    End Function
    
    ''' <summary>
    ''' Invoke pattern for PRunCmd, the same as for every other operation here.
    ''' </summary>
    Private Function PRunCmd(ByVal request As PRunCmdRequest) As PRunCmdResponse
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        invokeInfo.Action = "http://tempuri.org/IContract/PRunCmd"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PRunCmdResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim result As PRunCmdResponse = Me.Invoke(Of PRunCmdRequest, PRunCmdResponse)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' sCom and the iDALPara array reference are handed to the request object as given. No length
    ''' or Nothing check happens on this side.
    ''' </summary>
    Public Function PRunCmd(ByVal sCom As String, ByVal iDALPara() As Integer) As System.Data.DataSet Implements IContract.PRunCmd
        Dim inValue As PRunCmdRequest = New PRunCmdRequest(sCom, iDALPara)
        Dim retVal As PRunCmdResponse = PRunCmd(inValue)
        ' The DataSet arrives from the response as received; this method does not inspect its
        ' tables.
        Return retVal.PRunCmdResult
    End Function
    
    ''' <summary>
    ''' Private overload for PSelectData with its own action pair.
    ''' </summary>
    Private Function PSelectData(ByVal request As PSelectDataRequest) As PSelectDataResponse
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        invokeInfo.Action = "http://tempuri.org/IContract/PSelectData"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PSelectDataResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim result As PSelectDataResponse = Me.Invoke(Of PSelectDataRequest, PSelectDataResponse)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' Same argument shape as PTestData, except the last argument is an Integer array rather than a
    ''' single Integer. That difference is what lets the two public signatures stay distinct if
    ''' their names were ever merged.
    ''' </summary>
    Public Function PSelectData(ByVal sVTName As String, ByVal sFields As String, ByVal sVSelectCondition As String, ByVal iDALPara() As Integer) As System.Data.DataSet Implements IContract.PSelectData
        Dim inValue As PSelectDataRequest = New PSelectDataRequest(sVTName, sFields, sVSelectCondition, iDALPara)
        Dim retVal As PSelectDataResponse = PSelectData(inValue)
        Return retVal.PSelectDataResult
    End Function
    
    ''' <summary>
    ''' Private overload for PBatchUpdatePOSBill; same four invoke settings as the others.
    ''' </summary>
    Private Function PBatchUpdatePOSBill(ByVal request As PBatchUpdatePOSBillRequest) As PBatchUpdatePOSBillResponse
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        invokeInfo.Action = "http://tempuri.org/IContract/PBatchUpdatePOSBill"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PBatchUpdatePOSBillResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim result As PBatchUpdatePOSBillResponse = Me.Invoke(Of PBatchUpdatePOSBillRequest, PBatchUpdatePOSBillResponse)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' All three DataSets share one type, so only their position tells them apart. Keep the
    ''' argument order identical in the request constructor call.
    ''' </summary>
    Public Function PBatchUpdatePOSBill(ByVal UpDataSet1 As System.Data.DataSet, ByVal UpDataSet2 As System.Data.DataSet, ByVal UpDataSet3 As System.Data.DataSet, ByVal iDALPara() As Integer) As Integer Implements IContract.PBatchUpdatePOSBill
        Dim inValue As PBatchUpdatePOSBillRequest = New PBatchUpdatePOSBillRequest(UpDataSet1, UpDataSet2, UpDataSet3, iDALPara)
        Dim retVal As PBatchUpdatePOSBillResponse = PBatchUpdatePOSBill(inValue)
        Return retVal.PBatchUpdatePOSBillResult
    End Function
    
    ''' <summary>
    ''' Private overload for PUploadBill, keyed by its own action pair.
    ''' </summary>
    Private Function PUploadBill(ByVal request As PUploadBillRequest) As PUploadBillResponse
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        invokeInfo.Action = "http://tempuri.org/IContract/PUploadBill"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PUploadBillResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim result As PUploadBillResponse = Me.Invoke(Of PUploadBillRequest, PUploadBillResponse)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' Eight DataSet parameters plus the Integer array, all passed positionally. A reordering
    ''' mistake in the request constructor call compiles without error because the DataSets are
    ''' interchangeable by type.
    ''' </summary>
    Public Function PUploadBill(ByVal UpDataSet1 As System.Data.DataSet, ByVal UpDataSet2 As System.Data.DataSet, ByVal UpDataSet3 As System.Data.DataSet, ByVal UpDataSet4 As System.Data.DataSet, ByVal UpDataSet5 As System.Data.DataSet, ByVal UpDataSet6 As System.Data.DataSet, ByVal UpDataSet7 As System.Data.DataSet, ByVal UpDataSet8 As System.Data.DataSet, ByVal iDALPara() As Integer) As Integer Implements IContract.PUploadBill
        Dim inValue As PUploadBillRequest = New PUploadBillRequest(UpDataSet1, UpDataSet2, UpDataSet3, UpDataSet4, UpDataSet5, UpDataSet6, UpDataSet7, UpDataSet8, iDALPara)
        Dim retVal As PUploadBillResponse = PUploadBill(inValue)
        Return retVal.PUploadBillResult
    End Function
    
    ''' <summary>
    ''' Private overload for PUpdate.
    ''' </summary>
    Private Function PUpdate(ByVal request As PUpdateRequest) As PUpdateResponse
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        invokeInfo.Action = "http://tempuri.org/IContract/PUpdate"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PUpdateResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim result As PUpdateResponse = Me.Invoke(Of PUpdateRequest, PUpdateResponse)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' One DataSet plus the Integer array. The Integer result is returned exactly as the response
    ''' carries it.
    ''' </summary>
    Public Function PUpdate(ByVal UpDataSet As System.Data.DataSet, ByVal iDALPara() As Integer) As Integer Implements IContract.PUpdate
        Dim inValue As PUpdateRequest = New PUpdateRequest(UpDataSet, iDALPara)
        Dim retVal As PUpdateResponse = PUpdate(inValue)
        Return retVal.PUpdateResult
    End Function
    
    ''' <summary>
    ''' Private overload for PGetDataToFillOneDSByCon.
    ''' </summary>
    Private Function PGetDataToFillOneDSByCon(ByVal request As PGetDataToFillOneDSByConRequest) As PGetDataToFillOneDSByConResponse
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        invokeInfo.Action = "http://tempuri.org/IContract/PGetDataToFillOneDSByCon"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PGetDataToFillOneDSByConResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim result As PGetDataToFillOneDSByConResponse = Me.Invoke(Of PGetDataToFillOneDSByConRequest, PGetDataToFillOneDSByConResponse)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' The two String arrays are forwarded with no check that their lengths agree or that either is
    ''' non-empty. Any pairing rule between sCon and sTName is enforced only by the service, if at
    ''' all.
    ''' </summary>
    Public Function PGetDataToFillOneDSByCon(ByVal sCon() As String, ByVal sTName() As String, ByVal iDALPara() As Integer) As System.Data.DataSet Implements IContract.PGetDataToFillOneDSByCon
        Dim inValue As PGetDataToFillOneDSByConRequest = New PGetDataToFillOneDSByConRequest(sCon, sTName, iDALPara)
        Dim retVal As PGetDataToFillOneDSByConResponse = PGetDataToFillOneDSByCon(inValue)
        Return retVal.PGetDataToFillOneDSByConResult
    End Function
    
    ''' <summary>
    ''' Private overload for PUpdateBillWithDS4, the only operation here whose response carries
    ''' values beyond the main result.
    ''' </summary>
    Private Function PUpdateBillWithDS4(ByVal request As PUpdateBillWithDS4Request) As PUpdateBillWithDS4Response
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        invokeInfo.Action = "http://tempuri.org/IContract/PUpdateBillWithDS4"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PUpdateBillWithDS4Response"
        invokeInfo.ResponseIsWrapped = true
        Dim result As PUpdateBillWithDS4Response = Me.Invoke(Of PUpdateBillWithDS4Request, PUpdateBillWithDS4Response)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' iBillNum and sMyErrCode are ByRef. Their current values go out in the request, and the
    ''' response's values are copied back into the caller's variables after the call.
    ''' </summary>
    Public Function PUpdateBillWithDS4(ByVal UpDataSet1 As System.Data.DataSet, ByVal UpDataSet2 As System.Data.DataSet, ByVal UpDataSet3 As System.Data.DataSet, ByVal UpDataSet4 As System.Data.DataSet, ByVal bCodeModify As Boolean, ByRef iBillNum As Integer, ByRef sMyErrCode As String, ByVal bPrint As Boolean, ByVal iDALPara() As Integer, ByVal iPrint As Integer) As Integer Implements IContract.PUpdateBillWithDS4
        ' The request captures iBillNum and sMyErrCode by value at this point. Later assignments
        ' below write only to the caller's variables, not to the request object.
        Dim inValue As PUpdateBillWithDS4Request = New PUpdateBillWithDS4Request(UpDataSet1, UpDataSet2, UpDataSet3, UpDataSet4, bCodeModify, iBillNum, sMyErrCode, bPrint, iDALPara, iPrint)
        Dim retVal As PUpdateBillWithDS4Response = PUpdateBillWithDS4(inValue)
        ' Caller's variables change only after Invoke returns. For example, if the caller passes
        ' iBillNum as 5 and the response holds 12, the caller's variable reads 12 afterwards. If
        ' Invoke throws, it still reads 5 and sMyErrCode keeps its old value too.
        iBillNum = retVal.iBillNum
        sMyErrCode = retVal.sMyErrCode
        ' The Integer result is returned after both ByRef outputs have been written back.
        Return retVal.PUpdateBillWithDS4Result
    End Function
    
    ''' <summary>
    ''' Private overload for PTestPrint.
    ''' </summary>
    Private Function PTestPrint(ByVal request As PTestPrintRequest) As PTestPrintResponse
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        invokeInfo.Action = "http://tempuri.org/IContract/PTestPrint"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PTestPrintResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim result As PTestPrintResponse = Me.Invoke(Of PTestPrintRequest, PTestPrintResponse)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' sPrintText is forwarded unchanged and the String reply is returned as received.
    ''' </summary>
    Public Function PTestPrint(ByVal sPrintText As String) As String Implements IContract.PTestPrint
        Dim inValue As PTestPrintRequest = New PTestPrintRequest(sPrintText)
        Dim retVal As PTestPrintResponse = PTestPrint(inValue)
        Return retVal.PTestPrintResult
    End Function
    
    ''' <summary>
    ''' Private overload for PPrint.
    ''' </summary>
    Private Function PPrint(ByVal request As PPrintRequest) As PPrintResponse
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        invokeInfo.Action = "http://tempuri.org/IContract/PPrint"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PPrintResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim result As PPrintResponse = Me.Invoke(Of PPrintRequest, PPrintResponse)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' iBillID and the Integer array go out together in one request, and the String result is
    ''' returned unmodified.
    ''' </summary>
    Public Function PPrint(ByVal iBillID As Integer, ByVal iDALPara() As Integer) As String Implements IContract.PPrint
        Dim inValue As PPrintRequest = New PPrintRequest(iBillID, iDALPara)
        Dim retVal As PPrintResponse = PPrint(inValue)
        Return retVal.PPrintResult
    End Function
    
    ''' <summary>
    ''' Private overload for PSetPrintName.
    ''' </summary>
    Private Function PSetPrintName(ByVal request As PSetPrintNameRequest) As PSetPrintNameResponse
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        invokeInfo.Action = "http://tempuri.org/IContract/PSetPrintName"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PSetPrintNameResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim result As PSetPrintNameResponse = Me.Invoke(Of PSetPrintNameRequest, PSetPrintNameResponse)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' sName is forwarded without validation, and whatever String the service sends back is
    ''' returned.
    ''' </summary>
    Public Function PSetPrintName(ByVal sName As String) As String Implements IContract.PSetPrintName
        Dim inValue As PSetPrintNameRequest = New PSetPrintNameRequest(sName)
        Dim retVal As PSetPrintNameResponse = PSetPrintName(inValue)
        Return retVal.PSetPrintNameResult
    End Function
    
    ''' <summary>
    ''' Private overload for PGetBasicData.
    ''' </summary>
    Private Function PGetBasicData(ByVal request As PGetBasicDataRequest) As PGetBasicDataResponse
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        invokeInfo.Action = "http://tempuri.org/IContract/PGetBasicData"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PGetBasicDataResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim result As PGetBasicDataResponse = Me.Invoke(Of PGetBasicDataRequest, PGetBasicDataResponse)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' The four arguments are packed in this order. The Byte array result is returned as the
    ''' response holds it, with no length check on this side.
    ''' </summary>
    Public Function PGetBasicData(ByVal sAccount As String, ByVal iDeptID As Integer, ByVal iJMachineID As Integer, ByVal iDay As Integer) As Byte() Implements IContract.PGetBasicData
        Dim inValue As PGetBasicDataRequest = New PGetBasicDataRequest(sAccount, iDeptID, iJMachineID, iDay)
        Dim retVal As PGetBasicDataResponse = PGetBasicData(inValue)
        Return retVal.PGetBasicDataResult
    End Function
    
    ''' <summary>
    ''' Private overload for PGetBasicDataFileLength.
    ''' </summary>
    Private Function PGetBasicDataFileLength(ByVal request As PGetBasicDataFileLengthRequest) As PGetBasicDataFileLengthResponse
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        invokeInfo.Action = "http://tempuri.org/IContract/PGetBasicDataFileLength"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PGetBasicDataFileLengthResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim result As PGetBasicDataFileLengthResponse = Me.Invoke(Of PGetBasicDataFileLengthRequest, PGetBasicDataFileLengthResponse)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' Takes the same four arguments as PGetBasicData and returns a Long taken directly from the
    ''' response.
    ''' </summary>
    Public Function PGetBasicDataFileLength(ByVal sAccount As String, ByVal iDeptID As Integer, ByVal iJMachineID As Integer, ByVal iDay As Integer) As Long Implements IContract.PGetBasicDataFileLength
        Dim inValue As PGetBasicDataFileLengthRequest = New PGetBasicDataFileLengthRequest(sAccount, iDeptID, iJMachineID, iDay)
        Dim retVal As PGetBasicDataFileLengthResponse = PGetBasicDataFileLength(inValue)
        Return retVal.PGetBasicDataFileLengthResult
    End Function
    
    ''' <summary>
    ''' Private overload for PGetBasicDataFileByte.
    ''' </summary>
    Private Function PGetBasicDataFileByte(ByVal request As PGetBasicDataFileByteRequest) As PGetBasicDataFileByteResponse
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        invokeInfo.Action = "http://tempuri.org/IContract/PGetBasicDataFileByte"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PGetBasicDataFileByteResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim result As PGetBasicDataFileByteResponse = Me.Invoke(Of PGetBasicDataFileByteRequest, PGetBasicDataFileByteResponse)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' lPosition and lByteLength are forwarded as given. Nothing here clamps them, rejects negative
    ''' values or checks them against PGetBasicDataFileLength, so any range rule sits with the
    ''' caller or the service.
    ''' </summary>
    Public Function PGetBasicDataFileByte(ByVal lPosition As Long, ByVal lByteLength As Long) As Byte() Implements IContract.PGetBasicDataFileByte
        Dim inValue As PGetBasicDataFileByteRequest = New PGetBasicDataFileByteRequest(lPosition, lByteLength)
        Dim retVal As PGetBasicDataFileByteResponse = PGetBasicDataFileByte(inValue)
        Return retVal.PGetBasicDataFileByteResult
    End Function
    
    ''' <summary>
    ''' Private overload for PJudgeExistGoodsAtt.
    ''' </summary>
    Private Function PJudgeExistGoodsAtt(ByVal request As PJudgeExistGoodsAttRequest) As PJudgeExistGoodsAttResponse
        Dim invokeInfo As TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo = New TORBEZO.ServiceProxy.CFClientBase(Of IContract).CFInvokeInfo()
        invokeInfo.Action = "http://tempuri.org/IContract/PJudgeExistGoodsAtt"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IContract/PJudgeExistGoodsAttResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim result As PJudgeExistGoodsAttResponse = Me.Invoke(Of PJudgeExistGoodsAttRequest, PJudgeExistGoodsAttResponse)(invokeInfo, request)
        Return result
    End Function
    
    ''' <summary>
    ''' iGoodsID, sCon and the Integer array are forwarded unchanged, and the Boolean answer is
    ''' returned directly.
    ''' </summary>
    Public Function PJudgeExistGoodsAtt(ByVal iGoodsID As Integer, ByVal sCon As String, ByVal iDALPara() As Integer) As Boolean Implements IContract.PJudgeExistGoodsAtt
        Dim inValue As PJudgeExistGoodsAttRequest = New PJudgeExistGoodsAttRequest(iGoodsID, sCon, iDALPara)
        Dim retVal As PJudgeExistGoodsAttResponse = PJudgeExistGoodsAtt(inValue)
        Return retVal.PJudgeExistGoodsAttResult
    End Function
    
    ''' <summary>
    ''' Builds a new binding on every call: a SOAP 1.1 text encoder using UTF-8, followed by plain
    ''' HTTP transport. It adds no security element.
    ''' </summary>
    Public Shared Function CreateDefaultBinding() As System.ServiceModel.Channels.Binding
        Dim result As System.ServiceModel.Channels.CustomBinding = New System.ServiceModel.Channels.CustomBinding()
        ' The encoder is added before the transport because a custom binding expects its transport
        ' element last. MessageVersion.Soap11 has no WS-Addressing, which decides which branch
        ' addProtectionRequirements takes for outgoing parts under this binding.
        result.Elements.Add(New System.ServiceModel.Channels.TextMessageEncodingBindingElement(System.ServiceModel.Channels.MessageVersion.Soap11, System.Text.Encoding.UTF8))
        ' Plain HTTP transport with default settings; message size limits and timeouts are left at
        ' their defaults.
        result.Elements.Add(New System.ServiceModel.Channels.HttpTransportBindingElement())
        Return result
    End Function
    
    ''' <summary>
    ''' Registers a signature entry and an encryption entry for each of the 19 operations on the
    ''' incoming side, then chooses how to cover the outgoing side. It finally hands the whole set
    ''' to the client through Parameters.
    ''' </summary>
    Private Sub addProtectionRequirements(ByVal binding As System.ServiceModel.Channels.Binding)
        ' The base class's check decides everything. When it reports the binding as not
        ' message-secured, the method returns before building any requirements and Parameters is
        ' left as it was.
        If (Not(TORBEZO.ServiceProxy.CFClientBase(Of IContract).IsSecureMessageBinding(binding))) Then
            Return
        End If
        ' A new requirements object per client, so registrations made for one client never appear
        ' in another.
        Dim requirements As System.ServiceModel.Security.ChannelProtectionRequirements = New System.ServiceModel.Security.ChannelProtectionRequirements()
        ' Incoming entries are keyed by each operation's request action, with one signature and
        ' one encryption entry per operation: 19 operations give 38 entries. Adding an operation
        ' needs a pair here and a pair in the Else branch below.
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetString", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetString", requirements.IncomingEncryptionParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetLicenceInfo", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetLicenceInfo", requirements.IncomingEncryptionParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetUserCount", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetUserCount", requirements.IncomingEncryptionParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PCheckUserCount", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PCheckUserCount", requirements.IncomingEncryptionParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PTestData", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PTestData", requirements.IncomingEncryptionParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PRunCmd", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PRunCmd", requirements.IncomingEncryptionParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PSelectData", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PSelectData", requirements.IncomingEncryptionParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PBatchUpdatePOSBill", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PBatchUpdatePOSBill", requirements.IncomingEncryptionParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PUploadBill", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PUploadBill", requirements.IncomingEncryptionParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PUpdate", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PUpdate", requirements.IncomingEncryptionParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetDataToFillOneDSByCon", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetDataToFillOneDSByCon", requirements.IncomingEncryptionParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PUpdateBillWithDS4", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PUpdateBillWithDS4", requirements.IncomingEncryptionParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PTestPrint", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PTestPrint", requirements.IncomingEncryptionParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PPrint", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PPrint", requirements.IncomingEncryptionParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PSetPrintName", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PSetPrintName", requirements.IncomingEncryptionParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetBasicData", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetBasicData", requirements.IncomingEncryptionParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetBasicDataFileLength", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetBasicDataFileLength", requirements.IncomingEncryptionParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetBasicDataFileByte", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetBasicDataFileByte", requirements.IncomingEncryptionParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PJudgeExistGoodsAtt", requirements.IncomingSignatureParts, true)
        TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PJudgeExistGoodsAtt", requirements.IncomingEncryptionParts, true)
        ' Case choice on the binding's addressing. With no addressing there is no per-message
        ' action to key outgoing parts on, so a single wildcard pair covers every outgoing
        ' message. A binding built by CreateDefaultBinding uses Soap11, so if execution reaches
        ' here with it, the wildcard branch is taken. Any other addressing version gets the 38
        ' per-reply entries in the Else branch.
        If (binding.MessageVersion.Addressing Is System.ServiceModel.Channels.AddressingVersion.None) Then
            ' The wildcard applies the signature rule to all outgoing messages regardless of
            ' action; the next line does the same for encryption.
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("*", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("*", requirements.OutgoingEncryptionParts, true)
        Else
            ' One signature and one encryption entry per reply action, listed in the same
            ' operation order as the incoming list. Each text must equal the ReplyAction set in
            ' the matching invoke method above.
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetStringResponse", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetStringResponse", requirements.OutgoingEncryptionParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetLicenceInfoResponse", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetLicenceInfoResponse", requirements.OutgoingEncryptionParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetUserCountResponse", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetUserCountResponse", requirements.OutgoingEncryptionParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PCheckUserCountResponse", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PCheckUserCountResponse", requirements.OutgoingEncryptionParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PTestDataResponse", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PTestDataResponse", requirements.OutgoingEncryptionParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PRunCmdResponse", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PRunCmdResponse", requirements.OutgoingEncryptionParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PSelectDataResponse", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PSelectDataResponse", requirements.OutgoingEncryptionParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PBatchUpdatePOSBillResponse", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PBatchUpdatePOSBillResponse", requirements.OutgoingEncryptionParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PUploadBillResponse", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PUploadBillResponse", requirements.OutgoingEncryptionParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PUpdateResponse", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PUpdateResponse", requirements.OutgoingEncryptionParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetDataToFillOneDSByConResponse", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetDataToFillOneDSByConResponse", requirements.OutgoingEncryptionParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PUpdateBillWithDS4Response", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PUpdateBillWithDS4Response", requirements.OutgoingEncryptionParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PTestPrintResponse", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PTestPrintResponse", requirements.OutgoingEncryptionParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PPrintResponse", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PPrintResponse", requirements.OutgoingEncryptionParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PSetPrintNameResponse", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PSetPrintNameResponse", requirements.OutgoingEncryptionParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetBasicDataResponse", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetBasicDataResponse", requirements.OutgoingEncryptionParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetBasicDataFileLengthResponse", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetBasicDataFileLengthResponse", requirements.OutgoingEncryptionParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetBasicDataFileByteResponse", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PGetBasicDataFileByteResponse", requirements.OutgoingEncryptionParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PJudgeExistGoodsAttResponse", requirements.OutgoingSignatureParts, true)
            TORBEZO.ServiceProxy.CFClientBase(Of IContract).ApplyProtection("http://tempuri.org/IContract/PJudgeExistGoodsAttResponse", requirements.OutgoingEncryptionParts, true)
        End If
        ' The requirements reach the client only through this add. The early return above skips
        ' it, so a client on a non-secure binding carries no requirements at all.
        Me.Parameters.Add(requirements)
    End Sub
End Class
