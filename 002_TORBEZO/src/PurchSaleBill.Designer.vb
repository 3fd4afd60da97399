Partial Class PurchSaleBill
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PurchSaleBill))
        Me.flgGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblMachine = New System.Windows.Forms.Label
        Me.pnlMachine = New System.Windows.Forms.Panel
        Me.lblMachineID = New System.Windows.Forms.Label
        Me.dtpJBillDate = New System.Windows.Forms.DateTimePicker
        Me.pnlJBillDate = New System.Windows.Forms.Panel
        Me.lblJBillDate = New System.Windows.Forms.Label
        Me.txtJBillCode = New System.Windows.Forms.Label
        Me.lblJBillCode = New System.Windows.Forms.Label
        Me.pnlJHandleID = New System.Windows.Forms.Panel
        Me.btnJHandleID = New System.Windows.Forms.Button
        Me.idxJHandleID = New System.Windows.Forms.TextBox
        Me.lblJHandleID = New System.Windows.Forms.Label
        Me.pnlJSupClientID = New System.Windows.Forms.Panel
        Me.btnJSupClientID = New System.Windows.Forms.Button
        Me.idxJSupClientID = New System.Windows.Forms.TextBox
        Me.lblJSupClientID = New System.Windows.Forms.Label
        Me.btnJSecondDeptID = New System.Windows.Forms.Button
        Me.idxJSecondDeptID = New System.Windows.Forms.TextBox
        Me.lblJSecondDeptID = New System.Windows.Forms.Label
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.btnJMemo = New System.Windows.Forms.Button
        Me.pnlJMemo = New System.Windows.Forms.Panel
        Me.pnl = New System.Windows.Forms.Panel
        Me.tbcBill = New System.Windows.Forms.TabControl
        Me.tbpBill = New System.Windows.Forms.TabPage
        Me.pnlTBHead = New System.Windows.Forms.Panel
        Me.pnlJSupClientCredAmt = New System.Windows.Forms.Panel
        Me.lblJSupClientCredAmt2 = New System.Windows.Forms.Label
        Me.lblJSupClientCredAmt1 = New System.Windows.Forms.Label
        Me.pnlJSupClientEndAmt = New System.Windows.Forms.Panel
        Me.lblJSupClientEndAmt2 = New System.Windows.Forms.Label
        Me.lblJSupClientEndAmt1 = New System.Windows.Forms.Label
        Me.pnlJSupClientClassID = New System.Windows.Forms.Panel
        Me.lblJSupClientClassID = New System.Windows.Forms.Label
        Me.lblJSupClientClass = New System.Windows.Forms.Label
        Me.pnlStock = New System.Windows.Forms.Panel
        Me.btnJMoveInStockID = New System.Windows.Forms.Button
        Me.idxJMoveInStockID = New System.Windows.Forms.TextBox
        Me.lblJMoveInStockID = New System.Windows.Forms.Label
        Me.pnlDept = New System.Windows.Forms.Panel
        Me.pnlJBillCode = New System.Windows.Forms.Panel
        Me.tbpGrid = New System.Windows.Forms.TabPage
        Me.pnlfrm1 = New System.Windows.Forms.Panel
        Me.pnlQty = New System.Windows.Forms.Panel
        Me.lblAmt = New System.Windows.Forms.Label
        Me.txtAmt = New System.Windows.Forms.Label
        Me.txtQty = New System.Windows.Forms.Label
        Me.lblQty = New System.Windows.Forms.Label
        Me.pnlBtn1 = New System.Windows.Forms.Panel
        Me.btnPriceHist = New System.Windows.Forms.Button
        Me.btnAddGoods = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnDelGoods = New System.Windows.Forms.Button
        Me.btnChangePrice = New System.Windows.Forms.Button
        Me.pnlJGoodsCode = New System.Windows.Forms.Panel
        Me.txtJGoodsCode = New System.Windows.Forms.TextBox
        Me.chkWithDraw = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbpSelectGoods = New System.Windows.Forms.TabPage
        Me.pnlfrm2 = New System.Windows.Forms.Panel
        Me.flgGoods = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlStock2 = New System.Windows.Forms.Panel
        Me.cmbStock = New System.Windows.Forms.ComboBox
        Me.lblStock = New System.Windows.Forms.Label
        Me.pnlGoodsType = New System.Windows.Forms.Panel
        Me.cmbType = New System.Windows.Forms.ComboBox
        Me.lblType = New System.Windows.Forms.Label
        Me.btnAdd = New System.Windows.Forms.Button
        Me.pnlGoodsName = New System.Windows.Forms.Panel
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnScan = New System.Windows.Forms.Button
        Me.tbpOperate = New System.Windows.Forms.TabPage
        Me.pnlfrm3 = New System.Windows.Forms.Panel
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnSumit = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnSelAll = New System.Windows.Forms.Button
        Me.pnlMachine.SuspendLayout()
        Me.pnlJBillDate.SuspendLayout()
        Me.pnlJHandleID.SuspendLayout()
        Me.pnlJSupClientID.SuspendLayout()
        Me.pnlJMemo.SuspendLayout()
        Me.tbcBill.SuspendLayout()
        Me.tbpBill.SuspendLayout()
        Me.pnlTBHead.SuspendLayout()
        Me.pnlJSupClientCredAmt.SuspendLayout()
        Me.pnlJSupClientEndAmt.SuspendLayout()
        Me.pnlJSupClientClassID.SuspendLayout()
        Me.pnlStock.SuspendLayout()
        Me.pnlDept.SuspendLayout()
        Me.pnlJBillCode.SuspendLayout()
        Me.tbpGrid.SuspendLayout()
        Me.pnlfrm1.SuspendLayout()
        Me.pnlQty.SuspendLayout()
        Me.pnlBtn1.SuspendLayout()
        Me.pnlJGoodsCode.SuspendLayout()
        Me.tbpSelectGoods.SuspendLayout()
        Me.pnlfrm2.SuspendLayout()
        Me.pnlStock2.SuspendLayout()
        Me.pnlGoodsType.SuspendLayout()
        Me.pnlGoodsName.SuspendLayout()
        Me.tbpOperate.SuspendLayout()
        Me.pnlfrm3.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'flgGrid
        '
        Me.flgGrid.AllowEditing = True
        Me.flgGrid.AutoResize = True
        Me.flgGrid.AutoSearchDelay = 1
        Me.flgGrid.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.flgGrid.Clip = ""
        Me.flgGrid.ClipSeparators = Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13)
        Me.flgGrid.Col = 1
        Me.flgGrid.ColSel = 1
        Me.flgGrid.ComboList = Nothing
        Me.flgGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flgGrid.EditMask = Nothing
        Me.flgGrid.ExtendLastCol = False
        Me.flgGrid.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.flgGrid.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.flgGrid.LeftCol = 1
        Me.flgGrid.Location = New System.Drawing.Point(0, 74)
        Me.flgGrid.Name = "flgGrid"
        Me.flgGrid.Redraw = True
        Me.flgGrid.Row = 1
        Me.flgGrid.RowSel = 1
        Me.flgGrid.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.flgGrid.ScrollTrack = True
        Me.flgGrid.ShowCursor = False
        Me.flgGrid.ShowSort = True
        Me.flgGrid.Size = New System.Drawing.Size(230, 192)
        Me.flgGrid.StyleInfo = resources.GetString("flgGrid.StyleInfo")
        Me.flgGrid.SupportInfo = "IwGvAEMB+ADcAAQBCAFDAa0AMgGfAHoAKgFjAKUA5QDiAIsAYQBaAD4AVgBDAN4AUADsAA=="
        Me.flgGrid.TabIndex = 0
        Me.flgGrid.TopRow = 1
        '
        'lblMachine
        '
        Me.lblMachine.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblMachine.Location = New System.Drawing.Point(0, 0)
        Me.lblMachine.Name = "lblMachine"
        Me.lblMachine.Size = New System.Drawing.Size(72, 26)
        Me.lblMachine.Text = "台号："
        Me.lblMachine.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlMachine
        '
        Me.pnlMachine.Controls.Add(Me.lblMachineID)
        Me.pnlMachine.Controls.Add(Me.lblMachine)
        Me.pnlMachine.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMachine.Location = New System.Drawing.Point(0, 26)
        Me.pnlMachine.Name = "pnlMachine"
        Me.pnlMachine.Size = New System.Drawing.Size(213, 26)
        Me.pnlMachine.Visible = False
        '
        'lblMachineID
        '
        Me.lblMachineID.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblMachineID.Location = New System.Drawing.Point(72, 0)
        Me.lblMachineID.Name = "lblMachineID"
        Me.lblMachineID.Size = New System.Drawing.Size(137, 26)
        '
        'dtpJBillDate
        '
        Me.dtpJBillDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpJBillDate.Location = New System.Drawing.Point(72, 0)
        Me.dtpJBillDate.Name = "dtpJBillDate"
        Me.dtpJBillDate.Size = New System.Drawing.Size(123, 24)
        Me.dtpJBillDate.TabIndex = 0
        '
        'pnlJBillDate
        '
        Me.pnlJBillDate.Controls.Add(Me.dtpJBillDate)
        Me.pnlJBillDate.Controls.Add(Me.lblJBillDate)
        Me.pnlJBillDate.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJBillDate.Location = New System.Drawing.Point(0, 52)
        Me.pnlJBillDate.Name = "pnlJBillDate"
        Me.pnlJBillDate.Size = New System.Drawing.Size(213, 26)
        Me.pnlJBillDate.Visible = False
        '
        'lblJBillDate
        '
        Me.lblJBillDate.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblJBillDate.Location = New System.Drawing.Point(0, 0)
        Me.lblJBillDate.Name = "lblJBillDate"
        Me.lblJBillDate.Size = New System.Drawing.Size(72, 26)
        Me.lblJBillDate.Text = "日期："
        Me.lblJBillDate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtJBillCode
        '
        Me.txtJBillCode.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtJBillCode.Location = New System.Drawing.Point(72, 0)
        Me.txtJBillCode.Name = "txtJBillCode"
        Me.txtJBillCode.Size = New System.Drawing.Size(152, 26)
        '
        'lblJBillCode
        '
        Me.lblJBillCode.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblJBillCode.Location = New System.Drawing.Point(0, 0)
        Me.lblJBillCode.Name = "lblJBillCode"
        Me.lblJBillCode.Size = New System.Drawing.Size(72, 26)
        Me.lblJBillCode.Text = "单据编号："
        Me.lblJBillCode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlJHandleID
        '
        Me.pnlJHandleID.Controls.Add(Me.btnJHandleID)
        Me.pnlJHandleID.Controls.Add(Me.idxJHandleID)
        Me.pnlJHandleID.Controls.Add(Me.lblJHandleID)
        Me.pnlJHandleID.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJHandleID.Location = New System.Drawing.Point(0, 147)
        Me.pnlJHandleID.Name = "pnlJHandleID"
        Me.pnlJHandleID.Size = New System.Drawing.Size(213, 21)
        Me.pnlJHandleID.Visible = False
        '
        'btnJHandleID
        '
        Me.btnJHandleID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnJHandleID.Location = New System.Drawing.Point(179, 0)
        Me.btnJHandleID.Name = "btnJHandleID"
        Me.btnJHandleID.Size = New System.Drawing.Size(15, 21)
        Me.btnJHandleID.TabIndex = 8
        Me.btnJHandleID.TabStop = False
        Me.btnJHandleID.Text = "..."
        '
        'idxJHandleID
        '
        Me.idxJHandleID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.idxJHandleID.Location = New System.Drawing.Point(72, 0)
        Me.idxJHandleID.Name = "idxJHandleID"
        Me.idxJHandleID.Size = New System.Drawing.Size(123, 23)
        Me.idxJHandleID.TabIndex = 7
        '
        'lblJHandleID
        '
        Me.lblJHandleID.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblJHandleID.Location = New System.Drawing.Point(0, 0)
        Me.lblJHandleID.Name = "lblJHandleID"
        Me.lblJHandleID.Size = New System.Drawing.Size(72, 21)
        Me.lblJHandleID.Text = "经办人："
        Me.lblJHandleID.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlJSupClientID
        '
        Me.pnlJSupClientID.Controls.Add(Me.btnJSupClientID)
        Me.pnlJSupClientID.Controls.Add(Me.idxJSupClientID)
        Me.pnlJSupClientID.Controls.Add(Me.lblJSupClientID)
        Me.pnlJSupClientID.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJSupClientID.Location = New System.Drawing.Point(0, 124)
        Me.pnlJSupClientID.Name = "pnlJSupClientID"
        Me.pnlJSupClientID.Size = New System.Drawing.Size(213, 23)
        Me.pnlJSupClientID.Visible = False
        '
        'btnJSupClientID
        '
        Me.btnJSupClientID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnJSupClientID.Location = New System.Drawing.Point(179, 0)
        Me.btnJSupClientID.Name = "btnJSupClientID"
        Me.btnJSupClientID.Size = New System.Drawing.Size(15, 21)
        Me.btnJSupClientID.TabIndex = 6
        Me.btnJSupClientID.TabStop = False
        Me.btnJSupClientID.Text = "..."
        '
        'idxJSupClientID
        '
        Me.idxJSupClientID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.idxJSupClientID.Location = New System.Drawing.Point(72, 0)
        Me.idxJSupClientID.Name = "idxJSupClientID"
        Me.idxJSupClientID.Size = New System.Drawing.Size(123, 23)
        Me.idxJSupClientID.TabIndex = 5
        '
        'lblJSupClientID
        '
        Me.lblJSupClientID.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblJSupClientID.Location = New System.Drawing.Point(0, 0)
        Me.lblJSupClientID.Name = "lblJSupClientID"
        Me.lblJSupClientID.Size = New System.Drawing.Size(72, 23)
        Me.lblJSupClientID.Text = "客户："
        Me.lblJSupClientID.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnJSecondDeptID
        '
        Me.btnJSecondDeptID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnJSecondDeptID.Location = New System.Drawing.Point(179, -1)
        Me.btnJSecondDeptID.Name = "btnJSecondDeptID"
        Me.btnJSecondDeptID.Size = New System.Drawing.Size(15, 21)
        Me.btnJSecondDeptID.TabIndex = 2
        Me.btnJSecondDeptID.Text = "..."
        '
        'idxJSecondDeptID
        '
        Me.idxJSecondDeptID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.idxJSecondDeptID.Location = New System.Drawing.Point(72, 0)
        Me.idxJSecondDeptID.Name = "idxJSecondDeptID"
        Me.idxJSecondDeptID.Size = New System.Drawing.Size(123, 23)
        Me.idxJSecondDeptID.TabIndex = 1
        '
        'lblJSecondDeptID
        '
        Me.lblJSecondDeptID.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblJSecondDeptID.Location = New System.Drawing.Point(0, 0)
        Me.lblJSecondDeptID.Name = "lblJSecondDeptID"
        Me.lblJSecondDeptID.Size = New System.Drawing.Size(72, 23)
        Me.lblJSecondDeptID.Text = "调入机构："
        Me.lblJSecondDeptID.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnJMemo
        '
        Me.btnJMemo.Location = New System.Drawing.Point(4, 3)
        Me.btnJMemo.Name = "btnJMemo"
        Me.btnJMemo.Size = New System.Drawing.Size(71, 20)
        Me.btnJMemo.TabIndex = 9
        Me.btnJMemo.Text = "备注"
        '
        'pnlJMemo
        '
        Me.pnlJMemo.Controls.Add(Me.pnl)
        Me.pnlJMemo.Controls.Add(Me.btnJMemo)
        Me.pnlJMemo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJMemo.Location = New System.Drawing.Point(0, 241)
        Me.pnlJMemo.Name = "pnlJMemo"
        Me.pnlJMemo.Size = New System.Drawing.Size(213, 26)
        Me.pnlJMemo.Visible = False
        '
        'pnl
        '
        Me.pnl.Location = New System.Drawing.Point(140, 26)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(84, 19)
        '
        'tbcBill
        '
        Me.tbcBill.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcBill.Controls.Add(Me.tbpBill)
        Me.tbcBill.Controls.Add(Me.tbpGrid)
        Me.tbcBill.Controls.Add(Me.tbpSelectGoods)
        Me.tbcBill.Controls.Add(Me.tbpOperate)
        Me.tbcBill.Location = New System.Drawing.Point(0, 0)
        Me.tbcBill.Name = "tbcBill"
        Me.tbcBill.SelectedIndex = 0
        Me.tbcBill.Size = New System.Drawing.Size(238, 295)
        Me.tbcBill.TabIndex = 0
        Me.tbcBill.Tag = ""
        '
        'tbpBill
        '
        Me.tbpBill.AutoScroll = True
        Me.tbpBill.Controls.Add(Me.pnlTBHead)
        Me.tbpBill.Location = New System.Drawing.Point(4, 25)
        Me.tbpBill.Name = "tbpBill"
        Me.tbpBill.Size = New System.Drawing.Size(230, 266)
        Me.tbpBill.Text = "表头"
        '
        'pnlTBHead
        '
        Me.pnlTBHead.AutoScroll = True
        Me.pnlTBHead.Controls.Add(Me.pnlJMemo)
        Me.pnlTBHead.Controls.Add(Me.pnlJSupClientCredAmt)
        Me.pnlTBHead.Controls.Add(Me.pnlJSupClientEndAmt)
        Me.pnlTBHead.Controls.Add(Me.pnlJSupClientClassID)
        Me.pnlTBHead.Controls.Add(Me.pnlJHandleID)
        Me.pnlTBHead.Controls.Add(Me.pnlJSupClientID)
        Me.pnlTBHead.Controls.Add(Me.pnlStock)
        Me.pnlTBHead.Controls.Add(Me.pnlDept)
        Me.pnlTBHead.Controls.Add(Me.pnlJBillDate)
        Me.pnlTBHead.Controls.Add(Me.pnlMachine)
        Me.pnlTBHead.Controls.Add(Me.pnlJBillCode)
        Me.pnlTBHead.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTBHead.Location = New System.Drawing.Point(0, 0)
        Me.pnlTBHead.Name = "pnlTBHead"
        Me.pnlTBHead.Size = New System.Drawing.Size(230, 266)
        '
        'pnlJSupClientCredAmt
        '
        Me.pnlJSupClientCredAmt.Controls.Add(Me.lblJSupClientCredAmt2)
        Me.pnlJSupClientCredAmt.Controls.Add(Me.lblJSupClientCredAmt1)
        Me.pnlJSupClientCredAmt.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJSupClientCredAmt.Location = New System.Drawing.Point(0, 215)
        Me.pnlJSupClientCredAmt.Name = "pnlJSupClientCredAmt"
        Me.pnlJSupClientCredAmt.Size = New System.Drawing.Size(213, 26)
        Me.pnlJSupClientCredAmt.Visible = False
        '
        'lblJSupClientCredAmt2
        '
        Me.lblJSupClientCredAmt2.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblJSupClientCredAmt2.Location = New System.Drawing.Point(72, 0)
        Me.lblJSupClientCredAmt2.Name = "lblJSupClientCredAmt2"
        Me.lblJSupClientCredAmt2.Size = New System.Drawing.Size(136, 26)
        Me.lblJSupClientCredAmt2.Text = "0"
        '
        'lblJSupClientCredAmt1
        '
        Me.lblJSupClientCredAmt1.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblJSupClientCredAmt1.Location = New System.Drawing.Point(0, 0)
        Me.lblJSupClientCredAmt1.Name = "lblJSupClientCredAmt1"
        Me.lblJSupClientCredAmt1.Size = New System.Drawing.Size(72, 26)
        Me.lblJSupClientCredAmt1.Text = "信用额度："
        Me.lblJSupClientCredAmt1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlJSupClientEndAmt
        '
        Me.pnlJSupClientEndAmt.Controls.Add(Me.lblJSupClientEndAmt2)
        Me.pnlJSupClientEndAmt.Controls.Add(Me.lblJSupClientEndAmt1)
        Me.pnlJSupClientEndAmt.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJSupClientEndAmt.Location = New System.Drawing.Point(0, 189)
        Me.pnlJSupClientEndAmt.Name = "pnlJSupClientEndAmt"
        Me.pnlJSupClientEndAmt.Size = New System.Drawing.Size(213, 26)
        Me.pnlJSupClientEndAmt.Visible = False
        '
        'lblJSupClientEndAmt2
        '
        Me.lblJSupClientEndAmt2.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblJSupClientEndAmt2.Location = New System.Drawing.Point(72, 0)
        Me.lblJSupClientEndAmt2.Name = "lblJSupClientEndAmt2"
        Me.lblJSupClientEndAmt2.Size = New System.Drawing.Size(136, 26)
        Me.lblJSupClientEndAmt2.Text = "0.00"
        '
        'lblJSupClientEndAmt1
        '
        Me.lblJSupClientEndAmt1.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblJSupClientEndAmt1.Location = New System.Drawing.Point(0, 0)
        Me.lblJSupClientEndAmt1.Name = "lblJSupClientEndAmt1"
        Me.lblJSupClientEndAmt1.Size = New System.Drawing.Size(72, 26)
        Me.lblJSupClientEndAmt1.Text = "欠款余额："
        Me.lblJSupClientEndAmt1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlJSupClientClassID
        '
        Me.pnlJSupClientClassID.Controls.Add(Me.lblJSupClientClassID)
        Me.pnlJSupClientClassID.Controls.Add(Me.lblJSupClientClass)
        Me.pnlJSupClientClassID.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJSupClientClassID.Location = New System.Drawing.Point(0, 168)
        Me.pnlJSupClientClassID.Name = "pnlJSupClientClassID"
        Me.pnlJSupClientClassID.Size = New System.Drawing.Size(213, 21)
        Me.pnlJSupClientClassID.Visible = False
        '
        'lblJSupClientClassID
        '
        Me.lblJSupClientClassID.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblJSupClientClassID.Location = New System.Drawing.Point(72, 0)
        Me.lblJSupClientClassID.Name = "lblJSupClientClassID"
        Me.lblJSupClientClassID.Size = New System.Drawing.Size(136, 21)
        '
        'lblJSupClientClass
        '
        Me.lblJSupClientClass.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblJSupClientClass.Location = New System.Drawing.Point(0, 0)
        Me.lblJSupClientClass.Name = "lblJSupClientClass"
        Me.lblJSupClientClass.Size = New System.Drawing.Size(72, 21)
        Me.lblJSupClientClass.Text = "客户分类："
        Me.lblJSupClientClass.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlStock
        '
        Me.pnlStock.Controls.Add(Me.btnJMoveInStockID)
        Me.pnlStock.Controls.Add(Me.idxJMoveInStockID)
        Me.pnlStock.Controls.Add(Me.lblJMoveInStockID)
        Me.pnlStock.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlStock.Location = New System.Drawing.Point(0, 101)
        Me.pnlStock.Name = "pnlStock"
        Me.pnlStock.Size = New System.Drawing.Size(213, 23)
        Me.pnlStock.Visible = False
        '
        'btnJMoveInStockID
        '
        Me.btnJMoveInStockID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnJMoveInStockID.Location = New System.Drawing.Point(179, -1)
        Me.btnJMoveInStockID.Name = "btnJMoveInStockID"
        Me.btnJMoveInStockID.Size = New System.Drawing.Size(15, 21)
        Me.btnJMoveInStockID.TabIndex = 4
        Me.btnJMoveInStockID.Text = "..."
        '
        'idxJMoveInStockID
        '
        Me.idxJMoveInStockID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.idxJMoveInStockID.Location = New System.Drawing.Point(72, 0)
        Me.idxJMoveInStockID.Name = "idxJMoveInStockID"
        Me.idxJMoveInStockID.Size = New System.Drawing.Size(123, 23)
        Me.idxJMoveInStockID.TabIndex = 3
        '
        'lblJMoveInStockID
        '
        Me.lblJMoveInStockID.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblJMoveInStockID.Location = New System.Drawing.Point(0, 0)
        Me.lblJMoveInStockID.Name = "lblJMoveInStockID"
        Me.lblJMoveInStockID.Size = New System.Drawing.Size(72, 23)
        Me.lblJMoveInStockID.Text = "调入仓："
        Me.lblJMoveInStockID.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlDept
        '
        Me.pnlDept.Controls.Add(Me.btnJSecondDeptID)
        Me.pnlDept.Controls.Add(Me.idxJSecondDeptID)
        Me.pnlDept.Controls.Add(Me.lblJSecondDeptID)
        Me.pnlDept.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDept.Location = New System.Drawing.Point(0, 78)
        Me.pnlDept.Name = "pnlDept"
        Me.pnlDept.Size = New System.Drawing.Size(213, 23)
        Me.pnlDept.Visible = False
        '
        'pnlJBillCode
        '
        Me.pnlJBillCode.Controls.Add(Me.txtJBillCode)
        Me.pnlJBillCode.Controls.Add(Me.lblJBillCode)
        Me.pnlJBillCode.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJBillCode.Location = New System.Drawing.Point(0, 0)
        Me.pnlJBillCode.Name = "pnlJBillCode"
        Me.pnlJBillCode.Size = New System.Drawing.Size(213, 26)
        Me.pnlJBillCode.Visible = False
        '
        'tbpGrid
        '
        Me.tbpGrid.AutoScroll = True
        Me.tbpGrid.Controls.Add(Me.pnlfrm1)
        Me.tbpGrid.Location = New System.Drawing.Point(4, 25)
        Me.tbpGrid.Name = "tbpGrid"
        Me.tbpGrid.Size = New System.Drawing.Size(230, 266)
        Me.tbpGrid.Text = "表体"
        '
        'pnlfrm1
        '
        Me.pnlfrm1.AutoScroll = True
        Me.pnlfrm1.Controls.Add(Me.flgGrid)
        Me.pnlfrm1.Controls.Add(Me.pnlQty)
        Me.pnlfrm1.Controls.Add(Me.pnlBtn1)
        Me.pnlfrm1.Controls.Add(Me.pnlJGoodsCode)
        Me.pnlfrm1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlfrm1.Location = New System.Drawing.Point(0, 0)
        Me.pnlfrm1.Name = "pnlfrm1"
        Me.pnlfrm1.Size = New System.Drawing.Size(230, 266)
        '
        'pnlQty
        '
        Me.pnlQty.Controls.Add(Me.lblAmt)
        Me.pnlQty.Controls.Add(Me.txtAmt)
        Me.pnlQty.Controls.Add(Me.txtQty)
        Me.pnlQty.Controls.Add(Me.lblQty)
        Me.pnlQty.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlQty.Location = New System.Drawing.Point(0, 46)
        Me.pnlQty.Name = "pnlQty"
        Me.pnlQty.Size = New System.Drawing.Size(230, 28)
        '
        'lblAmt
        '
        Me.lblAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAmt.Location = New System.Drawing.Point(93, 3)
        Me.lblAmt.Name = "lblAmt"
        Me.lblAmt.Size = New System.Drawing.Size(46, 16)
        Me.lblAmt.Text = "金额:"
        '
        'txtAmt
        '
        Me.txtAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAmt.Location = New System.Drawing.Point(145, 3)
        Me.txtAmt.Name = "txtAmt"
        Me.txtAmt.Size = New System.Drawing.Size(82, 16)
        Me.txtAmt.Text = "0"
        '
        'txtQty
        '
        Me.txtQty.Location = New System.Drawing.Point(33, 3)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.Size = New System.Drawing.Size(64, 16)
        Me.txtQty.Text = "0"
        '
        'lblQty
        '
        Me.lblQty.Location = New System.Drawing.Point(0, 3)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(40, 19)
        Me.lblQty.Text = "数量:"
        '
        'pnlBtn1
        '
        Me.pnlBtn1.Controls.Add(Me.btnPriceHist)
        Me.pnlBtn1.Controls.Add(Me.btnAddGoods)
        Me.pnlBtn1.Controls.Add(Me.btnClear)
        Me.pnlBtn1.Controls.Add(Me.btnDelGoods)
        Me.pnlBtn1.Controls.Add(Me.btnChangePrice)
        Me.pnlBtn1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBtn1.Location = New System.Drawing.Point(0, 24)
        Me.pnlBtn1.Name = "pnlBtn1"
        Me.pnlBtn1.Size = New System.Drawing.Size(230, 22)
        '
        'btnPriceHist
        '
        Me.btnPriceHist.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnPriceHist.Location = New System.Drawing.Point(168, 0)
        Me.btnPriceHist.Name = "btnPriceHist"
        Me.btnPriceHist.Size = New System.Drawing.Size(59, 22)
        Me.btnPriceHist.TabIndex = 6
        Me.btnPriceHist.Text = "历史价"
        '
        'btnAddGoods
        '
        Me.btnAddGoods.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnAddGoods.Location = New System.Drawing.Point(0, 0)
        Me.btnAddGoods.Name = "btnAddGoods"
        Me.btnAddGoods.Size = New System.Drawing.Size(42, 22)
        Me.btnAddGoods.TabIndex = 2
        Me.btnAddGoods.Text = "添加"
        '
        'btnClear
        '
        Me.btnClear.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnClear.Location = New System.Drawing.Point(126, 0)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(42, 22)
        Me.btnClear.TabIndex = 5
        Me.btnClear.Text = "清空"
        '
        'btnDelGoods
        '
        Me.btnDelGoods.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnDelGoods.Location = New System.Drawing.Point(84, 0)
        Me.btnDelGoods.Name = "btnDelGoods"
        Me.btnDelGoods.Size = New System.Drawing.Size(42, 22)
        Me.btnDelGoods.TabIndex = 4
        Me.btnDelGoods.Text = "删行"
        '
        'btnChangePrice
        '
        Me.btnChangePrice.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnChangePrice.Location = New System.Drawing.Point(42, 0)
        Me.btnChangePrice.Name = "btnChangePrice"
        Me.btnChangePrice.Size = New System.Drawing.Size(42, 22)
        Me.btnChangePrice.TabIndex = 3
        Me.btnChangePrice.Text = "改价"
        '
        'pnlJGoodsCode
        '
        Me.pnlJGoodsCode.Controls.Add(Me.txtJGoodsCode)
        Me.pnlJGoodsCode.Controls.Add(Me.chkWithDraw)
        Me.pnlJGoodsCode.Controls.Add(Me.Label1)
        Me.pnlJGoodsCode.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJGoodsCode.Location = New System.Drawing.Point(0, 0)
        Me.pnlJGoodsCode.Name = "pnlJGoodsCode"
        Me.pnlJGoodsCode.Size = New System.Drawing.Size(230, 24)
        '
        'txtJGoodsCode
        '
        Me.txtJGoodsCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtJGoodsCode.Location = New System.Drawing.Point(73, 0)
        Me.txtJGoodsCode.Name = "txtJGoodsCode"
        Me.txtJGoodsCode.Size = New System.Drawing.Size(117, 23)
        Me.txtJGoodsCode.TabIndex = 1
        '
        'chkWithDraw
        '
        Me.chkWithDraw.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.chkWithDraw.Location = New System.Drawing.Point(189, 2)
        Me.chkWithDraw.Name = "chkWithDraw"
        Me.chkWithDraw.Size = New System.Drawing.Size(55, 20)
        Me.chkWithDraw.TabIndex = 6
        Me.chkWithDraw.Text = "退货"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 20)
        Me.Label1.Text = "编码/名称:"
        '
        'tbpSelectGoods
        '
        Me.tbpSelectGoods.AutoScroll = True
        Me.tbpSelectGoods.Controls.Add(Me.pnlfrm2)
        Me.tbpSelectGoods.Location = New System.Drawing.Point(4, 25)
        Me.tbpSelectGoods.Name = "tbpSelectGoods"
        Me.tbpSelectGoods.Size = New System.Drawing.Size(230, 266)
        Me.tbpSelectGoods.Text = "选货品"
        '
        'pnlfrm2
        '
        Me.pnlfrm2.AutoScroll = True
        Me.pnlfrm2.Controls.Add(Me.flgGoods)
        Me.pnlfrm2.Controls.Add(Me.pnlStock2)
        Me.pnlfrm2.Controls.Add(Me.pnlGoodsType)
        Me.pnlfrm2.Controls.Add(Me.pnlGoodsName)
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
        Me.flgGoods.ComboList = Nothing
        Me.flgGoods.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flgGoods.EditMask = Nothing
        Me.flgGoods.ExtendLastCol = False
        Me.flgGoods.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.flgGoods.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.flgGoods.LeftCol = 1
        Me.flgGoods.Location = New System.Drawing.Point(0, 81)
        Me.flgGoods.Name = "flgGoods"
        Me.flgGoods.Redraw = True
        Me.flgGoods.Row = 1
        Me.flgGoods.RowSel = 1
        Me.flgGoods.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.flgGoods.ScrollTrack = True
        Me.flgGoods.ShowCursor = False
        Me.flgGoods.ShowSort = True
        Me.flgGoods.Size = New System.Drawing.Size(230, 185)
        Me.flgGoods.StyleInfo = resources.GetString("flgGoods.StyleInfo")
        Me.flgGoods.SupportInfo = "zgDUAO8AXQFjAMAANgGFALMAWAC/AM0AMQEPAWoAzQDeAAcBEQF0AGMA8gAlAXkA/gAFAXMA"
        Me.flgGoods.TabIndex = 0
        Me.flgGoods.TopRow = 1
        '
        'pnlStock2
        '
        Me.pnlStock2.Controls.Add(Me.cmbStock)
        Me.pnlStock2.Controls.Add(Me.lblStock)
        Me.pnlStock2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlStock2.Location = New System.Drawing.Point(0, 54)
        Me.pnlStock2.Name = "pnlStock2"
        Me.pnlStock2.Size = New System.Drawing.Size(230, 27)
        Me.pnlStock2.Visible = False
        '
        'cmbStock
        '
        Me.cmbStock.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbStock.Location = New System.Drawing.Point(72, 0)
        Me.cmbStock.Name = "cmbStock"
        Me.cmbStock.Size = New System.Drawing.Size(78, 23)
        Me.cmbStock.TabIndex = 5
        '
        'lblStock
        '
        Me.lblStock.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblStock.Location = New System.Drawing.Point(0, 0)
        Me.lblStock.Name = "lblStock"
        Me.lblStock.Size = New System.Drawing.Size(72, 27)
        Me.lblStock.Text = "仓库:"
        Me.lblStock.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlGoodsType
        '
        Me.pnlGoodsType.Controls.Add(Me.btnSelAll)
        Me.pnlGoodsType.Controls.Add(Me.cmbType)
        Me.pnlGoodsType.Controls.Add(Me.lblType)
        Me.pnlGoodsType.Controls.Add(Me.btnAdd)
        Me.pnlGoodsType.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlGoodsType.Location = New System.Drawing.Point(0, 27)
        Me.pnlGoodsType.Name = "pnlGoodsType"
        Me.pnlGoodsType.Size = New System.Drawing.Size(230, 27)
        '
        'cmbType
        '
        Me.cmbType.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbType.Location = New System.Drawing.Point(72, 0)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(78, 23)
        Me.cmbType.TabIndex = 3
        '
        'lblType
        '
        Me.lblType.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblType.Location = New System.Drawing.Point(0, 0)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(72, 27)
        Me.lblType.Text = "类别:"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(153, 2)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(41, 20)
        Me.btnAdd.TabIndex = 4
        Me.btnAdd.Text = "确定"
        '
        'pnlGoodsName
        '
        Me.pnlGoodsName.Controls.Add(Me.txtCode)
        Me.pnlGoodsName.Controls.Add(Me.Label5)
        Me.pnlGoodsName.Controls.Add(Me.btnScan)
        Me.pnlGoodsName.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlGoodsName.Location = New System.Drawing.Point(0, 0)
        Me.pnlGoodsName.Name = "pnlGoodsName"
        Me.pnlGoodsName.Size = New System.Drawing.Size(230, 27)
        '
        'txtCode
        '
        Me.txtCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCode.Location = New System.Drawing.Point(72, 0)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(79, 23)
        Me.txtCode.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 27)
        Me.Label5.Text = "编码/名称:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnScan
        '
        Me.btnScan.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnScan.Location = New System.Drawing.Point(153, 3)
        Me.btnScan.Name = "btnScan"
        Me.btnScan.Size = New System.Drawing.Size(41, 20)
        Me.btnScan.TabIndex = 2
        Me.btnScan.Text = "查找"
        '
        'tbpOperate
        '
        Me.tbpOperate.AutoScroll = True
        Me.tbpOperate.Controls.Add(Me.pnlfrm3)
        Me.tbpOperate.Location = New System.Drawing.Point(4, 25)
        Me.tbpOperate.Name = "tbpOperate"
        Me.tbpOperate.Size = New System.Drawing.Size(230, 266)
        Me.tbpOperate.Text = "保存"
        '
        'pnlfrm3
        '
        Me.pnlfrm3.AutoScroll = True
        Me.pnlfrm3.Controls.Add(Me.pnlBottom)
        Me.pnlfrm3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlfrm3.Location = New System.Drawing.Point(0, 0)
        Me.pnlfrm3.Name = "pnlfrm3"
        Me.pnlfrm3.Size = New System.Drawing.Size(230, 266)
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnExit)
        Me.pnlBottom.Controls.Add(Me.btnSumit)
        Me.pnlBottom.Controls.Add(Me.btnSave)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 228)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(230, 38)
        '
        'btnExit
        '
        Me.btnExit.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnExit.Location = New System.Drawing.Point(156, 8)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(72, 20)
        Me.btnExit.TabIndex = 3
        Me.btnExit.Text = "退出"
        '
        'btnSumit
        '
        Me.btnSumit.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnSumit.Location = New System.Drawing.Point(2, 8)
        Me.btnSumit.Name = "btnSumit"
        Me.btnSumit.Size = New System.Drawing.Size(72, 20)
        Me.btnSumit.TabIndex = 2
        Me.btnSumit.Text = "保存打印"
        Me.btnSumit.Visible = False
        '
        'btnSave
        '
        Me.btnSave.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnSave.Location = New System.Drawing.Point(79, 8)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 20)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "保存"
        '
        'btnSelAll
        '
        Me.btnSelAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelAll.Location = New System.Drawing.Point(194, 2)
        Me.btnSelAll.Name = "btnSelAll"
        Me.btnSelAll.Size = New System.Drawing.Size(37, 20)
        Me.btnSelAll.TabIndex = 5
        Me.btnSelAll.Text = "全选"
        '
        'PurchSaleBill
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.Controls.Add(Me.tbcBill)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "PurchSaleBill"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlMachine.ResumeLayout(False)
        Me.pnlJBillDate.ResumeLayout(False)
        Me.pnlJHandleID.ResumeLayout(False)
        Me.pnlJSupClientID.ResumeLayout(False)
        Me.pnlJMemo.ResumeLayout(False)
        Me.tbcBill.ResumeLayout(False)
        Me.tbpBill.ResumeLayout(False)
        Me.pnlTBHead.ResumeLayout(False)
        Me.pnlJSupClientCredAmt.ResumeLayout(False)
        Me.pnlJSupClientEndAmt.ResumeLayout(False)
        Me.pnlJSupClientClassID.ResumeLayout(False)
        Me.pnlStock.ResumeLayout(False)
        Me.pnlDept.ResumeLayout(False)
        Me.pnlJBillCode.ResumeLayout(False)
        Me.tbpGrid.ResumeLayout(False)
        Me.pnlfrm1.ResumeLayout(False)
        Me.pnlQty.ResumeLayout(False)
        Me.pnlBtn1.ResumeLayout(False)
        Me.pnlJGoodsCode.ResumeLayout(False)
        Me.tbpSelectGoods.ResumeLayout(False)
        Me.pnlfrm2.ResumeLayout(False)
        Me.pnlStock2.ResumeLayout(False)
        Me.pnlGoodsType.ResumeLayout(False)
        Me.pnlGoodsName.ResumeLayout(False)
        Me.tbpOperate.ResumeLayout(False)
        Me.pnlfrm3.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


End Class
