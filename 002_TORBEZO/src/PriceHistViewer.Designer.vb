<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PriceHistViewer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PriceHistViewer))
        Me.tbcPriceHistBrowse = New System.Windows.Forms.TabControl()
        Me.tbpCondition = New System.Windows.Forms.TabPage()
        Me.pnlContent = New System.Windows.Forms.Panel()
        Me.pnlSeek = New System.Windows.Forms.Panel()
        Me.btnSeek = New System.Windows.Forms.Button()
        Me.pnlEnd = New System.Windows.Forms.Panel()
        Me.dtpEnd = New System.Windows.Forms.DateTimePicker()
        Me.lblTO = New System.Windows.Forms.Label()
        Me.pnlBegin = New System.Windows.Forms.Panel()
        Me.dtpBegin = New System.Windows.Forms.DateTimePicker()
        Me.lblBillDate = New System.Windows.Forms.Label()
        Me.tbpPriceHist = New System.Windows.Forms.TabPage()
        Me.pnlfrm1 = New System.Windows.Forms.Panel()
        Me.flgPriceHist = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.pnlHead = New System.Windows.Forms.Panel()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.lblTXT = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtName = New System.Windows.Forms.Label()
        Me.txtCode = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbcPriceHistBrowse.SuspendLayout()
        Me.tbpCondition.SuspendLayout()
        Me.pnlContent.SuspendLayout()
        Me.pnlSeek.SuspendLayout()
        Me.pnlEnd.SuspendLayout()
        Me.pnlBegin.SuspendLayout()
        Me.tbpPriceHist.SuspendLayout()
        Me.pnlfrm1.SuspendLayout()
        Me.pnlHead.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbcPriceHistBrowse
        '
        Me.tbcPriceHistBrowse.Controls.Add(Me.tbpCondition)
        Me.tbcPriceHistBrowse.Controls.Add(Me.tbpPriceHist)
        Me.tbcPriceHistBrowse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcPriceHistBrowse.Location = New System.Drawing.Point(0, 0)
        Me.tbcPriceHistBrowse.Name = "tbcPriceHistBrowse"
        Me.tbcPriceHistBrowse.SelectedIndex = 0
        Me.tbcPriceHistBrowse.Size = New System.Drawing.Size(238, 295)
        Me.tbcPriceHistBrowse.TabIndex = 20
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
        Me.pnlContent.Controls.Add(Me.pnlEnd)
        Me.pnlContent.Controls.Add(Me.pnlBegin)
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(0, 0)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(230, 266)
        '
        'pnlSeek
        '
        Me.pnlSeek.Controls.Add(Me.btnSeek)
        Me.pnlSeek.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSeek.Location = New System.Drawing.Point(0, 58)
        Me.pnlSeek.Name = "pnlSeek"
        Me.pnlSeek.Size = New System.Drawing.Size(230, 29)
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
        'pnlEnd
        '
        Me.pnlEnd.Controls.Add(Me.dtpEnd)
        Me.pnlEnd.Controls.Add(Me.lblTO)
        Me.pnlEnd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEnd.Location = New System.Drawing.Point(0, 29)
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
        Me.pnlBegin.Location = New System.Drawing.Point(0, 0)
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
        'tbpPriceHist
        '
        Me.tbpPriceHist.AutoScroll = True
        Me.tbpPriceHist.Controls.Add(Me.pnlfrm1)
        Me.tbpPriceHist.Location = New System.Drawing.Point(4, 25)
        Me.tbpPriceHist.Name = "tbpPriceHist"
        Me.tbpPriceHist.Size = New System.Drawing.Size(230, 266)
        Me.tbpPriceHist.Text = "历史价格"
        '
        'pnlfrm1
        '
        Me.pnlfrm1.AutoScroll = True
        Me.pnlfrm1.Controls.Add(Me.flgPriceHist)
        Me.pnlfrm1.Controls.Add(Me.pnlHead)
        Me.pnlfrm1.Controls.Add(Me.Panel1)
        Me.pnlfrm1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlfrm1.Location = New System.Drawing.Point(0, 0)
        Me.pnlfrm1.Name = "pnlfrm1"
        Me.pnlfrm1.Size = New System.Drawing.Size(230, 266)
        '
        'flgPriceHist
        '
        Me.flgPriceHist.AllowEditing = False
        Me.flgPriceHist.AutoResize = True
        Me.flgPriceHist.AutoSearchDelay = 1.0R
        Me.flgPriceHist.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.flgPriceHist.Clip = ""
        Me.flgPriceHist.ClipSeparators = "" & Global.Microsoft.VisualBasic.ChrW(9) & "" & Global.Microsoft.VisualBasic.ChrW(13) & ""
        Me.flgPriceHist.Col = 1
        Me.flgPriceHist.ColSel = 1
        Me.flgPriceHist.ComboList = Nothing
        Me.flgPriceHist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flgPriceHist.EditMask = Nothing
        Me.flgPriceHist.ExtendLastCol = False
        Me.flgPriceHist.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.flgPriceHist.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.flgPriceHist.LeftCol = 1
        Me.flgPriceHist.Location = New System.Drawing.Point(0, 69)
        Me.flgPriceHist.Name = "flgPriceHist"
        Me.flgPriceHist.Redraw = True
        Me.flgPriceHist.Row = 1
        Me.flgPriceHist.RowSel = 1
        Me.flgPriceHist.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.flgPriceHist.ScrollTrack = True
        Me.flgPriceHist.ShowCursor = False
        Me.flgPriceHist.ShowSort = True
        Me.flgPriceHist.Size = New System.Drawing.Size(230, 197)
        Me.flgPriceHist.StyleInfo = resources.GetString("flgPriceHist.StyleInfo")
        Me.flgPriceHist.SupportInfo = "nwBZAUEBQQHpABgB6QA0AfIA6gBRAfUA+gDBAEQB6AAoAVsB2gBUAGAAKAGsAM4ADAFzAMMAuwABAVoAywA="
        Me.flgPriceHist.TabIndex = 12
        Me.flgPriceHist.TopRow = 1
        '
        'pnlHead
        '
        Me.pnlHead.Controls.Add(Me.btnExit)
        Me.pnlHead.Controls.Add(Me.lblTXT)
        Me.pnlHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHead.Location = New System.Drawing.Point(0, 41)
        Me.pnlHead.Name = "pnlHead"
        Me.pnlHead.Size = New System.Drawing.Size(230, 28)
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
        Me.lblTXT.Text = "符合的记录："
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtName)
        Me.Panel1.Controls.Add(Me.txtCode)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(230, 41)
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(72, 23)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(155, 20)
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(72, 4)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(155, 20)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 20)
        Me.Label2.Text = "货品名称："
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 20)
        Me.Label1.Text = "货品编码："
        '
        'PriceHistViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.Controls.Add(Me.tbcPriceHistBrowse)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "PriceHistViewer"
        Me.Text = "货品历史价格"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tbcPriceHistBrowse.ResumeLayout(False)
        Me.tbpCondition.ResumeLayout(False)
        Me.pnlContent.ResumeLayout(False)
        Me.pnlSeek.ResumeLayout(False)
        Me.pnlEnd.ResumeLayout(False)
        Me.pnlBegin.ResumeLayout(False)
        Me.tbpPriceHist.ResumeLayout(False)
        Me.pnlfrm1.ResumeLayout(False)
        Me.pnlHead.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbcPriceHistBrowse As System.Windows.Forms.TabControl
    Friend WithEvents tbpCondition As System.Windows.Forms.TabPage
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents pnlSeek As System.Windows.Forms.Panel
    Friend WithEvents btnSeek As System.Windows.Forms.Button
    Friend WithEvents pnlEnd As System.Windows.Forms.Panel
    Friend WithEvents dtpEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblTO As System.Windows.Forms.Label
    Friend WithEvents pnlBegin As System.Windows.Forms.Panel
    Friend WithEvents dtpBegin As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblBillDate As System.Windows.Forms.Label
    Friend WithEvents tbpPriceHist As System.Windows.Forms.TabPage
    Friend WithEvents pnlfrm1 As System.Windows.Forms.Panel
    Friend WithEvents flgPriceHist As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents pnlHead As System.Windows.Forms.Panel
    Friend WithEvents lblTXT As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.Label
End Class
