Public Class frmBatchSearch
    Inherits System.Windows.Forms.Form

    Public Sub Search(ByVal Text As String, ByVal objWindow As Object, ByVal Caller As String)
    End Sub
End Class
