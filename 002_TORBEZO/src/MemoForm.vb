' Lets the caller edit a memo string in a dialog: the caller sets Memo, Load copies it into the
' text box, and OK writes the text back and closes the form. Focusing the text box turns on the
' soft input panel, which resizes pnlfrm on PocketPC and Smartphone.
Imports Microsoft.WindowsCE.Forms

Public Class MemoForm
    Private sMemo As String

    Public Property Memo() As String
        Get
            Return sMemo
        End Get
        Set(ByVal value As String)
            sMemo = value
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Only OK stores the edited text; closing the form any other way leaves Memo at its
        ' previous value.
        sMemo = txtJMemo.Text
        Me.Close()
    End Sub

    Private Sub MemoForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtJMemo.Text = sMemo
    End Sub

    Private Sub PInputPanelTrue(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtJMemo.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        Select Case PlatformDetector.GetPlatform.ToString()
            Case "PocketPC", "Smartphone"
                If InputPanel1.Enabled Then
                    ' VisibleDesktop is the screen area left uncovered by the input panel, so the
                    ' panel stays above the keyboard.
                    pnlfrm.Height = InputPanel1.VisibleDesktop.Height
                Else
                    pnlfrm.Height = Me.ClientSize.Height
                End If
            ' On WindowsCE the panel keeps its current height whether the input panel is on or
            ' off.
            Case "WindowsCE"
        End Select
    End Sub

End Class
