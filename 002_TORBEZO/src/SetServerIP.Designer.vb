<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetServerIP
    Inherits BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlfrm As System.Windows.Forms.Panel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetServerIP))
        Me.btnYes = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblServerIP = New System.Windows.Forms.Label()
        Me.lblServerPort = New System.Windows.Forms.Label()
        Me.txtHttpAdress = New System.Windows.Forms.TextBox()
        Me.txtHttpPort = New System.Windows.Forms.TextBox()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.pnlRegisterIP = New System.Windows.Forms.Panel()
        Me.chkRegisterIP = New System.Windows.Forms.CheckBox()
        Me.pnlPort = New System.Windows.Forms.Panel()
        Me.pnlServerIP = New System.Windows.Forms.Panel()
        Me.pnlConnect = New System.Windows.Forms.Panel()
        Me.rdbDynamic = New System.Windows.Forms.RadioButton()
        Me.rdbStatic = New System.Windows.Forms.RadioButton()
        Me.pnlSure = New System.Windows.Forms.Panel()
        Me.pnlProgressBar = New System.Windows.Forms.Panel()
        Me.pnlfrm = New System.Windows.Forms.Panel()
        Me.pnlRegisterIP.SuspendLayout()
        Me.pnlPort.SuspendLayout()
        Me.pnlServerIP.SuspendLayout()
        Me.pnlConnect.SuspendLayout()
        Me.pnlSure.SuspendLayout()
        Me.pnlProgressBar.SuspendLayout()
        Me.pnlfrm.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnYes
        '
        Me.btnYes.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnYes.Location = New System.Drawing.Point(38, 10)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(74, 22)
        Me.btnYes.TabIndex = 1
        Me.btnYes.Tag = "15013"
        Me.btnYes.Text = "连接"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.Location = New System.Drawing.Point(138, 10)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(74, 22)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Tag = "15014"
        Me.btnCancel.Text = "取消"
        '
        'lblServerIP
        '
        Me.lblServerIP.Location = New System.Drawing.Point(13, 9)
        Me.lblServerIP.Name = "lblServerIP"
        Me.lblServerIP.Size = New System.Drawing.Size(58, 18)
        Me.lblServerIP.Tag = "15010"
        Me.lblServerIP.Text = "IP地址："
        '
        'lblServerPort
        '
        Me.lblServerPort.Location = New System.Drawing.Point(24, 6)
        Me.lblServerPort.Name = "lblServerPort"
        Me.lblServerPort.Size = New System.Drawing.Size(47, 23)
        Me.lblServerPort.Tag = "15011"
        Me.lblServerPort.Text = "端口："
        '
        'txtHttpAdress
        '
        Me.txtHttpAdress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHttpAdress.Location = New System.Drawing.Point(77, 6)
        Me.txtHttpAdress.Name = "txtHttpAdress"
        Me.txtHttpAdress.Size = New System.Drawing.Size(158, 23)
        Me.txtHttpAdress.TabIndex = 5
        '
        'txtHttpPort
        '
        Me.txtHttpPort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHttpPort.Location = New System.Drawing.Point(77, 6)
        Me.txtHttpPort.Name = "txtHttpPort"
        Me.txtHttpPort.Size = New System.Drawing.Size(158, 23)
        Me.txtHttpPort.TabIndex = 6
        Me.txtHttpPort.Text = "8089"
        '
        'InputPanel1
        '
        '
        'ProgressBar
        '
        Me.ProgressBar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ProgressBar.Location = New System.Drawing.Point(12, 11)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(208, 20)
        Me.ProgressBar.Visible = False
        '
        'pnlRegisterIP
        '
        Me.pnlRegisterIP.AutoScroll = True
        Me.pnlRegisterIP.Controls.Add(Me.chkRegisterIP)
        Me.pnlRegisterIP.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRegisterIP.Location = New System.Drawing.Point(0, 126)
        Me.pnlRegisterIP.Name = "pnlRegisterIP"
        Me.pnlRegisterIP.Size = New System.Drawing.Size(238, 27)
        '
        'chkRegisterIP
        '
        Me.chkRegisterIP.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkRegisterIP.Location = New System.Drawing.Point(38, 3)
        Me.chkRegisterIP.Name = "chkRegisterIP"
        Me.chkRegisterIP.Size = New System.Drawing.Size(175, 21)
        Me.chkRegisterIP.TabIndex = 9
        Me.chkRegisterIP.Tag = "15012"
        Me.chkRegisterIP.Text = "记录本次固定IP和端口"
        '
        'pnlPort
        '
        Me.pnlPort.Controls.Add(Me.txtHttpPort)
        Me.pnlPort.Controls.Add(Me.lblServerPort)
        Me.pnlPort.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPort.Location = New System.Drawing.Point(0, 90)
        Me.pnlPort.Name = "pnlPort"
        Me.pnlPort.Size = New System.Drawing.Size(238, 36)
        '
        'pnlServerIP
        '
        Me.pnlServerIP.Controls.Add(Me.txtHttpAdress)
        Me.pnlServerIP.Controls.Add(Me.lblServerIP)
        Me.pnlServerIP.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlServerIP.Location = New System.Drawing.Point(0, 51)
        Me.pnlServerIP.Name = "pnlServerIP"
        Me.pnlServerIP.Size = New System.Drawing.Size(238, 39)
        '
        'pnlConnect
        '
        Me.pnlConnect.Controls.Add(Me.rdbDynamic)
        Me.pnlConnect.Controls.Add(Me.rdbStatic)
        Me.pnlConnect.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlConnect.Location = New System.Drawing.Point(0, 0)
        Me.pnlConnect.Name = "pnlConnect"
        Me.pnlConnect.Size = New System.Drawing.Size(238, 51)
        '
        'rdbDynamic
        '
        Me.rdbDynamic.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.rdbDynamic.Location = New System.Drawing.Point(122, 25)
        Me.rdbDynamic.Name = "rdbDynamic"
        Me.rdbDynamic.Size = New System.Drawing.Size(100, 20)
        Me.rdbDynamic.TabIndex = 19
        Me.rdbDynamic.TabStop = False
        Me.rdbDynamic.Tag = "15009"
        Me.rdbDynamic.Text = "动态IP方式"
        '
        'rdbStatic
        '
        Me.rdbStatic.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.rdbStatic.Checked = True
        Me.rdbStatic.Location = New System.Drawing.Point(16, 24)
        Me.rdbStatic.Name = "rdbStatic"
        Me.rdbStatic.Size = New System.Drawing.Size(100, 20)
        Me.rdbStatic.TabIndex = 20
        Me.rdbStatic.Tag = "15008"
        Me.rdbStatic.Text = "固定IP方式"
        '
        'pnlSure
        '
        Me.pnlSure.Controls.Add(Me.btnCancel)
        Me.pnlSure.Controls.Add(Me.btnYes)
        Me.pnlSure.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSure.Location = New System.Drawing.Point(0, 153)
        Me.pnlSure.Name = "pnlSure"
        Me.pnlSure.Size = New System.Drawing.Size(238, 41)
        '
        'pnlProgressBar
        '
        Me.pnlProgressBar.Controls.Add(Me.ProgressBar)
        Me.pnlProgressBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlProgressBar.Location = New System.Drawing.Point(0, 194)
        Me.pnlProgressBar.Name = "pnlProgressBar"
        Me.pnlProgressBar.Size = New System.Drawing.Size(238, 43)
        '
        'pnlfrm
        '
        Me.pnlfrm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlfrm.AutoScroll = True
        Me.pnlfrm.Controls.Add(Me.pnlProgressBar)
        Me.pnlfrm.Controls.Add(Me.pnlSure)
        Me.pnlfrm.Controls.Add(Me.pnlRegisterIP)
        Me.pnlfrm.Controls.Add(Me.pnlPort)
        Me.pnlfrm.Controls.Add(Me.pnlServerIP)
        Me.pnlfrm.Controls.Add(Me.pnlConnect)
        Me.pnlfrm.Location = New System.Drawing.Point(0, 0)
        Me.pnlfrm.Name = "pnlfrm"
        Me.pnlfrm.Size = New System.Drawing.Size(238, 295)
        '
        'SetServerIP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlfrm)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SetServerIP"
        Me.Tag = "15015"
        Me.Text = "设置连接参数"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlRegisterIP.ResumeLayout(False)
        Me.pnlPort.ResumeLayout(False)
        Me.pnlServerIP.ResumeLayout(False)
        Me.pnlConnect.ResumeLayout(False)
        Me.pnlSure.ResumeLayout(False)
        Me.pnlProgressBar.ResumeLayout(False)
        Me.pnlfrm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnYes As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblServerIP As System.Windows.Forms.Label
    Friend WithEvents lblServerPort As System.Windows.Forms.Label
    Friend WithEvents txtHttpAdress As System.Windows.Forms.TextBox
    Friend WithEvents txtHttpPort As System.Windows.Forms.TextBox
    Friend WithEvents pnlRegisterIP As System.Windows.Forms.Panel
    Friend WithEvents pnlPort As System.Windows.Forms.Panel
    Friend WithEvents pnlServerIP As System.Windows.Forms.Panel
    Friend WithEvents chkRegisterIP As System.Windows.Forms.CheckBox
    Friend WithEvents pnlConnect As System.Windows.Forms.Panel
    Friend WithEvents rdbDynamic As System.Windows.Forms.RadioButton
    Friend WithEvents rdbStatic As System.Windows.Forms.RadioButton
    Friend WithEvents pnlSure As System.Windows.Forms.Panel
    Friend WithEvents pnlProgressBar As System.Windows.Forms.Panel
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
End Class
