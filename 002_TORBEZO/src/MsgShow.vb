''' <summary>
''' Shows modal message boxes whose text is looked up by numeric ID through
''' GetLanguage.PGetLanguageString, always captioned with the string for ID 15007. One overload
''' formats an argument into the text, and PShowAsk turns a Yes/No choice into a Boolean.
''' </summary>
Public Class MsgShow
    '运行对话框
    Public Shared Sub PShow(ByVal iMsgID As Integer)
        Dim sTips As String = GetLanguage.PGetLanguageString(iMsgID)
        Dim sCaption As String = GetLanguage.PGetLanguageString(15007)
        MessageBox.Show(sTips, sCaption, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
    End Sub
    '运行对话框
    Public Shared Sub PShow(ByVal iMsgID As Integer, ByVal sArg As String)
        ' The looked-up string is a format template, and sArg fills its {0} placeholder.
        Dim sTips As String = String.Format(GetLanguage.PGetLanguageString(iMsgID), sArg)
        Dim sCaption As String = GetLanguage.PGetLanguageString(15007)
        MessageBox.Show(sTips, sCaption, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
    End Sub
    '运行对话框
    Public Shared Function PShowAsk(ByVal iMsgID As Integer) As Boolean
        Dim sTips As String = GetLanguage.PGetLanguageString(iMsgID)
        Dim sCaption As String = GetLanguage.PGetLanguageString(15007)
        Dim iReturn As Integer = MessageBox.Show(sTips, sCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        ' Yes gives True; No gives False.
        If iReturn = DialogResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
