''' <summary>
''' Stock journal window; reads its header from tblStockJournal by VchId.
''' </summary>
Public Class frmStockJournal
    Inherits frmVoucher

    Protected Overrides Function HeaderSQL() As String
        Return "SELECT [VchNo],[VchDate],[Party] FROM [tblStockJournal] WHERE [VchId]=@p0"
    End Function
End Class
