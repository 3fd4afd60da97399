<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MemoForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MemoForm))
        Me.lblJMemo = New System.Windows.Forms.Label
        Me.txtJMemo = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.pnlHead = New System.Windows.Forms.Panel
        Me.pnlfrm = New System.Windows.Forms.Panel
        Me.pnlHead.SuspendLayout()
        Me.pnlfrm.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblJMemo
        '
        resources.ApplyResources(Me.lblJMemo, "lblJMemo")
        Me.lblJMemo.Name = "lblJMemo"
        '
        'txtJMemo
        '
        resources.ApplyResources(Me.txtJMemo, "txtJMemo")
        Me.txtJMemo.Name = "txtJMemo"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        '
        'pnlHead
        '
        Me.pnlHead.Controls.Add(Me.btnOK)
        Me.pnlHead.Controls.Add(Me.lblJMemo)
        resources.ApplyResources(Me.pnlHead, "pnlHead")
        Me.pnlHead.Name = "pnlHead"
        '
        'pnlfrm
        '
        resources.ApplyResources(Me.pnlfrm, "pnlfrm")
        Me.pnlfrm.Controls.Add(Me.txtJMemo)
        Me.pnlfrm.Controls.Add(Me.pnlHead)
        Me.pnlfrm.Name = "pnlfrm"
        '
        'MemoForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.pnlfrm)
        Me.Name = "MemoForm"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlHead.ResumeLayout(False)
        Me.pnlfrm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblJMemo As System.Windows.Forms.Label
    Friend WithEvents txtJMemo As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents pnlHead As System.Windows.Forms.Panel
    Friend WithEvents pnlfrm As System.Windows.Forms.Panel
End Class
