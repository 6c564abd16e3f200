' FlexCell.Grid stand-in (see Grid.vb): its exports. ExportToExcel writes a .xls through NPOI
' (HSSF); ExportToPDF writes a PDF through PDFsharp, with a font resolver over the DejaVu fonts
' because PDFsharp finds no system fonts on Linux.
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace FlexCell

    Partial Public Class Grid

        ''' <summary>The visible columns that an export holds, column 0 only when asked.</summary>
        Private Function ExportColumns(withFixedColumn As Boolean) As List(Of Integer)
            Dim list As New List(Of Integer)
            For c As Integer = If(withFixedColumn, 0, 1) To Cols - 1
                If Column(c).Visible Then list.Add(c)
            Next
            Return list
        End Function

        ''' <summary>Writes the cells as shown into a .xls sheet; header row and fixed column when asked.</summary>
        Public Sub ExportToExcel(file As String, withHeaderRow As Boolean, withFixedColumn As Boolean)
            Dim cols As List(Of Integer) = ExportColumns(withFixedColumn)
            Dim wb As New HSSFWorkbook()
            Dim sheet As ISheet = wb.CreateSheet("Sheet1")
            Dim first As Integer = If(withHeaderRow, 0, 1)
            For r As Integer = first To Rows - 1
                Dim xr As IRow = sheet.CreateRow(r - first)
                For i As Integer = 0 To cols.Count - 1
                    xr.CreateCell(i).SetCellValue(DisplayText(r, cols(i)))
                Next
            Next
            Using fs As New FileStream(file, FileMode.Create, FileAccess.Write)
                wb.Write(fs)
            End Using
        End Sub

        ''' <summary>
        ''' Writes the grid as a table on A4 pages (landscape when it is wider than portrait, scaled
        ''' down when wider than the page), following PageSetup: the header row on every page with
        ''' PrintFixedRow, cell lines with PrintGridLines, the table centred with CenterHorizontally.
        ''' Column 0 is printed when it shows row numbers.
        ''' </summary>
        Public Sub ExportToPDF(file As String)
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New DejaVuFontResolver()
            Const margin As Double = 36
            Dim cols As List(Of Integer) = ExportColumns(DisplayRowNumber)
            Dim total As Double = 0
            For Each c As Integer In cols
                total += Column(c).Width * 0.75
            Next
            Dim landscape As Boolean = total > 595 - 2 * margin
            Dim pageW As Double = If(landscape, 842, 595), pageH As Double = If(landscape, 595, 842)
            Dim scale As Double = Math.Min(1.0, (pageW - 2 * margin) / Math.Max(total, 1))
            Dim rowH As Double = DefaultRowHeight * 0.75 * scale
            Dim x0 As Double = If(PageSetup.CenterHorizontally, (pageW - total * scale) / 2, margin)
            Dim normal As New XFont("DejaVu Sans", 8 * scale), bold As New XFont("DejaVu Sans", 8 * scale, XFontStyleEx.Bold)
            Dim doc As New PdfDocument()
            Dim r As Integer = 1
            Do
                Dim page As PdfPage = doc.AddPage()
                page.Width = XUnit.FromPoint(pageW)
                page.Height = XUnit.FromPoint(pageH)
                Using gfx As XGraphics = XGraphics.FromPdfPage(page)
                    Dim y As Double = margin
                    If PageSetup.PrintFixedRow Then
                        DrawPdfRow(gfx, 0, cols, x0, y, scale, rowH, normal, bold)
                        y += rowH
                    End If
                    Do While r < Rows AndAlso y + rowH <= pageH - margin
                        DrawPdfRow(gfx, r, cols, x0, y, scale, rowH, normal, bold)
                        y += rowH
                        r += 1
                    Loop
                End Using
            Loop While r < Rows
            doc.Save(file)
        End Sub

        Private Sub DrawPdfRow(gfx As XGraphics, r As Integer, cols As List(Of Integer), x As Double, y As Double,
                               scale As Double, rowH As Double, normal As XFont, bold As XFont)
            For Each c As Integer In cols
                Dim rect As New XRect(x, y, Column(c).Width * 0.75 * scale, rowH)
                If PageSetup.PrintGridLines Then gfx.DrawRectangle(XPens.Gray, rect)
                Dim text As String = DisplayText(r, c)
                If text <> "" Then
                    gfx.Save()
                    gfx.IntersectClip(rect)
                    gfx.DrawString(text, If(r = 0 OrElse Cell(r, c).FontBold, bold, normal), XBrushes.Black,
                                   New XRect(rect.X + 2, rect.Y, rect.Width - 4, rect.Height), XStringFormats.CenterLeft)
                    gfx.Restore()
                End If
                x += rect.Width
            Next
        End Sub
    End Class

    ''' <summary>Every font name resolves to DejaVu Sans (bold: DejaVu Sans Bold).</summary>
    Friend Class DejaVuFontResolver
        Implements IFontResolver

        Private Const Folder As String = "/usr/share/fonts/truetype/dejavu/"

        Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo(If(bold, "DejaVuSans-Bold", "DejaVuSans"))
        End Function

        Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
            Return File.ReadAllBytes(Folder & faceName & ".ttf")
        End Function
    End Class

End Namespace
