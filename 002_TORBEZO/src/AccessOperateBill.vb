Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
''' <summary>
''' A single shared instance runs the reads and transactional saves against POSDB.sdf; during a
''' save, objTrans, sVTableName, sCondition, iUpdateType and iVID carry state from one step to the
''' next.
''' </summary>
Public Class AccessOperateBill
    Private objConnection As SqlCeConnection
    Private objDataAdapter As SqlCeDataAdapter
    ''' <summary>
    ''' Set by the public save methods and attached to each command of a save, so all tables of one
    ''' save commit or roll back together.
    ''' </summary>
    Dim objTrans As SqlCeTransaction
    Dim objBuilder As SqlCeCommandBuilder
    Dim MyDataSet As DataSet
    Dim sVTableName As String
    Dim sCondition As String
    Dim objRow, UpRow As DataRow
    ''' <summary>
    ''' 1 inserts one row, 2 updates one row, 12 inserts detail rows, 13 replaces detail rows, 14
    ''' increments a bill number; PGetUpdateType sets it and PPassDataSet and PUpdateByBuildCommand
    ''' read it.
    ''' </summary>
    Dim iUpdateType As Integer
    ''' <summary>
    ''' Key of the last header saved: the new identity after an insert, or the existing JID after an
    ''' update; detail rows saved next are stamped with it.
    ''' </summary>
    Dim iVID As Integer
    Dim Shared sMyIP As String
    Dim Shared sMyPort As String
    Dim sErr As String
    Dim sQtyFormat As String
    Dim sPriceFormat As String

    Dim objAccountDS As DataSet
    Dim objConnectDS As DataSet

    Private Shared insideAccessOperateBill As AccessOperateBill  '该类唯一的一个实例对象
    ''' <summary>
    ''' Created on the first call; the constructor is private, so every caller gets this same object
    ''' and its shared fields.
    ''' </summary>
    Public Shared Function Instance() As AccessOperateBill '获得该类的实例，若是第一次调用则创建一个
        If insideAccessOperateBill Is Nothing Then insideAccessOperateBill = New AccessOperateBill
        Return insideAccessOperateBill
    End Function
    Private Sub New()
        objConnection = New SqlCeConnection
        objDataAdapter = New SqlCeDataAdapter
    End Sub
    Private Function PGetConnectString() As String
        ' Same folder lookup as elsewhere, here for POSDB.sdf.
        Return "Data Source=" + Path.GetDirectoryName(New Uri(Assembly.GetExecutingAssembly().GetName(False).CodeBase).LocalPath) + "\\POSDB.sdf;Persist Security Info=False;password=YOUR_DB_PASSWORD;"
    End Function
    <DllImport("TSDLLDriver.dll")> _
    Private Shared Function PGetIntFromInt(ByVal iRand As Integer, ByVal iCase As Integer) As Integer
    End Function
    ''' <summary>
    ''' Each character's code is passed through PGetIntFromInt with case 3 and turned back into a
    ''' character, so the output is as long as the input and an empty input gives an empty string.
    ''' </summary>
    Public Function PGetPassNumber(ByVal strCode As String) As String
        Dim intCode As Byte
        Dim strPass As String
        Dim intLen As Byte
        Dim i As Byte
        Dim strChar As String
        strPass = ""
        intLen = Len(strCode)
        For i = 1 To intLen
            strChar = Mid(strCode, i, 1)
            intCode = Asc(strChar)
            intCode = PGetIntFromInt(intCode, 3)
            strPass = strPass + Chr(intCode)
        Next i

        PGetPassNumber = strPass

    End Function

    ''' <summary>
    ''' Copies the rows of the first table that match sCondition, in sOrderField order, into a
    ''' schema-only clone; because they are new rows added to the clone, each copy has RowState
    ''' Added.
    ''' </summary>
    Private Function PSelectDSToAddRow(ByVal oDataSet As DataSet, ByVal sCondition As String, ByVal sOrderField As String) As DataSet
        Dim objRowTo, objRowFrom As DataRow
        Dim rows() As DataRow
        rows = oDataSet.Tables(0).Select(sCondition, sOrderField)
        Dim oDSOutput As DataSet = oDataSet.Clone()
        For Each objRowFrom In rows
            objRowTo = oDSOutput.Tables(0).NewRow
            objRowTo.ItemArray = objRowFrom.ItemArray
            oDSOutput.Tables(0).Rows.Add(objRowTo)
        Next
        Return oDSOutput
    End Function

    ''' <summary>
    ''' Builds a fresh adapter for sVTableName and sCondition, so the command builder's generated
    ''' insert, update and delete commands always match the current table; the connection must
    ''' already be open.
    ''' </summary>
    Protected Sub PBuildCommand(ByVal bIsTrans As Boolean)
        objDataAdapter = New SqlCeDataAdapter
        objDataAdapter.SelectCommand = New SqlCeCommand
        objDataAdapter.SelectCommand.Connection = objConnection
        If sCondition = "" Then
            objDataAdapter.SelectCommand.CommandText = "SELECT * FROM " & sVTableName
        Else
            objDataAdapter.SelectCommand.CommandText = "SELECT * FROM " & sVTableName & sCondition
        End If

        objDataAdapter.SelectCommand.CommandType = CommandType.Text
        ' Without the transaction, commands on a connection with an open transaction would not run
        ' in that transaction.
        If (bIsTrans) Then objDataAdapter.SelectCommand.Transaction = objTrans
        objBuilder = New SqlCeCommandBuilder(objDataAdapter)
        objDataAdapter.SelectCommand.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Example: "VPosBillGrid" becomes "TPosBillGrid" and ends in "Grid", so it turns into 12 if
    ''' the previous step was an insert (iUpdateType 1) and into 13 otherwise, filtered on the iVID
    ''' that the header step left behind.
    ''' </summary>
    Private Sub PGetUpdateType(ByRef UpDataSet As DataSet)
        sVTableName = UpDataSet.Tables(0).TableName
        If Left(sVTableName, 1) = "V" Then
            sVTableName = "T" & Mid(sVTableName, 2)
            UpDataSet.Tables(0).TableName = sVTableName
            If Right(sVTableName, 4) = "Grid" Then
                If iUpdateType = 1 Then '添加
                    iUpdateType = 12
                    sCondition = " Where JBillID = -66"
                Else '更新
                    iUpdateType = 13
                    sCondition = " Where JBillID =" & iVID
                End If
                Exit Sub
            End If
        End If
        ' Example: "VPosBillGridAux" becomes "TPosBillGridAux"; its last four characters are
        ' "dAux", not "Grid", so it lands here as 13.
        If Right(sVTableName, 7) = "GridAux" Then
            iUpdateType = 13
            sCondition = " Where JBillID =" & iVID
        Else
            Select Case (sVTableName)
                Case ("TBillNumber")
                    iUpdateType = 14
                    ' The counter row is located by the department, bill type, month and year
                    ' taken from the first uploaded row.
                    sCondition = " Where JDeptID = " & CStr(UpDataSet.Tables(0).Rows(0)("JDeptID")) & _
                    " and JBillInfoID = " & CStr(UpDataSet.Tables(0).Rows(0)("JBillInfoID")) & _
                    " and JMonthNO = " & CStr(UpDataSet.Tables(0).Rows(0)("JMonthNO")) & _
                    " and JYear = " & CStr(UpDataSet.Tables(0).Rows(0)("JYear"))
                Case Else
                    objRow = UpDataSet.Tables(0).Rows(0) '取得该行

                    ' A null JID marks a new header and leads to an insert; otherwise the JID
                    ' becomes iVID and that row is the one fetched and updated.
                    If objRow("JID") Is DBNull.Value Then
                        iUpdateType = 1
                        sCondition = " Where JID = -66"
                    Else
                        iUpdateType = 2
                        iVID = objRow("JID")
                        sCondition = " Where JID = " & iVID
                    End If
            End Select
        End If

    End Sub
    ''' <summary>
    ''' Moves uploaded values into MyDataSet, which PUpdateByBuildCommand has just filled with the
    ''' rows that sCondition selects, so that the adapter's Update writes the right changes.
    ''' </summary>
    Protected Sub PPassDataSet(ByVal myUpDataSet As DataSet)
        Dim row, row2 As DataRow
        Select Case iUpdateType
            Case 1 '添加
                objRow = MyDataSet.Tables(0).NewRow
                UpRow = myUpDataSet.Tables(sVTableName).Rows(0)
                objRow.ItemArray = UpRow.ItemArray
                MyDataSet.Tables(0).Rows.Add(objRow)
            Case 2 '更新
                objRow = MyDataSet.Tables(sVTableName).Rows(0)
                UpRow = myUpDataSet.Tables(sVTableName).Rows(0)
                ' Overwrites the fetched row's values, so Update sends an UPDATE; this needs the
                ' JID row to exist.
                objRow.ItemArray = UpRow.ItemArray

            Case 12 '添加多行
                ' Merge keeps each incoming row's RowState, so rows copied by PSelectDSToAddRow
                ' arrive as Added and are inserted.
                MyDataSet.Merge(myUpDataSet, False, MissingSchemaAction.Ignore)
                For Each row In MyDataSet.Tables(0).Rows
                    row("JBillID") = iVID
                Next

            Case 13 '更新多行
                ' Clear drops the fetched rows without marking them deleted, so only the uploaded
                ' rows and their own states drive the Update.
                MyDataSet.Clear()
                MyDataSet.Merge(myUpDataSet, False, MissingSchemaAction.Ignore)

                For Each row2 In MyDataSet.Tables(0).Rows
                    ' Values of a deleted row cannot be read, so such rows are skipped.
                    If row2.RowState <> DataRowState.Deleted Then
                        ' The null check comes first, so the comparison with 0 below never meets
                        ' DBNull.
                        If row2("JBillID") Is DBNull.Value Then
                            row2("JBillID") = iVID
                        End If
                        If row2("JBillID") = 0 Then
                            row2("JBillID") = iVID
                        End If
                    End If
                Next
            Case 14 '更新流水号
                ' Example: a stored JBillLastNO of 41 becomes 42 and is written back on Update.
                MyDataSet.Tables(0).Rows(0)("JBillLastNO") += 1
        End Select
    End Sub


    Private Sub OnRowUpdated(ByVal sender As Object, ByVal args As SqlCeRowUpdatedEventArgs)
        Dim cmd As SqlCeCommand
        iVID = 0
        cmd = New SqlCeCommand("SELECT @@IDENTITY", objConnection)
        cmd.Transaction = objTrans
        If args.StatementType = StatementType.Insert Then
            iVID = cmd.ExecuteScalar
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 for Nothing or an empty first table; otherwise it classifies the table, fills
    ''' MyDataSet, applies the upload and updates inside objTrans, so a caller must have opened the
    ''' connection and begun objTrans.
    ''' </summary>
    Private Function PUpdateByBuildCommand(ByVal UpDataSet As DataSet) As Integer
        If UpDataSet Is Nothing Then Return 0
        If UpDataSet.Tables(0).Rows.Count = 0 Then Return 0

        sVTableName = UpDataSet.Tables(0).TableName
        PGetUpdateType(UpDataSet)
        MyDataSet = New DataSet
        Try
            PBuildCommand(True)
            objDataAdapter.Fill(MyDataSet, sVTableName)
            PPassDataSet(UpDataSet)
            If iUpdateType = 1 Then '新增记录时有个返回值
                ' The handler is attached only for single-row inserts, where the new identity
                ' becomes iVID and later becomes the return value.
                AddHandler objDataAdapter.RowUpdated, New SqlCeRowUpdatedEventHandler(AddressOf OnRowUpdated)
            End If
            objDataAdapter.Update(MyDataSet, sVTableName)
            If iUpdateType = 1 Then
                ' PBuildCommand makes a new adapter on every call, so a handler left attached
                ' after a failed Update does not carry over.
                RemoveHandler objDataAdapter.RowUpdated, New SqlCeRowUpdatedEventHandler(AddressOf OnRowUpdated)
            End If
        Catch ex As Exception
            PUpdateByBuildCommand = -1

            ' Rethrowing lets the calling batch method roll back the whole transaction.
            Throw ex
        Finally
        End Try

        ' Only header saves return a key (the new identity for 1, the existing JID for 2); detail
        ' and counter saves return 0.
        Select Case iUpdateType
            Case 1
                PUpdateByBuildCommand = iVID
            Case 2
                PUpdateByBuildCommand = iVID
            Case Else
                PUpdateByBuildCommand = 0
        End Select
    End Function
    ''' <summary>
    ''' Same query building as the basic-data reader, but against POSDB.sdf; failures return
    ''' Nothing.
    ''' </summary>
    Public Function PSelectData(ByVal sVTName As String, ByVal sFields As String, ByVal sVSelectCondition As String) As DataSet
        Dim objDataSet As New DataSet
        Try
            objConnection.ConnectionString = PGetConnectString()
            objConnection.Open()

            objDataAdapter.SelectCommand = New SqlCeCommand

            objDataAdapter.SelectCommand.Connection = objConnection
            objDataAdapter.SelectCommand.CommandText = "Select " & sFields & " From " & sVTName & sVSelectCondition
            objDataAdapter.SelectCommand.CommandType = CommandType.Text
            objDataAdapter.Fill(objDataSet, sVTName)
        Catch ex As Exception
            objDataSet = Nothing
        Finally
            objConnection.Close()
        End Try
        Return objDataSet
    End Function
    ''' <summary>
    ''' For each header row, saves the header as a new row and then its detail rows under the new
    ''' key, all in one transaction; returns the identity of the last header inserted, 0 if there
    ''' are no headers, and -25005 after a rollback.
    ''' </summary>
    Public Function PBatchUpdatePOSBill(ByVal UpDataSet1 As DataSet, ByVal UpDataSet2 As DataSet, ByVal UpDataSet3 As DataSet, ByVal iDALPara() As Integer) As Integer
        Try
            objConnection.ConnectionString = PGetConnectString()
            objTrans = Nothing
            objConnection.Open()
            objTrans = objConnection.BeginTransaction

            Dim iBillId As Integer
            Dim objDs1, objDs2, objDs3 As DataSet
            Dim row As DataRow
            For Each row In UpDataSet1.Tables(0).Rows
                iBillId = row("JID")
                objDs1 = PSelectDSToAddRow(UpDataSet1, "JID = " & iBillId, "")
                ' Clearing JID makes PGetUpdateType choose an insert, which leaves iUpdateType at
                ' 1, so the detail sets below become multi-row inserts stamped with the new
                ' identity.
                objDs1.Tables(0).Rows(0)("JID") = DBNull.Value
                PBatchUpdatePOSBill = PUpdateByBuildCommand(objDs1)

                ' Details are matched on the header's old JID, read before it was cleared.
                objDs2 = PSelectDSToAddRow(UpDataSet2, "JBillID = " & iBillId, "")
                PUpdateByBuildCommand((objDs2))
                If Not UpDataSet3 Is Nothing Then
                    If UpDataSet3.Tables(0).Rows.Count > 0 Then
                        objDs3 = PSelectDSToAddRow(UpDataSet3, "JBillID = " & iBillId, "")
                        If objDs3.Tables(0).Rows.Count > 0 Then PUpdateByBuildCommand((objDs3))
                    End If
                End If

            Next

            objTrans.Commit()

        Catch ex As Exception
            If objTrans IsNot Nothing Then objTrans.Rollback()
            PBatchUpdatePOSBill = -25005
            MsgBox(ex.Message)
        Finally
            objConnection.Close()
        End Try
    End Function
    ''' <summary>
    ''' Runs any query text and fills a table under the adapter's default name; failures return
    ''' Nothing.
    ''' </summary>
    Public Function PRunCmd(ByVal sCom As String) As DataSet
        Dim objDataSet As New DataSet
        Try
            objConnection.ConnectionString = PGetConnectString()
            objConnection.Open()

            objDataAdapter.SelectCommand = New SqlCeCommand
            objDataAdapter.SelectCommand.Connection = objConnection
            objDataAdapter.SelectCommand.CommandText = sCom
            objDataAdapter.SelectCommand.CommandType = CommandType.Text
            objDataAdapter.Fill(objDataSet)
        Catch ex As Exception
            objDataSet = Nothing
        Finally
            objConnection.Close()
        End Try
        Return objDataSet
    End Function
    ''' <summary>
    ''' Upgrades the named file under ClientData.PGetPath() to a case-sensitive database; any error
    ''' is ignored.
    ''' </summary>
    Public Sub UpgradeDatabaseWithCaseSensitive(ByVal sDB As String)
        Dim Engine As SqlCeEngine

        Dim InCon As String

        Dim OutCon As String

        Try
            InCon = "Data Source=" & ClientData.PGetPath() & "\" & sDB

            OutCon = InCon & ";Case Sensitive=true"

            Engine = New SqlCeEngine(InCon)

            Engine.Upgrade(OutCon)

        Catch e As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Uses its own adapter and a connection string with no password; Fill opens and closes the
    ''' connection itself, and errors reach the caller.
    ''' </summary>
    Public Function PTextMobileDB(ByVal sDBname As String, ByVal sTbName As String) As DataSet
        Dim objDataSet As New DataSet
        Dim objDataAdapter As SqlCeDataAdapter
        Dim sCon As String = ClientData.PGetPath()
        objDataAdapter = New SqlCeDataAdapter("select * from " & sTbName, "Data Source=" & sCon & "\" & sDBname)
        objDataAdapter.Fill(objDataSet)
        Return objDataSet
    End Function

    ''' <summary>
    ''' Overwrites PosPara.txt with the machine ID and then the account, one per line; an error
    ''' opening the file reaches the caller, while errors while writing are ignored.
    ''' </summary>
    Public Sub PSetConnectMethod()
        Dim sWrite As IO.StreamWriter

        sWrite = New IO.StreamWriter(SystemPara.sDBPath & "\PosPara.txt", False)
        Try
            sWrite.WriteLine(SystemPara.iMachineID)
            sWrite.WriteLine(SystemPara.iAccount)

            sWrite.Flush()
        Catch ex As Exception
        Finally
            sWrite.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Reads every table from the PBasicData.dat XML file; if it cannot be read, a message is shown
    ''' and Nothing is returned.
    ''' </summary>
    Public Function PGetBasicDataWithTime(ByVal sTbName As String, ByRef sSelectCondition As String) As DataSet
        Dim objDataSet As New DataSet
        Dim objDSOutput As DataSet
        Dim RowsSelect() As DataRow
        Try
            objDataSet.ReadXml(SystemPara.sDBPath & "\PBasicData.dat")
        Catch ex As Exception
            MsgBox("找不到数据文件PBasicData.dat！")
            Exit Function
        End Try
        objDSOutput = New DataSet
        If sSelectCondition.Trim <> "" Then
            Dim objNTable As DataTable
            Dim objRowFrom, objRowTo As DataRow
            objNTable = objDataSet.Tables(sTbName).Clone
            objDSOutput.Tables.Add(objNTable)
            ' Removing six characters drops a leading " Where", e.g. " Where JID = 5" becomes "
            ' JID = 5", which DataTable.Select accepts; the caller's string is changed too,
            ' because it is ByRef.
            sSelectCondition = sSelectCondition.Remove(0, 6)
            RowsSelect = objDataSet.Tables(sTbName).Select(sSelectCondition)
            For Each objRowFrom In RowsSelect
                objRowTo = objDSOutput.Tables(sTbName).NewRow
                objRowTo.ItemArray = objRowFrom.ItemArray
                objDSOutput.Tables(0).Rows.Add(objRowTo)
            Next
        Else
            Dim objTable As DataTable
            objTable = objDataSet.Tables(sTbName).Copy
            objDSOutput.Tables.Add(objTable)
        End If
        Return objDSOutput
    End Function

    ''' <summary>
    ''' Replaces the contents of six fixed tables with the matching tables from oDS inside one
    ''' transaction; returns True only after commit, and any failure rolls back all six.
    ''' </summary>
    Public Function PUpdatePosDB(ByVal oDS As DataSet, ByVal iDALPara() As Integer) As Boolean
        PUpdatePosDB = False

        Try
            objConnection.ConnectionString = PGetConnectString()
            objTrans = Nothing
            objConnection.Open()
            objTrans = objConnection.BeginTransaction

            Dim i As Integer
            Dim arrTB() As String = {"TGoods", "TMemberCard", "TBasicSort", "TPosBillHist", "TUser", "TPosPara"}
            For i = 0 To arrTB.Length - 1
                sVTableName = arrTB(i)
                ' The delete runs first, because PSeleteTb then replaces the adapter and builder
                ' used by the Update below.
                PRunCmdbyPosDB("delete " & sVTableName)
                Dim oDSGoodsTemp As New DataSet
                oDSGoodsTemp = PSeleteTb(sVTableName, "*", "")
                Dim oDTGoods As DataTable = oDS.Tables(sVTableName).Copy
                Dim oDSGoods As New DataSet
                oDSGoods.Tables.Add(oDTGoods)
                oDSGoodsTemp.Merge(oDSGoods)
                ' Each merged row is written according to its RowState, through the builder's
                ' commands for this table.
                objDataAdapter.Update(oDSGoodsTemp.Tables(sVTableName))
            Next

            objTrans.Commit()
            PUpdatePosDB = True
        Catch e As Exception
            If objTrans IsNot Nothing Then objTrans.Rollback()
            PUpdatePosDB = False
        Finally
            objConnection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Runs a statement on the already open connection within objTrans; it replaces the adapter's
    ''' select command.
    ''' </summary>
    Public Sub PRunCmdbyPosDB(ByVal sCom As String)
        objDataAdapter.SelectCommand = New SqlCeCommand
        objDataAdapter.SelectCommand.Connection = objConnection
        objDataAdapter.SelectCommand.CommandText = sCom
        objDataAdapter.SelectCommand.CommandType = CommandType.Text
        objDataAdapter.SelectCommand.Transaction = objTrans
        objDataAdapter.SelectCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Unlike PSelectData, it neither opens nor closes the connection, and it attaches objTrans and
    ''' a command builder, so the returned data can be written back through objDataAdapter.
    ''' </summary>
    Private Function PSeleteTb(ByVal sVTName As String, ByVal sFields As String, ByVal sVSelectCondition As String) As DataSet
        Dim objDataSet As New DataSet
        Try
            objDataAdapter = New SqlCeDataAdapter
            objDataAdapter.SelectCommand = New SqlCeCommand

            objDataAdapter.SelectCommand.Connection = objConnection
            objDataAdapter.SelectCommand.Transaction = objTrans
            objDataAdapter.SelectCommand.CommandText = " select " & sFields & " from " & sVTName & sVSelectCondition
            objDataAdapter.SelectCommand.CommandType = CommandType.Text

            objBuilder = New SqlCeCommandBuilder(objDataAdapter)
            objDataAdapter.Fill(objDataSet, sVTName)
        Catch ex As Exception
            objDataSet = Nothing
        End Try
        Return objDataSet
    End Function

    ''' <summary>
    ''' sCon and sTName are parallel: each non-empty statement fills the table of the same index,
    ''' and empty entries are skipped; any failure returns Nothing.
    ''' </summary>
    Public Function PGetDataToFillOneDSByCon(ByVal sCon() As String, ByVal sTName() As String, ByVal iDALPara() As Integer) As DataSet
        Dim objDataSet As New DataSet
        Dim i As Integer
        Try
            objConnection.ConnectionString = PGetConnectString()
            objConnection.Open()
            objDataAdapter.SelectCommand = New SqlCeCommand
            objDataAdapter.SelectCommand.Connection = objConnection
            objDataAdapter.SelectCommand.CommandType = CommandType.Text
            For i = 0 To sCon.Length - 1
                If sCon(i) <> "" Then
                    objDataAdapter.SelectCommand.CommandText = sCon(i)
                    ' The statement is run once here and again by Fill.
                    objDataAdapter.SelectCommand.ExecuteNonQuery()
                    objDataAdapter.Fill(objDataSet, sTName(i))
                End If
            Next
        Catch e As Exception
            objDataSet = Nothing
        Finally
            objConnection.Close()
        End Try

        Return objDataSet
    End Function

    ''' <summary>
    ''' Opens with whatever connection string an earlier call set; errors are rethrown after the
    ''' connection is closed.
    ''' </summary>
    Public Function PRunCmdbyPosDB2(ByVal sCom As String) As Boolean
        Try
            objConnection.Open()
            objDataAdapter.SelectCommand = New SqlCeCommand
            objDataAdapter.SelectCommand.Connection = objConnection
            objDataAdapter.SelectCommand.CommandText = sCom
            objDataAdapter.SelectCommand.ExecuteNonQuery()
            PRunCmdbyPosDB2 = True
        Catch ex As Exception
            Throw ex
        Finally
            objConnection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Saves up to four datasets in one transaction, in order, so that detail sets pick up the iVID
    ''' of the header saved first; returns True only after commit.
    ''' </summary>
    Public Function PUpdateBillWithDS4(ByVal UpDataSet1 As DataSet, ByVal UpDataSet2 As DataSet, ByVal UpDataSet3 As DataSet, ByVal UpDataSet4 As DataSet, ByVal iDALPara() As Integer) As Boolean
        PUpdateBillWithDS4 = False
        Try
            objConnection.ConnectionString = PGetConnectString()
            objTrans = Nothing
            objConnection.Open()
            objTrans = objConnection.BeginTransaction
            PUpdateByBuildCommand(UpDataSet1)
            PUpdateByBuildCommand(UpDataSet2)
            If Not UpDataSet3 Is Nothing Then
                If UpDataSet3.Tables(0).Rows.Count > 0 Then PUpdateByBuildCommand(UpDataSet3)
            End If
            If Not UpDataSet4 Is Nothing Then
                If UpDataSet4.Tables(0).Rows.Count > 0 Then PUpdateByBuildCommand(UpDataSet4)
            End If
            objTrans.Commit()
            PUpdateBillWithDS4 = True
        Catch e As Exception
            If objTrans IsNot Nothing Then objTrans.Rollback()
        Finally
            objConnection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Left-pads the number with myChar up to StrLen characters, e.g. 42, 5, "0"c gives "00042"; a
    ''' longer number is returned unchanged.
    ''' </summary>
    Private Function ToLenStr(ByVal myInt As Integer, ByVal StrLen As Integer, ByVal myChar As Char) As String
        Dim i As Integer
        Dim sTemp As String = CStr(myInt)
        If StrLen > Len(sTemp) Then
            For i = 1 To StrLen - Len(sTemp)
                sTemp = CStr(myChar) + sTemp
            Next
        End If
        Return sTemp
    End Function
    Public Sub PSetPwdForPOSDB()
        Try
            Dim InCon As String = System.IO.Path.GetDirectoryName(New Uri(Reflection.Assembly.GetExecutingAssembly().GetName(False).CodeBase).LocalPath) + "\\POSDB.sdf"
            If File.Exists(InCon) = False Then Exit Sub
            Dim se As New SqlCeEngine("Data Source=" & InCon)
            ' Compacts POSDB.sdf in place, applying the password from the destination connection
            ' string; a missing file or any error ends the method silently.
            se.Compact("Data Source=;Password=YOUR_DB_PASSWORD;")
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
End Class
