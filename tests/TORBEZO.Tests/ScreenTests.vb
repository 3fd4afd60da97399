Imports C1.Win.C1FlexGrid

''' <summary>
''' The offline screens driven through their own controls and grids, with the state an offline
''' login leaves (machine 1, user 001 of group 1, stock 1, version 60 with colour/size entry).
''' </summary>
Public Class ScreenTests
    ''' <summary>
    ''' Every test here calls this first. It builds the local data, sets the shared SystemPara
    ''' fields one by one, and then requires the stock lookup to return True. If the lookup fails, a
    ''' test stops at this assertion before any screen opens.
    ''' </summary>
    Public Shared Sub POffline()
        PMakeLocalData()
        ' These are shared fields, so values left by one test stay until the next POffline sets
        ' them again. Fields not named here, such as iDeptID and iDeptType, keep whatever a test
        ' left.
        SystemPara.bOnline = False : SystemPara.sLang = "CN" : SystemPara.iMachineID = 1
        SystemPara.iInputID = 1 : SystemPara.iUserGroup = 1 : SystemPara.iPrint = 0 : SystemPara.bChangePrice = False
        Assert.True(New LoginSoftWare().PGetStockID())
    End Sub

    ''' <summary>Runs act on the form once the dialog's timer tick has returned, so it may raise message boxes.</summary>
    Public Shared Sub PLater(ByVal oForm As Form, ByVal act As Action)
        ' BeginInvoke only posts the delegate to the form's message queue. act therefore runs on
        ' the UI thread after the current handler returns, inside the loop that keeps a modal
        ' dialog open. The form's handle must already exist.
        oForm.BeginInvoke(New MethodInvoker(Sub() act()))
    End Sub

    ''' <summary>
    ''' Control has no public way to raise DoubleClick, so the protected OnDoubleClick is called by
    ''' reflection. The control handles it at its current selection, so callers select the row
    ''' first.
    ''' </summary>
    Public Shared Sub PDouble(ByVal oCtl As Control)
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oCtl, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Types sText into a grid cell as a user does: select, begin edit, type, end edit.</summary>
    Public Shared Function PEdit(ByVal oGrid As C1FlexGrid, ByVal iRow As Integer, ByVal sCol As String, ByVal sText As String) As Boolean
        ' Selecting moves the current cell, so BeginEdit opens the editor on that cell and not on
        ' wherever the grid last was.
        oGrid.Select(iRow, oGrid.Cols(sCol).Index)
        ' A False here lets callers assert that the cell accepted editing at all.
        If Not oGrid.BeginEdit(True) Then Return False
        oGrid.EditingControl.Text = sText
        ' EndEdit's result shows whether the grid kept the text. The "xyz" edit in the inventory
        ' test ignores it and checks only that the editor closed.
        Return oGrid.EndEdit()
    End Function

    ''' <summary>Types a digit into a grid cell as the keyboard does: its key down, character and key up messages.</summary>
    Public Shared Sub PType(ByVal oGrid As C1FlexGrid, ByVal iRow As Integer, ByVal sCol As String, ByVal cDigit As Char)
        oGrid.Select(iRow, oGrid.Cols(sCol).Index)
        ' The three messages are sent in the order a real keystroke produces them: key down,
        ' character, key up. Each carries the character code as wParam, which for a digit is also
        ' its virtual-key code.
        For Each iMsg As Integer In {&H100, &H102, &H101}
            ' WndProc is protected, so it is reached by reflection. The messages then pass through
            ' the grid's own key handling. In the bill tests, that handling opens AuxAttGridForm.
            GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oGrid, New Object() {Message.Create(oGrid.Handle, iMsg, New IntPtr(AscW(cDigit)), IntPtr.Zero)})
        Next
    End Sub

    ''' <summary>In the ChooseForm the action opens: search sFind, pick row iRow, then OK (or double-click).</summary>
    Public Shared Sub PChoose(ByVal act As Action, ByVal iRow As Integer, Optional ByVal sFind As String = "", Optional ByVal bDouble As Boolean = False)
        ' The callback acts only on a ChooseForm and returns at once for any other form it is
        ' given.
        PAnswer(act, , Sub(f)
                           If Not TypeOf f Is ChooseForm Then Return
                           ' The pick is posted with PLater, so it runs inside the dialog's own
                           ' message loop after the form has shown.
                           PLater(f, Sub()
                                         Dim oGrid = PCtl(Of C1FlexGrid)(f, "flgInfo")
                                         ' In a single-line If, every colon-joined statement
                                         ' depends on the condition. The search text is therefore
                                         ' set and searched only when the top panel is visible;
                                         ' otherwise the list is used as loaded.
                                         If PCtl(Of Panel)(f, "pnlTop").Visible Then PCtl(Of TextBox)(f, "txtCode").Text = sFind : PCtl(Of Button)(f, "btnSeek").PerformClick()
                                         ' Row 0 is the header in these grids, so iRow 1 is the
                                         ' first listed item. Only the row changes; the current
                                         ' column stays.
                                         oGrid.Select(iRow, oGrid.Col)
                                         If bDouble Then PDouble(oGrid) Else PCtl(Of Button)(f, "btnOK").PerformClick()
                                     End Sub)
                       End Sub)
    End Sub

    ''' <summary>
    ''' Opens list iFunc in a ChooseForm and returns the row it left in objSelectRow. iGoodsID is
    ''' passed as iJGoodsID; only the 5000 call below sets it, and that call's row carries JUnit.
    ''' </summary>
    Public Shared Function PPick(ByVal iFunc As Integer, ByVal sFind As String, ByVal iRow As Integer, ByVal bDouble As Boolean, Optional ByVal iGoodsID As Integer = 0) As DataRow
        Dim oForm As New ChooseForm With {.iFunctionID = iFunc, .iJGoodsID = iGoodsID}
        ' ShowDialog blocks until the action posted by PChoose accepts a row and closes the form,
        ' so objSelectRow is read only after the pick.
        PChoose(Sub() oForm.ShowDialog(), iRow, sFind, bDouble)
        Return oForm.objSelectRow
    End Function

    <Fact>
    Public Sub ChooseFormReturnsThePickedRowOfEveryList()
        POffline()
        ' The calls mix OK and double-click, so both ways of accepting a row are shown to return
        ' it.
        Assert.Equal("华联超市", PPick(30700, "华联", 1, False)("JSupClientName"))
        Assert.Equal("康源食品批发部", PPick(30800, "", 2, True)("JSupClientName"))
        Assert.Equal("管理员", PPick(1000, "管理", 1, False)("JUserName"))
        Assert.Equal("李娜", PPick(2000, "李", 1, True)("JEmpName"))
        Assert.Equal("中山路店", PPick(3000, "中山", 1, False)("JClassName"))
        ' Picking from list 3000 also leaves SystemPara.iSelectDeptID set, here to 1.
        Assert.Equal(1, SystemPara.iSelectDeptID)
        Assert.Equal("后仓", PPick(4000, "后", 1, True)("JClassName"))
        Dim oUnit As DataRow = PPick(5000, "", 1, True, 3)
        Assert.Equal("箱", oUnit("JUnit"))
        Assert.Equal(1, CInt(oUnit("JMultiUnitID")))
        ' Exit leaves no row.
        Dim oForm As New ChooseForm With {.iFunctionID = 2000}
        PAnswer(Sub() oForm.ShowDialog(), , Sub(f) If TypeOf f Is ChooseForm Then PCtl(Of Button)(f, "btnExit").PerformClick())
        Assert.Null(oForm.objSelectRow)
        ' No department of a type above 0, or only one other than the current department: the
        ' branch list is empty, when shown and when searched.
        For Each sSql As String In {"update TDepartment set JDeptType=0", "insert into TDepartment values (2, '002', '北区', 0, 0, 1, 2)"}
            ' The passes are cumulative. The second insert runs after the first pass's update, so
            ' its list query sees all departments at type 0 plus the new department 2. iDeptType
            ' is set to 0 on each pass to match.
            AccessOperateBasic.Instance.PRunCmd(sSql) : SystemPara.iDeptType = 0
            ' Starting at -1 makes the assertion fail if the callback never read the grid.
            Dim iRows As Integer = -1
            PAnswer(Sub() Call New ChooseForm With {.iFunctionID = 3000}.ShowDialog(), , Sub(f)
                                                                                      If Not TypeOf f Is ChooseForm Then Return
                                                                                      PCtl(Of Button)(f, "btnSeek").PerformClick()
                                                                                      iRows = PCtl(Of C1FlexGrid)(f, "flgInfo").Rows.Count
                                                                                      PCtl(Of Button)(f, "btnExit").PerformClick()
                                                                                  End Sub)
            ' A count of 1 is the header row alone, so no branch was listed.
            Assert.Equal(1, iRows)
        Next
    End Sub

    ''' <summary>Opens a bill as MDIForm does.</summary>
    Public Shared Function POpenBill(ByVal iFunc As Integer) As PurchSaleBill
        ' Shows the bill without blocking and with operation 35010, which this file uses for new
        ' bills. A saved bill is reopened further down with 35020 and its iJBillID.
        Dim oBill As New PurchSaleBill With {.iFunctionID = iFunc, .iOperationID = 35010}
        oBill.Show()
        Return oBill
    End Function

    ''' <summary>
    ''' A new bill with its header picked through ChooseForm (client/supplier row iSup, or
    ''' department and stock for 1205, handler row iHandle), goods added by code with quantity
    ''' sQty typed into the grid, saved. Returns the messages.
    ''' </summary>
    Public Shared Function PNewBill(ByVal iFunc As Integer, ByVal iSup As Integer, ByVal iHandle As Integer, ByVal sCode As String, ByVal sQty As String) As List(Of String)
        Dim oBill As PurchSaleBill = POpenBill(iFunc)
        ' 1101, 1201, 1301 and 1302 take a client or supplier row. 1205 takes a second department
        ' and a move-in stock, both row 1. 1102 and 1202 take neither, so only the handler is
        ' picked for them.
        Select Case iFunc
            Case 1101, 1201, 1301, 1302
                PChoose(Sub() PCtl(Of Button)(oBill, "btnJSupClientID").PerformClick(), iSup)
            Case 1205
                PChoose(Sub() PCtl(Of Button)(oBill, "btnJSecondDeptID").PerformClick(), 1)
                PChoose(Sub() PCtl(Of Button)(oBill, "btnJMoveInStockID").PerformClick(), 1)
        End Select
        PChoose(Sub() PCtl(Of Button)(oBill, "btnJHandleID").PerformClick(), iHandle)
        ' The goods code box and the line grid are worked on tab 1. The quantity goes into row 1,
        ' the first line below the header, since the bill starts empty.
        PCtl(Of TabControl)(oBill, "tbcBill").SelectedIndex = 1
        PCtl(Of TextBox)(oBill, "txtJGoodsCode").Text = sCode
        PCtl(Of Button)(oBill, "btnAddGoods").PerformClick()
        ' The assertion fails if the quantity cell refused editing.
        Assert.True(PEdit(PCtl(Of C1FlexGrid)(oBill, "flgGrid"), 1, "JGridQty", sQty))
        PCtl(Of TabControl)(oBill, "tbcBill").SelectedIndex = 3
        ' The messages raised by the save are returned. PurchSaleBillSavesEveryBillTypeOffline
        ' requires exactly the one success message.
        Dim lMsg = PAnswer(Sub() PCtl(Of Button)(oBill, "btnSave").PerformClick())
        oBill.Close()
        Return lMsg
    End Function

    ''' <summary>
    ''' Reads a local table directly through the bill data layer, so assertions check what was
    ''' stored rather than what a screen shows. sWhere is appended as given, so callers start it
    ''' with its own space.
    ''' </summary>
    Private Shared Function PLocal(ByVal sTable As String, ByVal sWhere As String) As DataTable
        Return AccessOperateBill.Instance.PSelectData(sTable, "*", sWhere).Tables(0)
    End Function

    <Fact>
    Public Sub PurchSaleBillSavesEveryBillTypeOffline()
        POffline()
        ' The loop order fixes the JID order asserted below. 1301 and then 1302 go to TOrderBill;
        ' the other five go to TStockIOBill in the order listed.
        For Each iFunc As Integer In {1301, 1101, 1302, 1201, 1205, 1102, 1202}
            Assert.Equal({"保存成功!"}, PNewBill(iFunc, 2, 2, "S001", "2"))
        Next
        ' Supplier 2 and departments have the retail price 9.90, client 2 the wholesale price 7.50.
        Dim oOrders As DataTable = PLocal("TOrderBill", " order by JID")
        Assert.Equal({1301, 1302}, oOrders.Select().Select(Function(r) CInt(r("JBillType"))))
        ' With quantity 2, 19.8 is 2 × 9.90 and 15 is 2 × 7.50, the wholesale price of client 2.
        Assert.Equal({19.8D, 15D}, oOrders.Select().Select(Function(r) CDec(r("JBillAmt"))))
        ' Row 2 of the two pick lists yields different IDs: 5 for the first order and 2 for the
        ' second.
        Assert.Equal({5, 2}, oOrders.Select().Select(Function(r) CInt(r("JSupClientID"))))
        Dim oBills As DataTable = PLocal("TStockIOBill", " order by JID")
        Assert.Equal({1101, 1201, 1205, 1102, 1202}, oBills.Select().Select(Function(r) CInt(r("JBillType"))))
        Assert.Equal({19.8D, 15D, 19.8D, 19.8D, 19.8D}, oBills.Select().Select(Function(r) CDec(r("JBillAmt"))))
        Assert.Equal({2, 2, 2, 2, 2}, oBills.Select().Select(Function(r) CInt(r("JHandleID"))))
        ' Rows(2) is the third stock bill, the 1205 transfer. Its department and move-in stock are
        ' 1 and 2.
        Assert.Equal({1, 2}, {CInt(oBills.Rows(2)("JSecondDeptID")), CInt(oBills.Rows(2)("JMoveInStockID"))})
        ' Rows(1) is the 1201 sales bill; its generated code begins with "SI_1_".
        Assert.StartsWith("SI_1_", CStr(oBills.Rows(1)("JCustomBillCode")))
        ' The line of bill 2 keeps the goods name, and its unit text shows the quantity 2 with its
        ' unit.
        Assert.Equal({"精梳棉袜", "2双"}, {CStr(PLocal("TStockIOGrid", " where JBillID=2").Rows(0)("JGoodsName")), CStr(PLocal("TStockIOGrid", " where JBillID=2").Rows(0)("JMultiUnitText"))})
        ' Logged in to a department of type 0, which is not among those a transfer goes to: none is found.
        AccessOperateBasic.Instance.PRunCmd("INSERT INTO TDepartment VALUES (2, '002', '配送中心', 0, 1, 0, 2)")
        SystemPara.iDeptID = 2 : SystemPara.iDeptType = 0
        Dim oBill As PurchSaleBill = POpenBill(1205)
        ' The name is typed and the box's LostFocus handler is then called directly with a null
        ' sender, which runs the same lookup a user leaving the box would.
        PCtl(Of TextBox)(oBill, "idxJSecondDeptID").Text = "中山"
        Assert.Equal({"找不到纪录！"}, PAnswer(Sub() PCall(oBill, "idxJSecondDeptID_LostFocus", Nothing, EventArgs.Empty)))
        oBill.Close()
        ' iDeptID goes back to 1 after the bill closes. iDeptType stays 0.
        SystemPara.iDeptID = 1
    End Sub

    <Fact>
    Public Sub PurchSaleBillLineToolsChangeTheGrid()
        POffline()
        Dim oBill As PurchSaleBill = POpenBill(1201)
        Dim flgGrid = PCtl(Of C1FlexGrid)(oBill, "flgGrid"), flgGoods = PCtl(Of C1FlexGrid)(oBill, "flgGoods")
        Dim tbc = PCtl(Of TabControl)(oBill, "tbcBill")
        ' The client list is searched with "张记" and row 1 is accepted by double-click. The header
        ' box then shows the full client name.
        PChoose(Sub() PCtl(Of Button)(oBill, "btnJSupClientID").PerformClick(), 1, "张记", True)
        Assert.Equal("张记便利店", PCtl(Of TextBox)(oBill, "idxJSupClientID").Text)
        ' The MemoForm is filled and confirmed directly in the callback, without PLater. The memo
        ' ends up in header row 0 of objBillDS.
        PAnswer(Sub() PCtl(Of Button)(oBill, "btnJMemo").PerformClick(), , Sub(f)
                                                                              If Not TypeOf f Is MemoForm Then Return
                                                                              PCtl(Of TextBox)(f, "txtJMemo").Text = "送货上门"
                                                                              PCtl(Of Button)(f, "btnOK").PerformClick()
                                                                          End Sub)
        Assert.Equal("送货上门", oBill.objBillDS.Tables(0).Rows(0)("JMemo"))
        ' Goods tab: class 服装 lists T001, P001 and S001; ticking T001 and OK adds it.
        tbc.SelectedIndex = 2
        PCtl(Of ComboBox)(oBill, "cmbType").SelectedValue = 1
        PCtl(Of Button)(oBill, "btnScan").PerformClick()
        ' Four rows are the header plus the three goods of the class.
        Assert.Equal(4, flgGoods.Rows.Count)
        CType(flgGoods, DataGridView).Rows(2).Cells("JSelected").Value = True
        PCtl(Of Button)(oBill, "btnAdd").PerformClick()
        ' After Add the bill grid holds one line below its header, and the screen goes back to tab
        ' 1.
        Assert.Equal({2, 1}, {flgGrid.Rows.Count, tbc.SelectedIndex})
        ' A line added this way starts at quantity 0.
        Assert.Equal({"T001", "0"}, {flgGrid(1, "JGoodsCode"), CStr(flgGrid(1, "JGridQty"))})
        ' Version 60: the quantity of goods with colours and sizes comes from AuxAttGridForm, which
        ' a digit typed into the quantity cell opens once.
        Dim iShown As Integer = 0
        ' The typed 9 only opens AuxAttGridForm. The line's quantity becomes the total of the
        ' cells entered there, not 9.
        PAnswer(Sub() PType(flgGrid, 1, "JGridQty", "9"c), , Sub(f)
                                                              If Not TypeOf f Is AuxAttGridForm Then Return
                                                              iShown += 1
                                                              Dim g = PCtl(Of C1FlexGrid)(f, "flgAuxAttGrid")
                                                              ' The two cells sit on different rows of the aux
                                                              ' grid. Its last row holds the total, 2 + 3 = 5,
                                                              ' read before OK.
                                                              PEdit(g, 1, "JAuxQty_11", "2")
                                                              PEdit(g, 2, "JAuxQty_12", "3")
                                                              Assert.Equal(5D, CDec(g(g.Rows.Count - 1, "JAuxQty")))
                                                              PCtl(Of Button)(f, "btnOK").PerformClick()
                                                          End Sub)
        ' iShown = 1 shows the keystroke opened the form once. The quantity cell is no longer in
        ' edit mode afterwards.
        Assert.Equal({1, 0}, {iShown, If(flgGrid.IsCurrentCellInEditMode, 1, 0)})
        ' 265.5 is 5 × 53.10, the line's unit price times the total from the aux grid.
        Assert.Equal({5D, 265.5D}, {CDec(flgGrid(1, "JGridQty")), CDec(flgGrid(1, "JGridAmt"))})
        Assert.Equal("5.00件", flgGrid(1, "JMultiUnitText"))
        ' Function 1207 shows the same colours and sizes; a pack unit of rate 2.5 turns 2 into 5.
        AccessOperateBasic.Instance.PRunCmd("insert into TMultiUnit (JID, JGoodsID, JUnit, JTransRate, JDefaultUnit) values (9, 1, '包', 2.5, 0)")
        Dim dTotals As New List(Of Decimal)
        For Each iFunc As Integer In {1207, 1201}
            ' Each pass gives the form the bill's first line and its ProdCodeDS, so it opens on
            ' the cells entered above.
            Dim oAux As New AuxAttGridForm With {.iFunctionID = iFunc, .oCurGoodsRow = oBill.objGridDS.Tables(0).Rows(0), .oAuxAttRecordDataSet = oBill.ProdCodeDS}
            PAnswer(Sub() oAux.ShowDialog(), , Sub(f)
                                                   If Not TypeOf f Is AuxAttGridForm Then Return
                                                   Dim g = PCtl(Of C1FlexGrid)(f, "flgAuxAttGrid")
                                                   ' Only under 1201 is the unit combo switched to its
                                                   ' second entry before 2 is entered in the first
                                                   ' cell. Under 1207 nothing is entered.
                                                   If iFunc = 1201 Then PCtl(Of ComboBox)(f, "cmbMultiUnlt").SelectedIndex = 1 : PEdit(g, 1, "JAuxQty_11", "2")
                                                   dTotals.Add(CDec(g(g.Rows.Count - 1, "JAuxQty")))
                                                   ' The form is closed without OK on both passes, so
                                                   ' nothing is written back and ProdCodeDS still has
                                                   ' two rows afterwards.
                                                   f.Close()
                                               End Sub)
        Next
        ' 1207 reads back 2 + 3 = 5. Under 1201 the total is 8, which matches 2 × 2.5 = 5 in the
        ' first cell plus the 3 already in the second.
        Assert.Equal({5D, 8D}, dTotals)
        ' The pack unit is removed again, so later lookups of goods 1 see only its earlier units.
        AccessOperateBasic.Instance.PRunCmd("delete from TMultiUnit where JID=9")
        Assert.Equal(2, oBill.ProdCodeDS.Tables(0).Rows.Count)
        ' Code F002 has two units, so the goods tab lists both; a double-click adds one, and the
        ' unit button of the line chooses the other.
        PCtl(Of TextBox)(oBill, "txtJGoodsCode").Text = "F002"
        PCtl(Of Button)(oBill, "btnAddGoods").PerformClick()
        Assert.Equal({3, 2}, {flgGoods.Rows.Count, tbc.SelectedIndex})
        ' The test does not assume the order of F002's two units; it selects whichever row shows
        ' 箱.
        flgGoods.Select(If(CStr(flgGoods(1, "JUnit")) = "箱", 1, 2), 2)
        PDouble(flgGoods)
        ' The double-click adds the box unit at its price of 130.
        Assert.Equal({"箱", 130D}, {flgGrid(2, "JUnit"), CDec(flgGrid(2, "JGridPrice"))})
        PChoose(Sub() PClickCellButton(flgGrid, 2, "JUnit"), 2, , True)
        Assert.Equal({"袋", 11.5D}, {flgGrid(2, "JUnit"), CDec(flgGrid(2, "JGridPrice"))})
        Assert.True(PEdit(flgGrid, 2, "JGridQty", "4"))
        ' 4 × 11.5 = 46.
        Assert.Equal(46D, CDec(flgGrid(2, "JGridAmt")))
        ' The price is locked until PassWordFrom accepts a user allowed to change prices; a
        ' password with an accented letter is refused like any wrong one.
        Assert.False(flgGrid.Cols("JGridPrice").AllowEditing)
        ' The same user code 001 is tried with each password. Only "123" unlocks the price column.
        For Each sPass As String In {"999", "café", "123"}
            Dim lMsg = PAnswer(Sub() PCtl(Of Button)(oBill, "btnChangePrice").PerformClick(), , Sub(f)
                                                                                                 If Not TypeOf f Is PassWordFrom Then Return
                                                                                                 PCtl(Of TextBox)(f, "txtJUserCode").Text = "001"
                                                                                                 PCtl(Of TextBox)(f, "txtJPassWord").Text = sPass
                                                                                                 ' The OK click is posted with PLater, so a message
                                                                                                 ' box it raises appears inside the dialog's loop. If
                                                                                                 ' the dialog is still visible afterwards, it is
                                                                                                 ' closed so the modal call behind btnChangePrice can
                                                                                                 ' return.
                                                                                                 PLater(f, Sub()
                                                                                                               Try
                                                                                                                   PCtl(Of Button)(f, "btnOK").PerformClick()
                                                                                                               Catch ex As OverflowException ' no message then
                                                                                                               End Try
                                                                                                               If f.Visible Then f.Close()
                                                                                                           End Sub)
                                                                                             End Sub)
            ' The assertions require one message for each refused password and none for "123". The
            ' price column stays locked until the accepted one.
            Assert.Equal(sPass = "123", flgGrid.Cols("JGridPrice").AllowEditing)
            Assert.Equal(If(sPass = "123", 0, 1), lMsg.Count)
        Next
        Assert.True(PEdit(flgGrid, 2, "JGridPrice", "9.2"))
        ' 4 × 9.2 = 36.8. The discount rate is 9.2 / 11.5 = 0.8, measured against the unit's own
        ' price.
        Assert.Equal({36.8D, 0.8D}, {CDec(flgGrid(2, "JGridAmt")), CDec(flgGrid(2, "JDiscRate"))})
        ' The total label sums both lines, 265.5 + 36.8 = 302.3, formatted with
        ' SystemPara.sAmtFormat.
        Assert.Equal(Format(265.5D + 36.8D, SystemPara.sAmtFormat), PCtl(Of Label)(oBill, "txtAmt").Text)
        ' Price history is an online tool.
        Assert.False(PCtl(Of Button)(oBill, "btnPriceHist").Visible)
        flgGrid.Select(1, 1)
        PCtl(Of Button)(oBill, "btnDelGoods").PerformClick()
        Assert.Equal({2, 1}, {flgGrid.Rows.Count, CInt(flgGrid(1, "JGridOrderID"))})
        ' DataTable.Select() with no filter skips deleted rows. Zero means no current colour/size
        ' rows remain for the deleted T001 line.
        Assert.Equal(0, oBill.ProdCodeDS.Tables(0).Select().Length)
        PCtl(Of Button)(oBill, "btnClear").PerformClick()
        ' Clear empties both the grid, down to its header, and the table behind it.
        Assert.Equal({1, 0}, {flgGrid.Rows.Count, oBill.objGridDS.Tables(0).Rows.Count})
        ' T001 scanned in 件 and in a 包 of 10: each line's colours and sizes set its own quantity.
        AccessOperateBasic.Instance.PRunCmd("INSERT INTO TMultiUnit VALUES (3, 1, '包', 10, 0, '6901234500110', 590, 531, 500, 480, 450, 420, 390, 280)")
        ' Scanning goods 1 by its first barcode and then by the new one adds two lines: the first
        ' in 件 and the second in 包.
        For Each sCode As String In {"6901234500011", "6901234500110"}
            PCtl(Of TextBox)(oBill, "txtJGoodsCode").Text = sCode
            PCtl(Of Button)(oBill, "btnAddGoods").PerformClick()
        Next
        ' Row iRow gets quantity iRow + 1 in cell JAuxQty_1 & iRow. Row 1 gets 2 in JAuxQty_11,
        ' and row 2 gets 3 in JAuxQty_12.
        For iRow As Integer = 1 To 2
            Dim sQty As String = CStr(iRow + 1)
            PAnswer(Sub() PType(flgGrid, iRow, "JGridQty", "9"c), , Sub(f)
                                                                     If Not TypeOf f Is AuxAttGridForm Then Return
                                                                     PEdit(PCtl(Of C1FlexGrid)(f, "flgAuxAttGrid"), 1, "JAuxQty_1" & iRow, sQty)
                                                                     PCtl(Of Button)(f, "btnOK").PerformClick()
                                                                 End Sub)
        Next
        Assert.Equal({"件", "包"}, {flgGrid(1, "JUnit"), flgGrid(2, "JUnit")})
        Assert.Equal({2D, 3D}, {CDec(flgGrid(1, "JGridQty")), CDec(flgGrid(2, "JGridQty"))})
        oBill.Close()
        ' The extra unit is removed once the bill is closed.
        AccessOperateBasic.Instance.PRunCmd("delete from TMultiUnit where JID=3")
        ' A saved line numbered 2 keeps a colour/size cell entered after reopening under that number.
        oBill = POpenBill(1201)
        PChoose(Sub() PCtl(Of Button)(oBill, "btnJSupClientID").PerformClick(), 1)
        PChoose(Sub() PCtl(Of Button)(oBill, "btnJHandleID").PerformClick(), 1)
        PCtl(Of TabControl)(oBill, "tbcBill").SelectedIndex = 1
        PCtl(Of TextBox)(oBill, "txtJGoodsCode").Text = "T001"
        PCtl(Of Button)(oBill, "btnAddGoods").PerformClick()
        Dim lCells As New List(Of Decimal)
        Dim PAux = Sub(sCell As String, sQty As String)
                       PAnswer(Sub() PType(PCtl(Of C1FlexGrid)(oBill, "flgGrid"), 1, "JGridQty", "9"c), , Sub(f)
                                                                                                         If Not TypeOf f Is AuxAttGridForm Then Return
                                                                                                         Dim g = PCtl(Of C1FlexGrid)(f, "flgAuxAttGrid")
                                                                                                         If sQty <> "" Then PEdit(g, 1, sCell, sQty) Else lCells.Add(CDec(If(IsDBNull(g(1, sCell)), 0, g(1, sCell))))
                                                                                                         PCtl(Of Button)(f, "btnOK").PerformClick()
                                                                                                     End Sub)
                   End Sub
        PAux("JAuxQty_11", "2")
        PCtl(Of TabControl)(oBill, "tbcBill").SelectedIndex = 3
        Assert.Equal({"保存成功!"}, PAnswer(Sub() PCtl(Of Button)(oBill, "btnSave").PerformClick()))
        oBill.Close()
        ' The newest JID is the bill just saved.
        Dim iID As Integer = CInt(PLocal("TStockIOBill", " order by JID desc").Rows(0)("JID"))
        ' The saved line and its colour/size rows are renumbered to 2 directly in the local
        ' database, so the reopened bill's line carries order number 2 instead of 1.
        AccessOperateBill.Instance.PRunCmdbyPosDB2("update TStockIOGrid set JOrderID=2 where JBillID=" & iID)
        AccessOperateBill.Instance.PRunCmdbyPosDB2("update TStockIOGridAux set JGridOrderID=2 where JBillID=" & iID)
        ' Operation 35020 with iJBillID opens the saved bill, not a new one.
        oBill = New PurchSaleBill With {.iFunctionID = 1201, .iOperationID = 35020, .iJBillID = iID}
        oBill.Show()
        PCtl(Of TabControl)(oBill, "tbcBill").SelectedIndex = 1
        PAux("JAuxQty_12", "4")
        PAux("JAuxQty_11", "")
        PAux("JAuxQty_12", "")
        ' 2 is the cell saved before reopening and 4 is the cell entered after it. Both are read
        ' back under line number 2.
        Assert.Equal({2D, 4D}, lCells)
        oBill.Close()
    End Sub

    ''' <summary>A click on the "..." button at the right edge of a cell.</summary>
    Public Shared Sub PClickCellButton(ByVal oGrid As C1FlexGrid, ByVal iRow As Integer, ByVal sCol As String)
        ' DataGridView row indexes do not count the header row that C1FlexGrid indexes do, hence
        ' iRow - 1 for the same row.
        Dim oCol As DataGridViewColumn = CType(oGrid, DataGridView).Columns(sCol)
        ' The click point is 5 pixels in from the cell's right edge and 5 down, with one
        ' left-button click.
        Dim oArgs As New DataGridViewCellMouseEventArgs(oCol.Index, iRow - 1, oCol.Width - 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        ' OnCellMouseClick is protected, so it is invoked by reflection. The grid's cell-click
        ' handling then runs as for a real click.
        GetType(DataGridView).GetMethod("OnCellMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oGrid, New Object() {oArgs})
    End Sub

    <Fact>
    Public Sub BillBrowseFindsOpensModifiesAndDeletesOfflineBills()
        POffline()
        ' Four stock bills are made in this order: sales with client row 2 and handler 1, sales
        ' with client row 3 and handler 2, a 1101 and a 1205. The 1301 goes to TOrderBill, so JID
        ' 2 is the second sales bill.
        PNewBill(1201, 2, 1, "S001", "2")
        PNewBill(1201, 3, 2, "S001", "3")
        PNewBill(1101, 2, 2, "S001", "1")
        PNewBill(1205, 2, 1, "S001", "1")
        PNewBill(1301, 2, 1, "S001", "1")
        Dim sCode As String = CStr(PLocal("TStockIOBill", " where JID=2").Rows(0)("JCustomBillCode"))
        Dim oBrowse As New BillBrowse
        oBrowse.Show()
        Dim flgBill = PCtl(Of C1FlexGrid)(oBrowse, "flgBill"), btnSeek = PCtl(Of Button)(oBrowse, "btnSeek")
        Dim tbc = PCtl(Of TabControl)(oBrowse, "tbcBillBrowse")
        PCtl(Of ComboBox)(oBrowse, "cmbJBillType").SelectedValue = 1201
        btnSeek.PerformClick()
        ' Three rows are the header and the two sales bills. A search switches to tab 1, so each
        ' new search first goes back to tab 0.
        Assert.Equal({3, 1}, {flgBill.Rows.Count, tbc.SelectedIndex})
        ' A client picked for sales does not filter the retail bills, which have no client box.
        tbc.SelectedIndex = 0
        PChoose(Sub() PCtl(Of Button)(oBrowse, "btnJSupClientID").PerformClick(), 3)
        PCtl(Of ComboBox)(oBrowse, "cmbJBillType").SelectedValue = 1205
        btnSeek.PerformClick()
        ' Two rows mean only the one 1205 bill, even though client row 3 is still picked.
        Assert.Equal(2, flgBill.Rows.Count)
        PCtl(Of ComboBox)(oBrowse, "cmbJBillType").SelectedValue = 1201
        btnSeek.PerformClick()
        tbc.SelectedIndex = 0
        PChoose(Sub() PCtl(Of Button)(oBrowse, "btnJSupClientID").PerformClick(), 3)
        PChoose(Sub() PCtl(Of Button)(oBrowse, "btnJHandleID").PerformClick(), 2)
        PChoose(Sub() PCtl(Of Button)(oBrowse, "btnJInputID").PerformClick(), 1)
        ' Only the last six characters of bill 2's code are searched for.
        PCtl(Of TextBox)(oBrowse, "txtJBillCode").Text = sCode.Substring(sCode.Length - 6)
        btnSeek.PerformClick()
        ' With client row 3, handler row 2, input row 1 and the code tail, only bill 2 is listed.
        Assert.Equal({2, 2}, {flgBill.Rows.Count, CInt(flgBill(1, "JID"))})
        tbc.SelectedIndex = 0
        PChoose(Sub() PCtl(Of Button)(oBrowse, "btnJHandleID").PerformClick(), 1)
        btnSeek.PerformClick()
        Assert.Equal({2, 1}, {flgBill.Rows.Count, CInt(flgBill(1, "JID"))})
        tbc.SelectedIndex = 0
        PCtl(Of TextBox)(oBrowse, "txtJBillCode").Text = "X"
        btnSeek.PerformClick()
        ' The code "X" matches no bill, so only the header row remains.
        Assert.Equal(1, flgBill.Rows.Count)
        tbc.SelectedIndex = 0
        PCtl(Of DateTimePicker)(oBrowse, "dtpBegin").Value = Now.AddDays(1)
        PCtl(Of DateTimePicker)(oBrowse, "dtpEnd").Value = Now.AddDays(2)
        btnSeek.PerformClick()
        ' A range starting tomorrow lists nothing.
        Assert.Equal(1, flgBill.Rows.Count)
        tbc.SelectedIndex = 0
        ' Both dates are set back to today, so the bills made above fall inside the range again.
        PCtl(Of DateTimePicker)(oBrowse, "dtpBegin").Value = Now
        PCtl(Of DateTimePicker)(oBrowse, "dtpEnd").Value = Now
        btnSeek.PerformClick()
        ' A refused date range keeps the list, which the change below updates.
        tbc.SelectedIndex = 0
        PCtl(Of DateTimePicker)(oBrowse, "dtpBegin").Value = Now.AddDays(1)
        ' A begin date after the end date is refused with this message, and the earlier list is
        ' kept.
        Assert.Equal({"起始日期不能大于结束日期！"}, PAnswer(Sub() btnSeek.PerformClick()))
        tbc.SelectedIndex = 1
        ' Open bill 2, change its quantity to 4 and save: the list shows the new amount.
        flgBill.Select(2, 1)
        ' The double-click opens the bill. The callback posts its edits with PLater, so they run
        ' after the bill form has shown its data.
        Dim lMsg = PAnswer(Sub() PDouble(flgBill), , Sub(f)
                                                        If Not TypeOf f Is PurchSaleBill Then Return
                                                        PLater(f, Sub()
                                                                      Assert.Equal("张记便利店", PCtl(Of TextBox)(f, "idxJSupClientID").Text)
                                                                      PCtl(Of TabControl)(f, "tbcBill").SelectedIndex = 1
                                                                      PEdit(PCtl(Of C1FlexGrid)(f, "flgGrid"), 1, "JGridQty", "4")
                                                                      PCtl(Of TabControl)(f, "tbcBill").SelectedIndex = 3
                                                                      PCtl(Of Button)(f, "btnSave").PerformClick()
                                                                  End Sub)
                                                    End Sub)
        Assert.Equal({"保存成功!"}, lMsg)
        ' 35.6 is the amount for quantity 4, that is 8.90 each.
        Assert.Equal(35.6D, CDec(flgBill(2, "JBillAmt")))
        Assert.Equal(4D, CDec(PLocal("TStockIOGrid", " where JBillID=2").Rows(0)("JGridQty")))
        flgBill.Select(2, 1)
        ' DialogResult.Yes answers the delete confirmation.
        PAnswer(Sub() PCtl(Of Button)(oBrowse, "btnDelBill").PerformClick(), DialogResult.Yes)
        Assert.Equal(2, flgBill.Rows.Count)
        ' Both the bill header and its lines are gone from the local tables.
        Assert.Equal({0, 0}, {PLocal("TStockIOBill", " where JID=2").Rows.Count, PLocal("TStockIOGrid", " where JBillID=2").Rows.Count})
        ' With an order type chosen after the search, the listed sales bill is still the one deleted.
        PCtl(Of ComboBox)(oBrowse, "cmbJBillType").SelectedValue = 1301
        flgBill.Select(1, 1)
        PAnswer(Sub() PCtl(Of Button)(oBrowse, "btnDelBill").PerformClick(), DialogResult.Yes)
        ' No sales bill is left, and the order bill is untouched.
        Assert.Equal({0, 1}, {PLocal("TStockIOBill", " where JBillType=1201").Rows.Count, PLocal("TOrderBill", "").Rows.Count})
        oBrowse.Close()
    End Sub

    <Fact>
    Public Sub InventBillCountsCodesAndWritesTheFile()
        POffline()
        Dim oInv As New InventBill
        oInv.Show()
        Dim flgGrid = PCtl(Of C1FlexGrid)(oInv, "flgGrid")
        ' The barcode is entered twice with quantity 2. T001 is entered with an empty quantity,
        ' and F002 with 2.
        For Each sCode As String In {"6901234500011", "T001", "6901234500011", "F002"}
            PCtl(Of TextBox)(oInv, "txtJGoodsCode").Text = sCode
            PCtl(Of TextBox)(oInv, "txtQty").Text = If(sCode = "T001", "", "2")
            PCtl(Of Button)(oInv, "btnAdd").PerformClick()
        Next
        ' The repeated barcode merges into one line of 2 + 2 = 4, and T001's empty quantity
        ' becomes 1. Four rows are the header plus three lines.
        Assert.Equal({4, 4, 1}, {flgGrid.Rows.Count, CInt(flgGrid(1, "JGoodsQty")), CInt(flgGrid(2, "JGoodsQty"))})
        Assert.True(PEdit(flgGrid, 2, "JGoodsQty", "7"))
        flgGrid.Select(3, 1)
        ' The confirmation is answered Yes, and row 3, the F002 line, is removed.
        Assert.Equal({"是否删除货品?"}, PAnswer(Sub() PCtl(Of Button)(oInv, "btnDel").PerformClick(), DialogResult.Yes))
        Assert.Equal(3, flgGrid.Rows.Count)
        ' The process ID in the file name keeps concurrent runs from writing the same file.
        Dim sFile As String = Path.Combine(Path.GetTempPath(), "InventBill" & Process.GetCurrentProcess.Id & ".txt")
        ' mnuBuild is not public, so it is read by reflection as an instance property. Its Click
        ' then runs as it would from the menu.
        Dim mnuBuild = CType(GetType(InventBill).GetProperty("mnuBuild", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oInv), MenuItem)
        Dim lMsg = PAnswer(Sub() mnuBuild.PerformClick(), , Sub(f)
                                                                     ' The callback acts on the first form holding a
                                                                     ' ComboBox, the save dialog. The combo whose text
                                                                     ' starts with 数据采集 is replaced with sFile, and the
                                                                     ' button labelled Save is clicked, posted through
                                                                     ' PLater.
                                                                     If f.Controls.OfType(Of ComboBox).Count = 0 Then Return
                                                                     PLater(f, Sub()
                                                                                   f.Controls.OfType(Of ComboBox).First(Function(c) c.Text.StartsWith("数据采集")).Text = sFile
                                                                                   f.Controls.OfType(Of Button).First(Function(c) c.Text = "Save").PerformClick()
                                                                               End Sub)
                                                                 End Sub)
        Assert.Equal({"生成成功！"}, lMsg)
        ' The file holds one line per grid line as code,quantity, including T001's edited 7.
        Assert.Equal({"6901234500011,4", "T001,7"}, File.ReadAllLines(sFile))
        ' Writing the file empties the grid down to its header.
        Assert.Equal(1, flgGrid.Rows.Count)
        PCtl(Of TextBox)(oInv, "txtJGoodsCode").Text = "S001"
        PCtl(Of Button)(oInv, "btnAdd").PerformClick()
        ' A quantity the grid can't take is dropped: its editor closes, and clearing then adding works.
        PEdit(flgGrid, 1, "JGoodsQty", "xyz")
        ' The rejected text closes the editor instead of leaving it open.
        Assert.False(flgGrid.IsCurrentCellInEditMode)
        PAnswer(Sub() PCtl(Of Button)(oInv, "btnClear").PerformClick(), DialogResult.Yes)
        Assert.Equal(1, flgGrid.Rows.Count)
        PCtl(Of TextBox)(oInv, "txtJGoodsCode").Text = "P001"
        PCtl(Of Button)(oInv, "btnAdd").PerformClick()
        Assert.Equal(2, flgGrid.Rows.Count)
        File.Delete(sFile)
        oInv.Close()
    End Sub

    <Fact>
    Public Sub PosInterfaceSellsAndTakesReturnsOffline()
        POffline()
        Dim oPos As New PosInterface
        oPos.Show()
        Dim flgBill = PCtl(Of C1FlexGrid)(oPos, "flgBill"), tap = PCtl(Of TabControl)(oPos, "tapPosInterface")
        Dim txtAmt = PCtl(Of TextBox)(oPos, "txtAmt"), txtSequence = PCtl(Of Label)(oPos, "txtSequence")
        ' The sequence label reads "1-4" before the sale and "1-5" after it is settled.
        Assert.Equal("1-4", txtSequence.Text)
        ' Member card M0002, second in the full list after M0001 (a rate): the lines added
        ' afterwards take its member price JSale3Price.
        tap.SelectedIndex = 1
        ' btnOk on the member tab lists the members. Row 2 is then selected and taken with
        ' btnSelMember.
        PCtl(Of Button)(oPos, "btnOk").PerformClick()
        PCtl(Of C1FlexGrid)(oPos, "flgMember").Select(2, 1)
        PCtl(Of Button)(oPos, "btnSelMember").PerformClick()
        Assert.Equal("刘洋 M0002", PCtl(Of Label)(oPos, "lblMemberCode").Text)
        ' A row highlighted afterwards without 选中 changes nothing.
        PCtl(Of C1FlexGrid)(oPos, "flgMember").Select(1, 1)
        ' Barcode twice, then the class list.
        For i As Integer = 1 To 2
            ' The same barcode scanned twice merges into one line of quantity 2.
            PCtl(Of TextBox)(oPos, "txtGoodsCode").Text = "6901234500042"
            PCtl(Of Button)(oPos, "btnAddGoods").PerformClick()
        Next
        tap.SelectedIndex = 2
        PCtl(Of ComboBox)(oPos, "cmbType").SelectedValue = 3
        PCtl(Of Button)(oPos, "btnScan").PerformClick()
        PDouble(PCtl(Of C1FlexGrid)(oPos, "flgGoods"))
        Assert.Equal({3, 0}, {flgBill.Rows.Count, tap.SelectedIndex})
        ' 2 × 11.5 = 23 for the first line. The class-list line adds 116.1, and 23 + 116.1 =
        ' 139.10.
        Assert.Equal({11.5D, 2D, 23D, 116.1D}, {CDec(flgBill(1, "JGridPrice")), CDec(flgBill(1, "JGridQty")), CDec(flgBill(1, "JGridAmt")), CDec(flgBill(2, "JGridPrice"))})
        Assert.Equal("139.10", txtAmt.Text)
        ' The amount follows a quantity typed into the grid, and the total follows it.
        Assert.True(PEdit(flgBill, 1, "JGridQty", "3"))
        ' 3 × 11.5 = 34.5, and 34.5 + 116.1 = 150.6.
        Assert.Equal({34.5D, 150.6D}, {CDec(flgBill(1, "JGridAmt")), CDec(txtAmt.Text)})
        tap.SelectedIndex = 3
        ' The payment box starts at the total. Paying 200 gives 200 - 150.60 = 49.40 change.
        Assert.Equal("150.60", PCtl(Of TextBox)(oPos, "txtClr").Text)
        PCtl(Of TextBox)(oPos, "txtClr").Text = "200"
        Assert.Equal("49.40", PCtl(Of Label)(oPos, "lblGiveChange").Text)
        ' Settling stores the sale, moves the sequence on and resets the running total.
        PCtl(Of Button)(oPos, "btnSure").PerformClick()
        Assert.Equal({"1-5", "0.00"}, {txtSequence.Text, txtAmt.Text})
        ' A return: the line counts down; after it the screen is back in sale mode.
        tap.SelectedIndex = 4
        PCtl(Of CheckBox)(oPos, "chkWithDraw").CheckState = CheckState.Checked
        tap.SelectedIndex = 0
        For Each sCode As String In {"6901234500059", "6901234500059", "6901234500035"}
            PCtl(Of TextBox)(oPos, "txtGoodsCode").Text = sCode
            PCtl(Of Button)(oPos, "btnAddGoods").PerformClick()
        Next
        ' The two scans of the first code merge into one line of -19.8, and the other code gives
        ' -2. Together they make -21.80, stored as the two negative lines asserted below.
        Assert.Equal("-21.80", txtAmt.Text)
        tap.SelectedIndex = 3
        PCtl(Of Button)(oPos, "btnSure").PerformClick()
        ' Settling the return clears the return box, so the next scan counts up again.
        Assert.False(PCtl(Of CheckBox)(oPos, "chkWithDraw").Checked)
        PCtl(Of TextBox)(oPos, "txtGoodsCode").Text = "6901234500059"
        PCtl(Of Button)(oPos, "btnAddGoods").PerformClick()
        Assert.Equal(1D, CDec(flgBill(1, "JGridQty")))
        Dim oPosBill As DataTable = PLocal("TPosBill", " order by JID")
        ' Sequences 4 and 5 belong to the sale and the return. JCustomID is 2 on the member sale
        ' and 0 on the return.
        Assert.Equal({4, 5}, oPosBill.Select().Select(Function(r) CInt(r("JSequenceID"))))
        Assert.Equal({150.6D, -21.8D}, oPosBill.Select().Select(Function(r) CDec(r("JBillAmt"))))
        Assert.Equal({2, 0}, oPosBill.Select().Select(Function(r) CInt(r("JCustomID"))))
        Assert.Equal({34.5D, 116.1D, -19.8D, -2D}, PLocal("TPosGrid", " order by JID").Select().Select(Function(r) CDec(r("JGridAmt"))))
        ' A box of goods on the bill in its base unit is a line of its own, by barcode (F001) and from
        ' the goods list (F002), each with its unit and rate.
        For Each sCode As String In {"6901234500035", "6901234500134"}
            PCtl(Of TextBox)(oPos, "txtGoodsCode").Text = sCode
            PCtl(Of Button)(oPos, "btnAddGoods").PerformClick()
        Next
        tap.SelectedIndex = 2
        PCtl(Of ComboBox)(oPos, "cmbType").SelectedValue = 0
        PCtl(Of TextBox)(oPos, "txtCode").Text = "F002"
        PCtl(Of Button)(oPos, "btnScan").PerformClick()
        Dim flgGoods = PCtl(Of C1FlexGrid)(oPos, "flgGoods")
        flgGoods.Select(If(CStr(flgGoods(1, "JUnit")) = "箱", 1, 2), 1)
        PDouble(flgGoods)
        ' Row 1 is still the line scanned just above, so rows 2 to 4 are the new ones. They are
        ' the 瓶 unit by barcode, the 箱 unit by barcode, and F002's 箱 unit from the list.
        Assert.Equal({"瓶", "箱", "箱"}, {flgBill(2, "JUnit"), flgBill(3, "JUnit"), flgBill(4, "JUnit")})
        ' Each line keeps its own unit ID and rate (0 and 1, 1 and 24, 2 and 12), so the two boxes
        ' stay separate lines.
        Assert.Equal({0, 1, 2}, {CInt(flgBill(2, "JMultiUnitID")), CInt(flgBill(3, "JMultiUnitID")), CInt(flgBill(4, "JMultiUnitID"))})
        Assert.Equal({1D, 24D, 12D}, {CDec(flgBill(2, "JTransRate")), CDec(flgBill(3, "JTransRate")), CDec(flgBill(4, "JTransRate"))})
        Assert.Equal("189.90", txtAmt.Text)
        oPos.Close()
    End Sub

    ''' <summary>
    ''' XOpenDisplay with a null name connects to the display named by the DISPLAY environment
    ''' variable. XQueryTree reports a window's root, parent and children.
    ''' </summary>
    <Runtime.InteropServices.DllImport("libX11")>
    Private Shared Function XOpenDisplay(ByVal sName As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11")>
    Private Shared Function XQueryTree(ByVal pDisplay As IntPtr, ByVal pWindow As IntPtr, ByRef pRoot As IntPtr, ByRef pParent As IntPtr, ByRef pChildren As IntPtr, ByRef iCount As Integer) As Integer
    End Function
    ''' <summary>
    ''' One display connection is opened when the class is first used, and every PStackIndex call
    ''' shares it.
    ''' </summary>
    Private Shared ReadOnly pDisplay As IntPtr = XOpenDisplay(IntPtr.Zero)

    ''' <summary>
    ''' Where the form's window stands among the screen's windows, from the bottom (Mono raises no
    ''' Activated and keeps no ActiveForm without a window manager, so the X server is asked).
    ''' </summary>
    Private Shared Function PStackIndex(ByVal oForm As Form) As Integer
        Dim pRoot, pFrame, pChildren As IntPtr, iCount As Integer
        ' DoEvents runs first, so pending window changes are handled before the X server is asked.
        Application.DoEvents()
        ' The first query gives the root of the form's window and its parent, the frame window the
        ' form sits in.
        XQueryTree(pDisplay, oForm.Handle, pRoot, pFrame, pChildren, iCount)
        ' The second query lists the root's children in stacking order, bottom first. pRoot is
        ' passed as both the window asked about and an output.
        XQueryTree(pDisplay, pRoot, pRoot, IntPtr.Zero, pChildren, iCount)
        For i As Integer = 0 To iCount - 1
            ' Each child is a pointer-sized window ID at offset i × IntPtr.Size. The frame's index
            ' is its height in the stack, and -1 means the frame is not a direct child of the
            ' root.
            If Runtime.InteropServices.Marshal.ReadIntPtr(pChildren, i * IntPtr.Size) = pFrame Then Return i
        Next
        Return -1
    End Function

    <Fact>
    Public Sub WindowListAndASecondOpenBringThatWindowToTheFront()
        POffline()
        ' The first top-level menu of MDIForm is the window list checked below.
        Dim oMain As New MDIForm, mnuList As MenuItem = oMain.Menu.MenuItems(0)
        Dim fOpen As Action(Of String) = Sub(sTag)
                                             ' The list view item tagged sTag is focused and
                                             ' ItemActivate is fired directly with a null sender.
                                             ' Tags 1301 and 9999 open the two windows named in
                                             ' the menu assertion.
                                             PCtl(Of ListView)(oMain, "lsvManage").Items.Cast(Of ListViewItem).First(Function(o) CStr(o.Tag) = sTag).Focused = True
                                             PCall(oMain, "lsvManage_ItemActivate", Nothing, EventArgs.Empty)
                                         End Sub
        fOpen("1301")
        fOpen("9999")
        ' objFormList holds the open windows in the order they were opened.
        Dim oBill As Form = SystemPara.objFormList(0), oBrowse As Form = SystemPara.objFormList(1)
        Assert.Equal({"采购订单1", "单据浏览2"}, mnuList.MenuItems.Cast(Of MenuItem).Select(Function(o) o.Text))
        ' Choosing the bill's menu entry raises the bill above the browse window.
        PCall(oMain, "PMenuItemClick", mnuList.MenuItems(0), EventArgs.Empty)
        Assert.True(PStackIndex(oBill) > PStackIndex(oBrowse))
        ' Bill browse is single instance: opened again, the open one comes up.
        fOpen("9999")
        Assert.True(PStackIndex(oBrowse) > PStackIndex(oBill))
        ' The count stays at 2, so the second open reused the browse window rather than adding
        ' one.
        Assert.Equal(2, SystemPara.objFormList.Count)
        oBill.Close()
        oBrowse.Close()
    End Sub
End Class
