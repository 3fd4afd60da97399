''' <summary>
''' Shows and edits the quantities of one goods row as a two-dimensional grid. Rows are the
''' attribute values with function ID 30020 and columns those with 30040, plus a totals row at the
''' bottom and a row-total column at the right. Load takes the attribute definitions from ClientData
''' when SystemPara.bOnline is set, otherwise from AccessOperateBasic. It then builds the grid
''' table, fills it from oAuxAttRecordDataSet, binds it to flgAuxAttGrid and styles it. The caller
''' must set oCurGoodsRow, oAuxAttRecordDataSet, iFunctionID and iAllowEdit before the form loads.
''' Each cell edit recalculates the totals, and OK writes the cells back into oAuxAttRecordDataSet.
''' </summary>
Public Class AuxAttGridForm
    Private objClientData As ClientData = ClientData.Instance()
    Private objAccessOperateBasic As AccessOperateBasic = AccessOperateBasic.Instance()
    ''' <summary>
    ''' Goods row being edited; JGoodsID, JGoodsName and, where present, JID, JOrderID and
    ''' JGridOrderID are read from it, and btnOK_Click writes JGridQty into it.
    ''' </summary>
    Public oCurGoodsRow As DataRow
    Public iOperatID As Integer = 0
    Public iQtyMarkID As Integer
    ''' <summary>
    ''' Stays False while Load binds the unit combo, so cmbMultiUnlt_SelectedIndexChanged ignores
    ''' the change events that binding raises; Load sets it True as its last step.
    ''' </summary>
    Dim bStart As Boolean
    ''' <summary>
    ''' A value of 0 means that dimension is absent: PGetTwoDimenTable then makes a single row with
    ''' ID 0 or a single column named sQtyColName &amp; "_0".
    ''' </summary>
    Dim iAuxClassID1 As Integer, iAuxClassID2 As Integer
    ''' <summary>
    ''' Attribute rows for the row and column dimensions, filled by PGetTwoDimenTable;
    ''' PDispColCaption reads oAuxAttRow2 again for column captions, so it must run afterwards.
    ''' </summary>
    Dim oAuxAttRow1() As DataRow, oAuxAttRow2() As DataRow
    ''' <summary>
    ''' Names of the record-table columns that receive the code and name copies of each new row's
    ''' two attributes in PUpdateAuxAttRecord.
    ''' </summary>
    Dim sAuxAttCode1 As String, sAuxAttCode2 As String
    Dim sAuxAttName1 As String, sAuxAttName2 As String
    Public iFunctionID As Integer
    ''' <summary>
    ''' Chooses the source of the attribute lists: class-wide VAuxRelation rows keyed by the goods'
    ''' class IDs, or per-goods VAuxRelation1 rows.
    ''' </summary>
    Dim bAutoAuxCode As Boolean = SystemPara.bAutoAuxCode
    ''' <summary>
    ''' Base column name: grid quantity columns are named sQtyColName &amp; "_" &amp; column
    ''' attribute ID, the bare name holds row totals in the grid, and it holds the quantity in the
    ''' record table.
    ''' </summary>
    Public sQtyColName As String = "JAuxQty"
    ''' <summary>
    ''' Set to -1 by flgAuxAttGrid_EnterCell when iAllowEdit is 2 and the entered cell is empty;
    ''' PEditAuxQty then blanks whatever was typed there.
    ''' </summary>
    Dim iAllowCellEdit As Integer
    ''' <summary>
    ''' Greater than 0 lets the grid be edited; 1 also copies the grand total into JGridQty on OK, 2
    ''' only lets already filled cells keep edits, and other values make OK close without saving.
    ''' </summary>
    Public iAllowEdit As Integer = 1
    ''' <summary>
    ''' Number of rows in the grid table, set by PDispAuxQty; index iRowCount - 1 is the totals row
    ''' in every method that uses it.
    ''' </summary>
    Dim iRowCount As Integer
    Dim iGoodsID As Integer
    Dim sText As String
    ''' <summary>
    ''' All attribute relation rows for the goods; the source of both dimension lists and of the
    ''' code and name lookups when new record rows are added.
    ''' </summary>
    Dim oWholeAuxAttDataSet As DataSet
    Dim oAuxAttGridDS As DataSet
    Dim oAuxAttGridDataTable As DataTable
    ''' <summary>
    ''' Caller-supplied records, one row per goods, first attribute, second attribute and, when the
    ''' column exists, grid order; read at load and changed in place on OK.
    ''' </summary>
    Public oAuxAttRecordDataSet As DataSet
    ''' <summary>
    ''' Steps must run in this order: class IDs, then attribute rows, then the table shape, filling,
    ''' binding, captions and styling, because each step reads what the previous one set.
    ''' </summary>
    Private Sub AuxAttGridForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "货品明细数量"
        bStart = False
        sAuxAttCode1 = "JClassCode1" : sAuxAttCode2 = "JClassCode2"
        sAuxAttName1 = "JClassName1" : sAuxAttName2 = "JClassName2"
        ' In auto-code mode both class IDs come from the goods' TGoods row; the code expects the
        ' query to return at least one row.
        If bAutoAuxCode = True Then
            Dim oAuxInfoDs As New DataSet
                If SystemPara.bOnline = True Then
                    oAuxInfoDs = objClientData.PSelectData("TGoods", " JAuxClassID1,JAuxClassID2 ", " where JID = " & oCurGoodsRow("JGoodsID"))
                Else
                    oAuxInfoDs = objAccessOperateBasic.PSelectData("TGoods", " JAuxClassID1,JAuxClassID2 ", " where JID = " & oCurGoodsRow("JGoodsID"))
                End If
            iAuxClassID1 = oAuxInfoDs.Tables(0).Rows(0)("JAuxClassID1")
            iAuxClassID2 = oAuxInfoDs.Tables(0).Rows(0)("JAuxClassID2")
        End If
        If bAutoAuxCode = True Then
                If SystemPara.bOnline = True Then
                    Me.oWholeAuxAttDataSet = objClientData.PSelectData("VAuxRelation", "*", " where JClassID in (" & iAuxClassID1 & "," & iAuxClassID2 & ")")
                Else
                    Me.oWholeAuxAttDataSet = objAccessOperateBasic.PSelectData("VAuxRelation", "*", " where JClassID in (" & iAuxClassID1 & "," & iAuxClassID2 & ")")
                End If
        Else
                ' Per-goods mode: the class IDs become 1 or 2 only if rows with the matching
                ' function ID exist, so a missing dimension keeps ID 0 and collapses to a single
                ' row or column.
                If SystemPara.bOnline = True Then
                    oWholeAuxAttDataSet = objClientData.PSelectData("VAuxRelation1", "*", " where JGoodsID = " & oCurGoodsRow("JGoodsID") & " order by JOrderID")
                Else
                    oWholeAuxAttDataSet = objAccessOperateBasic.PSelectData("VAuxRelation1", "*", " where JGoodsID = " & oCurGoodsRow("JGoodsID") & " order by JOrderID")
                End If
            If oWholeAuxAttDataSet.Tables(0).Select("JFunctionID=30020").Length > 0 Then
                iAuxClassID1 = 1
            End If
            If oWholeAuxAttDataSet.Tables(0).Select("JFunctionID=30040").Length > 0 Then
                iAuxClassID2 = 2
            End If
        End If
        ' For function ID 1207 the unit panels are not shown here and PEditAuxQty applies no unit
        ' conversion.
        If iFunctionID <> 1207 Then
            Me.pnlMuiltUnit.Visible = True
            Me.pnlTransRate.Visible = True
            PBindGoodsMultiUnlt()
        End If
        ' The table is put in a dataset because SetDataBinding below binds through the DataSet and
        ' TableName pair.
        Me.oAuxAttGridDS = New DataSet
        Me.oAuxAttGridDataTable = New DataTable
        Me.oAuxAttGridDS.Tables.Add(oAuxAttGridDataTable)
        Me.txtGoodsName.Text = oCurGoodsRow("JGoodsName")
        ' Argument 1 puts function ID 30020 on rows and 30040 on columns; False means no
        ' JEnSendQty columns.
        PGetTwoDimenTable(1, oAuxAttGridDataTable, False)
        PDispAuxQty(oAuxAttGridDataTable, Me.oAuxAttRecordDataSet)
        Me.flgAuxAttGrid.SetDataBinding(oAuxAttGridDataTable.DataSet, oAuxAttGridDataTable.TableName)
        PDispColCaption(Me.flgAuxAttGrid)
        PChangeGridStyle(Me.flgAuxAttGrid)
        bStart = True
    End Sub
    ''' <summary>
    ''' Builds the empty grid shape: the ID and name columns, one decimal column per
    ''' column-dimension attribute, optionally each followed by its JEnSendQty_ twin, then the
    ''' row-total column. Rows are one per row-dimension attribute, then a totals row. Example: 3
    ''' row attributes and 4 column attributes give 4 rows and 7 columns.
    ''' </summary>
    Private Sub PGetTwoDimenTable(ByVal iAuxAttFuncID As Integer, ByRef oTwoDimenTable As DataTable, ByVal bEnSendQty As Boolean)
        Dim iFuncID1, iFuncID2 As Integer
        ' Any other argument leaves both function IDs 0, so neither Select below is likely to
        ' match.
        Select Case iAuxAttFuncID
            Case 1
                iFuncID1 = 30020 : iFuncID2 = 30040
            Case 2
                iFuncID1 = 30040 : iFuncID2 = 30020
        End Select
        Dim oNewRow As DataRow
        Dim sCodeColumnName As String
        If bAutoAuxCode = True Then
            sCodeColumnName = "JOrderID,JAuxAttCode"
        Else
            sCodeColumnName = "JOrderID,JAuxAttCode"
        End If
        ' Sorting by JOrderID then JAuxAttCode fixes the order of grid rows and columns.
        Me.oAuxAttRow1 = Me.oWholeAuxAttDataSet.Tables(0).Select("JClassID = " & iAuxClassID1 & " and JFunctionID = " & iFuncID1, sCodeColumnName)
        Me.oAuxAttRow2 = Me.oWholeAuxAttDataSet.Tables(0).Select("JClassID = " & iAuxClassID2 & " and JFunctionID = " & iFuncID2, sCodeColumnName)
        oTwoDimenTable.Columns.Add("JAuxAttID1", Type.GetType("System.Int32"))
        oTwoDimenTable.Columns.Add("JAuxAttName1", Type.GetType("System.String"))
        Dim oAuxAttRow_2 As DataRow, oAuxAttRow_1 As DataRow
        If Me.iAuxClassID2 = 0 Then
            oTwoDimenTable.Columns.Add(sQtyColName & "_0", Type.GetType("System.Decimal"))
        Else
            For Each oAuxAttRow_2 In Me.oAuxAttRow2
                ' Each JEnSendQty_ column is added right after its quantity column, which
                ' PDispAuxQty relies on when copying values across.
                oTwoDimenTable.Columns.Add(sQtyColName & "_" & CStr(oAuxAttRow_2("JAuxAttID")), Type.GetType("System.Decimal"))
                If bEnSendQty = True Then
                    oTwoDimenTable.Columns.Add("JEnSendQty_" & CStr(oAuxAttRow_2("JAuxAttID")), Type.GetType("System.Decimal"))
                End If
            Next
        End If
        ' The row-total column is added last, so in PDispAuxQty's column loop every quantity cell
        ' of a row has been summed before this column is reached.
        oTwoDimenTable.Columns.Add(sQtyColName, Type.GetType("System.Decimal"))
        If Me.iAuxClassID1 = 0 Then
            oNewRow = oTwoDimenTable.NewRow
            oNewRow("JAuxAttID1") = 0
            oNewRow("JAuxAttName1") = "统一"
            oTwoDimenTable.Rows.Add(oNewRow)
        Else
            For Each oAuxAttRow_1 In Me.oAuxAttRow1
                oNewRow = oTwoDimenTable.NewRow
                oNewRow("JAuxAttID1") = oAuxAttRow_1("JAuxAttID")
                oNewRow("JAuxAttName1") = oAuxAttRow_1("JAuxAttName")
                oTwoDimenTable.Rows.Add(oNewRow)
            Next
        End If
        ' The totals row keeps JAuxAttID1 null; the other methods tell it from data rows by that
        ' null and by its position as the last row.
        oNewRow = oTwoDimenTable.NewRow
        oNewRow("JAuxAttName1") = "合计"
        oTwoDimenTable.Rows.Add(oNewRow)
    End Sub
    ''' <summary>
    ''' Fills the grid from the record table. For each row it walks the columns in order, keeps a
    ''' running row sum in dColSumQty, and writes that sum into the row-total column. Data rows also
    ''' add into the totals row cell of each column, so the totals row, processed last, sums its own
    ''' cells into the grand total. Example: row A with 2 and 3 and row B with 0 and 1 give row
    ''' totals 5 and 1, column totals 2 and 4, and a grand total of 6.
    ''' </summary>
    Private Sub PDispAuxQty(ByRef oDispDT As DataTable, ByRef oAuxAttDS As DataSet)
        Dim iAuxAttID2 As Integer, oAuxAttRows() As DataRow, sSubStr() As String, dColSumQty As Decimal
        ' With no record dataset the grid stays empty, and iRowCount keeps whatever value it
        ' already had.
        If oAuxAttDS Is Nothing Then Exit Sub
        Me.iRowCount = oDispDT.Rows.Count
        oDispDT.Rows(Me.iRowCount - 1).Item(Me.sQtyColName) = 0  '初始化合计列
        For Each oDispRow As DataRow In oDispDT.Rows
            For Each oDispColumn As DataColumn In oDispDT.Columns
                If oDispColumn.ColumnName Like Me.sQtyColName & "_*" Then
                    If IsDBNull(oDispDT.Rows(Me.iRowCount - 1).Item(oDispColumn)) Then oDispDT.Rows(Me.iRowCount - 1).Item(oDispColumn) = 0
                    ' The column attribute ID is parsed from the column name, e.g. sQtyColName &
                    ' "_0" gives 0.
                    iAuxAttID2 = Replace(oDispColumn.ColumnName, Me.sQtyColName & "_", "")
                    If IsDBNull(oDispRow("JAuxAttID1")) Then
                        dColSumQty += oDispRow(oDispColumn)
                    Else
                        ' When both tables carry JGridOrderID, the match also includes a grid
                        ' order: the goods row's JGridOrderID while its JID is null, otherwise its
                        ' JOrderID. PUpdateAuxAttRecord uses the same key, so the two must stay in
                        ' step.
                        If oAuxAttDS.Tables(0).Columns.Contains("JGridOrderID") And Me.oCurGoodsRow.Table.Columns.Contains("JGridOrderID") Then
                            If Me.oCurGoodsRow("JID") Is DBNull.Value Then
                                oAuxAttRows = oAuxAttDS.Tables(0).Select("JGoodsID = " & CStr(Me.oCurGoodsRow("JGoodsID")) & " and JGridOrderID=" & Me.oCurGoodsRow("JGridOrderID") & " and JAuxAttID1 = " & CStr(oDispRow("JAuxAttID1")) & " and JAuxAttID2 = " & iAuxAttID2)
                            Else
                                oAuxAttRows = oAuxAttDS.Tables(0).Select("JGoodsID = " & CStr(Me.oCurGoodsRow("JGoodsID")) & " and JGridOrderID=" & Me.oCurGoodsRow("JOrderID") & " and JAuxAttID1 = " & CStr(oDispRow("JAuxAttID1")) & " and JAuxAttID2 = " & iAuxAttID2)
                            End If
                        Else
                            oAuxAttRows = oAuxAttDS.Tables(0).Select("JGoodsID = " & CStr(Me.oCurGoodsRow("JGoodsID")) & " and JAuxAttID1 = " & CStr(oDispRow("JAuxAttID1")) & " and JAuxAttID2 = " & iAuxAttID2)
                        End If
                        If oAuxAttRows.Length > 0 Then
                            ' Only the first match is used, and zero quantities are not copied, so
                            ' those cells stay empty.
                            If oAuxAttRows(0)(Me.sQtyColName) <> 0 Then
                                oDispRow(oDispColumn) = oAuxAttRows(0)(Me.sQtyColName)
                                dColSumQty += oAuxAttRows(0)(Me.sQtyColName)
                                oDispDT.Rows(Me.iRowCount - 1).Item(oDispColumn) += oDispRow(oDispColumn)
                            End If
                        End If
                    End If
                ElseIf oDispColumn.ColumnName Like "JEnSendQty_*" Then
                    If IsDBNull(oDispDT.Rows(Me.iRowCount - 1).Item(oDispColumn)) Then oDispDT.Rows(Me.iRowCount - 1).Item(oDispColumn) = 0
                    ' A name like "JEnSendQty_12" splits into two parts, and the second is the ID
                    ' of the quantity column whose value is copied.
                    sSubStr = oDispColumn.ColumnName.Split("_")
                    If sSubStr.Length > 1 Then
                        iAuxAttID2 = sSubStr(1)
                        oDispRow(oDispColumn.ColumnName) = oDispRow(Me.sQtyColName & "_" & iAuxAttID2)
                    End If
                ElseIf oDispColumn.ColumnName = Me.sQtyColName Then
                    oDispRow(Me.sQtyColName) = dColSumQty
                End If
            Next
            ' Reset so each grid row starts its own sum.
            dColSumQty = 0
        Next
    End Sub
    ''' <summary>
    ''' Sets column captions from the column-dimension attribute names, or "均码" for the single ID-0
    ''' column; it must run after binding because grid columns are looked up by data column name.
    ''' </summary>
    Private Sub PDispColCaption(ByRef oFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid)
        If Me.iAuxClassID2 = 0 Then
            oFlexGrid.Cols(Me.sQtyColName & "_0").Caption = "均码"
            oFlexGrid.Cols(Me.sQtyColName & "_0").Width = 50
            oFlexGrid.Cols(Me.sQtyColName & "_0").TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            oFlexGrid.Cols(Me.sQtyColName & "_0").TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            oFlexGrid.Cols(Me.sQtyColName & "_0").Format = SystemPara.sQtyFormat
        Else
            If Me.oAuxAttRow2.Length > 0 Then
                For Each oAuxAttRow_2 As DataRow In Me.oAuxAttRow2
                    oFlexGrid.Cols(Me.sQtyColName & "_" & CStr(oAuxAttRow_2("JAuxAttID"))).Caption = oAuxAttRow_2("JAuxAttName")
                    oFlexGrid.Cols(Me.sQtyColName & "_" & CStr(oAuxAttRow_2("JAuxAttID"))).Width = 50
                    oFlexGrid.Cols(Me.sQtyColName & "_" & CStr(oAuxAttRow_2("JAuxAttID"))).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    oFlexGrid.Cols(Me.sQtyColName & "_" & CStr(oAuxAttRow_2("JAuxAttID"))).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    oFlexGrid.Cols(Me.sQtyColName & "_" & CStr(oAuxAttRow_2("JAuxAttID"))).Format = SystemPara.sQtyFormat
                Next
            End If
        End If
        oFlexGrid.Cols("JAuxAttName1").Caption = ""
        oFlexGrid.Cols(Me.sQtyColName).Caption = "合计"
        oFlexGrid.Cols(Me.sQtyColName).Format = SystemPara.sQtyFormat
    End Sub
    ''' <summary>
    ''' Freezing two columns keeps the hidden ID column and the name column in view while scrolling.
    ''' When editing is allowed, the name column, the row-total column and the last grid row (the
    ''' totals row) are locked; otherwise the whole grid is read-only.
    ''' </summary>
    Private Sub PChangeGridStyle(ByRef oFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid)
        oFlexGrid.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
        oFlexGrid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        oFlexGrid.Cols.Fixed = 0
        oFlexGrid.Rows.Frozen = 0
        oFlexGrid.Cols.Frozen = 2
        oFlexGrid.Cols("JAuxAttID1").Visible = False
        oFlexGrid.Cols("JAuxAttName1").Width = 60
        oFlexGrid.Cols("JAuxAttName1").TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        oFlexGrid.Cols("JAuxAttName1").TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
        oFlexGrid.Cols(Me.sQtyColName).Width = 50
        oFlexGrid.Cols(Me.sQtyColName).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        oFlexGrid.Cols(Me.sQtyColName).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
        oFlexGrid.Cols(Me.sQtyColName).Style.BackColor = Color.WhiteSmoke
        If Me.iAllowEdit > 0 Then
            oFlexGrid.Cols("JAuxAttName1").AllowEditing = False
            oFlexGrid.Cols(Me.sQtyColName).AllowEditing = False
            oFlexGrid.Rows(oFlexGrid.Rows.Count - 1).AllowEditing = False
        Else
            oFlexGrid.AllowEditing = False
        End If
    End Sub
    ''' <summary>
    ''' Loads the goods' units ordered by JTransRate into the combo, with the rate as the value that
    ''' PEditAuxQty multiplies entries by. It preselects the first unit, or the unit flagged
    ''' JDefaultUnit=1 if one exists, and shows its rate in the label.
    ''' </summary>
    Private Sub PBindGoodsMultiUnlt()
        iGoodsID = Me.oCurGoodsRow("JGoodsID")
        Dim oMultiUnltDataSet As DataSet
        If SystemPara.bOnline Then
            oMultiUnltDataSet = objClientData.PSelectData("VGoodsMultiUnit", " JUnit,JTransRate,JDefaultUnit ", " where jgoodsid=" & iGoodsID & " order by JTransRate")
        Else
            oMultiUnltDataSet = objAccessOperateBasic.PSelectData("VGoodsMultiUnit", " JUnit,JTransRate,JDefaultUnit ", " where jgoodsid=" & iGoodsID & " order by JTransRate")
        End If
        If Not oMultiUnltDataSet Is Nothing Then
            If oMultiUnltDataSet.Tables.Count > 0 Then
                Me.cmbMultiUnlt.DataSource = oMultiUnltDataSet.Tables(0)
                Me.cmbMultiUnlt.DisplayMember = "JUnit"
                Me.cmbMultiUnlt.ValueMember = "JTransRate"
                If Me.cmbMultiUnlt.Items.Count > 0 Then
                    Me.cmbMultiUnlt.SelectedIndex = 0
                    If oMultiUnltDataSet.Tables(0).Select("JDefaultUnit=1").Length > 0 Then
                        Me.cmbMultiUnlt.SelectedValue = oMultiUnltDataSet.Tables(0).Select("JDefaultUnit=1")(0).Item("JTransRate")
                    End If
                    Me.lblTransRate.Text = "转换率为 " & Format(Me.cmbMultiUnlt.SelectedValue, SystemPara.sQtyFormat)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Guarded by bStart because setting DataSource and SelectedValue during Load raises this event
    ''' before the form is ready.
    ''' </summary>
    Private Sub cmbMultiUnlt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMultiUnlt.SelectedIndexChanged
        If Me.bStart Then
            Me.lblTransRate.Text = "转换率为 " & Format(Me.cmbMultiUnlt.SelectedValue, SystemPara.sQtyFormat)
        End If
    End Sub
    ''' <summary>
    ''' Mode 1 saves and then copies the totals row's row-total cell, the grand total, into
    ''' JGridQty; mode 2 saves only.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Me.iAllowEdit = 1 Then
            PUpdateAuxAttRecord()
            oCurGoodsRow("JGridQty") = Me.oAuxAttGridDataTable.Rows(Me.iRowCount - 1).Item(Me.sQtyColName)
        ElseIf Me.iAllowEdit = 2 Then
            PUpdateAuxAttRecord()
        End If
        Me.Close()
    End Sub
    Private Sub flgAuxAttGrid_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles flgAuxAttGrid.AfterEdit
        PEditAuxQty()
    End Sub
    ''' <summary>
    ''' Recalculates after a single cell edit. Grid row 0 is the header, hence the - 1; with
    ''' Cols.Fixed = 0 grid column indexes equal table column indexes, and column 0 is the hidden
    ''' JAuxAttID1.
    ''' </summary>
    Private Sub PEditAuxQty()
        Dim iRow As Integer, iCol As Integer, dSumValue As Decimal, dValue As Decimal
        iRow = Me.flgAuxAttGrid.Row - 1 : iCol = Me.flgAuxAttGrid.Col
        If iCol = 0 Then Exit Sub
        If Me.iAllowCellEdit = -1 Then
            Me.oAuxAttGridDataTable.Rows(iRow).Item(iCol) = System.DBNull.Value : Exit Sub
        Else
            If Not IsDBNull(Me.oAuxAttGridDataTable.Rows(iRow).Item(iCol)) Then
                ' The entry is scaled by the selected unit's rate, e.g. 2 typed with rate 12 is
                ' stored as 24; a rate of 0 leaves the entry as typed.
                If iFunctionID <> 1207 Then
                    If CDec(Me.cmbMultiUnlt.SelectedValue) <> 0 Then
                        Me.oAuxAttGridDataTable.Rows(iRow).Item(iCol) *= CDec(Me.cmbMultiUnlt.SelectedValue)
                    End If
                End If
                dValue = Me.oAuxAttGridDataTable.Rows(iRow).Item(iCol)
            End If
            ' A cleared cell leaves dValue at its default 0, so the cell is stored as a formatted
            ' 0 rather than left empty.
            Me.oAuxAttGridDataTable.Rows(iRow).Item(iCol) = Format(dValue, SystemPara.sQtyFormat)
            ' The edited column's total is recomputed over data rows only; the null JAuxAttID1
            ' test skips the totals row.
            Me.oAuxAttGridDataTable.Rows(Me.iRowCount - 1).Item(Me.sQtyColName) = 0
            For Each oDataRow As DataRow In Me.oAuxAttGridDataTable.Rows
                If Not IsDBNull(oDataRow("JAuxAttID1")) Then
                    If Not IsDBNull(oDataRow(iCol)) Then
                        dSumValue += oDataRow(iCol)
                    End If
                End If
            Next
            Me.oAuxAttGridDataTable.Rows(Me.iRowCount - 1).Item(iCol) = dSumValue
            dSumValue = 0
            ' Next, the edited row's total is re-summed from its quantity cells, and the grand
            ' total is rebuilt as the sum of the totals row's quantity cells.
            For Each oColumn As DataColumn In Me.oAuxAttGridDataTable.Columns
                If oColumn.ColumnName Like Me.sQtyColName & "_*" Then
                    If Not IsDBNull(Me.oAuxAttGridDataTable.Rows(iRow).Item(oColumn)) Then
                        dSumValue += Me.oAuxAttGridDataTable.Rows(iRow).Item(oColumn)
                    End If
                    Me.oAuxAttGridDataTable.Rows(Me.iRowCount - 1).Item(Me.sQtyColName) += Me.oAuxAttGridDataTable.Rows(Me.iRowCount - 1).Item(oColumn)
                End If
            Next
            Me.oAuxAttGridDataTable.Rows(iRow).Item(Me.sQtyColName) = dSumValue
            dSumValue = 0
        End If
    End Sub
    ''' <summary>
    ''' In mode 2 this records whether the entered cell is empty, so PEditAuxQty can reject typing
    ''' into empty cells. It also keeps the cell text in sText; any exception here is swallowed.
    ''' </summary>
    Private Sub flgAuxAttGrid_EnterCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles flgAuxAttGrid.EnterCell
        Try
            If Me.iAllowEdit = 2 Then
                Dim iRow As Integer, iCol As Integer
                iRow = Me.flgAuxAttGrid.Row - 1 : iCol = Me.flgAuxAttGrid.Col
                If iRow < 0 Or iCol < 0 Then
                    Exit Sub
                End If
                If IsDBNull(Me.oAuxAttGridDataTable.Rows(iRow).Item(iCol)) Then
                    Me.iAllowCellEdit = -1
                Else
                    Me.iAllowCellEdit = 0
                End If
            End If
            If Me.flgAuxAttGrid.Row > 0 And Me.flgAuxAttGrid.Rows.Count > 0 And Me.flgAuxAttGrid.Col > 0 Then
                If Me.flgAuxAttGrid.Item(Me.flgAuxAttGrid.Row, Me.flgAuxAttGrid.Col) Is DBNull.Value Then
                    Me.sText = ""
                Else
                    Me.sText = Me.flgAuxAttGrid.Item(Me.flgAuxAttGrid.Row, Me.flgAuxAttGrid.Col)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes the grid back to the record table. For each data row and each non-empty quantity
    ''' cell, a 0 deletes the matching record and any other value updates its quantity or adds a new
    ''' record. Empty cells leave records untouched, and the match key is the one PDispAuxQty uses.
    ''' </summary>
    Private Sub PUpdateAuxAttRecord()
        Dim iAuxAttID2 As Integer
        Dim oAuxAttRow() As DataRow, oAuxAttRow1() As DataRow, oAuxAttRow2() As DataRow
        Dim oNewRow As DataRow
        For Each oDataRow As DataRow In Me.oAuxAttGridDataTable.Rows
            If Not IsDBNull(oDataRow("JAuxAttID1")) Then
                For Each oDataColumn As DataColumn In Me.oAuxAttGridDataTable.Columns
                    If oDataColumn.ColumnName Like Me.sQtyColName & "_*" Then
                        iAuxAttID2 = Replace(oDataColumn.ColumnName, Me.sQtyColName & "_", "")
                        If Not IsDBNull(oDataRow(oDataColumn)) Then
                            If oDataRow(oDataColumn) = 0 Then
                                If oAuxAttRecordDataSet.Tables(0).Columns.Contains("JGridOrderID") And Me.oCurGoodsRow.Table.Columns.Contains("JGridOrderID") Then
                                    If Me.oCurGoodsRow("JID") Is DBNull.Value Then
                                        oAuxAttRow = oAuxAttRecordDataSet.Tables(0).Select("JGoodsID = " & CStr(Me.oCurGoodsRow("JGoodsID")) & " and JGridOrderID=" & Me.oCurGoodsRow("JGridOrderID") & " and JAuxAttID1 = " & CStr(oDataRow("JAuxAttID1")) & " and JAuxAttID2 = " & iAuxAttID2)
                                    Else
                                        oAuxAttRow = oAuxAttRecordDataSet.Tables(0).Select("JGoodsID = " & CStr(Me.oCurGoodsRow("JGoodsID")) & " and JGridOrderID=" & Me.oCurGoodsRow("JOrderID") & " and JAuxAttID1 = " & CStr(oDataRow("JAuxAttID1")) & " and JAuxAttID2 = " & iAuxAttID2)
                                    End If
                                Else
                                    oAuxAttRow = oAuxAttRecordDataSet.Tables(0).Select("JGoodsID = " & CStr(Me.oCurGoodsRow("JGoodsID")) & "  and JAuxAttID1 = " & CStr(oDataRow("JAuxAttID1")) & " and JAuxAttID2 = " & iAuxAttID2)
                                End If
                                If oAuxAttRow.Length > 0 Then
                                    ' Delete marks the first matching row as deleted in the table
                                    ' rather than removing it from the Rows collection at once.
                                    oAuxAttRow(0).Delete()
                                End If
                            Else
                                If oAuxAttRecordDataSet.Tables(0).Columns.Contains("JGridOrderID") And Me.oCurGoodsRow.Table.Columns.Contains("JGridOrderID") Then
                                    If Me.oCurGoodsRow("JID") Is DBNull.Value Then
                                        oAuxAttRow = oAuxAttRecordDataSet.Tables(0).Select("JGoodsID = " & CStr(Me.oCurGoodsRow("JGoodsID")) & " and JGridOrderID=" & Me.oCurGoodsRow("JGridOrderID") & " and JAuxAttID1 = " & CStr(oDataRow("JAuxAttID1")) & " and JAuxAttID2 = " & iAuxAttID2)
                                    Else
                                        oAuxAttRow = oAuxAttRecordDataSet.Tables(0).Select("JGoodsID = " & CStr(Me.oCurGoodsRow("JGoodsID")) & " and JGridOrderID=" & Me.oCurGoodsRow("JOrderID") & " and JAuxAttID1 = " & CStr(oDataRow("JAuxAttID1")) & " and JAuxAttID2 = " & iAuxAttID2)
                                    End If
                                Else
                                    oAuxAttRow = oAuxAttRecordDataSet.Tables(0).Select("JGoodsID = " & CStr(Me.oCurGoodsRow("JGoodsID")) & " and JAuxAttID1 = " & CStr(oDataRow("JAuxAttID1")) & " and JAuxAttID2 = " & iAuxAttID2)
                                End If
                                ' A new record copies the goods ID, both attribute IDs, the grid
                                ' order chosen by the same JID rule, and the attribute codes and
                                ' names looked up by JAuxAttID in oWholeAuxAttDataSet.
                                If oAuxAttRow.Length = 0 Then
                                    oNewRow = oAuxAttRecordDataSet.Tables(0).NewRow
                                    SystemLoic.PClearRows(oNewRow, 0)
                                    oNewRow("JGoodsID") = Me.oCurGoodsRow("JGoodsID")
                                    oNewRow("JAuxAttID1") = oDataRow("JAuxAttID1")
                                    oNewRow("JAuxAttID2") = CStr(iAuxAttID2)
                                    If oAuxAttRecordDataSet.Tables(0).Columns.Contains("JGridOrderID") And Me.oCurGoodsRow.Table.Columns.Contains("JGridOrderID") Then
                                        oNewRow("JGridOrderID") = If(Me.oCurGoodsRow("JID") Is DBNull.Value, Me.oCurGoodsRow("JGridOrderID"), Me.oCurGoodsRow("JOrderID"))
                                    End If
                                    oAuxAttRow1 = Me.oWholeAuxAttDataSet.Tables(0).Select("JAuxAttID = " & CStr(oDataRow("JAuxAttID1")))
                                    If oAuxAttRow1.Length > 0 Then
                                        oNewRow(Me.sAuxAttCode1) = oAuxAttRow1(0)("JAuxAttCode")
                                        oNewRow(Me.sAuxAttName1) = oAuxAttRow1(0)("JAuxAttName")
                                        oNewRow("JAttOrderID") = oAuxAttRow1(0)("JAttOrderID")
                                    Else
                                        oNewRow(Me.sAuxAttCode1) = ""
                                        oNewRow(Me.sAuxAttName1) = ""
                                        oNewRow("JAttOrderID") = 0
                                    End If
                                    ' JAttOrderID is written again here, so it ends up holding the
                                    ' column attribute's value, or 0 when that lookup finds
                                    ' nothing.
                                    oAuxAttRow2 = Me.oWholeAuxAttDataSet.Tables(0).Select("JAuxAttID = " & iAuxAttID2)
                                    If oAuxAttRow2.Length > 0 Then
                                        oNewRow(Me.sAuxAttCode2) = oAuxAttRow2(0)("JAuxAttCode")
                                        oNewRow(Me.sAuxAttName2) = oAuxAttRow2(0)("JAuxAttName")
                                        oNewRow("JAttOrderID") = oAuxAttRow2(0)("JAttOrderID")
                                    Else
                                        oNewRow(Me.sAuxAttCode2) = ""
                                        oNewRow(Me.sAuxAttName2) = ""
                                        oNewRow("JAttOrderID") = 0
                                    End If
                                    oNewRow(Me.sQtyColName) = oDataRow(oDataColumn)
                                    oAuxAttRecordDataSet.Tables(0).Rows.Add(oNewRow)
                                Else
                                    oAuxAttRow(0)(Me.sQtyColName) = oDataRow(oDataColumn)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Next
    End Sub
End Class
