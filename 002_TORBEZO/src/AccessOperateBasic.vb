Imports System.Data.SqlServerCe
''' <summary>
''' Every database method here shares the one connection, data adapter, transaction and table-state
''' fields below. A call therefore leaves state behind for the next call, such as a replaced adapter
''' or the last table name and update type.
''' </summary>
Public Class AccessOperateBasic
    ''' <summary>
    ''' A single connection object that each public method reopens with a freshly built connection
    ''' string and closes again in its Finally block.
    ''' </summary>
    Private objConnection As New SqlCeConnection
    ''' <summary>
    ''' PBuildCommand replaces this adapter, so any method called after an update reuses the adapter
    ''' that PBuildCommand built, not this initial one.
    ''' </summary>
    Private objDataAdapter As New SqlCeDataAdapter

    Private objBuilder As SqlCeCommandBuilder
    ''' <summary>
    ''' Set by PUpdateDS and read by PBuildCommand, so the select command that the command builder
    ''' depends on is enlisted in the open transaction.
    ''' </summary>
    Private objTrans As SqlCeTransaction

    ''' <summary>
    ''' These four fields carry state between PUpdateByBuildCommand, PGetUpdateType, PBuildCommand
    ''' and PPassDataSet. They keep their values after a call ends, so an unlisted table name reuses
    ''' the condition and update type left by the previous update.
    ''' </summary>
    Dim sVTableName As String
    Dim sCondition As String
    Dim MyDataSet As DataSet
    Dim iUpdateType As Integer
    ''' <summary>
    ''' Holds the one lazily created instance handed out by Instance, so every caller shares the
    ''' same connection and adapter fields.
    ''' </summary>
    Private Shared insideAccessOperateBasic As AccessOperateBasic
    ''' <summary>
    ''' Creates the instance on the first call and returns the same object afterwards.
    ''' </summary>
    Public Shared Function Instance() As AccessOperateBasic
        If insideAccessOperateBasic Is Nothing Then
            insideAccessOperateBasic = New AccessOperateBasic()
        End If
        Return insideAccessOperateBasic
    End Function
    ''' <summary>
    ''' Private so callers can only obtain the object through Instance.
    ''' </summary>
    Private Sub New()

    End Sub

    Private Function PGetConnectString() As String
        ' The database file PBasicData.sdf is expected in the same directory as the executing
        ' assembly. The CodeBase URI is converted to a local path before the directory is taken
        ' from it.
        Return "Data Source=" & System.IO.Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly.GetName(False).CodeBase).LocalPath) & "\PBasicData.sdf;" & _
                "Persist Security Info=False;password=YOUR_DATABASE_PASSWORD;"
    End Function
    'select语句获取要的数据源(有条件)
    Public Function PSelectData(ByVal sVTName As String, ByVal sFields As String, ByVal sVSelectCondition As String) As DataSet
        Dim myDS As New DataSet

        Try
            objConnection.ConnectionString = PGetConnectString()
            objConnection.Open()
            objDataAdapter.SelectCommand = New SqlCeCommand
            objDataAdapter.SelectCommand.Connection = objConnection
            ' The condition is appended with no separator, so it must start with a space or be
            ' empty, for example " Where JID =5", which gives "Select * From TGoods Where JID =5".
            objDataAdapter.SelectCommand.CommandText = "Select " & sFields & " From " & sVTName & sVSelectCondition
            objDataAdapter.SelectCommand.CommandType = CommandType.Text
            ' The filled table takes the name passed in sVTName, so callers can index the result
            ' by that name as well as by position 0.
            objDataAdapter.Fill(myDS, sVTName)
        Catch ex As Exception
            PWriteErrorString(ex.ToString)
            ' On any failure the error is logged and Nothing is returned, so callers must test the
            ' result for Nothing before reading Tables(0).
            myDS = Nothing
        Finally
            objConnection.Close()
        End Try

        Return myDS
    End Function

    ''' <summary>
    ''' Writes a timestamped, dash-framed entry to ErrorLog.txt beside the assembly. Any exception
    ''' while logging is swallowed, so logging never breaks the caller.
    ''' </summary>
    Public Sub PWriteErrorString(ByVal sEX As String)
        Dim sPathName As String
        Try
            sPathName = System.IO.Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly.GetName(False).CodeBase).LocalPath) & "\ErrorLog.txt"
            If Not System.IO.File.Exists(sPathName) Then
                ' The stream returned by Create is closed straight away so that the FileInfo
                ' length check and the writers below can open the file.
                System.IO.File.Create(sPathName).Close()
            End If
            Dim oFileInfo As New System.IO.FileInfo(sPathName)
            Dim writer As System.IO.StreamWriter
            ' The size is measured in KB, and above 2048 KB the log starts over. For example,
            ' 3,000,000 bytes / 1024 ≈ 2929.7 is greater than 2048, so CreateText truncates the
            ' file; 1,000,000 bytes gives about 976.6, so the entry is appended.
            If (oFileInfo.Length / 1024) > 2048 Then
                writer = oFileInfo.CreateText
            Else
                writer = oFileInfo.AppendText
            End If
            writer.WriteLine("---------------------------------------------------------")
            writer.WriteLine(Now.ToString)
            writer.WriteLine(sEX)
            writer.WriteLine("---------------------------------------------------------")
            writer.WriteLine(vbLf & vbCr)
            writer.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs several queries on one open connection and loads each result into the same DataSet, in
    ''' a table named by the matching entry of sTName. sTName must therefore have at least as many
    ''' entries as sCon.
    ''' </summary>
    Public Function PGetDataToFillOneDSByCon(ByVal sCon() As String, ByVal sTName() As String) As DataSet
        Dim i As Integer
        Dim myDS As New DataSet

        Try
            objConnection.ConnectionString = PGetConnectString()
            objConnection.Open()
            objDataAdapter.SelectCommand = New SqlCeCommand
            objDataAdapter.SelectCommand.Connection = objConnection
            objDataAdapter.SelectCommand.CommandType = CommandType.Text
            For i = 0 To sCon.Length - 1
                ' Empty query strings are skipped, so their matching table names are simply not
                ' filled.
                If sCon(i) <> "" Then
                    objDataAdapter.SelectCommand.CommandText = sCon(i)
                    ' The statement is executed once on its own here and then again by Fill, which
                    ' loads its rows into the named table.
                    objDataAdapter.SelectCommand.ExecuteNonQuery()
                    objDataAdapter.Fill(myDS, sTName(i))
                End If
            Next i

        Catch ex As Exception
            ' Unlike PSelectData, failures are not logged here; the caller only sees Nothing.
            myDS = Nothing
        Finally
            objConnection.Close()
        End Try

        Return myDS
    End Function

    ''' <summary>
    ''' Returns True only after a commit. A Nothing or empty first table, or any exception, makes
    ''' the function fall through and return the default False.
    ''' </summary>
    Public Function PUpdateDS(ByVal oDSUpdate As DataSet) As Boolean
        Try
            If oDSUpdate Is Nothing Then
                Exit Function
            End If
            ' Only the first table is checked and written; further tables in the DataSet are
            ' ignored.
            If oDSUpdate.Tables(0).Rows.Count = 0 Then
                Exit Function
            End If
            objConnection.ConnectionString = PGetConnectString()
            ' Cleared before opening so the Catch block does not roll back a transaction left over
            ' from an earlier call if BeginTransaction itself fails.
            objTrans = Nothing
            objConnection.Open()
            objTrans = objConnection.BeginTransaction()

            ' All reads and writes done for the update run inside objTrans, because PBuildCommand
            ' attaches the select command to it.
            PUpdateByBuildCommand(oDSUpdate)

            objTrans.Commit()
            Return True
        Catch ex As Exception
            ' The exception is not rethrown after rollback, so a failed update surfaces only as a
            ' False result.
            If objTrans IsNot Nothing Then objTrans.Rollback()
        Finally
            objConnection.Close()
        End Try

    End Function

    ''' <summary>
    ''' Mirrors the current database table into MyDataSet, replaces its rows with the incoming ones
    ''' and lets the command builder write the differences. The integer result is not used by
    ''' PUpdateDS. Exceptions are rethrown so PUpdateDS can roll back.
    ''' </summary>
    Private Function PUpdateByBuildCommand(ByVal UpDataSet As DataSet) As Integer
        If UpDataSet Is Nothing Then
            Return 0
        End If
        If UpDataSet.Tables(0).Rows.Count = 0 Then
            Return 0
        End If
        sVTableName = UpDataSet.Tables(0).TableName
        ' Must run before PBuildCommand, because it sets the sCondition and iUpdateType values
        ' that PBuildCommand and PPassDataSet read.
        PGetUpdateType(UpDataSet)
        MyDataSet = New DataSet
        Try
            ' Must precede Fill, since it creates the adapter, its transaction-bound select and
            ' the command builder that supplies the insert, update and delete commands used by
            ' Update.
            PBuildCommand(True)
            objDataAdapter.Fill(MyDataSet, sVTableName)
            ' With update type 1 the freshly read rows are discarded and replaced by the incoming
            ' rows before Update writes them.
            PPassDataSet(UpDataSet)
            objDataAdapter.Update(MyDataSet, sVTableName)

        Catch ex As Exception
            ' Setting the return value has no effect here, because the Throw that follows leaves
            ' the function.
            PUpdateByBuildCommand = -1
            Throw ex
        End Try
    End Function

    'Con为条件，可为空串
    Protected Sub PBuildCommand(ByVal bIsTrans As Boolean)
        ' A new adapter replaces the shared one on every call, so the SqlCeCommandBuilder attached
        ' below is bound to exactly this select command.
        objDataAdapter = New SqlCeDataAdapter
        objDataAdapter.SelectCommand = New SqlCeCommand
        objDataAdapter.SelectCommand.Connection = objConnection
        ' A Nothing condition also compares equal to "" in Visual Basic, so on the first update
        ' the plain SELECT form is used.
        If sCondition = "" Then
            objDataAdapter.SelectCommand.CommandText = "SELECT * FROM " & sVTableName
        Else
            objDataAdapter.SelectCommand.CommandText = "SELECT * FROM " & sVTableName & sCondition
        End If
        objDataAdapter.SelectCommand.CommandType = CommandType.Text
        ' SQL Server Compact requires commands on a connection with an open transaction to be
        ' enlisted in it, which PUpdateByBuildCommand relies on by passing True.
        If bIsTrans = True Then
            objDataAdapter.SelectCommand.Transaction = objTrans
        End If
        ' The builder derives its insert, update and delete commands from this SELECT * on a
        ' single table.
        objBuilder = New SqlCeCommandBuilder(objDataAdapter)
        objDataAdapter.SelectCommand.ExecuteNonQuery()
    End Sub


    ''' <summary>
    ''' Only the listed table names select a full-table refresh: empty condition, update type 1. For
    ''' any other name the Case Else exits without touching sCondition or iUpdateType.
    ''' </summary>
    Private Sub PGetUpdateType(ByRef UpDataSet As DataSet)
        sVTableName = UpDataSet.Tables(0).TableName
        Select Case sVTableName
            Case "TGoods", "VMemberCard", "TSupClient", "TEmployee", "TBasicSort", "TPosBillHist", "TUser", "TPosPara", "TDepartment", "TStock", "TMobilePOSFunction", "TSystemPara" '更新整表数据
                sCondition = ""
                iUpdateType = 1
            Case Else
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Only update type 1 does anything; for any other value MyDataSet keeps the rows just read
    ''' from the database, and Update has no changes to write.
    ''' </summary>
    Protected Sub PPassDataSet(ByVal myUpDataSet As DataSet)
        Select Case iUpdateType
            Case 1
                ' Clear removes the database rows without marking them deleted, so Update acts
                ' only on the row states of the merged incoming rows.
                MyDataSet.Clear()
                ' preserveChanges False lets incoming values win. MissingSchemaAction.Ignore drops
                ' incoming columns the database table lacks instead of adding them.
                MyDataSet.Merge(myUpDataSet, False, MissingSchemaAction.Ignore)
        End Select
    End Sub

    ''' <summary>
    ''' Executes any non-query text on a fresh connection without a transaction. It returns True on
    ''' success and rethrows any error after the Finally block closes the connection.
    ''' </summary>
    Public Function PRunCmd(ByVal sCom As String) As Boolean
        Try
            objConnection.ConnectionString = PGetConnectString()
            objConnection.Open()
            objDataAdapter.SelectCommand = New SqlCeCommand
            objDataAdapter.SelectCommand.Connection = objConnection
            objDataAdapter.SelectCommand.CommandText = sCom
            objDataAdapter.SelectCommand.ExecuteNonQuery()
            PRunCmd = True

        Catch ex As Exception
            Throw ex
        Finally
            objConnection.Close()
        End Try

    End Function

    'sVTName为视图表名，可为物理表名。Fields为列清单，每列以","号分隔。S_VSelectCondition为查询条件；可为""。
    Public Sub PDeleteDataRS(ByVal sVTName As String, ByVal sFields As String, ByVal sVSelectCondition As String)
        Try
            objConnection.ConnectionString = PGetConnectString()
            objConnection.Open()
            ' The condition is appended directly, so it must be empty or start with a space. An
            ' empty condition deletes every row the query returns.
            Dim oCmd As New SqlCeCommand("Select " & sFields & " From " & sVTName & sVSelectCondition, objConnection)
            ' An updatable, scrollable result set lets each row be deleted in place as it is read,
            ' without building a DELETE statement.
            Dim rs As SqlCeResultSet = oCmd.ExecuteResultSet(ResultSetOptions.Updatable Or ResultSetOptions.Scrollable)
            ' Read advances over the remaining rows while the current one is deleted on each pass,
            ' until no row is left.
            While rs.Read
                rs.Delete()
            End While

        Catch ex As Exception
            Throw ex
        Finally
            objConnection.Close()
        End Try
    End Sub
    'oDS中的表名要与数据库中的表名一致，数据集中的第一个表的数据集要与数据库中的表相匹配
    Public Function PInsertDataRS(ByVal oDS As DataSet)
        Try
            objConnection.ConnectionString = PGetConnectString()
            objConnection.Open()
            ' With TableDirect the command text is only a table name, so the first table's name
            ' must match a base table in the database.
            Dim oCmd As New SqlCeCommand(oDS.Tables(0).TableName, objConnection)
            oCmd.CommandType = CommandType.TableDirect

            Dim rec As SqlCeUpdatableRecord
            Dim rs As SqlCeResultSet = oCmd.ExecuteResultSet(ResultSetOptions.Updatable Or ResultSetOptions.Scrollable)
            ' Read positions the result set on its first row before the inserts begin; the
            ' KeepCurrentPosition option below keeps it from moving.
            rs.Read()
            ' One new record is built per source row. Columns are filled only for table names
            ' known to PSetRSRow; for any other name the record is inserted with no values set.
            For Each oRow As DataRow In oDS.Tables(0).Rows
                rec = rs.CreateRecord
                PSetRSRow(rec, rs, oRow)
                rs.Insert(rec, DbInsertOptions.KeepCurrentPosition)
            Next
            PInsertDataRS = True

        Catch ex As Exception
            Throw ex
        Finally
            objConnection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Copies the known columns of each supported table from the DataRow into the updatable record,
    ''' matching columns by name through the result set's ordinals. Values are converted implicitly
    ''' to the setter's type, so a DBNull in any of these source columns makes the conversion throw,
    ''' and PInsertDataRS rethrows the error.
    ''' </summary>
    Private Sub PSetRSRow(ByRef oRec As SqlCeUpdatableRecord, ByVal oRS As SqlCeResultSet, ByVal oRow As DataRow)
        Select Case oRow.Table.TableName
            Case "TGoods"
                oRec.SetInt32(oRS.GetOrdinal("JID"), oRow("JID"))
                oRec.SetString(oRS.GetOrdinal("JGoodsCode"), oRow("JGoodsCode"))
                oRec.SetString(oRS.GetOrdinal("JGoodsName"), oRow("JGoodsName"))
                oRec.SetString(oRS.GetOrdinal("JModel"), oRow("JModel"))
                oRec.SetString(oRS.GetOrdinal("JUnit"), oRow("JUnit"))
                oRec.SetInt32(oRS.GetOrdinal("JClassID"), oRow("JClassID"))
                oRec.SetString(oRS.GetOrdinal("JBarCode"), oRow("JBarCode"))
                oRec.SetDecimal(oRS.GetOrdinal("JPointSalePrice"), oRow("JPointSalePrice"))
                oRec.SetDecimal(oRS.GetOrdinal("JSale3Price"), oRow("JSale3Price"))
                oRec.SetDecimal(oRS.GetOrdinal("JWholesalePrice"), oRow("JWholesalePrice"))
                oRec.SetDecimal(oRS.GetOrdinal("JRefCostPrice"), oRow("JRefCostPrice"))
                oRec.SetBoolean(oRS.GetOrdinal("JNoUse"), oRow("JNoUse"))
                oRec.SetString(oRS.GetOrdinal("JPyCode"), oRow("JPyCode"))
            Case "VMemberCard"
                ' From here on the ordinals come from the record rather than the result set. Both
                ' are built from the same result-set schema, so the same column name gives the
                ' same ordinal.
                oRec.SetInt32(oRec.GetOrdinal("JID"), oRow("JID"))
                oRec.SetInt32(oRec.GetOrdinal("JDeptID"), oRow("JDeptID"))
                oRec.SetString(oRec.GetOrdinal("JEmpCode"), oRow("JEmpCode"))
                oRec.SetString(oRec.GetOrdinal("JEmpName"), oRow("JEmpName"))
                oRec.SetString(oRec.GetOrdinal("JTele"), oRow("JTele"))
                oRec.SetBoolean(oRec.GetOrdinal("JNoUse"), oRow("JNoUse"))
                oRec.SetInt32(oRec.GetOrdinal("JDiscID"), oRow("JDiscID"))
                oRec.SetDecimal(oRec.GetOrdinal("JDiscRate"), oRow("JDiscRate"))
            Case "TSupClient"
                oRec.SetInt32(oRec.GetOrdinal("JID"), oRow("JID"))
                oRec.SetString(oRec.GetOrdinal("JSupClientCode"), oRow("JSupClientCode"))
                oRec.SetString(oRec.GetOrdinal("JSupClientName"), oRow("JSupClientName"))
                oRec.SetDecimal(oRec.GetOrdinal("jendamt"), oRow("jendamt"))
                oRec.SetDecimal(oRec.GetOrdinal("jcredamt"), oRow("jcredamt"))
                oRec.SetInt32(oRec.GetOrdinal("JFunctionID"), oRow("JFunctionID"))
                oRec.SetInt32(oRec.GetOrdinal("JPriceType"), oRow("JPriceType"))
            Case "TEmployee"
                oRec.SetInt32(oRec.GetOrdinal("JID"), oRow("JID"))
                oRec.SetString(oRec.GetOrdinal("JEmpCode"), oRow("JEmpCode"))
                oRec.SetString(oRec.GetOrdinal("JEmpName"), oRow("JEmpName"))
            Case "TBasicSort"
                oRec.SetInt32(oRec.GetOrdinal("JID"), oRow("JID"))
                oRec.SetString(oRec.GetOrdinal("JClassCode"), oRow("JClassCode"))
                oRec.SetString(oRec.GetOrdinal("JClassName"), oRow("JClassName"))
                oRec.SetInt32(oRec.GetOrdinal("JParentID"), oRow("JParentID"))
                oRec.SetInt32(oRec.GetOrdinal("JFunctionID"), oRow("JFunctionID"))
                oRec.SetInt32(oRec.GetOrdinal("JPriceAttID"), oRow("JPriceAttID"))
                oRec.SetInt32(oRec.GetOrdinal("JFunctionType"), oRow("JFunctionType"))
            Case "TPosBillHist"
                oRec.SetInt32(oRec.GetOrdinal("JID"), oRow("JID"))
                oRec.SetInt32(oRec.GetOrdinal("JMachineID"), oRow("JMachineID"))
                oRec.SetInt32(oRec.GetOrdinal("JStockID"), oRow("JStockID"))
                oRec.SetInt32(oRec.GetOrdinal("JSequenceID"), oRow("JSequenceID"))
            Case "TUser"
                oRec.SetInt32(oRec.GetOrdinal("JID"), oRow("JID"))
                oRec.SetString(oRec.GetOrdinal("JUserCode"), oRow("JUserCode"))
                oRec.SetString(oRec.GetOrdinal("JUserName"), oRow("JUserName"))
                oRec.SetString(oRec.GetOrdinal("JPassword"), oRow("JPassword"))
                oRec.SetInt32(oRec.GetOrdinal("JUserGroupID"), oRow("JUserGroupID"))
                oRec.SetInt32(oRec.GetOrdinal("JNoUse"), oRow("JNoUse"))
                oRec.SetBoolean(oRec.GetOrdinal("JPDAChangePrice"), oRow("JPDAChangePrice"))
            Case "TPosPara"
                oRec.SetInt32(oRec.GetOrdinal("JID"), oRow("JID"))
                oRec.SetInt32(oRec.GetOrdinal("JMachineID"), oRow("JMachineID"))
                oRec.SetInt32(oRec.GetOrdinal("JPara"), oRow("JPara"))
                oRec.SetString(oRec.GetOrdinal("JParaText"), oRow("JParaText"))
                oRec.SetInt32(oRec.GetOrdinal("JParaOrderID"), oRow("JParaOrderID"))
            Case "TDepartment"
                oRec.SetInt32(oRec.GetOrdinal("JID"), oRow("JID"))
                oRec.SetString(oRec.GetOrdinal("JClassCode"), oRow("JClassCode"))
                oRec.SetString(oRec.GetOrdinal("JClassName"), oRow("JClassName"))
                oRec.SetInt32(oRec.GetOrdinal("JFunctionID"), oRow("JFunctionID"))
            Case "TStock"
                oRec.SetInt32(oRec.GetOrdinal("JID"), oRow("JID"))
                oRec.SetString(oRec.GetOrdinal("JClassCode"), oRow("JClassCode"))
                oRec.SetString(oRec.GetOrdinal("JClassName"), oRow("JClassName"))
                oRec.SetInt32(oRec.GetOrdinal("JDeptID"), oRow("JDeptID"))
            Case "TMobilePOSFunction"
                oRec.SetInt32(oRec.GetOrdinal("JID"), oRow("JID"))
                oRec.SetInt32(oRec.GetOrdinal("JFunctionID"), oRow("JFunctionID"))
                oRec.SetInt32(oRec.GetOrdinal("JChkID"), oRow("JChkID"))
            Case "TSystemPara"
                oRec.SetInt32(oRec.GetOrdinal("JID"), oRow("JID"))
                oRec.SetInt32(oRec.GetOrdinal("JPara"), oRow("JPara"))
        End Select
    End Sub

    ''' <summary>
    ''' Reports whether a goods item uses auxiliary attributes; this is checked only when
    ''' SystemPara.iVerID is 60 and is False for any other value. sCon must be a parenthesised ID
    ''' list such as "(12)", because it is appended after "JID in".
    ''' </summary>
    Public Function PJudgeExistGoodsAtt(ByVal iGoodsID As Integer, ByVal sCon As String) As Boolean
        Dim bIsExistGoodsAtt As Boolean = False, MyDS As DataSet = Nothing

        Select Case SystemPara.iVerID
            Case 60
                If SystemPara.bAutoAuxCode Then
                    ' MyDS is still Nothing here, so PSeleGoodsColorSizeAtt builds a new set,
                    ' merges the TGoods rows into it and expands the attribute rows.
                    PSeleGoodsColorSizeAtt(sCon, MyDS, SystemPara.bAutoAuxCode)
                    ' JGoodsID exists in the merged TGoods table because the query aliases JID as
                    ' JGoodsID. If the lookup failed and no TGoods table was merged, the Nothing
                    ' table makes PFindExistDataRow return False.
                    bIsExistGoodsAtt = PFindExistDataRow(MyDS.Tables("TGoods"), "(JAuxClassID1 >0 or JAuxClassID2 >0) and JGoodsID=" & iGoodsID)
                Else
                    MyDS = PSelectData("TGoods", " JUseAuxID ", " Where JID =" & iGoodsID)
                    ' Any JUseAuxID above zero on the first matching row counts as having
                    ' attributes. A missing row or a failed query leaves the result False.
                    If MyDS IsNot Nothing AndAlso MyDS.Tables(0).Rows.Count > 0 AndAlso MyDS.Tables(0).Rows(0).Item("JUseAuxID") > 0 Then
                        bIsExistGoodsAtt = True
                    End If
                End If
            Case Else
        End Select
        Return bIsExistGoodsAtt

    End Function

    ''' <summary>
    ''' Fills MyDS with one VGoodsAux row per attribute combination for each goods item in sCon.
    ''' Attribute codes are either generated from the class relations or, when bAutoAuxCode is
    ''' False, read from the stored manual list.
    ''' </summary>
    Private Sub PSeleGoodsColorSizeAtt(ByVal sCon As String, ByRef MyDS As DataSet, ByVal bAutoAuxCode As Boolean)
        Dim aryVGoodsAux1(), aryVGoodsAux2(), rowAdd As DataRow, i As Integer, j As Integer, dsTemp As DataSet
        Dim aryTName() As String = {"TGoods", "VAuxRelation"}, aryCon(1) As String

        ' A new set puts VGoodsAux at index 0, which PInsertRows relies on, since it always adds
        ' rows to Tables(0).
        If MyDS Is Nothing Then MyDS = PBuildGoodsColorSizeAtt()

        '清空原有的商品各货品信息
        If MyDS.Tables.Count > 0 Then
            ' Existing rows are cleared so that repeated calls with the same DataSet do not pile
            ' up old goods and attribute rows.
            If MyDS.Tables.Contains("TGoods") Then MyDS.Tables("TGoods").Clear()
            If MyDS.Tables.Contains("VGoodsAux") Then MyDS.Tables("VGoodsAux").Clear()
        End If

        '自动编码
        If bAutoAuxCode = False Then
            ' The manual path fills the same tables from VAuxRelationManual instead of combining
            ' attribute classes.
            PGoodsAttByVer6Input(sCon, MyDS)
            Exit Sub
        End If

        '查询基本资料信息，获取服装商品货号、颜色尺码资料信息
        aryCon(0) = "select JID as JGoodsID,JGoodsCode,JAuxClassID1,JAuxClassID2 from TGoods Where JID in " & sCon
        ' Loads the relation rows of every class named by either JAuxClassID1 or JAuxClassID2 of
        ' the selected goods, so both attribute lists can be picked out per goods in memory.
        aryCon(1) = "select * from VAuxRelation where JClassID in (select JAuxClassID1 from TGoods Where JID in " & sCon & ") or JClassID in (select JAuxClassID2 from TGoods Where JID in " & sCon & ")"
        ' A failed query returns Nothing, which the check below treats as no data.
        dsTemp = PGetDataToFillOneDSByCon(aryCon, aryTName)


        If dsTemp Is Nothing OrElse dsTemp.Tables.Count <= 0 Then
            Exit Sub
        Else
            ' Merging adds TGoods after VGoodsAux, so VGoodsAux stays at index 0 for PInsertRows.
            MyDS.Merge(dsTemp.Tables("TGoods"))
        End If


        '根据货品信息，构建服装货号、颜色、尺码分解信息放入款号各货品信息里
        For Each rowGoods As DataRow In dsTemp.Tables("TGoods").Rows
            ' Each goods item picks its own attribute rows by class ID from the one relation table
            ' loaded above.
            aryVGoodsAux1 = dsTemp.Tables("VAuxRelation").Select("JClassID =" & CStr(rowGoods("JAuxClassID1")))
            aryVGoodsAux2 = dsTemp.Tables("VAuxRelation").Select("JClassID =" & CStr(rowGoods("JAuxClassID2")))
            ' When both classes are set, every pairing is added. For example, 3 entries in class 1
            ' and 4 in class 2 give 12 rows, and goods code "A01" with codes "R" and "L" gives
            ' JAuxCode "A01RL".
            If rowGoods("JAuxClassID1") > 0 And rowGoods("JAuxClassID2") > 0 Then
                If aryVGoodsAux1.Length > 0 And aryVGoodsAux2.Length > 0 Then
                    For i = 0 To aryVGoodsAux1.Length - 1
                        For j = 0 To aryVGoodsAux2.Length - 1
                            rowAdd = PInsertRows(MyDS)
                            ' Defaults are applied first so that columns this branch does not set
                            ' hold 0 or "" rather than DBNull.
                            PClearRows(rowAdd, 0)
                            rowAdd("JGoodsID") = rowGoods("JGoodsID")
                            rowAdd("JAuxAttID1") = aryVGoodsAux1(i)("JAuxAttID")
                            rowAdd("JAuxAttID2") = aryVGoodsAux2(j)("JAuxAttID")
                            rowAdd("JClassCode1") = aryVGoodsAux1(i)("JAuxAttCode")
                            rowAdd("JClassName1") = aryVGoodsAux1(i)("JAuxAttName")
                            rowAdd("JClassCode2") = aryVGoodsAux2(j)("JAuxAttCode")
                            rowAdd("JClassName2") = aryVGoodsAux2(j)("JAuxAttName")
                            rowAdd("JAuxCode") = rowGoods("JGoodsCode") & rowAdd("JClassCode1") & rowAdd("JClassCode2")
                        Next
                    Next
                Else
                    ' Either list being empty skips the goods item, so no partial combinations are
                    ' produced; both branches lead to the same result.
                    If rowGoods("JAuxClassID1") > 0 And aryVGoodsAux1.Length = 0 Then
                        Continue For
                    ElseIf rowGoods("JAuxClassID2") > 0 And aryVGoodsAux2.Length = 0 Then
                        Continue For
                    End If
                End If
            ElseIf rowGoods("JAuxClassID1") > 0 And rowGoods("JAuxClassID2") = 0 Then
                ' With only class 1 set, one row is added per class-1 entry, and JAuxCode is the
                ' goods code followed by that entry's code.
                For i = 0 To aryVGoodsAux1.Length - 1
                    rowAdd = PInsertRows(MyDS)
                    PClearRows(rowAdd, 0)
                    rowAdd("JGoodsID") = rowGoods("JGoodsID")
                    rowAdd("JAuxAttID1") = aryVGoodsAux1(i)("JAuxAttID")
                    rowAdd("JClassCode1") = aryVGoodsAux1(i)("JAuxAttCode")
                    rowAdd("JClassName1") = aryVGoodsAux1(i)("JAuxAttName")
                    rowAdd("JAuxCode") = rowGoods("JGoodsCode") & rowAdd("JClassCode1")
                Next
            ElseIf rowGoods("JAuxClassID2") > 0 And rowGoods("JAuxClassID1") = 0 Then
                ' With only class 2 set, one row is added per class-2 entry, and the class-1
                ' columns stay at their cleared defaults. A goods item with neither class set adds
                ' no rows.
                For j = 0 To aryVGoodsAux2.Length - 1
                    rowAdd = PInsertRows(MyDS)
                    PClearRows(rowAdd, 0)
                    rowAdd("JGoodsID") = rowGoods("JGoodsID")
                    rowAdd("JAuxAttID2") = aryVGoodsAux2(j)("JAuxAttID")
                    rowAdd("JClassCode2") = aryVGoodsAux2(j)("JAuxAttCode")
                    rowAdd("JClassName2") = aryVGoodsAux2(j)("JAuxAttName")
                    rowAdd("JAuxCode") = rowGoods("JGoodsCode") & rowAdd("JClassCode2")
                Next
            End If
        Next
    End Sub

    '手工输入辅助属性
    Private Sub PGoodsAttByVer6Input(ByVal sCon As String, ByRef MyDS As DataSet)
        ' Builds the same VGoodsAux rows from stored per-goods combinations. Both attribute IDs,
        ' codes, names and the finished JAuxCode are copied as stored rather than composed.
        Dim rowAdd As DataRow, i As Integer
        Dim aryVGoodsAux1() As DataRow, dsTemp As DataSet
        Dim aryTName() As String = {"TGoods", "VAuxRelationManual"}, aryCon(1) As String

        '查询基本资料信息，获取服装商品货号、颜色尺码资料信息
        aryCon(0) = "select JID as JGoodsID,JGoodsCode,JAuxClassID1,JAuxClassID2 from TGoods Where JID in " & sCon
        ' Only combinations already recorded for the selected goods IDs are loaded.
        aryCon(1) = "select * from VAuxRelationManual Where JGoodsID in " & sCon
        dsTemp = PGetDataToFillOneDSByCon(aryCon, aryTName)

        If dsTemp Is Nothing OrElse dsTemp.Tables.Count <= 0 Then
            Exit Sub
        Else
            ' As in the automatic path, TGoods is merged after VGoodsAux so that VGoodsAux remains
            ' Tables(0).
            MyDS.Merge(dsTemp.Tables(aryTName(0)))
        End If

        '根据货品信息，构建货品辅助属性(含实时库存)资料信息
        For Each rowGoods As DataRow In dsTemp.Tables(aryTName(0)).Rows
            ' The goods ID is concatenated into a DataTable filter expression, so a goods item
            ' with no stored combinations adds no rows.
            aryVGoodsAux1 = dsTemp.Tables(aryTName(1)).Select("JGoodsID = " & rowGoods("JGoodsID"))
            For i = 0 To aryVGoodsAux1.Length - 1
                rowAdd = PInsertRows(MyDS)
                PClearRows(rowAdd, 0)
                rowAdd("JGoodsID") = rowGoods("JGoodsID")
                rowAdd("JAuxAttID1") = aryVGoodsAux1(i)("JAuxAttID1")
                rowAdd("JAuxAttID2") = aryVGoodsAux1(i)("JAuxAttID2")
                rowAdd("JClassCode1") = aryVGoodsAux1(i)("JAuxAttCode1")
                rowAdd("JClassName1") = aryVGoodsAux1(i)("JAuxAttName1")
                rowAdd("JClassCode2") = aryVGoodsAux1(i)("JAuxAttCode2")
                rowAdd("JClassName2") = aryVGoodsAux1(i)("JAuxAttName2")
                rowAdd("JAuxCode") = aryVGoodsAux1(i)("JAuxCode")
            Next
        Next
    End Sub


    ''' <summary>
    ''' Creates a set whose only table is VGoodsAux, with eight typed columns and no key, so
    ''' duplicate combinations are not rejected.
    ''' </summary>
    Private Function PBuildGoodsColorSizeAtt() As DataSet
        Dim objTable As DataTable = New DataTable
        Dim MyDS As DataSet = New DataSet

        objTable.TableName = "VGoodsAux"
        MyDS.Tables.Add(objTable)

        objTable.Columns.Add("JGoodsID", System.Type.GetType("System.Int32"))
        objTable.Columns.Add("JAuxCode", System.Type.GetType("System.String"))
        objTable.Columns.Add("JAuxAttID1", System.Type.GetType("System.Int32"))
        objTable.Columns.Add("JAuxAttID2", System.Type.GetType("System.Int32"))
        objTable.Columns.Add("JClassCode1", System.Type.GetType("System.String"))
        objTable.Columns.Add("JClassName1", System.Type.GetType("System.String"))
        objTable.Columns.Add("JClassCode2", System.Type.GetType("System.String"))
        objTable.Columns.Add("JClassName2", System.Type.GetType("System.String"))

        Return MyDS

    End Function
    ''' <summary>
    ''' The new row is added to the first table at once and returned for the caller to fill, so it
    ''' is already in the table when its values are set.
    ''' </summary>
    Private Function PInsertRows(ByRef oDataSet As DataSet) As DataRow
        PInsertRows = oDataSet.Tables(0).NewRow()

        oDataSet.Tables(0).Rows.Add(PInsertRows)
    End Function


    ''' <summary>
    ''' Gives every column of the row a default by type. JID becomes DBNull, Boolean becomes False,
    ''' String becomes "", Integer becomes 0, and Decimal becomes 0, except JDiscRate, which becomes
    ''' 1. Columns of any other type keep their current value.
    ''' </summary>
    Private Sub PClearRows(ByRef myRow As DataRow, ByVal iFunctionID As Integer)
        Dim myColumn As DataColumn

        For Each myColumn In myRow.Table.Columns
            If myColumn.ColumnName <> "JID" Then
                If myColumn.DataType Is GetType(Boolean) Then
                    myRow(myColumn.ColumnName) = 0
                End If
                If myColumn.DataType Is GetType(String) Then
                    myRow(myColumn.ColumnName) = ""
                End If
                If myColumn.DataType Is GetType(Integer) Then
                    myRow(myColumn.ColumnName) = 0
                End If
                If myColumn.DataType Is GetType(Decimal) Then
                    If myColumn.ColumnName = "JDiscRate" Then
                        myRow(myColumn.ColumnName) = 1
                    Else
                        myRow(myColumn.ColumnName) = 0
                    End If
                End If
            Else
                ' JID is left as DBNull, which keeps any value from being supplied for it.
                myRow(myColumn.ColumnName) = DBNull.Value
            End If
            ' This check runs after the type defaults, so an integer JFunctionID first gets 0 and
            ' then the iFunctionID passed in; the callers in this class pass 0.
            If myColumn.ColumnName = "JFunctionID" Then
                myRow(myColumn.ColumnName) = iFunctionID
            End If
            ' Any column whose name ends in "Date" is set to the current time, overriding the
            ' default set above for its type.
            If Right(myColumn.ColumnName, 4) = "Date" Then
                myRow(myColumn.ColumnName) = Now()
            End If

        Next
    End Sub

    ''' <summary>
    ''' Returns True when the filter expression matches at least one row. A Nothing or empty table
    ''' returns False without evaluating the filter.
    ''' </summary>
    Private Function PFindExistDataRow(ByVal myTable As DataTable, ByVal sCon As String) As Boolean
        Dim aryDataRows() As DataRow

        PFindExistDataRow = False

        If myTable Is Nothing Then
            Exit Function
        End If
        If myTable.Rows.Count <= 0 Then
            Exit Function
        End If

        ' sCon uses DataTable.Select filter syntax, for example "(JAuxClassID1 >0 or JAuxClassID2
        ' >0) and JGoodsID=12".
        aryDataRows = myTable.Select(sCon)
        If aryDataRows.Length > 0 Then
            PFindExistDataRow = True
        End If

    End Function
End Class
