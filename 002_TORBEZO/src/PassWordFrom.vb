Public Class PassWordFrom
    Public bPass As Boolean = False
    Private objClientData As ClientData = ClientData.Instance()
    Public Sub New()
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim sJUserCode As String = Trim(Me.txtJUserCode.Text)
        Dim sPass As String = Trim(Me.txtJPassWord.Text)
        If Len(sJUserCode) = 0 Then
            bPass = False
            Me.Close()
            Exit Sub
        End If
        sPass = PSetPassNumber(sPass)
        Dim oData As Object = If(SystemPara.bOnline, objClientData, AccessOperateBasic.Instance())
        Dim ds As DataSet = oData.PSelectData("TUser", "JID", " where JPDAChangePrice=1 and JUserCode='" & Replace(sJUserCode, "'", "''") & "' and  JPassWord='" & Replace(sPass, "'", "''") & "'")
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                bPass = True
                Me.Close()
                Exit Sub
            End If
        End If
        MessageBox.Show("输入错误！", "提示")
    End Sub

    Private Function PSetPassNumber(ByVal strCode As String) As String
        Dim iStr As Integer = 0
        Dim iStart As Byte = 0
        Dim strreturn As String
        Dim iEnd As Byte = 0
        strreturn = ""
        iEnd = Len(strCode)
        For iStart = 1 To iEnd
            iStr = Asc(Mid(strCode, iStart, 1))
            ' A character outside the rule's codes 0-167 (e.g. é, or a Chinese one on the device) is
            ' kept as typed, so it never matches a stored password, which the rule makes of codes 0-127.
            If iStr < 0 Or iStr > 167 Then strreturn = strreturn & Mid(strCode, iStart, 1) : Continue For
            iStr = PGetIntFromInt(iStr, 3)
            strreturn = strreturn & Chr(iStr)
        Next
        Return strreturn
    End Function

    Private Function PGetIntFromInt(ByVal iRand As Integer, ByVal iCase As Integer) As Integer 'iCase:1:23 2:17
        Select Case iCase
            Case 1
                PGetIntFromInt = iRand * 23 + 17
            Case 2
                PGetIntFromInt = iRand * 17 + 47
            Case 3
                If iRand < 40 Then
                    PGetIntFromInt = iRand
                Else
                    PGetIntFromInt = 167 - iRand
                End If
        End Select
    End Function

    Private Sub PInputPanelTrue(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtJUserCode.GotFocus, txtJPassWord.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        Select Case PlatformDetector.GetPlatform().ToString
            Case "PocketPC", "Smartphone"
                If InputPanel1.Enabled = True Then
                    Me.pnlfrm.Height = InputPanel1.VisibleDesktop.Height
                Else
                    Me.pnlfrm.Height = Me.ClientSize.Height
                End If
            Case "WindowsCE"

        End Select
    End Sub

End Class
