<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InventBill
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
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InventBill))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuBuild = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.txtJGoodsCode = New System.Windows.Forms.TextBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.flgGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.txtQty = New System.Windows.Forms.TextBox
        Me.lblQty = New System.Windows.Forms.Label
        Me.pnlAdd = New System.Windows.Forms.Panel
        Me.oSaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.btnDel = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.lblTips2 = New System.Windows.Forms.Label
        Me.pnlQty = New System.Windows.Forms.Panel
        Me.pnlFrm = New System.Windows.Forms.Panel
        Me.pnlGrid = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlAdd.SuspendLayout()
        Me.pnlQty.SuspendLayout()
        Me.pnlFrm.SuspendLayout()
        Me.pnlGrid.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.mnuBuild)
        Me.mainMenu1.MenuItems.Add(Me.mnuExit)
        '
        'mnuBuild
        '
        Me.mnuBuild.Text = "生成"
        '
        'mnuExit
        '
        Me.mnuExit.Text = "退出"
        '
        'txtJGoodsCode
        '
        Me.txtJGoodsCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtJGoodsCode.Location = New System.Drawing.Point(6, 4)
        Me.txtJGoodsCode.Name = "txtJGoodsCode"
        Me.txtJGoodsCode.Size = New System.Drawing.Size(575, 23)
        Me.txtJGoodsCode.TabIndex = 0
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnAdd.Location = New System.Drawing.Point(587, 5)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(46, 20)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "添加"
        '
        'flgGrid
        '
        Me.flgGrid.AllowEditing = True
        Me.flgGrid.AutoResize = True
        Me.flgGrid.AutoSearchDelay = 1
        Me.flgGrid.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.flgGrid.Clip = ""
        Me.flgGrid.ClipSeparators = vbTab & vbCr
        Me.flgGrid.Col = 1
        Me.flgGrid.ColSel = 1
        Me.flgGrid.ComboList = Nothing
        Me.flgGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flgGrid.EditMask = Nothing
        Me.flgGrid.ExtendLastCol = False
        Me.flgGrid.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.flgGrid.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.flgGrid.LeftCol = 1
        Me.flgGrid.Location = New System.Drawing.Point(0, 0)
        Me.flgGrid.Name = "flgGrid"
        Me.flgGrid.Redraw = True
        Me.flgGrid.Row = 1
        Me.flgGrid.RowSel = 1
        Me.flgGrid.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.flgGrid.ScrollTrack = True
        Me.flgGrid.ShowCursor = False
        Me.flgGrid.ShowSort = True
        Me.flgGrid.Size = New System.Drawing.Size(638, 100)
        Me.flgGrid.StyleInfo = resources.GetString("flgGrid.StyleInfo")
        Me.flgGrid.SupportInfo = "JQEtAfYAFAHKANcA9gC3AC0BiwAbAWsAqAAGAW8ApQAFAXsAVgCkAAABqwBsAO0AuQA="
        Me.flgGrid.TabIndex = 12
        Me.flgGrid.TopRow = 1
        '
        'txtQty
        '
        Me.txtQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQty.Location = New System.Drawing.Point(73, 2)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.Size = New System.Drawing.Size(457, 23)
        Me.txtQty.TabIndex = 2
        '
        'lblQty
        '
        Me.lblQty.Location = New System.Drawing.Point(3, 5)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(79, 16)
        Me.lblQty.Text = "默认数量："
        '
        'pnlAdd
        '
        Me.pnlAdd.Controls.Add(Me.txtJGoodsCode)
        Me.pnlAdd.Controls.Add(Me.btnAdd)
        Me.pnlAdd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAdd.Location = New System.Drawing.Point(0, 25)
        Me.pnlAdd.Name = "pnlAdd"
        Me.pnlAdd.Size = New System.Drawing.Size(638, 29)
        '
        'oSaveFileDialog
        '
        Me.oSaveFileDialog.Filter = "Text文件|*.txt"
        '
        'btnDel
        '
        Me.btnDel.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnDel.Location = New System.Drawing.Point(535, 3)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(46, 20)
        Me.btnDel.TabIndex = 15
        Me.btnDel.Text = "删行"
        '
        'btnClear
        '
        Me.btnClear.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnClear.Location = New System.Drawing.Point(587, 3)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(46, 20)
        Me.btnClear.TabIndex = 16
        Me.btnClear.Text = "清空"
        '
        'lblTips2
        '
        Me.lblTips2.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTips2.Location = New System.Drawing.Point(0, 182)
        Me.lblTips2.Name = "lblTips2"
        Me.lblTips2.Size = New System.Drawing.Size(638, 51)
        Me.lblTips2.Text = "生成文件后,请将此文件拷贝到客户机电脑上,然后在对应单据的工具栏""导入--盘点机导入""中导入数据" & _
            "."
        '
        'pnlQty
        '
        Me.pnlQty.Controls.Add(Me.txtQty)
        Me.pnlQty.Controls.Add(Me.btnClear)
        Me.pnlQty.Controls.Add(Me.lblQty)
        Me.pnlQty.Controls.Add(Me.btnDel)
        Me.pnlQty.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlQty.Location = New System.Drawing.Point(0, 54)
        Me.pnlQty.Name = "pnlQty"
        Me.pnlQty.Size = New System.Drawing.Size(638, 28)
        '
        'pnlFrm
        '
        Me.pnlFrm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlFrm.AutoScroll = True
        Me.pnlFrm.Controls.Add(Me.lblTips2)
        Me.pnlFrm.Controls.Add(Me.pnlGrid)
        Me.pnlFrm.Controls.Add(Me.pnlQty)
        Me.pnlFrm.Controls.Add(Me.pnlAdd)
        Me.pnlFrm.Controls.Add(Me.Panel1)
        Me.pnlFrm.Location = New System.Drawing.Point(0, 0)
        Me.pnlFrm.Name = "pnlFrm"
        Me.pnlFrm.Size = New System.Drawing.Size(638, 295)
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.flgGrid)
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlGrid.Location = New System.Drawing.Point(0, 82)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(638, 100)
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(638, 25)
        '
        'InventBill
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(638, 295)
        Me.Controls.Add(Me.pnlFrm)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mainMenu1
        Me.Name = "InventBill"
        Me.Text = "数据采集"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlAdd.ResumeLayout(False)
        Me.pnlQty.ResumeLayout(False)
        Me.pnlFrm.ResumeLayout(False)
        Me.pnlGrid.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtJGoodsCode As System.Windows.Forms.TextBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents flgGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents txtQty As System.Windows.Forms.TextBox
    Friend WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents pnlAdd As System.Windows.Forms.Panel
    Friend WithEvents mnuBuild As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents oSaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents lblTips2 As System.Windows.Forms.Label
    Friend WithEvents pnlQty As System.Windows.Forms.Panel
    Friend WithEvents pnlFrm As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
End Class
