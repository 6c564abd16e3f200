''' <summary>
''' A POS bill, and the Cash Desk's caller. The Cash Desk writes the payment back late-bound into
''' lblCash, lblCardAmount, lblUPIAmount, lblBankLedger and lblBalance (so they are Public) and
''' sets isCashDesk, after which it opens on the amounts entered.
''' </summary>
Public Class frmPOS
    Public isCashDesk As Boolean

    Private Sub btnCashDesk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCashDesk.Click
        ' A bill to the CASH ledger is paid in cash only: the "Cash" mode locks card and UPI.
        Dim Mode As String = "Credit"
        If txtParty.Text = "CASH" Then Mode = "Cash"
        Using cd As New frmCashDesk
            cd.LoadWindow(Val(lblTotal.Text), isCashDesk, Mode, Me, Val(lblCash.Text), Val(lblCardAmount.Text), Val(lblBalance.Text), Val(lblUPIAmount.Text))
            cd.ShowDialog()
        End Using
    End Sub
End Class
