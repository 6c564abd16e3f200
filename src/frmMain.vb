''' <summary>
''' The start window: an MDI parent whose menu opens the other windows as its children.
''' </summary>
Public Class frmMain
    Dim obj As New clsdbConnect("")

    Private Sub LedgerMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LedgerMenuItem.Click
        EditLedger("")
    End Sub

    Private Sub LedgerEditMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LedgerEditMenuItem.Click
        Dim Name As String = InputBox("Ledger Name", "Edit Ledger")
        If Name <> "" Then EditLedger(Name)
    End Sub

    Private Sub ListMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListMenuItem.Click
        EditList("")
    End Sub

    Private Sub ListEditMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListEditMenuItem.Click
        Dim Name As String = InputBox("List", "Edit Description List")
        If Name <> "" Then EditList(Name)
    End Sub

    Private Sub ItemMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemMenuItem.Click
        EditItem("")
    End Sub

    Private Sub ItemEditMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemEditMenuItem.Click
        Dim Name As String = InputBox("Item Name", "Edit Item")
        If Name <> "" Then EditItem(Name)
    End Sub

    Private Sub ProductionMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductionMenuItem.Click
        Dim fm As New frmProduction
        fm.LoadWindow("Production")
        ShowChild(fm)
    End Sub

    Private Sub StockHistoryMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StockHistoryMenuItem.Click
        ShowChild(New frmStockHistory)
    End Sub

    Private Sub ExitMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitMenuItem.Click
        Me.Close()
    End Sub

    Public Function EditLedger(ByVal Name As String) As frmLedger
        Return Edit(Of frmLedger)("SELECT [LedgerId] FROM [tblLedger] WHERE [LedgerName]=@p0", Name)
    End Function

    Public Function EditList(ByVal Name As String) As frmDescList
        Return Edit(Of frmDescList)("SELECT [ListID] FROM [tblList] WHERE [List]=@p0", Name)
    End Function

    Public Function EditItem(ByVal Name As String) As frmItem
        Return Edit(Of frmItem)("SELECT [ItemID] FROM [tblItemMaster] WHERE [ItemName]=@p0", Name)
    End Function

    ''' <summary>
    ''' Opens the window new for an empty name, else on the row whose id sql finds for the name;
    ''' a name not found gives a message and no window.
    ''' </summary>
    Private Function Edit(Of T As {Form, New})(ByVal sql As String, ByVal Name As String) As T
        Dim ID As Integer = 0
        If Name <> "" Then
            ID = obj.GetID(sql, Name)
            If ID = 0 Then
                MsgBox(Name & " not found", MsgBoxStyle.Information)
                Return Nothing
            End If
        End If
        Dim fm As New T
        CObj(fm).LoadWindow(ID > 0, ID)
        ShowChild(fm)
        Return fm
    End Function

    Private Sub ShowChild(ByVal fm As Form)
        fm.MdiParent = Me
        ' Mono makes a child's handle only after its Load; made here first, a worker started in
        ' Load (Stock History's item list) finds that it must Invoke.
        Dim ChildHandle As IntPtr = fm.Handle
        fm.Show()
        fm.Activate()
    End Sub
End Class
