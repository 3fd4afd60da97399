' Login form for a Windows CE device that checks an operator code and password against TUser rows
' with JNoUse=0, either in the local database when offline or through ClientData when online. On a
' match it sets bPass and the shared iInputID, iUserGroup and bChangePrice values. When online and
' the user agrees, it then refreshes local data in order: it resets the local database password,
' streams the basic data file from the server, merges tables when iDay is not negative, and runs
' the POS database upgrade. oLoginSoftWare must be assigned before OK is pressed, because the
' password is transformed through it.
Imports System.Reflection
Imports System
Imports System.IO
Imports Microsoft.WindowsCE.Forms
Imports TORBEZO.SystemLoic
Imports TORBEZO.SystemPara
Imports TORBEZO.ClientData
Imports TORBEZO.AccessOperateBasic
Imports TORBEZO.AccessOperateBill
Imports TORBEZO.MsgShow


Public Class UserLoginForm
    Inherits BaseForm

#Region "定义变量"
    Public oLoginSoftWare As LoginSoftWare
    ''' <summary>
    ''' Becomes True only after a matching TUser row is found. Cancel and failed checks leave it
    ''' False, so it can be read after the form closes.
    ''' </summary>
    Public bPass As Boolean = False
    Private oDS As New DataSet
    Private oAccessOperateBill As AccessOperateBill = AccessOperateBill.Instance
    Private oAccessOperateBasic As AccessOperateBasic = AccessOperateBasic.Instance
    Private oClientData As ClientData = ClientData.Instance

#End Region

#Region " Windows 窗体设计器生成的代码 "
    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
    End Sub

#End Region
#Region "取消登录"
    Private Sub btnCannel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCannel.Click
        Me.bPass = False
        Me.Close()
    End Sub

#End Region
#Region "检查用户名和密码"
    Private Sub btnSure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSure.Click
        Dim strUserID As String = Me.txtJUserID.Text.Trim
        ' The query compares JPassword with this transformed value, not with the typed text.
        Dim strPassword As String = oLoginSoftWare.PSetPassNumber(Me.txtJPassword.Text.Trim)
        If Me.txtJUserID.Text.Trim = "" Then
            PShow(55022) '"请输入操作员代码"
            Exit Sub
        End If
        If SystemPara.bOnline = False Then
            ' Single quotes are doubled so an apostrophe in the input stays inside the SQL
            ' literal.
            oDS = oAccessOperateBasic.PSelectData("TUser", "JID,JUserCode,JPassword,JUserGroupID,JPDAChangePrice", " where JNoUse=0 and JUserCode ='" & Replace(strUserID, "'", "''") & "' and JPassword ='" & Replace(strPassword, "'", "''") & "'")
        Else
            oDS = oClientData.PSelectData("TUser", "JID,JUserCode,JPassword,JUserGroupID,JPDAChangePrice", " where JNoUse=0 and JUserCode ='" & Replace(strUserID, "'", "''") & "' and JPassword ='" & Replace(strPassword, "'", "''") & "'")
        End If
        ' Only the first matching row is used.
        If Not oDS Is Nothing AndAlso oDS.Tables.Count > 0 AndAlso oDS.Tables(0).Rows.Count > 0 Then
            bPass = True
            iInputID = CInt(oDS.Tables(0).Rows(0).Item("JID"))
            iUserGroup = CInt(oDS.Tables(0).Rows(0).Item("JUserGroupID"))
            bChangePrice = CBool(oDS.Tables(0).Rows(0).Item("JPDAChangePrice"))
            If SystemPara.bOnline Then
                ' The form closes whether or not the download is accepted or succeeds.
                If MsgShow.PShowAsk(55024) Then
                    PDownLoadData()
                End If
            End If
            Me.Close()
        Else
            bPass = False
            PShow(55023) '"操作员编号或密码不正确,请重新输入"
        End If
    End Sub

#End Region

#Region "窗体调入时的动作"

    Private Sub UserLoginForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtJUserID.Focus()
        InputPanel1.Enabled = True
        If SystemPara.bOnline = False Then
        Else
            ' When online, the application exits if PCheckUserCount reports no free user slot.
            If Not oClientData.PCheckUserCount() Then
                '可用用户数已满
                PShow(55025) '"可用用户数已满,不能联机登录"
                Application.Exit()
            End If
            Me.InputPanel1.Enabled = False
            ' Called directly because setting Enabled raises EnabledChanged only when the value
            ' changes. This makes sure pnlContent is resized even if the panel was already
            ' disabled.
            InputPanel1_EnabledChanged(Nothing, Nothing)
        End If
    End Sub
    '上下传
    Private Sub PDownLoadData()
        ' If fetching the data file fails, the update and upgrade steps are skipped. Any exception
        ' is shown in a message box, and the temporary files below are deleted in every case.
        Try
            '更新本地数据库密码
            oAccessOperateBill.PSetPwdForPOSDB()
            '获取基本档案
            If Not PGetBasicData() Then Exit Try
            '更新数据文件
            If SystemPara.iDay >= 0 Then
                PUpdateData()
            End If
            '本地数据库升级
            PPosUpGrade()
        Catch ex As Exception
            MsgBox(ex.ToString, , "警告")
        End Try
        If File.Exists(SystemPara.sDBPath & "\PBasicDataC.sdf") Then
            File.Delete(SystemPara.sDBPath & "\PBasicDataC.sdf")
        End If
        If File.Exists(SystemPara.sDBPath & "\PBasicDataD.sdf") Then
            File.Delete(SystemPara.sDBPath & "\PBasicDataD.sdf")
        End If
    End Sub

    '分批获取二进制(压缩)基本档案,保存到程序所在路径
    Function PGetBasicData() As Boolean
        Dim bResult As Boolean
        Dim tFileStr As FileStream = Nothing
        Try
            Dim i As Long
            ' The folder of the running assembly, taken from its CodeBase URI.
            Dim sPath As String = Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase).LocalPath)
            Dim tName As String = String.Empty
            If SystemPara.iDay >= 0 Then
                tName = "\PBasicDataD.sdf"
            Else
                tName = "\PBasicData.sdf"
            End If
            ' FileMode.Create truncates any earlier copy of the file.
            tFileStr = New FileStream(sPath & tName, FileMode.Create)
            Dim lngSum As Long = oClientData.PGetBasicDataFileLength
            Dim bySize As Long = 1024 * 200

            ' Requests 200 KB chunks until the offset passes the total length. For example, with
            ' lngSum = 450000, offsets 0, 204800 and 409600 are fetched (i = 0, 1, 2). When lngSum
            ' is an exact multiple of bySize, or is 0, one more request starts at the end offset.
            While lngSum >= i * bySize
                Dim bbyte() As Byte = oClientData.PGetBasicDataFileByte(i * bySize, bySize)
                i += 1
                tFileStr.Write(bbyte, 0, bbyte.Length)
                bbyte = Nothing
            End While
            tFileStr.Close()
            bResult = True
        Catch ex As Exception
            bResult = False
            SystemLoic.PWriteErrorString(ex.ToString)
        Finally
            If tFileStr IsNot Nothing Then tFileStr.Close()
        End Try
        ' After a failure the user is asked to retry, and each retry is a recursive call with no
        ' limit.
        If Not bResult Then
            If MsgShow.PShowAsk(55026) Then
                bResult = PGetBasicData()
            End If
        End If
        Return bResult
    End Function

    '解压数据,写入本地SDF文件
    Private Function PDecompression(ByVal bbyte() As Byte) As Boolean
        Dim tresult As Boolean = False
        '解压
        Dim sPath As String = Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase).LocalPath)
        Dim tName As String = String.Empty
        If SystemPara.iDay >= 0 Then
            tName = "\PBasicDataD.sdf"
        Else
            tName = "\PBasicData.sdf"
        End If
        ' Builds the target file from the bytes in bbyte. The bytes are first written to
        ' PBasicDataC.sdf, then reopened and copied through a zlib ZOutputStream that wraps the
        ' target file.
        Dim tFileStr As New FileStream(sPath & tName, FileMode.Create)
        Dim tResultStr As New zlib.ZOutputStream(tFileStr)

        '写源文件
        Dim tCompFileStr As New FileStream(sPath & "\PBasicDataC.sdf", FileMode.Create)
        Try
            Dim bw As New BinaryWriter(tCompFileStr)
            bw.Write(bbyte)
            bw.Close()
            tCompFileStr.Close()
            tCompFileStr = New FileStream(sPath & "\PBasicDataC.sdf", FileMode.Open)
            PCopyStream(tCompFileStr, tResultStr)
            tresult = True
        Catch ex As Exception
            ' The Finally block closes all three streams before the exception leaves this method.
            Throw ex
        Finally
            ' tResultStr is closed before tFileStr so that its buffered output reaches the file.
            tResultStr.Close()
            tFileStr.Close()
            tCompFileStr.Close()
        End Try
        Return tresult
    End Function
    ''' <summary>
    ''' Copies in 4000-byte blocks until Read returns 0, then flushes the output. Neither stream is
    ''' closed here.
    ''' </summary>
    Private Shared Sub PCopyStream(ByRef input As Stream, ByRef output As Stream)
        Const bufferSize As Integer = 4000
        Dim buffer() As Byte = New Byte(bufferSize - 1) {}
        Dim bytesRead As Integer = input.Read(buffer, 0, bufferSize)
        Do While (bytesRead > 0)
            output.Write(buffer, 0, bytesRead)
            bytesRead = input.Read(buffer, 0, bufferSize)
        Loop
        output.Flush()
    End Sub

    Private Sub PPosUpGrade()
        Dim tPosUpGrade As New PosUpGrade
        tPosUpGrade.PUpdatePOSDB()
    End Sub
    Private Function PUpdateData() As Boolean
        Try
            ' Runs only when both the full file and the day file exist; otherwise it returns False
            ' and changes nothing.
            If File.Exists(ClientData.PGetPath() & "\PBasicData.sdf") AndAlso File.Exists(ClientData.PGetPath() & "\PBasicDataD.sdf") Then
                Dim tStrList As String() = {"TGoods", "VMemberCard", "TSupClient", "TEmployee", "TBasicSort", "TPosBillHist", "TUser", "TPosPara", "TDepartment", "TStock", "TMobilePOSFunction", "TSystemPara"}
                Dim tDalDownLoad As New AccessDownLoadBasic
                For Each Item As String In tStrList
                    Dim ts As DataSet = tDalDownLoad.PSelectData(Item, " * ", "")
                    ' A failed read stops the whole merge, and tables processed earlier stay
                    ' replaced.
                    If ts Is Nothing OrElse ts.Tables.Count = 0 Then
                        MsgBox(Item & "表读取失败", MsgBoxStyle.OkOnly, "提示")
                        Exit Function
                    End If

                    ' Starting with "0" keeps the IN list from ever being empty.
                    Dim sJIDList As String = "0"
                    For Each dr As DataRow In ts.Tables(0).Rows
                        sJIDList = sJIDList & "," & dr("JID")
                        If ts.Tables(0).Rows.IndexOf(dr) <> 0 AndAlso ts.Tables(0).Rows.IndexOf(dr) Mod 800 = 0 Then
                            oAccessOperateBasic.PDeleteDataRS(Item, "*", " where JID in (" & sJIDList & ")")
                            sJIDList = "0"
                        End If
                    Next
                    oAccessOperateBasic.PDeleteDataRS(Item, "*", " where JID in (" & sJIDList & ")")
                    ' Deleting by JID first and then inserting the whole table replaces existing
                    ' rows instead of duplicating them.
                    oAccessOperateBasic.PInsertDataRS(ts)
                Next
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function


#End Region

    ''' <summary>
    ''' Shows the software keyboard whenever either text box gets focus.
    ''' </summary>
    Private Sub PInputPanelTrue(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtJPassword.GotFocus, txtJUserID.GotFocus
        Me.InputPanel1.Enabled = True
    End Sub

    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles InputPanel1.EnabledChanged
        ' On PocketPC and Smartphone, the content panel shrinks to the visible desktop height
        ' while the keyboard is shown and returns to the full client height when it is hidden. On
        ' WindowsCE nothing is changed.
        Dim sPlatform As String = PlatformDetector.GetPlatform.ToString
        If sPlatform = "PocketPC" OrElse sPlatform = "Smartphone" Then
            If InputPanel1.Enabled Then
                pnlContent.Height = Me.InputPanel1.VisibleDesktop.Height
            Else
                pnlContent.Height = Me.ClientSize.Height
            End If
        ElseIf sPlatform = "WindowsCE" Then

        End If
    End Sub
End Class
