Public Class frmPurchase
    Inherits System.Windows.Forms.Form

    Public Sub LoadWindow(ByVal _VchType As String, Optional ByVal _EditMode As Boolean = False, Optional ByVal _RefId As Integer = 0)
    End Sub
End Class
