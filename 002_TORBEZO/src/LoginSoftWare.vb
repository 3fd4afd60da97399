Imports System.Data
Imports System.Data.SqlServerCe
Imports Microsoft.Win32

Public Class LoginSoftWare


#Region "设置服务器 IP"
    Public Sub PGetServerIP()
        ' CInt throws if sUserCode is empty or not numeric, and nothing here catches it. This one
        ' user code forces bNetTry on.
        If CInt(SystemPara.sUserCode) = 1000012965 Then
            SystemPara.bNetTry = True
        End If

        ' When bNetTry is set, server and port are fixed to the public host on port 80. Otherwise
        ' sIP is left as it was.
        If SystemPara.bNetTry Then
            SystemPara.sIP = "www.posserver.example"
            SystemPara.sHttpPort = "80"
        End If

    End Sub
#End Region

#Region "读物理ID/IP信息"
    ''' <summary>
    ''' Loads station and POS parameters, looks up the server IP through the web service when it is
    ''' missing, and opens the SetMachine dialog when anything is missing or a read fails.
    ''' </summary>
    Public Sub PReadConData()
        Dim bHasData As Boolean = True

        Try
            bHasData = ClientData.PReadAStationPara()
            ' Uses And rather than AndAlso, so both reads always run. bHasData stays True only
            ' when both return True.
            bHasData = ClientData.PReadPosPara() And bHasData

            Try
                If Not SystemPara.sUserCode Is Nothing AndAlso SystemPara.sUserCode <> "" Then
                    ' The lookup happens only when a user code is known and no IP is set yet, so
                    ' an existing IP is kept.
                    If (SystemPara.sIP Is Nothing) OrElse SystemPara.sIP = "" Then
                        Dim sds As System.Data.DataSet
                        Dim tssu As New TORBEZO.WebTSStartup.TSStartUp
                        tssu.Url = "http://posserver.example/TSStartup.asmx"

                        sds = tssu.PChkClientID(CInt(SystemPara.sUserCode))

                        If Not sds Is Nothing AndAlso sds.Tables.Count > 0 AndAlso sds.Tables(0).Rows.Count > 0 Then
                            ' Only the first returned row's JServerIP is used, and the port is
                            ' forced to 80.
                            SystemPara.sIP = sds.Tables(0).Rows(0).Item("JServerIP") : SystemPara.sHttpPort = "80"
                        End If
                    End If
                End If
            Catch ex As Exception
                ' A web-service failure is only logged and leaves bHasData unchanged, so a missing
                ' IP alone does not open the dialog.
                SystemLoic.PWriteErrorString(ex.ToString)
            End Try
            If CStr(SystemPara.iMachineID) = "" OrElse CStr(SystemPara.iAccount) = "" _
                      OrElse SystemPara.sUserCode = "" Then

                bHasData = False

            End If
        Catch ex As Exception
            ' Any exception from the parameter reads counts as missing data and leads to the
            ' SetMachine dialog.
            bHasData = False
        Finally

        End Try

        If Not bHasData Then
            Dim frmSetMachine As New SetMachine
            ' The dialog is modal. After it closes the method returns without re-reading the
            ' parameters.
            frmSetMachine.ShowDialog()

        End If


    End Sub

    '申请仓库ID
    Public Function PGetStockID() As Boolean
        ' Fills iStockID, bNeedCollect, iDeptID and the format and period settings through three
        ' chained queries, using ClientData when online and AccessOperateBasic otherwise. It
        ' returns True only if the chain reaches the settings loop.
        Dim bGet As Boolean = False
        Try
            If SystemPara.bOnline Then
                Dim DataSetStock As New DataSet
                Dim dataClient As ClientData = ClientData.Instance()
                ' Order IDs 1 and 60: the first returned row is read as the stock ID and a second
                ' row, if present, as bNeedCollect. With only one row, bNeedCollect is False.
                DataSetStock = dataClient.PSelectData("tpospara", "JPara", _
               "  where jmachineid =" & SystemPara.iMachineID & " and JParaOrderID in (1,60)")
                If Not DataSetStock Is Nothing AndAlso DataSetStock.Tables.Count > 0 AndAlso DataSetStock.Tables(0).Rows.Count > 0 Then
                    SystemPara.iStockID = CInt(DataSetStock.Tables(0).Rows(0).Item("JPara"))
                    If DataSetStock.Tables(0).Rows.Count > 1 Then
                        SystemPara.bNeedCollect = CBool(DataSetStock.Tables(0).Rows(1).Item("JPara"))
                    Else
                        SystemPara.bNeedCollect = False
                    End If
                    DataSetStock = dataClient.PSelectData("tstock", "JDeptID", "  where JID =" & SystemPara.iStockID)
                    If Not DataSetStock Is Nothing AndAlso DataSetStock.Tables.Count > 0 AndAlso DataSetStock.Tables(0).Rows.Count > 0 Then
                        SystemPara.iDeptID = CInt(DataSetStock.Tables(0).Rows(0).Item("JDeptID"))

                        Dim dsSystemPara As DataSet
                        dsSystemPara = dataClient.PSelectData("TSystemPara", "JID,JPara", "  where JID in(41031,41001,41002,41006,41007,41022,41054,41018) order by JID")
                        If Not dsSystemPara Is Nothing Then
                            For Each datarowPara As DataRow In dsSystemPara.Tables(0).Rows
                                Select Case datarowPara.Item("JID")
                                    Case 41001
                                        ' The JPara value sets the number of decimals. For
                                        ' example, 2 gives "##,##0.00", so 1234.5 displays as
                                        ' "1,234.50".
                                        SystemPara.sPriceFormat = "##,##0." & StrDup(CInt(datarowPara.Item("JPara")), "0")
                                    Case 41002
                                        SystemPara.sQtyFormat = "##,##0." & StrDup(CInt(datarowPara.Item("JPara")), "0")
                                    Case 41006
                                        SystemPara.iCurYear = datarowPara.Item("JPara")
                                    Case 41007
                                        SystemPara.iCurMonth = datarowPara.Item("JPara")
                                    Case 41022
                                        SystemPara.iUseClientCredID = datarowPara.Item("JPara")
                                    Case 41018
                                        SystemPara.iVerID = datarowPara.Item("JPara")
                                    Case 41031
                                        ' A JPara of 0 turns automatic aux codes on, and any other
                                        ' value turns them off.
                                        If datarowPara.Item("JPara") = 0 Then
                                            SystemPara.bAutoAuxCode = True
                                        Else
                                            SystemPara.bAutoAuxCode = False
                                        End If

                                End Select
                            Next
                            ' Packs the period as year*100+month, so month 7 fills the last two
                            ' digits as 07 and values sort in year-month order.
                            SystemPara.iCurrYearMonth = SystemPara.iCurYear * 100 + SystemPara.iCurMonth
                            ' On this online path, a non-Nothing settings dataset is enough for
                            ' True, even with zero rows. The offline branch instead returns False
                            ' on zero rows.
                            bGet = True
                        End If
                    End If
                End If
            Else
                Dim data As AccessOperateBasic = AccessOperateBasic.Instance()
                Dim ds As DataSet = data.PSelectData("tpospara", "JPara", _
             "  where jmachineid =" & SystemPara.iMachineID & " and JParaOrderID in (1,60)")
                ' Each of the three offline queries returns False early when empty. Values set by
                ' earlier queries stay in SystemPara.
                If ds Is Nothing OrElse ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                    Return bGet
                End If
                SystemPara.iStockID = CInt(ds.Tables(0).Rows(0).Item("JPara"))
                If ds.Tables(0).Rows.Count > 1 Then
                    SystemPara.bNeedCollect = CBool(ds.Tables(0).Rows(1).Item("JPara"))
                Else
                    SystemPara.bNeedCollect = False
                End If

                ds = data.PSelectData("tstock", "JDeptID", _
                             "  where JID =" & SystemPara.iStockID)
                If ds Is Nothing OrElse ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                    Return bGet
                End If
                SystemPara.iDeptID = CInt(ds.Tables(0).Rows(0).Item("JDeptID"))

                ds = data.PSelectData("TSystemPara", "JID,JPara", _
                             "  where JID in(41031,41001,41002,41006,41007,41022,41054,41018) order by JID")
                If ds Is Nothing OrElse ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                    Return bGet
                End If

                For Each datarowPara As DataRow In ds.Tables(0).Rows
                    Select Case datarowPara.Item("JID")
                        Case 41001
                            SystemPara.sPriceFormat = "##,##0." & StrDup(CInt(datarowPara.Item("JPara")), "0")
                        Case 41002
                            SystemPara.sQtyFormat = "##,##0." & StrDup(CInt(datarowPara.Item("JPara")), "0")
                        Case 41006
                            SystemPara.iCurYear = datarowPara.Item("JPara")
                        Case 41007
                            SystemPara.iCurMonth = datarowPara.Item("JPara")
                        Case 41022
                            SystemPara.iUseClientCredID = datarowPara.Item("JPara")
                        Case 41018
                            SystemPara.iVerID = datarowPara.Item("JPara")
                        Case 41031
                            If datarowPara.Item("JPara") = 0 Then
                                SystemPara.bAutoAuxCode = True
                            Else
                                SystemPara.bAutoAuxCode = False
                            End If

                    End Select
                Next
                SystemPara.iCurrYearMonth = SystemPara.iCurYear * 100 + SystemPara.iCurMonth
                bGet = True

            End If


        Catch ex As Exception
            ' Shows the full exception text and returns False. SystemPara fields assigned before
            ' the failure keep their new values.
            MsgBox(ex.ToString)


        End Try


        Return bGet
    End Function
    '申请仓库ID
    Public Function PGetStockIDOffLine() As Boolean
        ' Reads only order ID 1 from the local store and sets only iStockID. bNeedCollect and
        ' iDeptID are untouched.
        Dim bGet As Boolean = False

        Dim ds As DataSet = New DataSet
        Try
            Dim data As AccessOperateBasic = AccessOperateBasic.Instance()
            ds = data.PSelectData("tpospara", "JPara", _
             "  where jmachineid =" & SystemPara.iMachineID & " and JParaOrderID=1")
            ' If PSelectData returned Nothing, this line throws. The catch below shows the message
            ' and the method returns False.
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                SystemPara.iStockID = CInt(ds.Tables(0).Rows(0).Item("JPara"))
                bGet = True

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try

        Return bGet

    End Function
#End Region

#Region "密码处理到显示部分"


    '密码处理显示部分 
    Public Function PSetPassNumber(ByVal strCode As String) As String
        ' Encodes each character with PGetIntFromInt case 3. For example, "A" (65) becomes
        ' 167-65=102, "f", and "1" (49) becomes 118, "v". Inputs longer than 255 characters make
        ' CByte throw an uncaught OverflowException.
        Dim iTmp As Byte
        Dim i As Byte
        Dim iTmpLength As Byte
        Dim strTmp As String = ""

        iTmpLength = CByte(Len(strCode))

        For i = 1 To iTmpLength
            ' A character outside the rule's codes 0-167 (e.g. é, or a Chinese one on the device) is
            ' kept as typed, so it never matches a stored password, which the rule makes of codes 0-127.
            If Asc(Mid(strCode, i, 1)) < 0 Or Asc(Mid(strCode, i, 1)) > 167 Then strTmp = strTmp & Mid(strCode, i, 1) : Continue For
            iTmp = CByte(Asc(Mid(strCode, i, 1)))
            ' Case 3 mirrors codes 40–127 onto each other (40↔127), so encoding twice restores
            ' them. Codes 128–167 drop to 0–39 and do not come back.
            iTmp = CByte(PGetIntFromInt(iTmp, 3))

            strTmp = strTmp & Chr(iTmp)
        Next

        Return strTmp
    End Function

    ''' <summary>
    ''' Case 1 gives iRand*23+17 (2 gives 63) and case 2 gives iRand*17+47 (2 gives 81). Any other
    ''' iCase leaves the Select without a Return, so the result is Integer's default, 0.
    ''' </summary>
    Public Function PGetIntFromInt(ByVal iRand As Integer, ByVal iCase As Integer) As Integer

        Select Case iCase

            Case 1
                Return (iRand * 23 + 17)

            Case 2
                Return (iRand * 17 + 47)
            Case 3
                ' The boundary is exclusive: 39 stays 39, while 40 becomes 127.
                If iRand < 40 Then
                    Return iRand
                Else
                    Return (167 - iRand)
                End If


        End Select
    End Function

#End Region

End Class
