' Wraps the two remote service proxies the client uses: one for data and bill operations at
' /QuareTra and one for printing at /TSPrinter, each built from a host and port held in
' SystemPara. Callers reach the data proxy through the single object from Instance(). Most methods
' forward to it with the shared SystemPara.iDALPara array, and selects pass their results through
' PDecompressDataSet. The constructor builds the data proxy only when SystemPara already holds an
' IP and port, so those must be loaded first (PReadAStationPara reads them from a text file beside
' the executable), or PChangeServerIP must be called later. The print proxy exists only after
' PReSetPrintIP, and tickets go to a Bluetooth serial port, the print service or a local printer
' depending on SystemPara.iPrint.
Imports System.IO
Imports TORBEZO.QuareTra
Imports System.ServiceModel
Imports System.ServiceModel.Channels

Public Class ClientData
    ''' <summary>
    ''' Data-service proxy; Nothing until an IP and port are known, and replaced on each
    ''' PChangeServerIP.
    ''' </summary>
    Private oTSMobiService As ContractClient
    ''' <summary>
    ''' Print-service proxy; set only by PReSetPrintIP, and only when the local IP and port are both
    ''' non-empty.
    ''' </summary>
    Private oPrintService As PrintContractClient
    ''' <summary>
    ''' Serial port path chosen by PGetBluetoothDeviceInfo before each Bluetooth print.
    ''' </summary>
    Private sBluetoothPort As String

    ''' <summary>
    ''' Record ID returned by the last successful PUpdateBillWithDS4.
    ''' </summary>
    Public iVID As Integer

    Public sRetBillCode As String
    ''' <summary>
    ''' Lazily created single instance shared by all callers of Instance().
    ''' </summary>
    Private Shared insideClientData As ClientData

    ''' <summary>
    ''' Written into slot 4 of SystemPara.iDALPara during PSelectData and PRunCmd; it starts at 0
    ''' and this class never changes it.
    ''' </summary>
    Dim iCompressDS As Integer = 0

    ''' <summary>
    ''' Creates the object on the first call and returns that same object afterwards.
    ''' </summary>
    Public Shared Function Instance() As ClientData
        If (insideClientData Is Nothing) Then
            insideClientData = New ClientData()
        End If
        Return insideClientData
    End Function
    ''' <summary>
    ''' Leaves oTSMobiService as Nothing if either SystemPara.sIP or SystemPara.sHttpPort is empty;
    ''' calls made before a proxy exists will throw.
    ''' </summary>
    Private Sub New()
        If oTSMobiService Is Nothing Then
            If SystemPara.sHttpPort <> "" AndAlso SystemPara.sIP <> "" Then
                PCreateQuareTraProxy(SystemPara.sIP, SystemPara.sHttpPort)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Replaces the data proxy, so every later call goes to the new address.
    ''' </summary>
    Public Sub PChangeServerIP(ByVal sIP As String, ByVal sPort As String)
        Call PCreateQuareTraProxy(sIP, sPort)
    End Sub
    ''' <summary>
    ''' If either local value is empty, PCreatePrintProxy does nothing and the old print proxy
    ''' stays.
    ''' </summary>
    Public Sub PReSetPrintIP()
        Call PCreatePrintProxy(SystemPara.sLocalIP, SystemPara.sLocalPort)
    End Sub
    Private Sub PCreateQuareTraProxy(ByVal sIP As String, ByVal sPort As String)
        Dim binding As ServiceModel.Channels.Binding = ContractClient.CreateDefaultBinding()
        ' TimeSpan(10, 45, 0) is 10 hours 45 minutes, applied to both send and receive.
        binding.ReceiveTimeout = New TimeSpan(10, 45, 0)
        binding.SendTimeout = New TimeSpan(10, 45, 0)
        ' The casts require the default binding to be a CustomBinding that contains an HTTP
        ' transport element. The limits are raised to Int32.MaxValue (2,147,483,647 bytes) so that
        ' large DataSet messages are not rejected for size.
        CType(binding, CustomBinding).Elements.Find(Of HttpTransportBindingElement).MaxReceivedMessageSize = Int32.MaxValue
        CType(binding, CustomBinding).Elements.Find(Of HttpTransportBindingElement).MaxBufferPoolSize = Int32.MaxValue
        CType(binding, CustomBinding).Elements.Find(Of HttpTransportBindingElement).MaxBufferSize = Int32.MaxValue

        Dim endpoint As ServiceModel.EndpointAddress = New ServiceModel.EndpointAddress("http://" + sIP + ":" + sPort + "/QuareTra")
        oTSMobiService = Nothing
        oTSMobiService = New ContractClient(binding, endpoint)
    End Sub
    Private Sub PCreatePrintProxy(ByVal sIP As String, ByVal sPort As String)
        If sIP <> "" AndAlso sPort <> "" Then
            Dim binding As ServiceModel.Channels.Binding = ContractClient.CreateDefaultBinding()
            ' The value is in ticks: 100 × 60 × 1000 × 1000 = 6,000,000,000 ticks of 100 ns, which
            ' is 600 s or 10 minutes. The L suffix keeps the product in Long, because it is larger
            ' than Int32 can hold.
            binding.SendTimeout = New TimeSpan(100L * 60 * 1000 * 1000)
            ' 131,072,000 bytes is 125 × 1,048,576.
            CType(binding, CustomBinding).Elements.Find(Of HttpTransportBindingElement).MaxReceivedMessageSize = 131072000
            Dim endpoint As ServiceModel.EndpointAddress = New ServiceModel.EndpointAddress("http://" + sIP + ":" + sPort + "/TSPrinter")
            oPrintService = Nothing
            oPrintService = New PrintContractClient(binding, endpoint)
        End If
    End Sub
    Public Function PBatchUpdatePOSBill(ByVal UpDataSet1 As DataSet, ByVal UpDataSet2 As DataSet, ByVal UpDataSet3 As DataSet) As Integer
        Return oTSMobiService.PBatchUpdatePOSBill(UpDataSet1, UpDataSet2, UpDataSet3, SystemPara.iDALPara)
    End Function
    Public Function PGetDataToFillOneDSByCon(ByVal sCon() As String, ByVal sTName() As String) As DataSet
        Return oTSMobiService.PGetDataToFillOneDSByCon(sCon, sTName, SystemPara.iDALPara)

    End Function
    ''' <summary>
    ''' Any exception is swallowed and Nothing is returned, so callers must check the result for
    ''' Nothing.
    ''' </summary>
    Public Function PSelectData(ByVal sVTName As String, ByVal sFields As String, ByVal sVSelectCondition As String) As DataSet
        Dim oDS As DataSet = Nothing
        Try
            SystemPara.iDALPara(4) = iCompressDS
            oDS = PDecompressDataSet(oTSMobiService.PSelectData(sVTName, sFields, sVSelectCondition, SystemPara.iDALPara))
        Catch ex As Exception

        Finally
            ' Resetting slot 4 in Finally means later calls that send the shared iDALPara array
            ' see 0 there, even after a failure.
            SystemPara.iDALPara(4) = 0
        End Try

        Return oDS
    End Function
    ''' <summary>
    ''' Follows the same slot-4 and decompression pattern as PSelectData; a failed call returns
    ''' Nothing.
    ''' </summary>
    Public Function PRunCmd(ByVal sCom As String) As DataSet
        Dim oDS As DataSet = Nothing
        Try
            SystemPara.iDALPara(4) = iCompressDS

            oDS = PDecompressDataSet(oTSMobiService.PRunCmd(sCom, SystemPara.iDALPara))
        Catch ex As Exception

        Finally
            SystemPara.iDALPara(4) = 0
        End Try

        Return oDS
    End Function

    ''' <summary>
    ''' When the DataSet has a "Compress" table with at least one row, cell (0,0) holds gzip bytes
    ''' of an XML-serialized DataSet, and the method returns that inner DataSet instead. In every
    ''' other case, Nothing included, the input is returned unchanged.
    ''' </summary>
    Private Function PDecompressDataSet(ByVal CompressDataSet As DataSet) As DataSet

        If CompressDataSet IsNot Nothing Then

            If CompressDataSet.Tables("Compress") IsNot Nothing AndAlso CompressDataSet.Tables("Compress").Rows.Count > 0 Then
                Try

                    Dim binary As Byte() = CompressDataSet.Tables("Compress").Rows(0)(0)
                    ' The tables are cleared before decompressing, so if decoding fails the error is
                    ' logged and the caller receives Nothing, as for a failed call.
                    CompressDataSet.Tables.Clear()

                    Dim compressed As IO.MemoryStream = New IO.MemoryStream
                    compressed.Write(binary, 0, binary.Length)
                    compressed.Position = 0

                    Dim xml As Byte()
                    ' The True argument (leaveOpen) keeps the underlying stream open after the
                    ' gzip stream closes; compressed is closed separately afterwards.
                    Dim gzipstr As IO.Compression.GZipStream = New IO.Compression.GZipStream(compressed, System.IO.Compression.CompressionMode.Decompress, True)

                    Dim destination As IO.MemoryStream = New IO.MemoryStream

                    ' New Byte(4096) gives a 4097-byte buffer, because VB takes the upper bound
                    ' rather than the length. Read returns 0 at the end of the stream, and that
                    ' ends the loop.
                    xml = New Byte(4096) {}
                    Dim len = -1

                    len = gzipstr.Read(xml, 0, xml.Length)
                    Do While len > 0
                        destination.Write(xml, 0, len)
                        len = gzipstr.Read(xml, 0, xml.Length)
                    Loop

                    Dim saveBuffer As Byte() = destination.ToArray

                    gzipstr.Close()
                    destination.Close()
                    compressed.Close()

                    Dim ms2 As IO.MemoryStream = New IO.MemoryStream(saveBuffer)


                    Dim myformater As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(DataSet))
                    CompressDataSet = myformater.Deserialize(ms2)


                    Return CompressDataSet

                Catch ex As Exception
                    PWriteError(ex.ToString)
                    Return Nothing
                End Try
            Else
                Return CompressDataSet
            End If
        Else
            Return CompressDataSet

        End If

    End Function

    ''' <summary>
    ''' Mid(..., 2) drops the first character of the first table's name, so a table named
    ''' "TStockIOGrid" becomes "StockIOGrid" and gets the goods/quantity condition. Other names send
    ''' an empty condition. The DataSet returned by SystemLoic.PSelectFromDS replaces the argument.
    ''' </summary>
    Private Sub PReBuildDS(ByRef myDataSet As DataSet)
        Dim sTableName As String = Mid(myDataSet.Tables(0).TableName, 2)
        Dim sCon As String = ""
        Select Case sTableName
            Case "StockIOGrid"
                sCon = "JGoodsID <> 0 and JGridQty <> 0"
        End Select
        Dim oLoic As New SystemLoic
        myDataSet = oLoic.PSelectFromDS(myDataSet, sCon, True)

    End Sub
    ''' <summary>
    ''' Sends a bill of four DataSets to the server and shows messages for failures or a changed
    ''' bill number. Returns False on any negative result or exception, and True otherwise.
    ''' </summary>
    Public Function PUpdateBillWithDS4(ByVal UpDataSet1 As DataSet, ByVal UpDataSet2 As DataSet, ByVal UpDataSet3 As DataSet, ByVal UpDataSet4 As DataSet, ByVal bModify As Boolean, ByVal bPrint As Boolean) As Boolean
        Dim sMsg As String = ""
        Dim bResult As Boolean = True
        Dim iLocalBillNum As Integer
        If SystemPara.bOnline Then
            ' Online only: the last six characters of JBillCode become the local number, e.g.
            ' "AB000123" → "000123" → 123. A non-numeric tail throws here, outside the Try. When
            ' offline, iLocalBillNum stays 0.
            iLocalBillNum = Microsoft.VisualBasic.Right(UpDataSet1.Tables(0).Rows(0).Item("JBillCode").ToString, 6)
        End If

        ' The grid DataSet is rebuilt before it is sent.
        PReBuildDS(UpDataSet2)
        Dim bException As Boolean
        Dim iRes As Integer
        Dim iBillNum As Integer
        Try
            bException = False
            ' The wait cursor is restored in Finally whether the call succeeds or throws.
            Cursor.Current = Cursors.WaitCursor
            iRes = oTSMobiService.PUpdateBillWithDS4(UpDataSet1, UpDataSet2, UpDataSet3, UpDataSet4, bModify, iBillNum, sMsg, bPrint, SystemPara.iDALPara, SystemPara.iPrint)
        Catch ex As Exception
            bException = True
            sMsg = ex.Message
        Finally
            Cursor.Current = Cursors.Default
        End Try

        If iRes < 0 OrElse bException Then
            If iRes = -1000 Then  '现在的在线交易无法超过用户数
                MessageBox.Show("超出用户数，本软件将退出 !", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Application.Exit()
            End If
            ' This message is shown for every failure, including after the -1000 case.
            MessageBox.Show(sMsg, "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            bResult = False
        Else
            ' A non-negative result is the new record ID, and iBillNum is the bill number the server
            ' stored.
            iVID = iRes
            sRetBillCode = iBillNum.ToString
            ' A DBNull JID marks a new bill. If the server's number differs from the local one and
            ' this is not a modification, the user is warned; e.g. local 123 and server 124 warns.
            ' Offline, iLocalBillNum is 0, so any non-zero iBillNum warns.
            If UpDataSet1.Tables(0).Rows(0).Item("JID") Is DBNull.Value Then
                If (iBillNum = iLocalBillNum) Or (bModify = True) Then

                Else
                    MessageBox.Show("原单据号已被使用，系统自动配置一新单据号给该单据！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                End If
            End If
            bResult = True
        End If

        Return bResult
    End Function
    ''' <summary>
    ''' Sums JGridAmt over the grid table and stores it in JBillAmt, only when the bill table has
    ''' that column. The sum is formatted to two decimals first, e.g. 1234.567 → "1,234.57", and
    ''' then converted back to Decimal.
    ''' </summary>
    Private Sub PSumGridAmt(ByRef UpDataSet1 As DataSet, ByVal UpDataSet2 As DataSet)
        If UpDataSet1.Tables(0).Columns.Contains("JBillAmt") Then
            Dim decTmp As Decimal
            Dim oLoic As New SystemLoic
            decTmp = Format(oLoic.PGetGridSum(UpDataSet2.Tables(0), "sum(JGridAmt)", ""), "##,##0.00")
            UpDataSet1.Tables(0).Rows(0).Item("JBillAmt") = decTmp
        End If
    End Sub
    Public Function PPrint(ByVal iBillID As Integer) As String
        Return oTSMobiService.PPrint(iBillID, SystemPara.iDALPara)
    End Function
    Public Function PUpdate(ByVal UpDataSet As DataSet) As Integer
        Return oTSMobiService.PUpdate(UpDataSet, SystemPara.iDALPara)
    End Function
    Public Function PUploadBill(ByVal UpDataSet1 As DataSet, ByVal UpDataSet2 As DataSet, ByVal UpDataSet3 As DataSet, Optional ByVal UpDataSet4 As DataSet = Nothing, Optional ByVal UpDataSet5 As DataSet = Nothing, Optional ByVal UpDataSet6 As DataSet = Nothing, Optional ByVal UpDataSet7 As DataSet = Nothing, Optional ByVal UpDataSet8 As DataSet = Nothing) As Integer
        Return oTSMobiService.PUploadBill(UpDataSet1, UpDataSet2, UpDataSet3, UpDataSet4, UpDataSet5, UpDataSet6, UpDataSet7, UpDataSet8, SystemPara.iDALPara)
    End Function
    Public Function PCheckUserCount() As Boolean
        Return oTSMobiService.PCheckUserCount(SystemPara.sUnitCode)
    End Function
    ''' <summary>
    ''' The account, department, machine and day values come from SystemPara; the file-length call
    ''' below sends the same four.
    ''' </summary>
    Public Function PGetBasicData() As Byte()
        Return oTSMobiService.PGetBasicData(SystemPara.iAccount, SystemPara.iDeptID, SystemPara.iMachineID, SystemPara.iDay)
    End Function
    Public Function PGetBasicDataFileLength() As Long
        Return oTSMobiService.PGetBasicDataFileLength(SystemPara.iAccount, SystemPara.iDeptID, SystemPara.iMachineID, SystemPara.iDay)
    End Function
    Public Function PGetBasicDataFileByte(ByVal lPosition As Long, ByVal lByteLength As Long) As Byte()
        Return oTSMobiService.PGetBasicDataFileByte(lPosition, lByteLength)
    End Function

    ''' <summary>
    ''' CodeBase is a file URI; LocalPath turns it into a normal path so the settings and error
    ''' files sit beside the assembly.
    ''' </summary>
    Public Shared Function PGetPath() As String

        Return Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase).LocalPath)

    End Function
    ''' <summary>
    ''' Reads fixed lines in this order: user code, "ip:port", local IP, local port, day, print
    ''' mode, print style. The order must match PWriteAStationPara.
    ''' </summary>
    Public Shared Function PReadAStationPara() As Boolean

        Dim stm As StreamReader = Nothing
        Try
            stm = New StreamReader(PGetPath() & "\AStationPara.txt")
            SystemPara.sUserCode = stm.ReadLine()

            Dim sIPAndPort As String = stm.ReadLine()
            If sIPAndPort IsNot Nothing AndAlso sIPAndPort.Length > 0 Then
                ' "server:9000" splits into two parts. "server" alone, or any text with more than
                ' one colon, takes the first part as the IP and uses port 8089.
                If sIPAndPort.Split(":").Length = 2 Then
                    SystemPara.sIP = sIPAndPort.Split(":")(0)
                    SystemPara.sHttpPort = sIPAndPort.Split(":")(1)
                Else
                    SystemPara.sIP = sIPAndPort.Split(":")(0)
                    SystemPara.sHttpPort = "8089"
                End If
            End If

            SystemPara.sLocalIP = stm.ReadLine()
            SystemPara.sLocalPort = stm.ReadLine()

            Dim sDay As String = stm.ReadLine()
            ' A missing line makes ReadLine return Nothing, and VB treats Nothing = "" as True, so
            ' day becomes -1. A non-numeric value throws; the catch shows it and returns False,
            ' and the fields read before that point keep their new values.
            SystemPara.iDay = IIf(sDay = "", -1, sDay)

            Dim sPrint As String = stm.ReadLine()
            SystemPara.iPrint = IIf(sPrint = "", 0, sPrint)

            Dim sPrintStyle As String = stm.ReadLine()
            SystemPara.iPrintStyle = IIf(sPrintStyle = "", 0, sPrintStyle)

            Return True
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "警告")
            Return False
        Finally
            If stm IsNot Nothing Then stm.Close()
        End Try

    End Function
    ''' <summary>
    ''' Overwrites the file, writing the lines in the order PReadAStationPara expects.
    ''' </summary>
    Public Shared Function PWriteAStationPara() As Boolean
        Dim stm As StreamWriter = Nothing
        Try
            stm = New StreamWriter(PGetPath() & "\AStationPara.txt")

            stm.WriteLine(SystemPara.sUserCode)

            ' Always written with the colon and port, so reading it back takes the two-part
            ' branch.
            stm.WriteLine(SystemPara.sIP & ":" & SystemPara.sHttpPort)

            stm.WriteLine(SystemPara.sLocalIP)
            stm.WriteLine(SystemPara.sLocalPort)
            stm.WriteLine(SystemPara.iDay)

            stm.WriteLine(SystemPara.iPrint)
            stm.WriteLine(SystemPara.iPrintStyle)


            Return True
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "警告")
            Return False
        Finally
            If stm IsNot Nothing Then stm.Close()
        End Try
    End Function

    Public Shared Function PReadPosPara() As Boolean

        Dim stm As StreamReader = Nothing
        Try
            stm = New StreamReader(PGetPath() & "\PosPara.txt")
            SystemPara.iMachineID = stm.ReadLine()

            SystemPara.iAccount = stm.ReadLine()

            Return True
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "警告")
            Return False
        Finally
            If stm IsNot Nothing Then stm.Close()
        End Try

    End Function
    Public Shared Function PWritePosPara() As Boolean

        Dim stm As StreamWriter = Nothing
        Try
            stm = New StreamWriter(PGetPath() & "\PosPara.txt")

            stm.WriteLine(SystemPara.iMachineID)

            stm.WriteLine(SystemPara.iAccount)

            Return True
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "警告")
            Return False
        Finally
            If stm IsNot Nothing Then stm.Close()
        End Try

    End Function
    ''' <summary>
    ''' Appends one timestamped line to Error.txt. Empty or Nothing input is skipped, and failures
    ''' to write are ignored.
    ''' </summary>
    Public Shared Sub PWriteError(ByVal sError As String)
        If sError = "" Then
            Exit Sub
        End If
        Dim stm As StreamWriter = Nothing
        Try

            stm = New StreamWriter(PGetPath() & "\Error.txt", True)

            stm.WriteLine(Now.ToString & ":  " & sError)

        Catch ex As Exception

        Finally
            If stm IsNot Nothing Then stm.Close()
        End Try
    End Sub
    Public Function PJudgeExistGoodsAtt(ByVal iGoodsID As Integer, ByVal sCon As String) As Boolean
        Dim bExist As Boolean = False
        Dim oDs1 As DataSet = Nothing
        ' Int(iVerID / 10) is 6 only for 60 to 69 (e.g. 65 → 6.5 → 6); for any other version the
        ' method returns False without a lookup.
        If Int(SystemPara.iVerID / 10) = 6 Then
            If SystemPara.bOnline Then
                bExist = oTSMobiService.PJudgeExistGoodsAtt(iGoodsID, sCon, SystemPara.iDALPara)
            Else
                bExist = AccessOperateBasic.Instance.PJudgeExistGoodsAtt(iGoodsID, sCon)
            End If
        End If
        Return bExist

    End Function
    ''' <summary>
    ''' Any exception, including one thrown because PReSetPrintIP never created the proxy, is shown
    ''' in a message box rather than thrown.
    ''' </summary>
    Public Sub PExcelPrint(ByVal iBillID As Integer, ByVal iFunctionID As Integer)
        Try
            oPrintService.PExcelPrint(iBillID, iFunctionID, SystemPara.iDALPara)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


    End Sub
    Public Sub PTicketPrint(ByVal oBillDS As DataSet, ByVal oGridDS As DataSet)
        Try
            Dim oLoic As New SystemLoic
            Dim sTextForPrint As String = oLoic.PGetTicketText(oBillDS, oGridDS)
            ' Modes 1, 3 and 4 print; any other value builds the text but prints nothing.
            Select Case SystemPara.iPrint


                Case 1
                    PBluetoothPrint(sTextForPrint)
                Case 3
                    oPrintService.PTicketPrint(1, sTextForPrint)
                Case 4
                    PLocalMachinePrint(sTextForPrint)
            End Select


        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub PBluetoothPrint(ByVal sPrintText As String)
        Try
            If PGetBluetoothDeviceInfo(5) Then
                Using oPort As New IO.Ports.SerialPort(sBluetoothPort)
                    ' Code page 936 is the Simplified Chinese GBK encoding; Using closes the port
                    ' even if Write throws.
                    oPort.Encoding = System.Text.Encoding.GetEncoding(936)
                    oPort.Open()
                    oPort.Write(sPrintText)
                End Using
            Else
                MsgBox("未能搜索到蓝牙设备!")
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' The Bluetooth printer is a serial port: the one env TORBEZO_BLUETOOTH_PORT names, else /dev/rfcomm0.
    ''' </summary>
    Private Function PGetBluetoothDeviceInfo(ByVal iMaxDevice As Integer) As Boolean
        sBluetoothPort = If(Environment.GetEnvironmentVariable("TORBEZO_BLUETOOTH_PORT"), "/dev/rfcomm0")
        Return File.Exists(sBluetoothPort)
    End Function
    Private Sub PLocalMachinePrint(ByVal sPrintText As String)
        Try
            Dim prt As New Lorberia.Printer

            If Not prt.IsOpen Then prt.Open()

            Dim sLine As String
            Dim sPrintLine As String
            ' Blank lines are skipped and any stray CR or LF characters are removed. Each line is
            ' written, then followed by a line feed and a 100 ms pause; the first failure shows
            ' the printer's error and stops the loop.
            For Each sLine In sPrintText.Split(vbCrLf)
                sPrintLine = ""
                If sLine.Trim = "" Then Continue For
                sPrintLine = sLine.Replace(vbCr, "").Replace(vbLf, "")

                If Not prt.WriteString(sPrintLine, 20) Then
                    MessageBox.Show("打印失败1,原因是：" & prt.Error)
                    Exit For
                End If
                If Not prt.ReturnToNextLine Then
                    MessageBox.Show("打印失败2,原因是：" & prt.Error)
                    Exit For
                End If
                Threading.Thread.Sleep(100)
            Next


            prt.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub
End Class
