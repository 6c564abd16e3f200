''' <summary>
''' Sends a text file as it is to a printer through the system's lp.
''' </summary>
Public Class clsLinePrinter
    ''' <summary>
    ''' An empty PrinterName prints on the default printer.
    ''' </summary>
    Public Sub BillPrint(ByVal PrinterName As String, ByVal FileName As String)
        Dim Args As String = """" & FileName.Replace("\"c, IO.Path.DirectorySeparatorChar) & """"
        If PrinterName <> "" Then Args = "-d """ & PrinterName & """ " & Args
        Dim psi As New ProcessStartInfo("lp", Args)
        psi.UseShellExecute = False
        Dim p As Process = Process.Start(psi)
        p.WaitForExit()
    End Sub
End Class
