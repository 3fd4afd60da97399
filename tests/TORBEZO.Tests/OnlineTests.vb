''' <summary>
''' The online jobs against the server stand-in (started by PStartServer on sServerPort and port 80,
''' where the start-up registry's host names lead). The seat check stops online login, so each test
''' starts behind it with the state login leaves: machine 1, user 001 of group 1, the stock read
''' online by LoginSoftWare.PGetStockID.
''' </summary>
Public Class OnlineTests
    ''' <summary>
    ''' Station settings file that the address screens write. The tests read its second line (index
    ''' 1) as "ip:port". The online-start test seeds it with a user code and a bare ":" so that no
    ''' address is known.
    ''' </summary>
    Private ReadOnly sStation As String = Path.Combine(ClientData.PGetPath(), "AStationPara.txt")
    ''' <summary>
    ''' Local bill store used to seed offline rows and to drop a table. The POS test reads it back
    ''' directly to check that the upload emptied it.
    ''' </summary>
    Private oBill As AccessOperateBill = AccessOperateBill.Instance

    Public Sub New()
        PStartServer()
        SystemPara.bOnline = True : SystemPara.sLang = "EN" : SystemPara.iConnectIP = 0
        SystemPara.sIP = "127.0.0.1" : SystemPara.sHttpPort = sServerPort : SystemPara.sUserCode = "1000012345"
        SystemPara.iMachineID = 1 : SystemPara.iAccount = 1 : SystemPara.iInputID = 1 : SystemPara.iUserGroup = 1
        ' iDALPara is handed as a whole to the local bill updates below. Its second slot holds the
        ' unit code as a number, matching sUnitCode.
        SystemPara.sUnitCode = "12345678" : SystemPara.iDALPara(0) = 1 : SystemPara.iDALPara(1) = 12345678 : SystemPara.iDALPara(2) = 1
        SystemPara.iPrint = 0 : SystemPara.bNeedCollect = False
        ' This must come after sIP and sHttpPort are set, since it takes them as arguments. Tests
        ' that switch to port "1" to lose the server call it again with sHttpPort to get the
        ' server back.
        ClientData.Instance.PChangeServerIP(SystemPara.sIP, SystemPara.sHttpPort)
        ' A failed lookup fails every test here before its own steps run. The online-start test
        ' shows the same call returning False for machine 9.
        Assert.True(New LoginSoftWare().PGetStockID())
    End Sub

    ''' <summary>
    ''' Reads rows straight from the server database through ClientData and returns the first table.
    ''' sWhere is pasted in as text and must carry its own leading " where".
    ''' </summary>
    Private Shared Function PServer(ByVal sTable As String, ByVal sWhere As String) As DataTable
        Return ClientData.Instance.PSelectData(sTable, "*", sWhere).Tables(0)
    End Function

    ''' <summary>A new row of a local bill table, cleared as the screens clear theirs, then set from "Col=value;...".</summary>
    Private Function PLocalRow(ByVal sTable As String, ByVal sName As String, ByVal sValues As String) As DataSet
        ' " where 1=2" matches no row but still brings the schema, so NewRow gets the table's
        ' columns and types.
        Dim oDS As DataSet = oBill.PSelectData(sTable, "*", " where 1=2")
        Dim oRow As DataRow = oDS.Tables(0).NewRow
        ' Runs before the value loop; if it came after, it would wipe the values set from sValues.
        SystemLoic.PClearRows(oRow, 0)
        ' Each pair is split at "=": "JBillType=1201;JDeptID=1" sets JBillType to "1201", which
        ' the row converts to the column's type. A pair with no "=" throws, and a value holding
        ' "=" or ";" is cut.
        For Each sPair As String In sValues.Split(";"c)
            oRow(sPair.Split("="c)(0)) = sPair.Split("="c)(1)
        Next
        oDS.Tables(0).Rows.Add(oRow)
        ' The table is renamed to sName, so rows read from TStockIOGrid reach the update calls
        ' under the name VStockIOGrid.
        oDS.Tables(0).TableName = sName
        Return oDS
    End Function

    <Fact>
    Public Sub StaticAddressIsTestedByARealCallThenSaved()
        ' The station file is checked after the dialog returns, so the save has happened by then.
        Dim oForm As New SetServerIP
        ' PAnswer runs the dialog, answers each message box with OK and collects the texts shown.
        ' The callback gets each form as it opens. BeginInvoke delays the steps until the dialog's
        ' message loop is running.
        Dim lTexts As List(Of String) = PAnswer(Sub() oForm.ShowDialog(), DialogResult.OK,
            Sub(f) f.BeginInvoke(New MethodInvoker(
                Sub()
                    PCtl(Of TextBox)(f, "txtHttpAdress").Text = "127.0.0.1"
                    For Each sPort As String In {"1", sServerPort}
                        PCtl(Of TextBox)(f, "txtHttpPort").Text = sPort
                        PClick(f, "btnYes")
                    Next
                End Sub)))
        Assert.Equal({PMsg(55019), PMsg(55018)}, lTexts)
        Assert.True(oForm.bOK)
        Assert.Equal("127.0.0.1:" & sServerPort, File.ReadAllLines(sStation)(1))
    End Sub

    <Fact>
    Public Sub DynamicAddressComesFromTheRegistryAndIsSaved()
        ' The empty sIP sends the dialog to the registry. Only one text is collected over both
        ' clicks, so the lookup with the unknown user code 1000099999 shows nothing.
        SystemPara.sIP = "" : SystemPara.sUserCode = "1000099999"
        Dim oForm As New SetServerIP
        Dim lTexts As List(Of String) = PAnswer(Sub() oForm.ShowDialog(), DialogResult.OK,
            Sub(f) f.BeginInvoke(New MethodInvoker(
                Sub()
                    PCtl(Of TextBox)(f, "txtHttpPort").Text = sServerPort
                    PCtl(Of RadioButton)(f, "rdbDynamic").Checked = True
                    PClick(f, "btnYes")
                    ' The user code is switched to the known one between the clicks, so the second
                    ' lookup resolves to 127.0.0.1.
                    SystemPara.sUserCode = "1000012345"
                    PClick(f, "btnYes")
                End Sub)))
        Assert.Equal({PMsg(55018)}, lTexts)
        Assert.True(oForm.bOK)
        Assert.Equal("127.0.0.1:" & sServerPort, File.ReadAllLines(sStation)(1))
    End Sub

    <Fact>
    Public Sub OnlineStartFillsTheAddressFromTheRegistryThenStopsAtTheSeatCheck()
        ' The station file holds a user code with an empty address (":"), and the address fields
        ' are cleared below. The asserts can only pass if the start fills them itself.
        File.WriteAllLines(sStation, {"1000012345", ":"})
        File.WriteAllLines(Path.Combine(ClientData.PGetPath(), "PosPara.txt"), {"1", "1"})
        SystemPara.sIP = Nothing : SystemPara.sHttpPort = Nothing : SystemPara.iStockID = 0 : SystemPara.iVerID = 0
        Dim oMain As New MDIForm, lForms As New List(Of String)
        ' Show throws ObjectDisposedException because the refused seat closes every window during
        ' the start. PAnswer still collects the message and the names of the forms that opened.
        Dim lTexts As List(Of String) = PAnswer(Sub() Assert.Throws(Of ObjectDisposedException)(Sub() oMain.Show()), DialogResult.OK,
            Sub(f)
                lForms.Add(f.Name)
                ' Only the mode chooser is driven; every other form just has its name recorded.
                If TypeOf f Is LoginMode Then
                    PCtl(Of RadioButton)(f, "rdbOnline").Checked = True
                    PClick(f, "btnSure")
                End If
            End Sub)
        Application.DoEvents() ' takes the quit that Mono keeps from Exit for the next modal loop
        ' The registry's address on port 80, the stock of machine 1, then the seat refused and every window closed.
        Assert.Equal({PMsg(55025)}, lTexts)
        Assert.Equal("127.0.0.1", SystemPara.sIP)
        Assert.Equal("80", SystemPara.sHttpPort)
        Assert.Equal(1, SystemPara.iStockID)
        Assert.Equal(1, SystemPara.iDeptID)
        Assert.Equal(60, SystemPara.iVerID)
        ' The login month is year × 100 + month, e.g. May 2024 gives 202405.
        Assert.Equal(Now.Year * 100 + Now.Month, SystemPara.iCurrYearMonth)
        Assert.Contains("UserLoginForm", lForms)
        Assert.True(oMain.IsDisposed)
        ' Machine 9 has no stock, so the lookup returns False. This runs last so it cannot disturb
        ' the asserts above, and the next test's constructor sets machine 1 again.
        SystemPara.iMachineID = 9
        Assert.False(New LoginSoftWare().PGetStockID())
    End Sub

    <Fact>
    Public Sub OnlineLoginDownloadsTheBaseDataForOfflineLogin()
        PMakeLocalData()
        Dim sBasic As String = Path.Combine(ClientData.PGetPath(), "PBasicData.sdf")
        ' With the local basic data file gone, the first login must take the full download.
        File.Delete(sBasic)
        ' The table is dropped here so that the assert after the full update can show that it came
        ' back.
        oBill.PRunCmd("DROP TABLE TStockIOGridAux")
        ' Each attempt builds a new form, so bPass reflects that one login only.
        Dim PLogin As Func(Of String, UserLoginForm) =
            Function(sPassword)
                Dim oForm As New UserLoginForm With {.oLoginSoftWare = New LoginSoftWare}
                PCtl(Of TextBox)(oForm, "txtJUserID").Text = "001"
                PCtl(Of TextBox)(oForm, "txtJPassword").Text = sPassword
                PClick(oForm, "btnSure")
                Return oForm
            End Function
        ' Full update: the file comes whole, and POSDB.sdf gets back its missing table.
        SystemPara.iDay = -1
        ' The wrong password "999" fails before "123" passes. Each question is answered Yes, and
        ' the two expected texts come from these logins.
        Dim lTexts As List(Of String) = PAnswer(Sub()
                                                    Assert.False(PLogin("999").bPass)
                                                    Assert.True(PLogin("123").bPass)
                                                End Sub, DialogResult.Yes)
        Assert.Equal({PMsg(55023), PMsg(55024)}, lTexts)
        ' The full update copies the server's file byte for byte.
        Assert.Equal(File.ReadAllBytes(Path.Combine(sServerDir, "PBasicData.sdf")), File.ReadAllBytes(sBasic))
        Assert.NotNull(oBill.PSelectData("TStockIOGridAux", "*", ""))
        ' N-day update: the rows of the downloaded file replace the local ones.
        AccessOperateBasic.Instance.PDeleteDataRS("TUser", "*", " where JID=1")
        SystemPara.iDay = 7
        PAnswer(Sub() Assert.True(PLogin("123").bPass), DialogResult.Yes)
        ' The N-day update's side file is removed after its rows are merged.
        Assert.False(File.Exists(Path.Combine(ClientData.PGetPath(), "PBasicDataD.sdf")))
        SystemPara.bOnline = False : SystemPara.iDay = -1
        ' The offline login of user 001 must pass from local data alone, with no message, after
        ' the TUser row with JID 1 was deleted before the merge.
        Assert.Empty(PAnswer(Sub() Assert.True(PLogin("123").bPass)))
        ' A download that breaks off, not tried again, is neither merged nor upgraded from.
        SystemPara.bOnline = True : SystemPara.iDay = 7
        ' Port "1" breaks the download. Answering No declines the retry, so a single 55026 is
        ' shown.
        ClientData.Instance.PChangeServerIP("127.0.0.1", "1")
        Assert.Equal({PMsg(55026)}, PAnswer(Sub() PCall(New UserLoginForm, "PDownLoadData"), DialogResult.No))
    End Sub

    <Fact>
    Public Sub UploadTabAsksTheRegistryForTheAddressThenTheServerStoresTheBills()
        PMakeLocalData()
        ' The tick count makes the memo unique, so the server query finds only this run's bill.
        Dim sMemo As String = "upload " & Now.Ticks
        ' One local bill with one line: quantity 1 × price 59 gives the line and bill amount 59.
        Assert.True(oBill.PUpdateBillWithDS4(PLocalRow("TStockIOBill", "TStockIOBill", "JBillType=1201;JDeptID=1;JStockID=1;JSupClientID=2;JInputrID=1;JBillAmt=59;JMemo=" & sMemo),
                                             PLocalRow("TStockIOGrid", "VStockIOGrid", "JGoodsID=1;JGoodsCode=T001;JUnit=件;JTransRate=1;JGridQty=1;JGridPrice=59;JGridAmt=59"), Nothing, Nothing, SystemPara.iDALPara))
        ' Offline, with no address known: the registry is asked for it by user code.
        SystemPara.bOnline = False : SystemPara.sIP = "" : SystemPara.sUserCode = "1000099999"
        Dim oMain As New MDIForm
        PCtl(Of CheckBox)(oMain, "chkSalesCheck").Checked = True
        ' The two clicks are made with the unknown user code, then the known one. The texts
        ' asserted below come from them in that order.
        Dim lTexts As List(Of String) = PAnswer(
            Sub()
                PClick(oMain, "BtnUpLoadBill")
                SystemPara.sUserCode = "1000012345"
                PClick(oMain, "BtnUpLoadBill")
            End Sub)
        Assert.Equal({PMsg(55041), String.Format(PMsg(55042), 1)}, lTexts)
        ' The address learned from the registry stays in SystemPara.
        Assert.Equal("127.0.0.1", SystemPara.sIP)
        Dim oStored As DataTable = PServer("TStockIOBill", " where JMemo='" & sMemo & "'")
        Assert.Equal(1, oStored.Rows.Count)
        ' The server numbers the bill "SI001", then four digits, "-" and six digits, e.g.
        ' SI0012405-000002.
        Assert.Matches("^SI001\d{4}-\d{6}$", oStored.Rows(0)("JBillCode").ToString)
        ' The line is stored under the server's own JID for the bill, which is why the grid is
        ' looked up through oStored.
        Assert.Equal(1, PServer("TStockIOGrid", " where JBillID=" & oStored.Rows(0)("JID")).Rows.Count)
    End Sub

    <Fact>
    Public Sub UnreadNotificationsAreShownThenMarkedRead()
        Dim sInfo As String = Nothing
        ' PCall reaches the form's non-public method. Each AuditingTips form has its text read and
        ' is closed, so the call can return.
        PAnswer(Sub() PCall(New MDIForm, "PGetTrackBill"), ,
            Sub(f)
                If Not TypeOf f Is AuditingTips Then Return
                sInfo = CType(f, AuditingTips).sInfo
                f.Close()
            End Sub)
        Assert.Contains("华联超市的销售订单已录入，请审核。", sInfo)
        Assert.Contains("红棉服饰的第二批T恤明天到货。", sInfo)
        ' A notification that is not for this user must not appear in the text.
        Assert.DoesNotContain("本月盘点", sInfo)
        ' Showing the notes marks user 1's unread rows read, while the single unread row of user 2
        ' stays untouched.
        Assert.Empty(PServer("TInformText", " where JUserID=1 and JReadID=0").Rows)
        Assert.Equal(1, PServer("TInformText", " where JUserID=2 and JReadID=0").Rows.Count)
    End Sub

    <Fact>
    Public Sub ChooseFormListsComeFromTheServer()
        ' Each pick runs a chooser by function ID and search text against the server, since the
        ' constructor set bOnline.
        Dim oClient As DataRow = ScreenTests.PPick(30700, "华联", 1, False)
        ' The balance column jendamt is compared after formatting to whole units.
        Assert.Equal({"华联超市", "1580"}, {CStr(oClient("JSupClientName")), CDec(oClient("jendamt")).ToString("0")})
        Assert.Equal("管理员", ScreenTests.PPick(1000, "管理", 1, False)("JUserName"))
        Assert.Equal("李娜", ScreenTests.PPick(2000, "李", 1, False)("JEmpName"))
        Assert.Equal("中山路店", ScreenTests.PPick(3000, "中山", 1, False)("JClassName"))
        Assert.Equal("后仓", ScreenTests.PPick(4000, "后", 1, False)("JClassName"))
        Assert.Equal("箱", ScreenTests.PPick(5000, "", 1, True, 3)("JUnit"))
        ' Goods come from CCoreGoodsStockCost, one row a unit, with the client's price.
        Dim oGoods As DataRow = ScreenTests.PPick(30600, "苏打", 1, False)
        ' Both rows of the "苏打" search are F002, one for each unit.
        Assert.Equal({"F002", "2"}, {CStr(oGoods("JGoodsCode")), CStr(oGoods.Table.Rows.Count)})
        Assert.Equal(CDec(oGoods("JPointSalePrice")), CDec(oGoods("JSupClientPrice")))
        ' Goods are found by part of their code too: F001 and F002, each with two units.
        Dim iRows As Integer = 0
        ' The chooser's code search is run by hand. Its grid row count is read before btnExit
        ' closes it.
        PAnswer(Sub() Call New ChooseForm With {.iFunctionID = 30600}.ShowDialog(), , Sub(f)
                                                                                   If Not TypeOf f Is ChooseForm Then Return
                                                                                   PCtl(Of TextBox)(f, "txtCode").Text = "F00"
                                                                                   PCtl(Of Button)(f, "btnSeek").PerformClick()
                                                                                   iRows = PCtl(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "flgInfo").Rows.Count
                                                                                   PCtl(Of Button)(f, "btnExit").PerformClick()
                                                                               End Sub)
        ' The C1FlexGrid count includes its fixed header row: F001 and F002 with two units each
        ' give 4 data rows + 1 = 5.
        Assert.Equal(5, iRows)
    End Sub

    <Fact>
    Public Sub BillsAreNumberedByTheServerThenFoundAndModified()
        ' Two bills opened at once get the same number; the server gives the second one the next.
        Dim oBill As PurchSaleBill = ScreenTests.POpenBill(1201)
        ' This is the number shown at opening, before the PNewBill save below takes it.
        Dim sCode As String = PCtl(Of Label)(oBill, "txtJBillCode").Text
        ' Another sale is saved and takes the number oBill already shows, so oBill's own save must
        ' get the next one.
        Assert.Equal({"保存成功!"}, ScreenTests.PNewBill(1201, 2, 2, "S001", "2"))
        ScreenTests.PChoose(Sub() PCtl(Of Button)(oBill, "btnJSupClientID").PerformClick(), 3)
        ScreenTests.PChoose(Sub() PCtl(Of Button)(oBill, "btnJHandleID").PerformClick(), 1)
        PCtl(Of TabControl)(oBill, "tbcBill").SelectedIndex = 1
        PCtl(Of TextBox)(oBill, "txtJGoodsCode").Text = "S001"
        PCtl(Of Button)(oBill, "btnAddGoods").PerformClick()
        Dim flgGrid As C1.Win.C1FlexGrid.C1FlexGrid = PCtl(Of C1.Win.C1FlexGrid.C1FlexGrid)(oBill, "flgGrid")
        Assert.True(ScreenTests.PEdit(flgGrid, 1, "JGridQty", "3"))
        ' The price history of S001 sold to this client.
        Dim oHist As DataTable = Nothing
        PAnswer(Sub() PCtl(Of Button)(oBill, "btnPriceHist").PerformClick(), , Sub(f)
                                                                              If Not TypeOf f Is PriceHistViewer Then Return
                                                                              oHist = CType(PCtl(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "flgPriceHist").DataSource, DataSet).Tables(0)
                                                                              f.Close()
                                                                          End Sub)
        ' The first history row is the earlier sale, at price 8.9.
        Assert.Equal({"张记便利店", "8.9"}, {CStr(oHist.Rows(0)("JSupClientName")), CDec(oHist.Rows(0)("JGridPrice")).ToString("0.0")})
        ' A goods search that gets no answer (the connection dropped) leaves select-all and the save working.
        ClientData.Instance.PChangeServerIP(SystemPara.sIP, "1")
        PCtl(Of TabControl)(oBill, "tbcBill").SelectedIndex = 2
        ' With port "1" the search gets no answer and reports the goods as not found.
        Assert.Equal({"找不到该货品!"}, PAnswer(Sub() PCtl(Of Button)(oBill, "btnScan").PerformClick()))
        ' Select-all must still work after the failed search.
        PCtl(Of Button)(oBill, "btnSelAll").PerformClick()
        ' With the server out of reach the price history says so.
        Dim oViewer As New PriceHistViewer
        ' The viewer's load query fails, and the message is the only text shown.
        Assert.Equal({"查找数据失败，请检查连接！"}, PAnswer(Sub() oViewer.Show()))
        oViewer.Close()
        ' The real port is restored so that the save below reaches the server.
        ClientData.Instance.PChangeServerIP(SystemPara.sIP, SystemPara.sHttpPort)
        PCtl(Of TabControl)(oBill, "tbcBill").SelectedIndex = 3
        ' The server finds the shown number taken and assigns a new one before the save succeeds.
        Assert.Equal({"原单据号已被使用，系统自动配置一新单据号给该单据！", "保存成功!"}, PAnswer(Sub() PCtl(Of Button)(oBill, "btnSave").PerformClick()))
        oBill.Close()
        ' The last six digits hold the running number: "SI0012405-000002" gives 2, so the next
        ' bill is "SI0012405-000003".
        Dim iNum As Integer = CInt(sCode.Substring(sCode.Length - 6))
        Dim oFirst As DataTable = PServer("TStockIOBill", " where JBillCode='" & sCode & "'")
        Dim oSecond As DataTable = PServer("TStockIOBill", " where JBillCode='" & sCode.Substring(0, sCode.Length - 6) & (iNum + 1).ToString("000000") & "'")
        ' The first bill belongs to client 2 (PNewBill) and the second to client 3 (picked above),
        ' so each number went to its own bill.
        Assert.Equal({2, 3}, {CInt(oFirst.Rows(0)("JSupClientID")), CInt(oSecond.Rows(0)("JSupClientID"))})
        ' Bill browse finds the second by client and number and opens it, its handler now in another
        ' department; a changed quantity is saved back.
        ClientData.Instance.PRunCmd("UPDATE TEmployee SET JDeptID=2 WHERE JID=" & oSecond.Rows(0)("JHandleID"))
        Dim oBrowse As New BillBrowse
        oBrowse.Show()
        Dim flgBill As C1.Win.C1FlexGrid.C1FlexGrid = PCtl(Of C1.Win.C1FlexGrid.C1FlexGrid)(oBrowse, "flgBill")
        PCtl(Of ComboBox)(oBrowse, "cmbJBillType").SelectedValue = 1201
        ScreenTests.PChoose(Sub() PCtl(Of Button)(oBrowse, "btnJSupClientID").PerformClick(), 3)
        ' Only the six-digit number part is entered as the code criterion.
        PCtl(Of TextBox)(oBrowse, "txtJBillCode").Text = (iNum + 1).ToString("000000")
        PCtl(Of Button)(oBrowse, "btnSeek").PerformClick()
        ' A count of 2 is the fixed row plus the one match.
        Assert.Equal({2, CInt(oSecond.Rows(0)("JID"))}, {flgBill.Rows.Count, CInt(flgBill(1, "JID"))})
        ' With the server out of reach a search says so, and the list, the tab and the criteria stay.
        Dim tbc As TabControl = PCtl(Of TabControl)(oBrowse, "tbcBillBrowse")
        tbc.SelectedIndex = 0
        PCtl(Of TextBox)(oBrowse, "txtJBillCode").Text = "X"
        ClientData.Instance.PChangeServerIP(SystemPara.sIP, "1")
        ' A failed search must leave the criteria, the tab and the old list as they were.
        Assert.Equal({"查找数据失败，请检查连接！"}, PAnswer(Sub() PCtl(Of Button)(oBrowse, "btnSeek").PerformClick()))
        ClientData.Instance.PChangeServerIP(SystemPara.sIP, SystemPara.sHttpPort)
        Assert.Equal({"X", "0", "2"}, {PCtl(Of TextBox)(oBrowse, "txtJBillCode").Text, CStr(tbc.SelectedIndex), CStr(flgBill.Rows.Count)})
        PCtl(Of TextBox)(oBrowse, "txtJBillCode").Text = ""
        tbc.SelectedIndex = 1
        flgBill.Select(1, 1)
        ' A double click opens the bill. PLater defers the edit until the form is up.
        Dim lTexts As List(Of String) = PAnswer(Sub() ScreenTests.PDouble(flgBill), , Sub(f)
                                                                                    If Not TypeOf f Is PurchSaleBill Then Return
                                                                                    ScreenTests.PLater(f, Sub()
                                                                                                              PCtl(Of TabControl)(f, "tbcBill").SelectedIndex = 1
                                                                                                              ScreenTests.PEdit(PCtl(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "flgGrid"), 1, "JGridQty", "4")
                                                                                                              PCtl(Of TabControl)(f, "tbcBill").SelectedIndex = 3
                                                                                                              PCtl(Of Button)(f, "btnSave").PerformClick()
                                                                                                          End Sub)
                                                                                End Sub)
        Assert.Equal({"保存成功!"}, lTexts)
        ' The list's amount is recomputed from the new quantity: 4 × 8.9 = 35.6.
        Assert.Equal(4D * 8.9D, CDec(flgBill(1, "JBillAmt")))
        Dim oLines As DataTable = PServer("TStockIOGrid", " where JBillID=" & oSecond.Rows(0)("JID"))
        Assert.Equal({1, 4}, {oLines.Rows.Count, CInt(oLines.Rows(0)("JGridQty"))})
        ' The handler is put back in department 1.
        ClientData.Instance.PRunCmd("UPDATE TEmployee SET JDeptID=1 WHERE JID=" & oSecond.Rows(0)("JHandleID"))
        ' A retail bill has no client, so its ticket gets no client name rather than the last one.
        Assert.Contains("保存成功!", ScreenTests.PNewBill(1205, 0, 1, "S001", "1"))
        PCtl(Of ComboBox)(oBrowse, "cmbJBillType").SelectedValue = 1205
        tbc.SelectedIndex = 0
        PCtl(Of Button)(oBrowse, "btnSeek").PerformClick()
        flgBill.Select(1, 1)
        ' A stale client name is seeded. The retail print must clear it to "" rather than print
        ' it.
        SystemPara.sJSupClient = "张记便利店"
        Assert.All(PAnswer(Sub() PCtl(Of Button)(oBrowse, "btnPrint").PerformClick()), Sub(sMsg) Assert.DoesNotContain("Exception", sMsg))
        Assert.Equal("", SystemPara.sJSupClient)
        oBrowse.Close()
        ' Lines read back unchanged go out unchanged, and stay so here.
        oLines.AcceptChanges()
        ' PSelectFromDS is given an empty filter and True. Rows that were unchanged before the
        ' call must stay Unchanged in its result.
        Dim oSent As DataTable = New SystemLoic().PSelectFromDS(oLines.DataSet, "", True).Tables(0)
        Assert.Equal({DataRowState.Unchanged, DataRowState.Unchanged}, {oLines.Rows(0).RowState, oSent.Rows(0).RowState})
        ' With the server gone the save says why and fails.
        PMakeLocalData()
        ' With port "1" the save below fails, and exactly one message says why.
        ClientData.Instance.PChangeServerIP("127.0.0.1", "1")
        Assert.Single(PAnswer(Sub() Assert.False(ClientData.Instance.PUpdateBillWithDS4(PLocalRow("TStockIOBill", "TStockIOBill", "JBillType=1201;JBillCode=SI0012405-000009"),
                                                                                         PLocalRow("TStockIOGrid", "VStockIOGrid", "JGoodsID=1;JGridQty=1"), Nothing, Nothing, False, False))))
    End Sub

    <Fact>
    Public Sub PosInterfaceNumbersSavesAndUploadsOnline()
        PMakeLocalData()
        ' A bill kept offline on this machine counts for the next number.
        Assert.Equal(1, oBill.PBatchUpdatePOSBill(PLocalRow("TPosBill", "TPosBill", "JID=1;JMachineID=1;JSequenceID=500;JStockID=1;JInputrID=1;JBillAmt=4"),
                                                  PLocalRow("TPosGrid", "VPosGrid", "JBillID=1;JGoodsID=3;JTransRate=1;JGridQty=2;JPointSalePrice=2;JGridAmt=4"), Nothing, SystemPara.iDALPara))
        ' The screen takes its next sequence from the bill stored offline above: sequence 500 of
        ' machine 1 gives "1-501".
        Dim oPos As New PosInterface
        oPos.Show()
        Assert.Equal("1-501", PCtl(Of Label)(oPos, "txtSequence").Text)
        PCtl(Of TextBox)(oPos, "txtGoodsCode").Text = "6901234500042"
        PCtl(Of Button)(oPos, "btnAddGoods").PerformClick()
        PCtl(Of TabControl)(oPos, "tapPosInterface").SelectedIndex = 3
        PCtl(Of TextBox)(oPos, "txtClr").Text = "20"
        ' The sale completes with no message and moves the sequence on to 502.
        Assert.Empty(PAnswer(Sub() PCtl(Of Button)(oPos, "btnSure").PerformClick()))
        Assert.Equal("1-502", PCtl(Of Label)(oPos, "txtSequence").Text)
        ' The upload sends the stored bill and empties the local tables.
        Assert.Equal({PMsg(55051), PMsg(55054)}, PAnswer(Sub() PClick(oPos, "btnUploadPosBill"), DialogResult.No))
        oPos.Close()
        ' The sum is 0 only if both local tables are empty.
        Assert.Equal(0, oBill.PSelectData("TPosBill", "*", "").Tables(0).Rows.Count + oBill.PSelectData("TPosGrid", "*", "").Tables(0).Rows.Count)
        ' Sequence 500 is the bill stored offline and 501 is the screen's sale, ordered so that
        ' the amounts line up.
        Dim oStored As DataTable = PServer("TPosBill", " where JMachineID=1 and JSequenceID in (500, 501) order by JSequenceID")
        Assert.Equal({4D, 12.5D}, oStored.Select().Select(Function(r) CDec(r("JBillAmt"))))
        ' The first row is bill 500, whose line was seeded with goods 3.
        Assert.Equal(3, CInt(PServer("TPosGrid", " where JBillID=" & oStored.Rows(0)("JID")).Rows(0)("JGoodsID")))
    End Sub
End Class
