''' <summary>
''' Collects item codes and quantities in an in-memory table shown in a FlexGrid, then writes them
''' to a comma-separated text file. The table is the one shared state: the add button and the Enter
''' key in the code box add to it or merge into it, the grid edits quantities in place, and the
''' delete, clear and export commands remove rows. The table's columns must exist before the grid is
''' bound, because the grid's columns are matched to them by name. The soft input panel's state
''' drives the form panel's height so the inputs stay visible on Pocket PC and Smartphone.
''' </summary>
Public Class InventBill
    Private objFileDT As New DataTable

    ''' <summary>
    ''' The columns are created before binding so the grid makes one column per field, which the
    ''' column setup then finds by name. Enabled is set to False and the handler is also called
    ''' directly, so the panel height is set at startup even if no change event is raised.
    ''' </summary>
    Private Sub InventBill_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PInitDT()
        PSetFlg()

        InputPanel1.Enabled = False
        InputPanel1_EnabledChanged(Nothing, Nothing)
    End Sub

    Private Sub PInitDT()
        objFileDT.Columns.Add(New DataColumn("JGoodsCode", GetType(String)))
        objFileDT.Columns.Add(New DataColumn("JGoodsQty", GetType(Decimal)))
    End Sub
    Private Sub PSetFlg()
        ' Sorting is turned off so grid rows keep insertion order, which lets the add path treat
        ' the last grid row as the newest item.
        flgGrid.SetDataBinding(objFileDT, objFileDT.TableName)
        flgGrid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None

        For Each oColumn As C1.Win.C1FlexGrid.Column In flgGrid.Cols
            Select Case oColumn.Name

                Case "JGoodsCode"
                    oColumn.Caption = "编码"
                    oColumn.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    oColumn.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    oColumn.AllowEditing = False

                Case "JGoodsQty"
                    oColumn.Caption = "数量"
                    oColumn.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    oColumn.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    oColumn.Format = SystemPara.sQtyFormat
                    oColumn.AllowEditing = True


            End Select
        Next

        ' Column 0 is the grid's row-header column, so it is narrowed to a sliver.
        flgGrid.Cols(0).Width = 10
        flgGrid.Styles.Alternate.BackColor = Drawing.Color.FloralWhite

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim sJGoodsCode As String = Trim(txtJGoodsCode.Text)
        If sJGoodsCode.Length = 0 Then
            Exit Sub
        End If

        ' An empty or non-numeric quantity counts as 1, so each scan of a bare code adds one unit.
        Dim decQty As Decimal = 1D
        If IsNumeric(txtQty.Text) Then
            decQty = CDec(txtQty.Text)
        End If

        ' Single quotes are doubled so a code such as A'B still forms a valid filter string and
        ' matches exactly.
        Dim aFindRows() As DataRow = objFileDT.Select("JGoodsCode='" & sJGoodsCode.Replace("'", "''") & "'")
        If aFindRows.Length > 0 Then
            ' A repeated code adds to the existing row's quantity, so each code holds only one
            ' row. Focus then goes back to the code box rather than the grid.
            aFindRows(0)("JGoodsQty") = aFindRows(0)("JGoodsQty") + decQty
            txtJGoodsCode.Text = ""
            txtJGoodsCode.Focus()
            Exit Sub
        End If

        Dim oFileRow As DataRow = objFileDT.NewRow
        oFileRow("JGoodsCode") = sJGoodsCode
        oFileRow("JGoodsQty") = decQty
        objFileDT.Rows.Add(oFileRow)
        txtJGoodsCode.Text = ""
        flgGrid.Focus()
        ' A new row is the last grid row, so its quantity cell is selected for immediate editing
        ' and scrolled into view.
        flgGrid.Select(flgGrid.Rows.Count - 1, flgGrid.Cols("JGoodsQty").Index)
        SetScrollPosition()

    End Sub

    Private Sub mnuBuild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBuild.Click

        If objFileDT.Rows.Count > 0 Then
            ' The date parts are not zero-padded, so month 1 day 12 and month 11 day 2 both give
            ' "112".
            oSaveFileDialog.FileName = "数据采集_" & Date.Today.Year.ToString & Date.Today.Month.ToString & Date.Today.Day.ToString
            If oSaveFileDialog.ShowDialog = DialogResult.OK Then
                Dim sFileName As String

                Try
                    sFileName = oSaveFileDialog.FileName
                    If sFileName.EndsWith(".txt") = False Then sFileName = sFileName & ".txt"
                    ' The file is created and closed first, and then the writer opens it again to
                    ' write one "code,qty" line per row.
                    System.IO.File.Create(sFileName).Close()
                    Using oWriter As New System.IO.StreamWriter(sFileName)

                        Dim oRow As DataRow

                        For Each oRow In objFileDT.Rows
                            oWriter.WriteLine(oRow("JGoodsCode").ToString & "," & oRow("JGoodsQty").ToString)
                        Next
                    End Using
                    MessageBox.Show("生成成功！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)

                    ' Rows are cleared only after every line is written, so any exception keeps
                    ' the data for another attempt.
                    objFileDT.Rows.Clear()

                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try


            End If
        End If

    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click

        If MessageBox.Show("是否退出?", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            ' The input panel is disposed before the form closes.
            InputPanel1.Dispose()
            Me.Close()
        End If

    End Sub

    Private Sub txtJGoodsCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtJGoodsCode.KeyPress
        Select Case Asc(e.KeyChar)
            Case 13 ' CR
                ' Enter in the code box runs the add logic. Setting Handled stops the carriage
                ' return from reaching the text box.
                Call btnAdd_Click(Nothing, Nothing)

                e.Handled = True
            Case Else
                e.Handled = False

        End Select


    End Sub

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        ' Row 0 is the fixed header row, so only a data row can be removed.
        If flgGrid.Row > 0 Then

            If MessageBox.Show("是否删除货品?", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                flgGrid.RemoveItem(flgGrid.Row)
            End If

        End If
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        If MessageBox.Show("是否清空货品?", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            objFileDT.Rows.Clear()
        End If
    End Sub

    Private Sub PInputPanelTrue(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty.GotFocus, txtJGoodsCode.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        ' On PocketPC and Smartphone, the form panel shrinks to the area the open soft keyboard
        ' leaves visible and returns to full client height when it closes. WindowsCE leaves it
        ' unchanged.
        Select Case PlatformDetector.GetPlatform.ToString
            Case "PocketPC", "Smartphone"
                If InputPanel1.Enabled Then
                    pnlFrm.Height = InputPanel1.VisibleDesktop.Height
                Else
                    pnlFrm.Height = Me.ClientSize.Height

                End If
            Case "WindowsCE"

        End Select
    End Sub

    Private Sub flgGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles flgGrid.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter in the quantity column ends entry for that item and returns focus to the code
            ' box. This handler covers navigation mode, and the KeyDownEdit handler below covers
            ' the open cell editor.
            If flgGrid.Col = flgGrid.Cols("JGoodsQty").Index Then
                flgGrid.Select(flgGrid.Row, flgGrid.Cols("JGoodsCode").Index)
                txtJGoodsCode.Text = ""
                txtJGoodsCode.Focus()
                e.Handled = True
            End If
        End If

    End Sub

    Private Sub flgGrid_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles flgGrid.KeyDownEdit
        If e.KeyCode = Keys.Enter Then
            If flgGrid.Col = flgGrid.Cols("JGoodsQty").Index Then
                flgGrid.Select(flgGrid.Row, flgGrid.Cols("JGoodsCode").Index)
                txtJGoodsCode.Text = ""
                txtJGoodsCode.Focus()
                e.Handled = True
            End If
        End If

    End Sub

    Private Sub SetScrollPosition()
        Try
            If flgGrid.Rows.Count > 1 Then
                Dim RowHei As Integer = flgGrid.Rows.Count * 17 '获取表格行高之和          
                If RowHei >= flgGrid.Height - 5 Then
                    ' A worked example: 10 rows and a grid height of 100 give 170 >= 95, so
                    ' ceiling(70 / 17) = 5 and the vertical offset becomes -200. Any exception
                    ' here is ignored, so scrolling can never stop an add or a resize.
                    flgGrid.ScrollPosition = New Point(0, CInt(Math.Ceiling(Math.Abs(RowHei - flgGrid.Height) / 17) * -40))
                    '计算分辨率高度仅下能展示多少行，及因为滚动所隐藏不可视的行数
                End If
            End If
        Catch
        End Try

    End Sub

    Private Sub flgGrid_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles flgGrid.Resize
        ' The scroll offset depends on the grid height, so it is recomputed whenever the grid is
        ' resized, for example by the input panel handler.
        SetScrollPosition()
    End Sub

End Class
