''' <summary>
''' The one layout of the POS, Sales, Purchase and Stock Journal windows: the voucher's number,
''' date and party from its header table and its lines from tblStockHistory. AutoScaleMode is
''' None because frmPOS adds controls below these, and Mono would scale only the base's controls.
''' </summary>
Public Class frmVoucher
    Dim obj As New clsdbConnect("")
    Dim VchType As String
    Dim EditMode As Boolean
    Dim RefId As Integer

    ''' <summary>
    ''' Number, date and party of voucher @p0. POS and Sales read tblSales; Purchase and Stock
    ''' Journal give their own table.
    ''' </summary>
    Protected Overridable Function HeaderSQL() As String
        Return "SELECT [InvNo],[InvDate],[Party] FROM [tblSales] WHERE [InvId]=@p0"
    End Function

    Private Sub frmVoucher_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = VchType
        If EditMode = False Then Exit Sub
        Try
            For Each dr As DataRow In obj.GetDataTable(HeaderSQL(), False, RefId).Rows
                txtVchNo.Text = dr(0).ToString()
                If Not IsDBNull(dr(1)) Then dtpDate.Value = CDate(dr(1).ToString())
                txtParty.Text = dr(2).ToString()
            Next
            ' RefId is only unique within a type, so the lines are taken by RefId and VchType. A
            ' line that takes stock out shows QtyOut x SRate, any other QtyIN x PRate.
            Dim Total As Double
            For Each dr As DataRow In obj.GetDataTable("SELECT [tblItemMaster].[ItemName],[tblStockHistory].[QtyIN],[tblStockHistory].[QtyOut],[tblStockHistory].[PRate],[tblStockHistory].[SRate] FROM [tblStockHistory],[tblItemMaster] WHERE [tblStockHistory].[ItemID]=[tblItemMaster].[ItemID] AND [tblStockHistory].[RefId]=@p0 AND [tblStockHistory].[VchType]=@p1 ORDER BY [tblStockHistory].[StockHisId]", False, RefId, VchType).Rows
                Dim Qty As Double = dr("QtyIN"), Rate As Double = dr("PRate")
                If dr("QtyOut") <> 0 Then
                    Qty = dr("QtyOut")
                    Rate = dr("SRate")
                End If
                lvItems.Items.Add(New ListViewItem(New String() {dr("ItemName").ToString(), Qty.ToString("0.00"), Rate.ToString("0.00"), (Qty * Rate).ToString("0.00")}))
                Total += Qty * Rate
            Next
            lblTotal.Text = Total.ToString("0.00")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub LoadWindow(ByVal _VchType As String, Optional ByVal _EditMode As Boolean = False, Optional ByVal _RefId As Integer = 0)
        VchType = _VchType
        EditMode = _EditMode
        RefId = _RefId
    End Sub
End Class
