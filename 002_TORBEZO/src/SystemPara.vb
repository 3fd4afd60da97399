''' <summary>
''' Settings shared by the whole program: read from AStationPara.txt, PosPara.txt and the base
''' data at start and login, and changed by the settings tab.
''' </summary>
Public Class SystemPara
    Public Shared bOnline As Boolean
    Public Shared sLang As String = "CN"
    Public Shared sUserCode As String
    Public Shared sIP As String
    Public Shared sHttpPort As String
    Public Shared sLocalIP As String
    Public Shared sLocalPort As String
    Public Shared iDay As Integer = -1
    Public Shared iPrint As Integer
    Public Shared iPrintStyle As Integer
    Public Shared iMachineID As Integer
    Public Shared iAccount As Integer
    Public Shared iStockID As Integer
    Public Shared iDeptID As Integer
    Public Shared iSelectDeptID As Integer
    Public Shared iSecondDeptID As Integer
    Public Shared iDeptType As Integer
    Public Shared iUserGroup As Integer
    Public Shared iInputID As Integer
    Public Shared bChangePrice As Boolean
    Public Shared sUnitCode As String
    ' 0 account, 1 machine code, 2 machine number, 4 compressed data sets.
    Public Shared iDALPara(4) As Integer
    Public Shared iVerID As Integer
    ''' <summary>
    ''' Group separators, at least one integer digit and exactly two decimals, so 1234.5 shows as
    ''' 1,234.50 and 0 as 0.00.
    ''' </summary>
    Public Shared sQtyFormat As String = "##,##0.00"
    Public Shared sPriceFormat As String = "##,##0.00"
    Public Shared sAmtFormat As String = "##,##0.00"
    Public Shared iCurYear As Integer
    Public Shared iCurMonth As Integer
    Public Shared iCurrYearMonth As Integer
    Public Shared iUseClientCredID As Integer
    Public Shared bAutoAuxCode As Boolean
    Public Shared bNeedCollect As Boolean
    Public Shared bNetTry As Boolean
    Public Shared iConnectIP As Integer
    Public Shared iSequenceID As Integer
    Public Shared sJHandle As String
    Public Shared sJSupClient As String
    ''' <summary>
    ''' Shared initializers run once, when SystemPara is first used, so the path is fixed from then
    ''' on unless code assigns it again.
    ''' </summary>
    Public Shared sDBPath As String = ClientData.PGetPath()
    Public Shared objFormList As New List(Of Form)
End Class
