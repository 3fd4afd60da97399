Partial Public Class UserLoginForm

    Friend WithEvents btnSure As System.Windows.Forms.Button
    Friend WithEvents btnCannel As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents lblJPassword As System.Windows.Forms.Label
    Friend WithEvents txtJPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblJUserID As System.Windows.Forms.Label
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents pnlSure As System.Windows.Forms.Panel
    Friend WithEvents pnlJPassword As System.Windows.Forms.Panel
    Friend WithEvents pnlJUserID As System.Windows.Forms.Panel
    Friend WithEvents txtJUserID As System.Windows.Forms.TextBox

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

    End Sub

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserLoginForm))
        Me.btnSure = New System.Windows.Forms.Button
        Me.btnCannel = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.lblJPassword = New System.Windows.Forms.Label
        Me.txtJPassword = New System.Windows.Forms.TextBox
        Me.lblJUserID = New System.Windows.Forms.Label
        Me.txtJUserID = New System.Windows.Forms.TextBox
        Me.pnlContent = New System.Windows.Forms.Panel
        Me.pnlSure = New System.Windows.Forms.Panel
        Me.pnlJPassword = New System.Windows.Forms.Panel
        Me.pnlJUserID = New System.Windows.Forms.Panel
        Me.pnlContent.SuspendLayout()
        Me.pnlSure.SuspendLayout()
        Me.pnlJPassword.SuspendLayout()
        Me.pnlJUserID.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSure
        '
        Me.btnSure.Anchor = CType(0, System.Windows.Forms.AnchorStyles)
        Me.btnSure.Location = New System.Drawing.Point(35, 17)
        Me.btnSure.Name = "btnSure"
        Me.btnSure.Size = New System.Drawing.Size(72, 20)
        Me.btnSure.TabIndex = 1
        Me.btnSure.Tag = "15004"
        Me.btnSure.Text = "确定"
        '
        'btnCannel
        '
        Me.btnCannel.Anchor = CType(0, System.Windows.Forms.AnchorStyles)
        Me.btnCannel.Location = New System.Drawing.Point(131, 17)
        Me.btnCannel.Name = "btnCannel"
        Me.btnCannel.Size = New System.Drawing.Size(72, 20)
        Me.btnCannel.TabIndex = 0
        Me.btnCannel.Tag = "15005"
        Me.btnCannel.Text = "取消"
        '
        'lblJPassword
        '
        Me.lblJPassword.Location = New System.Drawing.Point(45, 13)
        Me.lblJPassword.Name = "lblJPassword"
        Me.lblJPassword.Size = New System.Drawing.Size(54, 20)
        Me.lblJPassword.Tag = "15025"
        Me.lblJPassword.Text = "密    码:"
        '
        'txtJPassword
        '
        Me.txtJPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtJPassword.Location = New System.Drawing.Point(118, 12)
        Me.txtJPassword.Name = "txtJPassword"
        Me.txtJPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtJPassword.Size = New System.Drawing.Size(98, 23)
        Me.txtJPassword.TabIndex = 7
        '
        'lblJUserID
        '
        Me.lblJUserID.Location = New System.Drawing.Point(22, 39)
        Me.lblJUserID.Name = "lblJUserID"
        Me.lblJUserID.Size = New System.Drawing.Size(80, 20)
        Me.lblJUserID.Tag = "15024"
        Me.lblJUserID.Text = "操作员编号:"
        '
        'txtJUserID
        '
        Me.txtJUserID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtJUserID.Location = New System.Drawing.Point(118, 38)
        Me.txtJUserID.Name = "txtJUserID"
        Me.txtJUserID.Size = New System.Drawing.Size(98, 23)
        Me.txtJUserID.TabIndex = 3
        Me.txtJUserID.Text = "admin"
        '
        'pnlContent
        '
        Me.pnlContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlContent.AutoScroll = True
        Me.pnlContent.Controls.Add(Me.pnlSure)
        Me.pnlContent.Controls.Add(Me.pnlJPassword)
        Me.pnlContent.Controls.Add(Me.pnlJUserID)
        Me.pnlContent.Location = New System.Drawing.Point(0, 0)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(238, 295)
        '
        'pnlSure
        '
        Me.pnlSure.Controls.Add(Me.btnCannel)
        Me.pnlSure.Controls.Add(Me.btnSure)
        Me.pnlSure.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSure.Location = New System.Drawing.Point(0, 105)
        Me.pnlSure.Name = "pnlSure"
        Me.pnlSure.Size = New System.Drawing.Size(238, 54)
        '
        'pnlJPassword
        '
        Me.pnlJPassword.Controls.Add(Me.lblJPassword)
        Me.pnlJPassword.Controls.Add(Me.txtJPassword)
        Me.pnlJPassword.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJPassword.Location = New System.Drawing.Point(0, 66)
        Me.pnlJPassword.Name = "pnlJPassword"
        Me.pnlJPassword.Size = New System.Drawing.Size(238, 39)
        '
        'pnlJUserID
        '
        Me.pnlJUserID.Controls.Add(Me.txtJUserID)
        Me.pnlJUserID.Controls.Add(Me.lblJUserID)
        Me.pnlJUserID.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJUserID.Location = New System.Drawing.Point(0, 0)
        Me.pnlJUserID.Name = "pnlJUserID"
        Me.pnlJUserID.Size = New System.Drawing.Size(238, 66)
        '
        'UserLoginForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.Controls.Add(Me.pnlContent)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UserLoginForm"
        Me.Tag = "15023"
        Me.Text = "登录窗口"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlContent.ResumeLayout(False)
        Me.pnlSure.ResumeLayout(False)
        Me.pnlJPassword.ResumeLayout(False)
        Me.pnlJUserID.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
