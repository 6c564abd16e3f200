Public Class frmItem
    Inherits System.Windows.Forms.Form

    Public Sub LoadWindow(ByVal _EditMode As Boolean, Optional ByVal _RefId As Integer = 0, Optional ByVal _tp As Boolean = False, Optional ByVal _objWindow As Object = Nothing)
    End Sub
End Class
