' On load, hands this form to GetLanguage.PConvertControlText for its control text.
Option Strict On
Option Explicit On

Public Class BaseForm

    Private Sub BaseForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetLanguage.PConvertControlText(Me)
    End Sub
End Class
