''' <summary>
''' Adds account groups. Save (button or F2) needs the CREATE right and a non-blank name not already
''' in tblAccountGroup, then takes the next id and inserts the row. LoadWindow sets the fields that
''' Save reads, so it runs before the form is used.
''' </summary>
Public Class frmAccountGroup
    Dim obj As New clsdbConnect("")
    Dim EditMode As Boolean
    Dim tp As Boolean
    Dim RefId As Integer

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If CheckPermission("AccountGroup", modPrevent.CREATE) = False Then Exit Sub
            If txtAccountGroup.Text.Trim = "" Then
                MsgBox("You please enter Account Group", MsgBoxStyle.Information)
                txtAccountGroup.Focus()
                Exit Sub
            End If
            If obj.isExist("SELECT [AccountGroup] FROM [tblAccountGroup] WHERE [AccountGroup]=@p0", txtAccountGroup.Text.Trim) Then
                MsgBox("Account Group already Exist")
                Exit Sub
            End If
            ' The id is the highest plus one. With ids 1 to 5 the new group gets 6. In an empty
            ' table MAX gives NULL, which GetID reads as 0, so the first group gets 1.
            RefId = obj.GetMaxID("[AccountGroupID]", "[tblAccountGroup]")
            ' ExecuteQuery gives 0 both on failure and when nothing is written, so either way the
            ' text stays and no message shows.
            If obj.ExecuteQuery("INSERT INTO [tblAccountGroup] ([AccountGroupID],[AccountGroup]) VALUES(@p0,@p1)", RefId, txtAccountGroup.Text.Trim) = 0 Then Exit Sub
            ' From a calling window (the active Ledger) the new group is added to its list and
            ' selected, and the form closes; else it clears for the next.
            If tp Then
                ' With tp the active MDI child must be a frmLedger; any other window there makes
                ' this conversion throw, and the Catch shows its message.
                Dim frm As frmLedger = frmMain.ActiveMdiChild
                frm.cboAccountGroup.Items.Add(New ValueDescriptionPair(RefId, txtAccountGroup.Text.Trim))
                ' The pair was just appended, so the last index selects it.
                frm.cboAccountGroup.SelectedIndex = frm.cboAccountGroup.Items.Count - 1
                txtAccountGroup.Text = ""
                Me.Close()
            Else
                txtAccountGroup.Text = ""
                txtAccountGroup.Focus()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub frmAccountGroup_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then btnSave_Click(sender, e)
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    ''' <summary>
    ''' Call this before ShowDialog. With tp a saved group goes into the calling window's list and the form closes.
    ''' </summary>
    Public Sub LoadWindow(ByVal _EditMode As Boolean, Optional ByVal _RefId As Integer = 0, Optional ByVal _tp As Boolean = False)
        EditMode = _EditMode
        RefId = _RefId
        tp = _tp
    End Sub

    Private Sub txtAccountGroup_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAccountGroup.KeyDown
        SetFocus(e)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
