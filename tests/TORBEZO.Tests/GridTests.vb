Imports C1.Win.C1FlexGrid

''' <summary>
''' The grid rules the screens rest on, through the screens' own use: row 0 and column 0 are fixed,
''' grid row r is the r-th shown data row, edits and writes reach the bound rows, and the events
''' carry the grid row and column.
''' </summary>
Public Class GridTests
    <Fact>
    Public Sub BoundGridRowsFollowTheBillAndSkipDeletedLines()
        ScreenTests.POffline()
        ' A stock-out bill of two lines, saved, then opened for modification as BillBrowse does.
        Dim oBill As PurchSaleBill = ScreenTests.POpenBill(1202)
        Dim flgGrid = PCtl(Of C1FlexGrid)(oBill, "flgGrid"), flgGoods = PCtl(Of C1FlexGrid)(oBill, "flgGoods")
        PCtl(Of TabControl)(oBill, "tbcBill").SelectedIndex = 1
        For Each sCode As String In {"S001", "F001"}
            PCtl(Of TextBox)(oBill, "txtJGoodsCode").Text = sCode
            PCtl(Of Button)(oBill, "btnAddGoods").PerformClick()
        Next
        flgGoods.Select(If(CStr(flgGoods(1, "JUnit")) = "瓶", 1, 2), 2)
        ScreenTests.PDouble(flgGoods)
        Assert.True(ScreenTests.PEdit(flgGrid, 1, "JGridQty", "2") And ScreenTests.PEdit(flgGrid, 2, "JGridQty", "3"))
        PCtl(Of TabControl)(oBill, "tbcBill").SelectedIndex = 3
        Assert.Equal({"保存成功!"}, PAnswer(Sub() PCtl(Of Button)(oBill, "btnSave").PerformClick()))
        oBill.Close()
        oBill = New PurchSaleBill With {.iFunctionID = 1202, .iOperationID = 35020, .iJBillID = 1}
        oBill.Show()
        flgGrid = PCtl(Of C1FlexGrid)(oBill, "flgGrid")
        ' Column 0 is the fixed column; the moved columns follow it in their new order.
        Assert.Equal({"", "JGoodsCode", "JGoodsName", "JUnit", "JGridQty", "JGridPrice", "JGridAmt", "JDiscRate"}, Enumerable.Range(0, 8).Select(Function(i) flgGrid.Cols(i).Name))
        Assert.Equal(Enumerable.Range(1, 7).Select(Function(i) flgGrid.Cols(i).Name), CType(flgGrid, DataGridView).Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).Take(7).Select(Function(c) c.Name))
        Assert.Equal({3, 1}, {flgGrid.Rows.Count, flgGrid.Rows.Fixed})
        Assert.Equal({"S001", "F001"}, {flgGrid(1, 1), flgGrid(2, "JGoodsCode")})
        Assert.Equal(5, CInt(flgGrid(1, "JGoodsID")))
        ' Locked columns refuse the editor.
        Assert.False(ScreenTests.PEdit(flgGrid, 1, "JGoodsName", "x"))
        PCtl(Of TabControl)(oBill, "tbcBill").SelectedIndex = 1
        flgGrid.Select(1, 1)
        PCtl(Of Button)(oBill, "btnDelGoods").PerformClick()
        Assert.Equal({2, 2}, {flgGrid.Rows.Count, oBill.objGridDS.Tables(0).Rows.Count})
        Assert.Equal("F001", flgGrid(flgGrid.Rows.Count - 1, "JGoodsCode"))
        ' The edit and the amount its CellChanged writes land on the row shown, not on the deleted one.
        Assert.True(ScreenTests.PEdit(flgGrid, 1, "JGridQty", "5"))
        Assert.Equal({5D, 10D, 5D}, {CDec(oBill.objGridDS.Tables(0).Rows(1)("JGridQty")), CDec(flgGrid(1, "JGridAmt")), CDec(PCtl(Of Label)(oBill, "txtQty").Text)})
        flgGrid(1, "JGridPrice") = 2.5D
        Assert.Equal(2.5D, CDec(oBill.objGridDS.Tables(0).Rows(1)("JGridPrice")))
        PCtl(Of TabControl)(oBill, "tbcBill").SelectedIndex = 3
        Assert.Equal({"保存成功!"}, PAnswer(Sub() PCtl(Of Button)(oBill, "btnSave").PerformClick()))
        Dim oLines As DataTable = AccessOperateBill.Instance.PSelectData("TStockIOGrid", "*", " where JBillID=1").Tables(0)
        Assert.Equal({"F001", "5", "12.5"}, {CStr(oLines.Rows(0)("JGoodsCode")), CDec(oLines.Rows(0)("JGridQty")).ToString("0.##"), CDec(oLines.Rows(0)("JGridAmt")).ToString("0.##")})
        Assert.Equal(1, oLines.Rows.Count)
    End Sub

    <Fact>
    Public Sub SelectionAndEditKeysFollowTheFixedOffsets()
        ScreenTests.POffline()
        Dim oInv As New InventBill
        oInv.Show()
        Dim flgGrid = PCtl(Of C1FlexGrid)(oInv, "flgGrid")
        ' An empty grid has no current row, so delete asks nothing.
        Assert.Equal(-1, flgGrid.Row)
        Assert.Empty(PAnswer(Sub() PCtl(Of Button)(oInv, "btnDel").PerformClick(), DialogResult.Yes))
        For Each sCode As String In {"A1", "B2"}
            PCtl(Of TextBox)(oInv, "txtJGoodsCode").Text = sCode
            PCtl(Of Button)(oInv, "btnAdd").PerformClick()
        Next
        ' Add selects the quantity of the new last row, Rows.Count - 1.
        Assert.Equal({2, 2}, {flgGrid.Row, flgGrid.Col})
        Assert.Equal({"数量", "B2"}, {flgGrid(0, "JGoodsQty"), flgGrid(flgGrid.Row, 1)})
        ' Enter in the quantity editor (KeyDownEdit) commits it and goes back to the code column.
        flgGrid.BeginEdit(True)
        flgGrid.EditingControl.Text = "6"
        GetType(Control).GetMethod("ProcessDialogKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(flgGrid.EditingControl, New Object() {Keys.Enter})
        flgGrid.EndEdit()
        Assert.Equal({2, 1, 6}, {flgGrid.Row, flgGrid.Col, CInt(flgGrid(2, "JGoodsQty"))})
        ' An empty list of the POS screen: nothing to pick.
        Dim oPos As New PosInterface
        oPos.Show()
        Dim tap = PCtl(Of TabControl)(oPos, "tapPosInterface")
        Assert.Equal({PMsg(55045), PMsg(55046)}, PAnswer(Sub()
                                                                tap.SelectedIndex = 1
                                                                PCtl(Of Button)(oPos, "btnSelMember").PerformClick()
                                                                tap.SelectedIndex = 2
                                                                PCtl(Of Button)(oPos, "btnAdd").PerformClick()
                                                            End Sub))
        oPos.Close()
        oInv.Close()
    End Sub
End Class
