<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChooseForm
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChooseForm))
        Me.flgInfo = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnSeek = New System.Windows.Forms.Button()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.pnlFrm = New System.Windows.Forms.Panel()
        Me.pnlTop.SuspendLayout()
        Me.pnlFrm.SuspendLayout()
        Me.SuspendLayout()
        '
        'flgInfo
        '
        Me.flgInfo.AllowEditing = True
        Me.flgInfo.AutoResize = True
        Me.flgInfo.AutoSearchDelay = 1
        Me.flgInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.flgInfo.Clip = ""
        Me.flgInfo.ClipSeparators = vbTab & vbCr
        Me.flgInfo.Col = 1
        Me.flgInfo.ColSel = 1
        Me.flgInfo.ComboList = Nothing
        Me.flgInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flgInfo.EditMask = Nothing
        Me.flgInfo.ExtendLastCol = False
        Me.flgInfo.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.flgInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.flgInfo.LeftCol = 1
        Me.flgInfo.Location = New System.Drawing.Point(0, 29)
        Me.flgInfo.Name = "flgInfo"
        Me.flgInfo.Redraw = True
        Me.flgInfo.Row = 1
        Me.flgInfo.RowSel = 1
        Me.flgInfo.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.flgInfo.ScrollTrack = True
        Me.flgInfo.ShowCursor = False
        Me.flgInfo.ShowSort = True
        Me.flgInfo.Size = New System.Drawing.Size(238, 266)
        Me.flgInfo.StyleInfo = resources.GetString("flgInfo.StyleInfo")
        Me.flgInfo.SupportInfo = "agDAAAsBgQF7ALwAswBZAR4B5ACzAM4AsgCaAB0BAAEAAcQA0wDwADIBSQBdADsA3wAuAQ=="
        Me.flgInfo.TabIndex = 12
        Me.flgInfo.TopRow = 1
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(143, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(42, 20)
        Me.btnOK.TabIndex = 13
        Me.btnOK.Text = "选中"
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.btnExit)
        Me.pnlTop.Controls.Add(Me.btnSeek)
        Me.pnlTop.Controls.Add(Me.btnOK)
        Me.pnlTop.Controls.Add(Me.txtCode)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(238, 29)
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Location = New System.Drawing.Point(191, 4)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(43, 20)
        Me.btnExit.TabIndex = 16
        Me.btnExit.Text = "退出"
        '
        'btnSeek
        '
        Me.btnSeek.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSeek.Location = New System.Drawing.Point(94, 4)
        Me.btnSeek.Name = "btnSeek"
        Me.btnSeek.Size = New System.Drawing.Size(43, 20)
        Me.btnSeek.TabIndex = 15
        Me.btnSeek.Text = "查找"
        '
        'txtCode
        '
        Me.txtCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCode.Location = New System.Drawing.Point(3, 3)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(85, 23)
        Me.txtCode.TabIndex = 0
        '
        'pnlFrm
        '
        Me.pnlFrm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFrm.AutoScroll = True
        Me.pnlFrm.Controls.Add(Me.flgInfo)
        Me.pnlFrm.Controls.Add(Me.pnlTop)
        Me.pnlFrm.Location = New System.Drawing.Point(0, 0)
        Me.pnlFrm.Name = "pnlFrm"
        Me.pnlFrm.Size = New System.Drawing.Size(238, 295)
        '
        'ChooseForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.Controls.Add(Me.pnlFrm)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "ChooseForm"
        Me.Text = "查询"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlTop.ResumeLayout(False)
        Me.pnlFrm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents flgInfo As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents btnSeek As System.Windows.Forms.Button
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents pnlFrm As System.Windows.Forms.Panel
End Class
