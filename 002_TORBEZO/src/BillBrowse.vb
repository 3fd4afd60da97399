''' <summary>
''' Lets the user choose a bill type and filter bills by date range, bill code, counterparty,
''' handler, maker and check state, then lists the matches in a grid and opens, prints or deletes
''' the chosen bill. Each query goes through ClientData when SystemPara.bOnline is set and through
''' the local AccessOperateBasic or AccessOperateBill objects otherwise, with different tables and
''' column names in each mode. The lookup fields turn typed text or a ChooseForm pick into
''' ready-made SQL fragments in sCondition, and PAddOtherCondition joins these with the date,
''' department, code and state clauses when btnSeek runs. A successful search stores its rows in
''' objBillDS and its bill type in iBillFunctionID; PBindFlg rebinds the grid from them, and the
''' modify, print and delete handlers read the selected row's JID together with that stored type.
''' </summary>
Public Class BillBrowse
    ''' <summary>
    ''' Holds the trimmed text a lookup box had when it gained focus, so its LostFocus handler can
    ''' skip the database search when the text has not changed. All three lookup boxes share this
    ''' one field.
    ''' </summary>
    Dim sIndexString As String
    ''' <summary>
    ''' Six slots, indexes 0 to 5, of which only 1 to 3 are written here. Each holds a finished
    ''' fragment such as " and JSupClientID=12", or an empty string, and PInitControlValue empties
    ''' all six after each search.
    ''' </summary>
    Dim sCondition(5) As String '0:单据编号;1:客户;2:经办人;3:制单人

    Dim objClientData As ClientData = ClientData.Instance()
    ''' <summary>
    ''' Backing data for the grid. The first table is what PBindFlg binds to, and btnModify_Click
    ''' merges refreshed rows into it.
    ''' </summary>
    Dim objBillDS As DataSet
    Dim iFunctionID As Integer       '功能编号，确定是销售单据或是采购单据
    ''' <summary>
    ''' Changes only after a successful search. Modify, print and delete therefore keep using the
    ''' listed rows' type even if the combo box has since moved to another type.
    ''' </summary>
    Dim iBillFunctionID As Integer   '列表中单据的类型（最近一次查询时的功能编号）
    Dim oAccessOperateBasic As AccessOperateBasic = AccessOperateBasic.Instance()
    Dim oAccessOperateBill As AccessOperateBill = AccessOperateBill.Instance()

    ''' <summary>
    ''' The wait cursor is reset in Finally, so it is restored even if loading the bill types or the
    ''' first binding throws.
    ''' </summary>
    Private Sub BillBrowse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Cursor.Current = Cursors.WaitCursor
            Me.flgBill.Styles.Alternate.BackColor = System.Drawing.Color.FloralWhite   '设置交替背景色
            Me.flgBill.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
            Call PInitData()

            ' Called directly so the tab control is sized for the input panel's current state
            ' before the user gives any field focus.
            InputPanel1_EnabledChanged(Nothing, Nothing)
        Finally
            Cursor.Current = Cursors.Default
        End Try


    End Sub

    ''' <summary>
    ''' Fills the bill-type combo, then seeds objBillDS and binds the grid. The order matters: the
    ''' explicit combo handler call sets iFunctionID, which the Select Case below reads. The online
    ''' and offline lists hold the same seven JIDs in a different order, so the first entry, and
    ''' with it the default type, differs by mode.
    ''' </summary>
    Private Sub PInitData()
        Dim ds As DataSet

        ' The first state entry adds no check-state filter in PAddOtherCondition.
        Me.cmbBillState.SelectedIndex = 0

        If SystemPara.bOnline Then   '联网
            ds = objClientData.PSelectData("TBillInfo", "JID,JName", " WHERE JID in (1201,1301,1302,1205,1101,1102,1202)")
            ' Deleting runs only against the local database, so the delete button is shown only in
            ' offline mode.
            Me.btnDelBill.Visible = False
        Else
            ds = oAccessOperateBasic.PSelectData("TBillInfo", "JID,JName", " WHERE JID in (1101,1201,1301,1302,1205,1102,1202)")
            Me.btnDelBill.Visible = True
        End If

        If Not ds Is Nothing Then
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Me.cmbJBillType.DataSource = ds.Tables(0)
                    Me.cmbJBillType.DisplayMember = "JName"
                    Me.cmbJBillType.ValueMember = "JID"
                    ' Called explicitly so iFunctionID and the panel layout match the first combo
                    ' entry before the seed query below picks its table.
                    Call cmbJBillType_SelectedIndexChanged(Nothing, Nothing)
                End If
            End If
        End If

        Select Case iFunctionID
            Case 1101, 1201, 1205, 1102, 1202
                If SystemPara.bOnline Then
                    ' Seeds objBillDS with a fixed JID filter so PBindFlg has a table and columns
                    ' to bind before the first search. The print button's visibility set here
                    ' overrides the True set by the combo handler call above.
                    objBillDS = objClientData.PSelectData("VStockIOBillBrow", "JID,JBillDate,JBillCode,JBillAmt,JSupClientName,JInputrName,JUseState", " where JID=-66")
                    Me.btnPrint.Visible = True
                Else
                    objBillDS = oAccessOperateBill.PSelectData("TStockIOBill", "JID,JBillDate,JCustomBillCode,JBillAmt", " where JID=-66")
                    Me.btnPrint.Visible = False
                End If
            Case 1301, 1302
                If SystemPara.bOnline Then
                    objBillDS = objClientData.PSelectData("VOrderBillBrow", " JID,JBillDate,JBillCode,JBillAmt,JSupClientName,JInputrName ,JChkrID,JUseState,JEmpName", " where JID=-66")
                Else
                    objBillDS = oAccessOperateBill.PSelectData("TOrderBill", "JID,JBillDate,JCustomBillCode,JBillAmt", " where JID=-66")
                End If


        End Select
        ' Without a matching bill type above, objBillDS keeps whatever it held before this call.
        Call PBindFlg()

    End Sub

    Private Sub BillBrowse_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

    End Sub

    ''' <summary>
    ''' Sets sCondition(1) and the visible name from a picked row. PAddOtherCondition applies
    ''' sCondition(1) only while idxJSupClientID is non-empty.
    ''' </summary>
    Private Sub btnJSupClientID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJSupClientID.Click
        Dim frmChoose As New ChooseForm
        Dim objRow As DataRow
        Select Case iFunctionID
            Case 1201, 1302        '客户
                ' Picks which list ChooseForm shows. Types outside these two groups leave
                ' frmChoose.iFunctionID at the form's own default.
                frmChoose.iFunctionID = 30700
            Case 1101, 1301        '供应商
                frmChoose.iFunctionID = 30800
        End Select

        frmChoose.ShowDialog()

        If Not frmChoose.objSelectRow Is Nothing Then
            objRow = frmChoose.objSelectRow
            sCondition(1) = " and JSupClientID=" + (objRow("JID")).ToString
            Me.idxJSupClientID.Text = (objRow("JSupClientName")).ToString
        End If
        frmChoose.Dispose()
    End Sub

    Private Sub idxJSupClientID_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        sIndexString = Trim(Me.idxJSupClientID.Text)
    End Sub

    ''' <summary>
    ''' Resolves free text into a single counterparty when the box loses focus. It searches code or
    ''' name containing the text; zero matches shows a message, one match is taken directly, and
    ''' several open ChooseForm with the result set. Whatever is found, or nothing, then sets both
    ''' the box text and sCondition(1), so the two stay in step.
    ''' </summary>
    Private Sub idxJSupClientID_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles idxJSupClientID.LostFocus
        Dim ds As DataSet
        Dim frmChoose As ChooseForm
        Dim objRow As DataRow
        Dim sClientName As String
        Dim iSupFunctionID As Integer

        sClientName = Trim(Me.idxJSupClientID.Text)
        If Len(sClientName) > 0 Then
            ' Skipping unchanged text avoids a second search and popup when the box just shows a
            ' name that was already resolved.
            If sIndexString <> sClientName Then
                Select Case iFunctionID
                    Case 1201, 1302        '客户
                        iSupFunctionID = 30700
                    Case 1101, 1301        '供应商
                        iSupFunctionID = 30800
                End Select
                ' Doubles single quotes so the text stays inside the SQL string literal; for
                ' example A'B becomes A''B.
                Dim sSqlText As String = sClientName.Replace("'", "''")
                If SystemPara.bOnline Then
                    ' The online query restricts to counterparties linked to the current
                    ' department through TSupplyDept, while the offline one below filters
                    ' TSupClient's own JDeptID. Both exclude rows with JNoUse other than 0.
                    ds = objClientData.PSelectData("TSupClient", "JID,JSupClientCode,JSupClientName", " where (JSupClientCode like '%" & sSqlText & "%' or JSupClientName like '%" & sSqlText & "%') and JID IN (SELECT JSupplyID  FROM TSupplyDept WHERE JDeptID=" & SystemPara.iDeptID & ") and JFunctionID=" & iSupFunctionID & " and JNoUse =0")
                Else
                    ds = oAccessOperateBasic.PSelectData("TSupClient", "JID,JSupClientCode,JSupClientName", " where (JSupClientCode like '%" & sSqlText & "%' or JSupClientName like '%" & sSqlText & "%') and JDeptID=" & SystemPara.iDeptID & " and JFunctionID=" & iSupFunctionID & " and JNoUse =0")
                End If
                objRow = Nothing
                If ds.Tables(0).Rows.Count = 0 Then
                    MessageBox.Show("找不到纪录！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                ElseIf ds.Tables(0).Rows.Count = 1 Then
                    objRow = ds.Tables(0).Rows(0)
                Else
                    '弹出选择窗口
                    frmChoose = New ChooseForm
                    frmChoose.iFunctionID = iSupFunctionID
                    frmChoose.objSupClientDS = ds
                    frmChoose.ShowDialog()
                    objRow = frmChoose.objSelectRow
                    frmChoose.Dispose()

                End If
                ' No match or a cancelled choice clears both the box and the condition, so a stale
                ' ID cannot remain behind an empty box.
                If objRow Is Nothing Then
                    sCondition(1) = ""
                    Me.idxJSupClientID.Text = ""
                Else
                    sCondition(1) = " and JSupClientID=" + (objRow("JID")).ToString
                    Me.idxJSupClientID.Text = (objRow("JSupClientName")).ToString
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' The handler ID 2000 selects the employee list in ChooseForm. The row's JEmpName is shown and
    ''' its JID becomes the JHandleID condition.
    ''' </summary>
    Private Sub btnJHandleID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJHandleID.Click
        Dim frmChoose As New ChooseForm
        Dim objRow As DataRow
        frmChoose.iFunctionID = 2000       '经办人

        frmChoose.ShowDialog()

        If Not frmChoose.objSelectRow Is Nothing Then
            objRow = frmChoose.objSelectRow
            sCondition(2) = " and JHandleID=" + (objRow("JID")).ToString
            Me.idxJHandleID.Text = (objRow("JEmpName")).ToString
        End If
        frmChoose.Dispose()
    End Sub

    Private Sub idxJHandleID_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        sIndexString = Trim(Me.idxJHandleID.Text)
    End Sub

    ''' <summary>
    ''' Works like the counterparty lookup but searches TEmployee by code or name within the current
    ''' department. Its result writes idxJHandleID and sCondition(2) together.
    ''' </summary>
    Private Sub idxJHandleID_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles idxJHandleID.LostFocus
        Dim ds As DataSet
        Dim frmChoose As ChooseForm
        Dim objRow As DataRow
        Dim sEmpName As String
        sEmpName = Trim(Me.idxJHandleID.Text)
        If Len(sEmpName) > 0 Then
            If sIndexString <> sEmpName Then
                '重新过滤
                Dim sSqlText As String = sEmpName.Replace("'", "''")
                If SystemPara.bOnline Then
                    ds = objClientData.PSelectData("TEmployee", "*", " where (JEmpCode like '%" & sSqlText & "%' or JEmpName like '%" & sSqlText & "%') and JDeptID=" & SystemPara.iDeptID & "")
                Else
                    ds = oAccessOperateBasic.PSelectData("TEmployee", "*", " where (JEmpCode like '%" & sSqlText & "%' or JEmpName like '%" & sSqlText & "%') and JDeptID=" & SystemPara.iDeptID & "")
                End If

                objRow = Nothing
                If ds.Tables(0).Rows.Count = 0 Then
                    MessageBox.Show("找不到纪录！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                ElseIf ds.Tables(0).Rows.Count = 1 Then
                    objRow = ds.Tables(0).Rows(0)
                Else
                    '弹出选择窗口
                    frmChoose = New ChooseForm
                    frmChoose.iFunctionID = 2000
                    frmChoose.objUserDS = ds
                    frmChoose.ShowDialog()
                    objRow = frmChoose.objSelectRow
                    frmChoose.Dispose()
                End If

                If objRow Is Nothing Then
                    Me.idxJHandleID.Text = ""
                    sCondition(2) = ""
                Else
                    Me.idxJHandleID.Text = (objRow("JEmpName")).ToString
                    sCondition(2) = " and JHandleID=" + (objRow("JID")).ToString
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The handler ID 1000 selects the user list in ChooseForm. The row's JUserName is shown and
    ''' its JID becomes the JInputrID condition.
    ''' </summary>
    Private Sub btnJInputID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJInputID.Click
        Dim frmChoose As New ChooseForm
        Dim objRow As DataRow
        frmChoose.iFunctionID = 1000       '制单人

        frmChoose.ShowDialog()

        If Not frmChoose.objSelectRow Is Nothing Then
            objRow = frmChoose.objSelectRow
            sCondition(3) = " and JInputrID=" + (objRow("JID")).ToString
            Me.idxJInputID.Text = (objRow("JUserName")).ToString
        End If
        frmChoose.Dispose()
    End Sub

    Private Sub idxJInputID_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        sIndexString = Trim(Me.idxJInputID.Text)
    End Sub

    ''' <summary>
    ''' Works like the other lookups but against users, and writes idxJInputID and sCondition(3)
    ''' together.
    ''' </summary>
    Private Sub idxJInputID_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles idxJInputID.LostFocus
        Dim ds As DataSet
        Dim frmChoose As ChooseForm
        Dim objRow As DataRow
        Dim sUserName As String
        sUserName = Trim(Me.idxJInputID.Text)
        If Len(sUserName) > 0 Then
            If sIndexString <> sUserName Then  '若不相等（表示用户输入了内容）才重新过滤
                Dim sSqlText As String = sUserName.Replace("'", "''")
                If SystemPara.bOnline Then
                    ' Online, users are joined to TUserDeptFunc and limited to the current
                    ' department inside a derived table aliased "a". The table is then renamed
                    ' TUser, presumably to match the offline result's name.
                    ds = objClientData.PSelectData("(select tuser.JID,JUserCode,JUserName from tuser left outer join TUserDeptFunc on TUserDeptFunc.JUserID=tuser.JID where JDeptID=" & SystemPara.iDeptID & ") as a", "*", " where JUserCode like '%" & sSqlText & "%' or JUserName like '%" & sSqlText & "%'")
                    ds.Tables(0).TableName = "TUser"
                Else
                    ' Offline, users are matched by code or name only, with no department filter.
                    ds = oAccessOperateBasic.PSelectData("TUser", "JID,JUserCode,JUserName", " where JUserCode like '%" & sSqlText & "%' or JUserName like '%" & sSqlText & "%'")
                End If

                objRow = Nothing
                If ds.Tables(0).Rows.Count = 0 Then
                    MessageBox.Show("找不到纪录！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                ElseIf ds.Tables(0).Rows.Count = 1 Then
                    objRow = ds.Tables(0).Rows(0)
                Else
                    frmChoose = New ChooseForm
                    frmChoose.iFunctionID = 1000
                    frmChoose.objUserDS = ds
                    frmChoose.ShowDialog()
                    objRow = frmChoose.objSelectRow
                    frmChoose.Dispose()

                End If
                If objRow Is Nothing Then
                    Me.idxJInputID.Text = ""
                    sCondition(3) = ""
                Else
                    Me.idxJInputID.Text = (objRow("JUserName")).ToString
                    sCondition(3) = " and JInputrID=" + (objRow("JID")).ToString
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the search: it validates the dates, builds the WHERE text, chooses the view or table
    ''' and columns for the mode and bill type, queries, and rebinds the grid. After the Try block
    ''' it switches to the result tab and clears all criteria.
    ''' </summary>
    Private Sub btnSeek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSeek.Click
        Dim sSqlTableName As String
        Dim sSqlFieldName As String
        Dim oDS As DataSet
        ' Compares only the date parts, so equal days with different times pass.
        If Me.dtpBegin.Value.Date > Me.dtpEnd.Value.Date Then
            MessageBox.Show("起始日期不能大于结束日期！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
            Return
        End If

        ' Built before the query so it reads the current criteria controls; PInitControlValue
        ' clears them only after the search.
        Dim sSqlCmd As String = PAddOtherCondition()

        If SystemPara.bOnline Then
            Select Case iFunctionID
                Case 1101, 1201, 1205, 1102, 1202
                    sSqlTableName = "VStockIOBillBrow"
                    ' The online column lists include JChkrID and JPayCollID, which PBindFlg
                    ' hides. btnModify_Click still reads JPayCollID by name from the selected row.
                    sSqlFieldName = "JID,JBillDate,JBillCode,JBillAmt,JSupClientName,JInputrName ,JChkrID,JPayCollID,JUseState,JEmpName"
                Case 1301, 1302
                    sSqlTableName = "VOrderBillBrow"
                    sSqlFieldName = "JID,JBillDate,JBillCode,JBillAmt,JSupClientName,JInputrName ,JChkrID,JUseState,JEmpName"

            End Select
        Else
            Select Case iFunctionID
                Case 1101, 1201, 1205, 1102, 1202
                    sSqlTableName = "TStockIOBill"
                    sSqlFieldName = "JID,JBillDate,JCustomBillCode,JBillAmt"
                Case 1301, 1302
                    sSqlTableName = "TOrderBill"
                    sSqlFieldName = "JID,JBillDate,JCustomBillCode,JBillAmt"

            End Select
        End If

        Try
            Cursor.Current = Cursors.WaitCursor
            If SystemPara.bOnline Then
                oDS = objClientData.PSelectData(sSqlTableName, sSqlFieldName, sSqlCmd)          '过滤数据
            Else
                oDS = oAccessOperateBill.PSelectData(sSqlTableName, sSqlFieldName, sSqlCmd)          '过滤数据
            End If


            ' A failed query is shown, and the list, its bill type, the tab and the criteria stay
            ' as they were.
            If oDS Is Nothing Then MessageBox.Show("查找数据失败，请检查连接！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1) : Return
            ' The rows and their bill type are stored together, so the later handlers always pair
            ' a JID with the type it was searched under.
            objBillDS = oDS : iBillFunctionID = iFunctionID
            Call PBindFlg()
        Catch ex As Exception

        Finally
            ' The Finally also runs on the early Return above, so the cursor is restored when the
            ' query fails.
            Cursor.Current = Cursors.Default
        End Try
        Me.tbcBillBrowse.SelectedIndex = 1
        Call PInitControlValue()
    End Sub

    ''' <summary>
    ''' Joins all six sCondition entries in index order; empty slots add nothing. For example, with
    ''' only slots 1 and 3 set, the result is " and JSupClientID=5 and JInputrID=9".
    ''' </summary>
    Private Function PGetCondition() As String
        Dim sPart As String
        Dim sResult As String = ""
        For Each sPart In sCondition            '组合过滤条件
            sResult += sPart
        Next
        Return sResult
    End Function

    ''' <summary>
    ''' Starts from " where 1=1 and JMobile&gt;0" so every later clause can begin with " and". The
    ''' start date is padded to 00:00:00 and the end date to 23:59:59, so both whole days are
    ''' included.
    ''' </summary>
    Private Function PAddOtherCondition() As String
        Dim sSqlCmd As String = " where 1=1 and JMobile>0"
        '添加单据时间条件
        If SystemPara.bOnline Then
            ' The text ends with spaces, which separate it from the "and JDeptID" clause appended
            ' below without a leading space.
            sSqlCmd += " and  JBillType=" + iFunctionID.ToString + " and JBillDate >= '" + Format(dtpBegin.Value, "yyyy-MM-dd 00:00:00") + "'  and  JBillDate <='" + Format(dtpEnd.Value, "yyyy-MM-dd 23:59:59") + "' and juseid>=0  "
        Else
            sSqlCmd += " and  JBillType=" + iFunctionID.ToString + " and JBillDate >= '" + Format(dtpBegin.Value, "yyyy-MM-dd 00:00:00") + "'  and  JBillDate <='" + Format(dtpEnd.Value, "yyyy-MM-dd 23:59:59") + "' and juseid>=0  "
        End If

        Select Case iFunctionID
            Case 1201, 1205, 1101, 1202, 1102, 1301, 1302
                ' Every listed bill type is limited to the current department and stock from
                ' SystemPara.
                sSqlCmd = sSqlCmd + "and JDeptID=" + SystemPara.iDeptID.ToString + " and JStockID=" + SystemPara.iStockID.ToString + ""      '部门判断
        End Select
        If Len(Trim(txtJBillCode.Text)) > 0 Then
            ' Only a leading wildcard is added, so typed "0012" matches codes ending in 0012. The
            ' column is JBillCode online and JCustomBillCode offline, matching the tables chosen
            ' in btnSeek_Click.
            sSqlCmd += " and " + If(SystemPara.bOnline, "JBillCode", "JCustomBillCode") + " like '%" + Trim(txtJBillCode.Text).Replace("'", "''") + "'"     '单据编号判断
        End If
        ' Each lookup condition is applied only while its box shows text. Hiding the counterparty
        ' panel, which clears the box, therefore also drops sCondition(1).
        If Me.idxJSupClientID.Text.Trim <> "" Then
            sSqlCmd += sCondition(1)   '客户或是供应商判断
        End If
        If Me.idxJHandleID.Text.Trim <> "" Then
            sSqlCmd += sCondition(2)   '经办人
        End If
        If Me.idxJInputID.Text.Trim <> "" Then
            sSqlCmd += sCondition(3)   '制单人
        End If
        ' Index 1 keeps checked bills (JChkrID>0) and index 2 unchecked ones (JChkrID=0); any
        ' other index adds no state clause.
        Select Case cmbBillState.SelectedIndex
            Case 0
                sSqlCmd += " and JUseID>=0 "   '全部 
            Case 1
                sSqlCmd += " and JChkrID>0 and JUseID>=0 "    '已审核单据 
            Case 2
                sSqlCmd += " and JChkrID=0 and JUseID>=0 "   '未审核单据 
        End Select
        Return sSqlCmd

    End Function

    ''' <summary>
    ''' Resets every criterion after a search, so each search starts from empty bill code, lookup
    ''' boxes and condition fragments. The dates and the state combo are kept.
    ''' </summary>
    Private Sub PInitControlValue()
        Dim i As Integer
        Me.txtJBillCode.Text = ""
        Me.idxJSupClientID.Text = ""
        Me.idxJHandleID.Text = ""
        Me.idxJInputID.Text = ""
        For i = 0 To sCondition.Length - 1
            sCondition(i) = ""
        Next

    End Sub


    ''' <summary>
    ''' Rebinds the grid to the first table of objBillDS and styles only the known columns. Every
    ''' other column, such as JID, JChkrID and JPayCollID, is hidden but stays in the data, where
    ''' the handlers read it by name.
    ''' </summary>
    Private Sub PBindFlg()
        ' Clearing the bindings first keeps a rebind after a search or merge from stacking a
        ' second binding.
        Me.flgBill.DataBindings.Clear()
        Me.flgBill.SetDataBinding(objBillDS, objBillDS.Tables(0).TableName)
        For Each col As C1.Win.C1FlexGrid.Column In Me.flgBill.Cols
            Select Case col.Name
                Case "JBillDate"
                    col.Caption = "日期"
                    col.Width = 70
                    col.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    col.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    col.Format = "yyyy-MM-dd"
                Case "JBillCode"
                    col.Caption = "单据编号"
                    col.Width = 115
                    col.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    col.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                Case "JBillAmt"
                    col.Caption = "单据金额"
                    col.Width = 60
                    col.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    col.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    col.Format = SystemPara.sAmtFormat
                Case "JSupClientName"
                    col.Caption = "客户名称"
                    col.Width = 70
                    col.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    col.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                Case "JInputrName"
                    col.Caption = "制单人"
                    col.Width = 50
                    col.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    col.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                Case "JUseState"
                    col.Caption = "单据状态"
                    col.Width = 60
                    col.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    col.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                Case "JEmpName"
                    col.Caption = "经办人"
                    col.Width = 50
                    col.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    col.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                ' Offline tables have JCustomBillCode in place of JBillCode, so it gets the same
                ' caption and width.
                Case "JCustomBillCode"        '断网模式下的单据编号列
                    col.Caption = "单据编号"
                    col.Width = 115
                    col.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    col.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                Case Else
                    col.Visible = False
            End Select
        Next
        flgBill.AutoResize = True
    End Sub

    ''' <summary>
    ''' Opens the selected bill in PurchSaleBill for editing. If the form reports a change, it
    ''' refetches that single bill and merges it into objBillDS by JID, so the row is updated in
    ''' place rather than the whole search being rerun.
    ''' </summary>
    Private Sub btnModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModify.Click
        Dim sSqlTableName As String
        Dim sSqlFieldName As String
        ' Row 0 is the grid's header row, so only data rows, from 1 upward, can be opened.
        If flgBill.Row > 0 Then
            Dim frmBill As New PurchSaleBill
            '设置流程条件，单据类型
            frmBill.iFunctionID = iBillFunctionID
            frmBill.iOperationID = 35020        '浏览的编辑状态
            frmBill.iJBillID = CInt(flgBill(flgBill.Row, "JID")) '根据行号返回主键值
            If SystemPara.bOnline AndAlso frmBill.iFunctionID = 1201 Then '联网 重设有没收款单绑定（销售） 
                ' Online sales bills pass whether the listed row has a linked collection
                ' (JPayCollID greater than 0), so the edit form knows about the binding.
                frmBill.bHasPay = CBool(IIf(CInt(flgBill(flgBill.Row, "JPayCollID")) > 0, True, False))
            End If
            frmBill.ShowDialog()
            If frmBill.bModify Then '更新列表
                Dim oDS As DataSet
                If SystemPara.bOnline Then
                    Select Case iBillFunctionID
                        Case 1101, 1201, 1205, 1102, 1202
                            sSqlTableName = "VStockIOBillBrow"
                            ' The refresh column list omits JSupClientName and JEmpName; on merge
                            ' those columns keep their previous values in the listed row.
                            sSqlFieldName = "JID,JBillDate,JBillCode,JBillAmt,JInputrName,JChkrID,JPayCollID,JUseState"
                        Case 1301, 1302
                            sSqlTableName = "VOrderBillBrow"
                            sSqlFieldName = "JID,JBillDate,JBillCode,JBillAmt,JInputrName,JChkrID,JUseState"
                    End Select
                    oDS = objClientData.PSelectData(sSqlTableName, sSqlFieldName, " where JID=" & frmBill.iJBillID.ToString)

                Else
                    Select Case iBillFunctionID
                        Case 1101, 1201, 1205, 1102, 1202
                            sSqlTableName = "TStockIOBill"
                            sSqlFieldName = "JID,JBillDate,JCustomBillCode,JBillAmt"
                        Case 1301, 1302
                            sSqlTableName = "TOrderBill"
                            sSqlFieldName = "JID,JBillDate,JCustomBillCode,JBillAmt"
                    End Select
                    oDS = oAccessOperateBill.PSelectData(sSqlTableName, sSqlFieldName, " where JID=" & frmBill.iJBillID.ToString)
                End If
                ' Both tables get JID as their primary key just for the merge, so the refetched
                ' row replaces the matching row instead of being appended as a duplicate.
                ' preserveChanges False lets the new values overwrite the old.
                oDS.Tables(0).PrimaryKey = New DataColumn() {oDS.Tables(0).Columns("JID")}
                objBillDS.Tables(0).PrimaryKey = New DataColumn() {objBillDS.Tables(0).Columns("JID")}
                objBillDS.Merge(oDS, False, MissingSchemaAction.AddWithKey)
                ' The key is removed again, leaving objBillDS as the search produced it.
                objBillDS.Tables(0).PrimaryKey = Nothing
                PBindFlg()
            End If
        Else
            MessageBox.Show("请选择单据！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    ''' <summary>
    ''' The Yes/No prompt defaults to No, so pressing Enter does not close the form.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If MessageBox.Show("是否退出?", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            Me.Close()

            Me.InputPanel1.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Works only online with a data row selected. When SystemPara.iPrint is 3 and iPrintStyle is
    ''' 1, it uses ClientData's Excel print by bill ID and listed type; otherwise it loads header
    ''' and line data and sends them to ticket printing. Offline it only shows a message.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim oDSBill As DataSet
        Dim oDSGrid As DataSet

        If SystemPara.bOnline AndAlso flgBill.Row > 0 Then
            If SystemPara.iPrint = 3 And SystemPara.iPrintStyle = 1 Then
                objClientData.PExcelPrint(CInt(flgBill(flgBill.Row, "JID")), iBillFunctionID)
            Else
                ' Besides filling both datasets, PGetBrowBill also sets SystemPara.sJSupClient and
                ' sJHandle, which the ticket print can then use.
                PGetBrowBill(CInt(flgBill(flgBill.Row, "JID")), oDSBill, oDSGrid)
                objClientData.PTicketPrint(oDSBill, oDSGrid)
            End If

        ElseIf Not SystemPara.bOnline AndAlso flgBill.Row > 0 Then
            MsgBox("断网模式无法打印！")
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking a row is the same as pressing the modify button.
    ''' </summary>
    Private Sub flgBill_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles flgBill.DoubleClick
        btnModify_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Enter on the result tab with the grid focused opens the selected bill. Anywhere else it
    ''' moves focus to the next tab-stop control in the current tab page, wrapping from the last
    ''' control back to the first.
    ''' </summary>
    Private Sub BillBrowse_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Me.tbcBillBrowse.SelectedIndex = 1 Then
                If flgBill.Focused Then '当焦点在单据表格上 回车显示单据
                    Call btnModify_Click(Nothing, Nothing)
                    Return
                End If
            End If
            Me.tbcBillBrowse.TabPages(Me.tbcBillBrowse.SelectedIndex).SelectNextControl(Me.ActiveControl, True, True, True, True)
        End If
    End Sub

    Private Sub btnMinWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Visible = False
    End Sub


    ''' <summary>
    ''' Reads the selected JID into iFunctionID and adjusts the criteria panels. If the conversion
    ''' throws, the empty Catch leaves iFunctionID and the panels as they were.
    ''' </summary>
    Private Sub cmbJBillType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbJBillType.SelectedIndexChanged
        Try
            ' The combo's ValueMember is JID, so SelectedValue is the bill type ID from TBillInfo.
            iFunctionID = CInt(cmbJBillType.SelectedValue)
            Select Case iFunctionID
                Case 1201
                    '销售单
                    lblJSupClientID.Text = "客户："
                    pnlJSupClientID.Visible = True
                    pnlJHandleID.Visible = True
                    pnlJInputID.Visible = True
                    ' Every case sets btnPrint visible, in offline mode too. The mode-specific
                    ' setting made in PInitData therefore lasts only until the type changes;
                    ' offline, a click only shows the message in btnPrint_Click.
                    btnPrint.Visible = True                        '联网可打印
                Case 1205
                    '零售单
                    pnlJSupClientID.Visible = False : idxJSupClientID.Text = ""
                    pnlJHandleID.Visible = True
                    pnlJInputID.Visible = True
                    btnPrint.Visible = True                        '联网可打印
                Case 1101
                    '采购单
                    lblJSupClientID.Text = "供应商："
                    pnlJSupClientID.Visible = True
                    pnlJHandleID.Visible = True
                    pnlJInputID.Visible = True
                    btnPrint.Visible = True                        '联网可打印
                Case 1102
                    '采购退货单
                    pnlJSupClientID.Visible = False : idxJSupClientID.Text = ""
                    pnlJHandleID.Visible = True
                    pnlJInputID.Visible = True
                    btnPrint.Visible = True                        '联网可打印
                Case 1202
                    '销售退货单
                    pnlJSupClientID.Visible = False : idxJSupClientID.Text = ""
                    pnlJHandleID.Visible = True
                    pnlJInputID.Visible = True
                    btnPrint.Visible = True                        '联网可打印
                Case 1301
                    '订货单 供应商
                    lblJSupClientID.Text = "供应商："
                    pnlJSupClientID.Visible = True
                    pnlJHandleID.Visible = True
                    pnlJInputID.Visible = True
                    btnPrint.Visible = True                        '联网可打印
                Case 1302
                    '订货单 客户
                    lblJSupClientID.Text = "客户："
                    pnlJSupClientID.Visible = True
                    pnlJHandleID.Visible = True
                    pnlJInputID.Visible = True
                    btnPrint.Visible = True                        '联网可打印
            End Select
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Any of the date, bill code or lookup fields gaining focus enables the soft input panel,
    ''' which in turn raises EnabledChanged and shrinks the tab control.
    ''' </summary>
    Private Sub PInputPanelTrue(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpBegin.GotFocus, txtJBillCode.GotFocus, dtpEnd.GotFocus, idxJInputID.GotFocus, idxJHandleID.GotFocus, idxJSupClientID.GotFocus

        Me.InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' On PocketPC and Smartphone, the tab control's height follows the visible desktop while the
    ''' input panel is on and the full client height while it is off. On WindowsCE nothing is
    ''' resized.
    ''' </summary>
    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        Select Case PlatformDetector.GetPlatform.ToString
            Case "PocketPC", "Smartphone"
                '弹出软键盘时 调整tabControl的高度 需要时可加入滚动条
                If InputPanel1.Enabled Then
                    Me.tbcBillBrowse.Height = InputPanel1.VisibleDesktop.Height
                Else
                    Me.tbcBillBrowse.Height = Me.ClientSize.Height
                End If

            Case "WindowsCE"

        End Select
    End Sub

    ''' <summary>
    ''' Deletes the selected bill from the local database, header first and then its lines, and
    ''' removes the grid row without requerying. The button is shown only in offline mode.
    ''' </summary>
    Private Sub btnDelBill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelBill.Click
        Try
            If flgBill.Row <= 0 Then Exit Sub
            If MessageBox.Show("是否删除该行?", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
            Dim iBillID As Integer = CInt(flgBill(flgBill.Row, "JID"))
            Dim sBillTable As String
            Dim sGridTable As String
            ' The tables follow iBillFunctionID, the type of the listed rows, not the combo's
            ' current type.
            Select Case iBillFunctionID
                Case 1101, 1201, 1205, 1102, 1202
                    sBillTable = "TStockIOBill"
                    sGridTable = "TStockIOGrid"
                Case 1301, 1302
                    sBillTable = "TOrderBill"
                    sGridTable = "TOrderGrid"
            End Select

            ' For an unmatched type both names stay Nothing, which VB compares equal to "", so
            ' nothing is deleted.
            If sBillTable <> "" AndAlso sGridTable <> "" Then
                oAccessOperateBill.PRunCmdbyPosDB2("delete " & sBillTable & " where JID=" & iBillID)
                oAccessOperateBill.PRunCmdbyPosDB2("delete " & sGridTable & " where JBillID=" & iBillID)
                ' Only the grid row is removed; objBillDS is not requeried.
                flgBill.Rows.Remove(flgBill.Row)
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the header and line rows for one bill from the online views chosen by iBillFunctionID
    ''' and returns them through the ByRef parameters. It also stores the header's counterparty and
    ''' handler names in SystemPara for printing.
    ''' </summary>
    Private Sub PGetBrowBill(ByVal iJID As Integer, ByRef oDSBill As DataSet, ByRef oDSGrid As DataSet)
        Dim sBillTable As String
        Dim sGridTable As String
        Try
            Select Case iBillFunctionID
                Case 1101, 1201, 1205, 1102, 1202
                    sBillTable = "VStockIOBillBrow"
                    sGridTable = "VStockIOGrid"
                Case 1301, 1302
                    sBillTable = "VOrderBillBrow"
                    sGridTable = "VOrderGrid"
            End Select
            If sBillTable <> "" AndAlso sGridTable <> "" Then
                oDSBill = objClientData.PSelectData(sBillTable, "*", " where JID=" & iJID)
                oDSGrid = objClientData.PSelectData(sGridTable, "*", " where JBillID=" & iJID)
            End If
            '供于打印使用
            SystemPara.sJSupClient = oDSBill.Tables(0).Rows(0)("JSupClientName").ToString
            SystemPara.sJHandle = oDSBill.Tables(0).Rows(0)("JEmpName").ToString
        Catch ex As Exception
            MsgBox(ex.ToString)
            ClientData.PWriteError(ex.ToString)
        End Try
    End Sub

End Class
