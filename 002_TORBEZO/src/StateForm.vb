''' <summary>
''' Small status window that shows what the program is doing during start-up.
''' </summary>
Public Class StateForm
    Inherits Form
    Private lblState As New Label

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ControlBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(220, 60)
        lblState.Dock = DockStyle.Fill
        lblState.TextAlign = ContentAlignment.MiddleCenter
        Me.Controls.Add(lblState)
    End Sub

    Public Overloads Sub Show(ByVal sText As String)
        lblState.Text = sText
        Me.Show()
        Me.Refresh()
    End Sub
End Class
