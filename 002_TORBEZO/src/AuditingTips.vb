''' <summary>
''' Shows the user's unread messages (sInfo) in a read-only text box.
''' </summary>
Public Class AuditingTips
    Inherits Form
    ''' <summary>
    ''' Callers must set sInfo before the form loads, because the Load handler copies it into the
    ''' text box only once.
    ''' </summary>
    Public sInfo As String
    Private txtInfo As New TextBox
    Private WithEvents btnOK As New Button

    Public Sub New()
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(240, 240)
        Me.Text = GetLanguage.PGetLanguageString(15007)
        txtInfo.Multiline = True
        txtInfo.ReadOnly = True
        txtInfo.ScrollBars = ScrollBars.Vertical
        txtInfo.Dock = DockStyle.Fill
        btnOK.Text = "OK"
        btnOK.Dock = DockStyle.Bottom
        ' The filled text box is added before the bottom-docked button, so the button keeps its
        ' strip and the box fills only the space left.
        Me.Controls.Add(txtInfo)
        Me.Controls.Add(btnOK)
    End Sub

    Private Sub AuditingTips_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        txtInfo.Text = sInfo
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
