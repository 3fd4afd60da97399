' Stand-in for the maker's servers: the data server (WCF service IContract, SOAP 1.1 over HTTP at
' http://IP:PORT/QuareTra), the print service (IPrintContract at /TSPrinter) and the start-up registry
' (ASMX TSStartUp, PChkClientID). Every port given serves all three. The database is SQLite, built
' fresh at start from PBasicData.sql, POSDB.sql, ServerTables.sql and SampleData.sql; the client's T-SQL runs
' through the SQL CE stand-in's translator.
' Start: mono Server.exe [data=FOLDER] [print=FOLDER] PORT [PORT ...]
Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Serialization
Imports Mono.Data.Sqlite

Module Server
    Const sT As String = "http://tempuri.org/", sSoap As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Const sXsi As String = "http://www.w3.org/2001/XMLSchema-instance"
    Private oCon As SqliteConnection
    Private sDataDir As String = Path.Combine(Path.GetTempPath(), "TORBEZOServer")
    Private sPrintDir As String
    Private bBasicFile() As Byte = New Byte() {}
    Private iJob As Integer

    Sub Main(ByVal args() As String)
        Dim oListener As New HttpListener
        For Each sArg As String In args
            If sArg.StartsWith("data=") Then sDataDir = sArg.Substring(5)
            If sArg.StartsWith("print=") Then sPrintDir = sArg.Substring(6)
            If IsNumeric(sArg) Then oListener.Prefixes.Add("http://*:" & sArg & "/")
        Next
        oListener.Start()
        If sPrintDir Is Nothing Then sPrintDir = Path.Combine(sDataDir, "Print")
        Directory.CreateDirectory(sDataDir)
        Directory.CreateDirectory(sPrintDir)
        Dim sDB As String = Path.Combine(sDataDir, "Server.db")
        If File.Exists(sDB) Then File.Delete(sDB)
        oCon = New SqliteConnection("Data Source=" & sDB)
        oCon.Open()
        For Each sFile As String In New String() {"PBasicData.sql", "POSDB.sql", "ServerTables.sql", "SampleData.sql"}
            PRunScript(oCon, sFile)
        Next
        Console.WriteLine("Server up: database " & sDB & ", print jobs " & sPrintDir)
        Do
            PHandle(oListener.GetContext())
        Loop
    End Sub

    Private Sub PRunScript(ByVal oConn As SqliteConnection, ByVal sFile As String)
        Dim sPath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sFile)
        Using oCmd As New SqliteCommand(File.ReadAllText(sPath), oConn)
            oCmd.ExecuteNonQuery()
        End Using
    End Sub

#Region "SOAP"
    Private Sub PHandle(ByVal oCtx As HttpListenerContext)
        Dim sReply As String, iStatus As Integer = 200, sNs As String = sT, sOp As String = ""
        Try
            Dim oDoc As New XmlDocument
            oDoc.Load(oCtx.Request.InputStream)
            Dim oBody As XmlElement = oDoc.GetElementsByTagName("Body", sSoap)(0)
            Dim oOp As XmlElement = oBody.SelectSingleNode("*")
            sOp = oOp.LocalName : sNs = oOp.NamespaceURI
            sReply = "<" & sOp & "Response xmlns=""" & sNs & """>" & PCall(oOp) & "</" & sOp & "Response>"
        Catch ex As Exception
            Console.WriteLine(sOp & ": " & ex.ToString)
            iStatus = 500
            sReply = "<s:Fault><faultcode>s:Server</faultcode><faultstring>" & PEsc(ex.Message) & "</faultstring></s:Fault>"
        End Try
        Dim bOut() As Byte = Encoding.UTF8.GetBytes("<s:Envelope xmlns:s=""" & sSoap & """><s:Body>" & sReply & "</s:Body></s:Envelope>")
        oCtx.Response.StatusCode = iStatus
        oCtx.Response.ContentType = "text/xml; charset=utf-8"
        oCtx.Response.OutputStream.Write(bOut, 0, bOut.Length)
        oCtx.Response.Close()
    End Sub

    Private Function PCall(ByVal oOp As XmlElement) As String
        Dim sOp As String = oOp.LocalName
        Select Case sOp
            Case "PCheckUserCount"
                Return PRes(sOp, "false")
            Case "PSelectData"
                Dim sTable As String = PArg(oOp, "sVTName")
                Return PResDS(oOp, PFill("Select " & PArg(oOp, "sFields") & " From " & sTable & PArg(oOp, "sVSelectCondition"), sTable))
            Case "PRunCmd"
                Return PResDS(oOp, PRunCmd(PArg(oOp, "sCom")))
            Case "PGetDataToFillOneDSByCon"
                Dim aCon As List(Of String) = PArgArray(oOp, "sCon"), aName As List(Of String) = PArgArray(oOp, "sTName")
                Dim oDS As New DataSet
                For i As Integer = 0 To aCon.Count - 1
                    If aCon(i) <> "" Then PFill(aCon(i), aName(i), oDS)
                Next
                Return PResDS(oOp, oDS)
            Case "PUpdate"
                Return PRes(sOp, PUpdate(PArgDS(oOp, "UpDataSet")))
            Case "PUpdateBillWithDS4"
                Dim iBillNum As Integer, sErr As String = ""
                Dim iRes As Integer = PUpdateBill(PArgDS(oOp, "UpDataSet1"), PArgDS(oOp, "UpDataSet2"), PArgDS(oOp, "UpDataSet3"), PArgDS(oOp, "UpDataSet4"), iBillNum, sErr)
                Return PRes(sOp, iRes) & "<iBillNum>" & iBillNum & "</iBillNum><sMyErrCode>" & PEsc(sErr) & "</sMyErrCode>"
            Case "PUploadBill", "PBatchUpdatePOSBill"
                Dim aDS As New List(Of DataSet)
                For i As Integer = 1 To 8
                    aDS.Add(PArgDS(oOp, "UpDataSet" & i))
                Next
                Dim iCount As Integer, iLastID As Integer
                Using oTrans As SqliteTransaction = oCon.BeginTransaction
                    iLastID = PStoreBills(aDS, iCount)
                    oTrans.Commit()
                End Using
                Return PRes(sOp, If(sOp = "PUploadBill", iCount, iLastID))
            Case "PGetBasicDataFileLength"
                bBasicFile = PBuildBasicFile()
                Return PRes(sOp, bBasicFile.LongLength)
            Case "PGetBasicDataFileByte"
                Dim lPos As Long = Math.Min(CLng(PArg(oOp, "lPosition")), bBasicFile.LongLength)
                Dim bPart(CInt(Math.Min(CLng(PArg(oOp, "lByteLength")), bBasicFile.LongLength - lPos)) - 1) As Byte
                Array.Copy(bBasicFile, lPos, bPart, 0, bPart.Length)
                Return PRes(sOp, Convert.ToBase64String(bPart))
            Case "PJudgeExistGoodsAtt"
                Dim oDS As DataSet = PFill("SELECT JID FROM TGoods WHERE JID = @p0 AND (JAuxClassID1 > 0 OR JAuxClassID2 > 0 OR JUseAuxID > 0)", "TGoods", Nothing, CInt(PArg(oOp, "iGoodsID")))
                Return PRes(sOp, If(oDS.Tables(0).Rows.Count > 0, "true", "false"))
            Case "PTicketPrint"
                File.WriteAllText(PJobFile("Ticket", "txt"), PArg(oOp, "sPrintText"), Encoding.UTF8)
                Return PRes(sOp, "true")
            Case "PExcelPrint"
                PExcelPrint(CInt(PArg(oOp, "iBillID")), CInt(PArg(oOp, "iFunctionID")))
                Return PRes(sOp, "true")
            Case "PChkClientID"
                Return PResDS(oOp, PFill("SELECT JServerIP FROM TRegClient WHERE JUserCode = @p0", "TRegClient", Nothing, PArg(oOp, "iUnitID")))
        End Select
        Throw New NotSupportedException("Operation not served: " & sOp)
    End Function

    Private Function PRes(ByVal sOp As String, ByVal oValue As Object) As String
        Return "<" & sOp & "Result>" & PEsc(oValue.ToString) & "</" & sOp & "Result>"
    End Function

    Private Function PResDS(ByVal oOp As XmlElement, ByVal oDS As DataSet) As String
        Dim oWriter As New StringWriter, oNames As New XmlSerializerNamespaces
        oNames.Add("", oOp.NamespaceURI)
        Dim oXml As XmlWriter = XmlWriter.Create(oWriter, New XmlWriterSettings With {.OmitXmlDeclaration = True})
        Dim oSer As New XmlSerializer(GetType(DataSet), New XmlRootAttribute(oOp.LocalName & "Result") With {.Namespace = oOp.NamespaceURI})
        oSer.Serialize(oXml, oDS, oNames)
        oXml.Flush()
        Return oWriter.ToString
    End Function

    Private Function PEsc(ByVal s As String) As String
        Return System.Security.SecurityElement.Escape(s)
    End Function

    Private Function PElem(ByVal oOp As XmlElement, ByVal sName As String) As XmlElement
        For Each oNode As XmlNode In oOp.ChildNodes
            If oNode.LocalName = sName AndAlso TypeOf oNode Is XmlElement AndAlso CType(oNode, XmlElement).GetAttribute("nil", sXsi) <> "true" Then Return oNode
        Next
        Return Nothing
    End Function

    Private Function PArg(ByVal oOp As XmlElement, ByVal sName As String) As String
        Dim oElem As XmlElement = PElem(oOp, sName)
        Return If(oElem Is Nothing, "", oElem.InnerText)
    End Function

    Private Function PArgArray(ByVal oOp As XmlElement, ByVal sName As String) As List(Of String)
        Dim aOut As New List(Of String), oElem As XmlElement = PElem(oOp, sName)
        If oElem IsNot Nothing Then
            For Each oItem As XmlElement In oElem.SelectNodes("*")
                aOut.Add(If(oItem.GetAttribute("nil", sXsi) = "true", Nothing, oItem.InnerText))
            Next
        End If
        Return aOut
    End Function

    Private Function PArgDS(ByVal oOp As XmlElement, ByVal sName As String) As DataSet
        Dim oElem As XmlElement = PElem(oOp, sName)
        If oElem Is Nothing OrElse Not oElem.HasChildNodes Then Return Nothing
        Dim oSer As New XmlSerializer(GetType(DataSet), New XmlRootAttribute(oElem.LocalName) With {.Namespace = oElem.NamespaceURI})
        Return oSer.Deserialize(New XmlNodeReader(oElem))
    End Function
#End Region

#Region "Queries"
    ' Runs a query into a table of oDS (new DataSet when Nothing); integers go back as Int32, reals
    ' (and the aDecimal columns) as Decimal, as SQL Server would give them. An expression column of
    ' an empty result has no type under SQLite: a quoted literal gives String, anything else Decimal.
    Private Function PFill(ByVal sSql As String, ByVal sTable As String, Optional ByVal oDS As DataSet = Nothing, Optional ByVal oPara As Object = Nothing, Optional ByVal aDecimal() As String = Nothing) As DataSet
        If oDS Is Nothing Then oDS = New DataSet
        Dim oRaw As New DataTable(sTable)
        Using oCmd As New SqliteCommand(System.Data.SqlServerCe.SqlCeTranslator.PTranslate(sSql), oCon)
            If oPara IsNot Nothing Then
                For Each oKey As KeyValuePair(Of String, Object) In PParas(oPara)
                    oCmd.Parameters.AddWithValue(oKey.Key, oKey.Value)
                Next
            End If
            Using oAdapter As New SqliteDataAdapter(oCmd)
                oAdapter.Fill(oRaw)
            End Using
        End Using
        Dim oTable As DataTable = oRaw.Clone
        For Each oCol As DataColumn In oTable.Columns
            If oCol.DataType Is GetType(Long) Then oCol.DataType = GetType(Integer)
            If oCol.DataType Is GetType(Object) Then oCol.DataType = If(Regex.IsMatch(sSql, "'[^']*'\s+as\s+" & oCol.ColumnName & "\b|\b" & oCol.ColumnName & "\s*=\s*'", RegexOptions.IgnoreCase), GetType(String), GetType(Decimal))
            If oCol.DataType Is GetType(Double) OrElse (aDecimal IsNot Nothing AndAlso Array.IndexOf(aDecimal, oCol.ColumnName) >= 0) Then oCol.DataType = GetType(Decimal)
        Next
        For Each oRow As DataRow In oRaw.Rows
            oTable.Rows.Add(oRow.ItemArray)
        Next
        oTable.AcceptChanges()
        oDS.Tables.Add(oTable)
        Return oDS
    End Function

    Private Function PParas(ByVal oPara As Object) As Dictionary(Of String, Object)
        If TypeOf oPara Is Dictionary(Of String, Object) Then Return oPara
        Return New Dictionary(Of String, Object) From {{"@p0", oPara}}
    End Function

    Private Function PExec(ByVal sSql As String, ByVal oParas As Dictionary(Of String, Object)) As Integer
        Using oCmd As New SqliteCommand(sSql, oCon)
            For Each oKey As KeyValuePair(Of String, Object) In oParas
                oCmd.Parameters.AddWithValue(oKey.Key, oKey.Value)
            Next
            Return oCmd.ExecuteNonQuery()
        End Using
    End Function

    Private Function PScalar(ByVal sSql As String, ByVal ParamArray aPara() As Object) As Object
        Using oCmd As New SqliteCommand(sSql, oCon)
            For i As Integer = 0 To aPara.Length - 1
                oCmd.Parameters.AddWithValue("@p" & i, aPara(i))
            Next
            Return oCmd.ExecuteScalar()
        End Using
    End Function

    ' Plain SQL, or one of the stored procedures the client calls, done as the query it names.
    Private Function PRunCmd(ByVal sCom As String) As DataSet
        Dim oMatch As Match = Regex.Match(sCom, "^\s*(exec\s+)?(CCoreGoodsStockCost|CPayCollectAccGather)\b(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If Not oMatch.Success Then Return PFill(sCom, "Table")
        Dim oArgs As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each oArg As Match In Regex.Matches(oMatch.Groups(3).Value, "@(\w+)\s*=\s*('(?:[^']|'')*'|[^,\s]+)")
            Dim sValue As String = oArg.Groups(2).Value
            If sValue.StartsWith("'") Then sValue = sValue.Substring(1, sValue.Length - 2).Replace("''", "'")
            oArgs(oArg.Groups(1).Value) = sValue
        Next
        Dim sArg As Func(Of String, String) = Function(sName) If(oArgs.ContainsKey(sName), oArgs(sName), "")
        If oMatch.Groups(2).Value.ToUpper = "CCOREGOODSSTOCKCOST" Then
            ' Goods with each unit, the stock on hand in @sStockID, the cost when @NeedCost=1 and the
            ' price of the client's price type; @sMoblieCondition filters the list.
            Return PFill("SELECT * FROM (SELECT u.*, ifnull((SELECT SUM(m.JQty) FROM VStockMove m WHERE m.JGoodsID = u.JGoodsID AND m.JStockID = @stock), 0) AS JStockQty," &
                " CASE WHEN @cost = 1 THEN u.JRefCostPrice ELSE 0 END AS JCostPrice," &
                " CASE @ptype WHEN 2 THEN u.JWholesalePrice WHEN 3 THEN u.JSale3Price WHEN 4 THEN u.JSale4Price WHEN 5 THEN u.JSale5Price" &
                " WHEN 6 THEN u.JSale6Price WHEN 7 THEN u.JSale7Price ELSE u.JPointSalePrice END AS JSupClientPrice FROM VGoodsUnit u) TGoods " &
                sArg("sMoblieCondition"), "Table", Nothing, New Dictionary(Of String, Object) From {
                {"@stock", Val(sArg("sStockID"))}, {"@cost", Val(sArg("NeedCost"))}, {"@ptype", Val(sArg("sSupClientPriceType"))}},
                New String() {"JStockQty", "JCostPrice", "JSupClientPrice"})
        End If
        ' The client's balance (TSupClient.jendamt) gathered into the fields asked for.
        Return PFill("SELECT " & sArg("sFields") & " FROM TSupClient WHERE JID = @p0", "Table", Nothing, Val(sArg("sSupClientID")))
    End Function
#End Region

#Region "Updates"
    Private Function PColumns(ByVal sTable As String) As List(Of String)
        Dim aCols As New List(Of String)
        For Each oRow As DataRow In PFill("PRAGMA table_info(" & sTable & ")", "Cols").Tables(0).Rows
            aCols.Add(oRow("name"))
        Next
        If aCols.Count = 0 Then Throw New ArgumentException("No table " & sTable)
        Return aCols
    End Function

    ' The server table of a client table name: VStockIOGrid -> TStockIOGrid, "TInformText tt ..." -> TInformText.
    Private Function PTableOf(ByVal sName As String) As String
        sName = sName.Trim.Split(" "c)(0)
        If sName.StartsWith("V") Then sName = "T" & sName.Substring(1)
        Return sName
    End Function

    ' Inserts the row's columns that the table has (JID is left to the table), returns the new JID.
    Private Function PInsert(ByVal sTable As String, ByVal oRow As DataRow, ByVal aSet As Dictionary(Of String, Object)) As Integer
        Dim aNames As New List(Of String), oParas As New Dictionary(Of String, Object)
        For Each sCol As String In PColumns(sTable)
            If sCol = "JID" Then Continue For
            If aSet.ContainsKey(sCol) Then
                oParas("@" & sCol) = aSet(sCol)
            ElseIf oRow.Table.Columns.Contains(sCol) Then
                oParas("@" & sCol) = oRow(sCol)
            Else
                Continue For
            End If
            aNames.Add(sCol)
        Next
        PExec("INSERT INTO " & sTable & " (" & String.Join(",", aNames.ToArray) & ") VALUES (@" & String.Join(",@", aNames.ToArray) & ")", oParas)
        Return CInt(PScalar("SELECT last_insert_rowid()"))
    End Function

    Private Sub PUpdateRow(ByVal sTable As String, ByVal oRow As DataRow)
        Dim aSets As New List(Of String), oParas As New Dictionary(Of String, Object) From {{"@JID", oRow("JID")}}
        For Each sCol As String In PColumns(sTable)
            If sCol = "JID" OrElse Not oRow.Table.Columns.Contains(sCol) Then Continue For
            aSets.Add(sCol & " = @" & sCol)
            oParas("@" & sCol) = oRow(sCol)
        Next
        PExec("UPDATE " & sTable & " SET " & String.Join(", ", aSets.ToArray) & " WHERE JID = @JID", oParas)
    End Sub

    ' Applies the changes of the DataSet's first table to the table it names, by JID.
    Private Function PUpdate(ByVal oDS As DataSet) As Integer
        Dim sTable As String = PTableOf(oDS.Tables(0).TableName), iCount As Integer
        Using oTrans As SqliteTransaction = oCon.BeginTransaction
            For Each oRow As DataRow In oDS.Tables(0).Rows
                Select Case oRow.RowState
                    Case DataRowState.Added
                        PInsert(sTable, oRow, New Dictionary(Of String, Object))
                    Case DataRowState.Modified
                        PUpdateRow(sTable, oRow)
                    Case DataRowState.Deleted
                        PExec("DELETE FROM " & sTable & " WHERE JID = @JID", New Dictionary(Of String, Object) From {{"@JID", oRow("JID", DataRowVersion.Original)}})
                    Case Else
                        Continue For
                End Select
                iCount += 1
            Next
            oTrans.Commit()
        End Using
        Return iCount
    End Function

    ' Next bill code from TBillNumber: prefix (TBillInfo.JCode), dept, yy, mm, "-", six digits; the
    ' number asked for is kept when it is still free. Returns the number used.
    Private Function PTakeBillNum(ByVal oBill As DataRow, ByVal sTable As String, ByRef sCode As String) As Integer
        Dim dDate As Date = oBill("JBillDate"), iDept As Integer = oBill("JDeptID"), iType As Integer = oBill("JBillType")
        Dim oLast As Object = PScalar("SELECT JBillLastNO FROM TBillNumber WHERE JDeptID = @p0 AND JBillInfoID = @p1 AND JYear = @p2 AND JMonthNO = @p3", iDept, iType, dDate.Year, dDate.Month)
        Dim iLast As Integer = If(oLast Is Nothing OrElse IsDBNull(oLast), 0, CInt(oLast)), iNum As Integer
        If sCode Is Nothing OrElse sCode.Length < 7 Then
            sCode = PScalar("SELECT JCode FROM TBillInfo WHERE JID = @p0", iType) & iDept.ToString("000") & dDate.ToString("yyMM") & "-000000"
        End If
        iNum = CInt(Val(sCode.Substring(sCode.Length - 6)))
        If iNum <= iLast OrElse CInt(PScalar("SELECT COUNT(*) FROM " & sTable & " WHERE JBillCode = @p0", sCode)) > 0 Then iNum = iLast + 1
        sCode = sCode.Substring(0, sCode.Length - 6) & iNum.ToString("000000")
        ' iNum is above iLast here, so it becomes the month's last number.
        PExec(If(oLast Is Nothing, "INSERT INTO TBillNumber (JDeptID, JBillInfoID, JYear, JMonthNO, JBillLastNO) VALUES (@d, @t, @y, @m, @n)",
                 "UPDATE TBillNumber SET JBillLastNO = @n WHERE JDeptID = @d AND JBillInfoID = @t AND JYear = @y AND JMonthNO = @m"),
              New Dictionary(Of String, Object) From {{"@d", iDept}, {"@t", iType}, {"@y", dDate.Year}, {"@m", dDate.Month}, {"@n", iNum}})
        Return iNum
    End Function

    ' A bill (DS1) with its grid (DS2) and aux rows (DS3, DS4): a new bill (JID null) is numbered and
    ' inserted, a changed one updated with its lines replaced. Returns the bill's JID, or -1 with the
    ' error in sErr.
    Private Function PUpdateBill(ByVal oDS1 As DataSet, ByVal oDS2 As DataSet, ByVal oDS3 As DataSet, ByVal oDS4 As DataSet, ByRef iBillNum As Integer, ByRef sErr As String) As Integer
        Dim oTrans As SqliteTransaction = oCon.BeginTransaction
        Try
            Dim oBill As DataRow = oDS1.Tables(0).Rows(0), sTable As String = PTableOf(oDS1.Tables(0).TableName), iID As Integer
            Dim sCode As String = oBill("JBillCode").ToString
            If IsDBNull(oBill("JID")) Then
                iBillNum = PTakeBillNum(oBill, sTable, sCode)
                iID = PInsert(sTable, oBill, New Dictionary(Of String, Object) From {{"JBillCode", sCode}})
            Else
                iID = oBill("JID")
                iBillNum = CInt(Val(Right(sCode, 6)))
                PUpdateRow(sTable, oBill)
            End If
            For Each oDS As DataSet In New DataSet() {oDS2, oDS3, oDS4}
                If oDS Is Nothing OrElse oDS.Tables.Count = 0 Then Continue For
                Dim sLines As String = PTableOf(oDS.Tables(0).TableName)
                PExec("DELETE FROM " & sLines & " WHERE JBillID = @id", New Dictionary(Of String, Object) From {{"@id", iID}})
                For Each oRow As DataRow In oDS.Tables(0).Rows
                    If oRow.RowState <> DataRowState.Deleted Then PInsert(sLines, oRow, New Dictionary(Of String, Object) From {{"JBillID", iID}})
                Next
            Next
            oTrans.Commit()
            Return iID
        Catch ex As Exception
            oTrans.Rollback()
            Console.WriteLine("PUpdateBillWithDS4: " & ex.ToString)
            sErr = ex.Message
            Return -1
        End Try
    End Function

    ' Bills uploaded from the device: each bill table gets new JIDs (and bill codes where the table
    ' has them), and its grid and aux rows follow their bill. Returns the last new JID; iCount counts bills.
    Private Function PStoreBills(ByVal aDS As List(Of DataSet), ByRef iCount As Integer) As Integer
        Dim oMaps As New Dictionary(Of String, Dictionary(Of Integer, Integer)), iLastID As Integer
        For Each oDS As DataSet In aDS
            If oDS Is Nothing OrElse oDS.Tables.Count = 0 Then Continue For
            Dim sTable As String = PTableOf(oDS.Tables(0).TableName)
            Dim sBills As String = Regex.Replace(sTable, "Grid(Aux)?$", "Bill")
            If Not oMaps.ContainsKey(sBills) Then oMaps(sBills) = New Dictionary(Of Integer, Integer)
            Dim bCode As Boolean = PColumns(sTable).Contains("JBillCode")
            For Each oRow As DataRow In oDS.Tables(0).Rows
                If oRow.RowState = DataRowState.Deleted Then Continue For
                If sTable = sBills Then
                    Dim aSet As New Dictionary(Of String, Object)
                    If bCode Then
                        Dim sCode As String = oRow("JBillCode").ToString
                        PTakeBillNum(oRow, sTable, sCode)
                        aSet("JBillCode") = sCode
                    End If
                    iLastID = PInsert(sTable, oRow, aSet)
                    oMaps(sBills)(oRow("JID")) = iLastID
                    iCount += 1
                Else
                    PInsert(sTable, oRow, New Dictionary(Of String, Object) From {{"JBillID", oMaps(sBills)(oRow("JBillID"))}})
                End If
            Next
        Next
        Return iLastID
    End Function
#End Region

#Region "Files"
    ' PBasicData.sdf: the base-data schema with the rows of its base tables (bill tables stay empty).
    Private Function PBuildBasicFile() As Byte()
        Dim sFile As String = Path.Combine(sDataDir, "PBasicData.sdf"), aTables As New List(Of String)
        If File.Exists(sFile) Then File.Delete(sFile)
        Using oNew As New SqliteConnection("Data Source=" & sFile)
            oNew.Open()
            PRunScript(oNew, "PBasicData.sql")
            PRunScript(oNew, "POSDB.sql")
            Using oCmd As New SqliteCommand("SELECT name FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%'", oNew)
                Dim oReader As SqliteDataReader = oCmd.ExecuteReader
                Do While oReader.Read
                    aTables.Add(oReader.GetString(0))
                Loop
                oReader.Close()
            End Using
        End Using
        PExec("ATTACH DATABASE @f AS b", New Dictionary(Of String, Object) From {{"@f", sFile}})
        Try
            For Each sTable As String In aTables
                If Not Regex.IsMatch(sTable, "(Bill|Grid|GridAux|BillNumber)$") Then PExec("INSERT INTO b." & sTable & " SELECT * FROM main." & sTable, New Dictionary(Of String, Object))
            Next
        Finally
            PExec("DETACH DATABASE b", New Dictionary(Of String, Object))
        End Try
        Return File.ReadAllBytes(sFile)
    End Function

    Private Function PJobFile(ByVal sKind As String, ByVal sExt As String) As String
        iJob += 1
        Return Path.Combine(sPrintDir, sKind & "_" & Now.ToString("yyyyMMdd_HHmmss") & "_" & iJob & "." & sExt)
    End Function

    ' The bill the ids name, with its grid rows, as a CSV file.
    Private Sub PExcelPrint(ByVal iBillID As Integer, ByVal iFunctionID As Integer)
        Dim sKind As String = If(iFunctionID = 1301 OrElse iFunctionID = 1302, "Order", "StockIO")
        Dim oBill As DataTable = PFill("SELECT * FROM V" & sKind & "BillBrow WHERE JID = @p0", "Bill", Nothing, iBillID).Tables(0)
        If oBill.Rows.Count = 0 Then Throw New ArgumentException("No bill " & iBillID)
        Dim oGrid As DataTable = PFill("SELECT * FROM T" & sKind & "Grid WHERE JBillID = @p0 ORDER BY JID", "Grid", Nothing, iBillID).Tables(0)
        Dim oText As New StringBuilder
        For Each oTable As DataTable In New DataTable() {oBill, oGrid}
            Dim aCells As New List(Of String)
            For Each oCol As DataColumn In oTable.Columns
                aCells.Add(oCol.ColumnName)
            Next
            oText.AppendLine(String.Join(",", aCells.ToArray))
            For Each oRow As DataRow In oTable.Rows
                aCells.Clear()
                For Each oValue As Object In oRow.ItemArray
                    aCells.Add("""" & oValue.ToString.Replace("""", """""") & """")
                Next
                oText.AppendLine(String.Join(",", aCells.ToArray))
            Next
            oText.AppendLine()
        Next
        File.WriteAllText(PJobFile("Bill" & iBillID, "csv"), oText.ToString, Encoding.UTF8)
    End Sub
#End Region
End Module
