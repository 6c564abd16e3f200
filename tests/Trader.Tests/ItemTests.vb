''' <summary>
''' Exercises the item master form from the menu and from the production grid's F3 and F4 keys,
''' checking tblItemMaster and the shared dtIM after each save. A new item form clears after saving,
''' while one opened on an existing item closes. The search test seeds rows directly and checks that
''' the item and batch search forms write the chosen row back into the grid.
''' </summary>
Public Class ItemTests
    Inherits TestBase

    ''' <summary>
    ''' Sets code and name, always sets the sale rate to 12.5, and saves. It returns the same form
    ''' so the caller can check it after it has cleared or closed.
    ''' </summary>
    Private Function Fill(ByVal fm As frmItem, ByVal Code As String, ByVal Name As String) As frmItem
        fm.txtItemCode.Text = Code
        fm.txtItemName.Text = Name
        fm.txtSRate.Text = "12.5"
        fm.btnSave.PerformClick()
        Return fm
    End Function

    <Test>
    Public Sub MenuItemSavesRefusesADuplicateCodeAndEdits()
        Dim fm As frmItem = Fill(Main.EditItem(""), "A1", "SUGAR")
        Assert.AreEqual("", fm.txtItemCode.Text, "the form clears for the next item")
        Fill(fm, "A1", "SALT")
        CollectionAssert.AreEqual({"Item Code already Exist"}, Messages)
        Dim dt As DataTable = Query("SELECT [ItemID],[ItemName],[SRate],[BarCodeType],[Expiry],[Active] FROM [tblItemMaster]")
        Assert.AreEqual(1, dt.Rows.Count)
        ' These are the row values as text: the 12.5 typed is stored as 12.50, and an item saved
        ' without other choices is Normal, not expiring and active.
        Assert.AreEqual({"1", "SUGAR", "12.50", "Normal", "False", "True"}, dt.Rows(0).ItemArray.Select(Function(v) v.ToString()).ToArray())
        Assert.AreEqual(1, dtIM.Select("[ItemID]=1 AND [ItemName]='SUGAR'").Length)

        fm = Main.EditItem("SUGAR")
        Assert.AreEqual("A1", fm.txtItemCode.Text)
        Assert.AreEqual("12.50", fm.txtSRate.Text)
        fm.txtItemName.Text = "BROWN SUGAR"
        fm.chkExpiry.Checked = True
        fm.btnSave.PerformClick()
        Assert.IsTrue(fm.IsDisposed)
        Assert.AreEqual("True", Scalar("SELECT [Expiry] FROM [tblItemMaster] WHERE [ItemName]='BROWN SUGAR'"))
        Assert.AreEqual("BROWN SUGAR", dtIM.Select("[ItemID]=1")(0)("ItemName"))
    End Sub

    <Test>
    Public Sub F3AndF4InProductionAddAndEditTheRowsItem()
        Dim pr As frmProduction = OpenFromMenu(Of frmProduction)(Main.ProductionMenuItem)
        pr.grdFG.Cell(1, 4).SetFocus()
        ' F3 on the item code column of row 1 opens a new item form as an MDI child. Saving it
        ' writes the code into column 4 and the name into column 5, and the form is then gone.
        Press(pr.grdFG, Keys.F3)
        Fill(Main.MdiChildren.OfType(Of frmItem)().Single(), "A1", "SUGAR")
        Assert.AreEqual("A1", pr.grdFG.Cell(1, 4).Text)
        Assert.AreEqual("SUGAR", pr.grdFG.Cell(1, 5).Text)
        Assert.IsEmpty(Main.MdiChildren.OfType(Of frmItem)())

        pr.grdFG.Cell(1, 4).SetFocus()
        Press(pr.grdFG, Keys.F4)
        Dim fm As frmItem = Main.MdiChildren.OfType(Of frmItem)().Single()
        Assert.AreEqual("SUGAR", fm.txtItemName.Text)
        fm.txtItemName.Text = "BROWN SUGAR"
        fm.btnSave.PerformClick()
        Assert.IsTrue(fm.IsDisposed)
        Assert.AreEqual("BROWN SUGAR", pr.grdFG.Cell(1, 5).Text)
        Assert.AreEqual(1, Scalar("SELECT COUNT(*) FROM [tblItemMaster]"))
    End Sub

    <Test>
    Public Sub ItemAndBatchSearchesHandTheChoiceBack()
        ' SOAP is inactive, so of the three items holding S only SUGAR and SALT are listed.
        Exec("INSERT INTO [tblItemMaster] ([ItemID],[ItemCode],[ItemName],[Active]) VALUES (1,'A1','SUGAR','True'),(2,'B1','SALT','True'),(3,'C1','SOAP','False')")
        Exec("INSERT INTO [tblBatch] ([BatchId],[BatchCode],[ItemID],[ItemCode],[ItemName],[PRate],[Active]) VALUES (1,'B100',2,'B1','SALT',5,'True')")
        AdvancedSearch = True
        BarCode = True
        Dim pr As frmProduction = OpenFromMenu(Of frmProduction)(Main.ProductionMenuItem)
        pr.grdFG.Cell(1, 4).SetFocus()
        Type(pr.grdFG, "S"c)
        Dim fs As frmItemSearch = Trader.My.MyProject.Forms.frmItemSearch
        Assert.IsTrue(fs.Visible)
        Assert.AreEqual(2, fs.dgvList.Rows.Count, "active items holding S")
        fs.txtSearch.Text = "SAL"
        Press(fs, Keys.Enter)
        Assert.IsTrue(fs.IsDisposed)
        Assert.AreEqual("B1", pr.grdFG.Cell(1, 4).Text)
        Assert.AreEqual("SALT", pr.grdFG.Cell(1, 5).Text)

        pr.grdRM.Cell(1, 4).SetFocus()
        Type(pr.grdRM, " "c)
        Dim fb As frmBatchSearch = Trader.My.MyProject.Forms.frmBatchSearch
        Assert.IsTrue(fb.Visible)
        Press(fb, Keys.Enter)
        Assert.IsTrue(fb.IsDisposed)
        ' The single batch B100 is taken with Enter: its code goes to column 4, item ID 2 to
        ' column 2, SALT to column 6 and a quantity of 1 to column 7.
        Assert.AreEqual({"B100", "2", "SALT", "1"}, {pr.grdRM.Cell(1, 4).Text, pr.grdRM.Cell(1, 2).Text, pr.grdRM.Cell(1, 6).Text, pr.grdRM.Cell(1, 7).Text})
    End Sub
End Class
