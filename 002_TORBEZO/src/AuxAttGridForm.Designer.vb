<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuxAttGridForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AuxAttGridForm))
        Me.flgAuxAttGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlGoodsInfo = New System.Windows.Forms.Panel
        Me.btnOK = New System.Windows.Forms.Button
        Me.txtGoodsName = New System.Windows.Forms.Label
        Me.lblGoodsName = New System.Windows.Forms.Label
        Me.pnlMuiltUnit = New System.Windows.Forms.Panel
        Me.cmbMultiUnlt = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.pnlTransRate = New System.Windows.Forms.Panel
        Me.lblTransRate = New System.Windows.Forms.Label
        Me.pnlGoodsInfo.SuspendLayout()
        Me.pnlMuiltUnit.SuspendLayout()
        Me.pnlTransRate.SuspendLayout()
        Me.SuspendLayout()
        '
        'flgAuxAttGrid
        '
        Me.flgAuxAttGrid.AllowEditing = True
        Me.flgAuxAttGrid.AutoResize = True
        Me.flgAuxAttGrid.AutoSearchDelay = 1
        Me.flgAuxAttGrid.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.flgAuxAttGrid.Clip = ""
        Me.flgAuxAttGrid.ClipSeparators = "" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13)
        Me.flgAuxAttGrid.Col = 1
        Me.flgAuxAttGrid.ColSel = 1
        Me.flgAuxAttGrid.ComboList = Nothing
        Me.flgAuxAttGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flgAuxAttGrid.EditMask = Nothing
        Me.flgAuxAttGrid.ExtendLastCol = False
        Me.flgAuxAttGrid.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.flgAuxAttGrid.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.flgAuxAttGrid.LeftCol = 1
        Me.flgAuxAttGrid.Location = New System.Drawing.Point(0, 78)
        Me.flgAuxAttGrid.Name = "flgAuxAttGrid"
        Me.flgAuxAttGrid.Redraw = True
        Me.flgAuxAttGrid.Row = 1
        Me.flgAuxAttGrid.RowSel = 1
        Me.flgAuxAttGrid.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.flgAuxAttGrid.ScrollTrack = True
        Me.flgAuxAttGrid.ShowCursor = False
        Me.flgAuxAttGrid.ShowSort = True
        Me.flgAuxAttGrid.Size = New System.Drawing.Size(238, 217)
        Me.flgAuxAttGrid.StyleInfo = resources.GetString("flgAuxAttGrid.StyleInfo")
        Me.flgAuxAttGrid.SupportInfo = "ZQCCASkBUwExAEwBnQA5ATwBnwCjAOsA2QAsASwBcQBMAUsBywDkAOUAwwDsALgAFgENAVcALQFfAB" & _
            "oBFgEOAQ=="
        Me.flgAuxAttGrid.TabIndex = 2
        Me.flgAuxAttGrid.TopRow = 1
        '
        'pnlGoodsInfo
        '
        Me.pnlGoodsInfo.Controls.Add(Me.btnOK)
        Me.pnlGoodsInfo.Controls.Add(Me.txtGoodsName)
        Me.pnlGoodsInfo.Controls.Add(Me.lblGoodsName)
        Me.pnlGoodsInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlGoodsInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlGoodsInfo.Name = "pnlGoodsInfo"
        Me.pnlGoodsInfo.Size = New System.Drawing.Size(238, 22)
        '
        'btnOK
        '
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnOK.Location = New System.Drawing.Point(166, 0)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(48, 22)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "确定"
        '
        'txtGoodsName
        '
        Me.txtGoodsName.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtGoodsName.Location = New System.Drawing.Point(66, 0)
        Me.txtGoodsName.Name = "txtGoodsName"
        Me.txtGoodsName.Size = New System.Drawing.Size(100, 22)
        '
        'lblGoodsName
        '
        Me.lblGoodsName.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblGoodsName.Location = New System.Drawing.Point(0, 0)
        Me.lblGoodsName.Name = "lblGoodsName"
        Me.lblGoodsName.Size = New System.Drawing.Size(66, 22)
        Me.lblGoodsName.Text = "货品:"
        Me.lblGoodsName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlMuiltUnit
        '
        Me.pnlMuiltUnit.Controls.Add(Me.cmbMultiUnlt)
        Me.pnlMuiltUnit.Controls.Add(Me.Label2)
        Me.pnlMuiltUnit.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMuiltUnit.Location = New System.Drawing.Point(0, 22)
        Me.pnlMuiltUnit.Name = "pnlMuiltUnit"
        Me.pnlMuiltUnit.Size = New System.Drawing.Size(238, 28)
        Me.pnlMuiltUnit.Visible = False
        '
        'cmbMultiUnlt
        '
        Me.cmbMultiUnlt.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmbMultiUnlt.Location = New System.Drawing.Point(75, 0)
        Me.cmbMultiUnlt.Name = "cmbMultiUnlt"
        Me.cmbMultiUnlt.Size = New System.Drawing.Size(112, 23)
        Me.cmbMultiUnlt.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 28)
        Me.Label2.Text = "拆包单位:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlTransRate
        '
        Me.pnlTransRate.Controls.Add(Me.lblTransRate)
        Me.pnlTransRate.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTransRate.Location = New System.Drawing.Point(0, 50)
        Me.pnlTransRate.Name = "pnlTransRate"
        Me.pnlTransRate.Size = New System.Drawing.Size(238, 28)
        Me.pnlTransRate.Visible = False
        '
        'lblTransRate
        '
        Me.lblTransRate.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTransRate.Location = New System.Drawing.Point(0, 0)
        Me.lblTransRate.Name = "lblTransRate"
        Me.lblTransRate.Size = New System.Drawing.Size(204, 28)
        Me.lblTransRate.Text = " 转换率为"
        '
        'AuxAttGridForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.Controls.Add(Me.flgAuxAttGrid)
        Me.Controls.Add(Me.pnlTransRate)
        Me.Controls.Add(Me.pnlMuiltUnit)
        Me.Controls.Add(Me.pnlGoodsInfo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "AuxAttGridForm"
        Me.Text = "货品明细数量"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlGoodsInfo.ResumeLayout(False)
        Me.pnlMuiltUnit.ResumeLayout(False)
        Me.pnlTransRate.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents flgAuxAttGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents pnlGoodsInfo As System.Windows.Forms.Panel
    Friend WithEvents lblGoodsName As System.Windows.Forms.Label
    Friend WithEvents txtGoodsName As System.Windows.Forms.Label
    Friend WithEvents pnlMuiltUnit As System.Windows.Forms.Panel
    Friend WithEvents cmbMultiUnlt As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlTransRate As System.Windows.Forms.Panel
    Friend WithEvents lblTransRate As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
