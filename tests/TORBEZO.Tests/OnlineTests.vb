''' <summary>
''' The online jobs against the server stand-in (started by PStartServer on sServerPort and port 80,
''' where the start-up registry's host names lead). The seat check stops online login, so each test
''' starts behind it with the state login leaves: machine 1, user 001 of group 1, the stock read
''' online by LoginSoftWare.PGetStockID.
''' </summary>
Public Class OnlineTests
    Private ReadOnly sStation As String = Path.Combine(ClientData.PGetPath(), "AStationPara.txt")
    Private oBill As AccessOperateBill = AccessOperateBill.Instance

    Public Sub New()
        PStartServer()
        SystemPara.bOnline = True : SystemPara.sLang = "EN" : SystemPara.iConnectIP = 0
        SystemPara.sIP = "127.0.0.1" : SystemPara.sHttpPort = sServerPort : SystemPara.sUserCode = "1000012345"
        SystemPara.iMachineID = 1 : SystemPara.iAccount = 1 : SystemPara.iInputID = 1 : SystemPara.iUserGroup = 1
        SystemPara.sUnitCode = "12345678" : SystemPara.iDALPara(0) = 1 : SystemPara.iDALPara(1) = 12345678 : SystemPara.iDALPara(2) = 1
        ClientData.Instance.PChangeServerIP(SystemPara.sIP, SystemPara.sHttpPort)
        Assert.True(New LoginSoftWare().PGetStockID())
    End Sub

    Private Shared Sub PClick(ByVal oForm As Form, ByVal sName As String)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(PCtl(Of Control)(oForm, sName), New Object() {EventArgs.Empty})
    End Sub

    Private Shared Function PServer(ByVal sTable As String, ByVal sWhere As String) As DataTable
        Return ClientData.Instance.PSelectData(sTable, "*", sWhere).Tables(0)
    End Function

    ''' <summary>A new row of a local bill table, cleared as the screens clear theirs, then set from "Col=value;...".</summary>
    Private Function PLocalRow(ByVal sTable As String, ByVal sName As String, ByVal sValues As String) As DataSet
        Dim oDS As DataSet = oBill.PSelectData(sTable, "*", " where 1=2")
        Dim oRow As DataRow = oDS.Tables(0).NewRow
        SystemLoic.PClearRows(oRow, 0)
        For Each sPair As String In sValues.Split(";"c)
            oRow(sPair.Split("="c)(0)) = sPair.Split("="c)(1)
        Next
        oDS.Tables(0).Rows.Add(oRow)
        oDS.Tables(0).TableName = sName
        Return oDS
    End Function

    <Fact>
    Public Sub StaticAddressIsTestedByARealCallThenSaved()
        Dim oForm As New SetServerIP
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
        SystemPara.sIP = "" : SystemPara.sUserCode = "1000099999"
        Dim oForm As New SetServerIP
        Dim lTexts As List(Of String) = PAnswer(Sub() oForm.ShowDialog(), DialogResult.OK,
            Sub(f) f.BeginInvoke(New MethodInvoker(
                Sub()
                    PCtl(Of TextBox)(f, "txtHttpPort").Text = sServerPort
                    PCtl(Of RadioButton)(f, "rdbDynamic").Checked = True
                    PClick(f, "btnYes")
                    SystemPara.sUserCode = "1000012345"
                    PClick(f, "btnYes")
                End Sub)))
        Assert.Equal({PMsg(55018)}, lTexts)
        Assert.True(oForm.bOK)
        Assert.Equal("127.0.0.1:" & sServerPort, File.ReadAllLines(sStation)(1))
    End Sub

    <Fact>
    Public Sub OnlineStartFillsTheAddressFromTheRegistryThenStopsAtTheSeatCheck()
        File.WriteAllLines(sStation, {"1000012345", ":"})
        File.WriteAllLines(Path.Combine(ClientData.PGetPath(), "PosPara.txt"), {"1", "1"})
        SystemPara.sIP = Nothing : SystemPara.sHttpPort = Nothing : SystemPara.iStockID = 0 : SystemPara.iVerID = 0
        Dim oMain As New MDIForm, lForms As New List(Of String)
        Dim lTexts As List(Of String) = PAnswer(Sub() Assert.Throws(Of ObjectDisposedException)(Sub() oMain.Show()), DialogResult.OK,
            Sub(f)
                lForms.Add(f.Name)
                If TypeOf f Is LoginMode Then
                    PCtl(Of RadioButton)(f, "rdbOnline").Checked = True
                    PClick(f, "btnSure")
                End If
            End Sub)
        ' The registry's address on port 80, the stock of machine 1, then the seat refused and every window closed.
        Assert.Equal({PMsg(55025)}, lTexts)
        Assert.Equal("127.0.0.1", SystemPara.sIP)
        Assert.Equal("80", SystemPara.sHttpPort)
        Assert.Equal(1, SystemPara.iStockID)
        Assert.Equal(1, SystemPara.iDeptID)
        Assert.Equal(60, SystemPara.iVerID)
        Assert.Equal(Now.Year * 100 + Now.Month, SystemPara.iCurrYearMonth)
        Assert.Contains("UserLoginForm", lForms)
        Assert.True(oMain.IsDisposed)
        SystemPara.iMachineID = 9
        Assert.False(New LoginSoftWare().PGetStockID())
    End Sub

    <Fact>
    Public Sub OnlineLoginDownloadsTheBaseDataForOfflineLogin()
        PMakeLocalData()
        Dim sBasic As String = Path.Combine(ClientData.PGetPath(), "PBasicData.sdf")
        File.Delete(sBasic)
        oBill.PRunCmd("DROP TABLE TStockIOGridAux")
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
        Dim lTexts As List(Of String) = PAnswer(Sub()
                                                    Assert.False(PLogin("999").bPass)
                                                    Assert.True(PLogin("123").bPass)
                                                End Sub, DialogResult.Yes)
        Assert.Equal({PMsg(55023), PMsg(55024)}, lTexts)
        Assert.Equal(File.ReadAllBytes(Path.Combine(sServerDir, "PBasicData.sdf")), File.ReadAllBytes(sBasic))
        Assert.NotNull(oBill.PSelectData("TStockIOGridAux", "*", ""))
        ' N-day update: the rows of the downloaded file replace the local ones.
        AccessOperateBasic.Instance.PDeleteDataRS("TUser", "*", " where JID=1")
        SystemPara.iDay = 7
        PAnswer(Sub() Assert.True(PLogin("123").bPass), DialogResult.Yes)
        Assert.False(File.Exists(Path.Combine(ClientData.PGetPath(), "PBasicDataD.sdf")))
        SystemPara.bOnline = False : SystemPara.iDay = -1
        Assert.Empty(PAnswer(Sub() Assert.True(PLogin("123").bPass)))
    End Sub

    <Fact>
    Public Sub UploadTabSendsTheOfflineBillsAndDeletesThem()
        PMakeLocalData()
        Dim sMemo As String = "upload " & Now.Ticks
        Assert.True(oBill.PUpdateBillWithDS4(PLocalRow("TStockIOBill", "TStockIOBill", "JBillType=1201;JDeptID=1;JStockID=1;JSupClientID=2;JInputrID=1;JBillAmt=59;JMemo=" & sMemo),
                                             PLocalRow("TStockIOGrid", "VStockIOGrid", "JGoodsID=1;JGoodsCode=T001;JUnit=件;JTransRate=1;JGridQty=1;JGridPrice=59;JGridAmt=59"), Nothing, Nothing, SystemPara.iDALPara))
        Assert.Equal(1, oBill.PBatchUpdatePOSBill(PLocalRow("TPosBill", "TPosBill", "JID=1;JMachineID=1;JSequenceID=90;JStockID=1;JInputrID=1;JBillAmt=4"),
                                                  PLocalRow("TPosGrid", "VPosGrid", "JBillID=1;JGoodsID=3;JTransRate=1;JGridQty=2;JPointSalePrice=2;JGridAmt=4"), Nothing, SystemPara.iDALPara))
        ' Offline, with no address known: the registry is asked for it by user code.
        SystemPara.bOnline = False : SystemPara.sIP = "" : SystemPara.sUserCode = "1000099999"
        Dim oMain As New MDIForm
        Dim lTexts As List(Of String) = PAnswer(
            Sub()
                PClick(oMain, "BtnUpLoadBill")
                PCtl(Of CheckBox)(oMain, "chkSalesCheck").Checked = True
                PCtl(Of CheckBox)(oMain, "chkPosBill").Checked = True
                PClick(oMain, "BtnUpLoadBill")
                SystemPara.sUserCode = "1000012345"
                PClick(oMain, "BtnUpLoadBill")
                PCtl(Of CheckBox)(oMain, "chkSalesCheck").Checked = True
                PClick(oMain, "BtnUpLoadBill")
            End Sub)
        Assert.Equal({PMsg(55036), PMsg(55041), String.Format(PMsg(55042), 2), PMsg(55038)}, lTexts)
        Assert.Equal("127.0.0.1", SystemPara.sIP)
        Assert.Equal(0, oBill.PSelectData("TStockIOBill", "*", "").Tables(0).Rows.Count + oBill.PSelectData("TPosBill", "*", "").Tables(0).Rows.Count)
        Dim oStored As DataTable = PServer("TStockIOBill", " where JMemo='" & sMemo & "'")
        Assert.Equal(1, oStored.Rows.Count)
        Assert.Matches("^SI001\d{4}-\d{6}$", oStored.Rows(0)("JBillCode").ToString)
        Assert.Equal(1, PServer("TStockIOGrid", " where JBillID=" & oStored.Rows(0)("JID")).Rows.Count)
        Assert.Equal(1, PServer("TPosGrid", " where JBillID=(select max(JID) from TPosBill where JSequenceID=90)").Rows.Count)
    End Sub

    <Fact>
    Public Sub UnreadNotificationsAreShownThenMarkedRead()
        Dim sInfo As String = Nothing
        PAnswer(Sub() GetType(MDIForm).GetMethod("PGetTrackBill", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(New MDIForm, Nothing), ,
            Sub(f)
                sInfo = CType(f, AuditingTips).sInfo
                f.Close()
            End Sub)
        Assert.Contains("华联超市的销售订单已录入，请审核。", sInfo)
        Assert.Contains("红棉服饰的第二批T恤明天到货。", sInfo)
        Assert.DoesNotContain("本月盘点", sInfo)
        Assert.Empty(PServer("TInformText", " where JUserID=1 and JReadID=0").Rows)
        Assert.Equal(1, PServer("TInformText", " where JUserID=2 and JReadID=0").Rows.Count)
    End Sub
End Class
