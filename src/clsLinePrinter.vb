Public Class clsLinePrinter
    Public Sub BillPrint(ByVal PrinterName As String, ByVal FileName As String)
    End Sub
End Class
