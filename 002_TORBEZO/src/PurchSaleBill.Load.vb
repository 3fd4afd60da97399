Partial Public Class PurchSaleBill
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnlTBHead As System.Windows.Forms.Panel
    Friend WithEvents pnlJBillCode As System.Windows.Forms.Panel
    Friend WithEvents lblJSecondDeptID As System.Windows.Forms.Label
    Friend WithEvents btnJSecondDeptID As System.Windows.Forms.Button
    Friend WithEvents idxJSecondDeptID As System.Windows.Forms.TextBox
    Friend WithEvents pnlDept As System.Windows.Forms.Panel
    Friend WithEvents pnlStock As System.Windows.Forms.Panel
    Friend WithEvents btnJMoveInStockID As System.Windows.Forms.Button
    Friend WithEvents idxJMoveInStockID As System.Windows.Forms.TextBox
    Friend WithEvents lblJMoveInStockID As System.Windows.Forms.Label
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents pnlStock2 As System.Windows.Forms.Panel
    Friend WithEvents cmbStock As System.Windows.Forms.ComboBox
    Friend WithEvents lblStock As System.Windows.Forms.Label
    Friend WithEvents tbpOperate As System.Windows.Forms.TabPage
    Friend WithEvents btnSumit As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkWithDraw As System.Windows.Forms.CheckBox
    Friend WithEvents pnlfrm1 As System.Windows.Forms.Panel
    Friend WithEvents pnlfrm2 As System.Windows.Forms.Panel
    Friend WithEvents pnlfrm3 As System.Windows.Forms.Panel
    Friend WithEvents btnPriceHist As System.Windows.Forms.Button
    Friend WithEvents btnSelAll As System.Windows.Forms.Button

    ''' <summary>
    ''' Current bill header row. PSetDefaultClient writes JSupClientID into it, so it must already
    ''' hold a row whenever that method runs.
    ''' </summary>
    Private objRow As DataRow
    ''' <summary>
    ''' Load passes its first table to PReflashGridOrderID right after PInitData, so PInitData must
    ''' fill it before then.
    ''' </summary>
    Public objGridDS As DataSet
    ''' <summary>
    ''' Bill header table name, set in Load from the function ID. Function IDs outside Load's two
    ''' cases leave this field and sVTableName2 as Nothing.
    ''' </summary>
    Private sVTableName As String
    ''' <summary>
    ''' Grid table name for the bill lines. It is the V-prefixed view when online and the T-prefixed
    ''' local table when offline.
    ''' </summary>
    Private sVTableName2 As String
    Private objSystemLogic As SystemLoic = New SystemLoic
    Public iFunctionID As Integer
    ''' <summary>
    ''' True only while Load runs. The Finally block clears it even when a load step throws.
    ''' </summary>
    Private bFromLoad As Boolean = True
    ''' <summary>
    ''' Derived table of supplier/client rows with JPropertiesID 0 and JNoUse 0 that are linked to
    ''' the login department through tsupplydept. isnull turns missing balance and credit into 0 and
    ''' a missing class name into ''. The department ID is joined in when the form is constructed,
    ''' so a later change to SystemPara.iDeptID has no effect on this query.
    ''' </summary>
    Private sSupTableName As String = "(select tsupclient.JID,JSupClientCode,JSupClientName,JPyCode,JClassName=isnull(tbasicsort.JClassName,''), jendamt=isnull(jendamt,0),jcredamt=isnull(jcredamt,0),JPriceType,tsupclient.JFunctionID from tsupclient  left outer join (SELECT * FROM vcurpaycollectacc WHERE JDeptID=" & SystemPara.iDeptID & ") v on v.JSupClientID=tsupclient.JID  left outer join tclient on tclient.JID=tsupclient.JID  left outer join tbasicsort on tbasicsort.JID=tsupclient.JClassID  where JPropertiesID=0 and JNoUse =0 and tsupclient.JID in (Select JSupplyID from tsupplydept where jdeptid= " & SystemPara.iDeptID.ToString() & ")) as a"
    Private objClientData As ClientData = ClientData.Instance()
    Public bHasPay As Boolean = False
    ''' <summary>
    ''' Cached default client ID. A value of 0 means it has not been found, so the lookup runs again
    ''' on the next call.
    ''' </summary>
    Private iDefaultClientID As Integer = 0
    ''' <summary>
    ''' Price type of the default client, which PGetClientPrice uses to pick the price column. It
    ''' stays 0 when no default client was found, which selects the retail price.
    ''' </summary>
    Private iPriceType As Integer = 0
    Private oAccessOperateBasic As AccessOperateBasic = AccessOperateBasic.Instance()
    Private oAccessOperateBill As AccessOperateBill = AccessOperateBill.Instance()
    Private sPrint As String = ""
    Private bCellChanged As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The order matters here. Table names come first, then PInitData fills the data, then the grid
    ''' order is refreshed, controls are configured, combo items are added, grid styles are set, and
    ''' the input panel is sized.
    ''' </summary>
    Private Sub PurchSaleBill_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            Cursor.Current = Cursors.WaitCursor
            PSetPriceHistBtn()
            Select Case iFunctionID
                Case 1201, 1205, 1101, 1102, 1202
                    sVTableName = "TStockIOBill"
                    If SystemPara.bOnline Then
                        sVTableName2 = "VStockIOGrid"
                    Else
                        sVTableName2 = "TStockIOGrid"
                    End If
                Case 1301, 1302
                    sVTableName = "TOrderBill"
                    If SystemPara.bOnline Then
                        sVTableName2 = "VOrderGrid"
                    Else
                        sVTableName2 = "TOrderGrid"
                    End If
            End Select
            PInitData()
            ' Renumbers the grid rows of the freshly loaded first table before the form is shown.
            PReflashGridOrderID(objGridDS.Tables(0), Nothing)
            ControlEnable(iFunctionID)
            PCmbItemAdd()
            PSetFlgStyle()
            ' Enabled is set and the handler is called directly. This sizes the tab control even
            ' when Enabled was already False and no EnabledChanged event fires.
            InputPanel1.Enabled = False
            InputPanel1_EnabledChanged(Nothing, Nothing)
        Finally
            Cursor.Current = Cursors.Default
            bFromLoad = False
        End Try
    End Sub

    ''' <summary>
    ''' Shows the price history button only for 1301, 1302, 1201 and 1101, and only online. Offline
    ''' mode hides it for every function.
    ''' </summary>
    Private Sub PSetPriceHistBtn()
        Select Case iFunctionID
            Case 1301, 1302, 1201, 1101
                btnPriceHist.Visible = True
            Case Else
                btnPriceHist.Visible = False
        End Select
        ' Applied after the Select, so offline mode overrides the per-function choice.
        If Not SystemPara.bOnline Then btnPriceHist.Visible = False
    End Sub

    ''' <summary>
    ''' Runs only for the three listed user codes. It looks up the client named by the literal in
    ''' sSupTableName once and caches its ID and price type.
    ''' </summary>
    Private Sub PSetDefaultClient()
        If SystemPara.sUserCode = "1000013268" OrElse SystemPara.sUserCode = "1000089368" OrElse SystemPara.sUserCode = "1000130868" Then
            If iDefaultClientID = 0 Then
                Dim ds As DataSet = objClientData.PSelectData(sSupTableName, "JID,JPriceType", " where JSupClientName= '流动客户'  ")
                If ds IsNot Nothing Then
                    ' When no row matches, iDefaultClientID stays 0 and the query is repeated on
                    ' each later call.
                    If ds.Tables(0).Rows.Count > 0 Then
                        iDefaultClientID = CInt(ds.Tables(0).Rows(0)("JID"))
                        iPriceType = CInt(ds.Tables(0).Rows(0)("JPriceType"))
                    End If
                End If
            End If
            ' Written on every call for these users, even when the lookup found nothing. In that
            ' case it sets 0.
            objRow("JSupClientID") = iDefaultClientID
        End If
    End Sub

    ''' <summary>
    ''' The parameter shadows the iFunctionID field. The first Select shows the submit button only
    ''' when online, and the 1301/1302 branch leaves it at its designer state. The second Select
    ''' sets the title and shows panels. Panels a case does not list keep whatever visibility they
    ''' already had.
    ''' </summary>
    Private Sub ControlEnable(ByVal iFunctionID As Integer)
        If SystemPara.bOnline Then
            Select Case iFunctionID
                Case 1201, 1101
                    btnSumit.Visible = True
                Case 1301, 1302
                Case 1205, 1102, 1202
                    btnSumit.Visible = True
            End Select
        End If
        Select Case iFunctionID
            Case 1201
                Me.Text = "销售开票"
                pnlJBillCode.Visible = True
                pnlMachine.Visible = True
                pnlJBillDate.Visible = True
                pnlJSupClientID.Visible = True
                pnlJHandleID.Visible = True
                pnlJSupClientClassID.Visible = True
                pnlJSupClientEndAmt.Visible = True
                pnlJSupClientCredAmt.Visible = True
                pnlJMemo.Visible = True
                pnlJSupClientClassID.Visible = True
            ' 1205 is the only function that shows the department and stock panels, which feed the
            ' second-department and move-in stock lookups.
            Case 1205
                Me.Text = "转仓单"
                pnlDept.Visible = True
                pnlStock.Visible = True
                pnlJBillCode.Visible = True
                pnlMachine.Visible = True
                pnlJBillDate.Visible = True
                pnlJHandleID.Visible = True
                pnlJMemo.Visible = True
            Case 1101
                Me.Text = "采购开票"
                ' 1101 and 1301 relabel the department, stock and client captions. The other
                ' functions keep their designer labels.
                lblJSecondDeptID.Text = "机构："
                lblJMoveInStockID.Text = "仓库："
                lblJSupClientID.Text = "供应商："
                pnlJBillCode.Visible = True
                pnlMachine.Visible = True
                pnlJBillDate.Visible = True
                pnlJHandleID.Visible = True
                pnlJMemo.Visible = True
                pnlJSupClientID.Visible = True
                pnlJSupClientEndAmt.Visible = True
                pnlJSupClientCredAmt.Visible = True
                pnlJSupClientClassID.Visible = True
            Case 1102
                Me.Text = "入库单"
                pnlJBillCode.Visible = True
                pnlMachine.Visible = True
                pnlJBillDate.Visible = True
                pnlJHandleID.Visible = True
                pnlJMemo.Visible = True
            Case 1202
                Me.Text = "出库单"
                pnlJBillCode.Visible = True
                pnlMachine.Visible = True
                pnlJBillDate.Visible = True
                pnlJHandleID.Visible = True
                pnlJMemo.Visible = True
            Case 1301
                Me.Text = "采购订单"
                lblJSecondDeptID.Text = "机构："
                lblJMoveInStockID.Text = "仓库："
                lblJSupClientID.Text = "供应商："
                pnlJBillCode.Visible = True
                pnlMachine.Visible = True
                pnlJBillDate.Visible = True
                pnlJHandleID.Visible = True
                pnlJMemo.Visible = True
                pnlJSupClientID.Visible = True
                pnlJSupClientEndAmt.Visible = True
                pnlJSupClientCredAmt.Visible = True
                pnlJSupClientClassID.Visible = True
            Case 1302
                Me.Text = "销售订单"
                pnlJBillCode.Visible = True
                pnlMachine.Visible = True
                pnlJBillDate.Visible = True
                pnlJSupClientID.Visible = True
                pnlJHandleID.Visible = True
                pnlJSupClientClassID.Visible = True
                pnlJSupClientEndAmt.Visible = True
                pnlJSupClientCredAmt.Visible = True
                pnlJMemo.Visible = True
                pnlJSupClientClassID.Visible = True
        End Select
    End Sub

    Private Sub PSetFlgStyle()
        flgGoods.Styles.Alternate.BackColor = Color.FloralWhite
        ' The goods list selects whole rows, so Enter in that grid acts on the highlighted row.
        flgGoods.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        flgGrid.Styles.Alternate.BackColor = Color.FloralWhite
    End Sub

    ''' <summary>
    ''' Only direct children of the page are visited, so controls nested inside panels on the page
    ''' are unchanged.
    ''' </summary>
    Private Sub PSetControlEnbleFale(ByVal oTBP As TabPage)
        Dim ctl As Control
        For Each ctl In oTBP.Controls
            ' The exact type is compared, so a class derived from C1FlexGrid falls to the Else
            ' branch and is disabled outright.
            If ctl.GetType() Is GetType(C1.Win.C1FlexGrid.C1FlexGrid) Then
                ' Flex grids stay enabled but lose editing. Every other direct child is disabled.
                CType(ctl, C1.Win.C1FlexGrid.C1FlexGrid).AllowEditing = False
            Else
                ctl.Enabled = False
            End If
        Next
    End Sub
End Class
