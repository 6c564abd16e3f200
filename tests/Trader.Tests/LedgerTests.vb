''' <summary>
''' Tests the ledger form opened by Main.EditLedger, checking tblLedger, the opening-balance rows in
''' tblAccounts, and the shared dtLM and ascLM after each save. An empty name opens a new ledger
''' that clears after saving; a name opens that ledger, and saving it closes the form. Further tests
''' cover a system ledger, a user without the right, and the account group box reached with F3 and
''' F2.
''' </summary>
Public Class LedgerTests
    Inherits TestBase

    ''' <summary>
    ''' Always uses the name as the alias too, then saves; the caller reads the outcome from the
    ''' database or from Messages.
    ''' </summary>
    Private Function NewLedger(ByVal Name As String, ByVal Balance As String) As frmLedger
        Dim fm As frmLedger = Main.EditLedger("")
        fm.txtLedger.Text = Name
        fm.txtAliasName.Text = Name
        fm.txtOpBalance.Text = Balance
        fm.btnSave.PerformClick()
        Return fm
    End Function

    <Test>
    Public Sub SavesNewLedgerWithOpeningBalance()
        Dim fm As frmLedger = NewLedger("RAVI TRADERS", "500")
        Assert.AreEqual("", fm.txtLedger.Text, "the form clears for the next ledger")
        fm.txtLedger.Text = "MANI"
        Raise(fm.txtAliasName, "OnGotFocus", EventArgs.Empty)
        Assert.AreEqual("MANI", fm.txtAliasName.Text, "a new ledger's alias follows its name")
        Dim dt As DataTable = Query("SELECT [LedgerId],[AccountGroup],[Type],[OpBalance],[Active] FROM [tblLedger] WHERE [LedgerName]='RAVI TRADERS'")
        ' These tests treat only LedgerId>101 as their own. The first ledger added gets 102, which
        ' also becomes the VchId of its two opening rows.
        Assert.AreEqual(102, dt.Rows(0)("LedgerId"))
        Assert.AreEqual("INDIRECT EXPENSE", dt.Rows(0)("AccountGroup"))
        Assert.AreEqual("Cr", dt.Rows(0)("Type"))
        Assert.AreEqual(500, dt.Rows(0)("OpBalance"))
        ' Cr: the row for ledger 1 takes the debit, the ledger's own row the credit.
        dt = Query("SELECT [DrLID],[CrLID],[AmountD],[AmountC],[VchId] FROM [tblAccounts] WHERE [TrType]='OpeningBalance' ORDER BY [AccountID]")
        Assert.AreEqual(2, dt.Rows.Count)
        Assert.AreEqual({1, 102, 500, 0, 102}, dt.Rows(0).ItemArray.Select(Function(v) CInt(v)).ToArray())
        Assert.AreEqual({102, 1, 0, 500, 102}, dt.Rows(1).ItemArray.Select(Function(v) CInt(v)).ToArray())
        Assert.AreEqual(1, dtLM.Select("[LedgerID]=102 AND [LedgerName]='RAVI TRADERS'").Length)
        Assert.IsTrue(ascLM.Contains("RAVI TRADERS"))
    End Sub

    <Test>
    Public Sub RefusesDuplicateNameAndEmptyAlias()
        NewLedger("RAVI TRADERS", "0")
        NewLedger("RAVI TRADERS", "0")
        Dim fm As frmLedger = Main.EditLedger("")
        fm.txtLedger.Text = "MANI"
        fm.btnSave.PerformClick()
        ' The second ledger with the same name is refused as a duplicate. The third, saved without
        ' an alias, is refused for that. Neither one reaches the table.
        CollectionAssert.AreEqual({"Ledger already Exist", "You Must Enter Alias Name"}, Messages)
        Assert.AreEqual(1, Scalar("SELECT COUNT(*) FROM [tblLedger] WHERE [LedgerId]>101"))
    End Sub

    <Test>
    Public Sub EditRenamesInVouchersAndReplacesOpeningRows()
        NewLedger("RAVI TRADERS", "500")
        ' The alias is set apart from the name so the rename below can show that focusing the
        ' alias box on an existing ledger keeps it.
        Exec("UPDATE [tblLedger] SET [AliasName]='RAVI' WHERE [LedgerId]=102")
        ' A sales voucher naming the party lets the test check that a rename reaches vouchers.
        Exec("INSERT INTO [tblSales] ([InvId],[InvNo],[VchType],[LedgerId],[Party]) VALUES (1,'1','Sales',102,'RAVI TRADERS')")
        Dim fm As frmLedger = Main.EditLedger("RAVI TRADERS")
        Assert.AreEqual("500", fm.txtOpBalance.Text)
        fm.txtLedger.Text = "RAVI AGENCIES"
        Raise(fm.txtAliasName, "OnGotFocus", EventArgs.Empty)
        fm.chkDebitor.Checked = True
        fm.txtOpBalance.Text = "300"
        fm.btnSave.PerformClick()
        Assert.IsTrue(fm.IsDisposed)
        Assert.AreEqual("RAVI AGENCIES", Scalar("SELECT [Party] FROM [tblSales] WHERE [InvId]=1"))
        Assert.AreEqual({"Dr", "RAVI"}, Query("SELECT [Type],[AliasName] FROM [tblLedger] WHERE [LedgerId]=102").Rows(0).ItemArray)
        ' Saving again must replace the two opening rows, not add two more.
        Dim dt As DataTable = Query("SELECT [DrLID],[AmountD],[AmountC] FROM [tblAccounts] WHERE [TrType]='OpeningBalance' ORDER BY [AccountID]")
        Assert.AreEqual(2, dt.Rows.Count)
        Assert.AreEqual(300, dt.Rows(1)("AmountD"), "Dr puts the ledger's own row on the debit side")
        Assert.AreEqual("RAVI AGENCIES", dtLM.Select("[LedgerID]=102")(0)("LedgerName"))
        Assert.IsTrue(ascLM.Contains("RAVI AGENCIES"))
        Assert.IsFalse(ascLM.Contains("RAVI TRADERS"))
    End Sub

    <Test>
    Public Sub SystemLedgerKeepsItsName()
        ' CASH is ledger 1. Its name box is read-only and its group box is disabled, yet its
        ' opening balance can still be changed and saved.
        Dim fm As frmLedger = Main.EditLedger("CASH")
        Assert.IsTrue(fm.txtLedger.ReadOnly)
        Assert.IsFalse(fm.cboAccountGroup.Enabled)
        fm.txtOpBalance.Text = "250"
        fm.btnSave.PerformClick()
        Assert.AreEqual("CASH", Scalar("SELECT [LedgerName] FROM [tblLedger] WHERE [LedgerId]=1"))
        Assert.AreEqual(250, Scalar("SELECT [OpBalance] FROM [tblLedger] WHERE [LedgerId]=1"))
    End Sub

    <Test>
    Public Sub UserWithoutTheRightIsRefused()
        ' User 2 lacks the right to add ledgers, so the save stops with a message and nothing is
        ' written.
        UserID = 2
        NewLedger("RAVI TRADERS", "0")
        CollectionAssert.AreEqual({"You have no permission for this"}, Messages)
        Assert.AreEqual(0, Scalar("SELECT COUNT(*) FROM [tblLedger] WHERE [LedgerId]>101"))
    End Sub

    <Test>
    Public Sub GroupAddedWithF3IsChosenForTheLedger()
        Dim fm As frmLedger = OpenFromMenu(Of frmLedger)(Main.LedgerMenuItem)
        ' The action given to OnDialog runs on the frmAccountGroup form that F3 in the group box
        ' opens. Here it saves a group whose name holds a backslash, and that group becomes the
        ' combo's text.
        OnDialog(Of frmAccountGroup)(Sub(g)
                                         g.txtAccountGroup.Text = "BRANCH\DIVISIONS"
                                         g.btnSave.PerformClick()
                                     End Sub)
        Press(fm.cboAccountGroup, Keys.F3)
        Assert.AreEqual("BRANCH\DIVISIONS", fm.cboAccountGroup.Text)
        fm.txtLedger.Text = "RAVI TRADERS"
        fm.txtAliasName.Text = "RAVI"
        ' F2 on the form saves the ledger with the new group, which is stored as ID 20 in both
        ' tables.
        Press(fm, Keys.F2)
        Assert.AreEqual("BRANCH\DIVISIONS", Scalar("SELECT [AccountGroup] FROM [tblAccountGroup] WHERE [AccountGroupID]=20"), "a backslash passed as a parameter stays as typed")
        Assert.AreEqual({20, "BRANCH\DIVISIONS"}, Query("SELECT [AccountGroupID],[AccountGroup] FROM [tblLedger] WHERE [LedgerName]='RAVI TRADERS'").Rows(0).ItemArray)
        Dim Text As String = Nothing
        ' This time the dialog only records its text and closes, so nothing is saved.
        OnDialog(Of frmAccountGroup)(Sub(g)
                                         Text = g.txtAccountGroup.Text
                                         g.Close()
                                     End Sub)
        Press(fm.cboAccountGroup, Keys.F3)
        Assert.AreEqual("", Text, "the next F3 opens an empty box")
        Assert.IsEmpty(Messages)
    End Sub

    <Test>
    Public Sub F2PressedInTheGroupBoxSavesOnce()
        Dim fm As frmLedger = OpenFromMenu(Of frmLedger)(Main.LedgerMenuItem)
        fm.txtLedger.Text = "RAVI TRADERS"
        fm.txtAliasName.Text = "RAVI"
        fm.cboAccountGroup.Focus()
        ' A key press reaches the combo box as a WM_KEYDOWN message; Press would skip that path.
        Raise(fm.cboAccountGroup, "WndProc", Message.Create(fm.cboAccountGroup.Handle, &H100, New IntPtr(Keys.F2), IntPtr.Zero))
        ' Exactly one row shows the F2 was neither lost nor handled twice.
        Assert.AreEqual(1, Scalar("SELECT COUNT(*) FROM [tblLedger] WHERE [LedgerName]='RAVI TRADERS'"))
        Assert.IsEmpty(Messages)
    End Sub
End Class
