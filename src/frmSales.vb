''' <summary>
''' Sales voucher window; keeps frmVoucher's tblSales header query unchanged.
''' </summary>
Public Class frmSales
    Inherits frmVoucher
End Class
