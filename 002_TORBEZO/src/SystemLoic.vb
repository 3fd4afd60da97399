' Gathers helpers for a bill-entry client: generating bill codes, copying, clearing and summing
' DataRow and DataTable data, laying panels out in a grid, reading and writing a machine-code
' file, building receipts and logging errors. Bill codes join a bill-type prefix from TBillInfo, a
' department code, the year and month, and the next serial read from TBillNumber through the
' ClientData singleton. Receipts flow from PLocalPrint or PGetTicketText into PGetPrintFormat,
' which loads the template and line width. PGetPrintContent then fills [tag] fields from the bill
' header and hands the {tag} detail block to PGetGridPrnTxtByCustom, which renders it once per
' grid row. Printing branches on SystemPara.iPrint to a TCP send on a background thread or to the
' Lorberia printer, and SystemPara globals such as the unit code and the department and stock IDs
' are read and written throughout.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Text
Imports System.Math
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading
Imports System.Net
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Lorberia
Public Class SystemLoic
    ''' <summary>
    ''' Singleton data access used for the receipt lookups: the print format and the user,
    ''' department and stock names.
    ''' </summary>
    Private oAccessOperateBasic As AccessOperateBasic = AccessOperateBasic.Instance
    ''' <summary>
    ''' Holds the finished receipt text in PLocalPrint; the socket thread is handed its own copy.
    ''' </summary>
    Private sPrint As String = ""
#Region "计算单号"
    ''' <summary>
    ''' Builds the code as prefix, department, two-digit year, two-digit month, "-" and a six-digit
    ''' serial. For department 12, month 3 and a stored last serial of 41, the prefix is followed by
    ''' "012", the year's last two digits and "03-000042". When TBillInfo has no row for iFuncID,
    ''' the prefix variable stays Nothing and concatenates as empty.
    ''' </summary>
    Public Function PGetBillCode(ByVal dCurDate As DateTime, ByVal iFuncID As Integer, ByVal iDeptID As Integer) As String
        Dim sBillHandel, sDept As String
        Dim iMonth As Integer = dCurDate.Month
        ' Department IDs above this limit show a warning and ask the application to exit.
        If iDeptID > 19277 Then
            MessageBox.Show("系统发生严重的ID溢出错误，请停止使用并马上与开发商联系！本系统将关闭。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Application.Exit()
        End If
        Dim myClientdata As ClientData = ClientData.Instance
        Dim myWhere As String
        Dim myDS As DataSet
        myWhere = " Where JID =" & iFuncID
        myDS = myClientdata.PSelectData("TBillInfo", "*", myWhere)
        If myDS.Tables(0).Rows.Count > 0 Then
            sBillHandel = myDS.Tables(0).Rows(0).Item("JCode").ToString
        End If
        ' IDs up to 999 become three zero-padded digits and larger ones become three letters, so
        ' both branches give a three-character department part.
        If iDeptID > 999 Then
            sDept = PIntTo26Chr(iDeptID)
        Else
            sDept = ToLenStr(iDeptID, 3, "0")
        End If
        ' Year and month are passed to string parameters and concatenated into the TBillNumber
        ' filter.
        Dim sBillNum As String = PAddBillNum(iDeptID, iFuncID, dCurDate.Year, iMonth)
        Dim sMonth As String = ToLenStr(iMonth, 2, "0")

        ' Right converts the year to text and keeps its last two digits.
        Return sBillHandel & sDept & Right(dCurDate.Year, 2) & sMonth & "-" & sBillNum
    End Function
    ''' <summary>
    ''' Reads JBillLastNO for the department, bill type, year and month, and returns it plus one
    ''' padded to six digits; with no row it returns "000001". The counter is only read here, so
    ''' this call does not change the stored value.
    ''' </summary>
    Private Function PAddBillNum(ByVal iDept As Integer, ByVal iBillInfoID As Integer, ByVal sYear As String, ByVal sMonth As String) As String
        Dim iLast As Integer
        Dim myDs As New DataSet
        Dim myWhere As String
        ' sMonth and sYear are inserted without quotes, so these columns are compared as numbers.
        myWhere = " Where JDeptID =" & iDept & " and JBillInfoID =" & iBillInfoID & " and JMonthNO = " & sMonth & " and JYear =" & sYear
        Dim myClientdata As ClientData = ClientData.Instance
        myDs = myClientdata.PSelectData("TBillNumber", "*", myWhere)
        If myDs.Tables(0).Rows.Count > 0 Then
            iLast = myDs.Tables(0).Rows(0).Item("JBillLastNO")
        End If
        Return ToLenStr(iLast + 1, 6, "0")
    End Function
    ''' <summary>
    ''' Turns department IDs from 1000 up into three base-26 letters, most significant first, after
    ''' subtracting 1000. For example, 1027 becomes 27: the last letter is 27 Mod 26 = 1, "B". Then
    ''' 27 / 26 floors to 1, giving "B", and then 0 gives "A", so the result is "ABB". An ID of 1000
    ''' gives "AAA".
    ''' </summary>
    Private Function PIntTo26Chr(ByVal myInt As Integer) As String
        myInt = myInt - 1000
        Dim Chr3 As Char = Chr(myInt Mod 26 + 65)
        ' Int floors the floating-point division, which acts as integer division for these
        ' non-negative values.
        myInt = Int(myInt / 26)
        Dim Chr2 As Char = Chr(myInt Mod 26 + 65)
        myInt = Int(myInt / 26)
        Dim Chr1 As Char = Chr(myInt Mod 26 + 65)
        myInt = Int(myInt / 26)

        Return Chr1 & Chr2 & Chr3
    End Function


    ''' <summary>
    ''' Left-pads the decimal text of myInt with myChar up to StrLen; longer text is returned whole.
    ''' So (7, 3, "0") gives "007" and (1234, 3, "0") gives "1234".
    ''' </summary>
    Private Function ToLenStr(ByVal myInt As Integer, ByVal StrLen As Integer, ByVal myChar As Char) As String
        Dim i As Integer
        Dim Varstr As String = myInt
        If StrLen > Len(Varstr) Then

            For i = 1 To StrLen - Len(Varstr)
                Varstr = myChar & Varstr
            Next i
        End If
        ToLenStr = Varstr
    End Function
#End Region
#Region "DataRow列与列之间的赋值"
    ''' <summary>
    ''' DataRow列与列之间的赋值
    ''' </summary>
    ''' <param name="oSoureRow">源DataRow</param>
    ''' <param name="oTagtRow">目的Datarow</param>
    ''' <param name="bToJID">是否源列赋给目的列JID</param>
    Public Sub PRowToRowBySameCol(ByVal oSoureRow As DataRow, ByVal oTagtRow As DataRow, ByVal bToJID As Boolean)
        ' Copies by column name, so only columns present in both tables are written. JID is
        ' skipped unless bToJID is True, which lets the target keep its own key.
        Dim oColumn As DataColumn
        For Each oColumn In oSoureRow.Table.Columns
            If bToJID = False Then
                If oColumn.ColumnName = "JID" Then
                    Continue For
                End If
            End If
            If oTagtRow.Table.Columns.Contains(oColumn.ColumnName) Then
                oTagtRow.Item(oColumn.ColumnName) = oSoureRow.Item(oColumn.ColumnName)
            End If
        Next
    End Sub
#End Region
#Region "设置控件布局"
    ''' <summary>
    ''' 设置控件布局
    ''' </summary>
    ''' <param name="oParentContrl">带布局的父控件</param>
    Public Sub PAutoLocation(ByVal oParentContrl As Control)
        ' Takes the first visible Panel as the anchor of a grid and moves each later visible Panel
        ' into a cell the size of the anchor, filling rows left to right. Controls of other types,
        ' and types derived from Panel, are left where they are.
        Dim bSet As Boolean
        Dim iTempWidth As Decimal
        ' The row width comes from the grandparent when there is one, else from the parent, else
        ' from the control itself.
        If oParentContrl.Parent Is Nothing Then
            iTempWidth = oParentContrl.Width
        Else
            If oParentContrl.Parent.Parent Is Nothing Then
                iTempWidth = oParentContrl.Parent.Width
            Else
                iTempWidth = oParentContrl.Parent.Parent.Width
            End If
        End If

        Dim iControlHeigth, iControlWidth As Integer
        '每行最大宽度
        Dim iKJKDPercent As Integer
        Dim iLastControlLeft, iLastControlTop, iLeft, iTop As Integer
        '求每个控件的宽度
        Dim widthPercent As Integer = 1
        Dim heightPercent As Integer = 1
        Dim iOrderNum As Integer = 1

        For Each oControl As Control In oParentContrl.Controls
            If oControl.Visible Then
                If oControl.GetType Is GetType(Panel) Then
                    ' The anchor only supplies position and cell size; it is not moved.
                    If bSet = False Then
                        iLastControlLeft = oControl.Location.X
                        iLastControlTop = oControl.Location.Y
                        iControlWidth = oControl.Width
                        iControlHeigth = oControl.Height
                        ' Cells per row is the row width divided by the anchor width, rounded
                        ' down, so a 700-wide container with 200-wide panels gives 3.
                        iKJKDPercent = Convert.ToInt64(iTempWidth) \ oControl.Width
                        bSet = True
                        Continue For
                    End If
                    ' iOrderNum counts panels after the anchor. With 3 per row, panels 1 and 2 go
                    ' to columns 1 and 2 of row 0, panel 3 starts row 1 at left 0, panel 4 takes
                    ' column 1 of row 1, and so on.
                    If iOrderNum Mod iKJKDPercent = 0 Then
                        iTop = iControlHeigth * heightPercent
                        heightPercent += 1
                        widthPercent = 1

                        iLeft = 0
                    Else
                        iLeft = iControlWidth * widthPercent
                        widthPercent += 1

                    End If
                    iOrderNum += 1
                    ' Positions are offsets from the anchor's location, so the grid starts
                    ' wherever the anchor sits.
                    oControl.Location = New Point(iLastControlLeft + iLeft, iLastControlTop + iTop)


                End If
            End If
        Next

    End Sub

#End Region

    ''' <summary>
    '''   插入Row到DATASET
    ''' </summary>
    ''' <param name="myDataSet">DataSet</param>
    ''' <returns>返回一个新Row</returns>
    Public Shared Function PInsertRows(ByRef myDataSet As DataSet) As DataRow

        ' NewRow fills in the first table's column defaults; the row is added at once, so it is in
        ' the Added state when returned.
        Dim mydataRow As DataRow = myDataSet.Tables(0).NewRow()
        myDataSet.Tables(0).Rows.Add(mydataRow)
        Return mydataRow
    End Function

    '@     PURPOSE:          清除行
    '@     CREATION DATE:    2008-06-04

    Public Shared Sub PClearRows(ByRef myRow As DataRow, ByVal iFunctionID As Integer)
        Dim oCol As DataColumn
        For Each oCol In myRow.Table.Columns
            If oCol.ColumnName <> "JID" Then
                If oCol.DataType Is GetType(Boolean) Then
                    ' Assigning 0 to a Boolean column stores False.
                    myRow.Item(oCol.ColumnName) = 0
                End If
                If oCol.DataType Is GetType(String) Then
                    myRow.Item(oCol.ColumnName) = ""
                End If
                If oCol.DataType Is GetType(Integer) Then
                    myRow.Item(oCol.ColumnName) = 0
                End If
                If oCol.DataType Is GetType(Decimal) Then
                    If oCol.ColumnName = "JDiscRate" Then
                        myRow.Item(oCol.ColumnName) = 1
                    Else
                        myRow.Item(oCol.ColumnName) = 0
                    End If

                End If
            Else
                myRow.Item(oCol.ColumnName) = DBNull.Value
            End If
            If oCol.ColumnName = "JFunctionID" Then
                myRow.Item(oCol.ColumnName) = iFunctionID
            End If
            If Right(oCol.ColumnName, 4) = "Date" Then
                myRow.Item(oCol.ColumnName) = Now
            End If
        Next

    End Sub

    '@     PURPOSE:        取GRID合计值
    '@     CREATION DATE:    2008-06-12

    Public Function PGetGridSum(ByVal myDT As DataTable, ByVal sExpresstion As String, Optional ByVal sCon As String = "") As Decimal
        ' sExpresstion must be an aggregate expression that DataTable.Compute accepts, such as
        ' "sum(JGridAmt)", and sCon is a row filter; the default empty filter covers all rows.
        Dim oSum As Object

        oSum = myDT.Compute(sExpresstion, sCon)
        ' Compute returns DBNull when no row matches, so that case becomes 0 before the Decimal
        ' conversion.
        If IsDBNull(oSum) Then
            oSum = 0
        End If
        Return oSum
    End Function


    ''' <summary>
    ''' True when Select finds at least one row matching sSeleCon, and False when it finds none.
    ''' </summary>
    Public Function PChkRepeatAtDS(ByVal oMyDT As DataTable, ByVal sSeleCon As String) As Boolean
        Dim aoRows() As DataRow
        PChkRepeatAtDS = False
        aoRows = oMyDT.Select(sSeleCon)
        If aoRows.Length > 0 Then
            PChkRepeatAtDS = True
        End If
    End Function

    '@     PURPOSE:         取Column列合计值
    '@     CREATION DATE:    2008-06-12

    Public Function PGetSumCol(ByVal objDT As DataTable, ByVal sColName As String, ByVal sFilter As String) As Decimal
        Dim oSum As Object

        ' sColName is placed inside sum(...) as it is, so a name with spaces or special characters
        ' needs brackets from the caller.
        oSum = objDT.Compute("sum(" & sColName & ")", sFilter)
        If IsDBNull(oSum) Then
            oSum = 0
        End If
        Return oSum
    End Function

    '@     PURPOSE:          删除不是刚删除或新增的行
    '@     CREATION DATE:    2008-6-17

    Public Function PSelectFromDS(ByVal oDataSet As DataSet, ByVal sCondition As String, ByVal bNeedRowState As Boolean) As DataSet
        Dim i As Integer
        ' A temporary JOrderCol records each row's index so the selected rows can be sorted back
        ' into table order. Adding it throws if the table already has a column of that name; the
        ' removals at the end clear it between calls.
        oDataSet.Tables(0).Columns.Add("JOrderCol", Type.GetType("System.Int32"))
        For i = 0 To oDataSet.Tables(0).Rows.Count - 1
            If oDataSet.Tables(0).Rows(i).RowState <> DataRowState.Deleted Then
                Dim bUnchanged As Boolean = oDataSet.Tables(0).Rows(i).RowState = DataRowState.Unchanged
                oDataSet.Tables(0).Rows(i).Item("JOrderCol") = i
                ' The ordinal alone is no change: an unchanged row stays unchanged.
                If bUnchanged Then oDataSet.Tables(0).Rows(i).AcceptChanges()
            End If
        Next
        ' The state flags widen Select beyond current rows so that added and deleted rows are
        ' considered too, sorted by the recorded index.
        Dim arrDataRows() As Data.DataRow = oDataSet.Tables(0).Select(sCondition, "JOrderCol ASC", Data.DataViewRowState.Added Or Data.DataViewRowState.CurrentRows Or Data.DataViewRowState.Deleted Or Data.DataViewRowState.ModifiedCurrent)
        ' Clone copies the schema, JOrderCol included, but no rows; the selected rows are merged
        ' in afterwards.
        PSelectFromDS = oDataSet.Clone()
        PSelectFromDS.Merge(arrDataRows)
        If oDataSet.Tables.Count > 1 Then
            PSelectFromDS.Merge(oDataSet.Tables(1))
        End If
        ' JOrderCol is removed from both the source and the result, so neither table keeps the
        ' helper column after the call.
        If oDataSet.Tables(0).Columns.Contains("JOrderCol") Then
            oDataSet.Tables(0).Columns.Remove("JOrderCol")
        End If
        If PSelectFromDS.Tables(0).Columns.Contains("JOrderCol") Then
            PSelectFromDS.Tables(0).Columns.Remove("JOrderCol")
        End If
    End Function

#Region "获取系统路径"
    ''' <summary>
    ''' Folder identifiers passed as nFolder to SHGetSpecialFolderPath.
    ''' </summary>
    Public Enum CEFolders
        Desktop = 0
        Programs = 2
        Personal = 5
        Favorites = 6
        StartUp = 7
        StartMenu = 11
        Fonts = 14
    End Enum
    ''' <summary>
    ''' Native Windows CE shell call in coredll.dll that writes the folder path into lpszPath.
    ''' </summary>
    <DllImport("coredll.dll", SetLastError:=False)> Public Shared Function SHGetSpecialFolderPath(ByVal hwndOwner As IntPtr, ByVal lpszPath As System.Text.StringBuilder, ByVal nFolder As CEFolders, ByVal fCreate As Boolean) As Boolean
    End Function
    Public Shared Function GetSpecialFolderPath(ByVal nFolder As CEFolders) As String
        ' A 260-character buffer is passed for the native call to fill up to its terminating null.
        ' A failed call gives an empty string; exceptions are swallowed.
        Dim pPath As New System.Text.StringBuilder(260)
        Try
            If Not SHGetSpecialFolderPath(IntPtr.Zero, pPath, nFolder, False) Then pPath.Length = 0

        Catch ex As Exception

        End Try

        Return pPath.ToString
    End Function
#End Region
    ''' <summary>
    ''' Sets SystemPara.sUnitCode to the file's first four bytes, read as a little-endian Int32 and
    ''' stored as decimal text. It starts as "0" and stays "0" when the file is missing or too short
    ''' to read.
    ''' </summary>
    Public Sub PReadMachineCode(ByVal sFilePath As String)
        SystemPara.sUnitCode = "0"
        ' '读机器码，将固定文件TNetCode.tsp头4位字节转换为INTEGER  
        If File.Exists(sFilePath) Then
            '指定文件  
            Dim fs As New FileStream(sFilePath, FileMode.Open)
            Dim br As New BinaryReader(fs)
            Try
                SystemPara.sUnitCode = br.ReadInt32.ToString
            Catch ex As Exception

            Finally
                br.Close()
                fs.Close()
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Creates or overwrites sFilePath with a random unit code followed by fixed filler, and stores
    ''' the code in SystemPara.sUnitCode. Returns True on success and False if writing throws. The
    ''' FileStream is opened before the Try, so a failure to open propagates to the caller.
    ''' </summary>
    Public Function PReBuildMachineCode(ByVal sFilePath As String) As Boolean
        '写机器码，将4位字节写入固定文件并加上一段图片码
        Dim fs As FileStream = New FileStream(sFilePath, FileMode.Create)  ''打开文件
        Dim sPic As String = "MZ " & ChrW(3) & "   " & ChrW(4) & "   " & ChrW(&HF8F5) & ChrW(&HF8F5) & "         @                                   €   " & ChrW(14) & ChrW(31) & "? ???L?This program cannot be run in DOS mode.$       PE  L" & ChrW(1) & ChrW(4) & " }歸J         " & ChrW(14) & "!" & ChrW(11) & ChrW(1) & ChrW(8) & "  ?  " & ChrW(12) & "      N?       " & ChrW(4) & "    " & ChrW(17) & "     " & ChrW(2) & "  " & ChrW(4) & "       " & ChrW(4) & "        `" & ChrW(4) & "  " & ChrW(4) & "      " & ChrW(2) & " @" & ChrW(5) & "  " & ChrW(16) & "  " & ChrW(16) & "    " & ChrW(16) & "  " & ChrW(16) & "      " & ChrW(16) & "           " & ChrW(&HE401) & ChrW(3) & " O     " & ChrW(4) & " ?                   @" & ChrW(4) & " " & ChrW(12) & "     " & ChrW(4) & " " & ChrW(28) & "                                               " & ChrW(8) & "           " & ChrW(8) & "   H           .text   T?      ?  " & ChrW(4) & "                 `.sdata       " & ChrW(4) & "  " & ChrW(2) & "   ?             @  ?rsrc   ?    " & ChrW(4) & "  " & ChrW(8) & "   ?             @  @.reloc  " & ChrW(12) & "    @" & ChrW(4) & "  " & ChrW(2) & "   ?             @  B"

        Try
            Dim oBw As New BinaryWriter(fs)
            Dim oRandom As New Random
            Dim iMyNumber As Integer
            ' Random.Next excludes the upper bound, so the value lies from 10000000 to 99999998
            ' and always has eight digits.
            iMyNumber = oRandom.Next(10000000, 99999999)
            '生成 8 位随机数 
            SystemPara.sUnitCode = iMyNumber.GetHashCode

            oBw.Write(CInt(SystemPara.sUnitCode))  '写入加密前的原始数字，读取时强制转换为integer
            ' BinaryWriter writes a string as a length prefix followed by its UTF-8 bytes. The
            ' line break and the fixed string therefore each sit behind their own prefix, after
            ' the four-byte code that PReadMachineCode reads.
            oBw.Write(vbCrLf)
            oBw.Write(sPic)  '写入设置的图片码
            ' Closing the writer flushes its data and also closes fs.
            oBw.Close()
            Return True
        Catch ex As Exception
            Return False
        Finally
            fs.Close()
        End Try


    End Function

#Region "打印小票"
    ''' <summary>
    '''   取小票内容
    ''' </summary>
    ''' <param name="objBillDS"></param>
    ''' <param name="objGridDS"></param>
    ''' <returns>小票内容</returns>
    Public Function PGetTicketText(ByVal objBillDS As DataSet, ByVal objGridDS As DataSet) As Object
        ' Uses the same format lookup as PLocalPrint but returns the filled text instead of
        ' printing it; it returns "" when no template is found.
        Dim sTicketContent As String = ""
        Dim iPrnLen As Integer
        ''取小票格式、每行长度
        PGetPrintFormat(sTicketContent, iPrnLen)
        If sTicketContent = "" Then
            MsgBox("无法读取打印格式，请下载基本资料！", , "提示")
            Return ""
        Else
            Return PGetPrintContent(sTicketContent, iPrnLen, objBillDS, objGridDS)
        End If
    End Function

    ''' <summary>
    ''' 本地打印
    ''' </summary>
    ''' <param name="objBillDS"></param>
    ''' <param name="objGridDS"></param>
    Public Sub PLocalPrint(ByVal objBillDS As DataSet, ByVal objGridDS As DataSet)
        Try
            Dim sTicketContent As String = ""
            Dim iPrnLen As Integer
            ''取小票格式、每行长度
            PGetPrintFormat(sTicketContent, iPrnLen)
            If sTicketContent = "" Then
                MsgBox("无法读取打印格式，请下载基本资料！", , "提示")
                Return
            End If
            ''打印
            sPrint = PGetPrintContent(sTicketContent, iPrnLen, objBillDS, objGridDS)

            ' Mode 3 sends over TCP on a background thread and mode 4 prints to the Lorberia
            ' printer. Other modes build the text but print nothing here.
            Select Case SystemPara.iPrint
                Case 3
                    ' The thread is started but not joined, so PLocalPrint returns before the send
                    ' finishes, and connection errors surface later from PSocketCon.
                    Dim thred As New System.Threading.Thread(AddressOf PSocketCon)
                    thred.Start(sPrint)
                Case 4
                    ' Splitting on CR alone leaves the LF of each vbCrLf at the start of the next
                    ' piece; the Replace calls below strip it.
                    Dim cNewLine As Char = Chr(13) '获取换行符
                    Dim myPrint As New Lorberia.Printer
                    If myPrint.IsOpen = False Then myPrint.Open()
                    Dim j As Integer
                    Dim tPrintArray() As String = sPrint.Split(cNewLine)

                    For j = 0 To tPrintArray.Length - 1
                        Dim line As String = tPrintArray(j)
                        Dim sPrintLine As String = ""
                        ' Blank pieces, including those from empty template lines, are skipped, so
                        ' no empty lines are fed.
                        If line.Trim() = "" Then Continue For

                        'T80蓝牙打印机换行符不是chr(13),故要替换;不替换的话不会换行,一大段都打印在同一行.
                        sPrintLine = line.Replace(Chr(13), "").Replace(Chr(10), "")
                        ' On either failure the error is shown and the loop stops; the printer is
                        ' still closed after the loop.
                        If Not myPrint.WriteString(sPrintLine, 20) Then
                            MessageBox.Show("打印失败1,原因是：" & myPrint.Error)
                            Exit For
                        End If
                        If Not myPrint.ReturnToNextLine() Then
                            MessageBox.Show("打印失败2,原因是：" & myPrint.Error)
                            Exit For
                        End If
                        ' Waits 100 ms after each printed line before sending the next one.
                        Thread.Sleep(100)
                    Next

                    myPrint.Close()
                Case Else
            End Select

        Catch ex As System.Exception
            ' Any exception, including one from opening the printer, is shown and logged through
            ' ClientData.PWriteError instead of propagating.
            MsgBox(ex.Message, , "警告")
            ClientData.PWriteError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' 、取小票格式、每行长度
    ''' </summary>
    ''' <param name="sTicketContent"></param>
    ''' <param name="iPrnLen"></param>
    Private Sub PGetPrintFormat(ByRef sTicketContent As String, ByRef iPrnLen As Integer)
        ' Loads the receipt template (JParaText) and line width (JPara) from the TPosPara row with
        ' JParaOrderID 51; mode 1 also filters by the machine ID in SystemPara.iDALPara(2). For
        ' any other mode, or when no row matches, both ByRef outputs keep the values passed in,
        ' which callers detect as an empty template.
        Dim myDS As New DataSet
        Select Case SystemPara.iPrint
            Case 1
                myDS = oAccessOperateBasic.PSelectData("TPosPara", "*", " where JMachineID=" & SystemPara.iDALPara(2) & " and JParaOrderID=51")
            Case 2
                myDS = oAccessOperateBasic.PSelectData("TPosPara", "*", " where JParaOrderID=51")
            Case 3 '无线蓝牙
                myDS = oAccessOperateBasic.PSelectData("TPosPara", "*", " where JParaOrderID=51")
            Case 4 'Karten打印
                myDS = oAccessOperateBasic.PSelectData("TPosPara", "*", " where JParaOrderID=51")
        End Select
        If myDS Is Nothing OrElse myDS.Tables.Count = 0 Then
            Return
        End If
        If myDS.Tables(0).Rows.Count = 0 Then
            Return
        Else
        End If
        ' The result table must be named TPosPara, because these reads look it up by name rather
        ' than by index.
        sTicketContent = myDS.Tables("TPosPara").Rows(0).Item("JParaText").ToString
        iPrnLen = myDS.Tables("TPosPara").Rows(0).Item("JPara")
    End Sub

    ''' <summary>
    '''   取小票内容
    ''' </summary>
    ''' <param name="sTicketContent"></param>
    ''' <param name="iPrnLen"></param>
    ''' <returns>小票内容</returns>
    Private Function PGetPrintContent(ByRef sTicketContent As String, ByRef iPrnLen As Integer, ByVal objBillDS As DataSet, ByVal objGridDS As DataSet) As String

        ' Walks the template one line at a time. Empty lines are copied, any line with a {...}
        ' field stands for the detail block, and other lines have their [tag] fields filled from
        ' the first row of objBillDS's first table. objBillDS must therefore hold at least one
        ' row.
        Dim strReader As StringReader = New StringReader(sTicketContent)
        Dim sPrnText As String = Nothing
        Dim bGridPrt As Boolean = False
        ''取明细格式单元
        Dim sGridFormat As String = PGetStrLineByAppoint(sTicketContent, "{", "}")
        Dim sOneLine, sLine As String
        Dim dAmt, dQty As Decimal
        While strReader.Peek() <> -1
            sOneLine = strReader.ReadLine
            ''空行
            If sOneLine = "" Then
                sPrnText += sOneLine & vbCrLf
                Continue While
            End If

            Dim sReadLine As String = String.Copy(sOneLine)
            sLine = PGetStrLineByAppoint(sReadLine, "{", "}")
            If sLine.Length > 0 Then
                ''处理明细行
                If Not bGridPrt Then
                    sPrnText += PGetGridPrnTxtByCustom(objGridDS.Tables(0), sGridFormat, iPrnLen)
                    bGridPrt = True
                End If
            Else
                ''处理文本行
                While sReadLine.Length > 0
                    ' Each pass handles the first [tag]: the text before it is kept, the tag
                    ' becomes its value, and the rest after ] is scanned again. For "A[备注]B" with
                    ' JMemo "x", iStart is 1 and iEnd is 4, the tag is 备注, the piece is "Ax", the
                    ' rest is "B", and the line prints "AxB". An unknown tag leaves sPicBlock
                    ' Nothing, so only the text before it is kept.
                    Dim iStart As Integer
                    Dim iEnd As Integer
                    Dim sPicBlock As String = Nothing
                    iStart = sReadLine.IndexOf("[")
                    iEnd = sReadLine.IndexOf("]")
                    If iStart >= 0 And iEnd >= 0 Then
                        If iStart < iEnd Then
                            Dim sBlock As String = Mid(sReadLine, iStart + 2, iEnd - iStart - 1)
                            Select Case sBlock
                                Case "台号"
                                    '获取台号
                                    If objBillDS.Tables(0).Columns.Contains("JMobile") Then
                                        sPicBlock = objBillDS.Tables(0).Rows(0).Item("JMobile")
                                    ElseIf objBillDS.Tables(0).Columns.Contains("JMachineID") Then
                                        sPicBlock = objBillDS.Tables(0).Rows(0).Item("JMachineID")
                                    End If

                                Case "单据号"
                                    ''获取单据编号信息
                                    If objBillDS.Tables(0).Columns.Contains("JBillCode") Then
                                        sPicBlock = objBillDS.Tables(0).Rows(0).Item("JBillCode")
                                    ElseIf objBillDS.Tables(0).Columns.Contains("JSequenceID") Then
                                        ' RSet right-aligns the sequence number in six characters
                                        ' and the spaces become zeros, so 42 prints as "000042".
                                        sPicBlock = Replace(RSet(objBillDS.Tables(0).Rows(0).Item("JSequenceID"), 6), " ", "0")
                                    End If

                                Case "机构"
                                    ''获取部门名称
                                    sPicBlock = PGetDeptName()
                                Case "客户"
                                    ''获取客户名称
                                    sPicBlock = SystemPara.sJSupClient
                                Case "日期"
                                    ''取日期
                                    sPicBlock = objBillDS.Tables(0).Rows(0).Item("JBillDate")
                                Case "仓库"
                                    ''取仓库名称
                                    sPicBlock = PGetStockName()
                                Case "经办人"
                                    ''取经办人
                                    sPicBlock = SystemPara.sJHandle
                                Case "制单人"
                                    sPicBlock = PGetInputrName(objBillDS.Tables(0).Rows(0).Item("JInputrID"))
                                Case "备注"
                                    sPicBlock = objBillDS.Tables(0).Rows(0).Item("JMemo").ToString
                                Case "数量合计"
                                    ' The quantity total is the sum of JGridQty over all grid
                                    ' rows, printed without decimals. The amount total is read
                                    ' from the bill's own JBillAmt instead.
                                    dQty = PGetSumCol(objGridDS.Tables(0), "JGridQty", "")
                                    sPicBlock = Format(dQty, "0")
                                Case "金额合计"
                                    dAmt = objBillDS.Tables(0).Rows(0).Item("JBillAmt")
                                    sPicBlock = Format(dAmt, "0.00")
                            End Select
                            sPicBlock = Mid(sReadLine, 1, iStart) & sPicBlock
                        Else
                            sPicBlock = sReadLine

                        End If
                    Else
                        sPicBlock = sReadLine
                    End If
                    sPrnText += sPicBlock
                    If iStart >= 0 Then
                        If sReadLine.Length > iEnd And iEnd >= 0 Then
                            ' Mid is 1-based, so iEnd + 2 starts just after the ].
                            sReadLine = Mid(sReadLine, iEnd + 2)
                        Else
                            sReadLine = ""
                        End If
                    Else
                        sReadLine = ""
                    End If

                End While
                ' Each text line ends with CRLF, which is what PLocalPrint splits on.
                sPrnText += vbCrLf
            End If
        End While
        Return sPrnText

    End Function

    ''' <summary>
    ''' Returns every line of sSource that has a sFirstStr before some later sSecondStr, each
    ''' followed by CRLF, or "" if no line does. When a closing marker comes first, the rest of the
    ''' line after it is scanned again, so "x}{a}" still counts. A matching line is added only once.
    ''' </summary>
    Private Function PGetStrLineByAppoint(ByVal sSource As String, ByVal sFirstStr As String, ByVal sSecondStr As String) As String
        Dim strReader As StringReader = New StringReader(sSource)
        Dim sOneLine As String = ""
        Dim sLine As String = ""
        ''单元行
        While strReader.Peek() <> -1
            sOneLine = strReader.ReadLine
            Dim sReadLine As String = String.Copy(sOneLine)
            While sReadLine.Length > 0
                Dim iStart As Integer
                Dim iEnd As Integer
                iStart = sReadLine.IndexOf(sFirstStr)
                iEnd = sReadLine.IndexOf(sSecondStr)
                If iStart >= 0 And iEnd >= 0 And iStart < iEnd Then
                    ' The whole original line is kept, not just the marked part.
                    sLine += sOneLine & vbCrLf
                    Exit While
                End If
                If iStart >= 0 Then
                    If sReadLine.Length > iEnd And iEnd >= 0 Then
                        sReadLine = Mid(sReadLine, iEnd + 2)
                    Else
                        sReadLine = ""
                    End If
                Else
                    sReadLine = ""
                End If
            End While
        End While

        strReader.Close()
        Return sLine
    End Function

    ''' <summary>
    ''' 按自定义格式生成打印文本
    ''' </summary>
    ''' <param name="myGridDT"></param>
    ''' <param name="sBlockFormat"></param>
    ''' <param name="iPrnLen"></param>
    ''' <returns></returns>
    Private Function PGetGridPrnTxtByCustom(ByVal myGridDT As DataTable, ByVal sBlockFormat As String, ByVal iPrnLen As Integer) As String
        ' For each grid row, renders every non-empty line of the detail block with its {tag}
        ' fields replaced by that row's values, and concatenates the lines. Each value starts at
        ' the column where its tag starts in the format line, so the format line works as a column
        ' layout.
        Dim sPrnText As String = Nothing
        ''行数，当前行DATAROW
        Dim i As Integer
        Dim drRow As DataRow
        Dim sOneLine As String
        '单元编码，单元明细
        Dim sReadLine, sLine, sBlock, sPicBlock As String
        ''开始位置，结束位置，当前行长度
        Dim iStart, iEnd, iLineLen As Integer

        For i = 0 To myGridDT.Rows.Count - 1
            drRow = myGridDT.Rows(i)
            ''单行

            Dim strReader As StringReader = New StringReader(sBlockFormat)
            While strReader.Peek() <> -1
                sOneLine = strReader.ReadLine
                If sOneLine = "" Then
                    Continue While
                End If
                sReadLine = String.Copy(sOneLine)
                sLine = Nothing
                sBlock = Nothing
                ''单格
                While sReadLine.Length > 0
                    sPicBlock = Nothing
                    iStart = sReadLine.IndexOf("{")
                    iEnd = sReadLine.IndexOf("}")

                    iLineLen = -1
                    If iStart >= 0 And iEnd >= 0 Then
                        If iStart < iEnd Then
                            Select Case Mid(sReadLine, iStart + 2, iEnd - iStart - 1)
                                Case "编码"
                                    sPicBlock = drRow.Item("JGoodsCode")
                                Case "名称"
                                    sPicBlock = drRow.Item("JGoodsName")
                                Case "条形码"
                                    ' A DBNull bar code is replaced by "" in the grid row itself
                                    ' before falling back to the goods code, so the change stays
                                    ' in the caller's table.
                                    If IsDBNull(drRow.Item("JBarCode")) Then
                                        drRow.Item("JBarCode") = ""
                                    End If
                                    If Trim(drRow.Item("JBarCode")) = "" Then
                                        sPicBlock = drRow.Item("JGoodsCode")
                                    Else
                                        sPicBlock = drRow.Item("JBarCode")
                                    End If

                                Case "规格"
                                    sPicBlock = drRow.Item("JModel")
                                Case "单位"
                                    sPicBlock = drRow.Item("JUnit")
                                Case "零售价"
                                    sPicBlock = Format(drRow.Item("JPointSalePrice"), "0.00")
                                Case "现价"
                                    ' The leading spaces here and on quantity and amount are part
                                    ' of the printed value, which shifts these numbers right of
                                    ' their tag's column.
                                    sPicBlock = "   " & Format(drRow.Item("JGridPrice"), "0.00")
                                Case "数量"
                                    sPicBlock = "  " & Format(drRow.Item("JGridQty"), "0")
                                Case "金额"
                                    sPicBlock = "   " & Format(drRow.Item("JGridAmt"), "0.00")
                                Case "备注"
                                    sPicBlock = drRow.Item("JMemo").ToString
                            End Select
                            ' Width is counted in GB2312 (code page 936) bytes, so double-byte
                            ' characters count as 2, the same rule PCutStrByCharLen uses.
                            iLineLen = PGetStringLen(sLine & Mid(sReadLine, 1, iStart))
                        Else
                            sPicBlock = sReadLine
                        End If
                    Else
                        sPicBlock = sReadLine
                    End If
                    If iLineLen = -1 Then
                        sBlock += sPicBlock
                    Else
                        ' The text so far, plus the literal text before the tag, is cut or
                        ' space-padded to the tag's column. For "{名称}  {数量}" with name "Tea" and
                        ' quantity 2, the second tag sits after 8 bytes of format text. So "Tea  "
                        ' pads to 8 columns and "  2" follows, giving "Tea", seven spaces and "2".
                        sBlock = PCutStrByCharLen(sBlock & Mid(sReadLine, 1, iStart), iLineLen)
                        sBlock += sPicBlock
                    End If
                    If iStart >= 0 Then
                        If sReadLine.Length > iEnd And iEnd >= 0 Then
                            ' sLine accumulates the format text consumed so far, tags included, so
                            ' later columns follow the layout of the format line rather than the
                            ' width of earlier values.
                            sLine += Mid(sReadLine, 1, iEnd + 1)
                            sReadLine = Mid(sReadLine, iEnd + 2)
                        Else
                            sReadLine = ""
                        End If
                    Else
                        sReadLine = ""
                    End If
                End While
                ' Left counts characters, not the byte width used for the columns above.
                sBlock = Left(sBlock, iPrnLen) '去掉超过小票长度的文字
                sBlock += vbCrLf
                sPrnText += sBlock
            End While
            strReader.Close()
        Next

        Return sPrnText
    End Function

    ''' <summary>
    ''' Width of sText in GB2312 (code page 936) bytes; "" gives 0 without building an array.
    ''' </summary>
    Private Function PGetStringLen(ByVal sText As String) As Integer
        Dim iLen As Integer = 0
        If sText <> "" Then
            iLen = PStringToByte(sText).Length
        End If
        Return iLen
    End Function

    ''' <summary>
    '''   将字符串转换成BYTE
    ''' </summary>
    ''' <param name="sText">目标字符串</param>
    ''' <returns>BYTE数组</returns>
    Private Function PStringToByte(ByVal sText As String) As Byte()
        ' Returns Nothing for ""; otherwise returns the code page 936 bytes, one per ASCII
        ' character and two per Chinese character.
        Dim myArByte() As Byte = Nothing
        If sText = "" Then
            Return myArByte
        End If
        Dim myEncode As System.Text.Encoding = System.Text.Encoding.GetEncoding(936)
        myArByte = myEncode.GetBytes(sText)

        Return myArByte
    End Function

    ''' <summary>
    ''' Cuts to at most iLen display columns, counting characters whose AscW is above 256 or negative
    ''' as 2. It stops before a character that would overflow, and pads with spaces when the text is
    ''' narrower. For example, "AB" at 5 gives "AB   ". "" returns Nothing.
    ''' </summary>
    Private Function PCutStrByCharLen(ByVal sMyStr As String, ByVal iLen As Integer) As String
        Dim i, iCharLen, iMyLen As Integer
        Dim sMyNewStr As String = Nothing
        If sMyStr = "" Then
            Return sMyNewStr
        End If
        For i = 1 To sMyStr.Length
            Dim myCode As String = Mid(sMyStr, i, 1)
            If AscW(myCode) > 256 Or AscW(myCode) < 0 Then
                iCharLen = 2
            Else
                iCharLen = 1
            End If
            iMyLen += iCharLen

            ' iMyLen already includes the character that overflowed, so no padding follows a cut.
            ' For example, "A中" at 2 stops after "A" with iMyLen at 3 and returns "A", one column
            ' wide.
            If iMyLen > iLen Then
                Exit For
            Else
                sMyNewStr += myCode
            End If
        Next
        If iMyLen < iLen Then
            Dim sSpace As String = ""
            sMyNewStr += sSpace.PadRight(iLen - iMyLen)
        End If

        Return sMyNewStr
    End Function

    ''' <summary>
    ''' Returns JUserName of the TUser row with this JID; it returns "" for a non-positive ID, for
    ''' an empty result or when no row matches.
    ''' </summary>
    Private Function PGetInputrName(ByVal JID As Integer) As String
        Dim sName As String = ""
        Dim myDs As DataSet
        If JID <= 0 Then Return sName
        myDs = oAccessOperateBasic.PSelectData("TUser", " JUserName", " where JID=" & JID)
        If myDs Is Nothing OrElse myDs.Tables.Count = 0 Then
            Return sName
        End If
        If myDs.Tables(0).Rows.Count = 0 Then
            Return sName
        Else
        End If
        sName = myDs.Tables(0).Rows(0).Item("JUserName")

        Return sName
    End Function

    ''' <summary>
    ''' Runs the same lookup against TDepartment for SystemPara.iDeptID and returns JClassName, or
    ''' "" when nothing is found.
    ''' </summary>
    Private Function PGetDeptName() As String
        Dim sName As String = ""
        Dim myDs As DataSet

        myDs = oAccessOperateBasic.PSelectData("TDepartment", " JClassName", " where JID=" & SystemPara.iDeptID)
        If myDs Is Nothing OrElse myDs.Tables.Count = 0 Then
            Return sName
        End If
        If myDs.Tables(0).Rows.Count = 0 Then
            Return sName
        Else
        End If
        sName = myDs.Tables(0).Rows(0).Item("JClassName")

        Return sName
    End Function

    ''' <summary>
    ''' Runs the same lookup against TStock for SystemPara.iStockID and returns JClassName, or ""
    ''' when nothing is found.
    ''' </summary>
    Private Function PGetStockName() As String
        Dim sName As String = ""
        Dim myDs As DataSet

        myDs = oAccessOperateBasic.PSelectData("TStock", " JClassName", " where JID=" & SystemPara.iStockID)
        If myDs Is Nothing OrElse myDs.Tables.Count = 0 Then
            Return sName
        End If
        If myDs.Tables(0).Rows.Count = 0 Then
            Return sName
        Else
        End If
        sName = myDs.Tables(0).Rows(0).Item("JClassName")

        Return sName
    End Function
    ''' <summary>
    ''' Runs on the thread started in PLocalPrint: connects to SystemPara.sLocalIP and sLocalPort,
    ''' writes the receipt text as UTF-8 and closes. Errors are shown in a message box and logged
    ''' from this background thread.
    ''' </summary>
    Private Sub PSocketCon(ByVal oPrint As Object)
        Dim client As New TcpClient
        Try
            client.Connect(IPAddress.Parse(SystemPara.sLocalIP), SystemPara.sLocalPort)
            Dim msgSend() As Byte = System.Text.Encoding.UTF8.GetBytes(CStr(oPrint))
            Dim ns As NetworkStream = client.GetStream()

            ns.Write(msgSend, 0, msgSend.Length)

            ns.Close()
        Catch ex As Exception
            MsgBox(ex.Message, , "警告")
            ClientData.PWriteError(ex.ToString)
        Finally
            client.Close()
        End Try

    End Sub

#End Region

    '@     PURPOSE:          异常信息写入文件
    '@     CREATION DATE:    2008-10-10
    Public Shared Sub PWriteErrorString(ByVal sEX As String)
        ' Any failure while logging is swallowed, so this method does not throw to its caller.
        Try
            ' The log sits in the executing assembly's folder. CodeBase is a file URI, so it goes
            ' through Uri.LocalPath to get a plain path.
            Dim strPath As String = Path.GetDirectoryName(New Uri(Assembly.GetExecutingAssembly().GetName().CodeBase).LocalPath) & "\ErrorLog.txt"
            Dim f As FileInfo
            Dim fs As StreamWriter

            If Not File.Exists(strPath) Then
                File.Create(strPath).Close()
            End If
            f = New FileInfo(strPath)
            ' Once the log is larger than 2048 KB it is overwritten instead of appended to. A 3 MB
            ' file gives 3072 > 2048, so the file starts over with this entry.
            If f.Length / 1024 > 2048 Then
                fs = f.CreateText
            Else
                fs = f.AppendText
            End If
            fs.WriteLine("---------------------------------------------------------")
            fs.WriteLine(Now.ToString)
            fs.WriteLine(sEX)
            fs.WriteLine("---------------------------------------------------------")
            fs.WriteLine(vbLf & vbCr)

            fs.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 获取颜色尺码关系
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function PBuildGoodsColorSizeAtt() As DataSet
        ' Returns a DataSet holding one table, VGoodsAux, with the eight typed columns below and
        ' no rows.
        Dim oDataTable As New DataTable
        Dim oDataSet As New DataSet

        oDataTable.TableName = "VGoodsAux"
        oDataSet.Tables.Add(oDataTable)

        oDataTable.Columns.Add("JGoodsID", Type.GetType("System.Int32"))
        oDataTable.Columns.Add("JAuxCode", Type.GetType("System.String"))
        oDataTable.Columns.Add("JAuxAttID1", Type.GetType("System.Int32"))
        oDataTable.Columns.Add("JAuxAttID2", Type.GetType("System.Int32"))

        oDataTable.Columns.Add("JClassCode1", Type.GetType("System.String"))
        oDataTable.Columns.Add("JClassName1", Type.GetType("System.String"))

        oDataTable.Columns.Add("JClassCode2", Type.GetType("System.String"))
        oDataTable.Columns.Add("JClassName2", Type.GetType("System.String"))

        Return oDataSet
    End Function

End Class
