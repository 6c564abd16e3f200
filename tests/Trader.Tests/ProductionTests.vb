Imports System.Reflection
Imports System.IO

Public Class ProductionTests
    Inherits TestBase

    Private Sub AddItems()
        Exec("INSERT INTO [tblItemMaster] ([ItemID],[ItemCode],[ItemName],[PRate],[SRate],[MRP],[BarCodeType],[Expiry],[Active]) VALUES (1,'RM1','FLOUR',20,25,30,'Normal','False','True')")
        Exec("INSERT INTO [tblItemMaster] ([ItemID],[ItemCode],[ItemName],[PRate],[SRate],[MRP],[BarCodeType],[Expiry],[Active]) VALUES (2,'RM2','SUGAR',40,45,50,'Normal','False','True')")
        Exec("INSERT INTO [tblItemMaster] ([ItemID],[ItemCode],[ItemName],[PRate],[SRate],[MRP],[BarCodeType],[Expiry],[Active]) VALUES (3,'FG1','CAKE',100,150,160,'Normal','False','True')")
    End Sub

    ''' <summary>
    ''' Two raw materials (2 x RM1, 1.5 x RM2) and 3 x FG1, entered as a user does.
    ''' </summary>
    Private Sub Enter(ByVal fm As frmProduction)
        ' In grdRM, column 5 takes the item code and column 7 the quantity. In grdFG, column 4
        ' takes the code and column 8 the quantity.
        Pick(fm.grdRM, 1, 5, "RM1")
        Type(fm.grdRM, 1, 7, "2")
        Pick(fm.grdRM, 2, 5, "RM2")
        Type(fm.grdRM, 2, 7, "1.5")
        Pick(fm.grdFG, 1, 4, "FG1")
        Type(fm.grdFG, 1, 8, "3")
    End Sub

    <Test>
    Public Sub SavesANewVoucherAndIsReadyForTheNext()
        AddItems()
        Dim fm As frmProduction = OpenFromMenu(Of frmProduction)(Main.ProductionMenuItem)
        Enter(fm)
        ' Picking RM1 fills in its name, FLOUR, and puts 40 in column 14: the 2 units times its
        ' purchase rate of 20.
        Assert.AreEqual({"FLOUR", "40"}, {fm.grdRM.Cell(1, 6).Text, fm.grdRM.Cell(1, 14).Text})
        ' Totals follow the entries: quantity out is 2 + 1.5 = 3.5, quantity in is 3, and the
        ' total is 3 × the sale rate of 150 = 450.00.
        Assert.AreEqual({"3.5", "3", "450.00"}, {fm.lblQtyOut.Text, fm.lblQtyIn.Text, fm.lblTotal.Text})
        Press(fm, Keys.F2)
        Assert.IsEmpty(Messages)
        Dim dt As DataTable = Query("SELECT [VchId],[VchNo],[QtyIN],[QtyOut],[Amount] FROM [tblProduction]")
        Assert.AreEqual({1, 1, 3, 3.5, 450}, dt.Rows(0).ItemArray.Select(Function(v) CDbl(v)).ToArray())
        Assert.AreEqual(2, Scalar("SELECT COUNT(*) FROM [tblPurchaseItem] WHERE [VchId]=1"))
        Assert.AreEqual(1, Scalar("SELECT COUNT(*) FROM [tblSalesItem] WHERE [VchId]=1"))
        dt = Query("SELECT [ItemID],[QtyIN],[QtyOut],[PValue] FROM [tblStockHistory] WHERE [VchType]='Production' AND [RefId]=1 ORDER BY [StockHisId]")
        ' Stock history holds one row per line, raw materials first, each valued at its purchase
        ' rate: 2 × 20 = 40, 1.5 × 40 = 60, and 3 × 100 = 300 for the finished good coming in.
        Assert.AreEqual({1, 0, 2, 40}, dt.Rows(0).ItemArray.Select(Function(v) CDbl(v)).ToArray())
        Assert.AreEqual({2, 0, 1.5, 60}, dt.Rows(1).ItemArray.Select(Function(v) CDbl(v)).ToArray())
        Assert.AreEqual({3, 3, 0, 300}, dt.Rows(2).ItemArray.Select(Function(v) CDbl(v)).ToArray())
        Assert.AreEqual({2, 2, "2"}, {fm.grdRM.Rows, fm.grdFG.Rows, fm.txtVchNo.Text})
    End Sub

    <Test>
    Public Sub RefusesWhatCannotBeSaved()
        AddItems()
        Dim fm As frmProduction = OpenFromMenu(Of frmProduction)(Main.ProductionMenuItem)
        ' Each F2 below meets one refusal in turn. First there are no items, then items without
        ' quantities, then a finished row with column 2 empty. Next comes too little FLOUR while
        ' GBlockNegativeStock is on, and last a save with no salesman chosen.
        Press(fm, Keys.F2)
        Pick(fm.grdRM, 1, 5, "RM1")
        Pick(fm.grdFG, 1, 4, "FG1")
        Press(fm, Keys.F2)
        Type(fm.grdRM, 1, 7, "2")
        Type(fm.grdFG, 1, 8, "3")
        fm.grdFG.Cell(1, 2).Text = ""
        Press(fm, Keys.F2)
        fm.grdFG.Cell(1, 2).Text = "3"
        GBlockNegativeStock = True
        Press(fm, Keys.F2)
        GBlockNegativeStock = False
        fm.cboSalesMan.SelectedIndex = -1
        Press(fm, Keys.F2)
        Assert.AreEqual({"Please Enter Items to Save", "Qty should be greater than zero", "Select Items Propertly",
                         "Stock is not enough;Item Name ='FLOUR' Serial No:1", "Object reference not set to an instance of an object"}, Messages)
        Assert.AreEqual(Cursors.Default, fm.Cursor)
        Assert.AreEqual(0, Scalar("SELECT COUNT(*) FROM [tblProduction]"))
        fm.cboSalesMan.SelectedIndex = 0
        Press(fm, Keys.F2)
        Assert.AreEqual(1, Scalar("SELECT COUNT(*) FROM [tblProduction]"), "a failed save leaves no transaction open")
    End Sub

    <Test>
    Public Sub WithBarCodesBatchesAreMadeAndChecked()
        AddItems()
        ' Batch RB1 belongs to FLOUR at a purchase rate of 22, and CAKE is marked as needing an
        ' expiry date.
        Exec("INSERT INTO [tblBatch] ([BatchId],[BatchType],[AN],[BatchCode],[ItemID],[PRate],[SRate],[MRP],[Active]) VALUES (1,'Normal',1,'RB1',1,22,25,30,'True')")
        Exec("UPDATE [tblItemMaster] SET [Expiry]='True' WHERE [ItemID]=3")
        BarCode = True
        GExpiry = True
        Dim fm As frmProduction = OpenFromMenu(Of frmProduction)(Main.ProductionMenuItem)
        fm.grdRM.Cell(1, 4).SetFocus()
        ' Typing a batch code into column 4 of a raw material row fills in the item ID, the name,
        ' a quantity of 1 and the batch's rate of 22.00 rather than the item's 20.
        fm.grdRM.Cell(1, 4).Text = "RB1"
        Assert.AreEqual({"1", "FLOUR", "1", "22.00"}, {fm.grdRM.Cell(1, 2).Text, fm.grdRM.Cell(1, 6).Text, fm.grdRM.Cell(1, 7).Text, fm.grdRM.Cell(1, 8).Text})
        Pick(fm.grdFG, 1, 4, "FG1")
        Assert.AreEqual("1002", fm.grdFG.Cell(1, 6).Text)
        Type(fm.grdFG, 1, 8, "3")
        ' The finished good is given RB1, a batch already held by FLOUR in row 1. The first save
        ' is refused for the missing expiry date, and the second for that reuse.
        fm.grdFG.Cell(1, 6).Text = "RB1"
        Press(fm, Keys.F2)
        fm.grdFG.Cell(1, 14).Text = "31-12-2027"
        Press(fm, Keys.F2)
        Assert.AreEqual({"You should enter Expiry Date", "This Batch ( RB1 ) assigned for another Item ( SlNo:01 )"}, Messages)
        fm.grdFG.Cell(1, 6).Text = "1002"
        Press(fm, Keys.F2)
        ' With its own code back, the save creates batch 1002 for item 3, and the stock taken out
        ' of FLOUR is recorded under RB1.
        Assert.AreEqual(3, Scalar("SELECT [ItemID] FROM [tblBatch] WHERE [BatchCode]='1002'"))
        Assert.AreEqual("RB1", Scalar("SELECT [BatchCode] FROM [tblStockHistory] WHERE [QtyOut]>0"))
    End Sub

    <Test>
    Public Sub BrowsingOpensASavedVoucherAndSavingReplacesItsRows()
        AddItems()
        ' Cost rates are set one above the purchase rates so the test can see whether a resave
        ' recomputes them.
        Exec("UPDATE [tblItemMaster] SET [CRate]=[PRate]+1")
        Dim fm As frmProduction = OpenFromMenu(Of frmProduction)(Main.ProductionMenuItem)
        Enter(fm)
        Press(fm, Keys.F2)
        fm.btnPrev.PerformClick()
        Assert.AreEqual({"RM1", "2", "FG1"}, {fm.grdRM.Cell(1, 5).Text, Val(fm.grdRM.Cell(1, 7).Text).ToString(), fm.grdFG.Cell(1, 4).Text})
        ' Raising RM1 from 2 to 5 and saving must rewrite this voucher: its item and stock rows
        ' are replaced, not added to, and quantity out becomes 5 + 1.5 = 6.5.
        Type(fm.grdRM, 1, 7, "5")
        Press(fm, Keys.F2)
        Assert.AreEqual(1, Scalar("SELECT COUNT(*) FROM [tblProduction]"))
        Assert.AreEqual(5, Scalar("SELECT [Qty] FROM [tblPurchaseItem] WHERE [VchId]=1 AND [SlNo]=1"))
        Assert.AreEqual(2, Scalar("SELECT COUNT(*) FROM [tblPurchaseItem]"))
        Assert.AreEqual(3, Scalar("SELECT COUNT(*) FROM [tblStockHistory]"))
        Assert.AreEqual(6.5, Scalar("SELECT [QtyOut] FROM [tblProduction]"))
        Assert.AreEqual({21, 41, 101}, Query("SELECT [CRate] FROM [tblStockHistory] ORDER BY [StockHisId]").Rows.Cast(Of DataRow)().Select(Function(r) CDbl(r(0))).ToArray(), "the cost rates stay")
    End Sub

    <Test>
    Public Sub F8DeletesARowAndTheTotalsFollow()
        AddItems()
        Dim fm As frmProduction = OpenFromMenu(Of frmProduction)(Main.ProductionMenuItem)
        Enter(fm)
        Pick(fm.grdFG, 2, 4, "FG1")
        Type(fm.grdFG, 2, 8, "1")
        Assert.AreEqual("600.00", fm.lblTotal.Text)
        fm.grdFG.Cell(1, 8).SetFocus()
        Press(fm.grdFG, Keys.F8)
        ' Two FG1 lines of 3 and 1 first total (3 + 1) × 150 = 600.00. F8 on the first line drops
        ' it, leaving one row fewer and 150.00.
        Assert.AreEqual({3, "150.00"}, {fm.grdFG.Rows, fm.lblTotal.Text})
        fm.grdRM.Cell(2, 7).SetFocus()
        Press(fm.grdRM, Keys.F8)
        Assert.AreEqual({3, "2"}, {fm.grdRM.Rows, fm.lblQtyOut.Text})
    End Sub

    ''' <summary>
    ''' Edits row 1 of one grid as a keystroke does, then presses and releases the mouse on row 1 of the other.
    ''' </summary>
    Private Sub ClickAfterEdit(ByVal Edited As FlexCell.Grid, ByVal EditCol As Integer, ByVal Clicked As FlexCell.Grid, ByVal Col As Integer)
        ' Reflection reaches the private DataGridView field _dgv inside each FlexCell grid,
        ' because the edit and the mouse messages must go to that inner control.
        Dim Inner As FieldInfo = GetType(FlexCell.Grid).GetField("_dgv", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim dgv As DataGridView = Inner.GetValue(Edited)
        Edited.Cell(1, EditCol).SetFocus()
        dgv.BeginEdit(True)
        dgv.EditingControl.Focus()
        dgv = Inner.GetValue(Clicked)
        Dim r As Drawing.Rectangle = dgv.GetCellDisplayRectangle(Col, 0, False)
        ' Sends WM_LBUTTONDOWN and then WM_LBUTTONUP, with the left-button flag as wParam and the
        ' point packed as Y in the high word and X in the low word. For a cell at X 100, Y 20, the
        ' lParam is (25 << 16) Or 105.
        For Each Msg As Integer In {&H201, &H202}
            Raise(dgv, "WndProc", Message.Create(dgv.Handle, Msg, New IntPtr(1), New IntPtr((r.Y + 5) << 16 Or (r.X + 5))))
        Next
    End Sub

    <Test>
    Public Sub AClickInTheOtherGridAfterAnEditTakesTheKeyboard()
        AddItems()
        Dim fm As frmProduction = OpenFromMenu(Of frmProduction)(Main.ProductionMenuItem)
        Pick(fm.grdRM, 1, 5, "RM1")
        ' An edit in the finished-good quantity followed by a click on FLOUR's locked name cell
        ' must still move the keyboard into grdRM; the reverse click below must focus the code
        ' column's ComboBox.
        ClickAfterEdit(fm.grdFG, 8, fm.grdRM, 6)
        Assert.IsTrue(fm.grdRM.ContainsFocus, "a locked cell")
        ClickAfterEdit(fm.grdRM, 7, fm.grdFG, 4)
        Assert.IsTrue(fm.grdFG.ComboBox(4).Focused, "a ComboBox cell")
    End Sub

    <Test>
    Public Sub PrintsLabelsFromTheToolbarAndAfterASave()
        ' TRADER_SPOOL points the print jobs at an emptied temporary folder, so the files found
        ' there are this test's jobs alone.
        Dim Spool As String = Path.Combine(Path.GetTempPath(), "trader-spool-test")
        If Directory.Exists(Spool) Then Directory.Delete(Spool, True)
        Environment.SetEnvironmentVariable("TRADER_SPOOL", Spool)
        AddItems()
        Dim fm As frmProduction = OpenFromMenu(Of frmProduction)(Main.ProductionMenuItem)
        Enter(fm)
        fm.PrintToolStripButton.PerformClick()
        fm.chkAutoPrint.Checked = True
        Press(fm, Keys.F2)
        ' One job comes from the toolbar button and one from the save with auto print on; sorted
        ' by name, the second one is read.
        Dim Jobs() As String = Directory.GetFiles(Spool).OrderBy(Function(f) f).ToArray()
        Assert.AreEqual(2, Jobs.Length)
        Dim Label As String = File.ReadAllText(Jobs(1))
        ' The label text must hold the finished good's name, and its sale rate and MRP as given to
        ' CAKE.
        StringAssert.Contains("A20,10,0,3,1,1,N,""CAKE", Label)
        StringAssert.Contains("Rs.150.00  MRP 160.00", Label)
        StringAssert.Contains("P2 ", Label)
    End Sub

    <Test>
    Public Sub CalculationCountsMulTimesQtyAndSettingsAreRemembered()
        AddItems()
        Exec("INSERT INTO [tblEmployeeMaster] ([EmpID],[EmpCode],[Designation]) VALUES (1,'RAJU','SALES MAN')")
        Dim fm As frmProduction = OpenFromMenu(Of frmProduction)(Main.ProductionMenuItem)
        fm.chkCalculation.Checked = True
        Assert.IsTrue(fm.grdFG.Column(7).Visible And fm.grdFG.Column(9).Visible)
        Pick(fm.grdFG, 1, 4, "FG1")
        Type(fm.grdFG, 1, 7, "12")
        Type(fm.grdFG, 1, 8, "3")
        ' With calculation on, column 9 is column 7 times the quantity: 12 × 3 = 36, and this also
        ' becomes the quantity in.
        Assert.AreEqual({"36", "36"}, {fm.grdFG.Cell(1, 9).Text, fm.lblQtyIn.Text})
        fm.cboSalesMan.Text = "RAJU"
        fm.chkAutoPrint.Checked = True
        fm.grdFG.Row(1).Delete()
        fm.Close()
        fm = OpenFromMenu(Of frmProduction)(Main.ProductionMenuItem)
        ' The salesman, auto print and calculation chosen before closing are back when the form
        ' opens again.
        Assert.AreEqual({"RAJU", "True", "True"}, {fm.cboSalesMan.Text, fm.chkAutoPrint.Checked.ToString(), fm.chkCalculation.Checked.ToString()})
        Assert.IsTrue(fm.grdFG.Column(9).Visible)
    End Sub
End Class
