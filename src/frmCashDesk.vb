' A payment-split dialog that divides a bill total among cash, card and UPI amounts and hands the
' split back to a calling form. The caller first passes the bill amount, mode, target form and any
' earlier amounts through LoadWindow; Load then fills the bank list, restores the last bank from
' the registry and, in edit mode, pre-fills the amounts. Every amount edit recomputes the balance.
' Save, triggered by the OK button or F2, requires the split to cover the bill, then writes the
' result into the target form's labels. Closing stores the chosen bank in the registry.
Option Explicit On

Public Class frmCashDesk

    ''' <summary>
    ''' Held as an untyped late-bound object, so Save reaches lblCash, lblBalance, isCashDesk and
    ''' the other members by name at run time, and any form passed in must have all of them.
    ''' </summary>
    Dim frm = Nothing
    Dim Mode As String
    Dim EditMode As Boolean
    Dim CashAmt, CardAmt, Balance As Double
    Dim iLoad As Boolean

    Dim Amount As Double
    Dim UPIAmt As Double
    Dim PayMethod As String

    Private Sub frmCashDesk_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F2 Then Save()
        If e.KeyCode = Keys.Escape Then Me.Close()
        
    End Sub

    Private Sub frmCashDesk_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        iLoad = True
        For Each r In dtLM.Rows

            If r("AccountGroupID").ToString = "16" Then cboBank.Items.Add(New ValueDescriptionPair(r("LedgerID").ToString, r("LedgerName").ToString))

        Next

        ' Only ledger rows in account group "16" are added, and this line needs at least one of
        ' them to exist.
        cboBank.SelectedIndex = 0

        cboBank.Enabled = True

        ' Runs after the default selection, so a bank name saved in the registry takes precedence
        ' over the first list entry.
        GetWindow()

        lblAmount.Text = Amount.ToString("0.00")
        txtCashAmt.Focus()
        If EditMode = True Then
            ' Setting these texts already fires TextChanged and Summation; the explicit call then
            ' recomputes the same balance once more.
            txtCashAmt.Text = CashAmt
            txtCardAmt.Text = CardAmt
            txtUPIAmt.Text = UPIAmt
            Call Summation()
        Else

        End If

        ' In Cash mode only the cash field stays editable or reachable by Tab.
        If Mode = "Cash" Then
            txtCardAmt.ReadOnly = True
            txtUPIAmt.ReadOnly = True
            cboBank.Enabled = False
            txtCardAmt.TabStop = False
            txtUPIAmt.TabStop = False

        End If


        iLoad = False
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Save()
    End Sub
    Public Sub Save()
    try
        ' Overpayment is accepted: for a bill of 500 with cash 300, card 150 and UPI 100, the sum
        ' 550 passes the check and the balance becomes -50.00.
        If Val(txtCashAmt.Text) + Val(txtCardAmt.Text) + Val(txtUPIAmt.Text) >= Val(lblAmount.Text) Then

            If frm IsNot Nothing Then

                frm.lblCash.Text = Val(txtCashAmt.Text).ToString("0.00")
                frm.lblCardAmount.Text = Val(txtCardAmt.Text).ToString("0.00")
                frm.lblUPIAmount.Text = Val(txtUPIAmt.Text).ToString("0.00")
                frm.lblBankLedger.Tag = CType(cboBank.SelectedItem, ValueDescriptionPair).Value
                frm.lblBankLedger.Text = cboBank.Text
                frm.lblBalance.Text = Val(lblBalance.Text).ToString("0.00")
                frm.isCashDesk = True

            End If
          
        Else

            MsgBox("Please don't enter less Amount than Bill Amount")
            ' Leaves before Me.Close, so the dialog stays open for correction, whereas an
            ' exception still reaches the close below.
            Exit Sub

        End If
        Catch ex As Exception
        MessageBox.Show( ex.Message)
        End Try
        Me.Close()
    End Sub

    Private Sub frmCashDesk_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        Me.Left = (frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 60
        Me.Top = (frmMain.Size.Height / 2) - (Me.Size.Height / 2) - 45
    End Sub

    ''' <summary>
    ''' Must be called before the form is shown, because Load reads every field set here.
    ''' </summary>
    Public Sub LoadWindow(_Amount As Double, _EditMode As Boolean, _Mode As String, Optional _frm As Object = Nothing, Optional _CashAmt As Double = 0.0, Optional _CardAmt As Double = 0.0, Optional _Balance As Double = 0.0, Optional _UPIAmt As Double = 0.0, Optional _PayMethod As String = "Cash")
        frm = _frm
        Mode = _Mode
        EditMode = _EditMode
        CashAmt = _CashAmt
        CardAmt = _CardAmt
        Amount = _Amount
        Balance = _Balance
        UPIAmt = _UPIAmt
        PayMethod = _PayMethod
    End Sub

    Private Sub txtCash_TextChanged(sender As Object, e As System.EventArgs) Handles txtCashAmt.TextChanged, txtCardAmt.TextChanged, txtUPIAmt.TextChanged
        Call Summation()
    End Sub
    Public Sub Summation()
        ' Val reads empty text as 0, so a bill of 500 with only 200 cash entered gives a balance
        ' of 300.00.
        lblBalance.Text = (Val(lblAmount.Text) - (Val(txtCashAmt.Text) + Val(txtCardAmt.Text) + Val(txtUPIAmt.Text))).ToString("0.00")
    End Sub

    Private Sub txtCash_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtCashAmt.KeyPress
        ' The key is tested as if it were appended to the end of the current text, whatever the
        ' caret position; "12" plus "." gives "12.", which is numeric and accepted.
        If Not (IsNumeric(txtCashAmt.Text & e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then e.Handled = True
    End Sub
    Private Sub txtCardAmount_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtCardAmt.KeyPress
        If Not (IsNumeric(txtCardAmt.Text & e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then e.Handled = True
    End Sub
    Private Sub txtUPIAmount_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtUPIAmt.KeyPress
        If Not (IsNumeric(txtUPIAmt.Text & e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then e.Handled = True
    End Sub

    Private Sub txt_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboBank.KeyDown, txtUPIAmt.KeyDown, txtCashAmt.KeyDown, txtCardAmt.KeyDown
        SetFocus(e)
    End Sub

    Private Sub frmCashDesk_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Also runs when the dialog is closed with Escape or after a failed Save, so the bank
        ' choice is kept in every case.
        SaveWindow()

    End Sub
    Public Sub SaveWindow()
        Try

            ' Registry errors are silently ignored here and in GetWindow.
            SetRegValue("CashDesk", "BANK", cboBank.Text)

        Catch ex As Exception

        End Try
    End Sub
    Public Sub GetWindow()
        Dim Str As String = ""
        Try

            Str = GetRegValue("CashDesk", "BANK")
            If Str <> "" Then
                cboBank.Text = Str
            End If

        Catch ex As Exception
        End Try
    End Sub

End Class
