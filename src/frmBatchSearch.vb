''' <summary>
''' Active batches whose code or item name holds the text; the one chosen goes back with
''' objWindow.BatchSearchLoad(BatchCode).
''' </summary>
Public Class frmBatchSearch
    Inherits frmSearch

    Public Sub New()
        Text = "Batch Search"
    End Sub

    Protected Overrides Function ListSQL() As String
        Return "SELECT [BatchCode],[ItemName],[MRP],[SRate] FROM [tblBatch] WHERE [Active]='True' AND ([BatchCode] LIKE @p0 OR [ItemName] LIKE @p0) ORDER BY [BatchCode]"
    End Function

    Protected Overrides Sub HandBack(ByVal Row As DataGridViewRow)
        objWindow.BatchSearchLoad(Row.Cells("BatchCode").Value.ToString())
    End Sub
End Class
