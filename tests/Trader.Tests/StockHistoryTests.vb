Imports System.IO
Imports NPOI.HSSF.UserModel

Public Class StockHistoryTests
    Inherits TestBase

    Private Sub AddItems()
        Exec("INSERT INTO [tblItemMaster] ([ItemID],[ItemCode],[ItemName],[Active]) VALUES (1,'A1','SUGAR','True')")
        Exec("INSERT INTO [tblItemMaster] ([ItemID],[ItemCode],[ItemName],[Active]) VALUES (2,'B1','SALT','True')")
        ' dtIM is reloaded after the inserts so that it holds both items.
        dtIM = Query("SELECT [ItemID],[ItemName] FROM [tblItemMaster] ORDER BY [ItemName]")
    End Sub

    Private Sub Stock(ByVal VchType As String, ByVal VchDate As Date, ByVal RefId As Integer, ByVal ItemID As Integer, ByVal QtyIN As Double, ByVal QtyOut As Double, ByVal PRate As Double, Optional ByVal BatchCode As String = "")
        ' Writes one stock history row through the parameters @p0 to @p8 in the order given. The
        ' key comes from GetMaxID over StockHisId, and BatchCode defaults to empty.
        Exec("INSERT INTO [tblStockHistory] ([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[QtyIN],[QtyOut],[PRate],[BatchCode]) VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8)",
             New clsdbConnect("").GetMaxID("[StockHisId]", "[tblStockHistory]"), VchType, VchDate, RefId, ItemID, QtyIN, QtyOut, PRate, BatchCode)
    End Sub

    ''' <summary>
    ''' Selects the combo entry whose KeyValuePair key equals the given item ID; with no match, the
    ''' selection stays as it was.
    ''' </summary>
    Private Sub ChooseItem(ByVal fm As frmStockHistory, ByVal ItemID As String)
        For i As Integer = 0 To fm.cboItemCode.Items.Count - 1
            If DirectCast(fm.cboItemCode.Items(i), KeyValuePair(Of String, String)).Key = ItemID Then fm.cboItemCode.SelectedIndex = i
        Next
    End Sub

    <Test>
    Public Sub ItemModeGivesARowPerItemAndPerBatchWithTotals()
        AddItems()
        ' SUGAR comes in twice, 10 at a rate of 5 under batch B100 and 30 at 7 under B200. SALT
        ' comes in once, 5 at 2 with no batch.
        Stock("Purchase", FyStartDate, 1, 1, 10, 0, 5, "B100")
        Stock("Purchase", FyStartDate, 2, 1, 30, 0, 7, "B200")
        Stock("Purchase", FyStartDate, 3, 2, 5, 0, 2)
        Dim fm As frmStockHistory = OpenStockHistory()
        fm.rdoItem.Checked = True
        fm.btnShow.PerformClick()
        Dim g As FlexCell.Grid = fm.grd
        Assert.AreEqual("Item Name", g.Cell(0, 1).Text)
        Assert.AreEqual("StockValue IN", g.Cell(0, 10).Text)
        Dim r As Integer = FindRow(fm, 1, "SUGAR")
        ' For SUGAR, the quantity in is 10 + 30 = 40. Column 6 shows 6, the plain mean of the
        ' rates 5 and 7, and the value in is 40 × 6 = 240.
        Assert.AreEqual(40, Val(g.Cell(r, 3).Text))
        Assert.AreEqual(6, Val(g.Cell(r, 6).Text))
        Assert.AreEqual(240, Val(g.Cell(r, 10).Text))
        Assert.AreEqual(6, g.Rows, "two items, a blank row, the totals and a last blank row")
        ' Row 4 holds the totals: 40 + 5 = 45 in quantity, and 240 + 5 × 2 = 250 in value.
        Assert.AreEqual("45.00", g.Cell(4, 3).Text)
        Assert.AreEqual("250.00", g.Cell(4, 10).Text)

        BarCode = True
        fm = OpenStockHistory()
        Assert.IsTrue(fm.chkBatchCode.Visible)
        fm.rdoItem.Checked = True
        fm.chkBatchCode.Checked = True
        fm.btnShow.PerformClick()
        Assert.AreEqual("Batch Code", fm.grd.Cell(0, 3).Text)
        Assert.AreEqual(30, Val(fm.grd.Cell(FindRow(fm, 3, "B200"), 4).Text))
        ' Split by batch, SUGAR takes two rows, so the grid has one row more than before.
        Assert.AreEqual(7, fm.grd.Rows)
    End Sub

    <Test>
    Public Sub VoucherModeForAllTypesListsVouchersInDateOrder()
        AddItems()
        Exec("INSERT INTO [tblPurchase] ([VchId],[VchNo],[VchDate],[VchType]) VALUES (7,'P-7',@p0,'Purchase')", FyStartDate.AddDays(1))
        Exec("INSERT INTO [tblSales] ([InvId],[InvNo],[InvDate],[VchType]) VALUES (3,'S-3',@p0,'Sales'),(5,'POS-5',@p1,'POS')", FyStartDate, FyStartDate.AddDays(2))
        Stock("Purchase", FyStartDate.AddDays(1), 7, 1, 10, 0, 5)
        Stock("Sales", FyStartDate, 3, 1, 0, 4, 5)
        Stock("POS", FyStartDate.AddDays(2), 5, 1, 0, 1, 5)
        Stock("Sales", FyStartDate, 3, 2, 0, 9, 5)
        Dim fm As frmStockHistory = OpenStockHistory()
        fm.btnShow.PerformClick()
        ' Without a chosen item, the report is refused.
        Assert.AreEqual({"Please choose an Item"}, Messages)

        ChooseItem(fm, "1")
        fm.cboVoucher.Text = "<All>"
        fm.btnShow.PerformClick()
        Dim g As FlexCell.Grid = fm.grd
        Assert.IsFalse(g.Column(1).Visible)
        ' Vouchers are listed by date: the sale on the first day, the purchase a day later, then
        ' the POS sale. The hidden column 1 carries each voucher's ID.
        Assert.AreEqual({"3", "S-3", "Sales"}, {g.Cell(1, 1).Text, g.Cell(1, 3).Text, g.Cell(1, 4).Text})
        Assert.AreEqual({"7", "P-7", "Purchase"}, {g.Cell(2, 1).Text, g.Cell(2, 3).Text, g.Cell(2, 4).Text})
        Assert.AreEqual({"5", "POS-5", "POS"}, {g.Cell(3, 1).Text, g.Cell(3, 3).Text, g.Cell(3, 4).Text})
        ' Reads the inner DataGridView to check the displayed date format; the expected text puts
        ' FyStartDate on 1 April.
        Assert.AreEqual("01-Apr-" & FyStartDate.Year, g.Controls.OfType(Of DataGridView)().Single().Rows(0).Cells(2).FormattedValue, "the Date column as the grid shows it")
        ' SALT's sale is left out, so the seven rows are the header, three vouchers, a blank, the
        ' totals in row 5 and a blank.
        Assert.AreEqual(7, g.Rows)
        Assert.AreEqual("10.00", g.Cell(5, 5).Text)
        Assert.AreEqual("5.00", g.Cell(5, 6).Text, "the POS voucher's 1 counts in QtyOut")
    End Sub

    <Test>
    Public Sub VoucherModeForOneTypeIsDatedByItsHeader()
        AddItems()
        ' One type for each header table that btnShow_Click joins.
        Dim Types() As String = {"POS", "Purchase", "SalesReturn", "Production"}
        Dim HeaderDate As Date = FyStartDate.AddDays(2)
        Exec("INSERT INTO [tblSales] ([InvId],[InvNo],[InvDate],[VchType]) VALUES (1,'N0',@p0,'POS')", HeaderDate)
        Exec("INSERT INTO [tblPurchase] ([VchId],[VchNo],[VchDate],[VchType]) VALUES (2,'N1',@p0,'Purchase')", HeaderDate)
        Exec("INSERT INTO [tblStockJournal] ([VchId],[VchNo],[VchDate],[VchType]) VALUES (3,'N2',@p0,'SalesReturn')", HeaderDate)
        Exec("INSERT INTO [tblProduction] ([VchId],[VchNo],[VchDate]) VALUES (4,'N3',@p0)", HeaderDate)
        For i As Integer = 0 To Types.Length - 1
            ' The history row's own date lies outside the range; the header's date counts.
            Stock(Types(i), FyStartDate.AddYears(-1), i + 1, 1, 1, 0, 5)
        Next
        ' Every row gets a free quantity of 2 on top of its quantity in of 1.
        Exec("UPDATE [tblStockHistory] SET [FreeQtyIN]=2")
        Dim fm As frmStockHistory = OpenStockHistory()
        ChooseItem(fm, "1")
        For i As Integer = 0 To Types.Length - 1
            fm.cboVoucher.Text = Types(i)
            fm.btnShow.PerformClick()
            ' Each type alone gives five rows: the header, its single voucher, a blank, the totals
            ' and a blank.
            Assert.AreEqual(5, fm.grd.Rows, Types(i))
            Assert.AreEqual({(i + 1).ToString(), "N" & i, Types(i)}, {fm.grd.Cell(1, 1).Text, fm.grd.Cell(1, 3).Text, fm.grd.Cell(1, 4).Text})
            Assert.AreEqual(HeaderDate, CDate(fm.grd.Cell(1, 2).Text))
            ' 1 in plus 2 free makes 3, and at the rate of 5 that is worth 15.
            Assert.AreEqual({3, 15}, {Val(fm.grd.Cell(1, 7).Text), Val(fm.grd.Cell(1, 14).Text)}, "SOH and SOH Value count the free quantity")
        Next
    End Sub

    <Test>
    Public Sub ExportsTheFilledGridToExcelAndPdf()
        AddItems()
        Stock("Purchase", FyStartDate, 1, 1, 10, 0, 5)
        Dim fm As frmStockHistory = OpenStockHistory()
        fm.rdoItem.Checked = True
        fm.btnShow.PerformClick()
        Dim Xls As String = Path.Combine(Path.GetTempPath(), "StockHistory.xls")
        Dim Pdf As String = Path.Combine(Path.GetTempPath(), "StockHistory.pdf")
        ' Old files are removed first so the checks below read only what this run wrote.
        File.Delete(Xls)
        File.Delete(Pdf)
        ' OnSaveDialog supplies the path for the save dialog that the next export opens.
        OnSaveDialog(Xls)
        fm.ExcelToolStripButton.PerformClick()
        Using fs As New FileStream(Xls, FileMode.Open)
            ' The first sheet is read back with NPOI: the header is in row 0 and SUGAR's values
            ' are in row 1, the amount as text.
            Dim Sheet = New HSSFWorkbook(fs).GetSheetAt(0)
            Assert.AreEqual("Item Name", Sheet.GetRow(0).GetCell(0).StringCellValue)
            Assert.AreEqual({"SUGAR", "A1", "10.00"}, {Sheet.GetRow(1).GetCell(0).StringCellValue, Sheet.GetRow(1).GetCell(1).StringCellValue, Sheet.GetRow(1).GetCell(2).StringCellValue})
        End Using
        OnSaveDialog(Pdf)
        fm.PDFToolStripButton.PerformClick()
        ' pdftotext with -layout prints the PDF's text to standard output and keeps each row's
        ' columns on one line for the pattern below.
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & Pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim Text As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        StringAssert.Contains("Item Name", Text)
        StringAssert.IsMatch("SUGAR +A1 +10\.00", Text)
        Assert.IsEmpty(Messages)
    End Sub

    <Test>
    Public Sub PublicCallsFillTheGridWithTotals()
        AddItems()
        Stock("Purchase", FyStartDate, 1, 1, 10, 0, 5)
        Stock("Purchase", FyStartDate, 2, 2, 2.5, 0, 5)
        Dim fm As frmStockHistory = OpenStockHistory()
        ' LoadWindow fills the grid from the given query and takes its column names as headers;
        ' the first column is set to a width of 200.
        fm.LoadWindow("SELECT [ItemID] AS [Item],[QtyIN] FROM [tblStockHistory] ORDER BY [ItemID]", "Stock", "1")
        Assert.AreEqual({"Item", "QtyIN"}, {fm.grd.Cell(0, 1).Text, fm.grd.Cell(0, 2).Text})
        Assert.AreEqual(200, fm.grd.Column(1).Width)
        ' The totals land in row 4, after the two data rows and a blank: 10 + 2.5 = 12.50.
        Assert.AreEqual("12.50", fm.grd.Cell(4, 2).Text)

        Dim dt As New DataTable
        dt.Columns.Add("Name")
        dt.Columns.Add("Amount", GetType(Decimal))
        dt.Columns.Add("Date", GetType(Date))
        dt.Rows.Add("A", 1.25D, FyStartDate)
        ' Row B has no date. FillData must show an empty cell for it and still fill the row after
        ' it.
        dt.Rows.Add("B", 2D, DBNull.Value)
        dt.Rows.Add("C", 3D, FyStartDate)
        fm.FillData(dt, "Amounts")
        Assert.AreEqual("1.25", fm.grd.Cell(1, 2).Text)
        Assert.AreEqual({"", "C"}, {fm.grd.Cell(2, 3).Text, fm.grd.Cell(3, 1).Text}, "a row with no date is filled")
        ' The Amount total, 1.25 + 2 + 3 = 6.25, lands in row 5.
        Assert.AreEqual("6.25", fm.grd.Cell(5, 2).Text)
        Assert.IsEmpty(Messages)
    End Sub
End Class
