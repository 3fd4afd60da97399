Imports TORBEZO.WebTSStartup
''' <summary>
''' Main window with the function tiles, the print and sync settings tab, and the bill upload tab.
''' It keeps open child forms in SystemPara.objFormList and the window list menu.
''' </summary>
Public Class MDIForm
    Inherits TORBEZO.BaseForm

    Private oLoginSoftWare As LoginSoftWare
    Private oSetServerIP As SetServerIP
    Private oAccessOperateBill As AccessOperateBill = AccessOperateBill.Instance()
    Private oUserloginForm As UserLoginForm
    Private oClientData As ClientData

    ''' <summary>
    ''' Application.Run uses the VB default instance of MDIForm.
    ''' </summary>
    Public Shared Sub Main()
        ' Under Mono, Run shows the main form after its Load has ended the program (login
        ' cancelled or refused) and throws for the disposed form: the program has ended.
        Try
            Application.Run(MDIForm)
        Catch ex As ObjectDisposedException
        End Try
    End Sub
    Private Sub MDIForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim oLoginMode As New LoginMode
        oLoginMode.ShowDialog()
        If LoginMode.bOK = True Then
        Else
            Application.Exit()
            Exit Sub
        End If
        GetLanguage.PConvertControlText(Me)
        PConvertLSVText()
        Dim oStateForm As New StateForm
        oStateForm.Show(GetLanguage.PGetLanguageString(15006))
        oLoginSoftWare = New LoginSoftWare()
        oLoginSoftWare.PReadConData()
        PGetSysSetting()
        oSetServerIP = New SetServerIP()

        ' Offline, the user logs in before the stock ID and machine code are checked. Online, the
        ' server address is resolved and tested first.
        If SystemPara.bOnline = False Then
            oStateForm.Close()
            PStartLoginForm()
            If oLoginSoftWare.PGetStockID = False Then
                MsgShow.PShow(55015)
                Application.Exit()
            End If
            PChkMachineCode()
            ' Printing is set up as online: the machine number the Bluetooth template is read by,
            ' and the print target from the settings read by PGetSysSetting.
            SystemPara.iDALPara(2) = SystemPara.iMachineID
            ClientData.Instance.PReSetPrintIP()
        Else
            oStateForm.Show(GetLanguage.PGetLanguageString(15016))


            oLoginSoftWare.PGetServerIP()
            If SystemPara.sIP = "" Then
                oStateForm.Close()
                If SetServerIPForm() = False Then
                    Application.Exit()
                    Exit Sub
                Else
                    ' The earlier StateForm was closed, so a new one is made for the status
                    ' messages that follow.
                    oStateForm = New StateForm
                End If
            Else
                oStateForm.Show(GetLanguage.PGetLanguageString(15017))
                If oSetServerIP.PTestCon() = False Then
                    oStateForm.Close()
                    If SetServerIPForm() = False Then
                        Application.Exit()
                        Exit Sub
                    Else
                        oStateForm = New StateForm
                    End If
                End If
                PChkMachineCode()
            End If

            oStateForm.Show(GetLanguage.PGetLanguageString(15018))
            Try
                If oLoginSoftWare.PGetStockID() Then
                    oStateForm.Close()
                    PStartLoginForm()
                Else
                    MsgShow.PShow(55015)
                    oStateForm.Close()
                    Dim oSetMachine As New SetMachine
                    oSetMachine.ShowDialog()
                    If oSetMachine.bWrited Then
                        MsgShow.PShow(55020)
                    End If
                    Application.Exit()
                End If

            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                oStateForm.Close()
            End Try

            ' The print target is reset after login so it uses the settings read by
            ' PGetSysSetting.
            ClientData.Instance.PReSetPrintIP()
            ThreadProc(Me, e)
            tInfo.Enabled = True
        End If
        InputPanel1.Enabled = False
        ' The handler is called directly so the tab height is set even if assigning False raises
        ' no change event.
        InputPanel1_EnabledChanged(Nothing, Nothing)
    End Sub
    Private Sub PChkMachineCode()
        Dim oSystemLoic As New SystemLoic
        Dim sFilePath As String
        ' CodeBase gives the assembly location, so syslogmclib.dll is expected in the same folder
        ' as the program.
        sFilePath = System.IO.Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase).LocalPath)
        sFilePath &= "\" & "syslogmclib.dll"
        oSystemLoic.PReadMachineCode(sFilePath)
        ' The machine code must be exactly eight numeric characters, otherwise it is rebuilt.
        ' Eight digits are at most 99,999,999, which fits the Int32 conversion below.
        If SystemPara.sUnitCode.Length <> 8 OrElse Not IsNumeric(SystemPara.sUnitCode) Then
            If oSystemLoic.PReBuildMachineCode(sFilePath) = False Then
                MsgShow.PShow(55016)
                Application.Exit()
            End If
        End If
        SystemPara.iDALPara(1) = Convert.ToInt32(SystemPara.sUnitCode) '检查机器码
    End Sub
    Private Function SetServerIPForm() As Boolean
        Dim oSetServerIP As New SetServerIP
        oSetServerIP.ShowDialog()
        Return oSetServerIP.bOK
    End Function
    Private Function PStartLoginForm() As Boolean
        oUserloginForm = New UserLoginForm()
        oUserloginForm.oLoginSoftWare = oLoginSoftWare
        oUserloginForm.ShowDialog()   '显示登录窗体
        If oUserloginForm.bPass = False Then
            Application.Exit()
        End If
    End Function
    Private Sub PConvertLSVText()
        Dim oLsvItem As ListViewItem
        Dim sText As String
        For Each oLsvItem In lsvManage.Items
            sText = oLsvItem.Text
            ' Designer Tags are strings, and comparing them with integer literals relies on VB
            ' converting the string to a number. A non-numeric Tag on a new item would throw
            ' InvalidCastException. These numbers are also the iFunctionID and JBillType values
            ' used elsewhere in this form.
            Select Case oLsvItem.Tag
                Case 1301
                    sText = GetLanguage.PGetLanguageString(15047)
                Case 1101
                    sText = GetLanguage.PGetLanguageString(15049)
                Case 1302
                    sText = GetLanguage.PGetLanguageString(15048)
                Case 1201
                    sText = GetLanguage.PGetLanguageString(15050)
                Case 1205
                    sText = GetLanguage.PGetLanguageString(15053)
                Case 1102
                    sText = GetLanguage.PGetLanguageString(15052)
                Case 1202
                    sText = GetLanguage.PGetLanguageString(15051)
                Case 1207
                    sText = GetLanguage.PGetLanguageString(15076)
                Case 9999
                    sText = GetLanguage.PGetLanguageString(15091)
                Case 1403
                    sText = GetLanguage.PGetLanguageString(15092)
                Case 10000
                    sText = GetLanguage.PGetLanguageString(15093)
            End Select
            oLsvItem.Text = sText

        Next
        Me.MenuItem1.Text = GetLanguage.PGetLanguageString(15094)
        Me.mnuExit.Text = GetLanguage.PGetLanguageString(15093)
    End Sub

    Private Sub lsvManage_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvManage.ItemActivate
        ' Access rules: purchase order and purchase bill need group 1 or 4, sales order and sales
        ' bill need 1 or 3. Transfer, stock-out and stock-in are open to every group. POS needs 6
        ' or 7, and bill browse needs 1, 3 or 4.
        Select Case lsvManage.FocusedItem.Tag
            Case 1301
                If SystemPara.iUserGroup = 1 OrElse SystemPara.iUserGroup = 4 Then
                    Dim osfrmPurchSaleBill As New PurchSaleBill
                    osfrmPurchSaleBill.iFunctionID = 1301
                    osfrmPurchSaleBill.iOperationID = 35010
                    ' Handlers are attached before Show so Load registers the form in the window
                    ' list and Closed takes it out again.
                    AddHandler osfrmPurchSaleBill.Closed, AddressOf PDelListForm
                    AddHandler osfrmPurchSaleBill.Load, AddressOf PAddListForm
                    osfrmPurchSaleBill.Show()

                Else
                    MsgShow.PShow(55027)
                End If
            Case 1101
                If SystemPara.iUserGroup = 1 OrElse SystemPara.iUserGroup = 4 Then
                    Dim osfrmPurchSaleBill As New PurchSaleBill
                    osfrmPurchSaleBill.iFunctionID = 1101
                    osfrmPurchSaleBill.iOperationID = 35010
                    AddHandler osfrmPurchSaleBill.Closed, AddressOf PDelListForm
                    AddHandler osfrmPurchSaleBill.Load, AddressOf PAddListForm
                    osfrmPurchSaleBill.Show()
                Else
                    MsgShow.PShow(55027)
                End If
            Case 1302
                If SystemPara.iUserGroup = 1 OrElse SystemPara.iUserGroup = 3 Then
                    Dim osfrmPurchSaleBill As New PurchSaleBill
                    osfrmPurchSaleBill.iFunctionID = 1302
                    osfrmPurchSaleBill.iOperationID = 35010
                    AddHandler osfrmPurchSaleBill.Closed, AddressOf PDelListForm
                    AddHandler osfrmPurchSaleBill.Load, AddressOf PAddListForm
                    osfrmPurchSaleBill.Show()
                Else
                    MsgShow.PShow(55027)
                End If
            Case 1201
                If SystemPara.iUserGroup = 1 OrElse SystemPara.iUserGroup = 3 Then
                    Dim osfrmPurchSaleBill As New PurchSaleBill
                    osfrmPurchSaleBill.iFunctionID = 1201
                    osfrmPurchSaleBill.iOperationID = 35010
                    AddHandler osfrmPurchSaleBill.Closed, AddressOf PDelListForm
                    AddHandler osfrmPurchSaleBill.Load, AddressOf PAddListForm
                    osfrmPurchSaleBill.Show()
                Else
                    MsgShow.PShow(55027)
                End If
            Case 1205
                Dim osfrmPurchSaleBill As New PurchSaleBill
                osfrmPurchSaleBill.iFunctionID = 1205
                osfrmPurchSaleBill.iOperationID = 35010
                AddHandler osfrmPurchSaleBill.Closed, AddressOf PDelListForm
                AddHandler osfrmPurchSaleBill.Load, AddressOf PAddListForm
                osfrmPurchSaleBill.Show()
            Case 1102
                Dim osfrmPurchSaleBill As New PurchSaleBill
                osfrmPurchSaleBill.iFunctionID = 1102
                osfrmPurchSaleBill.iOperationID = 35010
                AddHandler osfrmPurchSaleBill.Closed, AddressOf PDelListForm
                AddHandler osfrmPurchSaleBill.Load, AddressOf PAddListForm
                osfrmPurchSaleBill.Show()
            Case 1202
                Dim osfrmPurchSaleBill As New PurchSaleBill
                osfrmPurchSaleBill.iFunctionID = 1202
                osfrmPurchSaleBill.iOperationID = 35010
                AddHandler osfrmPurchSaleBill.Closed, AddressOf PDelListForm
                AddHandler osfrmPurchSaleBill.Load, AddressOf PAddListForm
                osfrmPurchSaleBill.Show()
            Case 1207
                ' POS opens modally and is not added to the window list.
                If SystemPara.iUserGroup = 6 OrElse SystemPara.iUserGroup = 7 Then
                    Dim osfrmPos As New PosInterface
                    System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                    osfrmPos.ShowDialog()

                Else
                    MsgShow.PShow(55027)
                End If
            Case 9999
                If SystemPara.iUserGroup = 1 OrElse SystemPara.iUserGroup = 3 OrElse SystemPara.iUserGroup = 4 Then
                    ' Bill browse and stock count are single instance. An existing form of that
                    ' type is brought to the front instead of a new one.
                    If PChkFormIsCreate(GetType(BillBrowse)) = False Then
                        Dim osfrmBillBrowse As New BillBrowse
                        AddHandler osfrmBillBrowse.Closed, AddressOf PDelListForm
                        AddHandler osfrmBillBrowse.Load, AddressOf PAddListForm
                        osfrmBillBrowse.Show()
                    End If
                Else
                    MsgShow.PShow(55027)
                End If
            Case 1403
                If PChkFormIsCreate(GetType(InventBill)) = False Then
                    Dim osfrmInventBill As New InventBill
                    AddHandler osfrmInventBill.Closed, AddressOf PDelListForm
                    AddHandler osfrmInventBill.Load, AddressOf PAddListForm
                    osfrmInventBill.Show()
                End If
            Case 10000
                If MsgShow.PShowAsk(55028) Then
                    Application.Exit()
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Returns True after bringing the first open form of the given type to the front.
    ''' </summary>
    Private Function PChkFormIsCreate(ByVal oFormType As Type) As Boolean
        For Each osfrm As Form In SystemPara.objFormList
            If osfrm.GetType Is oFormType Then
                For Each osfrm1 As Form In SystemPara.objFormList
                    If osfrm1.GetType Is oFormType Then
                        osfrm1.BringToFront()
                        Exit For
                    End If
                Next
                Return True

            End If
        Next
        Return False

    End Function
    Private Sub PMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim mi As MDIFormMenuItem = TryCast(sender, MDIFormMenuItem)
        If Not mi Is Nothing Then
            For Each osfrm As Form In SystemPara.objFormList
                ' Menu items find their form by window Handle, the same key PAddListForm stores.
                If osfrm.Handle = mi.Handle Then
                    osfrm.BringToFront()
                    Exit Sub
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' A form already in the list by Handle is skipped, so a repeated Load adds no second menu
    ''' entry.
    ''' </summary>
    Private Sub PAddListForm(ByVal sender As Object, ByVal e As EventArgs)
        For Each osfrm As Form In SystemPara.objFormList
            If osfrm.Handle = CType(sender, Form).Handle Then
                Exit Sub
            End If
        Next
        SystemPara.objFormList.Add(CType(sender, Form))
        Dim oMenuItem As MDIFormMenuItem = New MDIFormMenuItem
        oMenuItem.Handle = CType(sender, Form).Handle
        Me.MenuItem1.MenuItems.Add(oMenuItem)
        ' The suffix is the list count after adding. A form titled X that is third in the list
        ' shows as X3, and numbers are not renumbered when other windows close.
        oMenuItem.Text = CType(sender, Form).Text & CStr(SystemPara.objFormList.Count)
        AddHandler oMenuItem.Click, AddressOf PMenuItemClick
    End Sub
    ''' <summary>
    ''' Each loop leaves right after removing an item because changing a collection during For Each
    ''' enumeration would throw.
    ''' </summary>
    Private Sub PDelListForm(ByVal sender As Object, ByVal e As EventArgs)
        For Each osfrm As Form In SystemPara.objFormList
            If osfrm.Handle = CType(sender, Form).Handle Then
                SystemPara.objFormList.Remove(CType(sender, Form))
                Exit For
            End If
        Next

        For Each oMenuItem As MenuItem In Me.MenuItem1.MenuItems
            Dim oMDIFormMenuItem As MDIFormMenuItem = TryCast(oMenuItem, MDIFormMenuItem)

            If Not oMDIFormMenuItem Is Nothing Then
                If oMDIFormMenuItem.Handle = CType(sender, Form).Handle Then
                    Me.MenuItem1.MenuItems.Remove(oMenuItem)
                    Exit For
                End If
            End If
        Next

    End Sub


    ''' <summary>
    ''' This runs on a worker thread. It only reads messages when the TSystemPara row with JID 41005
    ''' has a nonzero JPara. Unread messages (JReadID=0) for the current user are shown oldest
    ''' first.
    ''' </summary>
    Private Sub PGetTrackBill()
        Dim sInfo As String = Nothing
        oClientData = ClientData.Instance()
        Try
            Dim oDS As DataSet = oClientData.PSelectData("TSystemPara", "*", " where JID=41005")
            If oDS Is Nothing OrElse oDS.Tables.Count = 0 OrElse oDS.Tables(0).Rows.Count = 0 Then
            ElseIf oDS.Tables(0).Rows(0)("JPara") = 0 Then
            Else
                Dim oDS1 As DataSet = oClientData.PSelectData("TInformText tt  LEFT OUTER JOIN TUser t   ON  t.JID = tt.JSenderID", " tt.*,t.JUserName ", " WHERE JUserID=" + CStr(SystemPara.iInputID) + " AND JReadID=0 ORDER BY JSenderDate ")
                If oDS1 Is Nothing OrElse oDS1.Tables.Count = 0 OrElse oDS1.Tables(0).Rows.Count = 0 Then
                Else
                    For Each oDR As DataRow In oDS1.Tables(0).Rows
                        sInfo += oDR("JUserName") & "  " & oDR("JSenderDate") & vbCrLf & "  " & oDR("JText") & vbCrLf & vbCrLf
                    Next
                    Dim oFrm As New AuditingTips
                    oFrm.sInfo = sInfo
                    oFrm.ShowDialog()
                    PUpdateInfoRead(oDS1)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub PUpdateInfoRead(ByVal oDSTrack As DataSet)
        Dim oDS1 As DataSet = oDSTrack.Copy
        oDS1.Tables(0).Columns.Remove("JUserName")
        Try
            For Each oDR As DataRow In oDS1.Tables(0).Rows
                oDR("JReadID") = 1
            Next
            oClientData.PUpdate(oDS1)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' This is called directly from Load for an immediate check, then by tInfo every 600000 ms (ten
    ''' minutes). Each call starts a new thread.
    ''' </summary>
    Private Sub ThreadProc(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tInfo.Tick
        Try
            Dim oThreadTrack As New System.Threading.Thread(AddressOf PGetTrackBill)
            oThreadTrack.Start()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' iPrint 1 is Bluetooth, 3 is the local EXE over IP and port, and 4 is printing on this
    ''' device. Only mode 3 uses IP, port and iPrintStyle, where 0 is ticket and 1 is Excel. An iDay
    ''' of -1 means full update, and 0 or more means a differential update over that many days.
    ''' </summary>
    Private Sub PGetSysSetting()
        If SystemPara.iPrint = 1 Then
            Me.rdbBluetoothPrint.Checked = True
            pnlStyle.Enabled = False
        ElseIf SystemPara.iPrint = 3 Then
            Me.rdbSocket.Checked = True
            pnlStyle.Enabled = True
            Me.txtLocalIP.Text = SystemPara.sLocalIP
            Me.txtPort.Text = SystemPara.sLocalPort
            If SystemPara.iPrintStyle = 0 Then
                Me.rdbTicket.Checked = True
            Else
                Me.rdbExcel.Checked = True
            End If
        ElseIf SystemPara.iPrint = 4 Then
            Me.rdbLocalMachinePrint.Checked = True
            pnlStyle.Enabled = False

        End If

        If SystemPara.iDay >= 0 Then
            Me.rdbDiffUpdate.Checked = True
            Me.txtUpdateDay.Text = CStr(SystemPara.iDay)
        Else
            Me.rdbAllUpdate.Checked = True
            Me.txtUpdateDay.Text = ""
        End If

    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If rdbBluetoothPrint.Checked Then
            SystemPara.iPrint = 1
            SystemPara.sLocalIP = ""
            SystemPara.sLocalPort = ""
            SystemPara.iPrintStyle = 0

        ElseIf rdbSocket.Checked = True Then
            If txtLocalIP.Text.Trim = "" Then
                MsgShow.PShow(55029)
                Exit Sub
            End If
            If txtPort.Text.Trim = "" Then
                MsgShow.PShow(55030)
                Exit Sub
            End If
            SystemPara.iPrint = 3
            SystemPara.sLocalIP = txtLocalIP.Text.Trim
            SystemPara.sLocalPort = txtPort.Text.Trim
            If rdbTicket.Checked Then
                SystemPara.iPrintStyle = 0
            Else
                SystemPara.iPrintStyle = 1
            End If
        ElseIf rdbLocalMachinePrint.Checked Then
            SystemPara.iPrint = 4
            SystemPara.sLocalIP = ""
            SystemPara.sLocalPort = ""
            SystemPara.iPrintStyle = 0
        End If
        ' Day validation runs after the print fields are set in SystemPara. An early exit here
        ' leaves them set in memory but not written by PWriteAStationPara.
        If rdbAllUpdate.Checked Then
            SystemPara.iDay = -1
        ElseIf rdbDiffUpdate.Checked Then
            If txtUpdateDay.Text.Trim = "" Then
                MsgShow.PShow(55031)
                Exit Sub
            Else
                ' txtUpdateDay allows five characters, so an accepted value is at most 99999.
                If IsNumeric(txtUpdateDay.Text.Trim) = False OrElse CInt(txtUpdateDay.Text.Trim) < 0 Then
                    MsgShow.PShow(55032)
                    Exit Sub
                Else
                    SystemPara.iDay = CInt(txtUpdateDay.Text.Trim)
                End If
            End If
        End If
        ' The print target is reset before the settings are written so the new choice takes effect
        ' without restarting.
        ClientData.Instance.PReSetPrintIP()
        If ClientData.PWriteAStationPara() Then
            MsgShow.PShow(55033)
        Else
            MsgShow.PShow(55034)
        End If
    End Sub


    Private Sub rdbServerPrint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        pnlIP.Visible = False
        pnlPort.Visible = False
        lblPrintMemo.Text = GetLanguage.PGetLanguageString(15026)
    End Sub

    Private Sub rdbLocalPrint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        pnlIP.Visible = True
        pnlPort.Visible = False
        lblPrintMemo.Text = GetLanguage.PGetLanguageString(15027)
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        If MsgShow.PShowAsk(55035) Then
            Application.Exit()
        End If
    End Sub

    Private Sub BtnUpLoadBill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUpLoadBill.Click
        PUpLoadBill()
    End Sub

    Private Sub PUpLoadBill()
        Dim oClientData As ClientData = ClientData.Instance

        Try
            If chkPcOrder.Checked = False AndAlso chkPcCheck.Checked = False _
               AndAlso chkSalesOrder.Checked = False AndAlso chkSalesCheck.Checked = False AndAlso chkTrans.Checked = False AndAlso chkDelivery.Checked = False AndAlso chkWarehouse.Checked = False AndAlso chkPosBill.Checked = False Then
                MsgShow.PShow(55036)
            Else
                ' This must run before PChangeServerIP because it may fill SystemPara.sIP from the
                ' startup service.
                If PConnecServer() = False Then Exit Sub
                oClientData.PChangeServerIP(SystemPara.sIP, SystemPara.sHttpPort)
                Dim oDSOrderBill As DataSet, oDSOrderGrid As DataSet, oDSSalesBill As DataSet, oDSSalesGrid As DataSet, oDSPosBill As DataSet, oDSPosGrid As DataSet
                Dim sOrderCon As String = Nothing, sSalesCon As String = Nothing, oDSOrderGridAux As DataSet, oDSSalesGridAux As DataSet
                PGetOrderBill(oDSOrderBill, oDSOrderGrid, oDSOrderGridAux, sOrderCon)
                PGetSalesBill(oDSSalesBill, oDSSalesGrid, oDSSalesGridAux, sSalesCon)
                PGetPosBill(oDSPosBill, oDSPosGrid)
                ' All three bill sets must exist even when their boxes are unchecked. The 1=2
                ' queries supply empty tables for that case.
                If oDSOrderBill Is Nothing OrElse oDSOrderBill.Tables.Count = 0 OrElse oDSSalesBill Is Nothing OrElse oDSSalesBill.Tables.Count = 0 _
                   OrElse oDSPosBill Is Nothing OrElse oDSPosBill.Tables.Count = 0 Then
                    MsgShow.PShow(55037)
                    Exit Sub
                End If

                If oDSOrderBill.Tables(0).Rows.Count = 0 AndAlso oDSSalesBill.Tables(0).Rows.Count = 0 AndAlso oDSPosBill.Tables(0).Rows.Count = 0 Then
                    MsgShow.PShow(55038)
                    Exit Sub
                End If
                oDSOrderGrid.Tables(0).TableName = "VOrderGrid"
                oDSSalesGrid.Tables(0).TableName = "VStockIOGrid"
                oDSPosGrid.Tables(0).TableName = "VPosGrid"
                ' Only the aux sets are tested for Nothing before renaming. The other grid sets
                ' are used directly.
                If Not oDSOrderGridAux Is Nothing Then oDSOrderGridAux.Tables(0).TableName = "VOrderGridAux"
                If Not oDSSalesGridAux Is Nothing Then oDSSalesGridAux.Tables(0).TableName = "VStockIOGridAux"
                Dim nCount As Integer = oClientData.PUploadBill(oDSOrderBill, oDSOrderGrid, oDSOrderGridAux, oDSSalesBill, oDSSalesGrid, oDSSalesGridAux, oDSPosBill, oDSPosGrid)
                ' Local bills are deleted only when PUploadBill reports a positive count. On zero
                ' or an exception nothing is removed, so the bills stay for another upload.
                If nCount > 0 Then
                    ' The total counts bill headers only, not grid lines. For example, 2 orders, 3
                    ' stock bills and 1 POS bill give 6.
                    Dim nSum As Integer = oDSOrderBill.Tables(0).Rows.Count + oDSSalesBill.Tables(0).Rows.Count + oDSPosBill.Tables(0).Rows.Count
                    If oDSOrderBill.Tables(0).Rows.Count > 0 Then
                        ' Grid and aux rows go first because their subselect finds bill IDs
                        ' through TOrderBill. Deleting the bills first would make those subselects
                        ' match nothing and leave the lines behind.
                        oAccessOperateBill.PRunCmdbyPosDB2("Delete TOrderGrid where JBillID in (select JID from TOrderBill " + sOrderCon + " )")
                        oAccessOperateBill.PRunCmdbyPosDB2("Delete TOrderGridAux where JBillID in (select JID from TOrderBill " + sOrderCon + " )")
                        oAccessOperateBill.PRunCmdbyPosDB2("Delete TOrderBill " + sOrderCon)

                    End If
                    If oDSSalesBill.Tables(0).Rows.Count > 0 Then
                        oAccessOperateBill.PRunCmdbyPosDB2("Delete TStockIOGrid where JBillID in (select JID from TStockIOBill " + sSalesCon + " )")
                        oAccessOperateBill.PRunCmdbyPosDB2("Delete tStockIOGridAux where JBillID in (select JID from TStockIOBill " + sSalesCon + " )")
                        oAccessOperateBill.PRunCmdbyPosDB2("Delete TStockIOBill " + sSalesCon)
                    End If
                    If oDSPosBill.Tables(0).Rows.Count > 0 Then
                        ' The POS tables are cleared whole, matching the unfiltered select in
                        ' PGetPosBill when its box is checked.
                        oAccessOperateBill.PRunCmd("Delete TPosBill")
                        oAccessOperateBill.PRunCmd("Delete TPosGrid")
                    End If

                    MsgShow.PShow(55042, CStr(nSum))
                    ' The boxes are cleared only after a successful upload, so after a failure the
                    ' same selection can be retried.
                    chkPcOrder.Checked = False
                    chkSalesOrder.Checked = False
                    chkPcCheck.Checked = False
                    chkSalesCheck.Checked = False
                    chkTrans.Checked = False
                    chkDelivery.Checked = False
                    chkWarehouse.Checked = False
                    chkPosBill.Checked = False

                Else
                    MsgShow.PShow(55039)
                End If

            End If
        Catch ex As Net.WebException
            ClientData.PWriteError(ex.ToString)
            MsgShow.PShow(55040)
        Catch ex As Exception
            ClientData.PWriteError(ex.ToString)
            MsgBox(ex.Message)
        End Try

    End Sub
    Private Sub PGetOrderBill(ByRef oDSBill As DataSet, ByRef oDSGrid As DataSet, ByRef oDSGridAux As DataSet, ByRef sCondtion As String)
        Dim sTable As String = "TOrderBill"
        ' The condition starts as " where 1=2 " so it selects nothing until a checked box appends
        ' " or JBillType=...". With both order boxes checked it reads " where 1=2  or
        ' JBillType=1301 or JBillType=1302". It is returned ByRef and reused by the deletes after
        ' upload, so only the chosen types are removed.
        sCondtion = " where 1=2 "
        If chkPcOrder.Checked = True Then
            sCondtion += " or JBillType=1301"
        End If
        If chkSalesOrder.Checked = True Then
            sCondtion += " or JBillType=1302"
        End If
        oDSBill = oAccessOperateBill.PSelectData(sTable, " * ", sCondtion)
        oDSGrid = oAccessOperateBill.PRunCmd("select tg.* FROM TOrderGrid tg LEFT OUTER JOIN TOrderBill tb ON tb.JID=tg.JBillID " + sCondtion)
        oDSGridAux = oAccessOperateBill.PRunCmd("select tg.* FROM TOrderGridAux tg LEFT OUTER JOIN TOrderBill tb ON tb.JID=tg.JBillID " + sCondtion)
    End Sub
    Private Sub PGetSalesBill(ByRef oDSBill As DataSet, ByRef oDSGrid As DataSet, ByRef oDSGridAux As DataSet, ByRef sCondtion As String)
        Dim sTable As String = "TStockIOBill"
        sCondtion = " where 1=2 "
        If chkPcCheck.Checked = True Then
            sCondtion += " or JBillType=1101"
        End If
        If chkSalesCheck.Checked = True Then
            sCondtion += " or JBillType=1201"
        End If
        If chkTrans.Checked = True Then
            sCondtion += " or JBillType=1205"
        End If
        If chkDelivery.Checked = True Then
            sCondtion += " or JBillType=1202"
        End If
        If chkWarehouse.Checked = True Then
            sCondtion += " or JBillType=1102"
        End If
        oDSBill = oAccessOperateBill.PSelectData(sTable, " * ", sCondtion)
        ' No space is written before sCondtion here because the condition always begins with a
        ' space.
        oDSGrid = oAccessOperateBill.PRunCmd("select tg.* FROM TStockIOGrid tg LEFT OUTER JOIN TStockIOBill tb ON tb.JID=tg.JBillID" + sCondtion)
        oDSGridAux = oAccessOperateBill.PRunCmd("select tg.* FROM tStockIOGridAux tg LEFT OUTER JOIN TStockIOBill tb ON tb.JID=tg.JBillID" + sCondtion)
    End Sub
    Private Sub PGetPosBill(ByRef oDSBill As DataSet, ByRef oDSGrid As DataSet)
        ' An empty condition selects every POS row. " where 1=2" still returns empty tables, which
        ' the Tables.Count checks in PUpLoadBill require.
        Dim sCondtion As String = ""
        If chkPosBill.Checked = False Then
            sCondtion = " where 1=2"
        End If
        oDSBill = oAccessOperateBill.PSelectData("TPosBill", "*", sCondtion)
        oDSGrid = oAccessOperateBill.PSelectData("TPosGrid", "*", sCondtion)
    End Sub
    ''' <summary>
    ''' Offline mode fills iDALPara here before any server call. Index 1 takes the machine code as
    ''' an integer, which PChkMachineCode has already limited to eight digits.
    ''' </summary>
    Private Function PConnecServer() As Boolean
        If SystemPara.bOnline = False Then
            SystemPara.iDALPara(0) = SystemPara.iAccount
            SystemPara.iDALPara(1) = Convert.ToInt32(SystemPara.sUnitCode) '检查机器码
            SystemPara.iDALPara(2) = SystemPara.iMachineID
        End If
        ' With no server IP known, JServerIP is looked up by user code. CInt of a non-numeric user
        ' code throws, is caught, and leaves bSuccess False.
        If SystemPara.sIP Is Nothing OrElse SystemPara.sIP = "" Then
            Dim bSuccess As Boolean
            Try
                Dim oWebTSStartup As New TSStartUp()
                oWebTSStartup.Url = "http://service.example/TSStartup.asmx"
                Dim oDS As DataSet = oWebTSStartup.PChkClientID(CInt(SystemPara.sUserCode))
                If oDS Is Nothing OrElse oDS.Tables.Count = 0 Then
                    MsgShow.PShow(55040)
                    ' Exit Function returns the default False, so the caller stops the upload.
                    Exit Function
                End If
                If oDS.Tables(0).Rows.Count = 0 Then
                    MsgShow.PShow(55041)
                    Exit Function
                Else
                    SystemPara.sIP = CStr(oDS.Tables(0).Rows(0)("JServerIP"))
                End If
                bSuccess = True
            Catch ex As Exception
                SystemLoic.PWriteErrorString(ex.ToString)
                MsgBox(ex.Message, , "警告")
            End Try
            Return bSuccess
        Else
            Return True
        End If

    End Function
    Private Sub rdbUpdateCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbDiffUpdate.CheckedChanged, rdbAllUpdate.CheckedChanged
        If rdbAllUpdate.Checked = True Then
            ' Full update ignores the day count, so its panel is disabled.
            pnlUpdateDay.Enabled = False
        Else
            pnlUpdateDay.Enabled = True
        End If
    End Sub

    Private Sub PInputPanelTrue(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPort.GotFocus, txtLocalIP.GotFocus, txtUpdateDay.GotFocus
        Me.InputPanel1.Enabled = True
    End Sub

    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        Dim sPlatform As String = PlatformDetector.GetPlatform().ToString()
        ' Only PocketPC and Smartphone shrink the tabs to the area left by the soft keyboard.
        ' Other platforms keep their size.
        If sPlatform = "PocketPC" OrElse sPlatform = "Smartphone" Then
            If InputPanel1.Enabled Then
                tabManage.Height = InputPanel1.VisibleDesktop.Height
            Else
                tabManage.Height = Me.ClientSize.Height
            End If
        ElseIf sPlatform = "WindowsCE" Then
        Else
        End If
    End Sub


    Private Sub rdbSocket_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbSocket.CheckedChanged
        ' Only the local EXE mode needs IP, port and a choice of print style.
        If rdbSocket.Checked Then
            pnlIP.Visible = True
            pnlPort.Visible = True
            lblPrintMemo.Text = GetLanguage.PGetLanguageString(15029)
            pnlStyle.Enabled = True
        End If
    End Sub

    Private Sub rdbLocalMachinePrint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbLocalMachinePrint.CheckedChanged
        If rdbLocalMachinePrint.Checked Then
            pnlIP.Visible = False
            pnlPort.Visible = False
            lblPrintMemo.Text = GetLanguage.PGetLanguageString(15095)
            pnlStyle.Enabled = False
            ' Style is forced to ticket because this mode disables the style panel and btnSave
            ' stores 0.
            rdbTicket.Checked = True
        End If
    End Sub

    Private Sub rdbBluetoothPrint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbBluetoothPrint.CheckedChanged
        If rdbBluetoothPrint.Checked Then
            pnlIP.Visible = False
            pnlPort.Visible = False
            lblPrintMemo.Text = GetLanguage.PGetLanguageString(15028)
            pnlStyle.Enabled = False
            ' Same rule as device printing: no style choice, so ticket is selected.
            rdbTicket.Checked = True
        End If
    End Sub

End Class
