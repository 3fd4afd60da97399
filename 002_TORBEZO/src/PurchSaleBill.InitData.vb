' Sets up a purchase/sale bill form, either as a new bill (operation 35010) or as an existing bill
' loaded by iJBillID (35020). When SystemPara.bOnline is set it reads through objClientData, and
' otherwise through the local oAccessOperate objects. PInitData fills objBillDS (header) and
' objGridDS (lines) and keeps the header row in objRow. It then binds the line grid through
' PBindFlg, fills the supplier and handler names and binds the goods grid. iFunctionID picks the
' defaults for each bill kind and which controls unlock, and the date and supplier handlers keep
' objRow in step afterwards, so PInitData must run before them.
Partial Public Class PurchSaleBill
    Inherits System.Windows.Forms.Form

    Private Sub PInitData()
        ' bCP is read later by PBindFlg to decide whether the price column can be edited.
        bCP = SystemPara.bChangePrice

        Select Case iOperationID
            Case 35010 '新录
                '取空表结构
                If SystemPara.bOnline Then
                    If objBillDS Is Nothing Then
                        ' Each load runs only while the DataSet is still Nothing, so a DataSet set
                        ' before this call is kept.
                        objBillDS = objClientData.PSelectData(sVTableName, "top 0 *", "")
                    End If
                    If objGridDS Is Nothing Then
                        ' JOriginalPrice is added as a zero-valued decimal column, so new and
                        ' loaded bills share the same grid columns.
                        objGridDS = objClientData.PSelectData(sVTableName2, "top 0 *,0.0000 as JOriginalPrice", "")
                    End If
                Else
                    If objBillDS Is Nothing Then
                        objBillDS = oAccessOperateBill.PSelectData(sVTableName, " * ", " where JID=-66")
                    End If
                    If objGridDS Is Nothing Then
                        objGridDS = oAccessOperateBill.PSelectData(sVTableName2, " * ,0.0000 as JOriginalPrice", " where JID=-66")
                    End If
                    Select Case iFunctionID
                        Case 1301, 1302
                            ' Offline tables get the view's name by bill kind; PBindFlg binds the
                            ' grid by this table name, so other function IDs keep whatever name
                            ' the loader gave.
                            objGridDS.Tables(0).TableName = "VOrderGrid"
                        Case 1101, 1201, 1205, 1102, 1202
                            objGridDS.Tables(0).TableName = "VStockIOGrid"
                    End Select
                End If
                ' Added before PBindFlg runs, so the grid gets the column, and PBindFlg then hides
                ' it as a column it does not list.
                If Not objGridDS.Tables(0).Columns.Contains("JStockQty") Then
                    objGridDS.Tables(0).Columns.Add(New DataColumn("JStockQty", GetType(System.Decimal)))
                End If

                ' The header row is inserted first and then reset for the bill kind, and only
                ' after that are the defaults below written onto it.
                objRow = SystemLoic.PInsertRows(objBillDS)
                SystemLoic.PClearRows(objRow, iFunctionID)
                objRow("JStockID") = SystemPara.iStockID
                objRow("JDeptID") = SystemPara.iDeptID
                objRow("JBillType") = iFunctionID
                objRow("JMobile") = SystemPara.iMachineID
                objRow("JInputrID") = SystemPara.iInputID

                ' Only these five function IDs get type or method codes; the order kinds 1301 and
                ' 1302 keep what PClearRows left.
                Select Case iFunctionID
                    Case 1201
                        objRow("JGridType") = 3001
                        objRow("JPurchSaleMethod") = 5001
                    Case 1205
                        objRow("JGridType") = 0
                        objRow("JPurchSaleMethod") = 0
                    Case 1101
                        objRow("JGridType") = 3001
                        objRow("JPurchSaleMethod") = 4001
                    Case 1102
                        objRow("JOperType") = 2
                    Case 1202
                        objRow("JOperType") = 6
                End Select
                objRow("JClientDisc") = 1
                lblMachineID.Text = SystemPara.iMachineID.ToString
                iPriceType = 0
                ' The online code comes from the picker's date and the header's department; the
                ' offline code is made locally by PGetBillCodeOffNet.
                If SystemPara.bOnline Then
                    PSetBillCode(dtpJBillDate.Value, objRow, objRow("JDeptID"))
                Else
                    PGetBillCodeOffNet()
                End If
                PSetDefaultClient()

            Case 35020
                If SystemPara.bOnline Then
                    ' The bill ID is joined straight into the filter, and objRow below expects at
                    ' least one header row back.
                    objBillDS = objClientData.PSelectData(sVTableName, "*", " where jid=" & iJBillID)
                    ' Here the original price is worked back from the stored price and rate, e.g.
                    ' price 8 and rate 0.8 give 10.
                    objGridDS = objClientData.PSelectData(sVTableName2, "*,JOriginalPrice=JGridPrice/JDiscRate", " where jbillid=" & iJBillID)
                Else
                    objBillDS = oAccessOperateBill.PSelectData(sVTableName, "*", " where jid=" & iJBillID)
                    objGridDS = oAccessOperateBill.PSelectData(sVTableName2, "*,JGridPrice/JDiscRate as JOriginalPrice", " where jbillid=" & iJBillID)
                    Select Case iFunctionID
                        Case 1301, 1302
                            objGridDS.Tables(0).TableName = "VOrderGrid"
                        Case 1101, 1201, 1205, 1102, 1202
                            objGridDS.Tables(0).TableName = "VStockIOGrid"
                    End Select
                End If
                ' From here on objRow is the loaded header, and the edits the form makes go into
                ' this row.
                objRow = objBillDS.Tables(0).Rows(0)
                lblMachineID.Text = objRow("JMobile").ToString

                Select Case iFunctionID
                    Case 1201, 1101, 1301, 1302
                        '已审核，不能再修改
                        If CInt(objRow("JChkrID")) > 0 OrElse bHasPay Then
                            btnSave.Enabled = False
                            btnSumit.Enabled = False
                        Else '未审核
                            dtpJBillDate.Enabled = True
                            pnlJSupClientID.Enabled = True
                        End If
                    ' Transfer-type bill: the checked test here ignores bHasPay, and the unlocked
                    ' controls are the department and stock panels.
                    Case 1205
                        If CInt(objRow("JChkrID")) > 0 Then
                            btnSave.Enabled = False
                            btnSumit.Enabled = False
                        Else
                            dtpJBillDate.Enabled = True
                            pnlDept.Enabled = True
                            pnlStock.Enabled = True
                        End If

                        ' Shared through SystemPara, so other forms see the bill's department as
                        ' the selected one.
                        SystemPara.iSelectDeptID = objRow("JDeptID")

                        Dim objDeptList As DataSet
                        Dim objStockList As DataSet
                        If SystemPara.bOnline Then
                            objDeptList = objClientData.PSelectData("TDepartment", "*", " where JID=" & objRow("JSecondDeptID"))
                            objStockList = objClientData.PSelectData("TStock", "*", " where JID=" & objRow("JMoveInStockID"))
                        Else
                            objDeptList = oAccessOperateBasic.PSelectData("TDepartment", "*", " where JID=" & objRow("JSecondDeptID"))
                            objStockList = oAccessOperateBasic.PSelectData("TStock", "*", " where JID=" & objRow("JMoveInStockID"))
                        End If
                        ' Both lookups must return a row for the second department and the move-in
                        ' stock, or Rows(0) fails.
                        Dim objDeptRow As DataRow = objDeptList.Tables(0).Rows(0)
                        Dim objStockRow As DataRow = objStockList.Tables(0).Rows(0)

                        idxJSecondDeptID.Text = objDeptRow("JClassName")
                        idxJMoveInStockID.Text = objStockRow("JClassName")
                    Case 1102, 1202
                        If CInt(objRow("JChkrID")) > 0 Then
                            btnSave.Enabled = False
                            btnSumit.Enabled = False
                        Else '未审核
                            Me.dtpJBillDate.Enabled = True
                        End If
                End Select
        End Select

        ' Added after either path and before binding, so the grid always has this column, which is
        ' then hidden.
        If Not objGridDS.Tables(0).Columns.Contains("JGridOrderID") Then
            objGridDS.Tables(0).Columns.Add("JGridOrderID", System.Type.GetType("System.Int32"))
        End If

        PSetColourSizeDS()

        ' Online bills show the server code JBillCode, and offline bills show JCustomBillCode, the
        ' same split that dtpJBillDate_ValueChanged uses.
        If SystemPara.bOnline Then
            txtJBillCode.Text = objRow("JBillCode").ToString
        Else
            txtJBillCode.Text = objRow("JCustomBillCode").ToString
        End If

        ' PBindFlg must come after all column additions, because it walks the table's columns to
        ' set up or hide each one.
        PBindFlg()
        Select Case iFunctionID
            ' Only these kinds carry a supplier; PSetSupClient also resets or loads iPriceType
            ' from it.
            Case 1201, 1101, 1301, 1302
                PSetSupClient(objRow("JSupClientID"))
        End Select


        PSetHandleID()

        ' The goods DataSet is built once and reused across later calls; the queries return column
        ' structure for the goods grid.
        If objGoodsDS Is Nothing Then
            If SystemPara.bOnline Then
                objGoodsDS = objClientData.PRunCmd("CCoreGoodsStockCost @NeedCost=0,@sStockID=0 ,@sMoblieCondition='  where jgoodsid=-1'")
            Else
                objGoodsDS = oAccessOperateBasic.PSelectData("TGoods", "*", " where JID=-66")
            End If
            '添加列，即使没有选择状态，也可以通过循环为objGoodsDS的每行的JSelect设置设置相应的值
            objGoodsDS.Tables(0).Columns.Add(New DataColumn("JSelected", GetType(System.Boolean)))
            objGoodsDS.Tables(0).Columns("JSelected").SetOrdinal(0)


        End If

        ' The table is renamed so the SetDataBinding below finds it under "TGoods", whichever
        ' source built it.
        objGoodsDS.Tables(0).TableName = "TGoods"


        flgGoods.SetDataBinding(objGoodsDS, "TGoods")

        PBindFlexGridByGoods()

        PSetQtyAmtLable()

        tbcBill.SelectedIndex = 0

    End Sub

    Private Sub PSetFlgRowsReadonly()
        ' Only opened bills are locked; the loop runs 1 to Count because grid row i shows table
        ' row i-1.
        If Me.iOperationID = 35020 Then
            For i As Integer = 1 To objGridDS.Tables(0).Rows.Count
                flgGrid.Rows(i).AllowEditing = False
            Next
        End If
    End Sub

    Private Sub PSetHandleID()
        If iOperationID = 35020 Then
            ' Setting the picker fires dtpJBillDate_ValueChanged, but that handler acts only for
            ' 35010, so the loaded bill code is not regenerated.
            Me.dtpJBillDate.Value = objRow("JBillDate")
            ' A handler ID of zero or less leaves the name box as it was.
            If CInt(objRow("JHandleID")) > 0 Then
                Dim objOutList As DataSet
                If SystemPara.bOnline Then
                    objOutList = objClientData.PSelectData("TEmployee", "JID,JEmpCode,JEmpName", " where JDeptID=" & SystemPara.iDeptID & " and JID=" & objRow("JHandleID").ToString)
                Else
                    objOutList = oAccessOperateBasic.PSelectData("TEmployee", "JID,JEmpCode,JEmpName", " where JID=" & objRow("JHandleID").ToString)
                End If
                ' A Nothing DataSet or no row leaves the name empty. The online lookup finds the
                ' employee only in SystemPara.iDeptID.
                If Not objOutList Is Nothing AndAlso objOutList.Tables(0).Rows.Count > 0 Then
                    Me.idxJHandleID.Text = objOutList.Tables(0).Rows(0).Item("JEmpName").ToString
                End If
            End If
        Else
            ' New bills always start with an empty handler name.
            Me.idxJHandleID.Text = ""
        End If
    End Sub

    Private Sub PSetSupClient(ByVal iSupClientID As Integer)
        ' An ID of zero means no supplier: every supplier label is cleared and the price type
        ' falls back to 0.
        If iSupClientID = 0 Then
            idxJSupClientID.Text = ""
            lblJSupClientClassID.Text = ""
            lblJSupClientEndAmt2.Text = ""
            lblJSupClientCredAmt2.Text = ""
            iPriceType = 0
        Else
            Dim objList As DataSet
            If SystemPara.bOnline Then
                ' A subquery is passed as the table name so one row carries name, class, balance,
                ' credit and price type; left joins keep the supplier even without an account,
                ' client or class row, and isnull turns missing values into '' or 0.
                Dim sSql As String = "(select tsupclient.JID,JSupClientCode,JSupClientName,JClassName=isnull(tbasicsort.JClassName,''), " & _
                "jendamt=isnull(jendamt,0),jcredamt=isnull(jcredamt,0)," & _
                "JPriceType from tsupclient  left outer join vcurpaycollectacc " & _
                "on vcurpaycollectacc.JSupClientID=tsupclient.JID  " & _
                "left outer join tclient on tclient.JID=tsupclient.JID  " & _
                "left outer join tbasicsort on tbasicsort.JID=tsupclient.JClassID " & _
                "where  tsupclient.JID = " & iSupClientID & " ) as a"
                objList = objClientData.PSelectData(sSql, "*", "")
            Else
                ' The offline row must itself hold JClassName, jendamt, jcredamt and JPriceType,
                ' which are read below.
                objList = oAccessOperateBasic.PSelectData("tsupclient", "*", " where JID = " & iSupClientID)
            End If
            ' The supplier ID must exist, or Rows(0) fails.
            Dim objSupClientRow As DataRow = objList.Tables(0).Rows(0)

            idxJSupClientID.Text = objSupClientRow("JSupClientName").ToString
            lblJSupClientClassID.Text = objSupClientRow("JClassName").ToString
            lblJSupClientEndAmt2.Text = Format(objSupClientRow("jendamt"), SystemPara.sAmtFormat)
            lblJSupClientCredAmt2.Text = Format(objSupClientRow("jcredamt"), SystemPara.sAmtFormat)
            iPriceType = objSupClientRow("JPriceType")
        End If

    End Sub

    Private Sub btnJMemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJMemo.Click
        Dim objMemoForm As MemoForm
        objMemoForm = New MemoForm
        ' The dialog is modal, and whatever Memo holds once it closes is written back to the
        ' header.
        objMemoForm.Memo = objRow("JMemo").ToString
        objMemoForm.ShowDialog()
        objRow("JMemo") = objMemoForm.Memo
        objMemoForm.Dispose()
    End Sub


    Private Sub PurchSaleBill_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    End Sub

    Private Sub PSetControlSizeLocation()
        objSystemLogic.PAutoLocation(tbpBill)
    End Sub

    Private Sub btnJSupClientID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJSupClientID.Click
        Dim objChooseForm As New ChooseForm
        ' Function IDs outside these four leave the chooser's iFunctionID unset.
        Select Case iFunctionID
            Case 1201, 1302
                objChooseForm.iFunctionID = 30700
            Case 1101, 1301
                objChooseForm.iFunctionID = 30800
        End Select
        objChooseForm.sJSupClient = Me.idxJSupClientID.Text.Trim()
        objChooseForm.ShowDialog()
        Dim objSupClientRow As DataRow
        ' Nothing changes when the dialog returns no row or the same supplier; the chosen row must
        ' carry the same columns that PSetSupClient reads.
        If Not objChooseForm.objSelectRow Is Nothing Then
            If CInt(objRow("JSupClientID")) <> CInt(objChooseForm.objSelectRow("JID")) Then
                objSupClientRow = objChooseForm.objSelectRow
                objRow("JSupClientID") = objSupClientRow("JID")
                iPriceType = objSupClientRow("JPriceType")
                idxJSupClientID.Text = objSupClientRow("JSupClientName").ToString
                lblJSupClientClassID.Text = objSupClientRow("JClassName").ToString
                lblJSupClientEndAmt2.Text = Format(objSupClientRow("jendamt"), SystemPara.sAmtFormat)
                lblJSupClientCredAmt2.Text = Format(objSupClientRow("jcredamt"), SystemPara.sAmtFormat)
                ' The chosen name is kept in SystemPara so it outlives this form.
                SystemPara.sJSupClient = Me.idxJSupClientID.Text.Trim()
            End If
        End If
        objChooseForm.Dispose()


    End Sub

    Private Sub PSetBillCode(ByVal sDate As String, ByRef myRow As DataRow, ByVal iDeptID As Integer)
        ' Formatting to "yyyy-MM-dd" and assigning back to a Date drops any time of day, so a
        ' value with a time becomes midnight of that day.
        Dim dDate As Date = Format(CDate(sDate), "yyyy-MM-dd")
        ' myRow is only written here, so the code lands in whatever row the caller passes.
        myRow("JBillCode") = objSystemLogic.PGetBillCode(dDate, iFunctionID, iDeptID)
    End Sub

    Private Sub dtpJBillDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpJBillDate.ValueChanged
        ' Only new bills react: the bill code is made again for the new date, shown, and the date
        ' is written to the header.
        Select Case iOperationID
            Case 35010
                If SystemPara.bOnline Then
                    PSetBillCode(dtpJBillDate.Text, objRow, objRow("JDeptID"))
                    txtJBillCode.Text = objRow("JBillCode").ToString
                Else
                    PGetBillCodeOffNet()
                    txtJBillCode.Text = objRow("JCustomBillCode").ToString
                End If
                objRow("JBillDate") = CDate(dtpJBillDate.Text)
        End Select
    End Sub

    Private Sub PBindFlg()
        flgGrid.SetDataBinding(objGridDS, objGridDS.Tables(0).TableName)

        ' With sorting off, grid rows stay in table order, which the row loop in
        ' PSetFlgRowsReadonly depends on.
        flgGrid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None

        Dim myColumn As DataColumn
        For Each myColumn In objGridDS.Tables(0).Columns
            Select Case myColumn.ColumnName
                Case "JGoodsCode"
                    With flgGrid.Cols(myColumn.ColumnName)
                        .Caption = "编码"
                        .AllowEditing = False
                        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    End With
                Case "JGoodsName"
                    With flgGrid.Cols(myColumn.ColumnName)
                        .Caption = "名称"
                        .AllowEditing = False
                        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    End With
                Case "JUnit"
                    With flgGrid.Cols(myColumn.ColumnName)
                        .Caption = "单位"
                        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        ' "|..." gives the cell an ellipsis button; its click handling lives
                        ' outside this class.
                        .ComboList = "|..."
                    End With
                Case "JGridQty"
                    With flgGrid.Cols(myColumn.ColumnName)
                        .Caption = "数量"
                        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        .Format = SystemPara.sQtyFormat
                    End With
                    ' Quantity gets the same ellipsis button only when SystemPara.iVerID is 60.
                    If SystemPara.iVerID = 60 Then
                        flgGrid.Cols(myColumn.ColumnName).ComboList = "|..."
                    End If
                Case "JGridPrice"
                    With flgGrid.Cols(myColumn.ColumnName)
                        .Caption = "单价"
                        ' Price edits follow bCP, which is taken from SystemPara.bChangePrice in
                        ' PInitData.
                        .AllowEditing = bCP
                        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        .Format = SystemPara.sPriceFormat
                    End With
                Case "JGridAmt"
                    With flgGrid.Cols(myColumn.ColumnName)
                        .Caption = "金额"
                        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        .Format = SystemPara.sAmtFormat
                    End With
                Case "JDiscRate" '折扣率不可编辑
                    With flgGrid.Cols(myColumn.ColumnName)
                        .Caption = "折扣率"
                        .AllowEditing = False
                        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        .Format = SystemPara.sAmtFormat
                    End With

                ' Both the memo and the receiving-note columns show the same caption; whichever
                ' the table holds is shown.
                Case "JMemo", "JReceivingInform"
                    With flgGrid.Cols(myColumn.ColumnName)
                        .Caption = "备注"
                        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    End With
                Case Else
                    ' Every column not named above is hidden, including JOriginalPrice, JStockQty
                    ' and JGridOrderID.
                    flgGrid.Cols(myColumn.ColumnName).Visible = False

            End Select
        Next

        flgGrid.Cols(0).Width = 10 '选择列宽度设为10
        ' Each Move looks a column up by name, so the bound table must contain all seven columns;
        ' they end up at positions 1 to 7 in this order.
        flgGrid.Cols.Move(flgGrid.Cols("JGoodsCode").Index, 1)
        flgGrid.Cols.Move(flgGrid.Cols("JGoodsName").Index, 2)
        flgGrid.Cols.Move(flgGrid.Cols("JUnit").Index, 3)
        flgGrid.Cols.Move(flgGrid.Cols("JGridQty").Index, 4)
        flgGrid.Cols.Move(flgGrid.Cols("JGridPrice").Index, 5)
        flgGrid.Cols.Move(flgGrid.Cols("JGridAmt").Index, 6)
        flgGrid.Cols.Move(flgGrid.Cols("JDiscRate").Index, 7)


    End Sub

End Class
