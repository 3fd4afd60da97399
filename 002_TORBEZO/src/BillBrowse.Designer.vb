<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BillBrowse
    Inherits System.Windows.Forms.Form


    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer


    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '警告: 下面的过程对于 Windows 窗体设计器是必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BillBrowse))
        Me.flgBill = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.btnSeek = New System.Windows.Forms.Button
        Me.pnlJSupClientID = New System.Windows.Forms.Panel
        Me.btnJSupClientID = New System.Windows.Forms.Button
        Me.idxJSupClientID = New System.Windows.Forms.TextBox
        Me.lblJSupClientID = New System.Windows.Forms.Label
        Me.pnlJHandleID = New System.Windows.Forms.Panel
        Me.btnJHandleID = New System.Windows.Forms.Button
        Me.idxJHandleID = New System.Windows.Forms.TextBox
        Me.lblJHandleID = New System.Windows.Forms.Label
        Me.pnlJBillCode = New System.Windows.Forms.Panel
        Me.txtJBillCode = New System.Windows.Forms.TextBox
        Me.lblJBillCode = New System.Windows.Forms.Label
        Me.tbcBillBrowse = New System.Windows.Forms.TabControl
        Me.tbpCondition = New System.Windows.Forms.TabPage
        Me.pnlContent = New System.Windows.Forms.Panel
        Me.pnlSeek = New System.Windows.Forms.Panel
        Me.pnlBillState = New System.Windows.Forms.Panel
        Me.cmbBillState = New System.Windows.Forms.ComboBox
        Me.lblBillState = New System.Windows.Forms.Label
        Me.pnlJInputID = New System.Windows.Forms.Panel
        Me.btnJInputID = New System.Windows.Forms.Button
        Me.idxJInputID = New System.Windows.Forms.TextBox
        Me.lblJInputID = New System.Windows.Forms.Label
        Me.pnlEnd = New System.Windows.Forms.Panel
        Me.dtpEnd = New System.Windows.Forms.DateTimePicker
        Me.lblTO = New System.Windows.Forms.Label
        Me.pnlBegin = New System.Windows.Forms.Panel
        Me.dtpBegin = New System.Windows.Forms.DateTimePicker
        Me.lblBillDate = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.cmbJBillType = New System.Windows.Forms.ComboBox
        Me.lblJBillType = New System.Windows.Forms.Label
        Me.tbpBill = New System.Windows.Forms.TabPage
        Me.pnlfrm1 = New System.Windows.Forms.Panel
        Me.pnlHead = New System.Windows.Forms.Panel
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnModify = New System.Windows.Forms.Button
        Me.btnDelBill = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.lblTXT = New System.Windows.Forms.Label
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.pnlJSupClientID.SuspendLayout()
        Me.pnlJHandleID.SuspendLayout()
        Me.pnlJBillCode.SuspendLayout()
        Me.tbcBillBrowse.SuspendLayout()
        Me.tbpCondition.SuspendLayout()
        Me.pnlContent.SuspendLayout()
        Me.pnlSeek.SuspendLayout()
        Me.pnlBillState.SuspendLayout()
        Me.pnlJInputID.SuspendLayout()
        Me.pnlEnd.SuspendLayout()
        Me.pnlBegin.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.tbpBill.SuspendLayout()
        Me.pnlfrm1.SuspendLayout()
        Me.pnlHead.SuspendLayout()
        Me.SuspendLayout()
        '
        'flgBill
        '
        Me.flgBill.AllowEditing = False
        Me.flgBill.AutoResize = True
        Me.flgBill.AutoSearchDelay = 1
        Me.flgBill.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.flgBill.Clip = ""
        Me.flgBill.ClipSeparators = Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13)
        Me.flgBill.Col = 1
        Me.flgBill.ColSel = 1
        Me.flgBill.ComboList = Nothing
        Me.flgBill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flgBill.EditMask = Nothing
        Me.flgBill.ExtendLastCol = False
        Me.flgBill.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.flgBill.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.flgBill.LeftCol = 1
        Me.flgBill.Location = New System.Drawing.Point(0, 28)
        Me.flgBill.Name = "flgBill"
        Me.flgBill.Redraw = True
        Me.flgBill.Row = 1
        Me.flgBill.RowSel = 1
        Me.flgBill.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.flgBill.ScrollTrack = True
        Me.flgBill.ShowCursor = False
        Me.flgBill.ShowSort = True
        Me.flgBill.Size = New System.Drawing.Size(230, 238)
        Me.flgBill.StyleInfo = resources.GetString("flgBill.StyleInfo")
        Me.flgBill.SupportInfo = "DAF/AawBCwG8AOEA1gChAAEB1wDUAPsA0QDUAMMA2QA4AKwACQFPAMEApABqAJoAMQHxAA=="
        Me.flgBill.TabIndex = 12
        Me.flgBill.TopRow = 1
        '
        'btnSeek
        '
        Me.btnSeek.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSeek.Location = New System.Drawing.Point(158, 3)
        Me.btnSeek.Name = "btnSeek"
        Me.btnSeek.Size = New System.Drawing.Size(56, 20)
        Me.btnSeek.TabIndex = 7
        Me.btnSeek.Text = "查询"
        '
        'pnlJSupClientID
        '
        Me.pnlJSupClientID.Controls.Add(Me.btnJSupClientID)
        Me.pnlJSupClientID.Controls.Add(Me.idxJSupClientID)
        Me.pnlJSupClientID.Controls.Add(Me.lblJSupClientID)
        Me.pnlJSupClientID.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJSupClientID.Location = New System.Drawing.Point(0, 113)
        Me.pnlJSupClientID.Name = "pnlJSupClientID"
        Me.pnlJSupClientID.Size = New System.Drawing.Size(230, 29)
        Me.pnlJSupClientID.Visible = False
        '
        'btnJSupClientID
        '
        Me.btnJSupClientID.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnJSupClientID.Location = New System.Drawing.Point(212, 0)
        Me.btnJSupClientID.Name = "btnJSupClientID"
        Me.btnJSupClientID.Size = New System.Drawing.Size(15, 21)
        Me.btnJSupClientID.TabIndex = 12
        Me.btnJSupClientID.TabStop = False
        Me.btnJSupClientID.Text = "..."
        '
        'idxJSupClientID
        '
        Me.idxJSupClientID.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.idxJSupClientID.Location = New System.Drawing.Point(77, 0)
        Me.idxJSupClientID.Name = "idxJSupClientID"
        Me.idxJSupClientID.Size = New System.Drawing.Size(137, 23)
        Me.idxJSupClientID.TabIndex = 4
        '
        'lblJSupClientID
        '
        Me.lblJSupClientID.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblJSupClientID.Location = New System.Drawing.Point(0, 0)
        Me.lblJSupClientID.Name = "lblJSupClientID"
        Me.lblJSupClientID.Size = New System.Drawing.Size(77, 29)
        Me.lblJSupClientID.Text = "客户："
        Me.lblJSupClientID.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlJHandleID
        '
        Me.pnlJHandleID.Controls.Add(Me.btnJHandleID)
        Me.pnlJHandleID.Controls.Add(Me.idxJHandleID)
        Me.pnlJHandleID.Controls.Add(Me.lblJHandleID)
        Me.pnlJHandleID.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJHandleID.Location = New System.Drawing.Point(0, 142)
        Me.pnlJHandleID.Name = "pnlJHandleID"
        Me.pnlJHandleID.Size = New System.Drawing.Size(230, 29)
        Me.pnlJHandleID.Visible = False
        '
        'btnJHandleID
        '
        Me.btnJHandleID.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnJHandleID.Location = New System.Drawing.Point(212, 0)
        Me.btnJHandleID.Name = "btnJHandleID"
        Me.btnJHandleID.Size = New System.Drawing.Size(15, 21)
        Me.btnJHandleID.TabIndex = 14
        Me.btnJHandleID.TabStop = False
        Me.btnJHandleID.Text = "..."
        '
        'idxJHandleID
        '
        Me.idxJHandleID.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.idxJHandleID.Location = New System.Drawing.Point(77, 0)
        Me.idxJHandleID.Name = "idxJHandleID"
        Me.idxJHandleID.Size = New System.Drawing.Size(137, 23)
        Me.idxJHandleID.TabIndex = 5
        '
        'lblJHandleID
        '
        Me.lblJHandleID.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblJHandleID.Location = New System.Drawing.Point(0, 0)
        Me.lblJHandleID.Name = "lblJHandleID"
        Me.lblJHandleID.Size = New System.Drawing.Size(77, 29)
        Me.lblJHandleID.Text = "经办人："
        Me.lblJHandleID.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlJBillCode
        '
        Me.pnlJBillCode.Controls.Add(Me.txtJBillCode)
        Me.pnlJBillCode.Controls.Add(Me.lblJBillCode)
        Me.pnlJBillCode.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJBillCode.Location = New System.Drawing.Point(0, 84)
        Me.pnlJBillCode.Name = "pnlJBillCode"
        Me.pnlJBillCode.Size = New System.Drawing.Size(230, 29)
        '
        'txtJBillCode
        '
        Me.txtJBillCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtJBillCode.Location = New System.Drawing.Point(77, 0)
        Me.txtJBillCode.Name = "txtJBillCode"
        Me.txtJBillCode.Size = New System.Drawing.Size(138, 23)
        Me.txtJBillCode.TabIndex = 3
        '
        'lblJBillCode
        '
        Me.lblJBillCode.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblJBillCode.Location = New System.Drawing.Point(0, 0)
        Me.lblJBillCode.Name = "lblJBillCode"
        Me.lblJBillCode.Size = New System.Drawing.Size(77, 29)
        Me.lblJBillCode.Text = "编号："
        Me.lblJBillCode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tbcBillBrowse
        '
        Me.tbcBillBrowse.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcBillBrowse.Controls.Add(Me.tbpCondition)
        Me.tbcBillBrowse.Controls.Add(Me.tbpBill)
        Me.tbcBillBrowse.Location = New System.Drawing.Point(0, 0)
        Me.tbcBillBrowse.Name = "tbcBillBrowse"
        Me.tbcBillBrowse.SelectedIndex = 0
        Me.tbcBillBrowse.Size = New System.Drawing.Size(238, 295)
        Me.tbcBillBrowse.TabIndex = 19
        '
        'tbpCondition
        '
        Me.tbpCondition.AutoScroll = True
        Me.tbpCondition.Controls.Add(Me.pnlContent)
        Me.tbpCondition.Location = New System.Drawing.Point(4, 25)
        Me.tbpCondition.Name = "tbpCondition"
        Me.tbpCondition.Size = New System.Drawing.Size(230, 266)
        Me.tbpCondition.Text = "查询条件"
        '
        'pnlContent
        '
        Me.pnlContent.AutoScroll = True
        Me.pnlContent.Controls.Add(Me.pnlSeek)
        Me.pnlContent.Controls.Add(Me.pnlBillState)
        Me.pnlContent.Controls.Add(Me.pnlJInputID)
        Me.pnlContent.Controls.Add(Me.pnlJHandleID)
        Me.pnlContent.Controls.Add(Me.pnlJSupClientID)
        Me.pnlContent.Controls.Add(Me.pnlJBillCode)
        Me.pnlContent.Controls.Add(Me.pnlEnd)
        Me.pnlContent.Controls.Add(Me.pnlBegin)
        Me.pnlContent.Controls.Add(Me.Panel3)
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(0, 0)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(230, 266)
        '
        'pnlSeek
        '
        Me.pnlSeek.Controls.Add(Me.btnSeek)
        Me.pnlSeek.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSeek.Location = New System.Drawing.Point(0, 229)
        Me.pnlSeek.Name = "pnlSeek"
        Me.pnlSeek.Size = New System.Drawing.Size(230, 29)
        '
        'pnlBillState
        '
        Me.pnlBillState.Controls.Add(Me.cmbBillState)
        Me.pnlBillState.Controls.Add(Me.lblBillState)
        Me.pnlBillState.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBillState.Location = New System.Drawing.Point(0, 200)
        Me.pnlBillState.Name = "pnlBillState"
        Me.pnlBillState.Size = New System.Drawing.Size(230, 29)
        '
        'cmbBillState
        '
        Me.cmbBillState.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbBillState.Items.Add("全部")
        Me.cmbBillState.Items.Add("已审核")
        Me.cmbBillState.Items.Add("未审核")
        Me.cmbBillState.Location = New System.Drawing.Point(77, 0)
        Me.cmbBillState.Name = "cmbBillState"
        Me.cmbBillState.Size = New System.Drawing.Size(137, 23)
        Me.cmbBillState.TabIndex = 9
        '
        'lblBillState
        '
        Me.lblBillState.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblBillState.Location = New System.Drawing.Point(0, 0)
        Me.lblBillState.Name = "lblBillState"
        Me.lblBillState.Size = New System.Drawing.Size(77, 29)
        Me.lblBillState.Text = "单据状态："
        Me.lblBillState.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlJInputID
        '
        Me.pnlJInputID.Controls.Add(Me.btnJInputID)
        Me.pnlJInputID.Controls.Add(Me.idxJInputID)
        Me.pnlJInputID.Controls.Add(Me.lblJInputID)
        Me.pnlJInputID.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJInputID.Location = New System.Drawing.Point(0, 171)
        Me.pnlJInputID.Name = "pnlJInputID"
        Me.pnlJInputID.Size = New System.Drawing.Size(230, 29)
        Me.pnlJInputID.Visible = False
        '
        'btnJInputID
        '
        Me.btnJInputID.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnJInputID.Location = New System.Drawing.Point(212, 0)
        Me.btnJInputID.Name = "btnJInputID"
        Me.btnJInputID.Size = New System.Drawing.Size(15, 21)
        Me.btnJInputID.TabIndex = 14
        Me.btnJInputID.TabStop = False
        Me.btnJInputID.Text = "..."
        '
        'idxJInputID
        '
        Me.idxJInputID.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.idxJInputID.Location = New System.Drawing.Point(77, 0)
        Me.idxJInputID.Name = "idxJInputID"
        Me.idxJInputID.Size = New System.Drawing.Size(137, 23)
        Me.idxJInputID.TabIndex = 6
        '
        'lblJInputID
        '
        Me.lblJInputID.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblJInputID.Location = New System.Drawing.Point(0, 0)
        Me.lblJInputID.Name = "lblJInputID"
        Me.lblJInputID.Size = New System.Drawing.Size(77, 29)
        Me.lblJInputID.Text = "制单人："
        Me.lblJInputID.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlEnd
        '
        Me.pnlEnd.Controls.Add(Me.dtpEnd)
        Me.pnlEnd.Controls.Add(Me.lblTO)
        Me.pnlEnd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEnd.Location = New System.Drawing.Point(0, 55)
        Me.pnlEnd.Name = "pnlEnd"
        Me.pnlEnd.Size = New System.Drawing.Size(230, 29)
        '
        'dtpEnd
        '
        Me.dtpEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpEnd.CustomFormat = "YY-MM-DD"
        Me.dtpEnd.Location = New System.Drawing.Point(77, 0)
        Me.dtpEnd.Name = "dtpEnd"
        Me.dtpEnd.Size = New System.Drawing.Size(138, 24)
        Me.dtpEnd.TabIndex = 2
        '
        'lblTO
        '
        Me.lblTO.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTO.Location = New System.Drawing.Point(0, 0)
        Me.lblTO.Name = "lblTO"
        Me.lblTO.Size = New System.Drawing.Size(77, 29)
        Me.lblTO.Text = "至："
        Me.lblTO.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlBegin
        '
        Me.pnlBegin.Controls.Add(Me.dtpBegin)
        Me.pnlBegin.Controls.Add(Me.lblBillDate)
        Me.pnlBegin.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBegin.Location = New System.Drawing.Point(0, 26)
        Me.pnlBegin.Name = "pnlBegin"
        Me.pnlBegin.Size = New System.Drawing.Size(230, 29)
        '
        'dtpBegin
        '
        Me.dtpBegin.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpBegin.CustomFormat = "YY-MM-DD"
        Me.dtpBegin.Location = New System.Drawing.Point(77, 0)
        Me.dtpBegin.Name = "dtpBegin"
        Me.dtpBegin.Size = New System.Drawing.Size(137, 24)
        Me.dtpBegin.TabIndex = 1
        '
        'lblBillDate
        '
        Me.lblBillDate.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblBillDate.Location = New System.Drawing.Point(0, 0)
        Me.lblBillDate.Name = "lblBillDate"
        Me.lblBillDate.Size = New System.Drawing.Size(77, 29)
        Me.lblBillDate.Text = "日期："
        Me.lblBillDate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.cmbJBillType)
        Me.Panel3.Controls.Add(Me.lblJBillType)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(230, 26)
        '
        'cmbJBillType
        '
        Me.cmbJBillType.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbJBillType.Location = New System.Drawing.Point(77, 0)
        Me.cmbJBillType.Name = "cmbJBillType"
        Me.cmbJBillType.Size = New System.Drawing.Size(137, 23)
        Me.cmbJBillType.TabIndex = 1
        '
        'lblJBillType
        '
        Me.lblJBillType.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblJBillType.Location = New System.Drawing.Point(0, 0)
        Me.lblJBillType.Name = "lblJBillType"
        Me.lblJBillType.Size = New System.Drawing.Size(77, 26)
        Me.lblJBillType.Text = "单据类型："
        Me.lblJBillType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tbpBill
        '
        Me.tbpBill.AutoScroll = True
        Me.tbpBill.Controls.Add(Me.pnlfrm1)
        Me.tbpBill.Location = New System.Drawing.Point(4, 25)
        Me.tbpBill.Name = "tbpBill"
        Me.tbpBill.Size = New System.Drawing.Size(230, 266)
        Me.tbpBill.Text = "单据"
        '
        'pnlfrm1
        '
        Me.pnlfrm1.AutoScroll = True
        Me.pnlfrm1.Controls.Add(Me.flgBill)
        Me.pnlfrm1.Controls.Add(Me.pnlHead)
        Me.pnlfrm1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlfrm1.Location = New System.Drawing.Point(0, 0)
        Me.pnlfrm1.Name = "pnlfrm1"
        Me.pnlfrm1.Size = New System.Drawing.Size(230, 266)
        '
        'pnlHead
        '
        Me.pnlHead.Controls.Add(Me.btnPrint)
        Me.pnlHead.Controls.Add(Me.btnModify)
        Me.pnlHead.Controls.Add(Me.btnDelBill)
        Me.pnlHead.Controls.Add(Me.btnExit)
        Me.pnlHead.Controls.Add(Me.lblTXT)
        Me.pnlHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHead.Location = New System.Drawing.Point(0, 0)
        Me.pnlHead.Name = "pnlHead"
        Me.pnlHead.Size = New System.Drawing.Size(230, 28)
        '
        'btnPrint
        '
        Me.btnPrint.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnPrint.Location = New System.Drawing.Point(82, 0)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(37, 28)
        Me.btnPrint.TabIndex = 17
        Me.btnPrint.Text = "打印"
        Me.btnPrint.Visible = False
        '
        'btnModify
        '
        Me.btnModify.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnModify.Location = New System.Drawing.Point(119, 0)
        Me.btnModify.Name = "btnModify"
        Me.btnModify.Size = New System.Drawing.Size(37, 28)
        Me.btnModify.TabIndex = 13
        Me.btnModify.Text = "修改"
        '
        'btnDelBill
        '
        Me.btnDelBill.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnDelBill.Location = New System.Drawing.Point(156, 0)
        Me.btnDelBill.Name = "btnDelBill"
        Me.btnDelBill.Size = New System.Drawing.Size(37, 28)
        Me.btnDelBill.TabIndex = 19
        Me.btnDelBill.Text = "删除"
        '
        'btnExit
        '
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnExit.Location = New System.Drawing.Point(193, 0)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(37, 28)
        Me.btnExit.TabIndex = 15
        Me.btnExit.Text = "退出"
        '
        'lblTXT
        '
        Me.lblTXT.Location = New System.Drawing.Point(0, 4)
        Me.lblTXT.Name = "lblTXT"
        Me.lblTXT.Size = New System.Drawing.Size(86, 20)
        Me.lblTXT.Text = "符合的单据："
        '
        'BillBrowse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.Controls.Add(Me.tbcBillBrowse)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "BillBrowse"
        Me.Text = "单据浏览"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlJSupClientID.ResumeLayout(False)
        Me.pnlJHandleID.ResumeLayout(False)
        Me.pnlJBillCode.ResumeLayout(False)
        Me.tbcBillBrowse.ResumeLayout(False)
        Me.tbpCondition.ResumeLayout(False)
        Me.pnlContent.ResumeLayout(False)
        Me.pnlSeek.ResumeLayout(False)
        Me.pnlBillState.ResumeLayout(False)
        Me.pnlJInputID.ResumeLayout(False)
        Me.pnlEnd.ResumeLayout(False)
        Me.pnlBegin.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.tbpBill.ResumeLayout(False)
        Me.pnlfrm1.ResumeLayout(False)
        Me.pnlHead.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents flgBill As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnSeek As System.Windows.Forms.Button
    Friend WithEvents pnlJSupClientID As System.Windows.Forms.Panel
    Friend WithEvents btnJSupClientID As System.Windows.Forms.Button
    Friend WithEvents idxJSupClientID As System.Windows.Forms.TextBox
    Friend WithEvents lblJSupClientID As System.Windows.Forms.Label
    Friend WithEvents pnlJHandleID As System.Windows.Forms.Panel
    Friend WithEvents btnJHandleID As System.Windows.Forms.Button
    Friend WithEvents idxJHandleID As System.Windows.Forms.TextBox
    Friend WithEvents lblJHandleID As System.Windows.Forms.Label
    Friend WithEvents pnlJBillCode As System.Windows.Forms.Panel
    Friend WithEvents txtJBillCode As System.Windows.Forms.TextBox
    Friend WithEvents lblJBillCode As System.Windows.Forms.Label
    Friend WithEvents tbcBillBrowse As System.Windows.Forms.TabControl
    Friend WithEvents tbpCondition As System.Windows.Forms.TabPage
    Friend WithEvents tbpBill As System.Windows.Forms.TabPage
    Friend WithEvents dtpEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpBegin As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblBillDate As System.Windows.Forms.Label
    Friend WithEvents lblTO As System.Windows.Forms.Label
    Friend WithEvents pnlJInputID As System.Windows.Forms.Panel
    Friend WithEvents btnJInputID As System.Windows.Forms.Button
    Friend WithEvents idxJInputID As System.Windows.Forms.TextBox
    Friend WithEvents lblJInputID As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents btnModify As System.Windows.Forms.Button
    Friend WithEvents lblTXT As System.Windows.Forms.Label
    Friend WithEvents pnlEnd As System.Windows.Forms.Panel
    Friend WithEvents pnlBegin As System.Windows.Forms.Panel
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents pnlBillState As System.Windows.Forms.Panel
    Friend WithEvents cmbBillState As System.Windows.Forms.ComboBox
    Friend WithEvents lblBillState As System.Windows.Forms.Label
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents pnlHead As System.Windows.Forms.Panel
    Friend WithEvents pnlSeek As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblJBillType As System.Windows.Forms.Label
    Friend WithEvents cmbJBillType As System.Windows.Forms.ComboBox
    Friend WithEvents pnlfrm1 As System.Windows.Forms.Panel
    Friend WithEvents btnDelBill As System.Windows.Forms.Button
End Class
