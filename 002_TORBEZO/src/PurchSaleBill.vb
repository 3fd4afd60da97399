' Holds the state of a purchase or sale bill form (datasets for the bill, goods, items and product
' codes, the current operation and formatting flags) and frees its designer components when the
' form is disposed.
Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PurchSaleBill
    Inherits System.Windows.Forms.Form  '窗体

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Public objBillDS As DataSet
    Public objGoodsDS As DataSet


    Public oItemDS As DataSet
    Public ProdCodeDS As DataSet            '取得ProdCode
    Public iOperationID As Integer          '点击的新增、修改、查询、确认 操作号
    Public iJBillID As Integer

    Private sIndexString As String          ' 参照表格索引条件
    Private bCP As Boolean                  '采购或销售布尔值
    Public bModify As Boolean               '由修改进入界面时为TRUE


    Private sQtyFormat As String            '数量格式
    Private sPriceFormat As String          '单价格式

    Private bWithDraw As Boolean            '是否退货

    Private oDSFunc As DataSet

    Private bChkState As Boolean

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit dispose, not during finalization, and only
        ' when a container exists.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Always runs last so the base form releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
