''' <summary>
''' Runs a point-of-sale screen where the cashier builds a bill from goods, optionally applies a
''' member's pricing, takes payment and stores the bill either through objClientData (online) or
''' through the local AccessOperate singletons (offline). Load calls PGetDSSchma, which creates
''' empty tables shaped like the source tables and reads the last used sequence number, then binds
''' the three grids. Goods found by search (btnScan_Click) or by barcode (btnAddGoods_Click) become
''' lines in oGridDS; PSetPrice adjusts them for the chosen member, and PColumnSum recomputes the
''' total that txtAmt mirrors into lblCollect. btnSure_Click writes one header row plus all lines in
''' a single batch, then clears the form and advances SystemPara.iSequenceID. btnUploadPosBill_Click
''' pushes locally stored bills through objClientData and empties the local tables once that
''' succeeds.
''' </summary>
Public Class PosInterface
    Inherits BaseForm
    ''' <summary>
    ''' Every read and write goes through this object while SystemPara.bOnline is set; it is also
    ''' where btnUploadPosBill_Click sends the bills stored locally.
    ''' </summary>
    Dim objClientData As ClientData = ClientData.Instance
    Dim oSystemLoic As New SystemLoic
    ''' <summary>
    ''' Each set holds one table. oMemberDS and oGoodsDS hold search results bound to their grids,
    ''' oBillDS holds the single header row written at checkout, oGridDS holds the current bill's
    ''' lines, and oItemDS holds the category list for cmbType.
    ''' </summary>
    Private oMemberDS As New DataSet
    Private oGoodsDS As New DataSet
    Private oBillDS As New DataSet
    Private oGridDS As New DataSet
    Private oItemDS As New DataSet
    ''' <summary>
    ''' The line being added or updated. btnAdd_Click and btnAddGoods_Click set it before calling
    ''' PSetPrice, which reads and writes it.
    ''' </summary>
    Private oGridDSRow As DataRow
    ''' <summary>
    ''' Price multiplier of the chosen member. The default of 1 leaves prices unchanged, and
    ''' btnClear_Click restores it.
    ''' </summary>
    Private dDiscRate As Decimal = 1
    ''' <summary>
    ''' Written as JCustomID on the bill header; 0 after a clear means the bill has no member.
    ''' </summary>
    Private iMemberID As Integer
    ''' <summary>
    ''' Discount type of the chosen member; PSetPrice uses it to pick between scaling by dDiscRate
    ''' and taking JSale3Price.
    ''' </summary>
    Private iDiscID As Integer
    ''' <summary>
    ''' Holds the single goods row whose JSale3Price PSetPrice falls back to. btnAdd_Click fills it
    ''' with a copy of the picked row, and btnAddGoods_Click fills it with the barcode lookup.
    ''' </summary>
    Private oDS As New DataSet
    ''' <summary>
    ''' Used offline. oAccessOperateBasic serves goods, members and categories, while
    ''' oAccessOperateBill serves bills and sequence numbers and is also the source for uploads.
    ''' </summary>
    Private oAccessOperateBasic As AccessOperateBasic = AccessOperateBasic.Instance
    Private oAccessOperateBill As AccessOperateBill = AccessOperateBill.Instance
    Private oSetServerIP As New SetServerIP
    ''' <summary>
    ''' Mirrors chkWithDraw. When set, lines are added with negative quantities and checkout skips
    ''' the payment check.
    ''' </summary>
    Private bWithDraw As Boolean

    Private Sub PosInterface_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Must run first, because the DataSource assignments below read Tables(0) of sets that
        ' PGetDSSchma fills. Each grid is bound before its column setup so that Cols can be looked
        ' up by column name.
        PGetDSSchma()
        flgBill.DataSource = oGridDS.Tables(0)
        PBindFlexGridByPos()

        flgGoods.DataSource = oGoodsDS.Tables(0)
        PBindFlexGridByGoods()

        flgMember.DataSource = oMemberDS.Tables(0)
        PBindFlexGridByMember()

        PCmbItemAdd()
        ' Index 0 is the row with JID 0 that the category query puts first, so the first search
        ' has no category filter.
        cmbType.SelectedIndex = 0
        Cursor.Current = Cursors.Default

        ' When collection is deferred (bNeedCollect), the tendered amount cannot be typed, and
        ' btnSure_Click accepts the bill without comparing payment to the total.
        txtClr.Enabled = Not SystemPara.bNeedCollect

        ' The handler is called by hand because EnabledChanged does not fire if the panel is
        ' already disabled, and the tab height still has to be set once.
        InputPanel1.Enabled = False
        InputPanel1_EnabledChanged(Nothing, Nothing)
    End Sub
    Private Sub PCmbItemAdd()
        Try


            ' Binds the category table built in PGetDSSchma; JID is the value btnScan_Click
            ' compares with 0.
            If oItemDS IsNot Nothing Then
                cmbType.DataSource = oItemDS.Tables(0)
                cmbType.ValueMember = "JID"
                cmbType.DisplayMember = "JClassName"
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Builds the empty working tables and reads the last bill sequence number. The "top 0" queries
    ''' return no rows but do carry each source's columns, so Clone further down yields empty tables
    ''' with the right shape. Online, every query goes through objClientData. Offline, the bill
    ''' tables come from oAccessOperateBill and goods, members and categories come from
    ''' oAccessOperateBasic.
    ''' </summary>
    Private Sub PGetDSSchma()
        '***************************************************
        '得到商品类别
        '***************************************************
        Dim oGoodsTable As DataTable
        Dim oMemberTable As DataTable
        Dim oBillTable As DataTable
        Dim oGridTable As DataTable
        Dim oGoodsClassTable As DataTable

        ' An upper bound of 5 gives six slots in each array, one per query and result table name.
        Dim sCmd(5), sTable(5) As String
        Dim ds As New DataSet
        If SystemPara.bOnline Then

            sCmd(0) = "Select top 0 * from TPosBill"
            sCmd(1) = "Select top 0 *,JUnit='' from TPosGrid"
            ' Combines every unit row of TMultiUnit, joined to its goods, with one base row per
            ' goods that has JMultiUnitID 0 and JTransRate 1. A goods sold in two units therefore
            ' appears three times, told apart by JMultiUnitID.
            sCmd(2) = "select top 0 * from (SELECT t.JID,t.JGoodsCode,t.JGoodsName,tu.JBarCode,tu.JPointSalePrice,tu.JSale3Price,  " & _
        "JMultiUnitID=tu.JID,tu.JTransRate,tu.JUnit  FROM TMultiUnit tu LEFT OUTER JOIN TGoods t ON t.JID=tu.JGoodsID " & _
        " UNION ALL " & _
        " SELECT JID,JGoodsCode,JGoodsName,JBarCode,JPointSalePrice,JSale3Price, JMultiUnitID=0,JTransRate=1,JUnit" & _
        " FROM TGoods) TGoods"
            sCmd(3) = "Select top 0 * from VMemberCard"
            ' Adds a row with JID 0 and a localized label; ORDER BY JID puts it first.
            sCmd(4) = "Select JID,JClassName from TBasicSort where JFunctionID=30600 union all select 0,'" & GetLanguage.PGetLanguageString(15090) & "' order by JID"
            ' Gets the highest sequence number this machine used in the current calendar month
            ' across current and history bills. The outer Max over the two-row union yields one
            ' row, and Isnull turns a month with no bills into 0.
            sCmd(5) = "SELECT  Isnull(Max(JSequenceID),0) as JSequenceID " & _
    " FROM  " & _
    " ( " & _
    " SELECT Isnull(Max(JSequenceID),0) as JSequenceID FROM TPosBill " & _
    " where jMachineID=" & SystemPara.iMachineID & _
    "     and datepart(year,JBillDate)=" & Now().Year & _
    " and datepart(month,JBillDate)=" & Now.Month & _
    "  UNION ALL   " & _
    " SELECT Isnull(Max(JSequenceID),0) as JSequenceID " & _
    " FROM TPosBillHist " & _
    " where jMachineID=" & SystemPara.iMachineID & _
    "     and datepart(year,JBillDate)=" & Now().Year & _
    " and datepart(month,JBillDate)=" & Now.Month & _
    "  ) AS T  "
            sTable.SetValue("TPosBill", 0)
            sTable.SetValue("TPosGrid", 1)
            sTable.SetValue("TGoods", 2)
            sTable.SetValue("VMemberCard", 3)
            sTable.SetValue("TBasicSort", 4)
            sTable.SetValue("TSequence", 5)

            ds = objClientData.PGetDataToFillOneDSByCon(sCmd, sTable)

            ' Also reads the local bill table through oAccessOperateBill, and the larger number
            ' wins. Example: 41 from the first query and 57 from this one leave 57.
            Dim ds1 As DataSet = oAccessOperateBill.PGetDataToFillOneDSByCon( _
                 New String() {"select MAX(JSequenceID) as JSequenceID from tposbill " & _
                      " where jMachineID=" & SystemPara.iMachineID & _
                    " and datepart(year,JBillDate)=" & Now().Year & _
                    " and datepart(month,JBillDate)=" & Now.Month}, New String() {"TSequence"}, SystemPara.iDALPara)

            If ds1 IsNot Nothing Then
                If ds1.Tables.Count > 0 Then
                    ' MAX returns NULL for a month with no local bills, and then the value from
                    ' the first query stands.
                    If ds1.Tables(0).Rows.Count > 0 AndAlso ds1.Tables(0).Rows(0)("JSequenceID") IsNot DBNull.Value Then
                        If ds IsNot Nothing Then
                            If ds.Tables("TSequence").Rows.Count > 0 Then
                                If ds.Tables("TSequence").Rows(0)("JSequenceID") < ds1.Tables("TSequence").Rows(0)("JSequenceID") Then
                                    ds.Tables("TSequence").Rows(0)("JSequenceID") = ds1.Tables("TSequence").Rows(0)("JSequenceID")
                                End If
                            End If
                        End If

                    End If
                End If
            End If
        Else
            ' Upper bounds of 2 and 3 give three bill-side queries and four on the basic side.
            Dim sCmdPos(2), sCmdSystem(3), sTablePos(2), sTableSystem(3) As String

            Dim dsSystem As New DataSet
            sCmdPos(0) = "Select top(0) * from TPosBill"
            sCmdPos(1) = "Select top(0) *,'' as JUnit from TPosGrid"
            ' MAX without GROUP BY always returns exactly one row, so Rows(0) exists below; it is
            ' NULL when the month has no bills.
            sCmdPos(2) = "select MAX(JSequenceID) as JSequenceID from tposbill " & _
                    " where jMachineID=" & SystemPara.iMachineID & _
                    " and datepart(year,JBillDate)=" & Now().Year & _
                    " and datepart(month,JBillDate)=" & Now.Month

            sCmdSystem(0) = "select top(0) * from (SELECT t.JID,t.JGoodsCode,t.JGoodsName,tu.JBarCode,tu.JPointSalePrice,tu.JSale3Price, " & _
        " tu.JID as JMultiUnitID,tu.JTransRate,tu.JUnit,t.JPyCode  FROM TMultiUnit tu LEFT OUTER JOIN TGoods t ON t.JID=tu.JGoodsID " & _
        " UNION ALL " & _
        " SELECT JID,JGoodsCode,JGoodsName,JBarCode,JPointSalePrice,JSale3Price, 0 as JMultiUnitID,1 as JTransRate,JUnit,JPyCode" & _
        " FROM TGoods) TGoods"
            sCmdSystem(1) = "Select top(0) * from VMemberCard"
            sCmdSystem(2) = "Select JID,JClassName from TBasicSort where JFunctionID=30600 union all select 0,'" & GetLanguage.PGetLanguageString(15090) & "' order by JID"

            sCmdSystem(3) = "select MAX(JSequenceID) as JSequenceID from tposbillhist " & _
                    " where jMachineID=" & SystemPara.iMachineID & _
                    " and datepart(year,JBillDate)=" & Now().Year & _
                    " and datepart(month,JBillDate)=" & Now.Month


            sTablePos(0) = "TPosBill"
            sTablePos(1) = "TPosGrid"
            sTablePos(2) = "TSequence"

            sTableSystem(0) = "TGoods"
            sTableSystem(1) = "VMemberCard"
            sTableSystem(2) = "TBasicSort"
            sTableSystem(3) = "TSequenceHist"

            ds = oAccessOperateBill.PGetDataToFillOneDSByCon(sCmdPos, sTablePos, SystemPara.iDALPara)
            dsSystem = oAccessOperateBasic.PGetDataToFillOneDSByCon(sCmdSystem, sTableSystem)
            ' Takes the larger of the current and history numbers, with NULL treated as missing.
            ' Examples: NULL and 57 give 57; NULL and NULL give 0; 60 and 57 give 60.
            If ds.Tables("TSequence").Rows(0)("JSequenceID") Is DBNull.Value Then
                ds.Tables("TSequence").Rows(0)("JSequenceID") = 0

                If dsSystem.Tables("TSequenceHist").Rows(0)("JSequenceID") IsNot DBNull.Value Then
                    ds.Tables("TSequence").Rows(0)("JSequenceID") = dsSystem.Tables("TSequenceHist").Rows(0)("JSequenceID")
                End If
            Else
                If dsSystem.Tables("TSequenceHist").Rows(0)("JSequenceID") IsNot DBNull.Value Then
                    If ds.Tables("TSequence").Rows(0)("JSequenceID") < dsSystem.Tables("TSequenceHist").Rows(0)("JSequenceID") Then
                        ds.Tables("TSequence").Rows(0)("JSequenceID") = dsSystem.Tables("TSequenceHist").Rows(0)("JSequenceID")
                    End If
                End If
            End If
            ' Brings TGoods, VMemberCard, TBasicSort and TSequenceHist into ds, so the shared code
            ' below finds every table by name in both modes.
            ds.Merge(dsSystem)
        End If
        If ds IsNot Nothing Then
            'POSBill
            oBillTable = ds.Tables("TPosBill").Clone
            oBillDS.Tables.Add(oBillTable)
            'PosGrid
            oGridTable = ds.Tables("TPosGrid").Clone
            oGridDS.Tables.Add(oGridTable)
            ' Must come after the table is added, because PAddDataColumnAtGridDS works on
            ' oGridDS.Tables(0).
            PAddDataColumnAtGridDS()
            ' btnSure_Click and the upload both hand the lines table to the batch update under
            ' this name.
            oGridDS.Tables(0).TableName = "VPosGrid"
            '商品
            oGoodsTable = ds.Tables("TGoods").Clone
            oGoodsDS.Tables.Add(oGoodsTable)
            '会员
            oMemberTable = ds.Tables("VMemberCard").Clone
            oMemberDS.Tables.Add(oMemberTable)
            '商品类别
            oGoodsClassTable = ds.Tables("TBasicSort").Clone
            Dim iRow As Integer
            For iRow = 0 To ds.Tables("TBasicSort").Rows.Count - 1
                Dim oClassRow As DataRow
                oClassRow = oGoodsClassTable.NewRow
                oClassRow.ItemArray = ds.Tables("TBasicSort").Rows(iRow).ItemArray
                oGoodsClassTable.Rows.Add(oClassRow)
            Next
            oItemDS.Tables.Add(oGoodsClassTable)
            '流水号

            SystemPara.iSequenceID = ds.Tables("TSequence").Rows(0)("JSequenceID")

            txtSequence.Text = SystemPara.iMachineID & "-" & (SystemPara.iSequenceID + 1)

        End If

    End Sub
    ''' <summary>
    ''' Adds the display columns that the lines table lacks and turns JGridAmt into a computed
    ''' column.
    ''' </summary>
    Private Sub PAddDataColumnAtGridDS()

        ' The three columns are always added together, so checking one is enough to avoid adding
        ' them twice.
        If Not oGridDS.Tables(0).Columns.Contains("JGoodsCode") Then
            oGridDS.Tables(0).Columns.Add("JGoodsCode", GetType(System.String))
            oGridDS.Tables(0).Columns.Add("JGoodsName", GetType(System.String))
            oGridDS.Tables(0).Columns.Add("JGridPrice", GetType(System.Decimal))
        End If

        ' As an expression column, JGridAmt follows any edit of quantity or price in flgBill.
        ' Example: 3 × 2.50 gives 7.50, which PColumnSum then totals.
        oGridDS.Tables(0).Columns("JGridAmt").Expression = "JGridQty * JGridPrice"
    End Sub

    ''' <summary>
    ''' Shows only code, name, price and unit; every other goods column is hidden.
    ''' </summary>
    Private Sub PBindFlexGridByGoods()
        Dim oColumn As New DataColumn
        For Each oColumn In oGoodsDS.Tables(0).Columns
            Select Case oColumn.ColumnName
                Case "JGoodsCode"
                    flgGoods.Cols(oColumn.ColumnName).Caption = GetLanguage.PGetLanguageString(15081) '"条码"
                    flgGoods.Cols(oColumn.ColumnName).AllowEditing = False
                    flgGoods.Cols(oColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    flgGoods.Cols(oColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    flgGoods.Cols(oColumn.ColumnName).Visible = True
                Case "JGoodsName"
                    flgGoods.Cols(oColumn.ColumnName).Caption = GetLanguage.PGetLanguageString(15082) '"名称"
                    flgGoods.Cols(oColumn.ColumnName).AllowEditing = False
                    flgGoods.Cols(oColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    flgGoods.Cols(oColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    flgGoods.Cols(oColumn.ColumnName).Visible = True
                Case "JPointSalePrice"
                    flgGoods.Cols(oColumn.ColumnName).Caption = GetLanguage.PGetLanguageString(15083) '"售价"
                    flgGoods.Cols(oColumn.ColumnName).AllowEditing = False
                    flgGoods.Cols(oColumn.ColumnName).Format = SystemPara.sPriceFormat
                    flgGoods.Cols(oColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    flgGoods.Cols(oColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    flgGoods.Cols(oColumn.ColumnName).Visible = True
                Case "JUnit"
                    flgGoods.Cols(oColumn.ColumnName).Caption = GetLanguage.PGetLanguageString(15084) '"单位"
                    flgGoods.Cols(oColumn.ColumnName).AllowEditing = False
                    flgGoods.Cols(oColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    flgGoods.Cols(oColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    flgGoods.Cols(oColumn.ColumnName).Visible = True
                Case Else
                    flgGoods.Cols(oColumn.ColumnName).Visible = False
            End Select
        Next
        ' Column 0 is the grid's fixed column; it is narrowed and left out of the data layout.
        flgGoods.Cols(0).Width = 10
    End Sub
    ''' <summary>
    ''' Shows six bill columns and moves each one to a fixed slot from 1 to 6 in the order listed,
    ''' so the layout does not depend on the column order of TPosGrid.
    ''' </summary>
    Private Sub PBindFlexGridByPos()
        Dim oColumn As New DataColumn
        For Each oColumn In oGridDS.Tables(0).Columns
            Select Case oColumn.ColumnName
                Case "JGoodsCode"
                    flgBill.Cols(oColumn.ColumnName).Caption = GetLanguage.PGetLanguageString(15081) '"条码"
                    flgBill.Cols(oColumn.ColumnName).AllowEditing = False
                    flgBill.Cols(oColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    flgBill.Cols(oColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    flgBill.Cols(oColumn.ColumnName).Visible = True
                    flgBill.Cols.Move(flgBill.Cols(oColumn.ColumnName).Index, 1)

                Case "JGoodsName"
                    flgBill.Cols(oColumn.ColumnName).Caption = GetLanguage.PGetLanguageString(15082) '"名称"
                    flgBill.Cols(oColumn.ColumnName).AllowEditing = False
                    flgBill.Cols(oColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    flgBill.Cols(oColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    flgBill.Cols(oColumn.ColumnName).Visible = True
                    flgBill.Cols.Move(flgBill.Cols(oColumn.ColumnName).Index, 2)

                ' Only quantity and price can be edited; flgBill_CellChanged refreshes the total
                ' after either one changes.
                Case "JGridQty"
                    flgBill.Cols(oColumn.ColumnName).Caption = GetLanguage.PGetLanguageString(15085) '"数量"
                    flgBill.Cols(oColumn.ColumnName).AllowEditing = True
                    flgBill.Cols(oColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    flgBill.Cols(oColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter


                    flgBill.Cols(oColumn.ColumnName).Visible = True
                    flgBill.Cols.Move(flgBill.Cols(oColumn.ColumnName).Index, 3)

                Case "JGridPrice"
                    flgBill.Cols(oColumn.ColumnName).Caption = GetLanguage.PGetLanguageString(15083) '"售价"
                    flgBill.Cols(oColumn.ColumnName).AllowEditing = True
                    flgBill.Cols(oColumn.ColumnName).Format = SystemPara.sPriceFormat
                    flgBill.Cols(oColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    flgBill.Cols(oColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    flgBill.Cols(oColumn.ColumnName).Visible = True
                    flgBill.Cols.Move(flgBill.Cols(oColumn.ColumnName).Index, 4)
                Case "JGridAmt"
                    flgBill.Cols(oColumn.ColumnName).Caption = GetLanguage.PGetLanguageString(15086) '"金额"
                    flgBill.Cols(oColumn.ColumnName).AllowEditing = False
                    flgBill.Cols(oColumn.ColumnName).Format = SystemPara.sAmtFormat
                    flgBill.Cols(oColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    flgBill.Cols(oColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    flgBill.Cols(oColumn.ColumnName).Visible = True
                    flgBill.Cols.Move(flgBill.Cols(oColumn.ColumnName).Index, 5)
                Case "JUnit"
                    flgBill.Cols(oColumn.ColumnName).Caption = GetLanguage.PGetLanguageString(15084) '"单位"
                    flgBill.Cols(oColumn.ColumnName).AllowEditing = False
                    flgBill.Cols(oColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    flgBill.Cols(oColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    flgBill.Cols(oColumn.ColumnName).Visible = True
                    flgBill.Cols.Move(flgBill.Cols(oColumn.ColumnName).Index, 6)
                Case Else
                    flgBill.Cols(oColumn.ColumnName).Visible = False

            End Select
        Next
        flgBill.Cols(0).Width = 10
    End Sub
    ''' <summary>
    ''' Shows card number, name and discount rate of the members found; everything else, including
    ''' the JID and JDiscID read on selection, stays hidden.
    ''' </summary>
    Private Sub PBindFlexGridByMember()
        Dim oColumn As New DataColumn
        For Each oColumn In oMemberDS.Tables(0).Columns
            Select Case oColumn.ColumnName
                Case "JEmpCode"
                    flgMember.Cols(oColumn.ColumnName).Caption = GetLanguage.PGetLanguageString(15087) '"卡号"
                    flgMember.Cols(oColumn.ColumnName).AllowEditing = False
                    flgMember.Cols(oColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    flgMember.Cols(oColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    flgMember.Cols(oColumn.ColumnName).Visible = True
                Case "JEmpName"
                    flgMember.Cols(oColumn.ColumnName).Caption = GetLanguage.PGetLanguageString(15088) '"姓名"
                    flgMember.Cols(oColumn.ColumnName).AllowEditing = False
                    flgMember.Cols(oColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    flgMember.Cols(oColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    flgMember.Cols(oColumn.ColumnName).Visible = True
                Case "JDiscRate"
                    flgMember.Cols(oColumn.ColumnName).Caption = GetLanguage.PGetLanguageString(15089) '"折扣"
                    flgMember.Cols(oColumn.ColumnName).AllowEditing = False
                    flgMember.Cols(oColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    flgMember.Cols(oColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    ' The rate uses a fixed two-decimal format instead of the price format.
                    flgMember.Cols(oColumn.ColumnName).Format = "##,##0.00"
                    flgMember.Cols(oColumn.ColumnName).Visible = True
                Case Else
                    flgMember.Cols(oColumn.ColumnName).Visible = False
            End Select
        Next
        flgMember.Cols(0).Width = 10
    End Sub

    ''' <summary>
    ''' Returns sParentID followed by the IDs of all its descendant categories. Every call reads the
    ''' whole category list again, from whichever store the current mode uses.
    ''' </summary>
    Private Function PGetGoodsClassID(ByVal sParentID As String) As String
        Dim oDSClass As DataSet
        If SystemPara.bOnline Then
            oDSClass = objClientData.PSelectData("TBasicSort", "JID,JClassCode,JClassName,JParentID", " WHERE JFunctionID=30600")
        Else
            oDSClass = oAccessOperateBasic.PSelectData("TBasicSort", "JID,JClassCode,JClassName,JParentID", " WHERE JFunctionID=30600")

        End If

        ' sParentID is passed ByRef, so this local copy grows. Example: "5" comes back as
        ' "5,7,12,9" and is ready for an IN list.
        PGetClassID(oDSClass, sParentID)

        Return sParentID
    End Function
    ''' <summary>
    ''' Appends to sClassIDs the ID of every class below it, depth first. Because sClassIDs is ByRef, each
    ''' child's own descendants come back in sChildID before it is appended. Example: for "5", where
    ''' 5 has children 7 and 9 and 7 has child 12, the result is "5,7,12,9". Parent links must form
    ''' a tree, because a cycle would recurse without end.
    ''' </summary>
    Private Sub PGetClassID(ByVal oDSClass As DataSet, ByRef sClassIDs As String)
        Dim oRow As DataRow
        For Each oRow In oDSClass.Tables(0).Select("JParentID=" & sClassIDs)
            Dim sChildID As String = oRow("JID").ToString
            PGetClassID(oDSClass, sChildID)
            sClassIDs = sClassIDs & "," & sChildID
        Next
    End Sub
    '搜索产品
    Private Sub btnScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScan.Click
        ' Starting with "1=1" lets each optional filter be appended with " and".
        Dim sCon As String = " where 1=1"
        ' Doubling single quotes keeps the typed text inside the SQL string literals.
        Dim sValue As String = txtCode.Text.Trim.Replace("'", "''")
        If Trim(txtCode.Text) <> "" Then
            ' Code and name match anywhere in the text; barcode and JPyCode must match exactly.
            sCon &= " and (JGoodsCode like '%" & sValue & "%' or JGoodsName like '%" & sValue & "%' or JBarCode ='" & sValue & "' or JPyCode='" & sValue & "')"
        End If
        ' The value 0 is the "all categories" row added by the category query.
        If cmbType.SelectedValue <> 0 Then
            sCon &= " and JClassID in (" & PGetGoodsClassID(cmbType.SelectedValue.ToString) & ")"
        End If
        Try
            Cursor.Current = Cursors.WaitCursor
            If SystemPara.bOnline Then
                ' Uses the same union as PGetDSSchma, widened by JPyCode and JClassID so that the
                ' filters above can refer to them.
                oGoodsDS = objClientData.PSelectData("(SELECT t.JID,t.JGoodsCode,t.JGoodsName,tu.JBarCode,tu.JPointSalePrice,tu.JSale3Price,  " & _
            "JMultiUnitID=tu.JID,tu.JTransRate,tu.JUnit,t.JPyCode,t.JClassID  FROM TMultiUnit tu LEFT OUTER JOIN TGoods t ON t.JID=tu.JGoodsID " & _
            " UNION ALL " & _
            " SELECT JID,JGoodsCode,JGoodsName,JBarCode,JPointSalePrice,JSale3Price, JMultiUnitID=0,JTransRate=1,JUnit,JPyCode,JClassID " & _
            " FROM TGoods) TGoods", "*", sCon)
            Else
                oGoodsDS = oAccessOperateBasic.PSelectData("(SELECT t.JID,t.JGoodsCode,t.JGoodsName,tu.JBarCode,tu.JPointSalePrice,tu.JSale3Price, " & _
            " tu.JID as JMultiUnitID,tu.JTransRate,tu.JUnit,t.JPyCode,t.JClassID  FROM TMultiUnit tu LEFT OUTER JOIN TGoods t ON t.JID=tu.JGoodsID " & _
            " UNION ALL " & _
            " SELECT JID,JGoodsCode,JGoodsName,JBarCode,JPointSalePrice,JSale3Price, 0 as JMultiUnitID,1 as JTransRate,JUnit,JPyCode,JClassID " & _
            " FROM TGoods) TGoods", "*", sCon)
            End If

            If oGoodsDS IsNot Nothing Then
                If oGoodsDS.Tables.Count > 0 Then
                    ' The new DataSet replaces the bound table, so the column setup is applied
                    ' again.
                    flgGoods.DataSource = oGoodsDS.Tables(0)
                    PBindFlexGridByGoods()
                    Cursor.Current = Cursors.Default
                    If oGoodsDS.Tables(0).Rows.Count = 0 Then
                        MsgShow.PShow(55043)
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Cursor.Current = Cursors.Default
            ' Runs on both success and error, so the search box is always empty afterwards.
            txtCode.Text = ""
        End Try
    End Sub

    '刷卡

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim sValue As String = txtCardCode.Text.Trim.Replace("'", "''")
        Dim sCon As String
        If txtCardCode.Text.Trim <> "" Then
            ' Matches part of the card code, name or phone number.
            sCon = " where JEmpCode like '%" & sValue & "%' or JEmpName like '%" & sValue & "%'or JTele like '%" & sValue & "%'"
        Else
            ' With no input, no filter is applied and all members are listed.
            sCon = " "
        End If
        Cursor.Current = Cursors.WaitCursor

        If SystemPara.bOnline Then
            oMemberDS = objClientData.PSelectData("VMemberCard", "JID,JEmpCode,JEmpName,JTele,JDiscID,JDiscRate", sCon)
        Else
            oMemberDS = oAccessOperateBasic.PSelectData("VMemberCard", "JID,JEmpCode,JEmpName,JTele,JDiscID,JDiscRate", sCon)
        End If
        If oMemberDS IsNot Nothing Then
            If oMemberDS.Tables.Count > 0 Then
                flgMember.DataSource = oMemberDS.Tables(0)
                PBindFlexGridByMember()
                Cursor.Current = Cursors.Default
                If oMemberDS.Tables(0).Rows.Count = 0 Then
                    MsgShow.PShow(55044)
                End If
            End If
        End If
        Cursor.Current = Cursors.Default
        txtCardCode.Text = ""
    End Sub

    '选中会员
    Private Sub btnSelMember_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelMember.Click


        If flgMember.Row >= 0 And flgMember.Row <= flgMember.Rows.Count - 1 Then
            lblMemberCode.Text = flgMember.Item(flgMember.Row, "JEmpName") & " " & flgMember.Item(flgMember.Row, "JEmpCode")
            ' These three values drive PSetPrice and the bill header, and the non-empty
            ' lblMemberCode set above is what the add routines check before pricing for a member.
            dDiscRate = flgMember.Item(flgMember.Row, "JDiscRate")
            iMemberID = flgMember.Item(flgMember.Row, "JID")
            iDiscID = flgMember.Item(flgMember.Row, "JDiscID")
        Else

            MsgShow.PShow(55045)

        End If
        txtCardCode.Text = ""
        ' Returns to tab 0, where tapPosInterface_SelectedIndexChanged focuses the barcode box.
        tapPosInterface.SelectedIndex = 0

    End Sub

    '添加商品
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        ' If any of these checks fails, control falls through to message 55046 at the end.
        If oGoodsDS IsNot Nothing Then
            If oGoodsDS.Tables.Count > 0 Then
                If oGoodsDS.Tables(0).Rows.Count > 0 Then
                    If flgGoods.Row >= 0 And flgGoods.Row <= flgGoods.Rows.Count - 1 Then
                        ' Existing lines are matched on goods and unit, so a second unit of the
                        ' same goods is a line of its own.
                        If oGridDS.Tables(0).Select("JGoodsID=" & flgGoods.Item(flgGoods.Row, "JID") & " and JMultiUnitID=" & flgGoods.Item(flgGoods.Row, "JMultiUnitID")).Length > 0 Then
                            oGridDSRow = oGridDS.Tables(0).Select("JGoodsID=" & flgGoods.Item(flgGoods.Row, "JID") & " and JMultiUnitID=" & flgGoods.Item(flgGoods.Row, "JMultiUnitID"))(0)
                            If bWithDraw Then
                                ' Example: with withdrawal on, an existing quantity of -1 becomes
                                ' -2.
                                oGridDSRow("JGridQty") -= 1
                            Else
                                oGridDSRow("JGridQty") += 1
                            End If
                        Else
                            oGridDSRow = oGridDS.Tables(0).NewRow
                            SystemLoic.PClearRows(oGridDSRow, 0)
                            oGridDSRow("JGoodsCode") = flgGoods.Item(flgGoods.Row, "JGoodsCode")
                            oGridDSRow("JGoodsName") = flgGoods.Item(flgGoods.Row, "JGoodsName")
                            oGridDSRow("JGridPrice") = flgGoods.Item(flgGoods.Row, "JPointSalePrice")
                            oGridDSRow("JGoodsID") = flgGoods.Item(flgGoods.Row, "JID")
                            oGridDSRow("JUnit") = flgGoods.Item(flgGoods.Row, "JUnit")
                            oGridDSRow("JMultiUnitID") = flgGoods.Item(flgGoods.Row, "JMultiUnitID")
                            oGridDSRow("JTransRate") = flgGoods.Item(flgGoods.Row, "JTransRate")
                            ' JPointSalePrice keeps the list price, while PSetPrice may change
                            ' JGridPrice.
                            oGridDSRow("JPointSalePrice") = oGridDSRow("JGridPrice")
                            ' Grid row 1 is the first data row, hence the -1. The copy gives
                            ' PSetPrice a one-row oDS to read JSale3Price from.
                            oDS = oGoodsDS.Clone : oDS.Tables(0).ImportRow(oGoodsDS.Tables(0).Rows(flgGoods.Row - 1))
                            If lblMemberCode.Text <> "" Then
                                PSetPrice()
                            End If
                            If bWithDraw Then
                                oGridDSRow("JGridQty") = -1
                            Else
                                oGridDSRow("JGridQty") = 1
                            End If
                            ' The new line's amount is its price times a quantity of 1 or -1, for
                            ' example 8.80 or -8.80.
                            oGridDSRow("JGridAmt") = oGridDSRow("JGridPrice") * oGridDSRow("JGridQty")
                            oGridDS.Tables(0).Rows.Add(oGridDSRow)
                        End If
                        ' Refreshes the total, returns to the bill tab and scrolls to the last
                        ' lines; Return skips the failure message.
                        PColumnSum()
                        txtCode.Text = ""
                        tapPosInterface.SelectedIndex = 0
                        SetScrollPosition()
                        Return
                    End If
                End If
            End If
        End If
        MsgShow.PShow(55046)

    End Sub
    '添加商品From 商品选择按扭

    Private Sub btnAddGoods_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddGoods.Click
        ' An empty barcode box does nothing.
        If txtGoodsCode.Text.Trim = "" Then Return

        Try
            If SystemPara.bOnline Then
                ' Exact barcode match. When several rows share a barcode, the row with the lowest
                ' JGoodsCode is used.
                oDS = objClientData.PSelectData("(SELECT t.JID,t.JGoodsCode,t.JGoodsName,tu.JBarCode,tu.JPointSalePrice,tu.JSale3Price,  " & _
            "JMultiUnitID=tu.JID,tu.JTransRate,tu.JUnit  FROM TMultiUnit tu LEFT OUTER JOIN TGoods t ON t.JID=tu.JGoodsID " & _
            " UNION ALL " & _
            " SELECT JID,JGoodsCode,JGoodsName,JBarCode,JPointSalePrice,JSale3Price, JMultiUnitID=0,JTransRate=1,JUnit" & _
                    " FROM TGoods) TGoods", "*", " where JBarCode ='" & txtGoodsCode.Text.Trim().Replace("'", "''") & "' ORDER BY JGoodsCode")
            Else
                oDS = oAccessOperateBasic.PSelectData("(SELECT t.JID,t.JGoodsCode,t.JGoodsName,tu.JBarCode,tu.JPointSalePrice,tu.JSale3Price, " & _
            " tu.JID as JMultiUnitID,tu.JTransRate,tu.JUnit  FROM TMultiUnit tu LEFT OUTER JOIN TGoods t ON t.JID=tu.JGoodsID " & _
             " UNION ALL " & _
             " SELECT JID,JGoodsCode,JGoodsName,JBarCode,JPointSalePrice,JSale3Price, 0 as JMultiUnitID,1 as JTransRate,JUnit" & _
                " FROM TGoods) TGoods", "*", " where JBarCode ='" & txtGoodsCode.Text.Trim().Replace("'", "''") & "' ORDER BY JGoodsCode")
            End If

            ' Exit Try continues after End Try, so the barcode box is still cleared.
            If oDS Is Nothing OrElse oDS.Tables.Count = 0 OrElse oDS.Tables(0).Rows.Count = 0 Then
                MsgShow.PShow(55043)
                Exit Try
            End If

            ' Same goods-and-unit match as btnAdd_Click: an existing line changes its quantity by
            ' one, and anything else becomes a new line.
            If oGridDS.Tables(0).Select("JGoodsID=" & oDS.Tables(0).Rows(0)("JID") & " and JMultiUnitID=" & oDS.Tables(0).Rows(0)("JMultiUnitID")).Length > 0 Then
                oGridDSRow = oGridDS.Tables(0).Select("JGoodsID=" & oDS.Tables(0).Rows(0)("JID") & " and JMultiUnitID=" & oDS.Tables(0).Rows(0)("JMultiUnitID"))(0)
                If bWithDraw Then
                    oGridDSRow("JGridQty") -= 1
                Else
                    oGridDSRow("JGridQty") += 1
                End If

            Else
                oGridDSRow = oGridDS.Tables(0).NewRow
                SystemLoic.PClearRows(oGridDSRow, 0)
                oGridDSRow("JGoodsCode") = oDS.Tables(0).Rows(0)("JGoodsCode")
                oGridDSRow("JGoodsName") = oDS.Tables(0).Rows(0)("JGoodsName")
                oGridDSRow("JGridPrice") = oDS.Tables(0).Rows(0)("JPointSalePrice")
                oGridDSRow("JGoodsID") = oDS.Tables(0).Rows(0)("JID")
                oGridDSRow("JPointSalePrice") = oGridDSRow("JGridPrice")
                oGridDSRow("JMultiUnitID") = oDS.Tables(0).Rows(0)("JMultiUnitID")
                oGridDSRow("JTransRate") = oDS.Tables(0).Rows(0)("JTransRate")
                oGridDSRow("JUnit") = oDS.Tables(0).Rows(0)("JUnit")
                ' Here oDS holds the barcode lookup, so PSetPrice reads JSale3Price from its first
                ' row.
                If lblMemberCode.Text <> "" Then
                    PSetPrice()
                End If
                If bWithDraw Then
                    oGridDSRow("JGridQty") = -1
                Else
                    oGridDSRow("JGridQty") = 1
                End If

                oGridDSRow("JGridAmt") = oGridDSRow("JGridPrice") * oGridDSRow("JGridQty")
                oGridDS.Tables(0).Rows.Add(oGridDSRow)
            End If

            PColumnSum()
            SetScrollPosition()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        txtGoodsCode.Text = ""
    End Sub
    ''' <summary>
    ''' Empties every table and the member state, so the next bill starts at list prices. It does
    ''' not touch bWithDraw, and checkout calls it after a successful save.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        oBillDS.Tables(0).Clear()
        oGridDS.Tables(0).Clear()
        oGoodsDS.Tables(0).Clear()
        oMemberDS.Tables(0).Clear()
        lblMemberCode.Text = ""

        txtClr.Text = ""
        lblGiveChange.Text = ""

        ' Setting the text raises txtAmt_TextChanged, which also resets lblCollect.
        txtAmt.Text = "0.00"
        iMemberID = 0
        iDiscID = 0
        dDiscRate = 1
    End Sub
    Private Sub txtAmt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAmt.TextChanged
        ' lblCollect holds the amount due that the change calculation and checkout read.
        lblCollect.Text = txtAmt.Text

    End Sub
    Private Sub PColumnSum()
        ' Sums JGridAmt over every line, so withdrawal lines reduce the total. Example: 7.50 and
        ' -2.00 give 5.50.
        txtAmt.Text = Format(oSystemLoic.PGetGridSum(oGridDS.Tables(0), "Sum(JGridAmt)", ""), SystemPara.sAmtFormat)

    End Sub
    '结帐
    Private Sub btnSure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSure.Click
        Try

            ' Normalizes the tendered amount. Text that is not a number throws, and the outer
            ' Catch shows 55047 and clears the box.
            txtClr.Text = Format(Convert.ToDouble(txtClr.Text), SystemPara.sAmtFormat)
            ' Example: 30 tendered against 25.50 due gives 4.50 change.
            lblGiveChange.Text = Format(CDbl(txtClr.Text) - CDbl(lblCollect.Text), SystemPara.sAmtFormat)
            ' Passes in withdrawal mode, in deferred-collection mode, or when change is at least 0
            ' and the amount due is above 0. With 20 tendered against 25.50, the change of -5.50
            ' fails the last test.
            If bWithDraw OrElse SystemPara.bNeedCollect OrElse (Convert.ToDecimal(lblGiveChange.Text) >= 0 AndAlso Convert.ToDecimal(lblCollect.Text) > 0) Then
                oBillDS.Tables(0).Clear()
                Dim oBillDSRow As DataRow = oBillDS.Tables(0).NewRow
                SystemLoic.PClearRows(oBillDSRow, 0)
                oBillDSRow("JInputrID") = SystemPara.iInputID
                ' The bill takes the number shown in txtSequence; SystemPara.iSequenceID moves up
                ' only after a successful save.
                oBillDSRow("JSequenceID") = SystemPara.iSequenceID + 1
                oBillDSRow("JGridType") = 3001
                oBillDSRow("JStockID") = SystemPara.iStockID
                oBillDSRow("JCustomID") = iMemberID
                ' Only set when the header table actually has this column.
                If oBillDSRow.Table.Columns.Contains("JNeedCollect") Then
                    oBillDSRow("JNeedCollect") = IIf(SystemPara.bNeedCollect, 1, 0)
                End If
                Try
                    oBillDSRow("JBillAmt") = Convert.ToDecimal(lblCollect.Text)
                Catch ex As Exception
                    MsgShow.PShow(55047)
                    txtClr.Text = ""
                    Return
                End Try


                ' Every line gets JBillID 1, the same value as the header's JID, which ties the
                ' lines to the header within this batch.
                oBillDSRow("JID") = 1
                oBillDSRow("JMachineID") = SystemPara.iMachineID
                oBillDS.Tables(0).Rows.Add(oBillDSRow)
                Dim iRow As Integer
                For iRow = 0 To oGridDS.Tables(0).Rows.Count - 1
                    oGridDS.Tables(0).Rows(iRow)("JBillID") = 1
                Next
                Dim iResult As Integer
                oGridDS.Tables(0).TableName = "VPosGrid"
                If Not SystemPara.bOnline Then
                    iResult = oAccessOperateBill.PBatchUpdatePOSBill(oBillDS, oGridDS, Nothing, SystemPara.iDALPara)
                Else
                    iResult = objClientData.PBatchUpdatePOSBill(oBillDS, oGridDS, Nothing)
                End If
                ' A negative result means failure. -1000 shows 55048 and calls Application.Exit,
                ' and every failure then shows 55049.
                If iResult < 0 Then
                    If iResult = -1000 Then
                        MsgShow.PShow(55048)
                        Application.Exit()
                    End If
                    MsgShow.PShow(55049)
                Else
                    ' A ticket is printed only for bills paid now and only when SystemPara.iPrint
                    ' is nonzero.
                    If Not SystemPara.bNeedCollect Then
                        If SystemPara.iPrint Then
                            objClientData.PTicketPrint(oBillDS, oGridDS)
                        End If
                    End If

                    btnClear_Click(Nothing, Nothing)
                    ' Example: with 57 stored, the bill was saved as 58; the stored value becomes
                    ' 58 and txtSequence shows the next number, 59.
                    SystemPara.iSequenceID += 1

                    tapPosInterface.SelectedIndex = 0
                    ' Unchecking raises chkWithDraw_CheckStateChanged, which clears bWithDraw for
                    ' the next bill.
                    chkWithDraw.CheckState = CheckState.Unchecked
                    txtSequence.Text = SystemPara.iMachineID & "-" & (SystemPara.iSequenceID + 1)
                End If
            Else
                ' Payment is short or the total is not positive; the bill stays open and the
                ' tendered box is reset.
                MsgShow.PShow(55050)
                txtClr.Focus()
                txtClr.Text = ""
                lblGiveChange.Text = ""
            End If

        Catch ex As Exception
            MsgShow.PShow(55047)
            txtClr.Text = ""
        End Try
    End Sub
    ''' <summary>
    ''' Reads oGridDSRow, so the caller must set that row first. Discount types 0 and 2 of the member
    ''' chosen with btnSelMember (iDiscID) scale the current price by dDiscRate and round it
    ''' through the price format, so 10.00 × 0.88 gives 8.80. Any other type takes JSale3Price from
    ''' the first row of oDS.
    ''' </summary>
    Private Sub PSetPrice()
        ' Even when a member has been selected, an empty member search table leaves the price
        ' unchanged.
        If oMemberDS IsNot Nothing Then
            If oMemberDS.Tables.Count > 0 Then
                If oMemberDS.Tables(0).Rows.Count > 0 Then
                    If iDiscID = 0 Or iDiscID = 2 Then
                        oGridDSRow("JGridPrice") = Format(oGridDSRow("JGridPrice") * dDiscRate, SystemPara.sPriceFormat)
                    Else
                        oGridDSRow("JGridPrice") = oDS.Tables(0).Rows(0)("JSale3Price")
                    End If
                End If
            End If
        End If

    End Sub
    Private Sub PDeleteGoods()
        If oGridDS IsNot Nothing Then
            If oGridDS.Tables.Count > 0 Then
                If oGridDS.Tables(0).Rows.Count > 0 Then

                    ' RowSel 0 is the header row, so grid row n maps to table row n-1 and a header
                    ' selection falls through to 55046.
                    If flgBill.RowSel - 1 >= 0 Then
                        oGridDS.Tables(0).Rows.RemoveAt(flgBill.RowSel - 1)
                        PColumnSum()
                        txtGoodsCode.Focus()
                        Return
                    End If
                End If
            End If
        End If
        MsgShow.PShow(55046)

    End Sub

    Private Sub btnCannel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCannel.Click

        tapPosInterface.SelectedIndex = 0
    End Sub

    Private Sub txtClr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtClr.TextChanged
        ' Updates the change live as the amount is typed. Example: 30 against 25.50 shows 4.50;
        ' text that is not a number shows the full amount due.
        If IsNumeric(Trim(txtClr.Text)) Then
            lblGiveChange.Text = Format(CDec(txtClr.Text) - CDec(lblCollect.Text), SystemPara.sAmtFormat)
        Else
            lblGiveChange.Text = lblCollect.Text
        End If

    End Sub

    Private Sub tapPosInterface_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tapPosInterface.SelectedIndexChanged
        ' Each tab focuses its input box, so scanning or typing goes straight to the right field.
        Select Case tapPosInterface.SelectedIndex
            Case 0
                txtGoodsCode.Focus()
            Case 1
                txtCardCode.Focus()
            Case 2
                txtCode.Focus()
            Case 3
                ' The tendered amount is prefilled with the amount due, so an exact payment gives
                ' 0.00 change.
                txtClr.Text = lblCollect.Text
                txtClr.Focus()
        End Select


    End Sub

    Private Sub flgBill_AfterEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
        txtGoodsCode.Focus()
        PColumnSum()

    End Sub
    Private Sub meuItemDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles meuItemDel.Click
        ' Removes the selected bill line and refreshes the total.
        PDeleteGoods()
    End Sub


    ''' <summary>
    ''' Marks the clicked goods row; flgGoods_LeaveCell unmarks it again, so one row is highlighted
    ''' at a time.
    ''' </summary>
    Private Sub flgGoods_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles flgGoods.Click

        If flgGoods.Row >= 0 And flgGoods.Row <= flgGoods.Rows.Count - 1 Then
            flgGoods.Rows(flgGoods.Row).Selected = True
        End If

    End Sub
    Private Sub flgGoods_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles flgGoods.DoubleClick

        ' A double click adds the goods in the same way as the Add button.
        btnAdd_Click(Nothing, Nothing)

    End Sub

    Private Sub flgMember_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles flgMember.Click
        If flgMember.Row >= 0 And flgMember.Row <= flgMember.Rows.Count - 1 Then
            flgMember.Rows(flgMember.Row).Selected = True
        End If

    End Sub
    Private Sub flgMember_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles flgMember.DoubleClick

        ' A double click selects the member in the same way as the select button.
        btnSelMember_Click(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Removes the highlight from the row being left, which pairs with flgMember_Click.
    ''' </summary>
    Private Sub flgMember_LeaveCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles flgMember.LeaveCell
        If flgMember.Row >= 0 And flgMember.Row <= flgMember.Rows.Count - 1 Then
            flgMember.Rows(flgMember.Row).Selected = False
        End If
    End Sub
    Private Sub flgGoods_LeaveCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles flgGoods.LeaveCell

        If flgGoods.Row >= 0 And flgGoods.Row <= flgGoods.Rows.Count - 1 Then
            flgGoods.Rows(flgGoods.Row).Selected = False
        End If
    End Sub
    ''' <summary>
    ''' Enter adds the goods by barcode; Handled stops the Enter key from reaching the box itself.
    ''' </summary>
    Private Sub txtGoodsCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGoodsCode.KeyPress
        Select Case Asc(e.KeyChar)

            Case Keys.Enter
                btnAddGoods_Click(Nothing, Nothing)
                e.Handled = True
            Case Else

                e.Handled = False
        End Select
    End Sub
    Private Sub PosInterface_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Left and Right step through the tabs and stop at the first and last.
        If e.KeyCode = Keys.Left Then
            If tapPosInterface.SelectedIndex > 0 Then
                tapPosInterface.SelectedIndex -= 1
                e.Handled = True
            End If

        End If
        If e.KeyCode = Keys.Right Then
            If tapPosInterface.SelectedIndex < tapPosInterface.TabPages.Count - 1 Then
                tapPosInterface.SelectedIndex += 1
                e.Handled = True
            End If
        End If
        ' Enter anywhere on the form moves focus to the barcode box and tries to add whatever it
        ' holds.
        If e.KeyCode = Keys.Enter Then
            If Not txtGoodsCode.Focus Then
                txtGoodsCode.Focus()

            End If
            btnAddGoods_Click(Nothing, Nothing)
            e.Handled = True
        End If

    End Sub


    Private Sub chkWithDraw_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWithDraw.CheckStateChanged
        ' bWithDraw follows the check box; the add routines and btnSure_Click read that field.
        If chkWithDraw.Checked Then
            bWithDraw = True
        Else
            bWithDraw = False
        End If
    End Sub

    '上传POS单据
    Private Sub btnUploadPosBill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUploadPosBill.Click
        ' The upload is abandoned when PShowAsk returns True.
        If MsgShow.PShowAsk(55051) Then Return
        ' The connection is tested first, so nothing is read when the server cannot be reached.
        If Not oSetServerIP.PTestCon Then
            MsgShow.PShow(55052)
            Return
        End If
        Dim iResult As Integer
        ' The loop repeats only when the user agrees to retry after a failed upload.
        While (True)
            Dim oDSHistBill As DataSet
            Dim oDSHistGrid As DataSet
            Try
                ' Reads every locally stored header and line, with no filter.
                oDSHistBill = oAccessOperateBill.PSelectData("TPosBill", "*", "")
                oDSHistGrid = oAccessOperateBill.PSelectData("TPosGrid", "*", "")

            Catch ex As Exception

                MsgBox(ex.ToString)
                Exit While
            End Try

            ' The batch update expects the lines table under the name VPosGrid, as it does at
            ' checkout.
            oDSHistGrid.Tables(0).TableName = "VPosGrid"
            ' With no local bills there is nothing to send, so message 55053 is shown and the loop
            ' ends.
            If oDSHistBill Is Nothing OrElse oDSHistBill.Tables.Count = 0 OrElse oDSHistBill.Tables(0).Rows.Count = 0 Then
                MsgShow.PShow(55053)
                Exit While
            End If
            Try

                iResult = objClientData.PBatchUpdatePOSBill(oDSHistBill, oDSHistGrid, Nothing)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
            ' Only a positive result deletes the local rows, so a failed upload keeps them for a
            ' later retry.
            If iResult > 0 Then
                oAccessOperateBill.PRunCmd("delete TPosBill")
                oAccessOperateBill.PRunCmd("delete TPosGrid")
                MsgShow.PShow(55054)
                Exit While
            Else

                If MsgShow.PShowAsk(55055) Then
                    Continue While
                End If
                Exit While

            End If
        End While


    End Sub
    Private Sub txtCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCode.KeyPress
        Select Case Asc(e.KeyChar)

            Case Keys.Enter
                ' Enter in the search box runs the goods search.
                btnScan_Click(Nothing, Nothing)
                e.Handled = True
            Case Else
                e.Handled = False
        End Select
    End Sub
    ''' <summary>
    ''' Focusing any of the four input boxes raises the software keyboard, which in turn resizes the
    ''' tabs.
    ''' </summary>
    Private Sub PInputPanelTrue(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCardCode.GotFocus, txtGoodsCode.GotFocus, txtCode.GotFocus, txtClr.GotFocus
        InputPanel1.Enabled = True

    End Sub
    Private Sub InputPanel1_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        ' On PocketPC and Smartphone, the tab control shrinks to the area the open keyboard leaves
        ' and grows back to the full client height when it closes; WindowsCE keeps its size.
        Select Case PlatformDetector.GetPlatform.ToString
            Case "PocketPC", "Smartphone"
                If InputPanel1.Enabled = True Then
                    tapPosInterface.Height = InputPanel1.VisibleDesktop.Height
                Else
                    tapPosInterface.Height = Me.ClientSize.Height
                End If
            Case "WindowsCE"
        End Select

    End Sub

    Private Sub flgBill_CellChanged(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles flgBill.CellChanged

        ' Row 0 and column 0 are the fixed header row and column, so changes there are ignored.
        If e.Row > 0 AndAlso e.Col > 0 Then
            Select Case flgBill.Cols(e.Col).Name
                Case "JGridQty"
                    PColumnSum()

                Case "JGridPrice"
                    ' A negative price is set to 0. That change raises this event again with 0,
                    ' and the total is refreshed. Example: -3 becomes 0.
                    If CDec(flgBill.Item(e.Row, "JGridPrice")) < 0 Then
                        flgBill.Item(e.Row, "JGridPrice") = 0
                    End If
                    PColumnSum()

            End Select
        End If

    End Sub
    ''' <summary>
    ''' Scrolls the bill grid so that the last lines stay in view once the rows outgrow the grid.
    ''' Example: 20 rows give 340; with a height of 200, ceiling(140/17) = 9 and the offset is -360.
    ''' With one row or none, nothing changes.
    ''' </summary>
    Private Sub SetScrollPosition()
        Try
            If flgBill.Rows.Count > 1 Then
                Dim iRowsHeight As Integer
                iRowsHeight = flgBill.Rows.Count * 17
                If iRowsHeight >= flgBill.Height - 5 Then
                    flgBill.ScrollPosition = New Point(0, Math.Ceiling(Math.Abs(iRowsHeight - flgBill.Height) / 17) * -40)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub flgBill_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles flgBill.Resize


        ' Resizing, for example when the keyboard opens, reapplies the scroll so the newest lines
        ' stay visible.
        SetScrollPosition()
    End Sub

End Class
