''' <summary>
''' Lets the user pick a fixed or a dynamic server address, tests it with a one-row database query,
''' and on success saves the station parameters and closes; otherwise the form stays open for
''' another try. The radio buttons store the mode in SystemPara.iConnectIP, and PWriteHTTPAdress
''' branches on it. Control runs btnYes to PWriteHTTPAdress to POpenCon to PTestCon, which all share
''' SystemPara.sIP and sHttpPort, the progress bar and bOK. bOK is public, so a caller can read the
''' outcome after the form closes.
''' </summary>
Public Class SetServerIP
    Inherits BaseForm
    Public bOK As Boolean = False
    ''' <summary>
    ''' Holds the test query result in PTestCon; the dynamic branch declares a local oDS of the same
    ''' name that hides this field.
    ''' </summary>
    Private oDS As New DataSet
    ''' <summary>
    ''' Kept equal to chkRegisterIP.Checked by its CheckedChanged handler.
    ''' </summary>
    Dim bRegisterIP As Boolean

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        PWriteHTTPAdress()
    End Sub
    Private Sub PWriteHTTPAdress() '判断输入是否合法
        Select Case SystemPara.iConnectIP
            Case 0  '固定IP方式
                ' In fixed mode both address and port are required, and text that is only spaces
                ' counts as empty.
                If txtHttpAdress.Text.Trim = "" OrElse txtHttpPort.Text.Trim = "" Then
                    MsgShow.PShow(55017)
                    Exit Sub
                End If

                ' SystemPara is set before POpenCon because PTestCon reads sIP and sHttpPort from
                ' it.
                SystemPara.sHttpPort = Trim(txtHttpPort.Text)
                SystemPara.sIP = Trim(txtHttpAdress.Text)
                If POpenCon() Then
                    ' The test uses the entered IP, but with the register box unchecked sIP is
                    ' cleared before PWriteAStationPara runs.
                    If bRegisterIP = False Then
                        SystemPara.sIP = ""
                    End If
                    '将新IP写入注册表
                    ClientData.PWriteAStationPara()
                    Close()
                    Exit Sub
                Else
                    MsgShow.PShow(55018)
                End If
            Case 1  '动态IP方式
                Try
                    Dim WSTSStartUp As New WebTSStartup.TSStartUp
                    WSTSStartUp.Url = "http://startup.example/TSStartUp.asmx"
                    ' A non-numeric user code or a null JServerIP throws here. The Catch logs it
                    ' and shows 55018.
                    Dim oDS As DataSet = WSTSStartUp.PChkClientID(CInt(SystemPara.sUserCode))
                    ' A missing or empty result shows the same message as a failed connection and
                    ' leaves the form open.
                    If oDS Is Nothing OrElse oDS.Tables.Count = 0 OrElse oDS.Tables(0).Rows.Count = 0 Then
                        MsgShow.PShow(55018)
                        Exit Sub
                    End If
                    ' Only the first row's JServerIP is used, while the port is whatever the port
                    ' text box currently holds.
                    SystemPara.sIP = CStr(oDS.Tables(0).Rows(0)("JServerIP"))
                    SystemPara.sHttpPort = txtHttpPort.Text.Trim
                    If POpenCon() Then '将新IP写入注册表
                        ClientData.PWriteAStationPara()
                        Close()
                    Else
                        MsgShow.PShow(55018)
                    End If
                Catch ex As Exception
                    SystemLoic.PWriteErrorString(ex.ToString)
                    MsgShow.PShow(55018)
                End Try
        End Select
    End Sub
    ''' <summary>
    ''' iDALPara is filled before the Try, so a non-numeric sUnitCode throws out of this function to
    ''' its caller.
    ''' </summary>
    Function PTestCon() As Boolean '测试连接是否成功,执行任何一个数据库访问操作都可以
        SystemPara.iDALPara(0) = SystemPara.iAccount
        SystemPara.iDALPara(1) = Convert.ToInt32(SystemPara.sUnitCode)
        SystemPara.iDALPara(2) = SystemPara.iMachineID
        Try
            Dim oClientData As ClientData = ClientData.Instance()
            oClientData.PChangeServerIP(SystemPara.sIP, SystemPara.sHttpPort)
            ' Any returned row from TSystemPara counts as a working connection.
            oDS = oClientData.PSelectData("TSystemPara", "top 1 * ", "")
            ' The bar is reset here, so the 20 added by POpenCon is lost: 0, then 60, then 80 on
            ' success.
            ProgressBar.Value = 0
            ProgressBar.Value += 60
            If Not oDS Is Nothing AndAlso oDS.Tables(0).Rows.Count > 0 Then
                ProgressBar.Value += 20
                bOK = True
            Else
                MsgShow.PShow(55019)
            End If
        Catch ex As Exception
            bOK = False
            MsgShow.PShow(55019)
            ' Shows the tried address and port plus the full exception text.
            MsgBox("详细信息 IP:" & SystemPara.sIP & ":" & SystemPara.sHttpPort & Environment.NewLine & ex.ToString)
        End Try
        Return bOK
    End Function
    ''' <summary>
    ''' Shows the progress bar only during the test, then hides it and zeroes it so the next attempt
    ''' starts from zero.
    ''' </summary>
    Private Function POpenCon() As Boolean
        ProgressBar.Visible = True
        ProgressBar.Value += 20
        bOK = PTestCon()
        ProgressBar.Visible = False
        ProgressBar.Value = 0
        Return bOK
    End Function
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        bOK = False
        Me.Close()
    End Sub

    Private Sub SetServerIP_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtHttpAdress.Focus()
        InputPanel1.Enabled = False
        ' The handler is called directly, so pnlfrm is sized to the full client area even when no
        ' EnabledChanged event fires.
        InputPanel1_EnabledChanged(Nothing, Nothing)
    End Sub

    Private Sub rdbStatic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbStatic.CheckedChanged
        If rdbStatic.Checked = True Then
            SystemPara.iConnectIP = 0
            txtHttpAdress.Enabled = True
            pnlPort.Enabled = True
            ' Setting Checked raises CheckedChanged, which keeps bRegisterIP in step with the
            ' box.
            chkRegisterIP.Checked = True
            chkRegisterIP.Enabled = True
        End If
    End Sub

    Private Sub rdbDynamic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbDynamic.CheckedChanged
        If rdbDynamic.Checked = True Then
            SystemPara.iConnectIP = 1
            txtHttpAdress.Enabled = False
            pnlPort.Enabled = False
            ' Dynamic mode unchecks and locks the box; the dynamic branch never reads bRegisterIP.
            chkRegisterIP.Checked = False
            chkRegisterIP.Enabled = False
        End If
    End Sub

    Private Sub chkRegisterIP_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRegisterIP.CheckedChanged
        If chkRegisterIP.Checked = True Then
            bRegisterIP = True
        Else
            bRegisterIP = False
        End If
    End Sub
    ''' <summary>
    ''' Focus on either text box shows the soft input panel, and EnabledChanged then resizes pnlfrm.
    ''' </summary>
    Private Sub PInputPanelTrue(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHttpPort.GotFocus, txtHttpAdress.GotFocus
        InputPanel1.Enabled = True
    End Sub
    Private Sub InputPanel1_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        ' On PocketPC and Smartphone, pnlfrm shrinks to the area above the input panel; on
        ' WindowsCE its height is left as it is.
        Select Case PlatformDetector.GetPlatform.ToString
            Case "PocketPC", "Smartphone"
                If InputPanel1.Enabled = True Then
                    pnlfrm.Height = InputPanel1.VisibleDesktop.Height
                Else
                    pnlfrm.Height = Me.ClientSize.Height
                End If
            Case "WindowsCE"
        End Select
    End Sub
End Class
