''' <summary>
''' The offline jobs on PBasicData.sdf and POSDB.sdf, through the program's own classes and forms.
''' </summary>
Public Class LocalDataTests
    Private oBill As AccessOperateBill = AccessOperateBill.Instance

    Public Sub New()
        ' xUnit builds a new instance of this class for each fact, so every test starts from
        ' freshly rebuilt local files and the same offline settings, with machine, stock,
        ' department and input user all set to 1.
        PMakeLocalData()
        SystemPara.bOnline = False : SystemPara.sLang = "EN" : SystemPara.iMachineID = 1
        SystemPara.iStockID = 1 : SystemPara.iDeptID = 1 : SystemPara.iInputID = 1 : SystemPara.iVerID = 60
    End Sub

    'runs each step from the form's message loop, the next after the one before has returned
    Private Shared Sub PSteps(ByVal oForm As Form, ByVal ParamArray aSteps() As Action)
        ' oRun is declared before it is assigned so that the lambda can refer to itself when it
        ' queues the next index.
        Dim oRun As Action(Of Integer) = Nothing
        oRun = Sub(i)
                   aSteps(i)()
                   ' BeginInvoke posts the next step instead of calling it. A step that opens a
                   ' modal box, such as a failed login's message, therefore lets the loop pump
                   ' before the following step runs. With four steps, indices 0 to 3 run, and the
                   ' last one queues nothing.
                   If i < aSteps.Length - 1 Then oForm.BeginInvoke(oRun, i + 1)
               End Sub
        ' This only posts step 0, so the caller must then run a message loop, as ShowDialog does
        ' in the login test, for any step to run.
        oForm.BeginInvoke(oRun, 0)
    End Sub

    Private Function PCount(ByVal sTable As String, Optional ByVal sWhere As String = "") As Integer
        ' sWhere is passed on as raw SQL text that starts with " where". The empty default
        ' therefore counts the whole table.
        Return oBill.PSelectData(sTable, "*", sWhere).Tables(0).Rows.Count
    End Function

    ''' <summary>
    ''' The attempt is returned unrun, so PSteps can queue several logins against one open dialog.
    ''' </summary>
    Private Shared Function PLogin(ByVal oForm As Form, ByVal sUser As String, ByVal sPassword As String) As Action
        Return Sub()
                   PCtl(Of TextBox)(oForm, "txtJUserID").Text = sUser
                   PCtl(Of TextBox)(oForm, "txtJPassword").Text = sPassword
                   PClick(oForm, "btnSure")
               End Sub
    End Function

    'a new bill with two goods lines, the first with colour/size lines, built as PurchSaleBill builds it
    Private Function PSaveBill(ByVal iFunctionID As Integer, ByVal dDate As Date, Optional ByVal bAuxLast As Boolean = False) As Boolean
        ' Function ids above 1300 use the order tables and all others use the stock in/out tables.
        ' For example, 1301 goes to TOrderBill, TOrderGrid and TOrderGridAux, while 1205 goes to
        ' TStockIOBill.
        Dim sName As String = If(iFunctionID > 1300, "Order", "StockIO")
        ' No row has JID -66, so these reads return empty tables that carry the schema, ready for
        ' new rows.
        Dim oBillDS As DataSet = oBill.PSelectData("T" & sName & "Bill", " * ", " where JID=-66")
        Dim oGridDS As DataSet = oBill.PSelectData("T" & sName & "Grid", " * ,0.0000 as JOriginalPrice", " where JID=-66")
        Dim oAuxDS As DataSet = oBill.PSelectData("T" & sName & "GridAux", "*", " Where JBillID =-66 ")
        ' The grid table is renamed and given JGridOrderID before any line is added, so every line
        ' carries that column when the sets are saved.
        oGridDS.Tables(0).TableName = "V" & sName & "Grid"
        oGridDS.Tables(0).Columns.Add("JGridOrderID", GetType(Integer))
        oAuxDS.Tables(0).TableName = "T" & sName & "GridAux"
        Dim oRow As DataRow = SystemLoic.PInsertRows(oBillDS)
        ' Values set after PClearRows overwrite whatever it filled in for this function id.
        SystemLoic.PClearRows(oRow, iFunctionID)
        oRow("JStockID") = 1 : oRow("JDeptID") = 1 : oRow("JBillType") = iFunctionID : oRow("JMobile") = 1 : oRow("JInputrID") = 1
        ' The total is 128.8, which is the first line's 2 × 50 = 100 plus the second line's 24 ×
        ' 1.2 = 28.8.
        oRow("JClientDisc") = 1 : oRow("JSupClientID") = 4 : oRow("JHandleID") = 1 : oRow("JBillDate") = dDate : oRow("JBillAmt") = 128.8D
        ' The code joins the function id and the bill date as yyyyMMdd. The browse test finds
        ' today's 1201 bill by this value.
        oRow("JCustomBillCode") = "B_1_" & iFunctionID & Format(dDate, "yyyyMMdd")
        ' In a one-line If, both statements after Then depend on the test. Only a 1205 bill gets
        ' the second department and move-in stock 2, which the browse test reads back.
        If iFunctionID = 1205 Then oRow("JSecondDeptID") = 1 : oRow("JMoveInStockID") = 2
        ' Each array holds goods id, quantity, price and discount rate: goods 1 with 2 at 50 and
        ' rate 1, then goods 3 with 24 at 1.2 and rate 0.8.
        For Each aLine() As Decimal In {New Decimal() {1, 2, 50, 1}, New Decimal() {3, 24, 1.2D, 0.8D}}
            Dim oLine As DataRow = SystemLoic.PInsertRows(oGridDS)
            SystemLoic.PClearRows(oLine, iFunctionID)
            oLine("JGoodsID") = aLine(0) : oLine("JGridQty") = aLine(1) : oLine("JGridPrice") = aLine(2) : oLine("JDiscRate") = aLine(3)
            oLine("JGridAmt") = aLine(1) * aLine(2) : oLine("JOrderID") = oGridDS.Tables(0).Rows.Count : oLine("JGridOrderID") = oLine("JOrderID")
        Next
        For Each iAtt As Integer In {11, 12}
            Dim oAux As DataRow = SystemLoic.PInsertRows(oAuxDS)
            SystemLoic.PClearRows(oAux, iFunctionID)
            oAux("JGoodsID") = 1 : oAux("JGridOrderID") = 1 : oAux("JAuxAttID1") = 1 : oAux("JAuxAttID2") = iAtt : oAux("JAuxQty") = 1
        Next
        ' Copies of the bill and grid sets are passed. The aux set goes third, or fourth when
        ' bAuxLast is set, and the other slot is Nothing.
        Return oBill.PUpdateBillWithDS4(oBillDS.Copy, oGridDS.Copy, If(bAuxLast, Nothing, oAuxDS), If(bAuxLast, oAuxDS, Nothing), SystemPara.iDALPara)
    End Function

    <Fact>
    Public Sub OfflineLoginChecksTUserThenStockReadsFormats()
        Dim oForm As New UserLoginForm With {.oLoginSoftWare = New LoginSoftWare}
        ' The four attempts are: empty, user 001 with a wrong password, user 005, and user 001
        ' with 123. Only the last one is expected to close the dialog with OK.
        Dim lTexts As List(Of String) = PAnswer(Sub() oForm.ShowDialog(), DialogResult.OK,
            Sub(f) PSteps(f, PLogin(f, "", ""), PLogin(f, "001", "456"), PLogin(f, "005", "123"), PLogin(f, "001", "123")))
        ' Three failed attempts give three message boxes. The successful fourth attempt shows
        ' none.
        Assert.Equal({PMsg(55022), PMsg(55023), PMsg(55023)}, lTexts)
        ' A password with a letter outside the rule's codes is only a wrong one.
        Assert.NotEqual(oForm.oLoginSoftWare.PSetPassNumber("123"), oForm.oLoginSoftWare.PSetPassNumber("café"))
        Assert.True(oForm.bPass)
        Assert.Equal(1, SystemPara.iInputID)
        Assert.Equal(1, SystemPara.iUserGroup)
        Assert.True(SystemPara.bChangePrice)

        ' These values are cleared first, so the checks below show that PGetStockID filled them in
        ' rather than keeping the constructor's values.
        SystemPara.iStockID = 0 : SystemPara.iDeptID = 0 : SystemPara.sPriceFormat = "" : SystemPara.sQtyFormat = ""
        Assert.True(New LoginSoftWare().PGetStockID())
        Assert.Equal(1, SystemPara.iStockID)
        Assert.Equal(1, SystemPara.iDeptID)
        Assert.False(SystemPara.bNeedCollect)
        Assert.Equal("##,##0.00", SystemPara.sPriceFormat)
        Assert.Equal("##,##0.00", SystemPara.sQtyFormat)
        ' The year and month form one number. For example, the seventh month of year Y gives Y ×
        ' 100 + 7.
        Assert.Equal(Now.Year * 100 + Now.Month, SystemPara.iCurrYearMonth)
        Assert.Equal(60, SystemPara.iVerID)
        Assert.True(SystemPara.bAutoAuxCode)
        ' Only the machine id changes between the two calls, yet the result turns to False.
        SystemPara.iMachineID = 9
        Assert.False(New LoginSoftWare().PGetStockID())
    End Sub

    <Fact>
    Public Sub BillsSavedOfflineAreFoundReopenedAndDeletedAsBillBrowseDoes()
        ' Seven bills are saved here: 1301 and 1302 go to the order tables and the other five to
        ' stock in/out. Together with the back-dated 1201 below, that makes 2 order bills and 6
        ' stock in/out bills.
        For Each iFunctionID As Integer In {1301, 1302, 1101, 1201, 1205, 1102, 1202}
            Assert.True(PSaveBill(iFunctionID, Now))
        Next
        Assert.True(PSaveBill(1201, Today.AddDays(-10)))
        Assert.Equal(2, PCount("TOrderBill"))
        Assert.Equal(6, PCount("TStockIOBill"))
        For Each sName As String In {"Order", "StockIO"}
            Dim iBills As Integer = PCount("T" & sName & "Bill")
            ' The subquery counts only lines whose bill exists, and each bill adds two grid rows
            ' and two aux rows, so both counts are twice the bill count.
            Assert.Equal(iBills * 2, PCount("T" & sName & "Grid", " where JBillID in (select JID from T" & sName & "Bill)"))
            Assert.Equal(iBills * 2, PCount("T" & sName & "GridAux", " where JBillID in (select JID from T" & sName & "Bill)"))
        Next
        Dim oMove As DataRow = oBill.PSelectData("TStockIOBill", "*", " where JBillType=1205").Tables(0).Rows(0)
        Assert.Equal(2, oMove("JMoveInStockID"))
        Assert.Equal(Today, CDate(oMove("JBillDate")).Date)
        Assert.False(CBool(oMove("JRedKey")))
        ' Reopened for a change as PurchSaleBill reads it: the price before the discount.
        Dim oGrid As DataTable = oBill.PSelectData("TStockIOGrid", "*,JGridPrice/JDiscRate as JOriginalPrice", " where jbillid=" & oMove("JID") & " order by JOrderID").Tables(0)
        Assert.Equal({50D, 1.5D}, {oGrid.Rows(0)("JOriginalPrice"), oGrid.Rows(1)("JOriginalPrice")})

        Dim oForm As New BillBrowse
        oForm.Show()
        ' The grid is held as an Object, so Rows, Row and the (row, column) indexer are bound
        ' late.
        Dim oFlg As Object = PCtl(Of Control)(oForm, "flgBill")
        PCtl(Of ComboBox)(oForm, "cmbJBillType").SelectedValue = 1201
        PCtl(Of DateTimePicker)(oForm, "dtpBegin").Value = Today
        PCtl(Of DateTimePicker)(oForm, "dtpEnd").Value = Today
        PClick(oForm, "btnSeek")
        ' The count includes a header row. Only one 1201 bill is dated today, so the result is 2,
        ' and row 1 is its first data row.
        Assert.Equal(2, oFlg.Rows.Count)
        Assert.Equal("B_1_1201" & Format(Now, "yyyyMMdd"), oFlg(1, "JCustomBillCode"))
        PCtl(Of DateTimePicker)(oForm, "dtpBegin").Value = Today.AddDays(-10)
        PClick(oForm, "btnSeek")
        ' Widening the start by ten days brings in the back-dated 1201 bill as a second data row.
        Assert.Equal(3, oFlg.Rows.Count)
        ' The second data row is selected, and its JID is kept so the checks can confirm that its
        ' bill and grid rows are gone.
        oFlg.Row = 2
        Dim iID As Integer = CInt(oFlg(2, "JID"))
        ' Exactly one message box is expected, and answering Yes confirms the delete.
        Assert.Single(PAnswer(Sub() PClick(oForm, "btnDelBill"), DialogResult.Yes))
        Assert.Equal(2, oFlg.Rows.Count)
        Assert.Equal(0, PCount("TStockIOBill", " where JID=" & iID))
        Assert.Equal(0, PCount("TStockIOGrid", " where JBillID=" & iID))
        ' Six stock in/out bills, less the deleted one, leave five.
        Assert.Equal(5, PCount("TStockIOBill"))
        oForm.Close()
        ' Lines given as the fourth set are saved too.
        Assert.True(PSaveBill(1102, Now, True))
        ' The bill with the highest JID is the one just saved with its aux set passed in the
        ' fourth place.
        Assert.Equal(2, PCount("TStockIOGridAux", " where JBillID=(select max(JID) from TStockIOBill)"))
        ' A colour/size lookup whose second query fails finds nothing, and does not stop.
        SystemPara.bAutoAuxCode = True
        Assert.True(AccessOperateBasic.Instance.PJudgeExistGoodsAtt(1, "(1)"))
        AccessOperateBasic.Instance.PRunCmd("DROP TABLE VAuxRelation")
        ' After VAuxRelation is dropped, the same lookup returns False rather than raising an
        ' error.
        Assert.False(AccessOperateBasic.Instance.PJudgeExistGoodsAtt(1, "(1)"))
        ' Without the bill file the save reports False.
        Dim oEmpty As DataSet = oBill.PSelectData("TStockIOBill", "*", " where 1=2")
        File.Delete(Path.Combine(ClientData.PGetPath(), "POSDB.sdf"))
        Assert.False(oBill.PUpdateBillWithDS4(oEmpty, oEmpty, Nothing, Nothing, SystemPara.iDALPara))
    End Sub

    <Fact>
    Public Sub PosBillSavedOfflineMovesTheMonthSequence()
        ' Printing and collection are switched off before the POS form is used.
        SystemPara.iPrint = 0 : SystemPara.bNeedCollect = False
        ' A bill of last month with a higher number does not count.
        Dim oOld As DataSet = oBill.PSelectData("TPosBill", "*", " where 1=2"), oOldGrid As DataSet = oBill.PSelectData("TPosGrid", "*", " where 1=2")
        oOldGrid.Tables(0).TableName = "VPosGrid"
        ' The row values are positional and follow the column order of TPosBill, so a change to
        ' that order changes what they fill. The date is one month back.
        oOld.Tables(0).Rows.Add(1, 1, 90, Now.AddMonths(-1), 1, 1, 0, 3001, False, 2D)
        oOldGrid.Tables(0).Rows.Add(1, 1, 3, 0, 1D, 1D, 2D, 2D)
        Assert.Empty(PAnswer(Sub() oBill.PBatchUpdatePOSBill(oOld, oOldGrid, Nothing, SystemPara.iDALPara)))
        Dim oForm As New PosInterface
        oForm.Show()
        Assert.Equal("1-4", PCtl(Of Label)(oForm, "txtSequence").Text)
        ' The first barcode is scanned twice and the second once. The saved lines are checked
        ' below as quantities 2 and 1.
        For Each sCode As String In {"6901234500035", "6901234500035", "6901234500141"}
            PCtl(Of TextBox)(oForm, "txtGoodsCode").Text = sCode
            PClick(oForm, "btnAddGoods")
        Next
        PCtl(Of TextBox)(oForm, "txtClr").Text = "200"
        ' With 200 entered, confirming is expected to show no message box and to move the label to
        ' the next number.
        Assert.Empty(PAnswer(Sub() PClick(oForm, "btnSure")))
        Assert.Equal("1-5", PCtl(Of Label)(oForm, "txtSequence").Text)
        oForm.Close()
        Dim oSaved As DataRow = oBill.PSelectData("TPosBill", "*", " where JSequenceID=4").Tables(0).Rows(0)
        Assert.Equal(142D, oSaved("JBillAmt"))
        Assert.Equal(1, oSaved("JInputrID"))
        Dim oLines As DataTable = oBill.PSelectData("TPosGrid", "*", " where JBillID=" & oSaved("JID") & " order by JGoodsID").Tables(0)
        Assert.Equal({2D, 1D}, {oLines.Rows(0)("JGridQty"), oLines.Rows(1)("JGridQty")})
        Assert.Equal(2, oLines.Rows(1)("JMultiUnitID"))
        ' A new form reads the sequence again from what was saved, and it still shows 1-5.
        oForm = New PosInterface
        oForm.Show()
        Assert.Equal("1-5", PCtl(Of Label)(oForm, "txtSequence").Text)
        oForm.Close()
        ' Without the bill file the save gives its error code and says why.
        File.Delete(Path.Combine(ClientData.PGetPath(), "POSDB.sdf"))
        ' The inner assert checks for the -25005 return, and Assert.Single checks that exactly one
        ' message box was shown.
        Assert.Single(PAnswer(Sub() Assert.Equal(-25005, oBill.PBatchUpdatePOSBill(oOld, oOldGrid, Nothing, SystemPara.iDALPara))))
    End Sub

    <Fact>
    Public Sub UploadTabSendsTheChosenKindsThenDeletesThemHere()
        PStartServer()
        SystemPara.sIP = "127.0.0.1" : SystemPara.sHttpPort = sServerPort : SystemPara.sUnitCode = "12345678"
        For Each iFunctionID As Integer In {1301, 1302, 1101, 1201}
            PSaveBill(iFunctionID, Now)
        Next
        Dim oPos As DataSet = oBill.PSelectData("TPosBill", "*", " where 1=2"), oPosGrid As DataSet = oBill.PSelectData("TPosGrid", "*", " where 1=2")
        oPosGrid.Tables(0).TableName = "VPosGrid"
        oPos.Tables(0).Rows.Add(1, 1, 7, Now, 1, 1, 0, 3001, False, 2D)
        oPosGrid.Tables(0).Rows.Add(1, 1, 3, 0, 1D, 1D, 2D, 2D)
        Assert.Empty(PAnswer(Sub() oBill.PBatchUpdatePOSBill(oPos, oPosGrid, Nothing, SystemPara.iDALPara)))
        Dim oForm As New MDIForm
        ' With no kind checked the upload answers with 55036, and with only chkTrans checked it
        ' answers with 55038. Both answers come as a single message box.
        Assert.Equal({PMsg(55036)}, PAnswer(Sub() PCall(oForm, "PUpLoadBill")))
        PCtl(Of CheckBox)(oForm, "chkTrans").Checked = True
        Assert.Equal({PMsg(55038)}, PAnswer(Sub() PCall(oForm, "PUpLoadBill")))
        For Each sBox As String In {"chkPcOrder", "chkSalesCheck", "chkPosBill"}
            PCtl(Of CheckBox)(oForm, sBox).Checked = True
        Next
        ' With orders, sales checks and POS bills chosen, the message is 55042 filled in with 3.
        Assert.Equal({String.Format(PMsg(55042), 3)}, PAnswer(Sub() PCall(oForm, "PUpLoadBill")))
        Assert.False(PCtl(Of CheckBox)(oForm, "chkPcOrder").Checked)
        ' Once the 1301 and 1201 bills have been sent, the 1302 and 1101 bills remain here with
        ' their two grid rows and two aux rows each.
        Assert.Equal(1302, oBill.PSelectData("TOrderBill", "*", "").Tables(0).Rows(0)("JBillType"))
        Assert.Equal(1101, oBill.PSelectData("TStockIOBill", "*", "").Tables(0).Rows(0)("JBillType"))
        For Each sName As String In {"Order", "StockIO"}
            Assert.Equal(2, PCount("T" & sName & "Grid"))
            Assert.Equal(2, PCount("T" & sName & "GridAux"))
        Next
        Assert.Equal(0, PCount("TPosBill") + PCount("TPosGrid"))
        oForm.Dispose()
    End Sub

    <Fact>
    Public Sub PosUpGradeCreatesAMissingBillTableAndAddsAMissingColumn()
        ' PRunCmdbyPosDB2 runs on the connection string of the last read, as after PosUpGrade's reads.
        Assert.Equal(0, PCount("TOrderBill"))
        oBill.PRunCmdbyPosDB2("DROP TABLE TStockIOGridAux")
        oBill.PRunCmdbyPosDB2("ALTER TABLE TOrderBill DROP COLUMN JMemo")
        ' The upgrade is expected to rebuild the dropped table with Integer, Decimal and String
        ' columns and to re-add JMemo. A second run, with nothing missing, also succeeds.
        Assert.True(New PosUpGrade().PUpdatePOSDB())
        Dim oAux As DataTable = oBill.PSelectData("TStockIOGridAux", " * ", " where JID=-66").Tables(0)
        Assert.Equal(GetType(Integer), oAux.Columns("JBillID").DataType)
        Assert.Equal(GetType(Decimal), oAux.Columns("JAuxQty").DataType)
        Assert.Equal(GetType(String), oAux.Columns("JClassName1").DataType)
        Assert.Equal(GetType(String), oBill.PSelectData("TOrderBill", " * ", " where JID=-66").Tables(0).Columns("JMemo").DataType)
        Assert.True(New PosUpGrade().PUpdatePOSDB())
        ' The new table numbers its rows itself.
        Assert.True(PSaveBill(1201, Now))
        Assert.True(PSaveBill(1202, Now))
        Dim oRows As DataTable = oBill.PSelectData("TStockIOGridAux", "*", " order by JID").Tables(0)
        ' Two bills with two aux rows each give JIDs 1 to 4 in the rebuilt table.
        Assert.Equal({1, 2, 3, 4}, {oRows.Rows(0)("JID"), oRows.Rows(1)("JID"), oRows.Rows(2)("JID"), oRows.Rows(3)("JID")})
        Assert.Equal(1D, oRows.Rows(0)("JAuxQty"))
        ' A database beside the program is read by its name, and upgraded in place (rebuilt without the freed pages).
        Assert.Equal(4, oBill.PTextMobileDB("POSDB.sdf", "TStockIOGridAux").Tables(0).Rows.Count)
        Dim sPosDB As String = Path.Combine(ClientData.PGetPath(), "POSDB.sdf")
        oBill.PRunCmdbyPosDB2("DROP TABLE TPosGrid")
        ' The size is taken after a table is dropped, and the rebuild must leave the file smaller.
        Dim lSize As Long = New FileInfo(sPosDB).Length
        oBill.UpgradeDatabaseWithCaseSensitive("POSDB.sdf")
        Assert.True(New FileInfo(sPosDB).Length < lSize)
    End Sub

    <Fact>
    Public Sub UpdateDataReplacesTheDownloadedRowsAndKeepsTheRest()
        Dim sChange As String = Path.Combine(Path.GetTempPath(), "LocalDataTestsChange.sql")
        ' The change script updates user 2's password, deletes stock 2 and adds goods 6.
        File.WriteAllText(sChange, "UPDATE TUser SET JPassword = 'qpo' WHERE JID = 2; DELETE FROM TStock WHERE JID = 2;" &
            "INSERT INTO TGoods (JID, JGoodsCode, JGoodsName, JModel, JUnit, JClassID, JBarCode, JPyCode, JNoUse, JPointSalePrice, JSale3Price, JWholesalePrice, JRefCostPrice)" &
            " VALUES (6, 'F003', 'Juice', '1L', 'btl', 5, '6901234500066', 'GZ', 0, 8, 7.5, 7, 5);")
        ' PBasicDataD.sdf is built from the same scripts plus the change, and PUpdateData is
        ' expected to carry its rows into the local data.
        PMakeDB(Path.Combine(ClientData.PGetPath(), "PBasicDataD.sdf"), "PBasicData.sql", "POSDB.sql", "SampleData.sql", sChange)
        Assert.True(CBool(PCall(New UserLoginForm, "PUpdateData")))
        Dim oBasic As AccessOperateBasic = AccessOperateBasic.Instance
        Assert.Equal("qpo", oBasic.PSelectData("TUser", "JPassword", " where JID=2").Tables(0).Rows(0)(0))
        Assert.Equal(5, oBasic.PSelectData("TUser", "*", "").Tables(0).Rows.Count)
        Assert.Equal(6, oBasic.PSelectData("TGoods", "*", "").Tables(0).Rows.Count)
        Dim oJuice As DataRow = oBasic.PSelectData("TGoods", "*", " where JBarCode='6901234500066'").Tables(0).Rows(0)
        Assert.Equal(8D, oJuice("JPointSalePrice"))
        Assert.False(CBool(oJuice("JNoUse")))
        Assert.Equal(2, oBasic.PSelectData("TStock", "*", "").Tables(0).Rows.Count)
        Assert.True(CBool(oBasic.PSelectData("TUser", "JPDAChangePrice", " where JID=1").Tables(0).Rows(0)(0)))
        Assert.Equal(0.85D, oBasic.PSelectData("VMemberCard", "JDiscRate", " where JID=3").Tables(0).Rows(0)(0))
        ' A data set update saves on its own as the first call, and reports False when the file is gone.
        Dim oUsers As DataSet = oBasic.PSelectData("TUser", "*", " where JID=2")
        oUsers.Tables(0).Rows(0)("JPassword") = "abc"
        ' The non-public constructor is reached through Activator with nonPublic True. PUpdateDS
        ' is therefore the first call made on that object.
        Assert.True(CType(Activator.CreateInstance(GetType(AccessOperateBasic), True), AccessOperateBasic).PUpdateDS(oUsers))
        Assert.Equal("abc", oBasic.PSelectData("TUser", "JPassword", " where JID=2").Tables(0).Rows(0)(0))
        File.Delete(Path.Combine(ClientData.PGetPath(), "PBasicData.sdf"))
        ' Once PBasicData.sdf is deleted, the shared instance's update reports False instead of
        ' raising an error.
        Assert.False(oBasic.PUpdateDS(oUsers))
    End Sub
End Class
