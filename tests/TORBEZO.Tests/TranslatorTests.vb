''' <summary>
''' The SQL CE dialect the screens send, read through the program's data classes from the local
''' base data (the server stand-in runs the client's SQL through the same translation).
''' </summary>
Public Class TranslatorTests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so both databases are rebuilt from the scripts
    ''' every time and no test sees another's writes. Machine 1 matches the jMachineID=1 filter
    ''' below.
    ''' </summary>
    Public Sub New()
        PMakeLocalData()
        SystemPara.bOnline = False : SystemPara.sLang = "EN" : SystemPara.iMachineID = 1
    End Sub

    <Fact>
    Public Sub PosScreenQueriesReadTopAliasUnionAndMonthNumbers()
        ' Each multi-unit row is unioned with every goods row as its base unit (JMultiUnitID 0,
        ' JTransRate 1), using the alias=expression column form.
        Dim sGoods As String = "(SELECT t.JID,t.JGoodsCode,t.JGoodsName,tu.JBarCode,tu.JPointSalePrice,tu.JSale3Price,  " &
            "JMultiUnitID=tu.JID,tu.JTransRate,tu.JUnit  FROM TMultiUnit tu LEFT OUTER JOIN TGoods t ON t.JID=tu.JGoodsID " &
            " UNION ALL  SELECT JID,JGoodsCode,JGoodsName,JBarCode,JPointSalePrice,JSale3Price, JMultiUnitID=0,JTransRate=1,JUnit FROM TGoods) TGoods"
        ' Built from the current year and month, so only bills dated this month match.
        Dim sMonth As String = " where jMachineID=1 and datepart(year,JBillDate)=" & Now.Year & " and datepart(month,JBillDate)=" & Now.Month
        ' The five statements fill the five tables named in the second array, paired by position.
        Dim oDS As DataSet = AccessOperateBasic.Instance.PGetDataToFillOneDSByCon(New String() {
            "Select top 0 *,JUnit='' from TPosGrid",
            "Select top(2) JID from TGoods order by JID desc",
            "select * from " & sGoods & " where JBarCode in ('6901234500141','6901234500042') ORDER BY JMultiUnitID",
            "Select JID,JClassName from TBasicSort where JFunctionID=30600 union all select 0,'All' order by JID",
            "SELECT  Isnull(Max(JSequenceID),0) as JSequenceID FROM (SELECT Isnull(Max(JSequenceID),0) as JSequenceID FROM TPosBill" & sMonth &
            "  UNION ALL SELECT Isnull(Max(JSequenceID),0) as JSequenceID FROM TPosBillHist" & sMonth & ") AS T "},
            New String() {"TPosGrid", "TTop", "TGoods", "TBasicSort", "TSequence"})
        ' Top 0 returns no rows but keeps the schema, including the added JUnit typed as string.
        Assert.Equal(0, oDS.Tables("TPosGrid").Rows.Count)
        Assert.Equal(GetType(String), oDS.Tables("TPosGrid").Columns("JUnit").DataType)
        Assert.Equal(GetType(Decimal), oDS.Tables("TPosGrid").Columns("JGridQty").DataType)
        ' Top(2) with descending order gives the two highest ids, 5 then 4.
        Assert.Equal({5, 4}, {oDS.Tables("TTop").Rows(0)(0), oDS.Tables("TTop").Rows(1)(0)})
        Dim oGoods As DataTable = oDS.Tables("TGoods")
        ' Ordering by JMultiUnitID puts the base-unit row (0, rate 1) ahead of the multi-unit row
        ' (2, rate 12).
        Assert.Equal({0, 2}, {oGoods.Rows(0)("JMultiUnitID"), oGoods.Rows(1)("JMultiUnitID")})
        Assert.Equal({1D, 12D}, {CDec(oGoods.Rows(0)("JTransRate")), CDec(oGoods.Rows(1)("JTransRate"))})
        ' The literal row 0,'All' sorts ahead of the stored sorts; seven rows means six stored
        ' ones.
        Assert.Equal({"All", "服装"}, {oDS.Tables("TBasicSort").Rows(0)(1), oDS.Tables("TBasicSort").Rows(1)(1)})
        Assert.Equal(7, oDS.Tables("TBasicSort").Rows.Count)
        Assert.Equal(3, oDS.Tables("TSequence").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub DatesWrittenInTheCultureCompareWithStoredDates()
        Dim oCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' en-US makes the Date concatenation below produce month/day/year text, which must still
        ' compare as dates; Finally restores the culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            ' Gives the first of the month, e.g. on day 17 AddDays(-16) lands on day 1.
            Dim dFirst As Date = Today.AddDays(1 - Today.Day)
            ' The range runs from 10:00 on the first up to the first of next month; only sequences
            ' 2 and 3 fall inside it.
            Dim oDS As DataSet = AccessOperateBasic.Instance.PSelectData("TPosBillHist", "JSequenceID",
                " where JBillDate >= '" & dFirst.AddHours(10) & "' and JBillDate < '" & dFirst.AddMonths(1) & "' order by JSequenceID")
            Assert.Equal({2, 3}, {oDS.Tables(0).Rows(0)(0), oDS.Tables(0).Rows(1)(0)})
            Assert.Equal(2, oDS.Tables(0).Rows.Count)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = oCulture
        End Try
    End Sub
End Class
