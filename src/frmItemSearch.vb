Public Class frmItemSearch
    Dim obj As New clsdbConnect("")
    Dim objWindow As Object = Nothing

    ''' <summary>
    ''' Lists the active items whose code or name holds the text; the one chosen goes back with
    ''' objWindow.ThirdParty(ItemCode). Call before Show.
    ''' </summary>
    Public Sub Search(ByVal Text As String, ByVal objWindow As Object, ByVal Caller As String)
        Me.objWindow = objWindow
        txtSearch.Text = Text
        txtSearch.SelectionStart = txtSearch.Text.Length
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        dgvList.DataSource = obj.GetDataTable("SELECT [ItemCode],[ItemName],[MRP],[SRate] FROM [tblItemMaster] WHERE [Active]='True' AND ([ItemCode] LIKE @p0 OR [ItemName] LIKE @p0) ORDER BY [ItemName]", False, "%" & txtSearch.Text.Trim & "%")
    End Sub

    Private Sub Choose() Handles dgvList.CellDoubleClick
        If dgvList.CurrentRow Is Nothing Then Exit Sub
        objWindow.ThirdParty(dgvList.CurrentRow.Cells("ItemCode").Value.ToString())
        Me.Close()
    End Sub

    Private Sub frmItemSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then e.SuppressKeyPress = True : Choose()
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
End Class
