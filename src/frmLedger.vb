''' <summary>
''' Creates or edits one ledger row in tblLedger and keeps its opening-balance entries in
''' tblAccounts in step with it. A caller sets the mode through LoadWindow before the form loads.
''' Load clears the fields with NewEntry and, in edit mode, fills them from the stored row and the
''' opening-balance total. Save, from the button or F2, checks permission and input and writes the
''' ledger. In edit mode it also copies the new name into dependent tables and replaces the old
''' opening-balance rows, then calls VoucherInsert when the balance is positive. EditMode, RefId, tp
''' and objWindow are set once by LoadWindow and read by Load and Save.
''' </summary>
Public Class frmLedger
    Dim obj As New clsdbConnect("")
    ''' <summary>
    ''' These fields keep their defaults of False and 0 unless LoadWindow runs first, so the form
    ''' then opens in new-entry mode.
    ''' </summary>
    Dim EditMode As Boolean, RefId As Integer, tp As Boolean
    Dim objWindow As Object = Nothing

    Private Sub frmLedger_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F2 goes through the same save handler as the button, so the same permission and input
        ' checks apply.
        If e.KeyCode = Keys.F2 Then btnSave_Click(sender, e)
        If e.KeyCode = Keys.Escape Then Me.Close()
        ' Under Mono an editable combo box hands its key to the form a second time unless it is handled.
        If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.Escape Then e.Handled = True
    End Sub

    Private Sub frmLedger_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The group list is filled before the default text is set, so that text can select a
        ' matching item; Save reads that item through SelectedItem.
        mdlMain.FillItemData(cboAccountGroup, "SELECT [AccountGroupID],[AccountGroup] FROM [tblAccountGroup]", True)
        cboAccountGroup.Text = "INDIRECT EXPENSE"
        txtLedger.AutoCompleteCustomSource = mdlMain.ascLM
        ' NewEntry runs in both modes, so in edit mode the stored values overwrite its defaults;
        ' if no row matches RefId, the defaults stay.
        NewEntry()
        If EditMode = True Then
            Dim ds As DataSet = obj.ExcuteSelectQuery("SELECT [LedgerName],[AliasName],[AccountGroup],[Type],[OpBalance],[Active] FROM [tblLedger] WHERE [LedgerId]=" & RefId)
            For Each dr As DataRow In ds.Tables(0).Rows
                txtLedger.Text = dr("LedgerName").ToString()
                txtAliasName.Text = dr("AliasName").ToString()
                cboAccountGroup.Text = dr("AccountGroup").ToString()
                txtOpBalance.Text = dr("OpBalance").ToString()
                ' Any Type other than "Dr" marks the ledger as a creditor.
                If dr("Type").ToString() = "Dr" Then
                    chkDebitor.Checked = True
                    chkCreditor.Checked = False
                Else
                    chkDebitor.Checked = False
                    chkCreditor.Checked = True
                End If
                chkActive.Checked = CBool(dr("Active").ToString())
            Next
            Try
                ' The stored OpBalance is replaced by the net of opening-balance rows whose DrLID
                ' is this ledger, shown without sign because the side comes from the check boxes.
                ' For example, a creditor with AmountC 500 gives Balance -500 and shows 500. On
                ' any error the empty Catch keeps the stored value.
                For Each dr As DataRow In obj.GetDataTable("SELECT SUM([tblAccounts].[AmountD]) - SUM([tblAccounts].[AmountC]) AS Balance FROM [tblAccounts],[tblLedger] WHERE [tblAccounts].[DrLID] = [tblLedger].[LedgerID] AND [tblAccounts].[TrType] = 'OpeningBalance' AND [tblLedger].[LedgerId]=" & RefId, False).Rows()
                    txtOpBalance.Text = Math.Abs(Val(dr("Balance")))
                Next
            Catch ex As Exception
            End Try

            ' Ledgers with RefId below 102 keep their name, alias and group locked; only the
            ' balance, side and active flag stay editable.
            If RefId < 102 Then
                txtLedger.ReadOnly = True : txtAliasName.ReadOnly = True
                cboAccountGroup.Enabled = False
            End If
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If EditMode Then
                If CheckPermission("Ledger", modPrevent.EDIT) = False Then Exit Sub
            Else
                If CheckPermission("Ledger", modPrevent.CREATE) = False Then Exit Sub
                ' A new ledger is refused only when an identical name already exists; quotes are
                ' doubled so a name like O'Neil still matches.
                If obj.isExist("SELECT [LedgerName] FROM [tblLedger] WHERE [LedgerName] ='" & Replace(txtLedger.Text, "'", "''") & "'") Then
                    MsgBox("Ledger already Exist")
                    Exit Sub
                End If
            End If
            Dim DrCr As String
            ' Creditor checked gives "Cr"; every other state, including neither box checked, gives
            ' "Dr".
            If chkCreditor.Checked = True Then DrCr = "Cr" Else DrCr = "Dr"
            Dim sqlstr As String
            If txtLedger.Text.Trim = "" Then
                MsgBox("You Must Enter Ledger Name", MsgBoxStyle.Information) : txtLedger.Focus() : Exit Sub
            End If
            If txtAliasName.Text.Trim = "" Then
                MsgBox("You Must Enter Alias Name", MsgBoxStyle.Information) : txtAliasName.Focus() : Exit Sub
            End If

            ' lId is fetched in both modes, but an edit replaces it with RefId before the
            ' opening-balance rows are written.
            Dim lId As Integer = obj.GetMaxID("LedgerId", "tblLedger")
            If EditMode = True Then
                ' OpBalance goes through Val, so "1,000" is stored as 1. Active is written as the
                ' text of a Boolean, "True" or "False".
                sqlstr = "UPDATE [tblLedger] SET [LedgerName] ='" & Replace(txtLedger.Text, "'", "''").Trim & "'" & _
                    ",[AliasName] ='" & Replace(txtAliasName.Text, "'", "''").Trim & "'" & _
                    ",[AccountGroup] ='" & Replace(cboAccountGroup.Text, "'", "''") & "'" & _
                    ",[Type] ='" & DrCr & "'" & _
                    ",[OpBalance] =" & Val(txtOpBalance.Text) & _
                    ",[AccountGroupID] =" & DirectCast(cboAccountGroup.SelectedItem, ValueDescriptionPair).Value & _
                    ",[Active]='" & chkActive.Checked & "'" & _
                    " WHERE [LedgerId]=" & RefId
                LMRowsUpdate(RefId, txtLedger.Text, txtAliasName.Text, DirectCast(cboAccountGroup.SelectedItem, ValueDescriptionPair).Value, cboAccountGroup.Text)
            Else
                ' Columns this form does not edit get fixed defaults; State comes from
                ' GCompanyState.
                sqlstr = "INSERT INTO [tblLedger] " & _
                    " ([LedgerId],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type],[OpBalance],[CreditLimit],[CreditDays],[Address],[PhoneNo],[MobileNo],[EmailId]," & _
                    "[GSTIN],[AreaID],[Area],[Description],[Country],[State],[PriceListID],[PriceList],[CS],[Active]) VALUES (" & _
                    lId & ",'" & Replace(txtLedger.Text, "'", "''").Trim & "','" & Replace(txtAliasName.Text, "'", "''").Trim & "'," & _
                    DirectCast(cboAccountGroup.SelectedItem, ValueDescriptionPair).Value & ",'" & Replace(cboAccountGroup.Text, "'", "''") & "','" & _
                    DrCr & "'," & Val(txtOpBalance.Text) & ",0,0,'','','','','',1,'<NONE>','','India','" & GCompanyState & "',0,'<NONE>','False','" & chkActive.Checked & "')"
                LMRowsAdd(lId, txtLedger.Text, txtAliasName.Text, DirectCast(cboAccountGroup.SelectedItem, ValueDescriptionPair).Value, cboAccountGroup.Text)
            End If

            ' Flag is the value returned by ExecuteQuery, and every later step treats a nonzero
            ' value as a successful save.
            Dim Flag As Integer = obj.ExecuteQuery(sqlstr)

            If EditMode = True Then
                ' The ledger name is also stored as text in voucher, journal, sales, purchase and
                ' stock tables, so an edit rewrites it wherever this ledger id appears.
                obj.ExecuteQuery("UPDATE [tblAccountsVoucherDetails] SET [DrLedger] = '" & Replace(txtLedger.Text, "'", "''").Trim & "' WHERE [DrLId] =" & RefId)
                obj.ExecuteQuery("UPDATE [tblAccountsVoucherDetails] SET [CrLedger] = '" & Replace(txtLedger.Text, "'", "''").Trim & "' WHERE [CrLId] =" & RefId)
                obj.ExecuteQuery("UPDATE [tblJournalDetails] SET [DrLedger] = '" & Replace(txtLedger.Text, "'", "''").Trim & "' WHERE [DrLId] =" & RefId)
                obj.ExecuteQuery("UPDATE [tblJournalDetails] SET [CrLedger] = '" & Replace(txtLedger.Text, "'", "''").Trim & "' WHERE [CrLId] =" & RefId)
                obj.ExecuteQuery("UPDATE [tblSales] SET [Party] = '" & Replace(txtLedger.Text, "'", "''").Trim & "' WHERE [LedgerId] =" & RefId)
                obj.ExecuteQuery("UPDATE [tblPurchase] SET [Party] = '" & Replace(txtLedger.Text, "'", "''").Trim & "' WHERE [LedgerId] =" & RefId)
                obj.ExecuteQuery("UPDATE [tblStockJournal] SET [Party] = '" & Replace(txtLedger.Text, "'", "''").Trim & "' WHERE [LedgerId] =" & RefId)
            End If

            If EditMode = True Then
                ' Old opening-balance rows are found by VchId, the same value VoucherInsert writes
                ' as the ledger id; deleting them first keeps the rewrite from doubling the
                ' balance.
                sqlstr = "DELETE FROM [tblAccounts] WHERE [TrType]='OpeningBalance' AND [VchId]=" & RefId
                obj.ExecuteQuery(sqlstr)
                lId = RefId
            End If
            ' A zero or negative balance leaves no opening-balance rows, so after an edit any
            ' earlier ones are simply gone.
            If Val(txtOpBalance.Text) > 0 Then
                If Flag <> 0 Then Call VoucherInsert(lId)
            End If

            If Flag <> 0 Then
                If EditMode = True Then
                    Me.Close()
                Else
                    ' When opened with tp set, the new name is handed back to objWindow through
                    ' ThirdParty, if that window still exists, and this form closes.
                    If tp = True Then
                        If objWindow.IsDisposed = False Then objWindow.ThirdParty(txtLedger.Text)
                        Me.Close()
                    End If
                End If
                ' In new mode without tp, the fields are cleared so the next ledger can be
                ' entered.
                NewEntry()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Sub NewEntry()
        ' The defaults are creditor, active and a balance of 0.00.
        txtLedger.Text = "" : txtAliasName.Text = "" : txtOpBalance.Text = "0.00" : chkCreditor.Checked = True : chkDebitor.Checked = False : chkActive.Checked = True
        txtLedger.Focus()
    End Sub

    Private Sub SF_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtLedger.KeyDown, txtAliasName.KeyDown, txtOpBalance.KeyDown, chkCreditor.KeyDown, chkDebitor.KeyDown, chkDebitor.KeyDown
        mdlMain.SetFocus(e)
    End Sub

    Private Sub txtAliasName_GotFocus(sender As Object, e As System.EventArgs) Handles txtAliasName.GotFocus
        ' A new ledger's alias is filled from its name; an edit keeps the stored alias.
        If EditMode Then Return
        txtAliasName.Text = txtLedger.Text
    End Sub

    Private Sub frmLedger_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        ' Every resize re-centres the form over frmMain, offset by 7 and 60 pixels.
        Me.Left = frmMain.Size.Width / 2 - Size.Width / 2 - 7
        Me.Top = frmMain.Size.Height / 2 - Size.Height / 2 - 60
    End Sub

    Private Sub cboAccountGroup_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles cboAccountGroup.KeyDown
        If e.KeyCode = Keys.F3 Then
            ' F3 opens the account-group form as a dialog in new mode; this form's group list is
            ' not refilled afterwards.
            frmAccountGroup.LoadWindow(False, 0, True)
            frmAccountGroup.ShowDialog()
        End If
        mdlMain.SetFocus(e)
    End Sub

    Public Sub LoadWindow(_EditMode As Boolean, Optional _RefId As Integer = 0, Optional _tp As Boolean = False, Optional _objWindow As Object = Nothing)
        ' This must run before Load, since Load and Save read these values.
        EditMode = _EditMode : RefId = _RefId : tp = _tp : objWindow = _objWindow
    End Sub

    ''' <summary>
    ''' Writes two mirrored opening-balance rows. The first has DrLID 1 and CrLID set to the ledger;
    ''' the second swaps them. For a creditor the amount goes to AmountD in the first row and
    ''' AmountC in the second; a debtor gets the reverse. Load sums only the second row, so a
    ''' creditor of 500 reads back as -500.
    ''' </summary>
    Function VoucherInsert(ByVal ID As Integer) As Boolean
        Dim TrType As String = "Opening Balance"
        Dim Col1, DrId As Integer
        Dim Particular As String = "To " & Replace(txtLedger.Text, "'", "''")
        Col1 = 1 : DrId = ID
        Dim DrCr As String
        Dim DrCr1 As String
        If chkCreditor.Checked = True Then DrCr = "[AmountD]" : DrCr1 = "[AmountC]" Else DrCr = "[AmountC]" : DrCr1 = "[AmountD]"

        Dim IsPurchaseSaleReturn As Integer = 0
        Dim GroupID As Integer = Val(DirectCast(cboAccountGroup.SelectedItem, ValueDescriptionPair).Value)
        ' Group id 17 sets Set to 1, but only on the first row; the second row always gets 0.
        If GroupID = 17 Then
            IsPurchaseSaleReturn = 1
        End If

        Dim AId As Integer = obj.GetMaxID("[AccountID]", "[tblAccounts]")
        Dim sqlstr As String = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1]," & DrCr & ",[VchId],[Set],[Particulars2]) " & _
            "VALUES(" & AId & ",'','OpeningBalance','" & FyStartDate.Date & "'," & Col1 & ",'Dr'," & DrId & ",'" & Particular & "','" & _
            Replace(txtLedger.Text, "'", "''") & "'," & Val(txtOpBalance.Text) & "," & ID & "," & IsPurchaseSaleReturn & ",'" & TrType & "')"
        ' The result is True if either insert returns 0, otherwise the default False; btnSave
        ' ignores it.
        If obj.ExecuteQuery(sqlstr) = 0 Then VoucherInsert = True

        ' The second row takes the next AccountID after the first.
        AId = AId + 1
        sqlstr = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1]," & DrCr1 & ",[VchId],[Set],[Particulars2]) " & _
            "VALUES(" & AId & ",'','OpeningBalance','" & FyStartDate.Date & "'," & DrId & ",'Cr'," & Col1 & ",'" & TrType & "','" & _
            Replace(txtLedger.Text, "'", "''") & "'," & Val(txtOpBalance.Text) & "," & ID & ",0,'" & TrType & "')"
        If obj.ExecuteQuery(sqlstr) = 0 Then VoucherInsert = True
    End Function
End Class
