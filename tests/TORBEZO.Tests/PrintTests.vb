''' <summary>
''' Ticket text from the template TPosPara 51 and the ways ClientData prints it (print service ticket
''' or sheet, built-in printer, Bluetooth serial port) as the bill screens call it; the settings tab's choice.
''' </summary>
Public Class PrintTests
    ''' <summary>
    ''' A fixed date keeps the expected ticket text exact. CStr formats it the same way on both
    ''' sides.
    ''' </summary>
    Private Shared ReadOnly dDate As New Date(2024, 5, 6)

    ''' <summary>
    ''' xUnit builds a new instance per test, so each test starts offline in CN with machine,
    ''' department and stock 1 and print style 0.
    ''' </summary>
    Public Sub New()
        PMakeLocalData()
        SystemPara.sLang = "CN" : SystemPara.bOnline = False : SystemPara.iMachineID = 1 : SystemPara.iDALPara(2) = 1
        SystemPara.iDeptID = 1 : SystemPara.iStockID = 1 : SystemPara.iPrintStyle = 0
    End Sub

    ' The POS screen's bill: TPosBill and VPosGrid rows as PosInterface passes them after a sale.
    Private Shared Function PPosBill(ByRef oGridDS As DataSet) As DataSet
        ' The grid data set comes back through oGridDS. Every bill column is Decimal except the
        ' date.
        Dim oBillDS As New DataSet, oBill As DataTable = oBillDS.Tables.Add("TPosBill")
        For Each sCol As String In "JMachineID,JSequenceID,JBillDate,JInputrID,JBillAmt".Split(",")
            oBill.Columns.Add(sCol, If(sCol = "JBillDate", GetType(Date), GetType(Decimal)))
        Next
        ' Sequence 42 prints as "000042" and machine 1 as the desk number. The bill amount 36.5
        ' equals the line amounts 3 + 33.5.
        oBill.Rows.Add(1, 42, dDate, 4, 36.5)
        oGridDS = New DataSet
        Dim oGrid As DataTable = oGridDS.Tables.Add("VPosGrid")
        For Each sCol As String In "JGoodsCode,JGoodsName,JGridQty,JGridPrice,JGridAmt".Split(",")
            oGrid.Columns.Add(sCol, If(sCol.StartsWith("JGoods"), GetType(String), GetType(Decimal)))
        Next
        oGrid.Rows.Add("F001", "矿泉水550ml", 2, 1.5, 3)
        ' The ticket prints the line amount 33.50, not price × quantity, so the 11.17 price is not
        ' checked. The quantities give the total 2 + 3 = 5.
        oGrid.Rows.Add("F002", "苏打饼干400g", 3, 11.17, 33.5)
        Return oBillDS
    End Function

    ' The sample template (TPosPara 51 of stubs/Server/SampleData.sql) filled from PPosBill.
    Private Shared ReadOnly aTicket() As String = {"      中山路店", "单号:000042", "台号:1", "日期:" & CStr(dDate), "仓库:门店仓", New String("-"c, 32),
        "矿泉水550ml", "  2", "   3.00", "苏打饼干400g", "  3", "   33.50", New String("-"c, 32), "数量合计:5", "金额合计:36.50", "制单人:周收银", "    谢谢惠顾  欢迎再次光临"}

    ''' <summary>
    ''' Rewrites row 51 of TPosPara directly in the local SQL CE file: JPara gets the ticket width
    ''' and JParaText the template.
    ''' </summary>
    Private Shared Sub PSetTemplate(ByVal iWidth As Integer, ByVal sTemplate As String)
        Using oCon As New SqlServerCe.SqlCeConnection("Data Source=" & Path.Combine(ClientData.PGetPath(), "PBasicData.sdf"))
            oCon.Open()
            Dim oCmd As New SqlServerCe.SqlCeCommand("UPDATE TPosPara SET JPara = @w, JParaText = @t WHERE JParaOrderID = 51", oCon)
            ' Each name/value pair becomes a parameter, so the template text is never pasted into
            ' the SQL.
            For Each oPar As Object() In {New Object() {"@w", iWidth}, New Object() {"@t", sTemplate}}
                Dim oP As Common.DbParameter = oCmd.CreateParameter()
                oP.ParameterName = oPar(0) : oP.Value = oPar(1) : oCmd.Parameters.Add(oP)
            Next
            oCmd.ExecuteNonQuery()
        End Using
    End Sub

    <Fact>
    Public Sub TicketTextFillsEveryBlockAndTheGrid()
        ' Square-bracket blocks are filled once from the bill, and brace blocks are repeated for
        ' each grid row.
        PSetTemplate(32, "[机构] [仓库]" & vbCrLf & "单号:[单据号] 台号:[台号] [日期]" & vbCrLf & "客户:[客户] 经办人:[经办人] 制单:[制单人]" & vbCrLf & vbCrLf &
                     "{编码} {名称}" & vbCrLf & "{条形码}      {规格} {单位} {备注}" & vbCrLf & "{零售价}{现价}  {数量}{金额}" & vbCrLf &
                     "数量:[数量合计] 金额:[金额合计]" & vbCrLf & "备注:[备注]")
        ' The client and handler come from SystemPara, not from the bill row. The expected text
        ' shows the maker printed as the same name as sJHandle here.
        SystemPara.iPrint = 3 : SystemPara.sJSupClient = "华联超市" : SystemPara.sJHandle = "李销售"
        Dim oBillDS As New DataSet, oBill As DataTable = oBillDS.Tables.Add("VStockIOBillBrow")
        ' JMobile fills the desk-number block with 7.
        oBill.Columns.Add("JBillCode") : oBill.Columns.Add("JMobile", GetType(Integer)) : oBill.Columns.Add("JBillDate", GetType(Date))
        oBill.Columns.Add("JInputrID", GetType(Integer)) : oBill.Columns.Add("JMemo") : oBill.Columns.Add("JBillAmt", GetType(Decimal))
        oBill.Rows.Add("SI0012405-000002", 7, dDate, 2, "加急", 1020)
        Dim oGridDS As New DataSet, oGrid As DataTable = oGridDS.Tables.Add("VStockIOGrid")
        For Each sCol As String In "JGoodsCode,JGoodsName,JBarCode,JModel,JUnit,JMemo".Split(",")
            oGrid.Columns.Add(sCol)
        Next
        For Each sCol As String In "JPointSalePrice,JGridPrice,JGridQty,JGridAmt".Split(",")
            oGrid.Columns.Add(sCol, GetType(Decimal))
        Next
        oGrid.Rows.Add("T001", "纯棉圆领T恤", "6901234500011", "180g", "件", "", 59, 28, 30, 840)
        ' This line has no barcode, and the expected text shows its goods code F001 in that place.
        oGrid.Rows.Add("F001", "矿泉水", DBNull.Value, "550ml", "箱", "整箱", 40, 36, 5, 180)
        Dim sText As String = New SystemLoic().PGetTicketText(oBillDS, oGridDS)
        ' The totals add the lines: quantity 30 + 5 = 35 and amount 840 + 180 = 1020, printed with
        ' two decimals.
        Assert.Equal("中山路店 门店仓" & vbCrLf & "单号:SI0012405-000002 台号:7 " & CStr(dDate) & vbCrLf & "客户:华联超市 经办人:李销售 制单:李销售" & vbCrLf & vbCrLf &
                     "T001   纯棉圆领T恤" & vbCrLf & "6901234500011 180g   件     " & vbCrLf & "59.00      28.00  30     840.00" & vbCrLf &
                     "F001   矿泉水" & vbCrLf & "F001          550ml  箱     整箱" & vbCrLf & "40.00      36.00  5      180.00" & vbCrLf &
                     "数量:35 金额:1020.00" & vbCrLf & "备注:加急" & vbCrLf, sText)
        ' A bill and a line with no memo print it empty.
        oBill.Rows(0)("JMemo") = DBNull.Value : oGrid.Rows(0)("JMemo") = DBNull.Value
        Assert.EndsWith("备注:" & vbCrLf, New SystemLoic().PGetTicketText(oBillDS, oGridDS))
    End Sub

    <Fact>
    Public Sub BuiltInPrinterPrintsEachTicketLine()
        ' The printer stub writes to the file named by COREDLL_PRINTER_OUT.
        Dim sOut As String = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("COREDLL_PRINTER_OUT", sOut)
        SystemPara.iPrint = 4
        Dim oGridDS As DataSet = Nothing, oBillDS As DataSet = PPosBill(oGridDS)
        Assert.Empty(PAnswer(Sub() ClientData.Instance.PTicketPrint(oBillDS, oGridDS)))
        Dim sExpect As String = ""
        ' Each ticket line becomes "TEXT 20 <line>" followed by "LF", each ending in a line feed.
        For Each sLine As String In aTicket
            sExpect &= "TEXT 20 " & sLine & vbLf & "LF" & vbLf
        Next
        Assert.Equal(sExpect, File.ReadAllText(sOut))
        ' Out of paper: told once, and printing stops at the first line.
        Environment.SetEnvironmentVariable("COREDLL_PRINTER_OUT", Path.GetTempPath())
        Assert.Equal({"打印失败1,原因是：缺纸"}, PAnswer(Sub() ClientData.Instance.PTicketPrint(oBillDS, oGridDS)))
        ' The device's folder lookup answers the whole path.
        Assert.Equal(Environment.GetEnvironmentVariable("HOME") & "/Personal", SystemLoic.GetSpecialFolderPath(SystemLoic.CEFolders.Personal))
    End Sub

    ' The ticket as the Bluetooth printer gets it.
    Private Shared ReadOnly aBluetoothTicket() As Byte = Text.Encoding.GetEncoding(936).GetBytes(String.Join(vbCrLf, aTicket) & vbCrLf)
    ' The ticket as the print service writes it (SOAP hands it over with LF line ends).
    Private Shared ReadOnly sServiceTicket As String = String.Join(vbLf, aTicket) & vbLf

    ''' <summary>The print folder of the server stand-in (started), emptied.</summary>
    Private Shared Function PPrintJobs() As String
        ' Old jobs are deleted, so GetFiles(...)(0) can only find this test's file.
        PStartServer()
        Dim sJobs As String = Path.Combine(sServerDir, "Print")
        For Each sFile As String In Directory.GetFiles(sJobs)
            File.Delete(sFile)
        Next
        Return sJobs
    End Function

    ''' <summary>
    ''' The Bluetooth printer's port for the program (TORBEZO_BLUETOOTH_PORT), with no printer on it.
    ''' </summary>
    Private Shared Function PBluetoothPort() As String
        ' The file is deleted first, so the wait loop in PBluetoothPrinted sees socat create the
        ' link anew.
        Dim sPort As String = Path.Combine(Path.GetTempPath(), "PrintTestsBT")
        File.Delete(sPort)
        Environment.SetEnvironmentVariable("TORBEZO_BLUETOOTH_PORT", sPort)
        Return sPort
    End Function

    ''' <summary>
    ''' What the Bluetooth printer gets while act runs: socat makes it, a pseudo-terminal at sPort
    ''' whose input goes to a file.
    ''' </summary>
    Private Shared Function PBluetoothPrinted(ByVal sPort As String, ByVal act As Action) As Byte()
        Dim sOut As String = sPort & ".out"
        File.Delete(sOut)
        ' "-u" copies one way only, from the pseudo-terminal linked at sPort into sOut, which is
        ' created if missing.
        Dim oSocat As Process = Process.Start("socat", "-u pty,raw,echo=0,link=" & sPort & " OPEN:" & sOut & ",creat")
        Try
            ' Waits up to 50 × 100 ms = 5 s for the link, so act does not open a port that does
            ' not exist yet.
            For i As Integer = 1 To 50
                If File.Exists(sPort) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            act()
            ' Waits up to 5 s for the full ticket. Whatever has arrived is returned, so a short
            ' print fails the comparison with its actual bytes.
            For i As Integer = 1 To 50
                If New FileInfo(sOut).Length >= aBluetoothTicket.Length Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Return File.ReadAllBytes(sOut)
        Finally
            ' Kill in Finally, so socat never outlives the test, even when act throws.
            oSocat.Kill()
        End Try
    End Function

    <Fact>
    Public Sub BluetoothPrinterGetsTheTicketOnItsSerialPort()
        Dim sPort As String = PBluetoothPort()
        SystemPara.iPrint = 1
        Dim oGridDS As DataSet = Nothing, oBillDS As DataSet = PPosBill(oGridDS)
        ' Before socat runs nothing is at the port, so the print reports that no device was found.
        Assert.Equal({"未能搜索到蓝牙设备!"}, PAnswer(Sub() ClientData.Instance.PTicketPrint(oBillDS, oGridDS)))
        Assert.Equal(aBluetoothTicket, PBluetoothPrinted(sPort, Sub() Assert.Empty(PAnswer(Sub() ClientData.Instance.PTicketPrint(oBillDS, oGridDS)))))
    End Sub

    ''' <summary>
    ''' A new program's offline start through MDIForm's Load, with print mode iPrint saved (the print
    ''' service at the server stand-in) and no settings-tab save: user 001 logs in.
    ''' </summary>
    Private Shared Function POfflineStart(ByVal iPrint As Integer) As MDIForm
        SystemPara.iPrint = iPrint : SystemPara.sLocalIP = "127.0.0.1" : SystemPara.sLocalPort = sServerPort
        SystemPara.sUserCode = "1000012345" : SystemPara.sIP = "127.0.0.1" : SystemPara.sHttpPort = sServerPort
        Assert.True(ClientData.PWriteAStationPara())
        File.WriteAllLines(Path.Combine(ClientData.PGetPath(), "PosPara.txt"), {"1", "1"})
        ' Clears ClientData's static instance field, so the next Instance is built anew, as in a
        ' new program start.
        GetType(ClientData).GetField("insideClientData", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
        SystemPara.iDALPara(2) = 0
        Dim oMain As New MDIForm
        PAnswer(Sub() oMain.Show(), , Sub(f)
                                          ' Offline mode is chosen, and user 001 logs in with
                                          ' password 123.
                                          If TypeOf f Is LoginMode Then PCtl(Of RadioButton)(f, "rdbOffline").Checked = True : PClick(f, "btnSure")
                                          If TypeOf f Is UserLoginForm Then
                                              PCtl(Of TextBox)(f, "txtJUserID").Text = "001"
                                              PCtl(Of TextBox)(f, "txtJPassword").Text = "123"
                                              PClick(f, "btnSure")
                                          End If
                                      End Sub)
        Assert.True(oMain.Visible)
        Return oMain
    End Function

    <Fact>
    Public Sub OfflineStartPrintsTheFirstTicketThroughTheSavedPrinter()
        Dim sJobs As String = PPrintJobs(), sPort As String = PBluetoothPort()
        Dim oGridDS As DataSet = Nothing, oBillDS As DataSet = PPosBill(oGridDS)
        Dim fPrint As Action = Sub() Assert.Empty(PAnswer(Sub() ClientData.Instance.PTicketPrint(oBillDS, oGridDS)))
        ' The form is closed before printing, so the mode must come from the saved settings, not
        ' from an open screen.
        POfflineStart(3).Close()
        fPrint()
        ' The service writes the ticket with LF line ends.
        Assert.Equal(sServiceTicket, File.ReadAllText(Directory.GetFiles(sJobs, "Ticket_*")(0)))
        POfflineStart(1).Close()
        Assert.Equal(aBluetoothTicket, PBluetoothPrinted(sPort, fPrint))
    End Sub

    <Fact>
    Public Sub SettingsTabChoosesThePrintServiceForTheNextPrint()
        Dim sJobs As String = PPrintJobs()
        ' MDIForm's Load runs the whole start; the tab's controls and btnSave work on an instance not shown.
        Dim oForm As New MDIForm
        ' The click handler is called through PCall on a form that is never shown.
        Dim fSave As Action = Sub() PCall(oForm, "btnSave_Click", Nothing, EventArgs.Empty)
        ' Each save stops at the first missing or bad field. Filling them one at a time gives the
        ' messages 55029 to 55033 in order, and -2 is refused as an update day.
        PCtl(Of RadioButton)(oForm, "rdbSocket").Checked = True
        PCtl(Of RadioButton)(oForm, "rdbDiffUpdate").Checked = True
        Assert.Equal({PMsg(55029)}, PAnswer(fSave))
        PCtl(Of TextBox)(oForm, "txtLocalIP").Text = "127.0.0.1"
        Assert.Equal({PMsg(55030)}, PAnswer(fSave))
        PCtl(Of TextBox)(oForm, "txtPort").Text = sServerPort
        Assert.Equal({PMsg(55031)}, PAnswer(fSave))
        PCtl(Of TextBox)(oForm, "txtUpdateDay").Text = "-2"
        Assert.Equal({PMsg(55032)}, PAnswer(fSave))
        PCtl(Of TextBox)(oForm, "txtUpdateDay").Text = "3"
        PCtl(Of RadioButton)(oForm, "rdbExcel").Checked = True
        Assert.Equal({PMsg(55033)}, PAnswer(fSave))
        ' From the third line on: local IP, port, update day 3, then print mode 3 and style 1.
        ' Choosing Bluetooth later turns these into 1 and 0.
        Assert.Equal({"127.0.0.1", sServerPort, "3", "3", "1"}, File.ReadAllLines(Path.Combine(ClientData.PGetPath(), "AStationPara.txt")).Skip(2).ToArray)
        ' Excel style: the service writes the bill it keeps, with its grid rows, as a sheet.
        Assert.Empty(PAnswer(Sub() ClientData.Instance.PExcelPrint(2, 1201)))
        Dim sSheet As String = File.ReadAllText(Directory.GetFiles(sJobs, "Bill2_*")(0))
        Assert.Contains("SI001", sSheet) : Assert.Contains("矿泉水550ml", sSheet)
        ' Ticket style: the service gets the ticket text.
        PCtl(Of RadioButton)(oForm, "rdbTicket").Checked = True
        Assert.Equal({PMsg(55033)}, PAnswer(fSave))
        Assert.Equal(0, SystemPara.iPrintStyle)
        Dim oGridDS As DataSet = Nothing, oBillDS As DataSet = PPosBill(oGridDS)
        Assert.Empty(PAnswer(Sub() ClientData.Instance.PTicketPrint(oBillDS, oGridDS)))
        Assert.Equal(sServiceTicket, File.ReadAllText(Directory.GetFiles(sJobs, "Ticket_*")(0)))
        ' Bluetooth keeps no address and no style.
        Dim oBluetooth As RadioButton = PCtl(Of RadioButton)(oForm, "rdbBluetoothPrint")
        oBluetooth.Checked = True
        Assert.True(oBluetooth.Enabled)
        Assert.Equal({PMsg(55033)}, PAnswer(fSave))
        ' For Bluetooth the address lines are saved empty and the style as 0, while the update day
        ' 3 stays.
        Assert.Equal({"", "", "3", "1", "0"}, File.ReadAllLines(Path.Combine(ClientData.PGetPath(), "AStationPara.txt")).Skip(2).ToArray)
    End Sub
End Class
