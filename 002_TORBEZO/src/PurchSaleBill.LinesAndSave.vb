' Maintains the line grid of a purchase or sale bill form and saves the bill. Goods picked from
' objGoodsDS are merged into objGridDS as one line per goods and unit, and edits to quantity,
' price or amount recompute that line. Each such change refreshes the totals in txtQty and txtAmt
' through PSetQtyAmtLable. PSaveBill checks the bill's state and completeness, recomputes every
' amount, then sends copies of the bill and grid data sets to the online data service or the local
' store, depending on SystemPara.bOnline. The bCellChanged flag keeps the grid's own writes from
' re-entering the CellChanged calculation.
Imports System.Data.SqlServerCe
Partial Public Class PurchSaleBill
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds goods to the bill grid. A Nothing sender means the call came from code and adds only
    ''' the goods row under the flgGoods cursor. A click adds every goods row marked JSelected=1. It
    ''' does nothing but warn when the goods list is empty.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        If objGoodsDS Is Nothing OrElse objGoodsDS.Tables.Count = 0 OrElse objGoodsDS.Tables(0).Rows.Count = 0 Then
            MessageBox.Show("请选择货品!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
            Return
        End If

        ' Resets the select-all toggle, so the button again reads "全选" after goods are added.
        bChkState = True
        btnSelAll.Text = IIf(bChkState, "全选", "全消")
        Dim arrRow() As DataRow
        If sender Is Nothing Then
            ' Finds the current goods row by both goods ID and barcode, so the same goods under
            ' another barcode is not picked up.
            arrRow = objGoodsDS.Tables(0).Select("JGoodsID=" & flgGoods(flgGoods.Row, "JGoodsID").ToString & " and JBarCode='" & flgGoods(flgGoods.Row, "JBarCode").ToString & "'")
        Else
            arrRow = objGoodsDS.Tables(0).Select("JSelected=1")
        End If
        For Each objGoodsRow As DataRow In arrRow
            Dim arrRows() As DataRow
            Dim objGridRow As DataRow

            ' An existing line matches on goods ID and unit ID, so the same goods in a different
            ' unit becomes a separate line.
            arrRows = objGridDS.Tables(0).Select("JGoodsID=" & objGoodsRow("JGoodsID") & "and JMultiUnitID=" & objGoodsRow("JMultiUnitID"))
            If arrRows.Length > 0 Then
                ' A repeated add steps the line by one, down in withdraw mode and up otherwise.
                ' Version 60 leaves the quantity alone and only refreshes amount and text.
                ' Example: qty 2 at price 5 becomes qty 3, amount 15, text "3" plus the unit.
                If bWithDraw Then
                    If SystemPara.iVerID <> 60 Then
                        arrRows(0)("JGridQty") = arrRows(0)("JGridQty") - 1
                    End If
                Else
                    If SystemPara.iVerID <> 60 Then
                        arrRows(0)("JGridQty") = arrRows(0)("JGridQty") + 1
                    End If
                End If
                arrRows(0)("JGridAmt") = CDec(arrRows(0)("JGridPrice")) * CDec(arrRows(0)("JGridQty"))
                arrRows(0)("JMultiUnitText") = arrRows(0)("JGridQty") & arrRows(0)("JUnit")
            Else
                ' A new line is inserted and cleared, then receives every same-named column from
                ' the goods row before its price is set.
                objGridRow = SystemLoic.PInsertRows(objGridDS)
                SystemLoic.PClearRows(objGridRow, 0)
                objSystemLogic.PRowToRowBySameCol(objGoodsRow, objGridRow, False)
                objGridRow("JGridPrice") = PGetClientPrice(objGoodsRow)
                '由于JDiscRate字段可以直接修改然后计算应付金额  实收金额  实际折扣单价，所以先保存原价
                objGridRow("JOriginalPrice") = objGridRow("JGridPrice")
                ' The starting quantity is -1 for a withdrawal and 1 otherwise. It is 0 under
                ' version 60, where the quantity is entered through the colour/size form on edit.
                If bWithDraw Then
                    If SystemPara.iVerID = 60 Then
                        objGridRow("JGridQty") = 0
                    Else
                        objGridRow("JGridQty") = -1
                    End If
                Else
                    If SystemPara.iVerID = 60 Then
                        objGridRow("JGridQty") = 0
                    Else
                        objGridRow("JGridQty") = 1
                    End If

                End If
                objGridRow("JGridAmt") = CDec(objGridRow("JGridPrice")) * CDec(objGridRow("JGridQty"))
                objGridRow("JTransRate") = objGoodsRow("JTransRate")
                objGridRow("JMultiUnitID") = objGoodsRow("JMultiUnitID")
                objGridRow("JMultiUnitText") = objGridRow("JGridQty") & objGoodsRow("JUnit")

                '这部分主要是针对服装所添加的代码
                If objGridRow.Table.Columns.Contains("JReceivingInform") AndAlso objGoodsRow.Table.Columns.Contains("JMemo") Then
                    objGridRow("JReceivingInform") = objGoodsRow("JMemo")
                End If

            End If
            ' These steps run inside the loop, once for each goods row added, so the totals and
            ' tab switch repeat per row.
            PSetQtyAmtLable()               '计算汇总信息
            txtCode.Text = "" ' 清空原内容

            ' Switches to the second tab page, which holds the grid.
            tbcBill.SelectedIndex = 1
            SetScrollPosition()

            If Not ProdCodeDS Is Nothing Then
                PReflashGridOrderID(objGridDS.Tables(0), ProdCodeDS.Tables(0))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Opens chooser 2000, pre-filled with the current handler text. It writes only when a row was
    ''' selected and its JID differs from the bill's JHandleID. The chosen name is also kept in
    ''' SystemPara.sJHandle.
    ''' </summary>
    Private Sub btnJHandleID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJHandleID.Click
        Dim objChooseForm As New ChooseForm
        objChooseForm.iFunctionID = 2000
        objChooseForm.sJHandle = idxJHandleID.Text.Trim
        objChooseForm.ShowDialog()
        If objChooseForm.objSelectRow Is Nothing Then
        Else
            If CInt(objRow.Item("JHandleID")) = CInt(objChooseForm.objSelectRow.Item("JID")) Then

            Else
                objRow("JHandleID") = objChooseForm.objSelectRow("JID")
                idxJHandleID.Text = objChooseForm.objSelectRow("JEmpName").ToString
                SystemPara.sJHandle = idxJHandleID.Text.Trim
            End If
        End If
    End Sub
    Private Sub flgGrid_CellButtonClick(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles flgGrid.CellButtonClick
        FlexButtonClick()
    End Sub
    ''' <summary>
    ''' Acts on the cell button of the grid's current column. The unit column picks a new unit; the
    ''' quantity column opens the colour/size entry.
    ''' </summary>
    Private Sub FlexButtonClick()
        Dim sColName As String = flgGrid.Cols(flgGrid.Col).Name

        If sColName = "JUnit" Then
            ' Chooser 5000 lists the units of the current line's goods. A selection replaces code,
            ' unit, prices, unit ID and rate. The amount is recomputed with the line's existing
            ' quantity.
            Dim objChooseJUnit As New ChooseForm()
            objChooseJUnit.iFunctionID = 5000
            objChooseJUnit.iJGoodsID = flgGrid(flgGrid.Row, "JGoodsID")
            objChooseJUnit.ShowDialog()

            If Not objChooseJUnit.objSelectRow Is Nothing Then
                flgGrid(flgGrid.Row, "JGoodsCode") = objChooseJUnit.objSelectRow.Item("JGoodsCode")
                flgGrid(flgGrid.Row, "JUnit") = objChooseJUnit.objSelectRow.Item("JUnit")
                flgGrid(flgGrid.Row, "JGridPrice") = PGetClientPrice(objChooseJUnit.objSelectRow)
                flgGrid(flgGrid.Row, "JOriginalPrice") = flgGrid(flgGrid.Row, "JGridPrice")
                flgGrid(flgGrid.Row, "JGridAmt") = CDec(flgGrid(flgGrid.Row, "JGridPrice")) * CDec(flgGrid(flgGrid.Row, "JGridQty"))
                flgGrid(flgGrid.Row, "JMultiUnitID") = objChooseJUnit.objSelectRow.Item("JMultiUnitID")
                flgGrid(flgGrid.Row, "JMultiUnitText") = flgGrid(flgGrid.Row, "JGridQty") & flgGrid(flgGrid.Row, "JUnit")
                flgGrid(flgGrid.Row, "JTransRate") = objChooseJUnit.objSelectRow.Item("JTransRate")
            End If
        ElseIf sColName = "JGridQty" Then
            UseMyColourSize()
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when the colour/size form was opened. A JUseID of -1 exits early with the
    ''' default False. A JUseID above 0 passes -1 so the form subtracts; otherwise it passes 1.
    ''' </summary>
    Private Function UseMyColourSize() As Boolean
        Dim bOK As Boolean = False
        Dim arrRow() As DataRow

        Dim sDefaultColName As String = "JAuxQty"
        Dim iAddOrSubFlag As Integer = 1
        If objRow("JUseID") = -1 Then
            Exit Function
        ElseIf objRow("JUseID") > 0 Then
            iAddOrSubFlag = -1
        End If

        ' Runs only for a real goods ID that PJudgeExistGoodsAtt reports as having attributes.
        If Not (flgGrid(flgGrid.Row, "JGoodsID") = 0) AndAlso objClientData.PJudgeExistGoodsAtt(flgGrid(flgGrid.Row, "JGoodsID"), "(" & CStr(flgGrid(flgGrid.Row, "JGoodsID")) & ")") Then
            ' Passes the current row's line: goods and unit, as each unit of a goods is its own line.
            arrRow = objGridDS.Tables(0).Select("JGoodsID=" & flgGrid(flgGrid.Row, "JGoodsID") & " and JMultiUnitID=" & flgGrid(flgGrid.Row, "JMultiUnitID"))
            ' The first grid row matching the current goods and unit is handed to the form along
            ' with ProdCodeDS.
            PUseColourSizeForm(ProdCodeDS, sDefaultColName, iAddOrSubFlag, arrRow(0))
            bOK = True
        End If
        Return bOK
    End Function
    ''' <summary>
    ''' Under version 60, outside loading, typing into the quantity cell is cancelled whenever the
    ''' colour/size form took over the entry.
    ''' </summary>
    Private Sub flgGrid_StartEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles flgGrid.StartEdit
        If SystemPara.iVerID = 60 AndAlso Not bFromLoad Then
            If flgGrid.Cols(e.Col).Name = "JGridQty" Then
                e.Cancel = UseMyColourSize()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writing amount or price inside this handler raises CellChanged again. bCellChanged is
    ''' cleared before those writes, so the nested calls return at once, and it is restored at the
    ''' end. The header row and the first column are ignored.
    ''' </summary>
    Private Sub flgGrid_CellChanged(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles flgGrid.CellChanged
        If Not bCellChanged Then
            Return
        End If
        If e.Row > 0 AndAlso e.Col > 0 Then
            Select Case flgGrid.Cols(e.Col).Name
                Case "JGridQty"
                    bCellChanged = False
                    ' Quantity edit: amount = qty × price, e.g. 3 × 4.5 = 13.5. The unit text
                    ' follows the new quantity.
                    flgGrid(e.Row, "JGridAmt") = CDec(flgGrid(e.Row, "JGridQty")) * CDec(flgGrid(e.Row, "JGridPrice"))
                    flgGrid(e.Row, "JMultiUnitText") = flgGrid(e.Row, "JGridQty") & flgGrid(e.Row, "JUnit")
                    PSetQtyAmtLable() '计算汇总信息
                Case "JGridPrice"

                    ' Price and amount edits are recalculated only when bCP is set. Otherwise the
                    ' handler returns with bCellChanged still True.
                    If Not bCP Then Return
                    bCellChanged = False
                    ' Negative prices are clamped to 0 before the amount is computed.
                    If CDec(flgGrid(e.Row, "JGridPrice")) < 0 Then
                        flgGrid(e.Row, "JGridPrice") = 0
                    End If
                    flgGrid(e.Row, "JGridAmt") = CDec(flgGrid(e.Row, "JGridQty")) * CDec(flgGrid(e.Row, "JGridPrice"))
                    ' For functions 1101 and 1201 the discount rate is price over original price,
                    ' e.g. 8 / 10 = 0.8. It is skipped when the original price is 0.
                    Select Case iFunctionID
                        Case 1101, 1201
                            If CDec(flgGrid(e.Row, "JOriginalPrice")) <> 0 Then
                                flgGrid(e.Row, "JDiscRate") = CDec(flgGrid(e.Row, "JGridPrice")) / CDec(flgGrid(e.Row, "JOriginalPrice"))
                            End If
                    End Select
                    PSetQtyAmtLable() '计算汇总信息
                Case "JGridAmt"
                    If Not bCP Then Return
                    bCellChanged = False
                    ' Amount edit back-computes the price, e.g. amount 20 over qty 4 gives price
                    ' 5. A zero quantity leaves the price unchanged.
                    If CDec(flgGrid(e.Row, "JGridQty")) <> 0 Then
                        flgGrid(e.Row, "JGridPrice") = CDec(flgGrid(e.Row, "JGridAmt")) / CDec(flgGrid(e.Row, "JGridQty"))
                    End If
                    Select Case iFunctionID
                        Case 1101, 1201
                            If CDec(flgGrid(e.Row, "JOriginalPrice")) <> 0 Then
                                flgGrid(e.Row, "JDiscRate") = CDec(flgGrid(e.Row, "JGridPrice")) / CDec(flgGrid(e.Row, "JOriginalPrice"))
                            End If
                    End Select
                    PSetQtyAmtLable() '计算汇总信息
            End Select
        End If
        ' Re-arms the handler for the next user edit.
        bCellChanged = True
    End Sub
    ''' <summary>
    ''' Totals are sums over every grid row, formatted with the system's quantity and amount
    ''' formats. Update repaints the text boxes at once.
    ''' </summary>
    Private Sub PSetQtyAmtLable()
        '计算汇总信息
        txtQty.Text = Format(objSystemLogic.PGetSumCol(objGridDS.Tables(0), "JGridQty", ""), SystemPara.sQtyFormat)
        txtAmt.Text = Format(objSystemLogic.PGetSumCol(objGridDS.Tables(0), "JGridAmt", ""), SystemPara.sAmtFormat)
        txtQty.Update()
        txtAmt.Update()
    End Sub
    ''' <summary>
    ''' Recomputes every line amount as qty × price and stores their sum in JBillAmt. Both grid and
    ''' bill totals then agree before saving. It needs the bill table to have a first row.
    ''' </summary>
    Private Sub PReComputeAmt()
        Dim decBillAmt As Decimal = 0
        For Each objRow1 As DataRow In objGridDS.Tables(0).Select
            objRow1("JGridAmt") = CDec(objRow1("JGridQty")) * CDec(objRow1("JGridPrice"))
            decBillAmt += CDec(objRow1("JGridAmt"))
            objRow1.EndEdit()
        Next
        objBillDS.Tables(0).Rows(0)("JBillAmt") = decBillAmt
    End Sub
    ''' <summary>
    ''' Save order: modify-state checks, date check, required-field check, zero-price prompt,
    ''' recompute, credit check, then the backend save. Any failed check returns without saving.
    ''' iUpdateType 2 requests printing.
    ''' </summary>
    Private Sub PSaveBill(ByVal iUpdateType As Integer)
        Dim objDS As DataSet                                                    '后台操作数据集
        Dim objDS1 As DataSet                                                   '后台操作数据集
        Dim bPrintFlag As Boolean
        Dim oParaDS As DataSet

        ' Operation 35020 edits an existing bill. Online bills of function 1201 that are already
        ' collected, and any bill already checked, cannot be changed. The form then closes with
        ' bModify set.
        Select Case iOperationID       '对于修改控制单据是否已经审核或者是经收款，对于审核和收款进行相应的判断
            Case 35020
                '需要修改单据时
                If SystemPara.bOnline AndAlso iFunctionID = 1201 Then
                    '发货单的修改还需要判断是否已经收款
                    oParaDS = objClientData.PSelectData("VStockIOBillBrow", "JPayCollID,JChkrID", " where jid=" & iJBillID)

                    If CInt(oParaDS.Tables(0).Rows(0).Item("JPayCollID")) = 0 Then

                    Else
                        MessageBox.Show("当前单据已经收款,不能进行修改操作!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                        bModify = True
                        Me.Close()
                        Return
                    End If
                End If
                If CInt(objBillDS.Tables(0).Rows(0)("JChkrID")) > 0 Then
                    MessageBox.Show("当前单据已经审核,不能进行修改操作!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                    bModify = True
                    Me.Close()
                    Return
                End If
        End Select

        ' The date is written to the bill row before PChkBillDate runs, so a rejected date stays
        ' in the row.
        objRow("JBillDate") = dtpJBillDate.Value
        '注意单据日期检查的位置

        If Not PChkBillDate(dtpJBillDate.Value) Then
            Return
        End If

        SelectNextControl(tbcBill.TabPages(tbcBill.SelectedIndex), True, True, True, True)

        txtJGoodsCode.Focus()

        flgGrid.Update()

        ' Each bill needs at least one line with a nonzero quantity. Function 1205 also needs the
        ' second department and stock fields. Functions 1101, 1201, 1301 and 1302 need the
        ' supplier/client field.
        Select Case iFunctionID
            Case 1101, 1201, 1301, 1302          '销售退货或者是采购入库单保存时数据检查
                If objGridDS.Tables(0).Select("JGridQty<>0").Length = 0 OrElse idxJSupClientID.Text = "" Then
                    MessageBox.Show("输入内容不完整!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                    Return
                End If
            Case 1205                                                           '盘点单
                If objGridDS.Tables(0).Select("JGridQty<>0").Length = 0 OrElse idxJSecondDeptID.Text = "" OrElse _
                idxJMoveInStockID.Text = "" Then
                    MessageBox.Show("输入内容不完整!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                    Return
                End If
            Case 1102, 1202                                                     '采购或销售订货单

                If objGridDS.Tables(0).Select("JGridQty<>0").Length = 0 Then
                    MessageBox.Show("输入内容不完整!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                    Return
                End If
        End Select

        Select Case iFunctionID
            Case 1101, 1201, 1205, 1102, 1202
                ' Lines priced at 0 need confirmation; Cancel aborts the save.
                If objGridDS.Tables(0).Select("JGridPrice=0").Length > 0 Then
                    If MessageBox.Show("存在单价为0的货品,是否继续?", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1) = DialogResult.Cancel Then
                        Return
                    End If
                End If
        End Select
        ' Amounts are rebuilt here so a stale line amount cannot reach the saved bill.
        PReComputeAmt()
        PSetQtyAmtLable()
        ' Online sale bills of function 1201 must pass the client credit check.
        If SystemPara.bOnline AndAlso iFunctionID = 1201 AndAlso Not PChkClientCredit(objBillDS) Then
            Return
        End If
        ' Copies are sent to the backend and printing, so clearing the form's data sets after a
        ' new-bill save leaves them intact.
        objDS = objBillDS.Copy
        objDS1 = objGridDS.Copy
        bPrintFlag = False
        ' The print flag is passed to the online save only for these functions when iUpdateType is
        ' 2.
        Select Case iFunctionID
            Case 1101, 1201, 1205, 1202, 1102                '销售发货单，采购入库单保存后需要提示是否需要打印
                If iUpdateType = 2 Then
                    bPrintFlag = True
                End If
        End Select
        If SystemPara.bOnline Then
            If objClientData.PUpdateBillWithDS4(objDS, objDS1, ProdCodeDS, Nothing, False, bPrintFlag) Then

                MessageBox.Show("保存成功!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                If iUpdateType = 2 Then
                    Select Case iFunctionID
                        Case 1301, 1101, 1302, 1201, 1205, 1202, 1102
                            ' Excel printing is used when iPrint is 3 and iPrintStyle is 1.
                            ' Otherwise a ticket is printed from the saved copies.
                            If SystemPara.iPrint = 3 And SystemPara.iPrintStyle = 1 Then
                                objClientData.PExcelPrint(objClientData.iVID, iFunctionID)
                            Else
                                objClientData.PTicketPrint(objDS, objDS1)
                            End If

                    End Select
                End If
                '修改时保存后不初始化货品数据

                If iOperationID = 35010 Then
                    ' After saving a new bill (35010) the header fields, withdraw box and all
                    ' three data sets are cleared and PInitData prepares the next bill. Any other
                    ' operation closes the form with bModify set.
                    idxJSecondDeptID.Text = "" '清空二级部门
                    idxJMoveInStockID.Text = "" '清空出库仓库
                    idxJSupClientID.Text = "" '清空供应商信息
                    idxJHandleID.Text = "" '清空经手人
                    chkWithDraw.CheckState = CheckState.Unchecked
                    objBillDS.Tables(0).Rows.Clear()
                    objGridDS.Tables(0).Rows.Clear()
                    If objGoodsDS IsNot Nothing Then objGoodsDS.Tables(0).Rows.Clear()
                    PInitData()
                Else
                    bModify = True
                    Me.Close()
                End If
            Else
                MessageBox.Show("保存失败!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                '保存失败
            End If
        Else
            ' The local save path shares the same reset-or-close logic but does no printing.
            If oAccessOperateBill.PUpdateBillWithDS4(objDS, objDS1, ProdCodeDS, Nothing, SystemPara.iDALPara) Then
                MessageBox.Show("保存成功!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                If iOperationID = 35010 Then
                    idxJSecondDeptID.Text = "" '清空二级部门
                    idxJMoveInStockID.Text = "" '清空出库仓库
                    idxJSupClientID.Text = "" '清空供应商信息
                    idxJHandleID.Text = "" '清空经手人
                    chkWithDraw.CheckState = CheckState.Unchecked
                    objBillDS.Tables(0).Rows.Clear()
                    objGridDS.Tables(0).Rows.Clear()
                    If objGoodsDS IsNot Nothing Then objGoodsDS.Tables(0).Rows.Clear()
                    PInitData()
                Else
                    bModify = True
                    Me.Close()
                End If
            Else
                MessageBox.Show("保存失败!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                '保存失败
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets JGridOrderID to iOrderID on every row of the table matching the filter sCon. A filter
    ''' matching no rows changes nothing.
    ''' </summary>
    Private Sub PReflashGridOrderID(ByRef oProcDT As DataTable, ByVal sCon As String, ByVal iOrderID As Integer)
        For Each objCSRow As DataRow In oProcDT.Select(sCon)
            objCSRow("JGridOrderID") = iOrderID
        Next
    End Sub

End Class
