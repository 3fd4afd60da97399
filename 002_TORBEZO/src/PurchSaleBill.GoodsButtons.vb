' Handles the goods and header-field actions of the purchase/sale bill form: adding, removing and
' clearing goods lines, looking up the client and the handler from typed text, unlocking price
' editing, filling the class and stock combos, and a select-all toggle on the goods search list.
' Every lookup goes to objClientData when SystemPara.bOnline is set and to oAccessOperateBasic
' otherwise. A single match is taken directly, and several matches open ChooseForm. btnScan_Click
' searches goods into objGoodsDS and binds them to flgGoods; called with a null EventArgs, it
' reads txtJGoodsCode and adds a line to objGridDS or bumps an existing one. Removing lines also
' drops their colour/size rows in ProdCodeDS and renumbers the grid, and PSetQtyAmtLable refreshes
' the totals after each change.
Imports Serializes
Imports System.Data.SqlServerCe
Imports Lorberia

Partial Public Class PurchSaleBill
    Inherits System.Windows.Forms.Form

#Region "按钮事件"
    ''' <summary>
    ''' 增加货品
    ''' </summary>
    Private Sub btnAddGoods_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddGoods.Click
        ' Passing Nothing for both arguments puts btnScan_Click into its add mode: it searches by
        ' txtJGoodsCode, ignores the class combo, and puts a single match straight into the bill
        ' grid.
        btnScan_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' 删除货品
    ''' </summary>
    Private Sub btnDelGoods_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelGoods.Click
        ' Nothing happens unless the current grid row index is at least 1.
        If flgGrid.Row > 0 Then
            ' Integer division of the version ID gives 6 for any iVerID from 60 to 69, for example
            ' 63 / 10 = 6.3, and Int gives 6. Only those versions keep colour/size detail rows
            ' that must be removed along with the line.
            If Int(SystemPara.iVerID / 10) = 6 Then
                Dim iGoodsID As Integer = flgGrid(flgGrid.Row, "JGoodsID")
                Dim iOrderID As Integer = flgGrid(flgGrid.Row, "JOrderID")
                Dim iGridOrderID As Integer = flgGrid(flgGrid.Row, "JGridOrderID")
                ' Colour/size rows are tied to a line by JGridOrderID plus JGoodsID, so both are
                ' read before the grid row is removed.
                PDelColourSizeDetailDS("JGridOrderID=" & iGridOrderID & " and JGoodsID = " & iGoodsID)
            End If
            flgGrid.RemoveItem(flgGrid.Row)
            PSetQtyAmtLable()
            If Not ProdCodeDS Is Nothing Then
                ' The remaining lines are renumbered after the removal. The colour/size table is
                ' passed along when loaded, so the order IDs linking its rows stay matched to
                ' their lines.
                PReflashGridOrderID(objGridDS.Tables(0), ProdCodeDS.Tables(0))
            Else
                PReflashGridOrderID(objGridDS.Tables(0), Nothing)
            End If
        End If
    End Sub
    ''' <summary>
    ''' 删除颜色尺码明细
    ''' </summary>
    Public Sub PDelColourSizeDetailDS(ByVal sCon As String)
        Dim objCSRows() As DataRow '颜色尺码数据行
        ' For the listed function IDs and for 121899, the method does nothing and ProdCodeDS is
        ' left untouched. Every other function deletes the matching rows.
        Select Case iFunctionID
            Case 1402, 1404, 1405, 1406, 1403, 1407, 1307, 1218
            Case 121899
            Case Else
                If Not ProdCodeDS Is Nothing Then
                    ' sCon is a DataTable.Select filter expression, for example "JGridOrderID=3
                    ' and JGoodsID = 17", which picks that line's colour/size rows.
                    objCSRows = ProdCodeDS.Tables(0).Select(sCon)
                    PSetArrayRowToDel(objCSRows)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' 删除颜色尺码明细
    ''' </summary>
    Public Sub PSetArrayRowToDel(ByRef myRow() As DataRow)
        ' A null or empty array is a no-op.
        If Not myRow Is Nothing Then
            If myRow.Length > 0 Then
                For iii As Integer = 0 To myRow.Length - 1
                    ' Calling Delete on a row already in the Deleted state raises an exception, so
                    ' those rows are skipped. Delete marks loaded rows as Deleted, while rows
                    ' added since the last AcceptChanges are removed outright.
                    If myRow(iii).RowState <> DataRowState.Deleted Then
                        myRow(iii).Delete()
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' 客户
    ''' </summary>
    Private Sub idxJSupClientID_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles idxJSupClientID.GotFocus
        ' Remembers the text on entry so LostFocus can tell whether the user changed it. Without
        ' this, the lookup and possibly the chooser would run on every focus change.
        sIndexString = Trim(idxJSupClientID.Text)
    End Sub

    Private Sub idxJSupClientID_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles idxJSupClientID.LostFocus
        Dim sTmpCode As String
        Dim sSqlCode As String
        Dim objDS As DataSet '数据集
        Dim objDR As DataRow '数据行
        Dim sFunctionCon As String
        Dim fmChoose As ChooseForm
        sTmpCode = Trim(idxJSupClientID.Text)
        ' An empty box does nothing, so the previous JSupClientID in objRow is kept.
        If Len(sTmpCode) > 0 Then
            ' Unchanged text skips the lookup. A successful lookup writes the client name back
            ' into the box, so leaving the box untouched later does not search again.
            If sIndexString = sTmpCode Then
                Exit Sub
            End If
            '查找
            sFunctionCon = ""
            ' Functions 1101 and 1301 restrict the search to rows with JFunctionID 30800, and 1201
            ' and 1302 restrict it to 30700. Other functions search every row of the table.
            Select Case iFunctionID
                Case 1101, 1301 '1101零售，1301退货
                    sFunctionCon = " AND JFunctionID = 30800"
                Case 1201, 1302
                    sFunctionCon = " AND JFunctionID = 30700"
            End Select
            ' Doubling single quotes keeps a typed apostrophe inside the SQL string literal, for
            ' example ab'c becomes ab''c.
            sSqlCode = sTmpCode.Replace("'", "''")
            If SystemPara.bOnline Then
                ' Code and name match anywhere in the typed text, but the pinyin code must match
                ' exactly.
                objDS = objClientData.PSelectData(sSupTableName, "*", " where (JSupClientCode like '%" & sSqlCode & "%' or JSupClientName like '%" & sSqlCode & "%' or JPyCode='" & sSqlCode & "') " & sFunctionCon)
            Else
                objDS = oAccessOperateBasic.PSelectData("TSupClient", "*", " where (JSupClientCode like '%" & sSqlCode & "%' or JSupClientName like '%" & sSqlCode & "%' or JPyCode='" & sSqlCode & "') " & sFunctionCon)
            End If
            ' A null DataSet means the query failed. The user is told, and the bill's current
            ' client values stay as they were.
            If objDS Is Nothing Then
                MessageBox.Show("查找数据失败，请检查连接！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                Return
            End If
            ' The table is renamed to TSupClient before it is handed to ChooseForm.
            objDS.Tables(0).TableName = "TSupClient"
            objDR = Nothing
            ' Zero rows leave objDR as Nothing, so after the message the client fields are cleared
            ' below.
            If objDS.Tables(0).Rows.Count = 0 Then
                MessageBox.Show("找不到纪录！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
            ElseIf objDS.Tables(0).Rows.Count = 1 Then
                objDR = objDS.Tables(0).Rows(0)
            Else
                ' Several matches open a modal chooser, and its objSelectRow becomes the result.
                ' If the chooser yields Nothing, the fields are cleared just as when nothing
                ' matched.
                fmChoose = New ChooseForm
                fmChoose.iFunctionID = 30700
                fmChoose.objSupClientDS = objDS
                fmChoose.ShowDialog()
                objDR = fmChoose.objSelectRow
                fmChoose.Dispose()
            End If
            '赋值
            If objDR Is Nothing Then
                ' With no chosen row, the bill's client ID and iPriceType both go back to 0, and
                ' the box and labels are blanked.
                objRow("JSupClientID") = 0
                idxJSupClientID.Text = ""
                lblJSupClientClassID.Text = ""
                lblJSupClientEndAmt2.Text = ""
                lblJSupClientCredAmt2.Text = ""
                iPriceType = 0
            Else
                objRow("JSupClientID") = objDR("JID")
                iPriceType = objDR("JPriceType")
                idxJSupClientID.Text = objDR("JSupClientName").ToString
                lblJSupClientClassID.Text = objDR("JClassName").ToString
                ' Balance and credit amounts are shown using SystemPara.sAmtFormat.
                lblJSupClientEndAmt2.Text = Format(objDR("jendamt"), SystemPara.sAmtFormat)
                lblJSupClientCredAmt2.Text = Format(objDR("jcredamt"), SystemPara.sAmtFormat)
                ' The chosen name is also stored in SystemPara.sJSupClient, outside this form.
                SystemPara.sJSupClient = idxJSupClientID.Text.Trim
            End If
        End If
    End Sub
    ''' <summary>
    ''' 经手人
    ''' </summary>
    Private Sub idxJHandleID_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles idxJHandleID.GotFocus
        ' Stores the entry text so the handler's LostFocus can skip the lookup when nothing
        ' changed.
        sIndexString = Trim(idxJHandleID.Text)
    End Sub

    Private Sub idxJHandleID_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles idxJHandleID.LostFocus
        Dim sTmpCode As String
        Dim sSqlCode As String
        Dim objDS As DataSet '数据集
        Dim objDR As DataRow '数据行
        Dim fmChoose As ChooseForm
        sTmpCode = Trim(idxJHandleID.Text)
        ' An empty box keeps the previous JHandleID.
        If Len(sTmpCode) > 0 Then
            If sIndexString = sTmpCode Then
                Exit Sub
            End If
            '查找
            sSqlCode = sTmpCode.Replace("'", "''")
            If SystemPara.bOnline Then
                ' The online search is limited to employees of SystemPara.iDeptID through a
                ' derived table aliased a. The offline query has no department filter.
                objDS = objClientData.PSelectData("(select TEmployee.JID,JEmpCode,JEmpName from TEmployee where JDeptID=" & SystemPara.iDeptID & ") as a", "*", " where JEmpCode like '%" & sSqlCode & "%' or JEmpName like '%" & sSqlCode & "%'")
            Else
                objDS = oAccessOperateBasic.PSelectData("TEmployee", "JID,JEmpCode,JEmpName", " where JEmpCode like '%" & sSqlCode & "%' or JEmpName like '%" & sSqlCode & "%'")
            End If

            ' A failed query leaves JHandleID unchanged.
            If objDS Is Nothing Then
                MessageBox.Show("查找数据失败，请检查连接！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                Return
            End If
            objDS.Tables(0).TableName = "TEmployee"
            objDR = Nothing
            If objDS.Tables(0).Rows.Count = 0 Then
                MessageBox.Show("找不到纪录！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
            ElseIf objDS.Tables(0).Rows.Count = 1 Then
                objDR = objDS.Tables(0).Rows(0)
            Else
                fmChoose = New ChooseForm
                ' The chooser runs as function 2000 and receives the result through objUserDS
                ' rather than objSupClientDS.
                fmChoose.iFunctionID = 2000
                fmChoose.objUserDS = objDS
                fmChoose.ShowDialog()
                objDR = fmChoose.objSelectRow
                fmChoose.Dispose()
            End If
            '赋值
            If objDR Is Nothing Then
                ' No match, or no choice in the chooser, blanks the box and sets JHandleID to 0.
                idxJHandleID.Text = ""
                objRow("JHandleID") = 0
            Else
                idxJHandleID.Text = objDR("JEmpName").ToString
                objRow("JHandleID") = objDR("JID")
                SystemPara.sJHandle = idxJHandleID.Text.Trim
            End If
        End If
    End Sub
    ''' <summary>
    ''' 清空
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.Click
        ' Operation 35010 empties the table with Rows.Clear, which leaves no Deleted rows behind.
        ' Other operations call Delete on each row, so loaded rows stay in the table in the
        ' Deleted state.
        If iOperationID = 35010 Then
            objGridDS.Tables(0).Rows.Clear()
        Else
            Dim objGridRow As System.Data.DataRow
            ' The loop runs over the array from Select rather than over Rows, because deleting an
            ' added row removes it from Rows during the loop. Select() also skips rows that are
            ' already Deleted.
            For Each objGridRow In objGridDS.Tables(0).Select
                objGridRow.Delete()
            Next
        End If
        PSetQtyAmtLable()
    End Sub
    ''' <summary>
    ''' 修改单价
    ''' </summary>
    Private Sub btnChangePrice_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnChangePrice.Click
        ' Operators without the change-price right must pass the password form. bCP holds the
        ' result, and PChangePrice applies it to the grid.
        If Not SystemPara.bChangePrice Then
            Dim passcode As New PassWordFrom()
            passcode.ShowDialog()
            bCP = passcode.bPass
            passcode.Dispose()
            PChangePrice()
        Else
            ' Operators who already have the right see only this message, and the column's editing
            ' flag is not touched here.
            MessageBox.Show("当前操作员已经具有改单价的权限！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    Private Sub PChangePrice()
        ' JGridPrice is editable only while bCP is true, so a failed password turns editing off
        ' again.
        flgGrid.Cols("JGridPrice").AllowEditing = bCP
    End Sub

    Private Sub PCmbItemAdd()
        If SystemPara.bOnline Then
            ' The class list is the TBasicSort rows with JFunctionID 30600 plus a row 0 labelled
            ' 全部 ("all"). Ordering by JID puts that row first, and btnScan_Click treats value 0 as
            ' no class filter.
            oItemDS = objClientData.PRunCmd("Select JID,JClassName from TBasicSort where JFunctionID=30600 union all select 0,'全部' order by JID")
        Else
            ' Offline, the union and the ordering are carried in the condition argument, which is
            ' appended after the where clause.
            oItemDS = oAccessOperateBasic.PSelectData("TBasicSort", "JID,JClassName", " where JFunctionID=30600 union all select 0,'全部' order by JID")
        End If
        If Not oItemDS Is Nothing Then
            cmbType.DataSource = oItemDS.Tables(0)
            cmbType.DisplayMember = "JClassName"
            cmbType.ValueMember = "JID"
        End If
        Dim ds As DataSet
        If SystemPara.bOnline Then
            ds = objClientData.PRunCmd("SELECT JID,JClassName FROM TStock")
        Else
            ds = oAccessOperateBasic.PSelectData("TStock", "JID,JClassName", "")
        End If
        ' The stock combo is bound only when the query returned at least one table.
        If Not ds Is Nothing AndAlso ds.Tables.Count > 0 Then
            cmbStock.DataSource = ds.Tables(0)
            cmbStock.DisplayMember = "JClassName"
            cmbStock.ValueMember = "JID"
        End If
        ' Preselects the default stock from SystemPara.iStockID. This runs even when binding was
        ' skipped.
        cmbStock.SelectedValue = SystemPara.iStockID
    End Sub
    ''' <summary>
    ''' 条码查询
    ''' </summary>
    Private Sub btnScan_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnScan.Click
        Dim strCon As String  '货品条件
        Dim sCode As String  '条码
        Dim sSqlCode As String
        Dim arrRows() As DataRow
        Dim objGoodRow, objGridRow As DataRow
        ' JNoUse=0 is always part of the condition, so disabled goods never appear.
        strCon = " where JNoUse=0"
        sCode = txtCode.Text.Trim
        ' A null e means the call came from btnAddGoods, so the code is read from txtJGoodsCode
        ' instead of txtCode, and an empty code stops here.
        If e Is Nothing Then
            '查找货品
            sCode = Trim(txtJGoodsCode.Text)
            If Len(sCode) = 0 Then
                Exit Sub
            End If
        End If
        sSqlCode = sCode.Replace("'", "''")
        If SystemPara.bOnline Then
            ' For the scan button with a blank txtCode, no text filter is added, so the list shows
            ' every active good, narrowed only by class. Online, the pinyin code is also matched
            ' exactly.
            If Trim(txtCode.Text) <> "" OrElse e Is Nothing Then
                strCon = strCon & " and (TGoods.JGoodsCode like '%" & sSqlCode & "%' or TGoods.JGoodsName like '%" & sSqlCode & "%' or TGoods.JPyCode ='" & sSqlCode & "' or TGoods.JBarCode = '" & sSqlCode & "')"
            End If
            ' The class filter applies only to the scan button and only when a class other than 0
            ' is chosen. PGetGoodsClassID supplies the IN list.
            If CType(cmbType.SelectedValue, Integer) <> 0 AndAlso (Not e Is Nothing) Then
                strCon = strCon & " and TGoods.JClassID in (" & PGetGoodsClassID(cmbType.SelectedValue.ToString) & ")"
            End If
        Else
            If Trim(txtCode.Text) <> "" OrElse e Is Nothing Then
                strCon = strCon & " and (JGoodsCode like '%" & sSqlCode & "%' or JGoodsName like '%" & sSqlCode & "%' or JBarCode='" & sSqlCode & "')"
            End If
            If CType(cmbType.SelectedValue, Integer) <> 0 AndAlso (Not e Is Nothing) Then
                strCon = strCon & " and JClassID in (" & PGetGoodsClassID(cmbType.SelectedValue.ToString) & ")"
            End If
        End If

        Try
            Cursor.Current = Cursors.WaitCursor
            If SystemPara.bOnline Then
                ' The derived table unions two kinds of rows. Each extra unit in TMultiUnit gives
                ' one row, with JMultiUnitID set to that unit row's JID and its own barcode,
                ' prices and JTransRate. Each good also gives one base row, with JMultiUnitID 0
                ' and JTransRate 1. A leading JSelected=0 column backs the tick box used by
                ' select-all.
                objGoodsDS = objClientData.PSelectData("(SELECT JGoodsID=t.JID,t.JGoodsCode,t.JGoodsName,tu.JUnit,tu.JPointSalePrice, " & _
                    "t.JModel,tu.JBarCode,t.JPosIntegral,t.JPlace,t.JMemo, " & _
                    "tu.JSale3Price,tu.JWholesalePrice,tu.JRefCostPrice,t.JPyCode, " & _
                    "tu.JSale4Price,tu.JSale5Price,tu.JSale6Price,tu.JSale7Price,t.JMinInPrice,t.JClrPrice,t.JTaxRate,tu.JTransRate,t.JMaxInPrice, " & _
                    "t.JRetailDiscRate,t.JTaxPointSalePrice,t.JTaxWholesalePrice,t.JNoUse, " & _
                    "JMultiUnitID=tu.JID,t.JClassID  FROM TMultiUnit tu LEFT OUTER JOIN TGoods t ON t.JID=tu.JGoodsID " & _
                    "UNION ALL " & _
                    "SELECT JGoodsID=JID,JGoodsCode,JGoodsName,JUnit,JPointSalePrice,JModel, " & _
                    "JBarCode,JPosIntegral,JPlace,JMemo,JSale3Price,JWholesalePrice, " & _
                    "JRefCostPrice,JPyCode,JSale4Price,JSale5Price,JSale6Price,JSale7Price,JMinInPrice,JClrPrice,JTaxRate,JTransRate=1, " & _
                    "JMaxInPrice,JRetailDiscRate,JTaxPointSalePrice,JTaxWholesalePrice,JNoUse, " & _
                    "JMultiUnitID=0,JClassID FROM TGoods) TGoods", "JSelected=0,*", strCon & " ORDER BY JGoodsCode")
            Else
                ' The offline query has the same union shape with fewer columns.
                objGoodsDS = oAccessOperateBasic.PSelectData("(SELECT t.JID as JGoodsID,t.JGoodsCode,t.JGoodsName,tu.JUnit,tu.JPointSalePrice,t.JModel,tu.JBarCode,tu.JSale3Price,tu.JWholesalePrice,tu.JRefCostPrice,t.JPyCode,tu.JTransRate, " & _
                "tu.JSale4Price,tu.JSale5Price,tu.JSale6Price,tu.JSale7Price,t.JNoUse,tu.JID as JMultiUnitID,t.JMemo,t.JClassID  FROM TMultiUnit tu LEFT OUTER JOIN TGoods t ON t.JID=tu.JGoodsID " & _
                "UNION ALL " & _
                "SELECT JID as JGoodsID,JGoodsCode,JGoodsName,JUnit,JPointSalePrice,JModel,JBarCode,JSale3Price,JWholesalePrice,JRefCostPrice,JPyCode,1 as JTransRate, " & _
                "JSale4Price,JSale5Price,JSale6Price,JSale7Price,JNoUse,0 as JMultiUnitID,JMemo,JClassID  FROM TGoods) TGoods", _
                "0 as JSelected,*", strCon & " ORDER BY JGoodsCode")
            End If
            ' An empty result shows the message and exits. Finally still resets the cursor and
            ' clears both code boxes.
            If objGoodsDS Is Nothing OrElse objGoodsDS.Tables.Count = 0 OrElse objGoodsDS.Tables(0).Rows.Count = 0 Then
                MessageBox.Show("找不到该货品!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                Exit Sub
            Else
                objGoodsDS.Tables(0).TableName = "TGoods"
                flgGoods.DataBindings.Clear()
                flgGoods.SetDataBinding(objGoodsDS, "TGoods")
                PBindFlexGridByGoods()
            End If
            Cursor.Current = Cursors.Default
            flgGoods.Focus()
            ' Only the add path with exactly one match goes into the bill. The scan button only
            ' fills the goods list.
            If objGoodsDS.Tables(0).Rows.Count = 1 AndAlso e Is Nothing Then   '如果只有一行信息
                objGoodRow = objGoodsDS.Tables(0).Rows(0)
                ' Lines are matched on goods and unit together, so one good sold in two units
                ' gives two separate lines.
                arrRows = objGridDS.Tables(0).Select("JGoodsID=" & objGoodRow("JGoodsID") & "and JMultiUnitID=" & objGoodRow("JMultiUnitID"))
                If arrRows.Length > 0 Then
                    ' An existing line counts down by one on withdrawal bills and up by one
                    ' otherwise. Version 60 leaves the quantity unchanged.
                    If bWithDraw Then
                        If SystemPara.iVerID <> 60 Then
                            arrRows(0)("JGridQty") = arrRows(0)("JGridQty") - 1
                        End If
                    Else
                        If SystemPara.iVerID <> 60 Then
                            arrRows(0)("JGridQty") = arrRows(0)("JGridQty") + 1
                        End If
                    End If
                    ' The amount is recomputed from price and the new quantity. For example, price
                    ' 12.5 with quantity going from 2 to 3 gives 37.5, and the unit text becomes
                    ' "3" followed by the unit.
                    arrRows(0)("JGridAmt") = CDec(arrRows(0)("JGridPrice")) * CDec(arrRows(0)("JGridQty"))
                    arrRows(0)("JMultiUnitText") = arrRows(0)("JGridQty") & arrRows(0)("JUnit")
                Else
                    ' A new line is inserted and cleared, then every column whose name also exists
                    ' in the goods row is copied across.
                    objGridRow = SystemLoic.PInsertRows(objGridDS)
                    SystemLoic.PClearRows(objGridRow, 0)
                    objSystemLogic.PRowToRowBySameCol(objGoodRow, objGridRow, False)
                    ' The price comes from PGetClientPrice, and JOriginalPrice keeps a copy of it.
                    objGridRow("JGridPrice") = PGetClientPrice(objGoodRow)   '销售单价
                    objGridRow("JOriginalPrice") = objGridRow("JGridPrice")   '原始价格
                    ' The starting quantity is -1 on withdrawal bills and 1 otherwise, or 0 under
                    ' version 60.
                    If bWithDraw Then
                        If SystemPara.iVerID <> 60 Then
                            objGridRow("JGridQty") = -1
                        Else
                            objGridRow("JGridQty") = 0
                        End If
                    Else
                        If SystemPara.iVerID <> 60 Then
                            objGridRow("JGridQty") = 1
                        Else
                            objGridRow("JGridQty") = 0
                        End If
                    End If
                    objGridRow("JGridAmt") = CDec(objGridRow("JGridPrice")) * CDec(objGridRow("JGridQty"))
                    ' JTransRate and JMultiUnitID are copied explicitly so the line records which
                    ' unit was picked.
                    objGridRow("JTransRate") = objGoodRow("JTransRate")
                    objGridRow("JMultiUnitID") = objGoodRow("JMultiUnitID")
                    objGridRow("JMultiUnitText") = objGridRow("JGridQty") & objGoodRow("JUnit")
                    '添加JReceivingInform赋值
                    If objGridRow.Table.Columns.Contains("JReceivingInform") Then
                        If objGoodRow.Table.Columns.Contains("JMemo") Then
                            objGridRow("JReceivingInform") = objGoodRow("JMemo")
                        End If
                    End If
                    ' Numbered as btnAdd numbers its lines, so each line keeps its own colour/size rows.
                    If Not ProdCodeDS Is Nothing Then
                        PReflashGridOrderID(objGridDS.Tables(0), ProdCodeDS.Tables(0))
                    End If
                End If
                PSetQtyAmtLable()
                SetScrollPosition()
                txtJGoodsCode.Focus()
            ElseIf objGoodsDS.Tables(0).Rows.Count > 1 AndAlso e Is Nothing Then '如果有多行信息，指向资料分屏
                tbcBill.SelectedIndex = 2
            End If
        Catch ex As Exception
            ' Any exception is logged and reported to the user as goods not found.
            SystemLoic.PWriteErrorString(ex.ToString)
            MessageBox.Show("找不到该货品!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
            Exit Sub
        Finally
            Cursor.Current = Cursors.Default
            ' Both code boxes are always cleared, ready for the next entry.
            txtCode.Text = ""
            txtJGoodsCode.Text = ""
        End Try
    End Sub
    ''' <summary>
    ''' 全选
    ''' </summary>
    Private Sub btnSelAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelAll.Click
        Dim objRows() As DataRow
        Dim objR As DataRow
        ' Only rows not yet in the target state are flipped to bChkState. The state and button
        ' text switch only when the list has rows; a failed search leaves no list.
        If objGoodsDS Is Nothing Then Return
        objRows = objGoodsDS.Tables(0).Select("JSelected=" & IIf(bChkState = False, 1, 0))
        For Each objR In objRows
            objR("JSelected") = bChkState
        Next
        If objGoodsDS.Tables(0).Rows.Count > 0 Then
            bChkState = Not bChkState
            ' The label names what the next click will do. After rows have been unticked, it reads
            ' 全选 ("select all").
            btnSelAll.Text = IIf(bChkState, "全选", "全消")
        End If
    End Sub

#End Region

End Class
