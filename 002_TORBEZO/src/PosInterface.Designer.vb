<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PosInterface
    Inherits BaseForm

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents flgGoods As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu

    Friend WithEvents meuItemDel As System.Windows.Forms.MenuItem
    Friend WithEvents flgBill As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents pnlMember As System.Windows.Forms.Panel
    Friend WithEvents pnlCode As System.Windows.Forms.Panel
    Friend WithEvents pnlCodeName As System.Windows.Forms.Panel
    Friend WithEvents tabOther As System.Windows.Forms.TabPage
    Friend WithEvents chkWithDraw As System.Windows.Forms.CheckBox
    Friend WithEvents btnUploadPosBill As System.Windows.Forms.Button
    Friend WithEvents pnlCheckOut As System.Windows.Forms.Panel
    Friend WithEvents pnlWithDraw As System.Windows.Forms.Panel
    Friend WithEvents pnlUploadPosBill As System.Windows.Forms.Panel
    Friend WithEvents pnlAmt As System.Windows.Forms.Panel
    Friend WithEvents pnlGoodsCode As System.Windows.Forms.Panel
    Friend WithEvents pnlCardCode As System.Windows.Forms.Panel
    Friend WithEvents pnlType As System.Windows.Forms.Panel
    Friend WithEvents pnlClr As System.Windows.Forms.Panel
    Friend WithEvents pnlCollectMoney As System.Windows.Forms.Panel
    Friend WithEvents pnlSure As System.Windows.Forms.Panel
    Friend WithEvents pnlChange As System.Windows.Forms.Panel
    Friend WithEvents pnlfrm As System.Windows.Forms.Panel
    Friend WithEvents pnlfrm2 As System.Windows.Forms.Panel
    Friend WithEvents pnlfrm1 As System.Windows.Forms.Panel
    Friend WithEvents pnlfrm4 As System.Windows.Forms.Panel
    Friend WithEvents pnlSequence As System.Windows.Forms.Panel
    Friend WithEvents txtSequence As System.Windows.Forms.Label
    Friend WithEvents lblSequence As System.Windows.Forms.Label
    Friend WithEvents flgMember As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents tabPos As System.Windows.Forms.TabPage
    Friend WithEvents txtGoodsCode As System.Windows.Forms.TextBox
    Friend WithEvents lblAmt As System.Windows.Forms.Label
    Friend WithEvents lblMember As System.Windows.Forms.Label
    Friend WithEvents lblMemberCode As System.Windows.Forms.Label
    Friend WithEvents lblGoodsCode As System.Windows.Forms.Label
    Friend WithEvents tabSelCoods As System.Windows.Forms.TabPage
    Friend WithEvents tapPosInterface As System.Windows.Forms.TabControl
    Friend WithEvents tabCheckOut As System.Windows.Forms.TabPage
    Friend WithEvents tabMember As System.Windows.Forms.TabPage
    Friend WithEvents txtAmt As System.Windows.Forms.TextBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents cmbType As System.Windows.Forms.ComboBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents btnScan As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents txtCardCode As System.Windows.Forms.TextBox
    Friend WithEvents txtClr As System.Windows.Forms.TextBox
    Friend WithEvents lblClr As System.Windows.Forms.Label
    Friend WithEvents lblCollectMoney As System.Windows.Forms.Label
    Friend WithEvents lblChange As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lblCodeName As System.Windows.Forms.Label
    Friend WithEvents btnCannel As System.Windows.Forms.Button
    Friend WithEvents btnSure As System.Windows.Forms.Button
    Friend WithEvents lblCollect As System.Windows.Forms.Label
    Friend WithEvents lblGiveChange As System.Windows.Forms.Label
    Friend WithEvents btnAddGoods As System.Windows.Forms.Button
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents btnSelMember As System.Windows.Forms.Button
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PosInterface))
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.tabPos = New System.Windows.Forms.TabPage
        Me.pnlfrm = New System.Windows.Forms.Panel
        Me.flgBill = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlSequence = New System.Windows.Forms.Panel
        Me.txtSequence = New System.Windows.Forms.Label
        Me.lblSequence = New System.Windows.Forms.Label
        Me.pnlGoodsCode = New System.Windows.Forms.Panel
        Me.txtGoodsCode = New System.Windows.Forms.TextBox
        Me.lblGoodsCode = New System.Windows.Forms.Label
        Me.btnAddGoods = New System.Windows.Forms.Button
        Me.pnlAmt = New System.Windows.Forms.Panel
        Me.btnClear = New System.Windows.Forms.Button
        Me.txtAmt = New System.Windows.Forms.TextBox
        Me.lblAmt = New System.Windows.Forms.Label
        Me.pnlMember = New System.Windows.Forms.Panel
        Me.lblMemberCode = New System.Windows.Forms.Label
        Me.lblMember = New System.Windows.Forms.Label
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.meuItemDel = New System.Windows.Forms.MenuItem
        Me.tabSelCoods = New System.Windows.Forms.TabPage
        Me.pnlfrm2 = New System.Windows.Forms.Panel
        Me.flgGoods = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlType = New System.Windows.Forms.Panel
        Me.cmbType = New System.Windows.Forms.ComboBox
        Me.lblType = New System.Windows.Forms.Label
        Me.btnAdd = New System.Windows.Forms.Button
        Me.pnlCodeName = New System.Windows.Forms.Panel
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.btnScan = New System.Windows.Forms.Button
        Me.lblCodeName = New System.Windows.Forms.Label
        Me.tabCheckOut = New System.Windows.Forms.TabPage
        Me.pnlCheckOut = New System.Windows.Forms.Panel
        Me.pnlSure = New System.Windows.Forms.Panel
        Me.btnCannel = New System.Windows.Forms.Button
        Me.btnSure = New System.Windows.Forms.Button
        Me.pnlChange = New System.Windows.Forms.Panel
        Me.lblGiveChange = New System.Windows.Forms.Label
        Me.lblChange = New System.Windows.Forms.Label
        Me.pnlClr = New System.Windows.Forms.Panel
        Me.txtClr = New System.Windows.Forms.TextBox
        Me.lblClr = New System.Windows.Forms.Label
        Me.pnlCollectMoney = New System.Windows.Forms.Panel
        Me.lblCollect = New System.Windows.Forms.Label
        Me.lblCollectMoney = New System.Windows.Forms.Label
        Me.tapPosInterface = New System.Windows.Forms.TabControl
        Me.tabMember = New System.Windows.Forms.TabPage
        Me.pnlfrm1 = New System.Windows.Forms.Panel
        Me.flgMember = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlCardCode = New System.Windows.Forms.Panel
        Me.btnSelMember = New System.Windows.Forms.Button
        Me.txtCardCode = New System.Windows.Forms.TextBox
        Me.pnlCode = New System.Windows.Forms.Panel
        Me.btnOk = New System.Windows.Forms.Button
        Me.lblCode = New System.Windows.Forms.Label
        Me.tabOther = New System.Windows.Forms.TabPage
        Me.pnlfrm4 = New System.Windows.Forms.Panel
        Me.pnlWithDraw = New System.Windows.Forms.Panel
        Me.chkWithDraw = New System.Windows.Forms.CheckBox
        Me.pnlUploadPosBill = New System.Windows.Forms.Panel
        Me.btnUploadPosBill = New System.Windows.Forms.Button
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.tabPos.SuspendLayout()
        Me.pnlfrm.SuspendLayout()
        Me.pnlSequence.SuspendLayout()
        Me.pnlGoodsCode.SuspendLayout()
        Me.pnlAmt.SuspendLayout()
        Me.pnlMember.SuspendLayout()
        Me.tabSelCoods.SuspendLayout()
        Me.pnlfrm2.SuspendLayout()
        Me.pnlType.SuspendLayout()
        Me.pnlCodeName.SuspendLayout()
        Me.tabCheckOut.SuspendLayout()
        Me.pnlCheckOut.SuspendLayout()
        Me.pnlSure.SuspendLayout()
        Me.pnlChange.SuspendLayout()
        Me.pnlClr.SuspendLayout()
        Me.pnlCollectMoney.SuspendLayout()
        Me.tapPosInterface.SuspendLayout()
        Me.tabMember.SuspendLayout()
        Me.pnlfrm1.SuspendLayout()
        Me.pnlCardCode.SuspendLayout()
        Me.pnlCode.SuspendLayout()
        Me.tabOther.SuspendLayout()
        Me.pnlfrm4.SuspendLayout()
        Me.pnlWithDraw.SuspendLayout()
        Me.pnlUploadPosBill.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabPos
        '
        Me.tabPos.AutoScroll = True
        Me.tabPos.Controls.Add(Me.pnlfrm)
        Me.tabPos.Location = New System.Drawing.Point(4, 25)
        Me.tabPos.Name = "tabPos"
        Me.tabPos.Size = New System.Drawing.Size(230, 266)
        Me.tabPos.Tag = "15076"
        Me.tabPos.Text = "POS"
        '
        'pnlfrm
        '
        Me.pnlfrm.AutoScroll = True
        Me.pnlfrm.Controls.Add(Me.flgBill)
        Me.pnlfrm.Controls.Add(Me.pnlSequence)
        Me.pnlfrm.Controls.Add(Me.pnlGoodsCode)
        Me.pnlfrm.Controls.Add(Me.pnlAmt)
        Me.pnlfrm.Controls.Add(Me.pnlMember)
        Me.pnlfrm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlfrm.Location = New System.Drawing.Point(0, 0)
        Me.pnlfrm.Name = "pnlfrm"
        Me.pnlfrm.Size = New System.Drawing.Size(230, 266)
        '
        'flgBill
        '
        Me.flgBill.AllowEditing = True
        Me.flgBill.AutoResize = True
        Me.flgBill.AutoSearchDelay = 1
        Me.flgBill.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.flgBill.Clip = ""
        Me.flgBill.ClipSeparators = Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13)
        Me.flgBill.Col = 1
        Me.flgBill.ColSel = 1
        Me.flgBill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flgBill.ExtendLastCol = False
        Me.flgBill.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.flgBill.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.flgBill.LeftCol = 1
        Me.flgBill.Location = New System.Drawing.Point(0, 0)
        Me.flgBill.Name = "flgBill"
        Me.flgBill.Redraw = True
        Me.flgBill.Row = 1
        Me.flgBill.RowSel = 1
        Me.flgBill.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.flgBill.ScrollTrack = True
        Me.flgBill.ShowCursor = False
        Me.flgBill.ShowSort = True
        Me.flgBill.Size = New System.Drawing.Size(230, 170)
        Me.flgBill.StyleInfo = resources.GetString("flgBill.StyleInfo")
        Me.flgBill.SupportInfo = "2QBmAQ4BTwE+AA4BPQFQAYAAMAEqAVgBwQBCABEBrwDMAFkA1wBBAPYAKgERARUBFwE="
        Me.flgBill.TabIndex = 0
        Me.flgBill.TopRow = 1
        '
        'pnlSequence
        '
        Me.pnlSequence.Controls.Add(Me.txtSequence)
        Me.pnlSequence.Controls.Add(Me.lblSequence)
        Me.pnlSequence.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSequence.Location = New System.Drawing.Point(0, 170)
        Me.pnlSequence.Name = "pnlSequence"
        Me.pnlSequence.Size = New System.Drawing.Size(230, 21)
        '
        'txtSequence
        '
        Me.txtSequence.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSequence.Location = New System.Drawing.Point(58, 3)
        Me.txtSequence.Name = "txtSequence"
        Me.txtSequence.Size = New System.Drawing.Size(145, 20)
        '
        'lblSequence
        '
        Me.lblSequence.Location = New System.Drawing.Point(0, 4)
        Me.lblSequence.Name = "lblSequence"
        Me.lblSequence.Size = New System.Drawing.Size(63, 19)
        Me.lblSequence.Tag = "15056"
        Me.lblSequence.Text = "流水号:"
        '
        'pnlGoodsCode
        '
        Me.pnlGoodsCode.Controls.Add(Me.txtGoodsCode)
        Me.pnlGoodsCode.Controls.Add(Me.lblGoodsCode)
        Me.pnlGoodsCode.Controls.Add(Me.btnAddGoods)
        Me.pnlGoodsCode.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlGoodsCode.Location = New System.Drawing.Point(0, 191)
        Me.pnlGoodsCode.Name = "pnlGoodsCode"
        Me.pnlGoodsCode.Size = New System.Drawing.Size(230, 27)
        '
        'txtGoodsCode
        '
        Me.txtGoodsCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGoodsCode.Location = New System.Drawing.Point(48, 4)
        Me.txtGoodsCode.Name = "txtGoodsCode"
        Me.txtGoodsCode.Size = New System.Drawing.Size(112, 23)
        Me.txtGoodsCode.TabIndex = 1
        '
        'lblGoodsCode
        '
        Me.lblGoodsCode.Location = New System.Drawing.Point(10, 9)
        Me.lblGoodsCode.Name = "lblGoodsCode"
        Me.lblGoodsCode.Size = New System.Drawing.Size(38, 17)
        Me.lblGoodsCode.Tag = "15057"
        Me.lblGoodsCode.Text = "条码:"
        '
        'btnAddGoods
        '
        Me.btnAddGoods.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddGoods.Location = New System.Drawing.Point(166, 5)
        Me.btnAddGoods.Name = "btnAddGoods"
        Me.btnAddGoods.Size = New System.Drawing.Size(56, 20)
        Me.btnAddGoods.TabIndex = 0
        Me.btnAddGoods.Tag = "15060"
        Me.btnAddGoods.Text = "添加"
        '
        'pnlAmt
        '
        Me.pnlAmt.Controls.Add(Me.btnClear)
        Me.pnlAmt.Controls.Add(Me.txtAmt)
        Me.pnlAmt.Controls.Add(Me.lblAmt)
        Me.pnlAmt.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlAmt.Location = New System.Drawing.Point(0, 218)
        Me.pnlAmt.Name = "pnlAmt"
        Me.pnlAmt.Size = New System.Drawing.Size(230, 27)
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(166, 3)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(56, 20)
        Me.btnClear.TabIndex = 1
        Me.btnClear.Tag = "15061"
        Me.btnClear.Text = "消空"
        '
        'txtAmt
        '
        Me.txtAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAmt.Enabled = False
        Me.txtAmt.Location = New System.Drawing.Point(48, 3)
        Me.txtAmt.Name = "txtAmt"
        Me.txtAmt.Size = New System.Drawing.Size(112, 23)
        Me.txtAmt.TabIndex = 1
        Me.txtAmt.Text = "0.00"
        '
        'lblAmt
        '
        Me.lblAmt.Location = New System.Drawing.Point(10, 7)
        Me.lblAmt.Name = "lblAmt"
        Me.lblAmt.Size = New System.Drawing.Size(38, 20)
        Me.lblAmt.Tag = "15058"
        Me.lblAmt.Text = "合计:"
        '
        'pnlMember
        '
        Me.pnlMember.Controls.Add(Me.lblMemberCode)
        Me.pnlMember.Controls.Add(Me.lblMember)
        Me.pnlMember.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlMember.Location = New System.Drawing.Point(0, 245)
        Me.pnlMember.Name = "pnlMember"
        Me.pnlMember.Size = New System.Drawing.Size(230, 21)
        '
        'lblMemberCode
        '
        Me.lblMemberCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMemberCode.Location = New System.Drawing.Point(50, 3)
        Me.lblMemberCode.Name = "lblMemberCode"
        Me.lblMemberCode.Size = New System.Drawing.Size(172, 20)
        '
        'lblMember
        '
        Me.lblMember.Location = New System.Drawing.Point(8, 4)
        Me.lblMember.Name = "lblMember"
        Me.lblMember.Size = New System.Drawing.Size(45, 19)
        Me.lblMember.Tag = "15059"
        Me.lblMember.Text = "会员:"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.Add(Me.meuItemDel)
        '
        'meuItemDel
        '
        Me.meuItemDel.Text = "删除货品"
        '
        'tabSelCoods
        '
        Me.tabSelCoods.AutoScroll = True
        Me.tabSelCoods.Controls.Add(Me.pnlfrm2)
        Me.tabSelCoods.Location = New System.Drawing.Point(4, 25)
        Me.tabSelCoods.Name = "tabSelCoods"
        Me.tabSelCoods.Size = New System.Drawing.Size(230, 266)
        Me.tabSelCoods.Tag = "15078"
        Me.tabSelCoods.Text = "选商品"
        '
        'pnlfrm2
        '
        Me.pnlfrm2.AutoScroll = True
        Me.pnlfrm2.Controls.Add(Me.flgGoods)
        Me.pnlfrm2.Controls.Add(Me.pnlType)
        Me.pnlfrm2.Controls.Add(Me.pnlCodeName)
        Me.pnlfrm2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlfrm2.Location = New System.Drawing.Point(0, 0)
        Me.pnlfrm2.Name = "pnlfrm2"
        Me.pnlfrm2.Size = New System.Drawing.Size(230, 266)
        '
        'flgGoods
        '
        Me.flgGoods.AllowEditing = True
        Me.flgGoods.AutoResize = True
        Me.flgGoods.AutoSearchDelay = 1
        Me.flgGoods.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.flgGoods.Clip = ""
        Me.flgGoods.ClipSeparators = Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13)
        Me.flgGoods.Col = 1
        Me.flgGoods.ColSel = 1
        Me.flgGoods.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flgGoods.ExtendLastCol = False
        Me.flgGoods.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.flgGoods.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.flgGoods.LeftCol = 1
        Me.flgGoods.Location = New System.Drawing.Point(0, 56)
        Me.flgGoods.Name = "flgGoods"
        Me.flgGoods.Redraw = True
        Me.flgGoods.Row = 1
        Me.flgGoods.RowSel = 1
        Me.flgGoods.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.flgGoods.ScrollTrack = True
        Me.flgGoods.ShowCursor = False
        Me.flgGoods.ShowSort = True
        Me.flgGoods.Size = New System.Drawing.Size(230, 210)
        Me.flgGoods.StyleInfo = resources.GetString("flgGoods.StyleInfo")
        Me.flgGoods.SupportInfo = "agBeAUcBmADvAHEB9QBDAc8AngArAdgAAgEOAT4AmgAOAfcAZgCnAOwAjQCUAI8AJQFsAN0A"
        Me.flgGoods.TabIndex = 10
        Me.flgGoods.TopRow = 1
        '
        'pnlType
        '
        Me.pnlType.Controls.Add(Me.cmbType)
        Me.pnlType.Controls.Add(Me.lblType)
        Me.pnlType.Controls.Add(Me.btnAdd)
        Me.pnlType.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlType.Location = New System.Drawing.Point(0, 28)
        Me.pnlType.Name = "pnlType"
        Me.pnlType.Size = New System.Drawing.Size(230, 28)
        '
        'cmbType
        '
        Me.cmbType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbType.Location = New System.Drawing.Point(86, 2)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(79, 23)
        Me.cmbType.TabIndex = 1
        '
        'lblType
        '
        Me.lblType.Location = New System.Drawing.Point(40, 6)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(40, 18)
        Me.lblType.Tag = "15066"
        Me.lblType.Text = "类别:"
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(176, 3)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(47, 22)
        Me.btnAdd.TabIndex = 2
        Me.btnAdd.Tag = "15068"
        Me.btnAdd.Text = "选中"
        '
        'pnlCodeName
        '
        Me.pnlCodeName.Controls.Add(Me.txtCode)
        Me.pnlCodeName.Controls.Add(Me.btnScan)
        Me.pnlCodeName.Controls.Add(Me.lblCodeName)
        Me.pnlCodeName.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCodeName.Location = New System.Drawing.Point(0, 0)
        Me.pnlCodeName.Name = "pnlCodeName"
        Me.pnlCodeName.Size = New System.Drawing.Size(230, 28)
        '
        'txtCode
        '
        Me.txtCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCode.Location = New System.Drawing.Point(86, 5)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(79, 23)
        Me.txtCode.TabIndex = 1
        '
        'btnScan
        '
        Me.btnScan.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnScan.Location = New System.Drawing.Point(176, 4)
        Me.btnScan.Name = "btnScan"
        Me.btnScan.Size = New System.Drawing.Size(47, 22)
        Me.btnScan.TabIndex = 4
        Me.btnScan.Tag = "15067"
        Me.btnScan.Text = "查找"
        '
        'lblCodeName
        '
        Me.lblCodeName.Location = New System.Drawing.Point(8, 9)
        Me.lblCodeName.Name = "lblCodeName"
        Me.lblCodeName.Size = New System.Drawing.Size(72, 20)
        Me.lblCodeName.Tag = "15065"
        Me.lblCodeName.Text = "编码/名称:"
        '
        'tabCheckOut
        '
        Me.tabCheckOut.AutoScroll = True
        Me.tabCheckOut.Controls.Add(Me.pnlCheckOut)
        Me.tabCheckOut.Location = New System.Drawing.Point(4, 25)
        Me.tabCheckOut.Name = "tabCheckOut"
        Me.tabCheckOut.Size = New System.Drawing.Size(230, 266)
        Me.tabCheckOut.Tag = "15079"
        Me.tabCheckOut.Text = "结帐"
        '
        'pnlCheckOut
        '
        Me.pnlCheckOut.AutoScroll = True
        Me.pnlCheckOut.Controls.Add(Me.pnlSure)
        Me.pnlCheckOut.Controls.Add(Me.pnlChange)
        Me.pnlCheckOut.Controls.Add(Me.pnlClr)
        Me.pnlCheckOut.Controls.Add(Me.pnlCollectMoney)
        Me.pnlCheckOut.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCheckOut.Location = New System.Drawing.Point(0, 0)
        Me.pnlCheckOut.Name = "pnlCheckOut"
        Me.pnlCheckOut.Size = New System.Drawing.Size(230, 266)
        '
        'pnlSure
        '
        Me.pnlSure.Controls.Add(Me.btnCannel)
        Me.pnlSure.Controls.Add(Me.btnSure)
        Me.pnlSure.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSure.Location = New System.Drawing.Point(0, 113)
        Me.pnlSure.Name = "pnlSure"
        Me.pnlSure.Size = New System.Drawing.Size(230, 45)
        '
        'btnCannel
        '
        Me.btnCannel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnCannel.Location = New System.Drawing.Point(124, 12)
        Me.btnCannel.Name = "btnCannel"
        Me.btnCannel.Size = New System.Drawing.Size(72, 20)
        Me.btnCannel.TabIndex = 1
        Me.btnCannel.Tag = "15073"
        Me.btnCannel.Text = "取消"
        '
        'btnSure
        '
        Me.btnSure.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnSure.Location = New System.Drawing.Point(34, 12)
        Me.btnSure.Name = "btnSure"
        Me.btnSure.Size = New System.Drawing.Size(72, 20)
        Me.btnSure.TabIndex = 0
        Me.btnSure.Tag = "15072"
        Me.btnSure.Text = "收款"
        '
        'pnlChange
        '
        Me.pnlChange.Controls.Add(Me.lblGiveChange)
        Me.pnlChange.Controls.Add(Me.lblChange)
        Me.pnlChange.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlChange.Location = New System.Drawing.Point(0, 81)
        Me.pnlChange.Name = "pnlChange"
        Me.pnlChange.Size = New System.Drawing.Size(230, 32)
        '
        'lblGiveChange
        '
        Me.lblGiveChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGiveChange.Location = New System.Drawing.Point(104, 3)
        Me.lblGiveChange.Name = "lblGiveChange"
        Me.lblGiveChange.Size = New System.Drawing.Size(90, 20)
        '
        'lblChange
        '
        Me.lblChange.Location = New System.Drawing.Point(35, 3)
        Me.lblChange.Name = "lblChange"
        Me.lblChange.Size = New System.Drawing.Size(56, 20)
        Me.lblChange.Tag = "15071"
        Me.lblChange.Text = "找赎:"
        '
        'pnlClr
        '
        Me.pnlClr.Controls.Add(Me.txtClr)
        Me.pnlClr.Controls.Add(Me.lblClr)
        Me.pnlClr.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlClr.Location = New System.Drawing.Point(0, 47)
        Me.pnlClr.Name = "pnlClr"
        Me.pnlClr.Size = New System.Drawing.Size(230, 34)
        '
        'txtClr
        '
        Me.txtClr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtClr.Location = New System.Drawing.Point(104, 3)
        Me.txtClr.Name = "txtClr"
        Me.txtClr.Size = New System.Drawing.Size(90, 23)
        Me.txtClr.TabIndex = 0
        '
        'lblClr
        '
        Me.lblClr.Location = New System.Drawing.Point(35, 6)
        Me.lblClr.Name = "lblClr"
        Me.lblClr.Size = New System.Drawing.Size(56, 20)
        Me.lblClr.Tag = "15070"
        Me.lblClr.Text = "收款:"
        '
        'pnlCollectMoney
        '
        Me.pnlCollectMoney.Controls.Add(Me.lblCollect)
        Me.pnlCollectMoney.Controls.Add(Me.lblCollectMoney)
        Me.pnlCollectMoney.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCollectMoney.Location = New System.Drawing.Point(0, 0)
        Me.pnlCollectMoney.Name = "pnlCollectMoney"
        Me.pnlCollectMoney.Size = New System.Drawing.Size(230, 47)
        '
        'lblCollect
        '
        Me.lblCollect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCollect.Location = New System.Drawing.Point(104, 20)
        Me.lblCollect.Name = "lblCollect"
        Me.lblCollect.Size = New System.Drawing.Size(90, 20)
        '
        'lblCollectMoney
        '
        Me.lblCollectMoney.Location = New System.Drawing.Point(35, 22)
        Me.lblCollectMoney.Name = "lblCollectMoney"
        Me.lblCollectMoney.Size = New System.Drawing.Size(56, 20)
        Me.lblCollectMoney.Tag = "15069"
        Me.lblCollectMoney.Text = "总计:"
        '
        'tapPosInterface
        '
        Me.tapPosInterface.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tapPosInterface.Controls.Add(Me.tabPos)
        Me.tapPosInterface.Controls.Add(Me.tabMember)
        Me.tapPosInterface.Controls.Add(Me.tabSelCoods)
        Me.tapPosInterface.Controls.Add(Me.tabCheckOut)
        Me.tapPosInterface.Controls.Add(Me.tabOther)
        Me.tapPosInterface.Location = New System.Drawing.Point(0, 0)
        Me.tapPosInterface.Name = "tapPosInterface"
        Me.tapPosInterface.SelectedIndex = 0
        Me.tapPosInterface.Size = New System.Drawing.Size(238, 295)
        Me.tapPosInterface.TabIndex = 0
        '
        'tabMember
        '
        Me.tabMember.AutoScroll = True
        Me.tabMember.Controls.Add(Me.pnlfrm1)
        Me.tabMember.Location = New System.Drawing.Point(4, 25)
        Me.tabMember.Name = "tabMember"
        Me.tabMember.Size = New System.Drawing.Size(230, 266)
        Me.tabMember.Tag = "15077"
        Me.tabMember.Text = "会员卡"
        '
        'pnlfrm1
        '
        Me.pnlfrm1.AutoScroll = True
        Me.pnlfrm1.Controls.Add(Me.flgMember)
        Me.pnlfrm1.Controls.Add(Me.pnlCardCode)
        Me.pnlfrm1.Controls.Add(Me.pnlCode)
        Me.pnlfrm1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlfrm1.Location = New System.Drawing.Point(0, 0)
        Me.pnlfrm1.Name = "pnlfrm1"
        Me.pnlfrm1.Size = New System.Drawing.Size(230, 266)
        '
        'flgMember
        '
        Me.flgMember.AllowEditing = True
        Me.flgMember.AutoResize = True
        Me.flgMember.AutoSearchDelay = 1
        Me.flgMember.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.flgMember.Clip = ""
        Me.flgMember.ClipSeparators = Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13)
        Me.flgMember.Col = 1
        Me.flgMember.ColSel = 1
        Me.flgMember.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flgMember.ExtendLastCol = False
        Me.flgMember.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.flgMember.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.flgMember.LeftCol = 1
        Me.flgMember.Location = New System.Drawing.Point(0, 54)
        Me.flgMember.Name = "flgMember"
        Me.flgMember.Redraw = True
        Me.flgMember.Row = 1
        Me.flgMember.RowSel = 1
        Me.flgMember.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.flgMember.ScrollTrack = True
        Me.flgMember.ShowCursor = False
        Me.flgMember.ShowSort = True
        Me.flgMember.Size = New System.Drawing.Size(230, 212)
        Me.flgMember.StyleInfo = resources.GetString("flgMember.StyleInfo")
        Me.flgMember.SupportInfo = "WQAwARABeQHrAAYBvgAbAQ4BaADrADoBywAZAWYBTADEADMAfgCBAEsAagCbAGgAyQBuAEUALAE="
        Me.flgMember.TabIndex = 0
        Me.flgMember.TopRow = 1
        '
        'pnlCardCode
        '
        Me.pnlCardCode.Controls.Add(Me.btnSelMember)
        Me.pnlCardCode.Controls.Add(Me.txtCardCode)
        Me.pnlCardCode.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCardCode.Location = New System.Drawing.Point(0, 24)
        Me.pnlCardCode.Name = "pnlCardCode"
        Me.pnlCardCode.Size = New System.Drawing.Size(230, 30)
        '
        'btnSelMember
        '
        Me.btnSelMember.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelMember.Location = New System.Drawing.Point(167, 4)
        Me.btnSelMember.Name = "btnSelMember"
        Me.btnSelMember.Size = New System.Drawing.Size(55, 20)
        Me.btnSelMember.TabIndex = 0
        Me.btnSelMember.Tag = "15064"
        Me.btnSelMember.Text = "选中"
        '
        'txtCardCode
        '
        Me.txtCardCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCardCode.Location = New System.Drawing.Point(8, 3)
        Me.txtCardCode.Name = "txtCardCode"
        Me.txtCardCode.Size = New System.Drawing.Size(152, 23)
        Me.txtCardCode.TabIndex = 1
        '
        'pnlCode
        '
        Me.pnlCode.Controls.Add(Me.btnOk)
        Me.pnlCode.Controls.Add(Me.lblCode)
        Me.pnlCode.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCode.Location = New System.Drawing.Point(0, 0)
        Me.pnlCode.Name = "pnlCode"
        Me.pnlCode.Size = New System.Drawing.Size(230, 24)
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(167, 2)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(56, 20)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Tag = "15063"
        Me.btnOk.Text = "查找"
        '
        'lblCode
        '
        Me.lblCode.Location = New System.Drawing.Point(8, 6)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(153, 15)
        Me.lblCode.Tag = "15062"
        Me.lblCode.Text = "卡号/姓名/电话:"
        '
        'tabOther
        '
        Me.tabOther.AutoScroll = True
        Me.tabOther.Controls.Add(Me.pnlfrm4)
        Me.tabOther.Location = New System.Drawing.Point(4, 25)
        Me.tabOther.Name = "tabOther"
        Me.tabOther.Size = New System.Drawing.Size(230, 266)
        Me.tabOther.Tag = "15080"
        Me.tabOther.Text = "其它"
        '
        'pnlfrm4
        '
        Me.pnlfrm4.AutoScroll = True
        Me.pnlfrm4.Controls.Add(Me.pnlWithDraw)
        Me.pnlfrm4.Controls.Add(Me.pnlUploadPosBill)
        Me.pnlfrm4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlfrm4.Location = New System.Drawing.Point(0, 0)
        Me.pnlfrm4.Name = "pnlfrm4"
        Me.pnlfrm4.Size = New System.Drawing.Size(230, 266)
        '
        'pnlWithDraw
        '
        Me.pnlWithDraw.Controls.Add(Me.chkWithDraw)
        Me.pnlWithDraw.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlWithDraw.Location = New System.Drawing.Point(0, 0)
        Me.pnlWithDraw.Name = "pnlWithDraw"
        Me.pnlWithDraw.Size = New System.Drawing.Size(230, 44)
        '
        'chkWithDraw
        '
        Me.chkWithDraw.Location = New System.Drawing.Point(8, 17)
        Me.chkWithDraw.Name = "chkWithDraw"
        Me.chkWithDraw.Size = New System.Drawing.Size(72, 20)
        Me.chkWithDraw.TabIndex = 1
        Me.chkWithDraw.Tag = "15074"
        Me.chkWithDraw.Text = "退货"
        '
        'pnlUploadPosBill
        '
        Me.pnlUploadPosBill.Controls.Add(Me.btnUploadPosBill)
        Me.pnlUploadPosBill.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlUploadPosBill.Location = New System.Drawing.Point(0, 224)
        Me.pnlUploadPosBill.Name = "pnlUploadPosBill"
        Me.pnlUploadPosBill.Size = New System.Drawing.Size(230, 42)
        Me.pnlUploadPosBill.Visible = False
        '
        'btnUploadPosBill
        '
        Me.btnUploadPosBill.Location = New System.Drawing.Point(8, 9)
        Me.btnUploadPosBill.Name = "btnUploadPosBill"
        Me.btnUploadPosBill.Size = New System.Drawing.Size(94, 20)
        Me.btnUploadPosBill.TabIndex = 0
        Me.btnUploadPosBill.Tag = "15075"
        Me.btnUploadPosBill.Text = "上传POS单据"
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn1)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn2)
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.Format = ""
        Me.DataGridTextBoxColumn1.HeaderText = "编号"
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.Format = ""
        Me.DataGridTextBoxColumn2.HeaderText = "名称"
        '
        'PosInterface
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.Controls.Add(Me.tapPosInterface)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "PosInterface"
        Me.Tag = "15055"
        Me.Text = "启网移动POS"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tabPos.ResumeLayout(False)
        Me.pnlfrm.ResumeLayout(False)
        Me.pnlSequence.ResumeLayout(False)
        Me.pnlGoodsCode.ResumeLayout(False)
        Me.pnlAmt.ResumeLayout(False)
        Me.pnlMember.ResumeLayout(False)
        Me.tabSelCoods.ResumeLayout(False)
        Me.pnlfrm2.ResumeLayout(False)
        Me.pnlType.ResumeLayout(False)
        Me.pnlCodeName.ResumeLayout(False)
        Me.tabCheckOut.ResumeLayout(False)
        Me.pnlCheckOut.ResumeLayout(False)
        Me.pnlSure.ResumeLayout(False)
        Me.pnlChange.ResumeLayout(False)
        Me.pnlClr.ResumeLayout(False)
        Me.pnlCollectMoney.ResumeLayout(False)
        Me.tapPosInterface.ResumeLayout(False)
        Me.tabMember.ResumeLayout(False)
        Me.pnlfrm1.ResumeLayout(False)
        Me.pnlCardCode.ResumeLayout(False)
        Me.pnlCode.ResumeLayout(False)
        Me.tabOther.ResumeLayout(False)
        Me.pnlfrm4.ResumeLayout(False)
        Me.pnlWithDraw.ResumeLayout(False)
        Me.pnlUploadPosBill.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
