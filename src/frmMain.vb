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

    ''' <summary>
    ''' Opens the Ledger window, new with an empty name, else on the ledger of that name.
    ''' </summary>
    Public Function EditLedger(ByVal Name As String) As frmLedger
        Dim ID As Integer = FindID("SELECT [LedgerId] FROM [tblLedger] WHERE [LedgerName]=@p0", Name)
        If ID < 0 Then Return Nothing
        Dim fm As New frmLedger
        fm.LoadWindow(ID > 0, ID)
        ShowChild(fm)
        Return fm
    End Function

    Public Function EditList(ByVal Name As String) As frmDescList
        Dim ID As Integer = FindID("SELECT [ListID] FROM [tblList] WHERE [List]=@p0", Name)
        If ID < 0 Then Return Nothing
        Dim fm As New frmDescList
        fm.LoadWindow(ID > 0, ID)
        ShowChild(fm)
        Return fm
    End Function

    Public Function EditItem(ByVal Name As String) As frmItem
        Dim ID As Integer = FindID("SELECT [ItemID] FROM [tblItemMaster] WHERE [ItemName]=@p0", Name)
        If ID < 0 Then Return Nothing
        Dim fm As New frmItem
        fm.LoadWindow(ID > 0, ID)
        ShowChild(fm)
        Return fm
    End Function

    ''' <summary>
    ''' 0 for an empty name (a new entry), the row's id when found, else a message and -1.
    ''' </summary>
    Private Function FindID(ByVal sql As String, ByVal Name As String) As Integer
        If Name = "" Then Return 0
        Dim ID As Integer = obj.GetID(sql, Name)
        If ID = 0 Then
            MsgBox(Name & " not found", MsgBoxStyle.Information)
            Return -1
        End If
        Return ID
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
