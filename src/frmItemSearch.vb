''' <summary>
''' Active items whose code or name holds the text; the one chosen goes back with
''' objWindow.ThirdParty(ItemCode).
''' </summary>
Public Class frmItemSearch
    Inherits frmSearch

    Public Sub New()
        Text = "Item Search"
    End Sub

    Protected Overrides Function ListSQL() As String
        Return "SELECT [ItemCode],[ItemName],[MRP],[SRate] FROM [tblItemMaster] WHERE [Active]='True' AND ([ItemCode] LIKE @p0 OR [ItemName] LIKE @p0) ORDER BY [ItemName]"
    End Function

    Protected Overrides Sub HandBack(ByVal Row As DataGridViewRow)
        objWindow.ThirdParty(Row.Cells("ItemCode").Value.ToString())
    End Sub
End Class
