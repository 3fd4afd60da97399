<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PassWordFrom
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
        Me.components = New System.ComponentModel.Container
        Me.lblTips = New System.Windows.Forms.Label
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.pnlTips = New System.Windows.Forms.Panel
        Me.pnlfrm = New System.Windows.Forms.Panel
        Me.pnlOK = New System.Windows.Forms.Panel
        Me.btnOK = New System.Windows.Forms.Button
        Me.pnlJPassWord = New System.Windows.Forms.Panel
        Me.txtJPassWord = New System.Windows.Forms.TextBox
        Me.lblAccount = New System.Windows.Forms.Label
        Me.pnlJUserCode = New System.Windows.Forms.Panel
        Me.txtJUserCode = New System.Windows.Forms.TextBox
        Me.lblUserCode = New System.Windows.Forms.Label
        Me.pnlTips.SuspendLayout()
        Me.pnlfrm.SuspendLayout()
        Me.pnlOK.SuspendLayout()
        Me.pnlJPassWord.SuspendLayout()
        Me.pnlJUserCode.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTips
        '
        Me.lblTips.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblTips.Location = New System.Drawing.Point(0, 31)
        Me.lblTips.Name = "lblTips"
        Me.lblTips.Size = New System.Drawing.Size(238, 29)
        Me.lblTips.Text = "请输入具有改单价权限的操作员编号和密码:"
        '
        'pnlTips
        '
        Me.pnlTips.Controls.Add(Me.lblTips)
        Me.pnlTips.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTips.Location = New System.Drawing.Point(0, 0)
        Me.pnlTips.Name = "pnlTips"
        Me.pnlTips.Size = New System.Drawing.Size(238, 60)
        '
        'pnlfrm
        '
        Me.pnlfrm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlfrm.AutoScroll = True
        Me.pnlfrm.Controls.Add(Me.pnlOK)
        Me.pnlfrm.Controls.Add(Me.pnlJPassWord)
        Me.pnlfrm.Controls.Add(Me.pnlJUserCode)
        Me.pnlfrm.Controls.Add(Me.pnlTips)
        Me.pnlfrm.Location = New System.Drawing.Point(0, 0)
        Me.pnlfrm.Name = "pnlfrm"
        Me.pnlfrm.Size = New System.Drawing.Size(238, 295)
        '
        'pnlOK
        '
        Me.pnlOK.Controls.Add(Me.btnOK)
        Me.pnlOK.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOK.Location = New System.Drawing.Point(0, 134)
        Me.pnlOK.Name = "pnlOK"
        Me.pnlOK.Size = New System.Drawing.Size(238, 43)
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOK.Location = New System.Drawing.Point(32, 12)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(74, 22)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "确定"
        '
        'pnlJPassWord
        '
        Me.pnlJPassWord.Controls.Add(Me.txtJPassWord)
        Me.pnlJPassWord.Controls.Add(Me.lblAccount)
        Me.pnlJPassWord.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJPassWord.Location = New System.Drawing.Point(0, 100)
        Me.pnlJPassWord.Name = "pnlJPassWord"
        Me.pnlJPassWord.Size = New System.Drawing.Size(238, 34)
        '
        'txtJPassWord
        '
        Me.txtJPassWord.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtJPassWord.Location = New System.Drawing.Point(88, 7)
        Me.txtJPassWord.Name = "txtJPassWord"
        Me.txtJPassWord.Size = New System.Drawing.Size(126, 23)
        Me.txtJPassWord.TabIndex = 11
        '
        'lblAccount
        '
        Me.lblAccount.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblAccount.Location = New System.Drawing.Point(27, 11)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Size = New System.Drawing.Size(55, 17)
        Me.lblAccount.Text = "密码："
        '
        'pnlJUserCode
        '
        Me.pnlJUserCode.Controls.Add(Me.txtJUserCode)
        Me.pnlJUserCode.Controls.Add(Me.lblUserCode)
        Me.pnlJUserCode.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJUserCode.Location = New System.Drawing.Point(0, 60)
        Me.pnlJUserCode.Name = "pnlJUserCode"
        Me.pnlJUserCode.Size = New System.Drawing.Size(238, 40)
        '
        'txtJUserCode
        '
        Me.txtJUserCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtJUserCode.Location = New System.Drawing.Point(88, 12)
        Me.txtJUserCode.Name = "txtJUserCode"
        Me.txtJUserCode.Size = New System.Drawing.Size(126, 23)
        Me.txtJUserCode.TabIndex = 15
        '
        'lblUserCode
        '
        Me.lblUserCode.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblUserCode.Location = New System.Drawing.Point(29, 14)
        Me.lblUserCode.Name = "lblUserCode"
        Me.lblUserCode.Size = New System.Drawing.Size(53, 21)
        Me.lblUserCode.Text = "编号："
        '
        'PassWordFrom
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.Controls.Add(Me.pnlfrm)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Name = "PassWordFrom"
        Me.Text = "请输入"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlTips.ResumeLayout(False)
        Me.pnlfrm.ResumeLayout(False)
        Me.pnlOK.ResumeLayout(False)
        Me.pnlJPassWord.ResumeLayout(False)
        Me.pnlJUserCode.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTips As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents pnlTips As System.Windows.Forms.Panel
    Friend WithEvents pnlfrm As System.Windows.Forms.Panel
    Friend WithEvents pnlOK As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents pnlJPassWord As System.Windows.Forms.Panel
    Friend WithEvents txtJPassWord As System.Windows.Forms.TextBox
    Friend WithEvents lblAccount As System.Windows.Forms.Label
    Friend WithEvents pnlJUserCode As System.Windows.Forms.Panel
    Friend WithEvents txtJUserCode As System.Windows.Forms.TextBox
    Friend WithEvents lblUserCode As System.Windows.Forms.Label
End Class
