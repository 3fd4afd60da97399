' Supports the bill form around saving and printing. It renumbers grid rows, checks the bill date
' and the client's credit, and sends menu and button clicks either to tab pages or to PSaveBill
' with mode 1 or mode 2 (mode 2 comes after a prompt saying printing follows). Department and
' move-in stock are set through ChooseForm. Receipt text is built in a chain: PGetPrintFormat
' loads a template and line width from TPosPara, PGetPrintContent fills [tag] header fields from
' objBillDS, and PGetGridPrnTxtByCustom repeats the {tag} block once per objGridDS row, aligning
' fields by display width.
Imports System.ServiceModel
Imports MELVARIX.AccessOperateBasic
Partial Public Class PurchSaleBill
    Inherits System.Windows.Forms.Form


    '生成新单据序号
    Protected Sub PReflashGridOrderID(ByVal MyGridDT As DataTable, Optional ByRef oProcDT As DataTable = Nothing)
        ' Renumbers the live grid rows 1, 2, 3… in view order and, when a process table is given,
        ' keeps its rows in step. For example, three remaining rows numbered 2, 5 and 7 after a
        ' deletion become 1, 2 and 3.
        Dim X As Integer

        Dim iNewOrderID As Integer = 1
        Dim MyDv As DataView  '定义视图，不显示被删除的行

        ' The three row-state flags are separate bits, so adding them equals combining them with
        ' Or. Rows in the Deleted or ModifiedOriginal state are outside the view, so they neither
        ' get a number nor use one up.
        MyDv = New DataView(MyGridDT, Nothing, Nothing, _
                        DataViewRowState.Unchanged + DataViewRowState.Added + DataViewRowState.ModifiedCurrent)

        Try

            For X = 0 To MyDv.Count - 1
                ' The process-table sync needs both a JGoodsID column and a non-Nothing oProcDT.
                ' It must run before JGridOrderID is overwritten below, because the filter is
                ' built from the row's old number.
                If MyGridDT.Columns.Contains("JGoodsID") And Not oProcDT Is Nothing Then
                    ' A row without a saved bill (JBillID null or 0) is matched in oProcDT by its
                    ' old JGridOrderID, and a row of a saved bill by its JOrderID. Both cases add
                    ' the row's JGoodsID and pass the new number to the overload.
                    If MyDv(X).Item("JBillID") Is DBNull.Value Then
                        PReflashGridOrderID(oProcDT, "JGridOrderID=" & MyDv(X).Item("JGridOrderID") & " and JGoodsID = " & MyDv(X).Item("JGoodsID"), iNewOrderID)
                    ElseIf MyDv(X).Item("JBillID") = 0 Then
                        PReflashGridOrderID(oProcDT, "JGridOrderID=" & MyDv(X).Item("JGridOrderID") & " and JGoodsID = " & MyDv(X).Item("JGoodsID"), iNewOrderID)
                    Else
                        PReflashGridOrderID(oProcDT, "JGridOrderID=" & MyDv(X).Item("JOrderID") & " and JGoodsID = " & MyDv(X).Item("JGoodsID"), iNewOrderID)
                    End If
                    ' JOrderID takes the new number as well, and that number is at least 1, so in
                    ' this branch the fill-in block below finds nothing to fill.
                    MyDv(X).Item("JOrderID") = iNewOrderID
                End If
                MyDv(X).Item("JGridOrderID") = iNewOrderID

                ' The fill-in runs only when SystemPara.iVerID divided by 10 and truncated is 3 or
                ' 9, e.g. 31 or 95 but not 40.
                If Int(SystemPara.iVerID / 10) = 3 Or Int(SystemPara.iVerID / 10) = 9 Then
                    ' The null case is tested apart, because comparing DBNull with 0 raises an
                    ' error.
                    If Not MyDv(X).Item("JOrderID") Is DBNull.Value Then
                        ' Only rows with no JOrderID yet (0 or null) are numbered here: the first
                        ' row 1, the others the row above plus one. Rows with a number keep it.
                        If X = 0 AndAlso MyDv(X).Item("JOrderID") = 0 Then
                            MyDv(X).Item("JOrderID") = 1 '单一行情况
                        Else
                            If X > 0 AndAlso MyDv(X).Item("JOrderID") = 0 Then '排除第一行
                                MyDv(X).Item("JOrderID") = MyDv(X - 1).Item("JOrderID") + 1 '商品明细序号
                            End If
                        End If
                    Else
                        If X = 0 AndAlso MyDv(X).Item("JOrderID") Is DBNull.Value Then
                            MyDv(X).Item("JOrderID") = 1 '单一行情况
                        Else
                            ' A null JOrderID in a later row is filled from the row above, which
                            ' has already been numbered earlier in this same pass.
                            If X > 0 AndAlso MyDv(X).Item("JOrderID") Is DBNull.Value Then
                                MyDv(X).Item("JOrderID") = MyDv(X - 1).Item("JOrderID") + 1
                            End If

                        End If

                    End If
                End If

                ' iNewOrderID advances once per visible row whatever branch ran, so JGridOrderID
                ' stays contiguous.
                iNewOrderID += 1

            Next
        Catch ex As Exception
            ' An exception ends the pass and is only shown; rows handled before it keep their new
            ' numbers.
            MsgBox(ex.Message)
        End Try

    End Sub

    '判断开单日期是否符合要求
    Private Function PChkBillDate(ByVal oMyBillDate As Date) As Boolean
        Dim iMyBillDateYearMonth As Integer

        ' The date is packed as year*100+month so months compare as plain integers; month 3 of
        ' year Y gives Y*100+3.
        iMyBillDateYearMonth = oMyBillDate.Year * 100 + oMyBillDate.Month
        ' In December the next month cannot be iCurrYearMonth+1, which would give month 13, so
        ' January of iCurYear+1 is built explicitly: Y*100+12 and (Y+1)*100+1 both pass.
        If SystemPara.iCurMonth = 12 Then
            If iMyBillDateYearMonth = SystemPara.iCurrYearMonth Or iMyBillDateYearMonth = (SystemPara.iCurYear + 1) * 100 + 1 Then
                PChkBillDate = True
            Else

                PChkBillDate = False
                MessageBox.Show("单据日期只能在本月，请修改！", "提示", MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
            End If
        Else
            ' In other months the current and the following month pass, e.g. Y*100+3 and Y*100+4;
            ' any other month shows a message and returns False.
            If iMyBillDateYearMonth = SystemPara.iCurrYearMonth Or iMyBillDateYearMonth = SystemPara.iCurrYearMonth + 1 Then
                PChkBillDate = True
            Else
                PChkBillDate = False
                MessageBox.Show("单据日期应在本月和下月之间，请修改！", "提示", MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
            End If
        End If

    End Function

    ''' <summary>
    ''' The three menu handlers select tbcBill pages by fixed index, so reordering the tab pages
    ''' changes which page each item opens.
    ''' </summary>
    Private Sub mnuBill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        tbcBill.SelectedIndex = 0

    End Sub

    Private Sub mnuGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        tbcBill.SelectedIndex = 1

    End Sub

    Private Sub mnuGoods_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        tbcBill.SelectedIndex = 2
    End Sub

    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Mode 1 saves without a prompt; mode 2 is passed only after the user confirms.
        PSaveBill(1)
    End Sub

    Private Sub mnuSumit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        ' Button2 as default makes No the Enter-key answer, so pressing Enter does not submit.
        If MessageBox.Show("提交后将会打印,是否现在提交?", "提示", _
           MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            PSaveBill(2)
        End If
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If MessageBox.Show("是否退出?", "提示", _
              MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then

            Close()
        End If
    End Sub

    Private Sub flgGoods_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles flgGoods.DoubleClick
        ' The double-click reuses the add-button handler and passes Nothing for sender and args,
        ' so that handler must not depend on them.
        btnAdd_Click(Nothing, Nothing)
    End Sub

    Private Sub btnMinWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The form is hidden rather than closed, so it and its loaded data stay alive.
        Me.Visible = False

    End Sub

    '判断客户信用度
    Private Function PChkClientCredit(ByVal myBillDS As DataSet) As Boolean
        Dim iUseMark As Integer
        Dim iClientCredID As Integer
        Dim MyRow As DataRow
        iClientCredID = SystemPara.iUseClientCredID

        ' The result starts as True, so every early Exit Function below lets the bill pass. Only
        ' the two limit checks and the previous-month check set False.
        PChkClientCredit = True
        ' The check applies only to function 1201, and only when SystemPara.iUseClientCredID is 1.
        If iFunctionID = 1201 Then
            If iClientCredID = 1 Then
                Dim MyClientDS As DataSet

                Dim iCreditType As Integer
                ' The client is looked up by the JSupClientID of the bill header, in the first
                ' table of myBillDS. A missing result, table or row lets the bill pass.
                MyClientDS = objClientData.PSelectData("TClient", "*", " Where JID = " & myBillDS.Tables(0).Rows(0).Item("JSupClientID"))
                If MyClientDS Is Nothing Then Exit Function
                If MyClientDS.Tables.Count <= 0 OrElse MyClientDS.Tables(0).Rows.Count = 0 Then Exit Function
                MyRow = MyClientDS.Tables(0).Rows(0)

                iUseMark = Convert.ToInt32(MyRow("JCredUseMark"))
                ' A non-zero JCredUseMark turns the credit check off for this client.
                If iUseMark <> 0 Then Exit Function

                iCreditType = Convert.ToInt32(MyRow("JCreditType")) '信用类型
                Select Case iCreditType
                    Case 13001 '不判断信用
                        Exit Function
                    Case 13002 '按发票金额
                        Exit Function
                    Case 13003 '按未结清金额
                        ' The unsettled-amount rule applies only until one day after JCredDaten;
                        ' from then on the bill passes.
                        If Now < CType(MyRow("JCredDaten"), Date).AddDays(1) Then
                            Dim MyDecVal1 As Decimal '总金额（已开未结+本单金额）
                            Dim MyDecVal2 As Decimal '总金额（已开未结+本单金额-本单原金额）
                            Dim MyDecVal3 As Decimal '已开未结金额
                            Dim sMySql As String
                            Dim MyDS As DataSet
                            Dim dTomorrow As Date = Now.AddDays(1)
                            '计算单据金额
                            MyDecVal1 = CType(myBillDS.Tables(0).Rows(0).Item("JBillAmt"), Decimal)
                            ' The stored procedure sums JEndAmt for this client from today to
                            ' tomorrow. Single quotes in the client ID are doubled so the value
                            ' stays inside its quoted literal.
                            sMySql = " exec CPayCollectAccGather @sMachineCode=12345678,@sDeptID ='',@sSupClientID= '" & myBillDS.Tables(0).Rows(0).Item("JSupClientID").ToString.Replace("'", "''") & "',@sReportID='61517',@sBeginDate='" & Now.Year & "-" & Now.Month & "-" & Now.Day & "',@sEndDate='" & dTomorrow.Year & "-" & dTomorrow.Month & "-" & dTomorrow.Day & "',@sFields='sum(JEndamt) as JEndAmt'"
                            MyDS = objClientData.PRunCmd(sMySql)

                            If Not MyDS Is Nothing Then
                                If MyDS.Tables.Count > 0 Then
                                    If MyDS.Tables(0).Rows.Count > 0 Then
                                        ' Operation 35010 subtracts no original amount. Otherwise
                                        ' the second table of myBillDS, when present, supplies the
                                        ' bill's previous JBillAmt, so an edited bill is not
                                        ' counted twice.
                                        If iOperationID = 35010 Then '小额退货
                                            MyDecVal2 = 0
                                        Else
                                            If myBillDS.Tables.Count > 1 Then
                                                MyDecVal2 = CType(myBillDS.Tables(1).Rows(0).Item("JBillAmt"), Decimal)
                                            End If
                                        End If
                                        MyDecVal3 = 0
                                        If Not MyDS.Tables(0).Rows(0).Item("JEndAmt") Is DBNull.Value Then
                                            MyDecVal3 = CType(MyDS.Tables(0).Rows(0).Item("JEndAmt"), Decimal)
                                        End If
                                        ' Example: outstanding 800, this bill 300, original 100
                                        ' and limit 1000 give 1000, which is not above the limit
                                        ' and passes; with no original amount the total of 1100
                                        ' fails.
                                        If MyDecVal3 + MyDecVal1 - MyDecVal2 > CType(MyRow("JCredAmt"), Decimal) Then
                                            MessageBox.Show("该客户当前余额(包含本单)超出信用限额(限额为 " & Format(MyRow("JCredAmt"), SystemPara.sAmtFormat) & ")", "提示", _
                                                         MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                                            PChkClientCredit = False
                                        End If
                                    Else
                                        ' When the procedure returns a table with no rows, only
                                        ' this bill's amount is compared with the limit.
                                        If MyDecVal1 > CType(MyRow("JCredAmt"), Decimal) Then
                                            MessageBox.Show("该客户当前余额(包含本单)超出信用限额(限额为 " & Format(MyRow("JCredAmt"), SystemPara.sAmtFormat) & ")", "提示", _
                                                         MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                                            PChkClientCredit = False
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Case 13004
                        Dim iday1, iday2 As Int16
                        Dim MyDS As DataSet
                        Dim sMySql As String
                        ' JDays acts as a day of the month: a bill dated on or after it triggers
                        ' the previous-month check. With JDays 10, a bill on the 15th is checked
                        ' and a bill on the 5th is not.
                        iday1 = Convert.ToInt16(MyClientDS.Tables(0).Rows(0).Item("JDays"))

                        ' The bill day is read from objRow, not from myBillDS.
                        iday2 = CType(objRow("JBillDate"), Date).Day
                        If iday1 <= iday2 Then
                            Dim iPrevYearMonth As Integer

                            ' The key is year*10000+month*100 of the month before the bill,
                            ' matching the SQL expression; a bill in month 1 of year Y looks at
                            ' (Y-1)*10000+1200.
                            iPrevYearMonth = CType(objRow("JBillDate"), Date).AddMonths(-1).Year * 10000 + CType(objRow("JBillDate"), Date).AddMonths(-1).Month * 100
                            ' It checks for any 1201 bill of this client in that month with a
                            ' non-zero JClrBalance, where JUseID is at least 0 or gives -5 modulo
                            ' 10. Finding one blocks the bill.
                            sMySql = " where year(JBillDate)*10000+month(JBillDate)*100=" & iPrevYearMonth.ToString() & " and (JUseID >= 0 or JUseID%10=-5) and JBillType = 1201 and JClrBalance <> 0 and JSupClientID=" + myBillDS.Tables(0).Rows(0).Item("JSupClientID").ToString()
                            MyDS = objClientData.PSelectData("VPSClrBalance", "top 1 jid", sMySql)
                            If Not MyDS Is Nothing Then
                                If MyDS.Tables(0).Rows.Count > 0 Then
                                    MessageBox.Show("该客户上月还有未结清款项！", "提示", _
                                                                             MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                                    PChkClientCredit = False
                                End If
                            End If
                        End If
                End Select

            End If
        End If
    End Function

    '蓝牙打印机
    Private Sub PBluetoothPrint()

        Dim iCharLen As Integer
        Dim sTicketContent As String

        Try
            ' A device search limited to 5 devices must succeed before the template is loaded;
            ' otherwise a message is shown and the method returns.
            If PGetBluetoothDeviceInfo(5) = True Then '获取蓝牙设备
            Else
                MsgBox("未能搜索到蓝牙设备!")
                Return
            End If

            ' sTicketContent and iCharLen are filled by reference and stay unset if no format row
            ' is found.
            PGetPrintFormat(sTicketContent, iCharLen)
            sTicketContent = PGetPrintContent(sTicketContent, iCharLen)


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    Public Function PGetBluetoothDeviceInfo(ByVal iMaxDevice As Integer) As Boolean

    End Function

    '获取打印格式及每行内容字符数
    Private Sub PGetPrintFormat(ByRef sTicketContent As String, ByRef iPrnLen As Integer)
        Dim MyDS As New DataSet


        ' Mode 1 reads the format row of this machine, identified by SystemPara.iDALPara(2); modes
        ' 2 and 4 take any row with JParaOrderID 51. Any other mode leaves MyDS as the new empty
        ' DataSet, so the method exits with its arguments unchanged.
        Select Case SystemPara.iPrint
            Case 1
                MyDS = oAccessOperateBasic.PSelectData("TPosPara", "*", " where JMachineID=" & SystemPara.iDALPara(2) & " and JParaOrderID=51")
            Case 2, 4
                MyDS = oAccessOperateBasic.PSelectData("TPosPara", "*", " where JParaOrderID=51")
        End Select


        If MyDS Is Nothing Then Exit Sub
        If MyDS.Tables.Count = 0 Then Exit Sub
        If MyDS.Tables(0).Rows.Count = 0 Then Exit Sub


        ' The table is read by the name TPosPara, so the returned DataSet must carry that table
        ' name. JParaText holds the template and JPara the characters per line.
        sTicketContent = MyDS.Tables("TPosPara").Rows(0).Item("JParaText").ToString
        iPrnLen = MyDS.Tables("TPosPara").Rows(0).Item("JPara")


    End Sub

    '获取打印内容，包含自定义字段（商品明细）
    Private Function PGetPrintContent(ByRef sTicketContent As String, ByRef iPrnLen As Integer) As String
        Dim MyReader As IO.StringReader = New IO.StringReader(sTicketContent)
        Dim MyWriter As String = Nothing
        Dim MyStr As String
        Dim bGoods As Boolean
        Dim sBlockFormat As String '单位商品块格式
        Dim curAmt As Decimal
        Dim curQty As Decimal

        ' Template lines are handled one at a time: blank lines are copied, lines holding a {…}
        ' pair belong to the goods block, and every other line has its [tag] fields replaced.
        bGoods = False
        ' sBlockFormat gathers the brace lines of the whole template. The block is therefore
        ' printed where the first brace line appears, and later brace lines add nothing.
        sBlockFormat = PGetStrLineByAppoint(sTicketContent, "{", "}")
        While MyReader.Peek <> -1
            MyStr = MyReader.ReadLine
            If MyStr = "" Then
                MyWriter &= MyStr & vbCrLf
            Else
                Dim sTemText As String
                sTemText = String.Copy(MyStr)
                Dim sPrnLine As String
                sPrnLine = PGetStrLineByAppoint(sTemText, "{", "}")
                If sPrnLine.Length > 0 Then
                    If bGoods = False Then
                        '商品内容
                        MyWriter &= PGetGridPrnTxtByCustom(objGridDS.Tables(0), sBlockFormat, iPrnLen)
                        bGoods = True
                    End If
                Else
                    While sTemText.Length > 0
                        Dim iFirst, iSecond As Integer
                        Dim sReCode As String
                        Dim sCodeStr As String = Nothing

                        ' Each pass handles the first [ ] pair: it writes the literal before it
                        ' plus the tag's value, then continues after the ]. Example: in "No:[单据号]
                        ' x", iFirst is 3 and iSecond 7, and Mid takes the three characters
                        ' between. "No:" plus the bill code is written, then " x" on the next
                        ' pass.
                        iFirst = sTemText.IndexOf("[")
                        iSecond = sTemText.IndexOf("]")
                        If iFirst >= 0 And iSecond >= 0 Then
                            If iFirst < iSecond Then
                                sReCode = Mid(sTemText, iFirst + 2, iSecond - iFirst - 1)
                                ' A tag not listed leaves sCodeStr as Nothing, so only the text
                                ' before it is written and the tag itself disappears.
                                Select Case sReCode
                                    Case "台号"
                                        sCodeStr = objBillDS.Tables(0).Rows(0).Item("JMobile")
                                    Case "单据号"
                                        sCodeStr = objBillDS.Tables(0).Rows(0).Item("JBillCode")
                                    Case "机构"
                                        sCodeStr = objBillDS.Tables(0).Rows(0).Item("JDepartName")
                                    Case "客户"
                                        sCodeStr = idxJSupClientID.Text()
                                    Case "日期"
                                        sCodeStr = objBillDS.Tables(0).Rows(0).Item("JBillDate")
                                    Case "仓库"
                                        sCodeStr = objBillDS.Tables(0).Rows(0).Item("JStockName")
                                    Case "经办人"
                                        sCodeStr = idxJHandleID.Text()
                                    Case "制单人"
                                        sCodeStr = PGetInputrName(objBillDS.Tables(0).Rows(0).Item("JInputrID"))
                                    Case "备注"
                                        sCodeStr = objBillDS.Tables(0).Rows(0).Item("JMemo").ToString
                                    Case "数量合计"
                                        ' The quantity total is summed from the grid rows, while
                                        ' the amount total comes from the header's JBillAmt.
                                        curQty = objGridDS.Tables(0).Compute("SUM(JGridQty)", "")
                                        sCodeStr = Format(curQty, sQtyFormat)
                                    Case "金额合计"

                                        curAmt = objBillDS.Tables(0).Rows(0).Item("JBillAmt")
                                        sCodeStr = Format(curAmt, "0.00")

                                End Select
                                sCodeStr = Mid(sTemText, 1, iFirst) & sCodeStr
                            Else
                                sCodeStr = sTemText
                            End If
                        Else
                            sCodeStr = sTemText
                        End If

                        MyWriter &= sCodeStr
                        If iFirst >= 0 Then
                            If sTemText.Length > iSecond And iSecond >= 0 Then
                                sTemText = Mid(sTemText, iSecond + 2)
                            Else
                                sTemText = ""
                            End If
                        Else
                            sTemText = ""
                        End If
                    End While
                    MyWriter &= vbCrLf
                End If


            End If
        End While

        ' An empty template yields Nothing.
        Return MyWriter
    End Function

    ''' <summary>
    ''' Returns each line of sSource that contains sFirstStr with sSecondStr somewhere after it,
    ''' whole and ending in CrLf. Other lines are dropped, and an empty source gives an empty
    ''' string.
    ''' </summary>
    Private Function PGetStrLineByAppoint(ByVal sSource As String, ByVal sFirstStr As String, ByVal sSecondStr As String) As String
        Dim MyReader As IO.StringReader = New IO.StringReader(sSource)
        Dim MyWriter As String = ""
        Dim MyStr As String

        While MyReader.Peek <> -1
            MyStr = MyReader.ReadLine
            Dim MyStr1 As String
            MyStr1 = String.Copy(MyStr)
            While MyStr1.Length > 0
                Dim iFirst, iSecond As Integer

                iFirst = MyStr1.IndexOf(sFirstStr)
                iSecond = MyStr1.IndexOf(sSecondStr)
                ' When a closer comes before the first opener, the scan restarts just after that
                ' closer, so "} {a}" still matches on its second pass. A line without an opener is
                ' dropped at once.
                If iFirst >= 0 And iSecond >= 0 And iFirst < iSecond Then
                    MyWriter &= MyStr & vbCrLf
                    Exit While
                Else
                    If iFirst >= 0 Then
                        If MyStr1.Length > iSecond And iSecond >= 0 Then
                            MyStr1 = Mid(MyStr1, iSecond + 2)
                        Else
                            MyStr1 = ""
                        End If
                    Else
                        MyStr1 = ""
                    End If

                End If

            End While

        End While
        MyReader.Close()
        Return MyWriter
    End Function

    '商品明细打印格式
    Private Function PGetGridPrnTxtByCustom(ByVal myGridDT As DataTable, ByVal sBlockFormat As String, ByVal iPrnLen As Integer) As String
        Dim X As Integer
        Dim MyRow As DataRow
        Dim MyStr As String
        Dim sMyAllPrnText As String = Nothing

        ' Each grid row gets a full copy of the block, one output line per non-empty block line;
        ' blank block lines are skipped.
        For X = 0 To myGridDT.Rows.Count - 1
            MyRow = myGridDT.Rows(X)
            Dim MyReader As IO.StringReader = New IO.StringReader(sBlockFormat)
            While MyReader.Peek <> -1
                MyStr = MyReader.ReadLine

                If MyStr = "" Then
                Else
                    '一行内容循环
                    Dim sMyTmp As String
                    Dim sMyPrnText As String = Nothing
                    Dim sCutLeft As String = Nothing
                    ' sMyPrnText collects the template consumed so far, up to each closing brace,
                    ' and sCutLeft builds the output line. Together they let each field be placed
                    ' at the column its tag had in the template.
                    sMyTmp = String.Copy(MyStr)

                    While sMyTmp.Length > 0
                        Dim iFirst, iSecond As Integer
                        Dim sMyItemText, sTemp As String
                        Dim iCharLen As Integer

                        sMyItemText = Nothing
                        iFirst = sMyTmp.IndexOf("{")
                        iSecond = sMyTmp.IndexOf("}")

                        iCharLen = -1
                        If iFirst >= 0 And iSecond >= 0 Then
                            If iFirst < iSecond Then
                                sTemp = Mid(sMyTmp, iFirst + 2, iSecond - iFirst - 1)
                                Select Case sTemp
                                    Case "编码"
                                        sMyItemText = MyRow("JGoodsCode")
                                    Case "名称"
                                        sMyItemText = MyRow("JGoodsName")
                                    Case "条形码"
                                        ' A null barcode is written back into the row as an empty
                                        ' string, and the goods code is then used instead, so the
                                        ' grid data itself changes.
                                        If IsDBNull(MyRow("JBarCode")) Then MyRow("JBarCode") = ""
                                        If Trim(MyRow("JBarCode")) = "" Then
                                            sMyItemText = MyRow("JGoodsCode")
                                        Else
                                            sMyItemText = MyRow("JBarCode")
                                        End If

                                    Case "规格"
                                        sMyItemText = MyRow("JModel")
                                    Case "单位"
                                        sMyItemText = MyRow("JUnit")
                                    Case "零售价"
                                        sMyItemText = Format(MyRow("JPointSalePrice"), "0.00")
                                    Case "现价"
                                        ' The price, quantity and amount values get leading spaces
                                        ' within their column.
                                        sMyItemText = "   " & Format(MyRow("JGridPrice"), "0.00")
                                    Case "数量"
                                        sMyItemText = "  " & Format(MyRow("JGridQty"), sQtyFormat)
                                    Case "金额"
                                        sMyItemText = "   " & Format(MyRow("JGridAmt"), "0.00")
                                End Select
                                ' iCharLen is the display width of the template up to this tag's
                                ' opening brace.
                                iCharLen = PGetStringLen(sMyPrnText & Mid(sMyTmp, 1, iFirst))
                            Else
                                sMyItemText = sMyTmp
                            End If
                        Else
                            sMyItemText = sMyTmp
                        End If

                        ' Text with no further tag leaves iCharLen at -1 and is appended without
                        ' alignment.
                        If iCharLen = -1 Then
                            sCutLeft &= sMyItemText
                        Else
                            ' The output so far plus the literal before the tag is cut or padded
                            ' to exactly that width, so a long earlier value is truncated and a
                            ' short one padded. Example, with Chinese characters counting 2: in
                            ' "{编码}  {金额}" the second tag starts at width 8, so code "A1" is
                            ' followed by six spaces and then the amount.
                            sCutLeft = PCutStrByCharLen(sCutLeft & Mid(sMyTmp, 1, iFirst), iCharLen)
                            sCutLeft &= sMyItemText
                        End If
                        If iFirst >= 0 Then
                            If sMyTmp.Length > iSecond And iSecond >= 0 Then
                                sMyPrnText &= Mid(sMyTmp, 1, iSecond + 1)
                                sMyTmp = Mid(sMyTmp, iSecond + 2)
                            Else

                                sMyTmp = ""
                            End If
                        Else
                            sMyTmp = ""
                        End If
                    End While

                    ' The finished line is cut to iPrnLen characters; Left counts characters, not
                    ' display width.
                    sCutLeft = Microsoft.VisualBasic.Left(sCutLeft, iPrnLen)
                    sCutLeft &= vbCrLf
                    sMyAllPrnText += sCutLeft


                End If

            End While
            MyReader.Close()

        Next

        Return sMyAllPrnText
    End Function

    '获取字符长度
    Private Function PGetStringLen(ByVal sText As String) As Integer
        ' Width is the byte count of the text in the system's default ANSI encoding, where a
        ' Chinese character takes 2 bytes on a double-byte code page. An empty string or Nothing
        ' gives 0.
        Dim MyResult As Integer = 0 '字符串的单元数（一个汉字等于两个单元）
        Dim MyByte() As Byte = Nothing '字符串的ASCII字节
        '计算字符串长度
        If sText <> "" Then
            MyByte = PStringToByte(sText)
            MyResult = MyByte.Length
        End If
        PGetStringLen = MyResult
    End Function

    '将字符串转换为ASCII字节
    Private Function PStringToByte(ByVal sText As String) As Byte()
        Dim MyByte() As Byte = Nothing

        ' An empty string returns Nothing instead of an empty array.
        If sText = "" Then Exit Function
        MyByte = System.Text.Encoding.Default.GetBytes(sText)
        PStringToByte = MyByte
    End Function

    '电脑真字符长度计数
    Private Function PCutStrByCharLen(ByVal sMyStr As String, ByVal iLen As Integer) As String
        Dim iChar As Integer
        Dim I As Integer
        Dim iCount As Integer
        Dim sChar As String
        Dim sReturn As String = Nothing

        '左边截取
        If sMyStr <> "" Then
            ' Characters whose Asc code is above 256 or negative count 2, others count 1. The
            ' first character that would pass iLen is dropped along with everything after it, then
            ' spaces pad the result to exactly iLen. Example: "ab" followed by a double-width
            ' character, with iLen 3, gives "ab" plus one space.
            For I = 1 To sMyStr.Length
                sChar = Mid(sMyStr, I, 1)
                If Asc(sChar) > 256 Or Asc(sChar) < 0 Then
                    iChar = 2 '汉字或其他为2个字符
                Else
                    iChar = 1
                End If
                iCount += iChar
                If iCount > iLen Then
                    iCount -= iChar
                    Exit For
                Else
                    sReturn &= sChar
                End If
            Next
            If iCount < iLen Then
                sReturn &= "".PadRight(iLen - iCount)
            End If
        End If
        ' An empty input returns Nothing, not iLen spaces.
        Return sReturn
    End Function
    Private Sub btnJSecondDeptID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJSecondDeptID.Click
        Dim frmChoose As ChooseForm

        ' ChooseForm opens modally with function 3000 and the current text as its starting value;
        ' closing it without a selection changes nothing.
        frmChoose = New ChooseForm
        frmChoose.iFunctionID = 3000 '机构
        frmChoose.sJDept = idxJSecondDeptID.Text.Trim

        frmChoose.ShowDialog()

        Dim MyRow As DataRow
        If frmChoose.objSelectRow Is Nothing Then Exit Sub
        MyRow = frmChoose.objSelectRow
        ' Picking the department already stored does nothing.
        If CType(objRow("JSecondDeptID"), Integer) = CType(MyRow("JID"), Integer) Then
            Exit Sub
        Else
            Select Case iFunctionID
                Case 1205
                    ' Only function 1205 stores the ID in objRow, but the displayed name is
                    ' updated for every function.
                    objRow("JSecondDeptID") = MyRow("JID")
            End Select

            idxJSecondDeptID.Text = MyRow("JClassName").ToString
            ' Any change of department clears the move-in stock text.
            idxJMoveInStockID.Text = ""
        End If
    End Sub


    Private Sub btnJMoveInStockID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJMoveInStockID.Click
        ' A move-in stock can be chosen only while a department is shown.
        If idxJSecondDeptID.Text = "" Then
            MessageBox.Show("请输入机构")
            Exit Sub
        End If
        Dim frmChoose As ChooseForm

        frmChoose = New ChooseForm
        frmChoose.iFunctionID = 4000 '仓库
        frmChoose.sJStock = idxJMoveInStockID.Text.Trim

        frmChoose.ShowDialog()

        Dim MyRow As DataRow
        If frmChoose.objSelectRow Is Nothing Then Exit Sub
        MyRow = frmChoose.objSelectRow

        ' As with the department, reselecting the same stock does nothing, and only function 1205
        ' writes the ID into objRow.
        If CType(objRow("JMoveInStockID"), Integer) = CType(MyRow("JID"), Integer) Then
            Exit Sub
        Else
            Select Case iFunctionID
                Case 1205
                    objRow("JMoveInStockID") = MyRow("JID")
            End Select
            idxJMoveInStockID.Text = MyRow("JClassName").ToString
        End If
    End Sub

    Private Sub chkWithDraw_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' bWithDraw mirrors the check box state.
        If chkWithDraw.Checked Then
            bWithDraw = True

        Else
            bWithDraw = False

        End If

    End Sub


    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' The buttons use the same save modes as the menu items.
        PSaveBill(1)

    End Sub

    Private Sub btnSumit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSumit.Click
        If MessageBox.Show("保存后将会打印,是否保存?", "提示", _
   MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            PSaveBill(2)
        End If
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If MessageBox.Show("是否退出?", "提示", _
            MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            Me.Close()
            ' InputPanel1 is disposed after Close has been called on the form.
            InputPanel1.Dispose()
        End If
    End Sub
End Class
