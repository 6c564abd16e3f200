''' <summary>
''' Creates or edits one item row in tblItemMaster. LoadWindow sets the mode, id and calling window
''' before the form shows. Load then clears the fields and, in edit mode, fills them from the row.
''' Save checks the right for the mode and requires a code and a name. It rejects a code held by
''' another item, writes the row, and keeps the shared item list dtIM in step. It then hands the
''' code back to the caller, closes, or clears the form for the next entry.
''' </summary>
Public Class frmItem
    Dim obj As New clsdbConnect("")
    Dim EditMode As Boolean, RefId As Integer, tp As Boolean
    Dim objWindow As Object = Nothing

    Private Sub frmItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then btnSave_Click(sender, e)
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub frmItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NewEntry()
        If EditMode = True Then
            ' With no row for RefId, the fields keep the blanks and zeros that NewEntry set.
            For Each dr As DataRow In obj.GetDataTable("SELECT [ItemCode],[ItemName],[MRP],[PRate],[CRate],[SRate],[BarCodeType],[BatchCode],[SIncl],[Expiry],[Active] FROM [tblItemMaster] WHERE [ItemID]=@p0", False, RefId).Rows
                txtItemCode.Text = dr("ItemCode").ToString() : txtItemName.Text = dr("ItemName").ToString()
                txtMRP.Text = dr("MRP").ToString() : txtPRate.Text = dr("PRate").ToString()
                txtCRate.Text = dr("CRate").ToString() : txtSRate.Text = dr("SRate").ToString()
                cboBarCodeType.Text = dr("BarCodeType").ToString() : txtBatchCode.Text = dr("BatchCode").ToString()
                ' The flags are stored as the text that Checked.ToString() writes on save, so any
                ' other stored value reads as unchecked.
                chkSIncl.Checked = (dr("SIncl").ToString() = "True")
                chkExpiry.Checked = (dr("Expiry").ToString() = "True")
                chkActive.Checked = (dr("Active").ToString() = "True")
            Next
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            Dim ID As Integer = 0
            If EditMode = True Then
                If CheckPermission("Item", modPrevent.EDIT) = False Then Exit Sub
                ID = RefId
            Else
                If CheckPermission("Item", modPrevent.CREATE) = False Then Exit Sub
            End If
            If txtItemCode.Text.Trim = "" Then
                MsgBox("You Must Enter Item Code", MsgBoxStyle.Information) : txtItemCode.Focus() : Exit Sub
            End If
            If txtItemName.Text.Trim = "" Then
                MsgBox("You Must Enter Item Name", MsgBoxStyle.Information) : txtItemName.Focus() : Exit Sub
            End If
            ' ID is RefId on an edit, so the item's own row never counts as a duplicate. For a new
            ' item it is 0, so any row with that code blocks the save.
            If obj.isExist("SELECT [ItemID] FROM [tblItemMaster] WHERE [ItemCode]=@p0 AND [ItemID]<>@p1", txtItemCode.Text.Trim, ID) Then
                MsgBox("Item Code already Exist") : Exit Sub
            End If

            Dim sql As String
            If EditMode = True Then
                sql = "UPDATE [tblItemMaster] SET [ItemCode]=@p0,[ItemName]=@p1,[MRP]=@p2,[PRate]=@p3,[CRate]=@p4,[SRate]=@p5,[BarCodeType]=@p6,[BatchCode]=@p7,[SIncl]=@p8,[Expiry]=@p9,[Active]=@p10 WHERE [ItemID]=@p11"
            Else
                ' Only an insert takes a new id; an edit keeps RefId from LoadWindow. Both
                ' statements bind RefId last as @p11, so one argument list serves both.
                RefId = obj.GetMaxID("ItemID", "tblItemMaster")
                sql = "INSERT INTO [tblItemMaster] ([ItemCode],[ItemName],[MRP],[PRate],[CRate],[SRate],[BarCodeType],[BatchCode],[SIncl],[Expiry],[Active],[ItemID]) VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11)"
            End If
            ' Val reads digits up to the first character it can't use: "12.50" gives 12.5 and
            ' "abc" gives 0. A result of 0 rows ends the save with no message and leaves the form
            ' as it was.
            If obj.ExecuteQuery(sql, txtItemCode.Text.Trim, txtItemName.Text.Trim, Val(txtMRP.Text), Val(txtPRate.Text), Val(txtCRate.Text), Val(txtSRate.Text), cboBarCodeType.Text,
                                txtBatchCode.Text.Trim, chkSIncl.Checked.ToString(), chkExpiry.Checked.ToString(), chkActive.Checked.ToString(), RefId) = 0 Then Exit Sub
            ' dtIM is the item list loaded at start, so this keeps it matching the table without a
            ' reload.
            If EditMode = True Then IMRowsUpdate(RefId, txtItemName.Text.Trim) Else IMRowsAdd(RefId, txtItemName.Text.Trim)

            ' A calling window gets the code back (with True after an edit) and the form closes;
            ' an edit closes too; a new entry clears for the next item.
            If tp = True Then
                ' objWindow is late-bound and must expose ThirdParty taking the code and a
                ' Boolean. A caller already disposed gets nothing, but this form still closes.
                If objWindow.IsDisposed = False Then objWindow.ThirdParty(txtItemCode.Text.Trim, EditMode)
                Me.Close()
            ElseIf EditMode = True Then
                Me.Close()
            Else
                NewEntry()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Sub NewEntry()
        txtItemCode.Text = "" : txtItemName.Text = "" : txtBatchCode.Text = ""
        txtMRP.Text = "0.00" : txtPRate.Text = "0.00" : txtCRate.Text = "0.00" : txtSRate.Text = "0.00"
        ' Index 0 requires cboBarCodeType to hold at least one entry, or this throws.
        cboBarCodeType.SelectedIndex = 0
        chkSIncl.Checked = False : chkExpiry.Checked = False : chkActive.Checked = True
        txtItemCode.Focus()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub SF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItemCode.KeyDown, txtItemName.KeyDown, txtMRP.KeyDown, txtPRate.KeyDown, txtCRate.KeyDown, txtSRate.KeyDown, cboBarCodeType.KeyDown, txtBatchCode.KeyDown, chkSIncl.KeyDown, chkExpiry.KeyDown, chkActive.KeyDown
        SetFocus(e)
    End Sub

    Private Sub frmItem_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The form is centred on frmMain, shifted 7 left and 60 up.
        Me.Left = frmMain.Size.Width / 2 - Size.Width / 2 - 7
        Me.Top = frmMain.Size.Height / 2 - Size.Height / 2 - 60
    End Sub

    ''' <summary>
    ''' Call this before the form is shown, since Load reads these fields. With tp the code goes
    ''' back to objWindow.ThirdParty after a save.
    ''' </summary>
    Public Sub LoadWindow(ByVal _EditMode As Boolean, Optional ByVal _RefId As Integer = 0, Optional ByVal _tp As Boolean = False, Optional ByVal _objWindow As Object = Nothing)
        EditMode = _EditMode : RefId = _RefId : tp = _tp : objWindow = _objWindow
    End Sub
End Class
