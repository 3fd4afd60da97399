' Shows a goods item's past bill prices in a grid and lets the user pick one. The caller sets the
' ID and text properties before showing the form. On load and on each search, PLoadData builds a
' query from those IDs and the two date pickers, then binds the result to the grid. PSetGridColumn
' then styles the columns. A double-click on a data row stores that row's price in ChoosePrice,
' sets IsDoubleClickClose and closes the form, so the caller reads both after it closes.
Imports C1.Win.C1FlexGrid

Public Class PriceHistViewer
    Private iSupClientID As Integer
    Private iStockID As Integer
    Private iDeptID As Integer
    Private sGoodsCode As String
    Private sGoodsName As String
    Private iFunctionID As Integer
    Private iGoodsID As Integer

    ''' <summary>
    ''' Shared ClientData instance through which PLoadData runs its query.
    ''' </summary>
    Private objClientData As ClientData = ClientData.Instance

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property SupClientID() As Integer
        Get
            Return iSupClientID
        End Get
        Set(ByVal value As Integer)
            iSupClientID = value
        End Set
    End Property
    Public Property StockID() As Integer
        Get
            Return iStockID
        End Get
        Set(ByVal value As Integer)
            iStockID = value
        End Set
    End Property
    Public Property DeptID() As Integer
        Get

            Return iDeptID
        End Get
        Set(ByVal _DeptID As Integer)
            iDeptID = _DeptID
        End Set
    End Property
    Public Property GoodsCode() As String
        Get
            Return sGoodsCode
        End Get
        Set(ByVal value As String)
            sGoodsCode = value
        End Set
    End Property
    Public Property GoodsName() As String
        Get
            Return sGoodsName
        End Get
        Set(ByVal value As String)
            sGoodsName = value
        End Set
    End Property
    Public Property FunctionID() As Integer
        Get
            Return iFunctionID
        End Get
        Set(ByVal value As Integer)
            iFunctionID = value
        End Set
    End Property
    Public Property GoodsID() As Integer
        Get
            Return iGoodsID
        End Get
        Set(ByVal value As Integer)
            iGoodsID = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the last picked price. It is written only by a grid double-click, so it stays zero
    ''' when the form is closed any other way.
    ''' </summary>
    Public Property ChoosePrice As Decimal
        Get
            Return decChoosePrice
        End Get
        Private Set(ByVal value As Decimal)
            decChoosePrice = value
        End Set
    End Property
    Dim decChoosePrice As Decimal
    ''' <summary>
    ''' True only after a double-click pick, letting the caller tell a chosen price from a plain
    ''' close.
    ''' </summary>
    Public Property IsDoubleClickClose() As Boolean
        Get
            Return bIsDoubleClickClose
        End Get
        Private Set(ByVal value As Boolean)
            bIsDoubleClickClose = value
        End Set
    End Property
    Dim bIsDoubleClickClose As Boolean

    ''' <summary>
    ''' Fills the read-only goods fields and defaults the range to the last month up to now, then
    ''' queries at once so results appear without pressing search.
    ''' </summary>
    Private Sub PriceHistViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        txtCode.Text = GoodsCode
        txtName.Text = GoodsName
        dtpBegin.Value = System.DateTime.Now.AddMonths(-1)
        dtpEnd.Value = System.DateTime.Now
        Call PLoadData()
    End Sub

    ''' <summary>
    ''' Picks the bill master and detail tables from the function ID, runs one joined query and
    ''' rebinds the grid, newest bill first.
    ''' </summary>
    Private Sub PLoadData()
        Dim objData As DataSet

        Dim sBillMstTable As String = String.Empty
        Dim sBillGridTable As String = String.Empty
        ' Supplier/client filter, kept only for order bills and for bill types 1101 and 1201; the
        ' other branch clears it.
        Dim strSupClientBill As String = "       AND b.JSupClientID = " & SupClientID

        ' Types 1301/1302 read order bills and 1101/1201 read stock in/out bills, both filtered by
        ' supplier. Construction types 1110/1210 and the other listed stock types are not filtered
        ' by supplier.
        Select Case iFunctionID
            Case 1301, 1302
                sBillMstTable = "TOrderBill"
                sBillGridTable = "TOrderGrid"
            Case 1101, 1201
                sBillMstTable = "TStockIOBill"
                sBillGridTable = "TStockIOGrid"
            Case Else
                strSupClientBill = ""
                Select Case iFunctionID
                    Case 1110, 1210
                        sBillMstTable = "TConstructionBill"
                        sBillGridTable = "TConstructionGrid"
                    Case 1102, 1104, 1202, 1203, 1204, 1205, 1103
                        sBillMstTable = "TStockIOBill"
                        sBillGridTable = "TStockIOGrid"
                End Select
        End Select

        ' The end bound is the day after the end picker's date and is exclusive, so every bill on
        ' the end date itself is included. The function ID also filters JBillType, so only bills
        ' of this form's own type appear.
        objData = objClientData.PRunCmd("SELECT JSupClientName, " & "       b.JBillDate, " & _
                                        "       g.JGridPrice " & _
                                        "FROM   " & sBillMstTable & " b        LEFT OUTER JOIN " & _
                                        "(        " & _
                                        "         SELECT JBillID, " & _
                                        "                       JGoodsID, " & _
                                        "                       JGridPrice " & _
                                        "                FROM   " & sBillGridTable & _
                                        "             ) g             ON  g.JBillID = b.JID" & _
                                        "        LEFT OUTER JOIN TSupClient             ON  TSupClient.JID = b.JSupClientID" & _
                                        " WHERE  b.JBillDate >= '" & dtpBegin.Value.Date & "' " & _
                                        "       AND b.JBillDate < '" & dtpEnd.Value.Date.AddDays(1) & "' " & strSupClientBill & _
                                        "       AND b.JDeptID =  " & DeptID & _
                                        "       AND g.JGoodsID = " & GoodsID & _
                                        "       AND b.JBillType =  " & iFunctionID & _
                                        "       AND b.JStockID = " & StockID & _
                                        "ORDER BY" & _
                                        " b.JBillDate DESC")
        ' The table is renamed so the binding's data member matches. A failed query shows a
        ' message and returns before styling, leaving the previous binding in place.
        If objData IsNot Nothing Then
            objData.Tables(0).TableName = "VPriceHist"
            Me.flgPriceHist.DataBindings.Clear()
            Me.flgPriceHist.SetDataBinding(objData, "VPriceHist")
        Else
            MessageBox.Show("查找数据失败，请检查连接！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1) : Exit Sub
        End If
        ' Runs after binding because it styles grid columns that the binding creates.
        PSetGridColumn(objData)
        ' The results tab is shown after every query that answers, including one with no results.
        Me.tbcPriceHistBrowse.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' Turns off editing and sets width, alignment and caption for the three query columns. The
    ''' price column also uses the system price format.
    ''' </summary>
    Private Sub PSetGridColumn(ByVal objDataSet As DataSet)
        Dim column As DataColumn
        Dim objColumn As Column
        Me.flgPriceHist.AllowEditing = False

        For Each column In objDataSet.Tables(0).Columns
            ' Looks up the grid column by the data column's name, which relies on the binding
            ' naming grid columns after the data columns.
            objColumn = Me.flgPriceHist.Cols(column.ColumnName)
            Select Case column.ColumnName
                Case "JSupClientName"
                    objColumn.Width = 80
                    objColumn.TextAlign = TextAlignEnum.LeftCenter
                    objColumn.Caption = "往来单位"
                Case "JBillDate"
                    objColumn.Width = 70
                    objColumn.TextAlign = TextAlignEnum.LeftCenter
                    objColumn.Caption = "日期"
                Case "JGridPrice"
                    objColumn.Width = 70
                    objColumn.TextAlign = TextAlignEnum.RightCenter
                    objColumn.Caption = "价格"
                    objColumn.Format = SystemPara.sPriceFormat
            End Select
        Next
        ' Column 0 is the grid's fixed row-header column, shrunk so it takes little space.
        Me.flgPriceHist.Cols(0).Width = 10
    End Sub


    ''' <summary>
    ''' Re-queries using the current date range; the goods, department and stock IDs stay as the
    ''' caller set them.
    ''' </summary>
    Private Sub btnSeek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSeek.Click
        PLoadData()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub flgPriceHist_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles flgPriceHist.DoubleClick
        ' Row 0 is the header row, so a double-click there or with no row selected does nothing.
        If (Me.flgPriceHist.Row > 0) Then
            ' Reads the price cell of the current row by looking up the column's index by name, so
            ' this still works if the columns are reordered.
            Me.ChoosePrice = CDec(Me.flgPriceHist.Item(Me.flgPriceHist.Row, Me.flgPriceHist.Cols("JGridPrice").Index))
            Me.IsDoubleClickClose = True
            Me.Close()
        End If
    End Sub
End Class
