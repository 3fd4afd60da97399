' Stand-in for C1.Win.C1FlexGrid (a commercial grid control, not served by any registry): a
' DataGridView in virtual mode that counts the fixed header row and fixed first column the way the
' forms do (Rows(0) and Cols(0) are fixed, grid row r is data row r - 1), bound to a DataTable or
' unbound, with only the members and events the forms use. Looks-only designer settings are kept.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1FlexGrid

    Public Enum TextAlignEnum
        LeftCenter
        CenterCenter
        RightCenter
    End Enum

    Public Enum AllowSortingEnum
        None
    End Enum

    Public Enum AllowMergingEnum
        None
    End Enum

    Public Enum SelectionModeEnum
        Cell
        Row
    End Enum

    Public Class RowColEventArgs
        Inherits EventArgs
        Public ReadOnly Row As Integer, Col As Integer
        Public Cancel As Boolean
        Public Sub New(ByVal iRow As Integer, ByVal iCol As Integer)
            Row = iRow : Col = iCol
        End Sub
    End Class

    Public Class KeyEditEventArgs
        Inherits KeyEventArgs
        Public ReadOnly Row As Integer, Col As Integer
        Public Sub New(ByVal iRow As Integer, ByVal iCol As Integer, ByVal eKeyData As Keys)
            MyBase.New(eKeyData)
            Row = iRow : Col = iCol
        End Sub
    End Class

    Public Class CellStyle
        Private oStyle As DataGridViewCellStyle
        Friend Sub New(ByVal oDGVStyle As DataGridViewCellStyle)
            oStyle = oDGVStyle
        End Sub
        Public Property BackColor() As Color
            Get
                Return oStyle.BackColor
            End Get
            Set(ByVal value As Color)
                oStyle.BackColor = value
            End Set
        End Property
    End Class

    Public Class CellStyleCollection
        ''' <summary>
        ''' Alternate is the only style here, and only its BackColor is exposed. C1FlexGrid's Styles
        ''' also hold Normal, Fixed, Highlight and others, each with full formatting.
        ''' </summary>
        Public ReadOnly Alternate As CellStyle
        Friend Sub New(ByVal oGrid As DataGridView)
            Alternate = New CellStyle(oGrid.AlternatingRowsDefaultCellStyle)
        End Sub
    End Class

    Public Class Column
        Friend oGrid As C1FlexGrid
        Friend oCol As DataGridViewColumn
        Friend sField As String
        Private sName As String = ""
        Private bAllowEditing As Boolean = True
        Private sComboList As String

        Friend Sub New(ByVal oOwner As C1FlexGrid, ByVal oDGVCol As DataGridViewColumn, ByVal sColName As String)
            oGrid = oOwner : oCol = oDGVCol : sName = sColName : sField = sColName
            If oCol IsNot Nothing Then oCol.Tag = Me : oCol.Name = sColName
        End Sub

        Public Property Name() As String
            Get
                Return sName
            End Get
            Set(ByVal value As String)
                sName = value
            End Set
        End Property

        Public ReadOnly Property Index() As Integer
            Get
                If oCol Is Nothing Then Return 0
                Return oGrid.Cols.oList.IndexOf(Me) + oGrid.Cols.Fixed
            End Get
        End Property

        Public Property Caption() As String
            Get
                If oCol Is Nothing Then Return ""
                Return oCol.HeaderText
            End Get
            Set(ByVal value As String)
                If oCol IsNot Nothing Then oCol.HeaderText = value
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return If(oCol Is Nothing, oGrid.RowHeadersWidth, oCol.Width)
            End Get
            Set(ByVal value As Integer)
                If oCol Is Nothing Then oGrid.RowHeadersWidth = Math.Max(value, 4) Else oCol.Width = Math.Max(value, oCol.MinimumWidth)
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return If(oCol Is Nothing, oGrid.RowHeadersVisible, oCol.Visible)
            End Get
            Set(ByVal value As Boolean)
                If oCol Is Nothing Then oGrid.RowHeadersVisible = value Else oCol.Visible = value : oGrid.Cols.PShowInOrder() : oGrid.PKeepCurrentVisible()
            End Set
        End Property

        Public Property AllowEditing() As Boolean
            Get
                Return bAllowEditing
            End Get
            Set(ByVal value As Boolean)
                bAllowEditing = value
            End Set
        End Property

        Private ReadOnly Property PStyle() As DataGridViewCellStyle
            Get
                Return If(oCol Is Nothing, oGrid.RowHeadersDefaultCellStyle, oCol.DefaultCellStyle)
            End Get
        End Property

        Public ReadOnly Property Style() As CellStyle
            Get
                Return New CellStyle(PStyle)
            End Get
        End Property

        Public Property Format() As String
            Get
                Return PStyle.Format
            End Get
            Set(ByVal value As String)
                PStyle.Format = value
            End Set
        End Property

        Public Property TextAlign() As TextAlignEnum
            Get
                Return PFromAlign(PStyle.Alignment)
            End Get
            Set(ByVal value As TextAlignEnum)
                PStyle.Alignment = PToAlign(value)
            End Set
        End Property

        Public Property TextAlignFixed() As TextAlignEnum
            Get
                Return If(oCol Is Nothing, TextAlignEnum.LeftCenter, PFromAlign(oCol.HeaderCell.Style.Alignment))
            End Get
            Set(ByVal value As TextAlignEnum)
                If oCol IsNot Nothing Then oCol.HeaderCell.Style.Alignment = PToAlign(value)
            End Set
        End Property

        ' A list ending in "..." gives the cells an ellipsis button that raises CellButtonClick.
        Public Property ComboList() As String
            Get
                Return sComboList
            End Get
            Set(ByVal value As String)
                ' Only a list ending in "..." changes anything here. A list of items such as
                ' "A|B|C" gives no drop-down, unlike C1FlexGrid, which edits such a cell with a
                ' combo box of those items.
                sComboList = value
                If oCol IsNot Nothing Then oCol.DefaultCellStyle.Padding = New Padding(0, 0, If(HasButton, 16, 0), 0)
                oGrid.Invalidate()
            End Set
        End Property

        Friend ReadOnly Property HasButton() As Boolean
            Get
                Return sComboList IsNot Nothing AndAlso sComboList.EndsWith("...")
            End Get
        End Property

        ' Boolean turns the cells into check boxes; the value is converted when written back.
        Public Property DataType() As Type
            Get
                Return If(oCol Is Nothing, Nothing, oCol.ValueType)
            End Get
            Set(ByVal value As Type)
                If oCol Is Nothing Then Exit Property
                If value Is GetType(Boolean) AndAlso Not TypeOf oCol Is DataGridViewCheckBoxColumn Then
                    Dim oNew As New DataGridViewCheckBoxColumn()
                    oNew.HeaderText = oCol.HeaderText : oNew.Width = oCol.Width : oNew.Visible = oCol.Visible
                    oNew.HeaderCell.Style = oCol.HeaderCell.Style
                    Dim iPos As Integer = oCol.Index
                    oGrid.Columns.RemoveAt(iPos)
                    oGrid.Columns.Insert(iPos, oNew)
                    oCol = oNew : oCol.Tag = Me : oCol.Name = sName
                    oGrid.Cols.PShowInOrder()
                    oCol.SortMode = DataGridViewColumnSortMode.NotSortable
                End If
                oCol.ValueType = value
            End Set
        End Property

        Private Shared Function PToAlign(ByVal eAlign As TextAlignEnum) As DataGridViewContentAlignment
            Select Case eAlign
                Case TextAlignEnum.CenterCenter : Return DataGridViewContentAlignment.MiddleCenter
                Case TextAlignEnum.RightCenter : Return DataGridViewContentAlignment.MiddleRight
                Case Else : Return DataGridViewContentAlignment.MiddleLeft
            End Select
        End Function

        Private Shared Function PFromAlign(ByVal eAlign As DataGridViewContentAlignment) As TextAlignEnum
            Select Case eAlign
                Case DataGridViewContentAlignment.MiddleCenter : Return TextAlignEnum.CenterCenter
                Case DataGridViewContentAlignment.MiddleRight : Return TextAlignEnum.RightCenter
                Case Else : Return TextAlignEnum.LeftCenter
            End Select
        End Function
    End Class

    Public Class ColumnCollection
        Implements IEnumerable
        Private oGrid As C1FlexGrid
        Friend oList As New List(Of Column)
        Friend oFixedCol As Column
        Private iFixed As Integer = 1
        Private iFrozen As Integer

        Friend Sub New(ByVal oOwner As C1FlexGrid)
            oGrid = oOwner
            oFixedCol = New Column(oOwner, Nothing, "")
        End Sub

        Default Public ReadOnly Property Item(ByVal iCol As Integer) As Column
            Get
                If iCol < iFixed Then Return oFixedCol
                Return oList(iCol - iFixed)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal sName As String) As Column
            Get
                For Each oCol As Column In oList
                    If String.Equals(oCol.Name, sName, StringComparison.OrdinalIgnoreCase) Then Return oCol
                Next
                Return Nothing
            End Get
        End Property

        Public Property Count() As Integer
            Get
                Return oList.Count + iFixed
            End Get
            Set(ByVal value As Integer)
                oGrid.PSetColCount(value - iFixed)
            End Set
        End Property

        ' 0 hides the row header column, so grid column c is then data column c.
        Public Property Fixed() As Integer
            Get
                Return iFixed
            End Get
            Set(ByVal value As Integer)
                ' Clamped to 0 or 1 here, so 3 becomes 1. C1FlexGrid takes any number of fixed
                ' columns.
                iFixed = Math.Min(Math.Max(value, 0), 1)
                oGrid.RowHeadersVisible = (iFixed = 1)
            End Set
        End Property

        Public Property Frozen() As Integer
            Get
                Return iFrozen
            End Get
            Set(ByVal value As Integer)
                iFrozen = value
                For i As Integer = 0 To oList.Count - 1
                    oList(i).oCol.Frozen = (i < value)
                Next
            End Set
        End Property

        Public Sub Move(ByVal iFrom As Integer, ByVal iTo As Integer)
            Dim oCol As Column = oList(iFrom - iFixed)
            oList.Remove(oCol)
            oList.Insert(iTo - iFixed, oCol)
            PShowInOrder()
        End Sub

        ' Shown in list order with the hidden columns last (Mono counts hidden columns that come
        ' before a cell when it scrolls to it); Mono sorts by DisplayIndex with ties in no fixed
        ' order, so each column in turn goes past the last one.
        Friend Sub PShowInOrder()
            For Each bShown As Boolean In {True, False}
                For Each oCol As Column In oList
                    If oCol.oCol.Visible = bShown Then oCol.oCol.DisplayIndex = oGrid.Columns.Count
                Next
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim oAll As New List(Of Column)
            If iFixed = 1 Then oAll.Add(oFixedCol)
            oAll.AddRange(oList)
            Return oAll.GetEnumerator()
        End Function
    End Class

    Public Class Row
        Private oGrid As C1FlexGrid
        Private iIndex As Integer
        Friend Sub New(ByVal oOwner As C1FlexGrid, ByVal iRow As Integer)
            oGrid = oOwner : iIndex = iRow
        End Sub

        Public Property AllowEditing() As Boolean
            Get
                Return Not oGrid.oLocked.Contains(oGrid.PRowKey(iIndex - 1))
            End Get
            Set(ByVal value As Boolean)
                If value Then oGrid.oLocked.Remove(oGrid.PRowKey(iIndex - 1)) Else oGrid.oLocked.Add(oGrid.PRowKey(iIndex - 1))
            End Set
        End Property

        Public Property Selected() As Boolean
            Get
                Return oGrid.PBaseRows(iIndex - 1).Selected
            End Get
            Set(ByVal value As Boolean)
                oGrid.PBaseRows(iIndex - 1).Selected = value
            End Set
        End Property
    End Class

    Public Class RowCollection
        Private oGrid As C1FlexGrid
        Private iFrozen As Integer
        Friend Sub New(ByVal oOwner As C1FlexGrid)
            oGrid = oOwner
        End Sub

        Default Public ReadOnly Property Item(ByVal iRow As Integer) As Row
            Get
                If iRow < 0 OrElse iRow >= Count Then Throw New ArgumentOutOfRangeException("index")
                Return New Row(oGrid, iRow)
            End Get
        End Property

        Public Property Count() As Integer
            Get
                Return oGrid.RowCount + Fixed
            End Get
            Set(ByVal value As Integer)
                oGrid.PSetRowCount(value - Fixed)
            End Set
        End Property

        ''' <summary>
        ''' Always 1 and read-only here. In C1FlexGrid the number of fixed rows can be set.
        ''' </summary>
        Public ReadOnly Property Fixed() As Integer
            Get
                Return 1
            End Get
        End Property

        Public Property Frozen() As Integer
            Get
                Return iFrozen
            End Get
            Set(ByVal value As Integer)
                ' Only stored; no row is ever frozen in this stub, whereas C1FlexGrid keeps that
                ' many rows below the fixed ones from scrolling.
                iFrozen = value
            End Set
        End Property

        Public Sub Remove(ByVal iRow As Integer)
            oGrid.RemoveItem(iRow)
        End Sub
    End Class

    Public Class C1FlexGrid
        Inherits DataGridView

        Public Event AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event StartEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event CellChanged(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event CellButtonClick(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event KeyDownEdit(ByVal sender As Object, ByVal e As KeyEditEventArgs)
        Public Event EnterCell As EventHandler
        Public Event LeaveCell As EventHandler

        Private oCols As ColumnCollection
        Private oRows As RowCollection
        Private oStyles As CellStyleCollection
        Private oSource As Object
        Friend oView As DataView
        Private oData As New List(Of Dictionary(Of Column, Object))
        Friend oLocked As New HashSet(Of Object)
        Private eSelMode As SelectionModeEnum
        Private bStartTried As Boolean ' an edit start was tried since the last key down

        Public Sub New()
            oCols = New ColumnCollection(Me)
            oRows = New RowCollection(Me)
            oStyles = New CellStyleCollection(Me)
            VirtualMode = True
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            MultiSelect = False
            RowTemplate.Height = 20 ' under Mono a row below 19 pixels shows no text
            RowHeadersWidth = 20
        End Sub

        Public Property AllowEditing() As Boolean
            Get
                Return Not [ReadOnly]
            End Get
            Set(ByVal value As Boolean)
                [ReadOnly] = Not value
            End Set
        End Property

        ''' <summary>
        ''' Only stored. Columns are created NotSortable, so a header click never sorts, whereas in
        ''' C1FlexGrid this setting controls sorting by header click.
        ''' </summary>
        Public Property AllowSorting As AllowSortingEnum
        Public Property AllowMerging As AllowMergingEnum
        Public Property AutoResize As Boolean
        Public Property AutoSearchDelay As Double
        ''' <summary>
        ''' A plain string here. In C1FlexGrid, Clip reads and writes the text of the selected
        ''' range, split by the clip separators.
        ''' </summary>
        Public Property Clip As String
        Public Property ClipSeparators As String
        ''' <summary>
        ''' Only stored. Unlike C1FlexGrid, a grid-level list gives no cell editor; only
        ''' Column.ComboList has any effect here.
        ''' </summary>
        Public Property ComboList As String
        ''' <summary>
        ''' Only stored; no input mask is applied while editing, unlike C1FlexGrid.
        ''' </summary>
        Public Property EditMask As String
        Public Property ExtendLastCol As Boolean
        ''' <summary>
        ''' Setting False does not suspend painting here, unlike C1FlexGrid.
        ''' </summary>
        Public Property Redraw As Boolean = True
        Public Property ScrollTrack As Boolean
        Public Property ShowCursor As Boolean
        Public Property ShowSort As Boolean
        Public Property StyleInfo As String
        Public Property SupportInfo As String
        ''' <summary>
        ''' Only stored. It neither reports the leftmost scrollable column nor scrolls to it, as
        ''' C1FlexGrid does.
        ''' </summary>
        Public Property LeftCol As Integer

        Public ReadOnly Property Cols() As ColumnCollection
            Get
                Return oCols
            End Get
        End Property

        Public Shadows ReadOnly Property Rows() As RowCollection
            Get
                Return oRows
            End Get
        End Property

        Friend ReadOnly Property PBaseRows() As DataGridViewRowCollection
            Get
                Return MyBase.Rows
            End Get
        End Property

        Public ReadOnly Property Styles() As CellStyleCollection
            Get
                Return oStyles
            End Get
        End Property

        Public Shadows Property SelectionMode() As SelectionModeEnum
            Get
                Return eSelMode
            End Get
            Set(ByVal value As SelectionModeEnum)
                eSelMode = value
                MyBase.SelectionMode = If(value = SelectionModeEnum.Row, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
            End Set
        End Property

        ' -1 when there is no current cell; row 0 is the header, so data rows start at 1.
        Public Property Row() As Integer
            Get
                If CurrentCell Is Nothing Then Return -1
                Return CurrentCell.RowIndex + 1
            End Get
            Set(ByVal value As Integer)
                [Select](value, Col)
            End Set
        End Property

        Public Property Col() As Integer
            Get
                If CurrentCell Is Nothing Then Return -1
                Return CType(Columns(CurrentCell.ColumnIndex).Tag, Column).Index
            End Get
            Set(ByVal value As Integer)
                [Select](Row, value)
            End Set
        End Property

        ''' <summary>
        ''' The setter ignores its value, so no range selection is ever made, and the getter is just
        ''' the current row. In C1FlexGrid, RowSel extends the selection from Row to the given row.
        ''' </summary>
        Public Property RowSel() As Integer
            Get
                Return Row
            End Get
            Set(ByVal value As Integer)
            End Set
        End Property

        ''' <summary>
        ''' Same as RowSel: the value is ignored, unlike C1FlexGrid, where ColSel extends the
        ''' selection across columns.
        ''' </summary>
        Public Property ColSel() As Integer
            Get
                Return Col
            End Get
            Set(ByVal value As Integer)
            End Set
        End Property

        Public Property TopRow() As Integer
            Get
                Return FirstDisplayedScrollingRowIndex + 1
            End Get
            Set(ByVal value As Integer)
                If value >= 1 AndAlso value <= RowCount Then FirstDisplayedScrollingRowIndex = value - 1
            End Set
        End Property

        ' Pixels, negative as the grid scrolls down; rows are RowTemplate.Height high.
        Public Property ScrollPosition() As Point
            Get
                Return New Point(-HorizontalScrollingOffset, -Math.Max(FirstDisplayedScrollingRowIndex, 0) * RowTemplate.Height)
            End Get
            Set(ByVal value As Point)
                If RowCount = 0 Then Exit Property
                ' Only the vertical part is applied, in whole rows: Y = -50 with 20-pixel rows
                ' gives row index 2. value.X is ignored, whereas C1FlexGrid also scrolls
                ' horizontally.
                FirstDisplayedScrollingRowIndex = Math.Min(Math.Max(-value.Y \ RowTemplate.Height, 0), RowCount - 1)
            End Set
        End Property

        Public Overloads Sub [Select](ByVal iRow As Integer, ByVal iCol As Integer)
            If iRow < 1 OrElse iRow > RowCount OrElse iCol >= oCols.Count Then Exit Sub
            Dim oCol As DataGridViewColumn
            If iCol < oCols.Fixed Then
                oCol = PFirstVisible()
            Else
                oCol = oCols(iCol).oCol
            End If
            If oCol IsNot Nothing Then CurrentCell = MyBase.Rows(iRow - 1).Cells(oCol.Index)
        End Sub

        Default Public Shadows Property Item(ByVal iRow As Integer, ByVal iCol As Integer) As Object
            Get
                Return PGetValue(iRow, oCols(iCol))
            End Get
            Set(ByVal value As Object)
                PSetValue(iRow, oCols(iCol), value)
            End Set
        End Property

        Default Public Shadows Property Item(ByVal iRow As Integer, ByVal sCol As String) As Object
            Get
                Return PGetValue(iRow, oCols(sCol))
            End Get
            Set(ByVal value As Object)
                PSetValue(iRow, oCols(sCol), value)
            End Set
        End Property

        Private Function PGetValue(ByVal iRow As Integer, ByVal oCol As Column) As Object
            If iRow < oRows.Fixed Then Return oCol.Caption
            If oCol.oCol Is Nothing Then Return Nothing
            If oView IsNot Nothing Then Return oView(iRow - 1).Row(oCol.sField)
            Dim oValue As Object = Nothing
            oData(iRow - 1).TryGetValue(oCol, oValue)
            Return oValue
        End Function

        Private Sub PSetValue(ByVal iRow As Integer, ByVal oCol As Column, ByVal oValue As Object)
            If iRow < oRows.Fixed Then oCol.Caption = CStr(oValue) : Exit Sub
            If oCol.oCol Is Nothing Then Exit Sub
            If oView IsNot Nothing Then
                oView(iRow - 1).Row(oCol.sField) = If(oValue, DBNull.Value)
            Else
                oData(iRow - 1)(oCol) = oValue
                InvalidateRow(iRow - 1)
            End If
            RaiseEvent CellChanged(Me, New RowColEventArgs(iRow, oCol.Index))
        End Sub

        Public Shadows Property DataSource() As Object
            Get
                Return oSource
            End Get
            Set(ByVal value As Object)
                SetDataBinding(value, "")
            End Set
        End Property

        ' A DataSet with a table name, or a DataTable; one grid column per data column.
        Public Sub SetDataBinding(ByVal oDataSource As Object, ByVal sDataMember As String)
            If oView IsNot Nothing Then RemoveHandler oView.ListChanged, AddressOf PListChanged
            oSource = oDataSource
            MyBase.RowCount = 0
            Columns.Clear()
            oCols.oList.Clear()
            oLocked.Clear()
            oData.Clear()
            oView = Nothing
            If oDataSource Is Nothing Then Exit Sub
            Dim oTable As DataTable
            If TypeOf oDataSource Is DataSet Then
                oTable = CType(oDataSource, DataSet).Tables(sDataMember)
            Else
                oTable = CType(oDataSource, DataTable)
            End If
            For Each oDataCol As DataColumn In oTable.Columns
                PAddColumn(oDataCol.ColumnName, oDataCol.DataType).Caption = oDataCol.Caption
            Next
            oView = New DataView(oTable)
            AddHandler oView.ListChanged, AddressOf PListChanged
            PSyncRows()
        End Sub

        Private Function PAddColumn(ByVal sName As String, ByVal oType As Type) As Column
            Dim oDGVCol As DataGridViewColumn
            If oType Is GetType(Boolean) Then oDGVCol = New DataGridViewCheckBoxColumn() Else oDGVCol = New DataGridViewTextBoxColumn()
            oDGVCol.ValueType = oType
            oDGVCol.SortMode = DataGridViewColumnSortMode.NotSortable
            Dim oCol As New Column(Me, oDGVCol, sName)
            Columns.Add(oDGVCol)
            oCols.oList.Add(oCol)
            Return oCol
        End Function

        Friend Sub PSetColCount(ByVal iCount As Integer)
            Do While oCols.oList.Count < iCount
                PAddColumn("", GetType(Object))
            Loop
            Do While oCols.oList.Count > iCount
                Columns.Remove(oCols.oList(iCount).oCol)
                oCols.oList.RemoveAt(iCount)
            Loop
        End Sub

        Friend Sub PSetRowCount(ByVal iCount As Integer)
            If oView IsNot Nothing Then Throw New InvalidOperationException("Rows.Count cannot be set on a bound grid.")
            Do While oData.Count < iCount
                oData.Add(New Dictionary(Of Column, Object))
            Loop
            If oData.Count > iCount Then oData.RemoveRange(iCount, oData.Count - iCount)
            PSyncRows()
        End Sub

        Friend Function PRowKey(ByVal iDataRow As Integer) As Object
            If oView IsNot Nothing Then Return oView(iDataRow).Row
            Return oData(iDataRow)
        End Function

        Private Sub PSyncRows()
            Dim iCount As Integer = If(oView Is Nothing, oData.Count, oView.Count)
            If MyBase.RowCount <> iCount Then MyBase.RowCount = iCount
            Invalidate()
            Dim oFirst As DataGridViewColumn = PFirstVisible()
            If CurrentCell Is Nothing AndAlso iCount > 0 AndAlso oFirst IsNot Nothing Then CurrentCell = MyBase.Rows(0).Cells(oFirst.Index)
        End Sub

        Private Function PFirstVisible() As DataGridViewColumn
            For Each oCol As Column In oCols.oList
                If oCol.oCol.Visible Then Return oCol.oCol
            Next
            Return Nothing
        End Function

        ' The current cell moves off a column that is hidden.
        Friend Sub PKeepCurrentVisible()
            If CurrentCell Is Nothing OrElse Columns(CurrentCell.ColumnIndex).Visible Then Exit Sub
            Dim oFirst As DataGridViewColumn = PFirstVisible()
            If oFirst IsNot Nothing Then CurrentCell = MyBase.Rows(CurrentCell.RowIndex).Cells(oFirst.Index)
        End Sub

        Private Sub PListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            PSyncRows()
        End Sub

        ' Bound: the data row is deleted (it stays in its table as Deleted until accepted).
        Public Sub RemoveItem(ByVal iRow As Integer)
            If oView IsNot Nothing Then
                oView(iRow - 1).Delete()
            Else
                oData.RemoveAt(iRow - 1)
                PSyncRows()
            End If
        End Sub

        Protected Overrides Sub OnCellValueNeeded(ByVal e As DataGridViewCellValueEventArgs)
            Dim oCol As Column = CType(Columns(e.ColumnIndex).Tag, Column)
            If e.RowIndex >= If(oView Is Nothing, oData.Count, oView.Count) Then Exit Sub
            Dim oValue As Object = PGetValue(e.RowIndex + 1, oCol)
            If TypeOf Columns(e.ColumnIndex) Is DataGridViewCheckBoxColumn Then
                oValue = Not IsDBNull(oValue) AndAlso oValue IsNot Nothing AndAlso CBool(oValue)
            End If
            e.Value = oValue
            MyBase.OnCellValueNeeded(e)
        End Sub

        Protected Overrides Sub OnCellValuePushed(ByVal e As DataGridViewCellValueEventArgs)
            Dim oCol As Column = CType(Columns(e.ColumnIndex).Tag, Column)
            If Not Equals(PGetValue(e.RowIndex + 1, oCol), If(e.Value, DBNull.Value)) Then PSetValue(e.RowIndex + 1, oCol, e.Value)
            MyBase.OnCellValuePushed(e)
        End Sub

        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            Dim oCol As Column = CType(Columns(e.ColumnIndex).Tag, Column)
            bStartTried = True
            If Not oCol.AllowEditing OrElse oLocked.Contains(PRowKey(e.RowIndex)) Then
                e.Cancel = True
            Else
                Dim oArgs As New RowColEventArgs(e.RowIndex + 1, oCol.Index)
                RaiseEvent StartEdit(Me, oArgs)
                e.Cancel = oArgs.Cancel
            End If
            MyBase.OnCellBeginEdit(e)
        End Sub

        Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellEndEdit(e)
            RaiseEvent AfterEdit(Me, New RowColEventArgs(e.RowIndex + 1, CType(Columns(e.ColumnIndex).Tag, Column).Index))
        End Sub

        Protected Overrides Sub OnCurrentCellChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellChanged(e)
            If CurrentCell IsNot Nothing Then RaiseEvent EnterCell(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnCellLeave(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellLeave(e)
            RaiseEvent LeaveCell(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As DataGridViewDataErrorEventArgs)
            MyBase.OnDataError(False, e)
            CancelEdit() ' a value the column can't take is dropped and the old one shows again
        End Sub

        Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
            If IsCurrentCellInEditMode Then
                Dim oArgs As New KeyEditEventArgs(Row, Col, keyData)
                RaiseEvent KeyDownEdit(Me, oArgs)
                If oArgs.Handled Then Return True
            End If
            Return MyBase.ProcessDialogKey(keyData)
        End Function

        ' Mono's grid tries to begin the edit on each message of a keystroke (key down, character,
        ' key up); the real grid starts it once, and a start that is cancelled takes the rest of
        ' that keystroke with it.
        Protected Overrides Function ProcessKeyEventArgs(ByRef m As Message) As Boolean
            If m.Msg = &H100 Then bStartTried = False ' WM_KEYDOWN begins a keystroke
            If bStartTried AndAlso Not IsCurrentCellInEditMode Then Return True
            Return MyBase.ProcessKeyEventArgs(m)
        End Function

        Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean
            If e.Handled Then Return True
            Return MyBase.ProcessDataGridViewKey(e)
        End Function

        Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse e.Handled Then Exit Sub
            If Not CType(Columns(e.ColumnIndex).Tag, Column).HasButton Then Exit Sub
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
            Dim oRect As New Rectangle(e.CellBounds.Right - 16, e.CellBounds.Top + 1, 15, e.CellBounds.Height - 3)
            ControlPaint.DrawButton(e.Graphics, oRect, ButtonState.Normal)
            TextRenderer.DrawText(e.Graphics, "...", Font, oRect, Color.Black)
            e.Handled = True
        End Sub

        Protected Overrides Sub OnCellMouseClick(ByVal e As DataGridViewCellMouseEventArgs)
            MyBase.OnCellMouseClick(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            Dim oCol As Column = CType(Columns(e.ColumnIndex).Tag, Column)
            If oCol.HasButton AndAlso e.X >= Columns(e.ColumnIndex).Width - 16 Then
                [Select](e.RowIndex + 1, oCol.Index)
                RaiseEvent CellButtonClick(Me, New RowColEventArgs(e.RowIndex + 1, oCol.Index))
            End If
        End Sub
    End Class
End Namespace
