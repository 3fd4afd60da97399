<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDIForm
    Inherits TORBEZO.BaseForm

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lsvManage As System.Windows.Forms.ListView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents tabPage As System.Windows.Forms.TabPage
    Friend WithEvents tabManage As System.Windows.Forms.TabControl
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents tInfo As System.Windows.Forms.Timer
    Friend WithEvents tabSysSet As System.Windows.Forms.TabPage
    Friend WithEvents pnlPrintSet As System.Windows.Forms.Panel
    Friend WithEvents rdbBluetoothPrint As System.Windows.Forms.RadioButton
    Friend WithEvents pnlSeletePrint1 As System.Windows.Forms.Panel
    Friend WithEvents pnlIP As System.Windows.Forms.Panel
    Friend WithEvents txtLocalIP As System.Windows.Forms.TextBox
    Friend WithEvents lblIP As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lblPrintMemo As System.Windows.Forms.Label
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents pnlPort As System.Windows.Forms.Panel
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents tabUpLoadBill As System.Windows.Forms.TabPage
    Friend WithEvents pnlOrderBill As System.Windows.Forms.Panel
    Friend WithEvents chkSalesOrder As System.Windows.Forms.CheckBox
    Friend WithEvents chkSalesCheck As System.Windows.Forms.CheckBox
    Friend WithEvents pnlSalesBill As System.Windows.Forms.Panel
    Friend WithEvents chkPcCheck As System.Windows.Forms.CheckBox
    Friend WithEvents chkPcOrder As System.Windows.Forms.CheckBox
    Friend WithEvents pnlUpLoadBill As System.Windows.Forms.Panel
    Friend WithEvents BtnUpLoadBill As System.Windows.Forms.Button
    Friend WithEvents pnlUpdateTip As System.Windows.Forms.Panel
    Friend WithEvents lblUpdateTip As System.Windows.Forms.Label
    Friend WithEvents pnlUpdateDay As System.Windows.Forms.Panel
    Friend WithEvents lblUpdateDay As System.Windows.Forms.Label
    Friend WithEvents txtUpdateDay As System.Windows.Forms.TextBox
    Friend WithEvents pnlChooseUpdate As System.Windows.Forms.Panel
    Friend WithEvents rdbDiffUpdate As System.Windows.Forms.RadioButton
    Friend WithEvents rdbAllUpdate As System.Windows.Forms.RadioButton
    Friend WithEvents pnlSave As System.Windows.Forms.Panel
    Friend WithEvents rdbSocket As System.Windows.Forms.RadioButton
    Friend WithEvents pnlPara1 As System.Windows.Forms.Panel
    Friend WithEvents lblPara1 As System.Windows.Forms.Label
    Friend WithEvents pnlPara2 As System.Windows.Forms.Panel
    Friend WithEvents lblPara2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkTrans As System.Windows.Forms.CheckBox
    Friend WithEvents pnlSalesBill2 As System.Windows.Forms.Panel
    Friend WithEvents chkWarehouse As System.Windows.Forms.CheckBox
    Friend WithEvents chkDelivery As System.Windows.Forms.CheckBox
    Friend WithEvents chkPosBill As System.Windows.Forms.CheckBox
    'Windows 窗体设计器所必需的
    'Windows 窗体设计器所必需的
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
        Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
        Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
        Dim ListViewItem6 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
        Dim ListViewItem7 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
        Dim ListViewItem8 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
        Dim ListViewItem9 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
        Dim ListViewItem10 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
        Dim ListViewItem11 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIForm))
        Me.tabManage = New System.Windows.Forms.TabControl
        Me.tabPage = New System.Windows.Forms.TabPage
        Me.lsvManage = New System.Windows.Forms.ListView
        Me.ImageList1 = New System.Windows.Forms.ImageList
        Me.tabSysSet = New System.Windows.Forms.TabPage
        Me.pnlSave = New System.Windows.Forms.Panel
        Me.btnSave = New System.Windows.Forms.Button
        Me.pnlChooseUpdate = New System.Windows.Forms.Panel
        Me.rdbDiffUpdate = New System.Windows.Forms.RadioButton
        Me.rdbAllUpdate = New System.Windows.Forms.RadioButton
        Me.pnlUpdateDay = New System.Windows.Forms.Panel
        Me.lblUpdateDay = New System.Windows.Forms.Label
        Me.txtUpdateDay = New System.Windows.Forms.TextBox
        Me.pnlUpdateTip = New System.Windows.Forms.Panel
        Me.lblUpdateTip = New System.Windows.Forms.Label
        Me.pnlPara2 = New System.Windows.Forms.Panel
        Me.lblPara2 = New System.Windows.Forms.Label
        Me.pnlPort = New System.Windows.Forms.Panel
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.lblPort = New System.Windows.Forms.Label
        Me.pnlIP = New System.Windows.Forms.Panel
        Me.txtLocalIP = New System.Windows.Forms.TextBox
        Me.lblIP = New System.Windows.Forms.Label
        Me.pnlPrintSet = New System.Windows.Forms.Panel
        Me.pnlStyle = New System.Windows.Forms.Panel
        Me.rdbExcel = New System.Windows.Forms.RadioButton
        Me.rdbTicket = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlSeletePrint1 = New System.Windows.Forms.Panel
        Me.rdbBluetoothPrint = New System.Windows.Forms.RadioButton
        Me.rdbLocalMachinePrint = New System.Windows.Forms.RadioButton
        Me.rdbSocket = New System.Windows.Forms.RadioButton
        Me.lblPrintMemo = New System.Windows.Forms.Label
        Me.pnlPara1 = New System.Windows.Forms.Panel
        Me.lblPara1 = New System.Windows.Forms.Label
        Me.tabUpLoadBill = New System.Windows.Forms.TabPage
        Me.pnlUpLoadBill = New System.Windows.Forms.Panel
        Me.BtnUpLoadBill = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.chkPosBill = New System.Windows.Forms.CheckBox
        Me.chkTrans = New System.Windows.Forms.CheckBox
        Me.pnlSalesBill2 = New System.Windows.Forms.Panel
        Me.chkWarehouse = New System.Windows.Forms.CheckBox
        Me.chkDelivery = New System.Windows.Forms.CheckBox
        Me.pnlSalesBill = New System.Windows.Forms.Panel
        Me.chkSalesCheck = New System.Windows.Forms.CheckBox
        Me.chkPcCheck = New System.Windows.Forms.CheckBox
        Me.pnlOrderBill = New System.Windows.Forms.Panel
        Me.chkSalesOrder = New System.Windows.Forms.CheckBox
        Me.chkPcOrder = New System.Windows.Forms.CheckBox
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.tInfo = New System.Windows.Forms.Timer
        Me.tabManage.SuspendLayout()
        Me.tabPage.SuspendLayout()
        Me.tabSysSet.SuspendLayout()
        Me.pnlSave.SuspendLayout()
        Me.pnlChooseUpdate.SuspendLayout()
        Me.pnlUpdateDay.SuspendLayout()
        Me.pnlUpdateTip.SuspendLayout()
        Me.pnlPara2.SuspendLayout()
        Me.pnlPort.SuspendLayout()
        Me.pnlIP.SuspendLayout()
        Me.pnlPrintSet.SuspendLayout()
        Me.pnlStyle.SuspendLayout()
        Me.pnlSeletePrint1.SuspendLayout()
        Me.pnlPara1.SuspendLayout()
        Me.tabUpLoadBill.SuspendLayout()
        Me.pnlUpLoadBill.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlSalesBill2.SuspendLayout()
        Me.pnlSalesBill.SuspendLayout()
        Me.pnlOrderBill.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabManage
        '
        Me.tabManage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tabManage.Controls.Add(Me.tabPage)
        Me.tabManage.Controls.Add(Me.tabSysSet)
        Me.tabManage.Controls.Add(Me.tabUpLoadBill)
        Me.tabManage.Location = New System.Drawing.Point(0, 28)
        Me.tabManage.Name = "tabManage"
        Me.tabManage.SelectedIndex = 0
        Me.tabManage.Size = New System.Drawing.Size(238, 267)
        Me.tabManage.TabIndex = 0
        '
        'tabPage
        '
        Me.tabPage.AutoScroll = True
        Me.tabPage.Controls.Add(Me.lsvManage)
        Me.tabPage.Location = New System.Drawing.Point(4, 25)
        Me.tabPage.Name = "tabPage"
        Me.tabPage.Size = New System.Drawing.Size(230, 238)
        Me.tabPage.Tag = "15031"
        Me.tabPage.Text = "日常管理"
        '
        'lsvManage
        '
        Me.lsvManage.Dock = System.Windows.Forms.DockStyle.Fill
        ListViewItem1.ImageIndex = 0
        ListViewItem1.Tag = "1301"
        ListViewItem1.Text = "采购订单"
        ListViewItem2.ImageIndex = 1
        ListViewItem2.Tag = "1101"
        ListViewItem2.Text = "采购开票"
        ListViewItem3.ImageIndex = 2
        ListViewItem3.Tag = "1207"
        ListViewItem3.Text = "POS"
        ListViewItem4.ImageIndex = 3
        ListViewItem4.Tag = "1302"
        ListViewItem4.Text = "销售订单"
        ListViewItem5.ImageIndex = 4
        ListViewItem5.Tag = "1201"
        ListViewItem5.Text = "销售开票"
        ListViewItem6.ImageIndex = 5
        ListViewItem6.Tag = "1205"
        ListViewItem6.Text = "转仓单"
        ListViewItem7.ImageIndex = 6
        ListViewItem7.Tag = "1202"
        ListViewItem7.Text = "出库单"
        ListViewItem8.ImageIndex = 7
        ListViewItem8.Tag = "1102"
        ListViewItem8.Text = "入库单"
        ListViewItem9.ImageIndex = 8
        ListViewItem9.Tag = "9999"
        ListViewItem9.Text = "单据浏览"
        ListViewItem10.ImageIndex = 9
        ListViewItem10.Tag = "1403"
        ListViewItem10.Text = "数据采集"
        ListViewItem11.ImageIndex = 10
        ListViewItem11.Tag = "10000"
        ListViewItem11.Text = "退出"
        Me.lsvManage.Items.Add(ListViewItem1)
        Me.lsvManage.Items.Add(ListViewItem2)
        Me.lsvManage.Items.Add(ListViewItem3)
        Me.lsvManage.Items.Add(ListViewItem4)
        Me.lsvManage.Items.Add(ListViewItem5)
        Me.lsvManage.Items.Add(ListViewItem6)
        Me.lsvManage.Items.Add(ListViewItem7)
        Me.lsvManage.Items.Add(ListViewItem8)
        Me.lsvManage.Items.Add(ListViewItem9)
        Me.lsvManage.Items.Add(ListViewItem10)
        Me.lsvManage.Items.Add(ListViewItem11)
        Me.lsvManage.LargeImageList = Me.ImageList1
        Me.lsvManage.Location = New System.Drawing.Point(0, 0)
        Me.lsvManage.Name = "lsvManage"
        Me.lsvManage.Size = New System.Drawing.Size(230, 238)
        Me.lsvManage.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(26, 26)
        Me.ImageList1.Images.Clear()
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource4"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource5"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource6"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource7"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource8"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource9"), System.Drawing.Icon))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource10"), System.Drawing.Image))
        '
        'tabSysSet
        '
        Me.tabSysSet.AutoScroll = True
        Me.tabSysSet.Controls.Add(Me.pnlSave)
        Me.tabSysSet.Controls.Add(Me.pnlChooseUpdate)
        Me.tabSysSet.Controls.Add(Me.pnlUpdateDay)
        Me.tabSysSet.Controls.Add(Me.pnlUpdateTip)
        Me.tabSysSet.Controls.Add(Me.pnlPara2)
        Me.tabSysSet.Controls.Add(Me.pnlPort)
        Me.tabSysSet.Controls.Add(Me.pnlIP)
        Me.tabSysSet.Controls.Add(Me.pnlPrintSet)
        Me.tabSysSet.Controls.Add(Me.pnlPara1)
        Me.tabSysSet.Location = New System.Drawing.Point(4, 25)
        Me.tabSysSet.Name = "tabSysSet"
        Me.tabSysSet.Size = New System.Drawing.Size(230, 238)
        Me.tabSysSet.Tag = "15032"
        Me.tabSysSet.Text = "系统设置"
        '
        'pnlSave
        '
        Me.pnlSave.Controls.Add(Me.btnSave)
        Me.pnlSave.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSave.Location = New System.Drawing.Point(0, 390)
        Me.pnlSave.Name = "pnlSave"
        Me.pnlSave.Size = New System.Drawing.Size(213, 39)
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(162, 6)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(43, 20)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Tag = "15046"
        Me.btnSave.Text = "保存"
        '
        'pnlChooseUpdate
        '
        Me.pnlChooseUpdate.Controls.Add(Me.rdbDiffUpdate)
        Me.pnlChooseUpdate.Controls.Add(Me.rdbAllUpdate)
        Me.pnlChooseUpdate.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlChooseUpdate.Location = New System.Drawing.Point(0, 361)
        Me.pnlChooseUpdate.Name = "pnlChooseUpdate"
        Me.pnlChooseUpdate.Size = New System.Drawing.Size(213, 29)
        '
        'rdbDiffUpdate
        '
        Me.rdbDiffUpdate.Location = New System.Drawing.Point(113, 6)
        Me.rdbDiffUpdate.Name = "rdbDiffUpdate"
        Me.rdbDiffUpdate.Size = New System.Drawing.Size(90, 20)
        Me.rdbDiffUpdate.TabIndex = 1
        Me.rdbDiffUpdate.Tag = "15044"
        Me.rdbDiffUpdate.Text = "差异更新"
        '
        'rdbAllUpdate
        '
        Me.rdbAllUpdate.Location = New System.Drawing.Point(7, 6)
        Me.rdbAllUpdate.Name = "rdbAllUpdate"
        Me.rdbAllUpdate.Size = New System.Drawing.Size(85, 20)
        Me.rdbAllUpdate.TabIndex = 0
        Me.rdbAllUpdate.Tag = "15043"
        Me.rdbAllUpdate.Text = "完全更新"
        '
        'pnlUpdateDay
        '
        Me.pnlUpdateDay.Controls.Add(Me.lblUpdateDay)
        Me.pnlUpdateDay.Controls.Add(Me.txtUpdateDay)
        Me.pnlUpdateDay.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlUpdateDay.Location = New System.Drawing.Point(0, 333)
        Me.pnlUpdateDay.Name = "pnlUpdateDay"
        Me.pnlUpdateDay.Size = New System.Drawing.Size(213, 28)
        '
        'lblUpdateDay
        '
        Me.lblUpdateDay.Location = New System.Drawing.Point(113, 6)
        Me.lblUpdateDay.Name = "lblUpdateDay"
        Me.lblUpdateDay.Size = New System.Drawing.Size(37, 18)
        Me.lblUpdateDay.Tag = "15045"
        Me.lblUpdateDay.Text = "天内"
        '
        'txtUpdateDay
        '
        Me.txtUpdateDay.Location = New System.Drawing.Point(7, 3)
        Me.txtUpdateDay.MaxLength = 5
        Me.txtUpdateDay.Name = "txtUpdateDay"
        Me.txtUpdateDay.Size = New System.Drawing.Size(100, 23)
        Me.txtUpdateDay.TabIndex = 1
        '
        'pnlUpdateTip
        '
        Me.pnlUpdateTip.Controls.Add(Me.lblUpdateTip)
        Me.pnlUpdateTip.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlUpdateTip.Location = New System.Drawing.Point(0, 257)
        Me.pnlUpdateTip.Name = "pnlUpdateTip"
        Me.pnlUpdateTip.Size = New System.Drawing.Size(213, 76)
        '
        'lblUpdateTip
        '
        Me.lblUpdateTip.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblUpdateTip.Location = New System.Drawing.Point(0, 0)
        Me.lblUpdateTip.Name = "lblUpdateTip"
        Me.lblUpdateTip.Size = New System.Drawing.Size(213, 76)
        Me.lblUpdateTip.Tag = "15042"
        Me.lblUpdateTip.Text = "下载说明——完全更新：下载所有的基本资料；差异更新：只下载指定天数内更新的内容(货品、客户、供应商、职员、会员)，第一次使用前至少执行过一次完全更新。"
        '
        'pnlPara2
        '
        Me.pnlPara2.Controls.Add(Me.lblPara2)
        Me.pnlPara2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPara2.Location = New System.Drawing.Point(0, 232)
        Me.pnlPara2.Name = "pnlPara2"
        Me.pnlPara2.Size = New System.Drawing.Size(213, 25)
        '
        'lblPara2
        '
        Me.lblPara2.Location = New System.Drawing.Point(4, 3)
        Me.lblPara2.Name = "lblPara2"
        Me.lblPara2.Size = New System.Drawing.Size(213, 25)
        Me.lblPara2.Tag = "15041"
        Me.lblPara2.Text = "参数二："
        '
        'pnlPort
        '
        Me.pnlPort.Controls.Add(Me.txtPort)
        Me.pnlPort.Controls.Add(Me.lblPort)
        Me.pnlPort.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPort.Location = New System.Drawing.Point(0, 202)
        Me.pnlPort.Name = "pnlPort"
        Me.pnlPort.Size = New System.Drawing.Size(213, 30)
        Me.pnlPort.Visible = False
        '
        'txtPort
        '
        Me.txtPort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPort.Location = New System.Drawing.Point(76, 3)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(129, 23)
        Me.txtPort.TabIndex = 5
        '
        'lblPort
        '
        Me.lblPort.Location = New System.Drawing.Point(7, 6)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(76, 20)
        Me.lblPort.Tag = "15040"
        Me.lblPort.Text = "输入端口："
        '
        'pnlIP
        '
        Me.pnlIP.Controls.Add(Me.txtLocalIP)
        Me.pnlIP.Controls.Add(Me.lblIP)
        Me.pnlIP.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlIP.Location = New System.Drawing.Point(0, 175)
        Me.pnlIP.Name = "pnlIP"
        Me.pnlIP.Size = New System.Drawing.Size(213, 27)
        Me.pnlIP.Visible = False
        '
        'txtLocalIP
        '
        Me.txtLocalIP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocalIP.Location = New System.Drawing.Point(76, 3)
        Me.txtLocalIP.Name = "txtLocalIP"
        Me.txtLocalIP.Size = New System.Drawing.Size(129, 23)
        Me.txtLocalIP.TabIndex = 3
        '
        'lblIP
        '
        Me.lblIP.Location = New System.Drawing.Point(7, 3)
        Me.lblIP.Name = "lblIP"
        Me.lblIP.Size = New System.Drawing.Size(61, 20)
        Me.lblIP.Tag = "15039"
        Me.lblIP.Text = "输入IP："
        '
        'pnlPrintSet
        '
        Me.pnlPrintSet.Controls.Add(Me.pnlStyle)
        Me.pnlPrintSet.Controls.Add(Me.Label1)
        Me.pnlPrintSet.Controls.Add(Me.pnlSeletePrint1)
        Me.pnlPrintSet.Controls.Add(Me.lblPrintMemo)
        Me.pnlPrintSet.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPrintSet.Location = New System.Drawing.Point(0, 18)
        Me.pnlPrintSet.Name = "pnlPrintSet"
        Me.pnlPrintSet.Size = New System.Drawing.Size(213, 157)
        '
        'pnlStyle
        '
        Me.pnlStyle.Controls.Add(Me.rdbExcel)
        Me.pnlStyle.Controls.Add(Me.rdbTicket)
        Me.pnlStyle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlStyle.Location = New System.Drawing.Point(0, 117)
        Me.pnlStyle.Name = "pnlStyle"
        Me.pnlStyle.Size = New System.Drawing.Size(213, 28)
        '
        'rdbExcel
        '
        Me.rdbExcel.Dock = System.Windows.Forms.DockStyle.Left
        Me.rdbExcel.Location = New System.Drawing.Point(88, 0)
        Me.rdbExcel.Name = "rdbExcel"
        Me.rdbExcel.Size = New System.Drawing.Size(102, 28)
        Me.rdbExcel.TabIndex = 9
        Me.rdbExcel.TabStop = False
        Me.rdbExcel.Tag = ""
        Me.rdbExcel.Text = "Excel格式"
        '
        'rdbTicket
        '
        Me.rdbTicket.Checked = True
        Me.rdbTicket.Dock = System.Windows.Forms.DockStyle.Left
        Me.rdbTicket.Location = New System.Drawing.Point(0, 0)
        Me.rdbTicket.Name = "rdbTicket"
        Me.rdbTicket.Size = New System.Drawing.Size(88, 28)
        Me.rdbTicket.TabIndex = 8
        Me.rdbTicket.Tag = ""
        Me.rdbTicket.Text = "小票格式"
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 97)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(213, 20)
        Me.Label1.Tag = ""
        Me.Label1.Text = "后台单据使用格式："
        '
        'pnlSeletePrint1
        '
        Me.pnlSeletePrint1.Controls.Add(Me.rdbBluetoothPrint)
        Me.pnlSeletePrint1.Controls.Add(Me.rdbLocalMachinePrint)
        Me.pnlSeletePrint1.Controls.Add(Me.rdbSocket)
        Me.pnlSeletePrint1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSeletePrint1.Location = New System.Drawing.Point(0, 32)
        Me.pnlSeletePrint1.Name = "pnlSeletePrint1"
        Me.pnlSeletePrint1.Size = New System.Drawing.Size(213, 65)
        '
        'rdbBluetoothPrint
        '
        Me.rdbBluetoothPrint.Dock = System.Windows.Forms.DockStyle.Top
        Me.rdbBluetoothPrint.Location = New System.Drawing.Point(0, 40)
        Me.rdbBluetoothPrint.Name = "rdbBluetoothPrint"
        Me.rdbBluetoothPrint.Size = New System.Drawing.Size(213, 20)
        Me.rdbBluetoothPrint.TabIndex = 3
        Me.rdbBluetoothPrint.Tag = "15038"
        Me.rdbBluetoothPrint.Text = "蓝牙"
        '
        'rdbLocalMachinePrint
        '
        Me.rdbLocalMachinePrint.Dock = System.Windows.Forms.DockStyle.Top
        Me.rdbLocalMachinePrint.Location = New System.Drawing.Point(0, 20)
        Me.rdbLocalMachinePrint.Name = "rdbLocalMachinePrint"
        Me.rdbLocalMachinePrint.Size = New System.Drawing.Size(213, 20)
        Me.rdbLocalMachinePrint.TabIndex = 5
        Me.rdbLocalMachinePrint.Tag = "15097"
        Me.rdbLocalMachinePrint.Text = "本机打印"
        '
        'rdbSocket
        '
        Me.rdbSocket.Checked = True
        Me.rdbSocket.Dock = System.Windows.Forms.DockStyle.Top
        Me.rdbSocket.Location = New System.Drawing.Point(0, 0)
        Me.rdbSocket.Name = "rdbSocket"
        Me.rdbSocket.Size = New System.Drawing.Size(213, 20)
        Me.rdbSocket.TabIndex = 4
        Me.rdbSocket.Tag = "15037"
        Me.rdbSocket.Text = "本地EXE"
        '
        'lblPrintMemo
        '
        Me.lblPrintMemo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPrintMemo.Location = New System.Drawing.Point(0, 0)
        Me.lblPrintMemo.Name = "lblPrintMemo"
        Me.lblPrintMemo.Size = New System.Drawing.Size(213, 32)
        '
        'pnlPara1
        '
        Me.pnlPara1.Controls.Add(Me.lblPara1)
        Me.pnlPara1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPara1.Location = New System.Drawing.Point(0, 0)
        Me.pnlPara1.Name = "pnlPara1"
        Me.pnlPara1.Size = New System.Drawing.Size(213, 18)
        '
        'lblPara1
        '
        Me.lblPara1.Location = New System.Drawing.Point(7, 0)
        Me.lblPara1.Name = "lblPara1"
        Me.lblPara1.Size = New System.Drawing.Size(213, 18)
        Me.lblPara1.Tag = "15034"
        Me.lblPara1.Text = "参数一："
        '
        'tabUpLoadBill
        '
        Me.tabUpLoadBill.AutoScroll = True
        Me.tabUpLoadBill.Controls.Add(Me.pnlUpLoadBill)
        Me.tabUpLoadBill.Controls.Add(Me.Panel1)
        Me.tabUpLoadBill.Controls.Add(Me.pnlSalesBill2)
        Me.tabUpLoadBill.Controls.Add(Me.pnlSalesBill)
        Me.tabUpLoadBill.Controls.Add(Me.pnlOrderBill)
        Me.tabUpLoadBill.Location = New System.Drawing.Point(4, 25)
        Me.tabUpLoadBill.Name = "tabUpLoadBill"
        Me.tabUpLoadBill.Size = New System.Drawing.Size(230, 238)
        Me.tabUpLoadBill.Tag = "15033"
        Me.tabUpLoadBill.Text = "上传单据"
        '
        'pnlUpLoadBill
        '
        Me.pnlUpLoadBill.Controls.Add(Me.BtnUpLoadBill)
        Me.pnlUpLoadBill.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlUpLoadBill.Location = New System.Drawing.Point(0, 112)
        Me.pnlUpLoadBill.Name = "pnlUpLoadBill"
        Me.pnlUpLoadBill.Size = New System.Drawing.Size(230, 28)
        '
        'BtnUpLoadBill
        '
        Me.BtnUpLoadBill.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnUpLoadBill.Location = New System.Drawing.Point(148, 3)
        Me.BtnUpLoadBill.Name = "BtnUpLoadBill"
        Me.BtnUpLoadBill.Size = New System.Drawing.Size(72, 22)
        Me.BtnUpLoadBill.TabIndex = 0
        Me.BtnUpLoadBill.Tag = "15004"
        Me.BtnUpLoadBill.Text = "确定"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkPosBill)
        Me.Panel1.Controls.Add(Me.chkTrans)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 84)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(230, 28)
        '
        'chkPosBill
        '
        Me.chkPosBill.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkPosBill.Location = New System.Drawing.Point(120, 0)
        Me.chkPosBill.Name = "chkPosBill"
        Me.chkPosBill.Size = New System.Drawing.Size(100, 28)
        Me.chkPosBill.TabIndex = 1
        Me.chkPosBill.Tag = "15054"
        Me.chkPosBill.Text = "POS单据"
        '
        'chkTrans
        '
        Me.chkTrans.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkTrans.Location = New System.Drawing.Point(0, 0)
        Me.chkTrans.Name = "chkTrans"
        Me.chkTrans.Size = New System.Drawing.Size(120, 28)
        Me.chkTrans.TabIndex = 0
        Me.chkTrans.Tag = "15053"
        Me.chkTrans.Text = "转仓单"
        '
        'pnlSalesBill2
        '
        Me.pnlSalesBill2.Controls.Add(Me.chkWarehouse)
        Me.pnlSalesBill2.Controls.Add(Me.chkDelivery)
        Me.pnlSalesBill2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSalesBill2.Location = New System.Drawing.Point(0, 56)
        Me.pnlSalesBill2.Name = "pnlSalesBill2"
        Me.pnlSalesBill2.Size = New System.Drawing.Size(230, 28)
        '
        'chkWarehouse
        '
        Me.chkWarehouse.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkWarehouse.Location = New System.Drawing.Point(120, 0)
        Me.chkWarehouse.Name = "chkWarehouse"
        Me.chkWarehouse.Size = New System.Drawing.Size(100, 28)
        Me.chkWarehouse.TabIndex = 1
        Me.chkWarehouse.Tag = "15052"
        Me.chkWarehouse.Text = "入库单"
        '
        'chkDelivery
        '
        Me.chkDelivery.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkDelivery.Location = New System.Drawing.Point(0, 0)
        Me.chkDelivery.Name = "chkDelivery"
        Me.chkDelivery.Size = New System.Drawing.Size(120, 28)
        Me.chkDelivery.TabIndex = 0
        Me.chkDelivery.Tag = "15051"
        Me.chkDelivery.Text = "出库单"
        '
        'pnlSalesBill
        '
        Me.pnlSalesBill.Controls.Add(Me.chkSalesCheck)
        Me.pnlSalesBill.Controls.Add(Me.chkPcCheck)
        Me.pnlSalesBill.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSalesBill.Location = New System.Drawing.Point(0, 28)
        Me.pnlSalesBill.Name = "pnlSalesBill"
        Me.pnlSalesBill.Size = New System.Drawing.Size(230, 28)
        '
        'chkSalesCheck
        '
        Me.chkSalesCheck.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkSalesCheck.Location = New System.Drawing.Point(120, 0)
        Me.chkSalesCheck.Name = "chkSalesCheck"
        Me.chkSalesCheck.Size = New System.Drawing.Size(100, 28)
        Me.chkSalesCheck.TabIndex = 0
        Me.chkSalesCheck.Tag = "15050"
        Me.chkSalesCheck.Text = "销售开票"
        '
        'chkPcCheck
        '
        Me.chkPcCheck.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkPcCheck.Location = New System.Drawing.Point(0, 0)
        Me.chkPcCheck.Name = "chkPcCheck"
        Me.chkPcCheck.Size = New System.Drawing.Size(120, 28)
        Me.chkPcCheck.TabIndex = 0
        Me.chkPcCheck.Tag = "15049"
        Me.chkPcCheck.Text = "采购开票"
        '
        'pnlOrderBill
        '
        Me.pnlOrderBill.Controls.Add(Me.chkSalesOrder)
        Me.pnlOrderBill.Controls.Add(Me.chkPcOrder)
        Me.pnlOrderBill.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOrderBill.Location = New System.Drawing.Point(0, 0)
        Me.pnlOrderBill.Name = "pnlOrderBill"
        Me.pnlOrderBill.Size = New System.Drawing.Size(230, 28)
        '
        'chkSalesOrder
        '
        Me.chkSalesOrder.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkSalesOrder.Location = New System.Drawing.Point(120, 0)
        Me.chkSalesOrder.Name = "chkSalesOrder"
        Me.chkSalesOrder.Size = New System.Drawing.Size(100, 28)
        Me.chkSalesOrder.TabIndex = 0
        Me.chkSalesOrder.Tag = "15048"
        Me.chkSalesOrder.Text = "销售订单"
        '
        'chkPcOrder
        '
        Me.chkPcOrder.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkPcOrder.Location = New System.Drawing.Point(0, 0)
        Me.chkPcOrder.Name = "chkPcOrder"
        Me.chkPcOrder.Size = New System.Drawing.Size(120, 28)
        Me.chkPcOrder.TabIndex = 0
        Me.chkPcOrder.Tag = "15047"
        Me.chkPcOrder.Text = "采购订单"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu1.MenuItems.Add(Me.mnuExit)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "窗口列表"
        '
        'mnuExit
        '
        Me.mnuExit.Text = "退出"
        '
        'tInfo
        '
        Me.tInfo.Interval = 600000
        '
        'MDIForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.Controls.Add(Me.tabManage)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "MDIForm"
        Me.Tag = "15030"
        Me.Text = "TSNET移动终端"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tabManage.ResumeLayout(False)
        Me.tabPage.ResumeLayout(False)
        Me.tabSysSet.ResumeLayout(False)
        Me.pnlSave.ResumeLayout(False)
        Me.pnlChooseUpdate.ResumeLayout(False)
        Me.pnlUpdateDay.ResumeLayout(False)
        Me.pnlUpdateTip.ResumeLayout(False)
        Me.pnlPara2.ResumeLayout(False)
        Me.pnlPort.ResumeLayout(False)
        Me.pnlIP.ResumeLayout(False)
        Me.pnlPrintSet.ResumeLayout(False)
        Me.pnlStyle.ResumeLayout(False)
        Me.pnlSeletePrint1.ResumeLayout(False)
        Me.pnlPara1.ResumeLayout(False)
        Me.tabUpLoadBill.ResumeLayout(False)
        Me.pnlUpLoadBill.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlSalesBill2.ResumeLayout(False)
        Me.pnlSalesBill.ResumeLayout(False)
        Me.pnlOrderBill.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rdbExcel As System.Windows.Forms.RadioButton
    Friend WithEvents rdbTicket As System.Windows.Forms.RadioButton
    Friend WithEvents pnlStyle As System.Windows.Forms.Panel
    Friend WithEvents rdbLocalMachinePrint As System.Windows.Forms.RadioButton
End Class
