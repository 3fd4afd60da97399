<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginMode
    Inherits BaseForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoginMode))
        Me.pnlContent = New System.Windows.Forms.Panel()
        Me.lblLang = New System.Windows.Forms.Label()
        Me.cmbLang = New System.Windows.Forms.ComboBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSure = New System.Windows.Forms.Button()
        Me.rdbOnline = New System.Windows.Forms.RadioButton()
        Me.rdbOffline = New System.Windows.Forms.RadioButton()
        Me.pnlContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        resources.ApplyResources(Me.pnlContent, "pnlContent")
        Me.pnlContent.Controls.Add(Me.lblLang)
        Me.pnlContent.Controls.Add(Me.cmbLang)
        Me.pnlContent.Controls.Add(Me.btnCancel)
        Me.pnlContent.Controls.Add(Me.btnSure)
        Me.pnlContent.Controls.Add(Me.rdbOnline)
        Me.pnlContent.Controls.Add(Me.rdbOffline)
        Me.pnlContent.Name = "pnlContent"
        '
        'lblLang
        '
        resources.ApplyResources(Me.lblLang, "lblLang")
        Me.lblLang.Name = "lblLang"
        Me.lblLang.Tag = "15000"
        '
        'cmbLang
        '
        resources.ApplyResources(Me.cmbLang, "cmbLang")
        Me.cmbLang.Items.Add(resources.GetString("cmbLang.Items"))
        Me.cmbLang.Items.Add(resources.GetString("cmbLang.Items1"))
        Me.cmbLang.Name = "cmbLang"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Tag = "15005"
        '
        'btnSure
        '
        resources.ApplyResources(Me.btnSure, "btnSure")
        Me.btnSure.Name = "btnSure"
        Me.btnSure.Tag = "15004"
        '
        'rdbOnline
        '
        resources.ApplyResources(Me.rdbOnline, "rdbOnline")
        Me.rdbOnline.Checked = True
        Me.rdbOnline.Name = "rdbOnline"
        Me.rdbOnline.Tag = "15002"
        '
        'rdbOffline
        '
        resources.ApplyResources(Me.rdbOffline, "rdbOffline")
        Me.rdbOffline.Name = "rdbOffline"
        Me.rdbOffline.Tag = "15003"
        '
        'LoginMode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.pnlContent)
        Me.Name = "LoginMode"
        Me.Tag = "15001"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlContent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents rdbOffline As System.Windows.Forms.RadioButton
    Friend WithEvents rdbOnline As System.Windows.Forms.RadioButton
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSure As System.Windows.Forms.Button
    Friend WithEvents lblLang As System.Windows.Forms.Label
    Friend WithEvents cmbLang As System.Windows.Forms.ComboBox
End Class
