' Implements a pick-list dialog: the caller sets iFunctionID (and may preload a dataset, search
' text or a goods ID), shows the form, and reads objSelectRow after it closes. Load picks the SQL
' source for that function, PInitGrid fills a dataset either online through ClientData or offline
' through AccessOperateBasic, and PBindFlg binds it to flgInfo and shows only the columns meant
' for that list. btnSeek rebuilds the same dataset with a code/name filter. OK, double-click or
' Enter on the grid copies the chosen row into objSelectRow, while Exit clears it. Department
' picks come from the in-memory tree built by PGetSecondDeptByMoveBill and PFindChileRows, and
' they also write SystemPara.iSelectDeptID, which the stock list reads.
Imports System.Data.SqlServerCe

Public Class ChooseForm

    ''' <summary>
    ''' Chooses which list the form shows and must be set before the form loads, since Load,
    ''' PInitGrid, btnSeek, btnOK and PBindFlg all branch on it; a value outside the cases below
    ''' leaves the grid unbound.
    ''' </summary>
    Public iFunctionID As Integer
    ''' <summary>
    ''' FROM source built in Load, either a plain table name or a derived table aliased "a" so that
    ''' PSelectData can append a WHERE on its output columns.
    ''' </summary>
    Private sTableName As String

    ''' <summary>
    ''' Result read by the caller: btnOK sets it to the chosen row and btnExit sets it to Nothing;
    ''' closing the form any other way leaves it as it was.
    ''' </summary>
    Public objSelectRow As DataRow

    ''' <summary>
    ''' The caller may assign these datasets before showing the form, and PInitGrid then binds them
    ''' instead of querying; btnSeek replaces them with fresh query results.
    ''' </summary>
    Public objGoodsDS As DataSet                '商品集
    Public objSupClientDS As DataSet          '供应商
    Public objUserDS As DataSet               '人员表
    Public objSelectDept As DataSet           '机构集
    Public objStock As DataSet                '仓库
    Public objTGoods As DataSet               '商品属性（单位多单位

    Private iPriceType As Integer = 0
    ''' <summary>
    ''' Initial search texts used only by PInitGrid's first load: sJSupClient for lists 30700/30800,
    ''' sJHandle for 2000, sJDept for 3000 and sJStock for 4000. An empty text gives the LIKE
    ''' pattern '%%'.
    ''' </summary>
    Public sJSupClient As String = ""
    Public sJHandle As String = ""
    Public sJDept As String = ""
    Public sJStock As String = ""

    ''' <summary>
    ''' Goods whose units list 5000 shows; PInitGrid filters the unit query on this ID.
    ''' </summary>
    Public iJGoodsID As Integer

    ''' <summary>
    ''' Shared singletons: ClientData serves online queries and AccessOperateBasic serves the local
    ''' database when SystemPara.bOnline is False.
    ''' </summary>
    Private objClientData As ClientData = ClientData.Instance()
    Private oAccessOperateBasic As AccessOperateBasic = AccessOperateBasic.Instance

    ''' <summary>
    ''' sTableName must be set before PInitGrid runs because the online loads pass it as the table.
    ''' The EnabledChanged handler is then called directly so pnlFrm gets sized even when
    ''' InputPanel1 was already disabled and setting Enabled raises no event.
    ''' </summary>
    Private Sub ChooseForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Goods (30600) only record the name here, because their rows come from the
        ' CCoreGoodsStockCost procedure and not from sTableName.
        Select Case iFunctionID
            Case 30600
                sTableName = "TGoods"
            Case 30700, 30800
                ' Supplier/client rows with class name and balance fields. ISNULL turns missing
                ' joins into '' or 0. Rows are kept only when JFunctionID equals iFunctionID,
                ' JPropertiesID and JNoUse are 0, and tsupplydept links the row to the current
                ' department. The balances come from vcurpaycollectacc for that same department.
                sTableName = "(select tsupclient.JID,JSupClientCode,JSupClientName,JPyCode" & _
                     ",JClassName=isnull(tbasicsort.JClassName,'')" & _
                     ", jendamt=isnull(jendamt,0)" & _
                     ",jcredamt=isnull(jcredamt,0)" & _
                     ",JPriceType" & _
                     ",tsupclient.JFunctionID" & _
                     " from tsupclient " & _
                     " left outer join (select * from vcurpaycollectacc where JDeptID= " & _
                     SystemPara.iDeptID & ") v on v.JSupClientID=tsupclient.JID " & _
                     " left outer join tclient on tclient.JID=tsupclient.JID " & _
                     " left outer join tbasicsort on tbasicsort.JID=tsupclient.JClassID " & _
                     " where tsupclient.JFunctionID=" & iFunctionID & "  " & _
                     " and JPropertiesID=0 and JNoUse =0 and tsupclient.JID in " & _
                     "(Select JSupplyID from tsupplydept where jdeptid= " & SystemPara.iDeptID.ToString & "))" & _
                     " as a"
            ' Users linked to the current department through TUserDeptFunc; the WHERE on JDeptID
            ' drops users without a matching link despite the outer join.
            Case 1000
                sTableName = "(select tuser.JID,JUserCode,JUserName from tuser" & _
                     " left outer join TUserDeptFunc on TUserDeptFunc.JUserID=tuser.JID" & _
                     " where JDeptID=" & SystemPara.iDeptID & ") as a"

            ' Employees of the current department only.
            Case 2000
                sTableName = "(select temployee.JID,JEmpCode ,JEmpName " & _
                             "from temployee where JDeptID=" & SystemPara.iDeptID & ") as a"

            Case 3000
                sTableName = "(select JID,JClassCode,JClassName FROM TDepartment) as a"

            ' Stocks of the selected department (SystemPara.iSelectDeptID, which a department pick
            ' sets), excluding the current stock SystemPara.iStockID.
            Case 4000
                sTableName = "(select JID,JClassCode,JClassName,JDeptID FROM TStock where JDeptID=" & SystemPara.iSelectDeptID & " and JID<>" & SystemPara.iStockID & ")as a"

            ' The units list hides the search panel, and btnSeek has no branch for 5000.
            Case 5000
                pnlTop.Visible = False
                sTableName = ""

        End Select

        PInitGrid()
        Me.InputPanel1.Enabled = False
        InputPanel1_EnabledChanged(Nothing, Nothing)

    End Sub

    Private Sub ChooseForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    End Sub

    Private Sub PSetControlSizeLocation()
        If Me.Width = 320 Then
            flgInfo.Size = New System.Drawing.Size(320, 155)
        Else : flgInfo.Size = New System.Drawing.Size(240, 235)
        End If

    End Sub

    ''' <summary>
    ''' Doubles each apostrophe so text can sit inside a single-quoted SQL or DataTable.Select
    ''' literal, for example O'Neil becomes O''Neil. It leaves % and _ alone, so they still act as
    ''' LIKE wildcards.
    ''' </summary>
    Private Function PQuoteText(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function

    ''' <summary>
    ''' Loads the dataset for the current function only when its field is still Nothing (5000 always
    ''' reloads), renames its first table, and binds it.
    ''' </summary>
    Private Sub PInitGrid()
        Select Case iFunctionID
            Case 30600
                ' Goods always go through ClientData, even offline. The first load passes a fixed
                ' JGoodsID=0 condition instead of any search text, and real filtering happens in
                ' btnSeek.
                If objGoodsDS Is Nothing Then
                    objGoodsDS = objClientData.PRunCmd("CCoreGoodsStockCost @NeedCost=0,@sStockID=" & SystemPara.iStockID & " ,@sMoblieCondition=' where JGoodsID=0'")

                End If
                ' PBindFlg binds by Tables(0).TableName, so each branch names the first table
                ' before binding.
                objGoodsDS.Tables(0).TableName = "TGoods"

                PBindFlg(objGoodsDS)
            Case 30700, 30800
                If objSupClientDS Is Nothing Then
                    ' Online reads the filtered derived table. Offline queries the local
                    ' TSupClient directly and applies only JFunctionID and the search text,
                    ' without the department, JPropertiesID or JNoUse filters.
                    If SystemPara.bOnline Then

                        ' Matches a substring of the code or name, or the whole JPyCode exactly.
                        objSupClientDS = objClientData.PSelectData(sTableName, "*", " where (JSupClientCode like '%" & PQuoteText(sJSupClient) & "%' or JSupClientName like '%" & PQuoteText(sJSupClient) & "%' or JPyCode='" & PQuoteText(sJSupClient) & "') ")
                    Else
                        objSupClientDS = oAccessOperateBasic.PSelectData("TSupClient", " * ", " where JFunctionID = " & iFunctionID & " and (JSupClientCode like '%" & PQuoteText(sJSupClient) & "%' or JSupClientName like '%" & PQuoteText(sJSupClient) & "%' or JPyCode='" & PQuoteText(sJSupClient) & "')")
                    End If

                End If
                objSupClientDS.Tables(0).TableName = "TSupClient"

                PBindFlg(objSupClientDS)
            Case 1000
                If objUserDS Is Nothing Then
                    ' Users take no initial search text. Offline returns every local user with no
                    ' department filter.
                    objUserDS = If(SystemPara.bOnline, objClientData.PSelectData(sTableName, "*", ""), oAccessOperateBasic.PSelectData("tuser", " JID,JUserCode,JUserName", ""))
                End If
                objUserDS.Tables(0).TableName = "tuser"

                PBindFlg(objUserDS)
            Case 2000
                ' Employees share objUserDS with the user list, so a dataset preassigned there is
                ' bound as is under either function.
                If objUserDS Is Nothing Then
                    If SystemPara.bOnline Then
                        objUserDS = objClientData.PSelectData(sTableName, "*", " where (JEmpCode like '%" & PQuoteText(sJHandle) & "%' or JEmpName like '%" & PQuoteText(sJHandle) & "%')")
                    Else
                        objUserDS = oAccessOperateBasic.PSelectData("TEmployee", " * ", " where (JEmpCode like '%" & PQuoteText(sJHandle) & "%' or JEmpName like '%" & PQuoteText(sJHandle) & "%')")
                    End If

                End If
                ' btnSeek names this table "temployee" instead; either works because PBindFlg
                ' binds by whatever name the table carries.
                objUserDS.Tables(0).TableName = "TEmployee"

                PBindFlg(objUserDS)
            Case 3000
                If objSelectDept Is Nothing Then
                    ' Departments are filtered in memory: Clone copies only the schema of the
                    ' department tree, and Merge adds just the rows that DataTable.Select matched
                    ' against sJDept.
                    Dim objDeptDS As DataSet = PGetSecondDeptByMoveBill(SystemPara.iDeptID)
                    objSelectDept = objDeptDS.Clone
                    Dim objRows() As DataRow = objDeptDS.Tables(0).Select("JClassCode like '%" & PQuoteText(sJDept) & "%' or JClassName like '%" & PQuoteText(sJDept) & "%'")
                    objSelectDept.Merge(objRows)


                End If
                objSelectDept.Tables(0).TableName = "TDepartment"
                PBindFlg(objSelectDept)
            Case 4000
                If objStock Is Nothing Then
                    If SystemPara.bOnline Then

                        ' The offline branch also sends the derived-table text to the local
                        ' database.
                        objStock = objClientData.PSelectData(sTableName, "*", " where (JClassCode like '%" & PQuoteText(sJStock) & "%' or JClassName like '%" & PQuoteText(sJStock) & "%')")
                    Else
                        objStock = oAccessOperateBasic.PSelectData(sTableName, "*", " where (JClassCode like '%" & PQuoteText(sJStock) & "%' or JClassName like '%" & PQuoteText(sJStock) & "%')")
                    End If
                End If
                objStock.Tables(0).TableName = "TStock"
                PBindFlg(objStock)
            ' The first SELECT gives one row per TMultiUnit entry with JMultiUnitID set to its
            ' JID. The UNION ALL adds the base unit from TGoods with JMultiUnitID=0 and
            ' JTransRate=1. For example, goods 7 with two extra units yields three rows for
            ' JGoodsID=7, and only JMultiUnitID tells them apart.
            Case 5000
                If SystemPara.bOnline Then
                    objTGoods = objClientData.PSelectData("(SELECT JGoodsID=t.JID,t.JGoodsCode,t.JGoodsName,tu.JUnit,tu.JPointSalePrice," _
                                           & " t.JModel,tu.JBarCode,t.JPosIntegral,t.JPlace,t.JMemo," _
                                           & " tu.JSale3Price,tu.JWholesalePrice,tu.JRefCostPrice,t.JPyCode," _
                                           & " tu.JSale4Price,tu.JSale5Price,tu.JSale6Price,tu.JSale7Price,t.JMinInPrice,t.JClrPrice,t.JTaxRate,tu.JTransRate,t.JMaxInPrice," _
                                           & " t.JRetailDiscRate,t.JTaxPointSalePrice,t.JTaxWholesalePrice,t.JNoUse," _
                                           & " JMultiUnitID=tu.JID" _
                                           & " FROM TMultiUnit tu" _
                                           & " LEFT OUTER JOIN TGoods t ON t.JID=tu.JGoodsID" _
                                           & " UNION ALL" _
                                           & " SELECT JGoodsID=JID,JGoodsCode,JGoodsName,JUnit,JPointSalePrice,JModel," _
                                           & " JBarCode,JPosIntegral,JPlace,JMemo,JSale3Price,JWholesalePrice," _
                                           & " JRefCostPrice,JPyCode,JSale4Price,JSale5Price,JSale6Price,JSale7Price,JMinInPrice,JClrPrice,JTaxRate,JTransRate=1," _
                                           & " JMaxInPrice,JRetailDiscRate,JTaxPointSalePrice,JTaxWholesalePrice,JNoUse, JMultiUnitID=0" _
                                           & "FROM TGoods) TGoods", "*", " where JGoodsID=" & iJGoodsID)
                Else
                    ' Offline query with the same two-part union, fewer price columns, and "AS"
                    ' aliases instead of "alias=" syntax.
                    objTGoods = oAccessOperateBasic.PSelectData("(SELECT t.JID as JGoodsID,t.JGoodsCode,t.JGoodsName,tu.JUnit,tu.JPointSalePrice," _
                                                           & "t.JModel,tu.JBarCode,tu.JSale3Price,tu.JWholesalePrice," _
                                                           & "tu.JRefCostPrice,t.JPyCode,tu.JTransRate," _
                                                           & " tu.JSale4Price,tu.JSale5Price,tu.JSale6Price,tu.JSale7Price,t.JNoUse,tu.JID as JMultiUnitID,t.JMemo" _
                                                           & " FROM TMultiUnit tu" _
                                                           & " LEFT OUTER JOIN TGoods t ON t.JID=tu.JGoodsID" _
                                                           & " UNION ALL" _
                                                           & " SELECT JID as JGoodsID,JGoodsCode,JGoodsName,JUnit,JPointSalePrice," _
                                                           & "JModel,JBarCode,JSale3Price,JWholesalePrice," _
                                                           & "JRefCostPrice,JPyCode,1 as JTransRate, JSale4Price,JSale5Price,JSale6Price,JSale7Price," _
                                                           & "JNoUse,0 as JMultiUnitID,JMemo" _
                                                           & " FROM TGoods) TGoods", "*", " where JGoodsID=" & iJGoodsID)
                End If

                objTGoods.Tables(0).TableName = "TGoods"

                PBindFlg(objTGoods)

        End Select
        ' Applied after every bind. Row selection highlights whole rows so flgInfo.Row identifies
        ' the pick.
        flgInfo.Styles.Alternate.BackColor = Color.FloralWhite
        flgInfo.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
    End Sub

    ''' <summary>
    ''' Re-queries the current list with the trimmed, quoted text from txtCode, online or offline,
    ''' then rebinds the grid.
    ''' </summary>
    Private Sub btnSeek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSeek.Click
        Dim sSearchText As String = PQuoteText(Trim(txtCode.Text))
        Dim sCondition As String = ""

        ' Empty search text leaves sCondition empty, so each reload returns the full list for that
        ' function.
        If Len(sSearchText) > 0 Then
            Select Case iFunctionID
                Case 30600
                    sCondition = " where (JGoodsCode like '%" & sSearchText & "%' or JGoodsName like '%" & sSearchText & "%')"
                Case 30700, 30800
                    sCondition = " where (JSupClientCode like '%" & sSearchText & "%' or JSupClientName like '%" & sSearchText & "%' or JPyCode='" & sSearchText & "')"
                Case 1000
                    sCondition = " where (JUserCode like '%" & sSearchText & "%' or JUserName like '%" & sSearchText & "%')"
                Case 2000
                    sCondition = " where (JEmpCode like '%" & sSearchText & "%' or JEmpName like '%" & sSearchText & "%')"
                Case 3000
                    ' No "where" here because this text is a DataTable.Select filter expression,
                    ' not SQL.
                    sCondition = " JClassCode like '%" & sSearchText & "%' or JClassName like '%" & sSearchText & "%'"
                Case 4000
                    ' Repeats the department and stock filters on top of the derived table's own
                    ' filters.
                    sCondition = " where (JClassCode like '%" & sSearchText & "%' or JClassName like '%" & sSearchText & "%') and JDeptID=" & SystemPara.iSelectDeptID & " and JID<>" & SystemPara.iStockID & " "
            End Select
        End If

        Try
            ' The Finally restores the cursor even when a query throws; with no Catch, the
            ' exception still reaches the caller.
            Cursor.Current = Cursors.WaitCursor
            If SystemPara.bOnline Then
                ' Online search covers goods, suppliers/clients, users, employees, departments and
                ' stocks. The offline Select below has no goods case, so an offline goods search
                ' leaves the grid unchanged.
                Select Case iFunctionID
                    Case 30600
                        ' The condition is quoted a second time because it travels inside the
                        ' quoted @sMoblieCondition literal. For input O'Neil, sSearchText holds
                        ' O''Neil, and the text sent here holds O''''Neil, which the server reads
                        ' back as O''Neil inside the condition.
                        objGoodsDS = objClientData.PRunCmd("CCoreGoodsStockCost @NeedCost=0,@sStockID=" & SystemPara.iStockID & " ,@sMoblieCondition=' " & PQuoteText(sCondition) & "',@sSupClientPriceType='" & iPriceType.ToString & "'")
                        objGoodsDS.Tables(0).TableName = "TGoods"
                        PBindFlg(objGoodsDS)
                    Case 30700, 30800
                        ' Reuses the derived table built in Load, so the department and usage
                        ' filters still apply under the search condition.
                        objSupClientDS = objClientData.PSelectData(sTableName, "*", sCondition)
                        objSupClientDS.Tables(0).TableName = "TSupClient"
                        PBindFlg(objSupClientDS)
                    Case 1000
                        ' Rebuilds the same derived table Load used for users instead of reading
                        ' sTableName.
                        objUserDS = objClientData.PSelectData("(select tuser.JID,JUserCode,JUserName from tuser" & _
                                                           " left outer join TUserDeptFunc on TUserDeptFunc.JUserID=tuser.JID" & _
                                                           " where JDeptID=" & SystemPara.iDeptID & ") as a", "*", sCondition)
                        objUserDS.Tables(0).TableName = "tuser"

                        PBindFlg(objUserDS)
                    Case 2000
                        objUserDS = objClientData.PSelectData("(select temployee.JID,JEmpCode ,JEmpName " & _
                            "from temployee where JDeptID=" & SystemPara.iDeptID & ") as a", "*", sCondition)

                        objUserDS.Tables(0).TableName = "temployee"
                        PBindFlg(objUserDS)
                    Case 3000
                        Dim objDeptDS As DataSet = PGetSecondDeptByMoveBill(SystemPara.iDeptID)
                        objSelectDept = objDeptDS.Clone
                        ' An empty filter makes Select return every row, so a blank search shows
                        ' the whole department tree again.
                        Dim objRows() As DataRow = objDeptDS.Tables(0).Select(sCondition)
                        objSelectDept.Merge(objRows)

                        objSelectDept.Tables(0).TableName = "TDepartment"
                        PBindFlg(objSelectDept)
                    Case 4000
                        objStock = objClientData.PSelectData("(select JID,JClassCode,JClassName,JDeptID FROM TStock where JDeptID=" & SystemPara.iSelectDeptID & "and JID<>" & SystemPara.iStockID & ") as a", "*", sCondition)
                        objStock.Tables(0).TableName = "TStock"

                        PBindFlg(objStock)
                End Select
            Else
                Select Case iFunctionID
                    Case 30700, 30800
                        ' Adds the JFunctionID filter with " where" when there is no search
                        ' condition, or with " and " otherwise. Empty text gives " where
                        ' JFunctionID=30700"; text A gives " where (...) and   JFunctionID=30700".
                        objSupClientDS = oAccessOperateBasic.PSelectData("TSupClient", "*", sCondition & IIf(sCondition = "", " where", " and ") & "  JFunctionID=" & iFunctionID & "")
                        objSupClientDS.Tables(0).TableName = "TSupClient"
                        PBindFlg(objSupClientDS)
                    Case 1000
                        objUserDS = oAccessOperateBasic.PSelectData("tuser", " JID,JUserCode,JUserName", sCondition)
                        objUserDS.Tables(0).TableName = "tuser"
                        PBindFlg(objUserDS)
                    Case 2000
                        objUserDS = oAccessOperateBasic.PSelectData("TEmployee", "JID,JEmpCode,JEmpName", sCondition)
                        objUserDS.Tables(0).TableName = "temployee"
                        PBindFlg(objUserDS)
                    Case 3000
                        Dim objDeptDS As DataSet = PGetSecondDeptByMoveBill(SystemPara.iDeptID)
                        objSelectDept = objDeptDS.Clone
                        Dim objRows() As DataRow = objDeptDS.Tables(0).Select(sCondition)
                        objSelectDept.Merge(objRows)

                        objSelectDept.Tables(0).TableName = "TDepartment"
                        PBindFlg(objSelectDept)
                    Case 4000
                        objStock = oAccessOperateBasic.PSelectData("(select JID,JClassCode,JClassName,JDeptID FROM TStock where JDeptID=" & SystemPara.iSelectDeptID & "and JID<>" & SystemPara.iStockID & ") as a", "*", sCondition)
                        objStock.Tables(0).TableName = "TStock"

                        PBindFlg(objStock)
                End Select
            End If

        Finally
            Cursor.Current = Cursors.Default
        End Try
        ' Reached only when no query threw, since the Finally block does not catch.
        txtCode.Text = ""

    End Sub

    ''' <summary>
    ''' Row 0 is the grid's fixed header row and -1 means no row, so OK does nothing until a data
    ''' row is selected.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If flgInfo.Row <= 0 Then Exit Sub
        Select Case iFunctionID
            Case 30600
                ' The row is found in the dataset by the key shown in the grid, not by grid
                ' position, and the first match is taken; hidden key columns can still be read by
                ' name.
                objSelectRow = objGoodsDS.Tables(0).Select("JGoodsID=" & flgInfo.Item(flgInfo.Row, "JGoodsID").ToString)(0)
            Case 30700, 30800
                objSelectRow = objSupClientDS.Tables(0).Select("JID=" & flgInfo.Item(flgInfo.Row, "JID").ToString)(0)
            Case 1000
                objSelectRow = objUserDS.Tables(0).Select("JID=" & flgInfo.Item(flgInfo.Row, "JID").ToString)(0)
            Case 2000
                objSelectRow = objUserDS.Tables(0).Select("JID=" & flgInfo.Item(flgInfo.Row, "JID").ToString)(0)
            Case 3000
                objSelectRow = objSelectDept.Tables(0).Select("JID=" & flgInfo.Item(flgInfo.Row, "JID").ToString)(0)
                ' A department pick also sets SystemPara.iSelectDeptID, which the stock list's
                ' queries read, so a department chosen here changes which stocks list 4000 offers.
                SystemPara.iSelectDeptID = objSelectRow("JID")
            Case 4000
                objSelectRow = objStock.Tables(0).Select("JID=" & flgInfo.Item(flgInfo.Row, "JID").ToString)(0)
            Case 5000
                ' Every row in this list shares the same JGoodsID, so the unit row is found by
                ' adding JMultiUnitID, where 0 is the base unit.
                objSelectRow = objTGoods.Tables(0).Select("JGoodsID=" & flgInfo.Item(flgInfo.Row, "JGoodsID").ToString & " and JMultiUnitID=" & flgInfo.Item(flgInfo.Row, "JMultiUnitID").ToString)(0)
        End Select

        Me.Close()
    End Sub
    ''' <summary>
    ''' Clears the result so the caller can tell a cancel from a pick, then disposes the input panel
    ''' after closing.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        objSelectRow = Nothing
        Me.Close()

        InputPanel1.Dispose()
    End Sub

    ''' <summary>
    ''' Binds the grid to the dataset's first table, then for the current function captions and
    ''' left-aligns the few columns users need and hides all the others. Hidden columns stay bound,
    ''' so btnOK can still read JID, JGoodsID or JMultiUnitID.
    ''' </summary>
    Private Sub PBindFlg(ByVal objDS As DataSet)
        flgInfo.SetDataBinding(objDS, objDS.Tables(0).TableName)

        If iFunctionID = 30600 Then
            For Each objCol As C1.Win.C1FlexGrid.Column In flgInfo.Cols
                Select Case objCol.Name
                    Case "JGoodsCode"
                        objCol.Caption = "编码"
                        objCol.Width = 60
                        objCol.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        objCol.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        objCol.AllowEditing = False
                    Case "JGoodsName"
                        objCol.Caption = "品名"
                        objCol.Width = 60
                        objCol.AllowEditing = False
                        objCol.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        objCol.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    Case Else
                        objCol.Visible = False
                End Select
            Next
        ElseIf iFunctionID = 30700 OrElse iFunctionID = 30800 Then
            For Each objCol As C1.Win.C1FlexGrid.Column In flgInfo.Cols
                Select Case objCol.Name
                    Case "JSupClientCode"
                        objCol.Caption = "客户编码"
                        objCol.Width = 60
                        objCol.AllowEditing = False
                        objCol.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        objCol.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        objCol.AllowEditing = False
                    Case "JSupClientName"
                        objCol.Caption = "客户名称"
                        objCol.Width = 60
                        objCol.AllowEditing = False
                        objCol.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        objCol.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    Case "JClassName"
                        objCol.Caption = "所属分类"
                        objCol.Width = 60

                        objCol.AllowEditing = False
                        objCol.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        objCol.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    ' Select Case compares strings case-sensitively under VB's default Option
                    ' Compare Binary, so these lowercase cases match the jendamt and jcredamt
                    ' aliases in the online supplier query.
                    Case "jendamt"
                        objCol.Caption = "欠款余额"
                        objCol.Width = 60
                        objCol.AllowEditing = False
                        objCol.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        objCol.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    Case "jcredamt"
                        objCol.Caption = "信用额度"
                        objCol.Width = 60
                        objCol.AllowEditing = False
                        objCol.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        objCol.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

                    Case Else
                        objCol.Visible = False
                End Select
            Next
        ElseIf iFunctionID = 1000 Then
            For Each objCol As C1.Win.C1FlexGrid.Column In flgInfo.Cols
                Select Case objCol.Name
                    Case "JUserCode"
                        objCol.Caption = "用户编码"
                        objCol.Width = 60
                        objCol.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        objCol.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        objCol.AllowEditing = False
                    Case "JUserName"
                        objCol.Caption = "用户名称"
                        objCol.Width = 60
                        objCol.AllowEditing = False
                        objCol.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        objCol.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    Case Else
                        objCol.Visible = False
                End Select
            Next
        ElseIf iFunctionID = 2000 Then
            For Each objCol As C1.Win.C1FlexGrid.Column In flgInfo.Cols
                Select Case objCol.Name
                    Case "JEmpCode"
                        objCol.Caption = "用户编码"
                        objCol.Width = 60
                        objCol.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        objCol.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        objCol.AllowEditing = False
                    Case "JEmpName"
                        objCol.Caption = "用户名称"
                        objCol.Width = 60
                        objCol.AllowEditing = False
                        objCol.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        objCol.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    Case Else
                        objCol.Visible = False
                End Select
            Next
        ElseIf iFunctionID = 3000 Then
            For Each objCol As C1.Win.C1FlexGrid.Column In flgInfo.Cols
                Select Case objCol.Name
                    Case "JClassCode"
                        objCol.Caption = "机构编码"
                        objCol.Width = 60
                        objCol.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        objCol.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        objCol.AllowEditing = False
                    Case "JClassName"
                        objCol.Caption = "机构名称"
                        objCol.Width = 60
                        objCol.AllowEditing = False
                        objCol.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        objCol.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    Case Else
                        objCol.Visible = False
                End Select
            Next
        ElseIf iFunctionID = 4000 Then
            For Each objCol As C1.Win.C1FlexGrid.Column In flgInfo.Cols
                Select Case objCol.Name
                    Case "JClassCode"
                        objCol.Caption = "仓库编码"
                        objCol.Width = 60
                        objCol.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        objCol.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        objCol.AllowEditing = False
                    Case "JClassName"
                        objCol.Caption = "仓库名称"
                        objCol.Width = 60
                        objCol.AllowEditing = False
                        objCol.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        objCol.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    Case Else
                        objCol.Visible = False
                End Select
            Next
        ElseIf iFunctionID = 5000 Then
            For Each objCol As C1.Win.C1FlexGrid.Column In flgInfo.Cols
                Select Case objCol.Name
                    Case "JBarCode"
                        objCol.Caption = "条码"
                        objCol.Width = 100
                        objCol.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        objCol.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        objCol.AllowEditing = False
                    Case "JUnit"
                        objCol.Caption = "单位"
                        objCol.Width = 100
                        objCol.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        objCol.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        objCol.AllowEditing = False
                    Case Else
                        objCol.Visible = False
                End Select
            Next

        End If

    End Sub

    ''' <summary>
    ''' A double-click runs the same lookup and close as OK.
    ''' </summary>
    Private Sub flgInfo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles flgInfo.DoubleClick
        btnOK_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Enter confirms only when the grid has focus, so pressing Enter while typing in txtCode does
    ''' not pick a row.
    ''' </summary>
    Private Sub ChooseForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Me.flgInfo.Focused Then
                btnOK_Click(Nothing, Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Focusing the search box raises the soft keyboard; the EnabledChanged handler below then
    ''' shrinks the form panel.
    ''' </summary>
    Private Sub PInputPanelTrue(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.GotFocus

        InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' On PocketPC and Smartphone, pnlFrm is fitted to the area the soft keyboard leaves visible
    ''' when the keyboard is up, and to the full client height when it is down; other platforms are
    ''' left untouched.
    ''' </summary>
    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        Select Case PlatformDetector.GetPlatform.ToString
            Case "PocketPC", "Smartphone"
                '此处代码将在 PocketPC 或 SmartPhone 上执行
                If InputPanel1.Enabled Then
                    pnlFrm.Height = InputPanel1.VisibleDesktop.Height
                Else
                    pnlFrm.Height = Me.ClientSize.Height
                End If
            Case "WindowsCE"
            Case Else
                '其他平台
        End Select
    End Sub
    ''' <summary>
    ''' Returns no rows when no TDepartment row has JDeptType &gt; 0. The branch is chosen by
    ''' SystemPara.iDeptType, not by the type of the iDeptID argument. Type 1 returns the department
    ''' and its type-2 descendants. Type 2 returns the department named by its JIndieDeptID and that
    ''' department's type-2 descendants. Any other type returns only the department itself.
    ''' </summary>
    Protected Function PGetSecondDeptByMoveBill(ByVal iDeptID As Integer) As DataSet '获得二级部门
        Dim objDS As DataSet = Nothing
        Dim rows() As DataRow
        Dim objDeptDS As DataSet = Nothing
        Dim objIndieRows() As DataRow

        ' Only departments with JDeptType > 0 are loaded; online picks the columns the tree needs
        ' and offline takes all columns.
        objDeptDS = If(SystemPara.bOnline, objClientData.PSelectData("TDepartment", "JID,JClassCode,JClassName,JParentID,JDeptType,JIndieDeptID ", " where JDeptType > 0"), _
                       oAccessOperateBasic.PSelectData("TDepartment", "*", " where JDeptType > 0"))
        ' Returns Nothing when the query produced no table, and the empty result itself when it
        ' has no rows.
        If objDeptDS Is Nothing OrElse objDeptDS.Tables.Count = 0 Then
            Return objDS
        ElseIf objDeptDS.Tables(0).Rows.Count = 0 Then
            Return objDeptDS
        End If
        ' Fills the global SystemPara.iDeptType from the current department's row while it is
        ' still 0, so later calls reuse the looked-up type.
        If SystemPara.iDeptType = 0 AndAlso objDeptDS.Tables(0).Select("JID=" & SystemPara.iDeptID).Length > 0 Then
            SystemPara.iDeptType = objDeptDS.Tables(0).Select("JID=" & SystemPara.iDeptID)(0)("JDeptType")
        End If

        If Not objDeptDS Is Nothing Then
            ' Clone copies the schema only, so the result starts empty and gains rows through
            ' Merge.
            objDS = objDeptDS.Clone
            If objDeptDS.Tables(0).Rows.Count > 0 Then

                Select Case SystemPara.iDeptType
                    Case 1
                        '传入的部门是个部类的话，则传入本身
                        rows = objDeptDS.Tables(0).Select("JID=" & iDeptID)
                        If rows.Length > 0 Then
                            objDS.Merge(rows)
                            ' The tree search runs on a copy, and each child row found is merged
                            ' into objDS after the starting department.
                            PFindChileRows(objDeptDS.Copy, iDeptID, objDS)
                        End If
                    Case 2
                        '传入的部门是个部类的话，则传入父本身
                        rows = objDeptDS.Tables(0).Select("JID=" & iDeptID)
                        If rows.Length > 0 Then
                            ' A type-2 department is replaced by the department its JIndieDeptID
                            ' names, and that department's subtree is collected instead.
                            objIndieRows = objDeptDS.Tables(0).Select("JID=" & CStr(rows(0)("JIndieDeptID")))
                            If objIndieRows.Length > 0 Then
                                objDS.Merge(objIndieRows)
                                PFindChileRows(objDeptDS.Copy, objIndieRows(0)("JID"), objDS)
                            End If
                        End If
                    Case Else
                        rows = objDeptDS.Tables(0).Select("JID=" & iDeptID)
                        If rows.Length > 0 Then
                            objDS.Merge(rows)
                        End If
                End Select
            End If
        End If
        Return objDS
    End Function
    ''' <summary>
    ''' Depth-first walk: merges every type-2 row whose JParentID is myParentID into myRetDS, then
    ''' recurses into each of them. If department 10 has children 11 and 12 and 11 has child 13, the
    ''' merge order is 11, 12, 13. It ends only if the JParentID links form no cycle.
    ''' </summary>
    Private Sub PFindChileRows(ByVal myDS As DataSet, ByVal myParentID As Integer, ByRef myRetDS As DataSet)
        Dim rows() As DataRow
        Dim i As Integer
        rows = myDS.Tables(0).Select("JDeptType=2 and JParentID=" & myParentID)
        If rows.Length > 0 Then
            myRetDS.Merge(rows)
            For i = 0 To rows.Length - 1
                PFindChileRows(myDS, rows(i)("JID"), myRetDS)

            Next

        End If
    End Sub
End Class
