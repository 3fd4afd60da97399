' Declares the operations a client can call on the data service: string, licence and user-count
' queries, dataset selects and commands, multi-dataset bill updates and uploads, printing, and
' basic data fetched whole or by byte range. As an interface it holds only signatures, so every
' behaviour comes from whichever class implements it.
Option Explicit On
Imports System
Imports System.ServiceModel
Imports System.Data


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")> _
Public Interface IContract
    Function PGetString(ByVal sDBName As String) As String
    Function PGetLicenceInfo() As String
    Function PGetUserCount() As Integer
    Function PCheckUserCount(ByVal sMachine As String) As Boolean
    Function PTestData(ByVal sVTName As String, ByVal sFields As String, ByVal sVSelectCondition As String, ByVal iDBAccID As Integer) As DataSet
    ''' <summary>
    ''' The same iDALPara integer array travels with most data methods here; the contract gives its
    ''' elements no meaning, so callers and implementers must agree on them.
    ''' </summary>
    Function PRunCmd(ByVal sCom As String, ByVal iDALPara As Integer()) As DataSet
    Function PSelectData(ByVal sVTName As String, ByVal sFields As String, ByVal sVSelectCondition As String, ByVal iDALPara As Integer()) As DataSet
    Function PBatchUpdatePOSBill(ByVal UpDataSet1 As DataSet, ByVal UpDataSet2 As DataSet, ByVal UpDataSet3 As DataSet, ByVal iDALPara As Integer()) As Integer
    ''' <summary>
    ''' Eight datasets go in and a single Integer comes back; nothing in the signature says whether
    ''' they are applied together.
    ''' </summary>
    Function PUploadBill(ByVal UpDataSet1 As DataSet, ByVal UpDataSet2 As DataSet, ByVal UpDataSet3 As DataSet, ByVal UpDataSet4 As DataSet, ByVal UpDataSet5 As DataSet, ByVal UpDataSet6 As DataSet, ByVal UpDataSet7 As DataSet, ByVal UpDataSet8 As DataSet, ByVal iDALPara As Integer()) As Integer
    Function PUpdate(ByVal UpDataSet As DataSet, ByVal iDALPara As Integer()) As Integer
    Function PGetDataToFillOneDSByCon(ByVal sCon As String(), ByVal sTName As String(), ByVal iDALPara As Integer()) As DataSet
    ''' <summary>
    ''' iBillNum and sMyErrCode are ByRef, so the implementation can hand back a bill number and an
    ''' error code on top of the Integer result.
    ''' </summary>
    Function PUpdateBillWithDS4(ByVal UpDataSet1 As DataSet, ByVal UpDataSet2 As DataSet, ByVal UpDataSet3 As DataSet, ByVal UpDataSet4 As DataSet, ByVal bCodeModify As Boolean, ByRef iBillNum As Integer, ByRef sMyErrCode As String, ByVal bPrint As Boolean, ByVal iDALPara As Integer(), ByVal iPrint As Integer) As Integer
    Function PTestPrint(ByVal sPrintText As String) As String
    Function PPrint(ByVal iBillID As Integer, ByVal iDALPara As Integer()) As String
    Function PSetPrintName(ByVal sName As String) As String
    Function PGetBasicData(ByVal sAccount As String, ByVal iDeptID As Integer, ByVal iJMachineID As Integer, ByVal iDay As Integer) As Byte()
    ''' <summary>
    ''' Takes the same four arguments as PGetBasicData but returns an Int64 length rather than the
    ''' bytes.
    ''' </summary>
    Function PGetBasicDataFileLength(ByVal sAccount As String, ByVal iDeptID As Integer, ByVal iJMachineID As Integer, ByVal iDay As Integer) As Int64
    ''' <summary>
    ''' Position and count are Int64, matching the length above; no account or department is passed,
    ''' so nothing here ties a range to one request.
    ''' </summary>
    Function PGetBasicDataFileByte(ByVal lPosition As Int64, ByVal lByteLength As Int64) As Byte()
    Function PJudgeExistGoodsAtt(ByVal iGoodsID As Integer, ByVal sCon As String, ByVal iDALPara As Integer()) As Boolean

End Interface
