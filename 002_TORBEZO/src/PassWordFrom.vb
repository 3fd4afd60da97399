''' <summary>
''' Checks a user code and password against the TUser table and reports the outcome through bPass,
''' which the caller reads after the form closes. The query goes to the ClientData singleton when
''' SystemPara.bOnline is set, otherwise to AccessOperateBasic. Focusing either text box enables the
''' input panel, whose change handler resizes pnlfrm.
''' </summary>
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
        ' An empty user code closes the form with bPass False and no query.
        If Len(sJUserCode) = 0 Then
            bPass = False
            Me.Close()
            Exit Sub
        End If
        ' The entered password is transformed the same way as stored values before comparing.
        sPass = New LoginSoftWare().PSetPassNumber(sPass)
        Dim oData As Object = If(SystemPara.bOnline, objClientData, AccessOperateBasic.Instance())
        ' Quotes are doubled to keep values inside the SQL literals, and only users with
        ' JPDAChangePrice=1 match.
        Dim ds As DataSet = oData.PSelectData("TUser", "JID", " where JPDAChangePrice=1 and JUserCode='" & Replace(sJUserCode, "'", "''") & "' and  JPassWord='" & Replace(sPass, "'", "''") & "'")
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                bPass = True
                Me.Close()
                Exit Sub
            End If
        End If
        ' The form stays open so the user can retry.
        MessageBox.Show("输入错误！", "提示")
    End Sub

    Private Sub PInputPanelTrue(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtJUserCode.GotFocus, txtJPassWord.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        Select Case PlatformDetector.GetPlatform().ToString
            Case "PocketPC", "Smartphone"
                If InputPanel1.Enabled = True Then
                    ' Fits pnlfrm above the soft keyboard, restoring full client height when
                    ' disabled.
                    Me.pnlfrm.Height = InputPanel1.VisibleDesktop.Height
                Else
                    Me.pnlfrm.Height = Me.ClientSize.Height
                End If
            Case "WindowsCE"

        End Select
    End Sub

End Class
