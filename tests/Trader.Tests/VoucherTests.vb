''' <summary>
''' Checks that a Stock History row opens its voucher in the matching window, and that the POS Cash
''' Desk takes and keeps a split payment. Each test seeds the same vouchers with PutVouchers, in the
''' database and in dtIM, then drives the forms as a user would. ShowStockHistory lists SOAP's
''' vouchers, DoubleClick opens the window for one grid row, and Open chains the two. CashDesk
''' registers its action with OnDialog before it clicks the button, because the watcher only hands
''' over a dialog whose type is already waiting. The assertions read the text each window shows.
''' </summary>
Public Class VoucherTests
    Inherits TestBase

    ''' <summary>
    ''' Items SOAP (1) and OIL (2); Sales 1, Purchase 1, SalesReturn 1 and Production 1 share RefId
    ''' 1; POS bills 2 (party CASH) and 3 (RAVI) come to 100 each. All dated FyStartDate (@p0).
    ''' </summary>
    Private Sub PutVouchers()
        ' Every statement binds FyStartDate as @p0, so all vouchers share the date that
        ' AssertVoucher checks. Stock rows 1 to 5 all have RefId 1 but different VchTypes. Rows 6
        ' to 9 point at POS bills 2 and 3, and bill 2 comes to 4 × 15 + 1 × 40 = 100.
        For Each sql As String In {
            "INSERT INTO [tblItemMaster] ([ItemID],[ItemCode],[ItemName]) VALUES (1,'S1','SOAP'),(2,'O1','OIL')",
            "INSERT INTO [tblSales] ([InvId],[InvNo],[InvDate],[VchType],[Party]) VALUES (1,'S-7',@p0,'Sales','RAVI'),(2,'P-8',@p0,'POS','CASH'),(3,'P-9',@p0,'POS','RAVI')",
            "INSERT INTO [tblPurchase] ([VchId],[VchNo],[VchDate],[VchType],[Party]) VALUES (1,'PU-3',@p0,'Purchase','MANI')",
            "INSERT INTO [tblStockJournal] ([VchId],[VchNo],[VchDate],[VchType],[Party]) VALUES (1,'SR-4',@p0,'SalesReturn','RAVI')",
            "INSERT INTO [tblProduction] ([VchId],[VchNo],[AN],[VchDate]) VALUES (1,'5',5,@p0)",
            "INSERT INTO [tblStockHistory] ([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[QtyIN],[QtyOut],[PRate],[SRate]) VALUES " &
            "(1,'Sales',@p0,1,1,0,2,10,15),(2,'Sales',@p0,1,2,0,1,30,40),(3,'Purchase',@p0,1,1,10,0,12,15),(4,'SalesReturn',@p0,1,1,1,0,11,15)," &
            "(5,'Production',@p0,1,1,5,0,9,0),(6,'POS',@p0,2,1,0,4,10,15),(7,'POS',@p0,2,2,0,1,30,40),(8,'POS',@p0,3,1,0,4,10,15),(9,'POS',@p0,3,2,0,1,30,40)"}
            Exec(sql, FyStartDate)
        Next
        ' The in-memory item table gets the same two ids and names as tblItemMaster.
        dtIM.Rows.Add(1, "SOAP")
        dtIM.Rows.Add(2, "OIL")
    End Sub

    ''' <summary>
    ''' Stock History in voucher mode on SOAP, shown for the voucher choice.
    ''' </summary>
    Private Function ShowStockHistory(ByVal Voucher As String) As frmStockHistory
        Dim sh As frmStockHistory = OpenStockHistory()
        sh.rdoVoucher.Checked = True
        sh.cboItemCode.SelectedIndex = 1
        sh.cboVoucher.SelectedItem = Voucher
        sh.btnShow.PerformClick()
        Return sh
    End Function

    ''' <summary>
    ''' Double-clicks the row and returns the window it opened, or Nothing.
    ''' </summary>
    Private Function DoubleClick(ByVal sh As frmStockHistory, ByVal Row As Integer) As Form
        ' The window that opens is found by comparing against this snapshot. SingleOrDefault gives
        ' Nothing when no window opened and throws if more than one did.
        Dim Before As Form() = Main.MdiChildren
        sh.grd.Cell(Row, 2).SetFocus()
        Raise(sh.grd, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
        Return Main.MdiChildren.Except(Before).SingleOrDefault()
    End Function

    Private Function Open(ByVal Voucher As String, ByVal VchType As String) As Form
        Dim sh As frmStockHistory = ShowStockHistory(Voucher)
        ' FindRow matches the voucher type in column 4. When no row matches, the -1 goes straight
        ' to DoubleClick.
        Return DoubleClick(sh, FindRow(sh, 4, VchType))
    End Function

    Private Sub AssertVoucher(ByVal fm As frmVoucher, ByVal VchNo As String, ByVal Party As String, ByVal ParamArray Lines() As String)
        Assert.AreEqual(VchNo, fm.txtVchNo.Text)
        Assert.AreEqual(FyStartDate, fm.dtpDate.Value.Date)
        Assert.AreEqual(Party, fm.txtParty.Text)
        ' Each list line is its subitems joined by spaces. For example, "SOAP 2.00 15.00 30.00" is
        ' 2 at 15 making 30.
        CollectionAssert.AreEqual(Lines, fm.lvItems.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join(" ", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))))
    End Sub

    <Test>
    Public Sub DoubleClickOpensEachVoucherInItsWindow()
        PutVouchers()
        ' Sales shows the sale rate (SOAP 15, OIL 40), while Purchase and SalesReturn show their
        ' PRate: 10 × 12 = 120 and 1 × 11 = 11.
        AssertVoucher(CType(Open("<All>", "Sales"), frmSales), "S-7", "RAVI", "SOAP 2.00 15.00 30.00", "OIL 1.00 40.00 40.00")
        AssertVoucher(CType(Open("<All>", "Purchase"), frmPurchase), "PU-3", "MANI", "SOAP 10.00 12.00 120.00")
        AssertVoucher(CType(Open("<All>", "SalesReturn"), frmStockJournal), "SR-4", "RAVI", "SOAP 1.00 11.00 11.00")
        ' The first POS row is bill 2, so P-8 for CASH opens, with 60 + 40 = 100.
        Dim pos As frmPOS = CType(Open("POS", "POS"), frmPOS)
        AssertVoucher(pos, "P-8", "CASH", "SOAP 4.00 15.00 60.00", "OIL 1.00 40.00 40.00")
        Assert.AreEqual("100.00", pos.lblTotal.Text)
    End Sub

    <Test>
    Public Sub RowWithoutIdOpensNothingAndProductionOpensProduction()
        PutVouchers()
        ' Column 5's total of 16 is SOAP's quantity in: 10 bought, 1 returned and 5 produced.
        Dim sh As frmStockHistory = ShowStockHistory("<All>")
        ' Six vouchers, the two POS bills among them, fill rows 1 to 6, row 7 is blank and row 8
        ' holds the totals.
        Assert.AreEqual("16.00", sh.grd.Cell(8, 5).Text)
        ' The blank row and the totals row each open no window.
        Assert.IsNull(DoubleClick(sh, 7))
        Assert.IsNull(DoubleClick(sh, 8))
        Dim fm As frmProduction = CType(DoubleClick(sh, FindRow(sh, 4, "Production")), frmProduction)
        Assert.AreEqual("5", fm.txtVchNo.Text)
    End Sub

    Private Function OpenPOS(ByVal InvId As Integer) As frmPOS
        ' The bill is loaded directly by its InvId. Setting MdiParent before Show makes it a child
        ' of frmMain, so TearDown disposes it.
        Dim fm As New frmPOS
        fm.LoadWindow("POS", True, InvId)
        fm.MdiParent = Main
        fm.Show()
        Return fm
    End Function

    ''' <summary>
    ''' Opens the POS window's Cash Desk, runs the action on it and closes it if it is still open.
    ''' </summary>
    Private Sub CashDesk(ByVal fm As frmPOS, ByVal Act As Action(Of frmCashDesk))
        ' The Finally closes the desk even when an assertion inside Act throws, so it does not
        ' stay open after the test ends.
        OnDialog(Of frmCashDesk)(Sub(cd)
                                     Try
                                         Act(cd)
                                     Finally
                                         If cd.Visible Then cd.Close()
                                     End Try
                                 End Sub)
        ' The action runs later, from the watcher's BeginInvoke, once the desk is shown.
        fm.btnCashDesk.PerformClick()
    End Sub

    <Test>
    Public Sub CashDeskTakesASplitPaymentOnTheBill()
        PutVouchers()
        ' The bank ledger goes into both tblLedger and the in-memory ledger rows.
        Exec("INSERT INTO [tblLedger] ([LedgerId],[LedgerName],[AccountGroupID],[AccountGroup]) VALUES (102,'CANARA BANK',16,'BANK ACCOUNTS')")
        LMRowsAdd(102, "CANARA BANK", "CANARA BANK", 16, "BANK ACCOUNTS")
        Dim fm As frmPOS = OpenPOS(3)
        Dim Banks As String = "", Balance As String = "", OpenWhenShort, Closed As Boolean, Desk As frmCashDesk = Nothing
        CashDesk(fm, Sub(cd)
                         Desk = cd
                         AddHandler cd.FormClosing, Sub() Closed = True
                         Banks = String.Join(",", cd.cboBank.Items.Cast(Of Object)())
                         ' Cash 60 plus card 30 is 90 against bill 3's 100, so the balance reads
                         ' 10.00.
                         cd.txtCashAmt.Text = "60"
                         cd.txtCardAmt.Text = "30"
                         Balance = cd.lblBalance.Text
                         cd.cboBank.SelectedIndex = 1
                         ' This first OK comes while the payment is still short. The desk must
                         ' stay open, and the watcher keeps the message it raised.
                         cd.btnOK.PerformClick()
                         OpenWhenShort = Not Closed
                         ' UPI 10 brings the paid total to 100, so the second OK closes the desk.
                         cd.txtUPIAmt.Text = "10"
                         cd.btnOK.PerformClick()
                     End Sub)
        Assert.AreEqual("BANK,CANARA BANK", Banks)
        Assert.AreEqual("10.00", Balance)
        Assert.IsTrue(OpenWhenShort)
        CollectionAssert.AreEqual({"Please don't enter less Amount than Bill Amount"}, Messages)
        Assert.IsTrue(Closed)
        Assert.IsTrue(Desk.IsDisposed)
        Assert.AreEqual({"60.00", "30.00", "10.00", "CANARA BANK", "0.00"}, {fm.lblCash.Text, fm.lblCardAmount.Text, fm.lblUPIAmount.Text, fm.lblBankLedger.Text, fm.lblBalance.Text})
        ' The label's Tag holds the ledger id as the string "102".
        Assert.AreEqual("102", fm.lblBankLedger.Tag)
        Assert.IsTrue(fm.isCashDesk)

        Dim Shown As String = ""
        ' Opening the desk again must show the split already stored on the bill, without decimals.
        CashDesk(fm, Sub(cd) Shown = String.Join(",", cd.txtCashAmt.Text, cd.txtCardAmt.Text, cd.txtUPIAmt.Text, cd.cboBank.Text))
        Assert.AreEqual("60,30,10,CANARA BANK", Shown)
    End Sub

    <Test>
    Public Sub CashBillLocksCardAndUPI()
        PutVouchers()
        Dim Locked As New List(Of Boolean)
        ' Bill 2's party is CASH, so its three flags are True. Bill 3's party is RAVI, so its
        ' three are False.
        CashDesk(OpenPOS(2), Sub(cd) Locked.AddRange({cd.txtCardAmt.ReadOnly, cd.txtUPIAmt.ReadOnly, Not cd.cboBank.Enabled}))
        CashDesk(OpenPOS(3), Sub(cd) Locked.AddRange({cd.txtCardAmt.ReadOnly, cd.txtUPIAmt.ReadOnly, Not cd.cboBank.Enabled}))
        CollectionAssert.AreEqual({True, True, True, False, False, False}, Locked)
    End Sub
End Class
