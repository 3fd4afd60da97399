''' <summary>
''' A setup form that collects an account number, a machine number and a user code, and stores them
''' in SystemPara. It then writes station and POS parameters through ClientData and closes. Cancel
''' exits the application instead. Focusing any input enables the soft input panel, and on PocketPC
''' or Smartphone the content panel shrinks to the visible area.
''' </summary>
Public Class SetMachine

    ''' <summary>
    ''' Read by the caller after the form closes; it stays False if validation fails or a write
    ''' throws.
    ''' </summary>
    Public bWrited As Boolean = False

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If Len(txtAccount.Text.Trim) > 0 AndAlso Len(txtMachine.Text.Trim) > 0 AndAlso Len(txtJUserCode.Text.Trim) > 0 Then
            Try
                SystemPara.sUserCode = txtJUserCode.Text.Trim
                ' CInt throws on text such as "12a", which skips the writes and leaves bWrited
                ' False.
                SystemPara.iAccount = CInt(txtAccount.Text.Trim)
                SystemPara.iMachineID = CInt(txtMachine.Text.Trim)
                SystemPara.iDay = -1
                ClientData.PWriteAStationPara()
                ClientData.PWritePosPara()
                bWrited = True

            Catch ex As Exception

            Finally
                ' Closes the form whether the writes succeeded or not.
                Me.Close()
            End Try
        Else
            ' Shown when any of the three fields is blank; the form stays open.
            MsgShow.PShow(55021)
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Application.Exit()
        SystemPara.iMachineID = 0
        SystemPara.iAccount = 0

    End Sub

    Private Sub PInputPanelTrue(ByVal sender As Object, ByVal e As EventArgs) Handles txtAccount.GotFocus, txtMachine.GotFocus, txtJUserCode.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub InputPanel1_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        Dim sPlatformName As String = PlatformDetector.GetPlatform().ToString
        If sPlatformName = "PocketPC" OrElse sPlatformName = "Smartphone" Then
            If InputPanel1.Enabled Then
                pnlContent.Height = InputPanel1.VisibleDesktop.Height
            Else
                pnlContent.Height = Me.ClientSize.Height
            End If
        ElseIf sPlatformName = "WindowsCE" Then

        End If
    End Sub

    Private Sub SetMachine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.InputPanel1.Enabled = False
        ' Sizes pnlContent for the hidden panel when the form first loads.
        Me.InputPanel1_EnabledChanged(Nothing, Nothing)
    End Sub

End Class
