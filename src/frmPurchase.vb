''' <summary>
''' Purchase voucher window; reads its header from tblPurchase by VchId.
''' </summary>
Public Class frmPurchase
    Inherits frmVoucher

    Protected Overrides Function HeaderSQL() As String
        Return "SELECT [VchNo],[VchDate],[Party] FROM [tblPurchase] WHERE [VchId]=@p0"
    End Function
End Class
