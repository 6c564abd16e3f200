''' <summary>
''' Drives the description-list form through Main.EditList and checks tblList directly with Query
''' and Scalar. An empty argument opens the form for new entries, and it clears after each save so
''' entries can be added one after another. A text argument opens that entry, and saving it closes
''' the form. Duplicate and empty names are refused with a message and leave the table unchanged.
''' </summary>
Public Class DescListTests
    Inherits TestBase

    <Test>
    Public Sub SavesNewEntriesInARowAndEditsOne()
        Dim fm As frmDescList = Main.EditList("")
        fm.txtList.Text = "CHEAP"
        fm.btnSave.PerformClick()
        Assert.AreEqual("", fm.txtList.Text)
        fm.txtList.Text = "C:\COSTLY\"
        fm.btnSave.PerformClick()
        Dim dt As DataTable = Query("SELECT [ListID],[List],[Active] FROM [tblList] ORDER BY [ListID]")
        Assert.AreEqual(2, dt.Rows.Count)
        Assert.AreEqual("CHEAP", dt.Rows(0)("List"))
        Assert.AreEqual("C:\COSTLY\", dt.Rows(1)("List"), "a backslash stays as typed")
        Assert.AreEqual(2, dt.Rows(1)("ListID"))
        Assert.AreEqual("True", dt.Rows(1)("Active"))

        ' Reopening by the saved text loads row 1, so the rename must update that row in place;
        ' the count of 2 below shows no row was added.
        fm = Main.EditList("CHEAP")
        Assert.AreEqual("CHEAP", fm.txtList.Text)
        fm.txtList.Text = "VERY CHEAP"
        fm.btnSave.PerformClick()
        Assert.IsTrue(fm.IsDisposed)
        Assert.AreEqual("VERY CHEAP", Scalar("SELECT [List] FROM [tblList] WHERE [ListID]=1"))
        Assert.AreEqual(2, Scalar("SELECT COUNT(*) FROM [tblList]"))
    End Sub

    <Test>
    Public Sub RefusesDuplicateAndEmptyEntries()
        Dim fm As frmDescList = Main.EditList("")
        fm.txtList.Text = "CHEAP"
        fm.btnSave.PerformClick()
        fm.txtList.Text = "CHEAP"
        fm.btnSave.PerformClick()
        fm.txtList.Text = ""
        fm.btnSave.PerformClick()
        CollectionAssert.AreEqual({"List already Exist", "You please enter List"}, Messages)
        Assert.AreEqual(1, Scalar("SELECT COUNT(*) FROM [tblList]"))
    End Sub
End Class
