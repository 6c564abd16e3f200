''' <summary>
''' The one layout of the item and batch searches: a text box and the list of rows that hold its
''' text. The row chosen (Enter or double-click) goes back to the calling window.
''' </summary>
Public Class frmSearch
    Dim obj As New clsdbConnect("")
    Protected objWindow As Object = Nothing

    ''' <summary>
    ''' The rows to list; @p0 is the text as a LIKE pattern.
    ''' </summary>
    Protected Overridable Function ListSQL() As String
        Return ""
    End Function

    ''' <summary>
    ''' Hands the chosen row back to objWindow.
    ''' </summary>
    Protected Overridable Sub HandBack(ByVal Row As DataGridViewRow)
    End Sub

    ''' <summary>
    ''' Starts the search with Text for objWindow. Call before Show.
    ''' </summary>
    Public Sub Search(ByVal Text As String, ByVal objWindow As Object, ByVal Caller As String)
        Me.objWindow = objWindow
        txtSearch.Text = Text
        txtSearch.SelectionStart = txtSearch.Text.Length
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        dgvList.DataSource = obj.GetDataTable(ListSQL(), False, "%" & txtSearch.Text.Trim & "%")
    End Sub

    Private Sub dgvList_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvList.CellDoubleClick
        If dgvList.CurrentRow Is Nothing Then Exit Sub
        HandBack(dgvList.CurrentRow)
        Me.Close()
    End Sub

    Private Sub frmSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then e.SuppressKeyPress = True : dgvList_CellDoubleClick(sender, Nothing)
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
End Class
