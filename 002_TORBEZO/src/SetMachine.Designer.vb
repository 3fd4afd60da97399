<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetMachine
    Inherits TORBEZO.BaseForm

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
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblAccount = New System.Windows.Forms.Label
        Me.lblMachine = New System.Windows.Forms.Label
        Me.txtAccount = New System.Windows.Forms.TextBox
        Me.txtMachine = New System.Windows.Forms.TextBox
        Me.txtJUserCode = New System.Windows.Forms.TextBox
        Me.lblUserCode = New System.Windows.Forms.Label
        Me.pnlContent = New System.Windows.Forms.Panel
        Me.pnlOK = New System.Windows.Forms.Panel
        Me.pnlMachine = New System.Windows.Forms.Panel
        Me.pnlAccount = New System.Windows.Forms.Panel
        Me.pnlJUserCode = New System.Windows.Forms.Panel
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.pnlContent.SuspendLayout()
        Me.pnlOK.SuspendLayout()
        Me.pnlMachine.SuspendLayout()
        Me.pnlAccount.SuspendLayout()
        Me.pnlJUserCode.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOk.Location = New System.Drawing.Point(32, 12)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(74, 22)
        Me.btnOk.TabIndex = 7
        Me.btnOk.Tag = "15004"
        Me.btnOk.Text = "确定"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.Location = New System.Drawing.Point(128, 12)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(74, 22)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Tag = "15005"
        Me.btnCancel.Text = "取消"
        '
        'lblAccount
        '
        Me.lblAccount.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblAccount.Location = New System.Drawing.Point(16, 11)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Size = New System.Drawing.Size(66, 17)
        Me.lblAccount.Tag = "15021"
        Me.lblAccount.Text = "账套编号:"
        '
        'lblMachine
        '
        Me.lblMachine.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblMachine.Location = New System.Drawing.Point(37, 6)
        Me.lblMachine.Name = "lblMachine"
        Me.lblMachine.Size = New System.Drawing.Size(45, 21)
        Me.lblMachine.Tag = "15022"
        Me.lblMachine.Text = "台号:"
        '
        'txtAccount
        '
        Me.txtAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Left _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAccount.Location = New System.Drawing.Point(88, 7)
        Me.txtAccount.Name = "txtAccount"
        Me.txtAccount.Size = New System.Drawing.Size(126, 23)
        Me.txtAccount.TabIndex = 11
        '
        'txtMachine
        '
        Me.txtMachine.Anchor = CType((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Left _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMachine.Location = New System.Drawing.Point(88, 6)
        Me.txtMachine.Name = "txtMachine"
        Me.txtMachine.Size = New System.Drawing.Size(126, 23)
        Me.txtMachine.TabIndex = 12
        '
        'txtJUserCode
        '
        Me.txtJUserCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Left _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtJUserCode.Location = New System.Drawing.Point(88, 43)
        Me.txtJUserCode.Name = "txtJUserCode"
        Me.txtJUserCode.Size = New System.Drawing.Size(126, 23)
        Me.txtJUserCode.TabIndex = 15
        '
        'lblUserCode
        '
        Me.lblUserCode.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblUserCode.Location = New System.Drawing.Point(29, 43)
        Me.lblUserCode.Name = "lblUserCode"
        Me.lblUserCode.Size = New System.Drawing.Size(53, 21)
        Me.lblUserCode.Tag = "15020"
        Me.lblUserCode.Text = "用户号:"
        '
        'pnlContent
        '
        Me.pnlContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlContent.AutoScroll = True
        Me.pnlContent.Controls.Add(Me.pnlOK)
        Me.pnlContent.Controls.Add(Me.pnlMachine)
        Me.pnlContent.Controls.Add(Me.pnlAccount)
        Me.pnlContent.Controls.Add(Me.pnlJUserCode)
        Me.pnlContent.Location = New System.Drawing.Point(0, 0)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(238, 295)
        '
        'pnlOK
        '
        Me.pnlOK.Controls.Add(Me.btnOk)
        Me.pnlOK.Controls.Add(Me.btnCancel)
        Me.pnlOK.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOK.Location = New System.Drawing.Point(0, 138)
        Me.pnlOK.Name = "pnlOK"
        Me.pnlOK.Size = New System.Drawing.Size(238, 43)
        '
        'pnlMachine
        '
        Me.pnlMachine.Controls.Add(Me.lblMachine)
        Me.pnlMachine.Controls.Add(Me.txtMachine)
        Me.pnlMachine.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMachine.Location = New System.Drawing.Point(0, 104)
        Me.pnlMachine.Name = "pnlMachine"
        Me.pnlMachine.Size = New System.Drawing.Size(238, 34)
        '
        'pnlAccount
        '
        Me.pnlAccount.Controls.Add(Me.txtAccount)
        Me.pnlAccount.Controls.Add(Me.lblAccount)
        Me.pnlAccount.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAccount.Location = New System.Drawing.Point(0, 70)
        Me.pnlAccount.Name = "pnlAccount"
        Me.pnlAccount.Size = New System.Drawing.Size(238, 34)
        '
        'pnlJUserCode
        '
        Me.pnlJUserCode.Controls.Add(Me.txtJUserCode)
        Me.pnlJUserCode.Controls.Add(Me.lblUserCode)
        Me.pnlJUserCode.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJUserCode.Location = New System.Drawing.Point(0, 0)
        Me.pnlJUserCode.Name = "pnlJUserCode"
        Me.pnlJUserCode.Size = New System.Drawing.Size(238, 70)
        '
        'SetMachine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.Controls.Add(Me.pnlContent)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Name = "SetMachine"
        Me.Tag = "15019"
        Me.Text = "设置台号和账套号"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlContent.ResumeLayout(False)
        Me.pnlOK.ResumeLayout(False)
        Me.pnlMachine.ResumeLayout(False)
        Me.pnlAccount.ResumeLayout(False)
        Me.pnlJUserCode.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblAccount As System.Windows.Forms.Label
    Friend WithEvents lblMachine As System.Windows.Forms.Label
    Friend WithEvents txtAccount As System.Windows.Forms.TextBox
    Friend WithEvents txtMachine As System.Windows.Forms.TextBox
    Friend WithEvents txtJUserCode As System.Windows.Forms.TextBox
    Friend WithEvents lblUserCode As System.Windows.Forms.Label
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents pnlMachine As System.Windows.Forms.Panel
    Friend WithEvents pnlAccount As System.Windows.Forms.Panel
    Friend WithEvents pnlJUserCode As System.Windows.Forms.Panel
    Friend WithEvents pnlOK As System.Windows.Forms.Panel
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
End Class
