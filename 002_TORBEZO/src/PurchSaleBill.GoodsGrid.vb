' Sets up the goods grid flgGoods on the bill form so that its columns follow the columns of the
' first table in objGoodsDS. The form-level oDSFunc is filled first from the TMobilePOSFunction
' table. It is read through objClientData when SystemPara.bOnline is set, and through
' oAccessOperateBasic otherwise. Each dataset column is then matched by name: the selection column
' becomes an editable checkbox, the goods name is shown as is, most other listed columns appear
' only when oDSFunc holds a row with their function ID, and any unlisted column is hidden. Every
' dataset column name is used as a key into flgGoods.Cols, so the grid needs a column of that name
' for each before this runs, and each call replaces oDSFunc.
Option Strict Off
Option Explicit On

Imports System.Data.DataRow
Imports System.Data.SqlServerCe


Partial Public Class PurchSaleBill
    Inherits System.Windows.Forms.Form
#Region "商品信息"
    '绑定商品表格
    Private Sub PBindFlexGridByGoods()
        ' Loop variable for the walk over the columns of objGoodsDS below; For Each assigns it
        ' each column in turn.
        Dim oSelDataColumn As New DataColumn   '数据集的列

        '求功能参数设置
        If SystemPara.bOnline Then
            ' Online mode reads the function settings with a plain SQL query through the client
            ' data object, and the cases below search the first table of the result by
            ' JFunctionID.
            oDSFunc = objClientData.PRunCmd("SELECT * FROM TMobilePOSFunction")
        Else
            ' Offline mode reads the same table from the local store with all fields and an empty
            ' filter, so the visibility rules below give the same grid in either mode as long as
            ' both sources hold the same JFunctionID rows.
            oDSFunc = oAccessOperateBasic.PSelectData("TMobilePOSFunction", "*", "")
        End If

        ' The loop walks the dataset's columns, not the grid's, so a grid column with no matching
        ' dataset column is left as it was; each dataset column name must exist in flgGoods.Cols
        ' for the Item lookups below to find it.
        For Each oSelDataColumn In objGoodsDS.Tables(0).Columns
            ' Matching is on the column name string, so a dataset column whose name is not listed
            ' in any case falls through to Case Else and is hidden.
            Select Case oSelDataColumn.ColumnName
                ' The selection column is the only editable column; typing it as Boolean makes the
                ' grid show a checkbox the user can tick, it gets a fixed width of 20, and no
                ' function-ID check applies, so it is shown whatever oDSFunc holds.
                Case "JSelected"
                    flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "选"
                    flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = True
                    flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    flgGoods.Cols.Item(oSelDataColumn.ColumnName).Width = 20
                    flgGoods.Cols(oSelDataColumn.ColumnName).DataType = GetType(Boolean)

                ' Goods code is optional and is shown only if oDSFunc's first table has at least
                ' one row with JFunctionID 2002; one or several matching rows give the same
                ' result, and no other field of the row is read. For example, if only IDs 2002 and
                ' 2009 are present, the code and unit price columns appear and every other
                ' optional column below is hidden.
                Case "JGoodsCode"
                    '编码
                    Dim oSelect() As DataRow
                    ' DataTable.Select takes a filter expression, so JFunctionID must be a column
                    ' of the function table, or the call raises an error instead of returning an
                    ' empty array.
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2002")
                    ' An empty match array means the feature is not enabled, so the column is
                    ' hidden and none of the caption, editing or alignment settings are applied to
                    ' it.
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False   '设置为不显示
                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "编码"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If

                ' Goods name has no function-ID check, so whenever the dataset carries this column
                ' it is visible, read-only and left-aligned.
                Case "JGoodsName"
                    flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "商品名称"
                    flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                    flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True

                ' Unit price (ID 2009) is the only column given SystemPara.sPriceFormat; every
                ' other formatted column in this method uses SystemPara.sQtyFormat.
                Case "JPointSalePrice"
                    '单价
                    Dim oSelect() As DataRow
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2009")
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False
                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "单价"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Format = SystemPara.sPriceFormat
                        ' Amount columns are right-aligned so their digits line up, while the code
                        ' and name columns above use LeftCenter.
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter   '文本对齐方式
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If

                ' Stock quantity depends on ID 2020, which lies outside the 2002–2019 run used by
                ' the other optional columns, so enabling those IDs does not reveal stock.
                Case "JStockQty"
                    '库存
                    Dim oSelect() As DataRow
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2020")  '库存功能
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False   '设置为不显示
                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "库存"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Format = SystemPara.sQtyFormat
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If

                ' Spec (2003), unit (2004), bar code (2005), points per unit (2006), origin (2007)
                ' and memo (2008) follow the same pattern as the price columns. Each is hidden
                ' without its ID, and otherwise read-only, right-aligned and given
                ' SystemPara.sQtyFormat.
                Case "JModel"
                    '规格
                    Dim oSelect() As DataRow
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2003")  '规格功能
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False   '设置为不显示
                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "规格"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Format = SystemPara.sQtyFormat
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If

                ' Unit column, gated by ID 2004; as in the other optional columns, TextAlignFixed
                ' centres the header text while TextAlign sets the alignment of the cells.
                Case "JUnit"
                    '单位
                    Dim oSelect() As DataRow
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2004")  '单位功能
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False
                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "单位"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Format = SystemPara.sQtyFormat
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If

                ' Bar code column, gated by ID 2005; like every column except the selection column
                ' it is read-only, so bar codes can be viewed in the grid but not edited there.
                Case "JBarCode"
                    '条形码
                    Dim oSelect() As DataRow
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2005")
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False
                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "条形码"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Format = SystemPara.sQtyFormat
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If

                ' Points-per-unit column, gated by ID 2006; the header caption is set only in the
                ' visible branch, so a hidden column keeps whatever caption it had before.
                Case "JPosIntegral"
                    '单位积分
                    Dim oSelect() As DataRow
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2006")
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False
                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "单位积分"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Format = SystemPara.sQtyFormat
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If

                ' Origin column, gated by ID 2007; hiding changes only the grid display, and the
                ' value stays in objGoodsDS for code that reads the dataset directly.
                Case "JPlace"
                    '产地
                    Dim oSelect() As DataRow
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2007")
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False
                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "产地"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Format = SystemPara.sQtyFormat
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If

                ' Memo column, gated by ID 2008. Each case declares its own oSelect inside its
                ' Case block, which is allowed because each Case body is a separate scope in
                ' Visual Basic.
                Case "JMemo"
                    '备注
                    Dim oSelect() As DataRow
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2008")
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False '设置为不显示

                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "备注"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Format = SystemPara.sQtyFormat
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If

                ' Member price (2010), wholesale price (2011), cost price (2012) and minimum sale
                ' price (2013) are formatted with SystemPara.sQtyFormat rather than sPriceFormat,
                ' so a change to the price format setting does not alter how they display.
                Case "JSale3Price"
                    '会员价
                    Dim oSelect() As DataRow
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2010")
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False '设置为不显示
                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "会员价"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Format = SystemPara.sQtyFormat
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If

                ' Wholesale price, gated by ID 2011. Every listed column is set up in full on each
                ' run, so calling this method again after the function table changes applies
                ' visibility again to all of them.
                Case "JWholesalePrice"
                    '批发价
                    Dim oSelect() As DataRow
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2011")
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False '设置为不显示
                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "批发价"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Format = SystemPara.sQtyFormat
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If

                Case "JRefCostPrice"
                    '成本价
                    Dim oSelect() As DataRow
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2012")
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False '设置为不显示
                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "成本价"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Format = SystemPara.sQtyFormat
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If

                ' Minimum sale price, gated by ID 2013; as with the others, a dataset column with
                ' this name is needed before this case can take effect.
                Case "JMinInPrice"
                    '最低售价
                    Dim oSelect() As DataRow
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2013")
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False '设置为不显示
                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "最低售价"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Format = SystemPara.sQtyFormat
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If



                ' Settlement price uses ID 2014; the IDs go on in sequence through 2019 with one
                ' per optional column, and 2020 is used above for stock.
                Case "JClrPrice"
                    '结算价
                    Dim oSelect() As DataRow
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2014")
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False '设置为不显示
                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "结算价"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Format = SystemPara.sQtyFormat
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If

                ' Tax rate (2015) is a rate rather than an amount, but it shares the quantity
                ' format and right alignment of the amount columns.
                Case "JTaxRate"
                    '税率
                    Dim oSelect() As DataRow
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2015")
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False '设置为不显示
                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "税率"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Format = SystemPara.sQtyFormat
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If

                ' Maximum purchase price, gated by ID 2016; the set of columns comes from
                ' objGoodsDS, so this case has no effect if the dataset lacks the column.
                Case "JMaxInPrice"
                    '最高进价
                    Dim oSelect() As DataRow
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2016")
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False '设置为不显示
                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "最高进价"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Format = SystemPara.sQtyFormat
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If

                ' Minimum discount rate, gated by ID 2017; SystemPara.sQtyFormat is applied
                ' unchanged, and no percent conversion happens here, so the value is shown as
                ' stored.
                Case "JRetailDiscRate"
                    '最低折扣率
                    Dim oSelect() As DataRow
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2017")
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False
                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "最低折扣率"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Format = SystemPara.sQtyFormat
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If

                ' Tax-inclusive retail price, gated by ID 2018, follows the same rule: hidden when
                ' no row matches, and read-only with the quantity format when one does.
                Case "JTaxPointSalePrice"
                    '含税零售价
                    Dim oSelect() As DataRow
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2018")
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False
                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "含税零售价"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Format = SystemPara.sQtyFormat
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If

                ' Tax-inclusive wholesale price, gated by ID 2019, is the last listed column; any
                ' dataset column after it by name goes to Case Else.
                Case "JTaxWholesalePrice"
                    '含税批发价
                    Dim oSelect() As DataRow
                    oSelect = oDSFunc.Tables(0).Select("JFunctionID=2019")
                    If oSelect.Length = 0 Then
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False
                    Else
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Caption = "含税批发价"
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).AllowEditing = False
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Format = SystemPara.sQtyFormat
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = True
                    End If

                ' Any dataset column not named in the cases above is hidden, so a column newly
                ' added to objGoodsDS stays out of view until a case is written for it.
                Case Else
                    flgGoods.Cols.Item(oSelDataColumn.ColumnName).Visible = False  '设置为不显示

            End Select
        Next

        ' Set after the loop, so no column setting above can override it; it addresses the first
        ' grid column by position rather than by name, so it applies to whatever column sits at
        ' index 0.
        flgGoods.Cols.Item(0).Width = 10   '第一列
    End Sub
#End Region
End Class
