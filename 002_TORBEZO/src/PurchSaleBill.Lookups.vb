' Holds the lookup and helper logic of a bill-entry form for purchase, sales, order and stock
' bills, which switches on iFunctionID for which tables, fields and prices to use. Header fields
' are written to the shared objRow, and line data lives in the flgGrid grid. Data comes from
' objClientData when SystemPara.bOnline is set and from the local oAccessOperateBasic or
' oAccessOperateBill stores otherwise. Department and stock text boxes save their text on focus
' and run a search only when the text has changed on leaving. A search with several matches opens
' ChooseForm so the user can pick one.
Partial Public Class PurchSaleBill
    Inherits System.Windows.Forms.Form

#Region "全局变量"


    ''' <summary>
    ''' Builds an offline custom bill code as the bill-type JCode, the machine ID and a 14-digit
    ''' stamp, joined by underscores, for example CODE_3_ followed by yyyyMMddHHmmss. The date part
    ''' comes from the bill date picker and the time part from the clock. If TBillInfo has no row
    ''' for the function, objRow is left unchanged.
    ''' </summary>
    Private Sub PGetBillCodeOffNet()

        Dim oFunDS As DataSet = oAccessOperateBasic.PSelectData("TBillInfo", "*", " where JID=" & iFunctionID)
        If Not oFunDS Is Nothing AndAlso oFunDS.Tables.Count > 0 AndAlso oFunDS.Tables(0).Rows.Count > 0 Then
            objRow("JCustomBillCode") = oFunDS.Tables(0).Rows(0)("JCode") & "_" & SystemPara.iMachineID & "_" & Format(dtpJBillDate.Value, "yyyyMMdd") & Format(Now, "HHmmss")
        End If
    End Sub
    '上传单据
    Private Sub btnUpLoadBill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Uploads every locally stored bill of the current kind, not only the bill on screen.
        PUpLoadBill() '上传到网络服务

    End Sub

    ''' <summary>
    ''' Sends all local bill headers and lines in one call and clears both local tables only when
    ''' the service returns a positive result.
    ''' </summary>
    Private Sub PUpLoadBill()
        ' Stays 0 if the upload throws, so an exception is reported first and then also shown as
        ' an upload failure.
        Dim iRet As Integer
        Dim sBillTableName As String
        Dim sGridTableName As String

        ' Orders (1301, 1302) use the order tables and stock in/out bills (1101, 1201) use the
        ' stock IO tables.
        Select Case iFunctionID
            Case 1301, 1302
                sBillTableName = "TOrderBill"
                sGridTableName = "TOrderGrid"
            Case 1101, 1201
                sBillTableName = "TStockIOBill"
                sGridTableName = "TStockIOGrid"
        End Select

        Try
            Dim BillDS As DataSet
            Dim GridDS As DataSet
            ' An empty filter reads every row of each local table.
            BillDS = oAccessOperateBill.PSelectData(sBillTableName, "*", "")
            GridDS = oAccessOperateBill.PSelectData(sGridTableName, "*", "")
            If BillDS Is Nothing OrElse BillDS.Tables.Count = 0 OrElse BillDS.Tables(0).Rows.Count = 0 Then
                MsgBox("目前没有单据!", MsgBoxStyle.OkOnly, "提示")
                Exit Sub
            End If
            If GridDS Is Nothing OrElse GridDS.Tables.Count = 0 OrElse GridDS.Tables(0).Rows.Count = 0 Then
                MsgBox("目前没有单据!", MsgBoxStyle.OkOnly, "提示")
                Exit Sub
            End If

            ' Renames the line table from T to V, for example TOrderGrid becomes VOrderGrid, while
            ' the header table keeps its name.
            GridDS.Tables(0).TableName = "V" & Mid(sGridTableName, 2)

            iRet = objClientData.PUploadBill(BillDS, GridDS, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        If iRet > 0 Then
            ' Removes all local rows only after a successful upload, so a failed upload keeps the
            ' data for another try.
            oAccessOperateBill.PRunCmd("Delete " & sBillTableName)
            oAccessOperateBill.PRunCmd("Delete " & sGridTableName)
            MsgBox("上传成功!", MsgBoxStyle.OkOnly, "提示")
        Else
            MsgBox("上传失败!", MsgBoxStyle.OkOnly, "提示")
        End If
    End Sub

    '取货品拥有的所有分类ID
    Private Function PGetGoodsClassID(ByVal sParentID As String) As String
        ' Returns the given class ID followed by the IDs of all its descendant goods classes
        ' (function 30600), comma-separated, in depth-first order.
        Dim oClassDS As DataSet
        '2009-07-04 修改 PURE 2.1.1 #138 【新建货品分类】新建分类后，刚开始在新建的分类下面添加完货品，i+分类树中显示全部货品。
        If SystemPara.bOnline Then
            oClassDS = objClientData.PSelectData("TBasicSort", "JID,JClassCode,JClassName,JParentID", " WHERE JFunctionID=30600")
        Else
            oClassDS = oAccessOperateBasic.PSelectData("TBasicSort", "JID,JClassCode,JClassName,JParentID", " WHERE JFunctionID=30600")
        End If
        ' sParentID is passed by reference and grows as IDs are appended to it.
        PGetClassID(oClassDS, sParentID)
        Return sParentID
    End Function
    ''' <summary>
    ''' Recursively appends the IDs of every descendant of sClassIDs to it. Children are selected
    ''' before anything is appended, so the filter sees only the single starting ID.
    ''' </summary>
    Private Sub PGetClassID(ByVal oDSClass As DataSet, ByRef sClassIDs As String)
        Dim oRow As DataRow
        Dim oRows() As DataRow

        oRows = oDSClass.Tables(0).Select("JParentID=" & sClassIDs)

        For Each oRow In oRows
            Dim sChildIDs As String = CStr(oRow("JID"))
            PGetClassID(oDSClass, sChildIDs)
            ' Example: parent 5 with children 7 and 8, where 8 has child 9, yields "5,7,8,9".
            sClassIDs &= "," & sChildIDs
        Next
    End Sub

    ''' <summary>
    ''' Keeps bWithDraw in step with the check box.
    ''' </summary>
    Private Sub chkWithDraw_CheckStateChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWithDraw.CheckStateChanged
        If chkWithDraw.Checked Then
            bWithDraw = True
        Else
            bWithDraw = False
        End If
    End Sub

    ''' <summary>
    ''' Enter in the goods-code box runs the same path as the scan button.
    ''' </summary>
    Private Sub txtJGoodsCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtJGoodsCode.KeyPress
        Dim key As Integer = Asc(e.KeyChar) ' 取键值
        Select Case key ' 判断是否为回车键

            Case Asc(ChrW(Keys.Enter))
                btnScan_Click(Nothing, Nothing)
                '调用click
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Enter in the code box also runs the scan-button logic.
    ''' </summary>
    Private Sub txtCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCode.KeyPress
        Dim key As Integer = Asc(e.KeyChar) ' 取键值
        Select Case key ' 判断是否为回车键

            Case Asc(ChrW(Keys.Enter))
                btnScan_Click(Nothing, Nothing)
                '调用click
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Returns the user name for a user JID, or an empty string when JID is zero or negative or no
    ''' TUser row matches. It always reads the local basic store.
    ''' </summary>
    Private Function PGetInputrName(ByVal JID As Integer) As String
        Dim sName As String = ""
        If JID <= 0 Then Return sName
        Dim oDS As DataSet = oAccessOperateBasic.PSelectData("TUser", " JUserName", " where JID=" & JID)
        If oDS Is Nothing OrElse oDS.Tables.Count = 0 OrElse oDS.Tables(0).Rows.Count = 0 Then
            Return sName
        End If
        sName = oDS.Tables(0).Rows(0)("JUserName")
        Return sName
    End Function
#End Region
    ''' <summary>
    ''' Shows the input panel whenever one of these entry fields gains focus, which in turn triggers
    ''' the layout resize in InputPanel1_EnabledChanged.
    ''' </summary>
    Private Sub PInputPanelTrue(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpJBillDate.GotFocus, idxJSupClientID.GotFocus, txtCode.GotFocus, idxJHandleID.GotFocus, txtJGoodsCode.GotFocus, idxJSecondDeptID.GotFocus, idxJMoveInStockID.GotFocus
        InputPanel1.Enabled = True
    End Sub
    ''' <summary>
    ''' Picks the selling price column for iPriceType: 2 is wholesale, 3 to 7 map to JSale3Price
    ''' through JSale7Price, and any other value, including 1, falls back to the retail
    ''' JPointSalePrice.
    ''' </summary>
    Private Function PGetClientPrice(ByVal oRow As DataRow) As Decimal
        Dim dPrice As Decimal
        Select Case iPriceType
            Case 2 '批发价 1
                dPrice = oRow("JWholesalePrice")
            Case 3
                dPrice = oRow("JSale3Price")
            Case 4
                dPrice = oRow("JSale4Price")
            Case 5
                dPrice = oRow("JSale5Price")
            Case 6
                dPrice = oRow("JSale6Price")
            Case 7
                dPrice = oRow("JSale7Price")
            Case Else
                'CASE 1 零售价
                dPrice = oRow("JPointSalePrice")
        End Select
        Return dPrice
    End Function

    ''' <summary>
    ''' On PocketPC and Smartphone, shrinks the tab control to the area not covered by the input
    ''' panel and restores the full client height when the panel is hidden. WindowsCE is left
    ''' unchanged.
    ''' </summary>
    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged

        Select Case PlatformDetector.GetPlatform.ToString
            Case "PocketPC", "Smartphone"
                '智能手机的屏幕太小了
                If InputPanel1.Enabled Then
                    tbcBill.Height = InputPanel1.VisibleDesktop.Height '设定了控件的可见高度减去输入板的高度
                Else
                    tbcBill.Height = ClientSize.Height '设定了控件大小
                End If
            Case "WindowsCE"
        End Select

    End Sub

    ''' <summary>
    ''' Tab 1 briefly focuses the line grid and then leaves focus in the goods-code box, ready for
    ''' scanning. Tab 2 focuses the goods list.
    ''' </summary>
    Private Sub tbcBill_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbcBill.SelectedIndexChanged
        Select Case tbcBill.SelectedIndex
            Case 1
                flgGrid.Focus()
                txtJGoodsCode.Focus()
            Case 2
                flgGoods.Focus()
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Enter in the goods list adds the selected goods, the same as the add button.
    ''' </summary>
    Private Sub flgGoods_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles flgGoods.KeyPress

        Dim key As Integer = Asc(e.KeyChar) ' 取键值
        Select Case key ' 判断是否为回车键

            Case Asc(ChrW(Keys.Enter))
                btnAdd_Click(Nothing, Nothing)
                '调用click
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Remembers the text on entry so the lost-focus handler can skip the search when nothing
    ''' changed.
    ''' </summary>
    Private Sub idxJSecondDeptID_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles idxJSecondDeptID.GotFocus
        sIndexString = Trim(idxJSecondDeptID.Text)
    End Sub

    ''' <summary>
    ''' Resolves the typed text to a second-level department and writes its JID into objRow. The
    ''' choice is also stored in SystemPara.iSecondDeptID, which the online move-in stock search
    ''' filters on.
    ''' </summary>
    Private Sub idxJSecondDeptID_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles idxJSecondDeptID.LostFocus
        Dim sCode As String = Trim(idxJSecondDeptID.Text)
        If Not Len(sCode) > 0 Then Exit Sub
        ' Empty or unchanged text leaves the current choice as it is.
        If sIndexString = sCode Then Exit Sub

        ' Gets only the departments this login is allowed to pick, then narrows them by code or
        ' name.
        Dim oDS As DataSet = PGetSecondDeptByMoveBill(SystemPara.iDeptID, sCode)
        If oDS Is Nothing Then
            MessageBox.Show("查找数据失败，请检查连接！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        Dim oNewDS As DataSet = oDS.Clone
        '----- 用索引查找部门
        Dim oRow As DataRow = Nothing
        ' Doubles single quotes so the text can sit inside the quoted LIKE patterns of the
        ' DataTable filter.
        Dim sLikeCode As String = Replace(sCode, "'", "''")

        ' Merging the matching rows into an empty clone gives a table with the same schema that
        ' holds only the hits.
        oNewDS.Merge(oDS.Tables(0).Select("JClassCode like '%" & sLikeCode & "%' or JClassName like '%" & sLikeCode & "%'"))

        If oNewDS Is Nothing Then
            MessageBox.Show("查找数据失败，请检查连接！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        oNewDS.Tables(0).TableName = "TDepartment"

        ' No match shows a message and keeps the old value. Exactly one match is taken directly.
        ' Several matches open a chooser, which may return no row.
        If oNewDS.Tables(0).Rows.Count = 0 Then
            MessageBox.Show("找不到纪录！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
            Exit Sub
        ElseIf oNewDS.Tables(0).Rows.Count = 1 Then
            oRow = oNewDS.Tables(0).Rows(0)
        Else
            '--- 弹出窗体选择部门
            Dim oChooseForm As New ChooseForm
            ' Function ID 3000 makes ChooseForm list the departments passed in objSelectDept.
            oChooseForm.iFunctionID = 3000
            oChooseForm.objSelectDept = oNewDS
            oChooseForm.ShowDialog()
            oRow = oChooseForm.objSelectRow
        End If
        '-------------

        If oRow Is Nothing Then
            ' A cancelled chooser clears both the text and the stored department ID.
            idxJSecondDeptID.Text = ""
            objRow("JSecondDeptID") = 0
        Else
            idxJSecondDeptID.Text = oRow("JClassName").ToString
            objRow("JSecondDeptID") = oRow("JID")
            SystemPara.iSecondDeptID = oRow("JID")
        End If
    End Sub

    ''' <summary>
    ''' Saves the entry text for the change check in the lost-focus handler.
    ''' </summary>
    Private Sub idxJMoveInStockID_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles idxJMoveInStockID.GotFocus
        sIndexString = Trim(idxJMoveInStockID.Text)
    End Sub

    ''' <summary>
    ''' Resolves the typed text to the stock that goods move into and writes its JID to
    ''' objRow("JMoveInStockID").
    ''' </summary>
    Private Sub idxJMoveInStockID_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles idxJMoveInStockID.LostFocus
        Dim sCode As String = Trim(idxJMoveInStockID.Text)
        If Not Len(sCode) > 0 Then Exit Sub
        If sIndexString = sCode Then Exit Sub

        '----- 用索引查找仓库
        Dim oDS As DataSet
        Dim sLikeCode As String = Replace(sCode, "'", "''")
        ' Online, the search is limited to stocks of the chosen second-level department and leaves
        ' out the bill's own stock. Offline, it matches by code or name only.
        If SystemPara.bOnline Then
            oDS = objClientData.PSelectData("(select JID,JClassCode,JClassName,JDeptID FROM TStock) as a", "*", " where (JClassCode like '%" & sLikeCode & "%' or JClassName like '%" & sLikeCode & "%') and JDeptID=" & SystemPara.iSecondDeptID & "and JID<>" & SystemPara.iStockID & "")
        Else
            oDS = oAccessOperateBasic.PSelectData("TStock", "JID,JClassCode,JClassName", " where JClassCode like '%" & sLikeCode & "%' or JClassName like '%" & sLikeCode & "%'")
        End If
        Dim oRow As DataRow = Nothing

        If oDS Is Nothing OrElse oDS.Tables.Count = 0 Then
            MessageBox.Show("查找数据失败，请检查连接！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        ' The table is renamed so ChooseForm receives it under the name TStock.
        oDS.Tables(0).TableName = "TStock"

        If oDS.Tables(0).Rows.Count = 0 Then
            MessageBox.Show("找不到纪录！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
            Exit Sub
        ElseIf oDS.Tables(0).Rows.Count = 1 Then
            oRow = oDS.Tables(0).Rows(0)
        Else
            '--- 弹出窗体选择仓库
            Dim oChooseForm As New ChooseForm
            ' Function ID 4000 makes ChooseForm list the stocks passed in objStock.
            oChooseForm.iFunctionID = 4000
            oChooseForm.objStock = oDS

            oChooseForm.ShowDialog()
            oRow = oChooseForm.objSelectRow
        End If
        '-------------

        If oRow Is Nothing Then
            idxJMoveInStockID.Text = ""
            objRow("JMoveInStockID") = 0
        Else
            idxJMoveInStockID.Text = oRow("JClassName").ToString
            objRow("JMoveInStockID") = oRow("JID")
        End If
    End Sub

    '获取二级部门 isFull=true 为查找调拨单的配货部门
    Protected Function PGetSecondDeptByMoveBill(ByVal iDeptID As Integer, ByVal sCode As String) As DataSet
        ' Returns the departments the given department may pick as a second-level department, or
        ' Nothing when no department with JDeptType greater than 0 exists.
        Dim oDS As DataSet = Nothing
        If SystemPara.bOnline Then
            oDS = objClientData.PSelectData("TDepartment", "JID,JClassCode,JClassName,JParentID,JDeptType,JIndieDeptID ", " Where JDeptType > 0 ")
        Else
            oDS = oAccessOperateBasic.PSelectData("TDepartment", "JID,JClassCode,JClassName,JParentID,JDeptType,JIndieDeptID ", " Where JDeptType > 0 ")
        End If

        ' If SystemPara.iDeptType is still 0, it is set once here from this department's own
        ' JDeptType, so later calls reuse it.
        If oDS Is Nothing OrElse oDS.Tables.Count = 0 OrElse oDS.Tables(0).Rows.Count = 0 Then Return Nothing

        '取单据默认部门类型
        If SystemPara.iDeptType = 0 AndAlso oDS.Tables(0).Select("JID=" & iDeptID).Length > 0 Then SystemPara.iDeptType = oDS.Tables(0).Select("JID=" & iDeptID)(0)("JDeptType")


        If Not oDS Is Nothing Then
            '取授权部门的最大、最小授权部门类型，iDeptID  为FROMDEPTID


            Dim oRows() As DataRow
            Dim oSecondDeptDS As DataSet
            oSecondDeptDS = oDS.Clone
            If oDS.Tables(0).Rows.Count > 0 Then

                ' --如果部门类型在 系统参数 里面也有的话，主要处理这个情况
                Select Case SystemPara.iDeptType
                    ' Type 1 returns the department itself plus all type-2 departments under it.
                    Case 1  ''授权部门类型 1
                        oRows = oDS.Tables(0).Select("JID=" & iDeptID)
                        '取以iDeptID的所有部门
                        If oRows.Length > 0 Then
                            oSecondDeptDS.Merge(oRows)
                            '过滤出可操作的所有下级部门的类别为2的部门结构
                            PFindChileRows(oDS.Copy, iDeptID, oSecondDeptDS)
                        End If
                    ' Type 2 returns the independent accounting department named in JIndieDeptID
                    ' and the type-2 departments under it. If either row is missing, the result is
                    ' empty.
                    Case 2  ''授权部门类型 2
                        oRows = oDS.Tables(0).Select("JID=" & iDeptID)
                        '取以iDeptID的独立核算部门
                        If oRows.Length > 0 Then
                            Dim orow2() As DataRow
                            orow2 = oDS.Tables(0).Select("JID=" & CStr(oRows(0)("JIndieDeptID")))
                            If orow2.Length > 0 Then
                                oSecondDeptDS.Merge(orow2)
                                '过滤出可操作的所有下级部门的类别为2的部门结构
                                PFindChileRows(oDS.Copy, CInt(orow2(0)("JID")), oSecondDeptDS)
                            End If
                        End If
                    ' Any other type returns only the login department.
                    Case Else  ''默认是取自己已经登陆的部门
                        oRows = oDS.Tables(0).Select("JID=" & iDeptID)
                        If oRows.Length > 0 Then oSecondDeptDS.Merge(oRows)
                End Select
            End If
            ' The result always has the source schema. It can be an empty table rather than
            ' Nothing, which callers treat as no records found.
            oDS = oSecondDeptDS
        End If

        Return oDS
    End Function

    '只收集子部门类型为2的部门不含自己
    Private Sub PFindChileRows(ByVal myDS As DataSet, ByVal myParentID As Integer, ByRef myRetDS As DataSet)
        ' Walks down from myParentID, adding type-2 children to myRetDS. A child of another type
        ' ends the walk on that branch, and the starting department itself is never added.
        Dim orows() As DataRow
        Dim i As Integer
        orows = myDS.Tables(0).Select("JDeptType=2 and JParentID=" & myParentID)

        If orows.Length > 0 Then
            myRetDS.Merge(orows)
            For i = 0 To orows.Length - 1
                ' Recurses through each added child, so deeper type-2 levels are collected too.
                PFindChileRows(myDS, CInt(orows(i)("JID")), myRetDS)
            Next
        End If
    End Sub

    Private Sub SetScrollPosition()
        Try
            If flgGrid.Rows.Count > 1 Then
                ' Estimates the content height at 17 pixels per row, counting the header row.
                Dim iRowsHeight As Integer = flgGrid.Rows.Count * 17
                If iRowsHeight >= (flgGrid.Height - 5) Then
                    ' Example: 20 rows give 340; with a grid height of 200, the difference is 140,
                    ' 140/17 rounds up to 9, and the vertical position becomes 9 × -40 = -360. Any
                    ' error is ignored.
                    flgGrid.ScrollPosition = New Point(0, CInt(Math.Ceiling(Math.Abs(iRowsHeight - flgGrid.Height) / 17) * -40))
                End If
            End If
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Keeps the last lines in view when the grid size changes.
    ''' </summary>
    Private Sub flgGrid_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles flgGrid.Resize
        SetScrollPosition()
    End Sub

    Private Sub btnPriceHist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPriceHist.Click
        ' Row 0 is the header, so a line must be selected.
        If flgGrid.Row <= 0 Then
            MsgBox("必须选择一个货品!", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        Dim oViewer As New PriceHistViewer
        oViewer.DeptID = objRow("JDeptID")
        oViewer.StockID = objRow("JStockID")
        oViewer.SupClientID = objRow("JSupClientID")
        oViewer.FunctionID = objRow("JBillType")
        oViewer.GoodsID = flgGrid(flgGrid.Row, "JGoodsID")
        oViewer.GoodsCode = flgGrid(flgGrid.Row, "JGoodsCode")
        oViewer.GoodsName = flgGrid(flgGrid.Row, "JGoodsName")

        oViewer.ShowDialog()

        ' Only closing the viewer by double-clicking a price applies it, and bCP must also be set.
        If Not oViewer.IsDoubleClickClose Then Exit Sub

        If bCP Then
            flgGrid(flgGrid.Row, flgGrid.Cols("JGridPrice").Index) = oViewer.ChoosePrice
            ' A negative chosen price is clamped to 0 before the amount is recomputed as quantity
            ' times price.
            If CDec(flgGrid(flgGrid.Row, "JGridPrice")) < 0 Then flgGrid(flgGrid.Row, "JGridPrice") = 0
            flgGrid(flgGrid.Row, "JGridAmt") = CDec(flgGrid(flgGrid.Row, "JGridQty")) * CDec(flgGrid(flgGrid.Row, "JGridPrice"))

            Select Case iFunctionID
                Case 1101, 1201
                    If CDec(flgGrid(flgGrid.Row, "JOriginalPrice")) <> 0 Then
                        ' Discount rate is new price over original price, for example 8 / 10 =
                        ' 0.8. It is skipped when the original price is 0, to avoid dividing by
                        ' zero.
                        flgGrid(flgGrid.Row, "JDiscRate") = CDec(flgGrid(flgGrid.Row, "JGridPrice")) / CDec(flgGrid(flgGrid.Row, "JOriginalPrice"))
                    End If
            End Select

            PSetQtyAmtLable()
        End If
    End Sub

    '服饰版捆绑单据QTY成批次录入
    Protected Sub PUseColourSizeForm(ByVal oDS As DataSet, ByVal sColName As String, ByVal iEditID As Integer, ByRef oDataViewRow As DataRow)
        ' Opens the batch quantity entry dialog for one goods line when a row is given.
        If oDataViewRow Is Nothing Then Exit Sub
        Dim iQtyMarkID As Integer
        ' Quantity mark is 2 for a red bill and 1 for other bills of types 1102 and 1202, and 0
        ' for all other bill types.
        If iFunctionID = 1102 Or iFunctionID = 1202 Then
            If objRow.Table.Columns.Contains("JRedKey") AndAlso objRow("JRedKey") = True Then '红单
                iQtyMarkID = 2
            Else
                iQtyMarkID = 1
            End If
        Else
            iQtyMarkID = 0
        End If

        ' The dialog gets the bill type from objRow("JBillType"), not from iFunctionID.
        Dim oAuxAttGridForm As New AuxAttGridForm
        oAuxAttGridForm.iOperatID = iOperationID
        oAuxAttGridForm.oCurGoodsRow = oDataViewRow
        oAuxAttGridForm.iFunctionID = objRow("JBillType")
        oAuxAttGridForm.oAuxAttRecordDataSet = oDS
        oAuxAttGridForm.iQtyMarkID = iQtyMarkID
        oAuxAttGridForm.sQtyColName = sColName
        oAuxAttGridForm.iAllowEdit = iEditID
        oAuxAttGridForm.ShowDialog()
        ' The batch dialog may change quantities, so the line's unit text, amounts and the total
        ' labels are rebuilt after it closes.
        oDataViewRow("JMultiUnitText") = oDataViewRow("JGridQty") & oDataViewRow("JUnit")
        PReComputeAmt()
        PSetQtyAmtLable()
    End Sub


    Private Sub PSetColourSizeDS()
        ' Loads the auxiliary line records into ProdCodeDS only for version 60 and only for bill
        ' types that need batch entry.
        If SystemPara.iVerID <> 60 Then Exit Sub
        '三件套
        If Not PJudgeBillNeedColourSize(True) Then Exit Sub
        Dim sAuxTableName, sWhere As String
        ' Orders use the order auxiliary table and most other bills use the stock IO one. The V
        ' names are read online and the T tables offline. Types 1403, 1407 and 1408 load nothing.
        Select Case iFunctionID
            Case 1301, 1302, 1303, 1304
                If SystemPara.bOnline Then
                    sAuxTableName = "VOrderGridAux"
                Else
                    sAuxTableName = "TOrderGridAux"
                End If
            Case 1403, 1408
                sAuxTableName = ""
            Case 1407
                sAuxTableName = ""
            Case Else
                If SystemPara.bOnline Then
                    sAuxTableName = "VStockIOGridAux"
                Else
                    sAuxTableName = "TStockIOGridAux"
                End If
        End Select
        If sAuxTableName <> "" Then
            ' Operation 35010 queries a fixed JBillID of -66 instead of the current bill's JID.
            If iOperationID = 35010 Then
                sWhere = " Where JBillID =-66 "
            Else
                sWhere = " Where JBillID = " + CStr(objRow("JID"))
            End If
            If SystemPara.bOnline Then
                ProdCodeDS = objClientData.PSelectData(sAuxTableName, "*", sWhere)
            Else
                ProdCodeDS = oAccessOperateBill.PSelectData(sAuxTableName, "*", sWhere)
            End If
            ' The table is renamed to its source name so later code can find it under that name.
            If ProdCodeDS IsNot Nothing Then ProdCodeDS.Tables(0).TableName = sAuxTableName
        End If

    End Sub
    ''' <summary>
    ''' Decides whether a bill type uses batch entry. The listed no-op cases return False, and 1101,
    ''' 1201, 1199, 1299 and any unlisted type return True.
    ''' </summary>
    Private Function PJudgeBillNeedColourSize(ByVal bUseAdjBill As Boolean) As Boolean
        ''判断这个单据和系统参数的设置，是否需要启用批量录入
        Dim bJudge As Boolean = False
        Select Case iFunctionID
            Case 1402, 1404, 1405, 1406 '成本上下架单据
            Case 1109, 1209, 1110, 1210, 1307 ''其中1109销售补单 退货单 2.1.5  日报报缺单据--是否服饰PDA
            ''3.0只显示三件套不单色
            Case 1403, 1407, 1310, 1409 '' 3.0去掉
            Case 1101, 1299, 1201, 1199 ' 购货和发票不分单带色 3.0
                bJudge = True
            Case 1401 '调价单考虑先不用单色
                ' Price adjustment bill 1401 is included only when the caller asks for it.
                ' PSetColourSizeDS passes True, so it loads its auxiliary records.
                If bUseAdjBill Then bJudge = True
            Case 1408   '直接成本调价单考虑先不用单色
            Case Else
                bJudge = True
        End Select
        Return bJudge
    End Function

End Class
