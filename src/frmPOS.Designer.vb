<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPOS
    Inherits frmVoucher

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCashDesk = New System.Windows.Forms.Button
        Me.lblCash1 = New System.Windows.Forms.Label
        Me.lblCash = New System.Windows.Forms.Label
        Me.lblCardAmount1 = New System.Windows.Forms.Label
        Me.lblCardAmount = New System.Windows.Forms.Label
        Me.lblUPIAmount1 = New System.Windows.Forms.Label
        Me.lblUPIAmount = New System.Windows.Forms.Label
        Me.lblBankLedger1 = New System.Windows.Forms.Label
        Me.lblBankLedger = New System.Windows.Forms.Label
        Me.lblBalance1 = New System.Windows.Forms.Label
        Me.lblBalance = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnCashDesk
        '
        Me.btnCashDesk.Location = New System.Drawing.Point(12, 380)
        Me.btnCashDesk.Name = "btnCashDesk"
        Me.btnCashDesk.Size = New System.Drawing.Size(90, 25)
        Me.btnCashDesk.TabIndex = 10
        Me.btnCashDesk.Text = "Cash Desk"
        Me.btnCashDesk.UseVisualStyleBackColor = True
        '
        'lblCash1
        '
        Me.lblCash1.AutoSize = True
        Me.lblCash1.Location = New System.Drawing.Point(115, 388)
        Me.lblCash1.Name = "lblCash1"
        Me.lblCash1.Size = New System.Drawing.Size(40, 13)
        Me.lblCash1.TabIndex = 11
        Me.lblCash1.Text = "Cash :"
        '
        'lblCash
        '
        Me.lblCash.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCash.Location = New System.Drawing.Point(155, 385)
        Me.lblCash.Name = "lblCash"
        Me.lblCash.Size = New System.Drawing.Size(70, 20)
        Me.lblCash.TabIndex = 12
        Me.lblCash.Text = "0.00"
        Me.lblCash.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCardAmount1
        '
        Me.lblCardAmount1.AutoSize = True
        Me.lblCardAmount1.Location = New System.Drawing.Point(235, 388)
        Me.lblCardAmount1.Name = "lblCardAmount1"
        Me.lblCardAmount1.Size = New System.Drawing.Size(40, 13)
        Me.lblCardAmount1.TabIndex = 13
        Me.lblCardAmount1.Text = "Card :"
        '
        'lblCardAmount
        '
        Me.lblCardAmount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCardAmount.Location = New System.Drawing.Point(275, 385)
        Me.lblCardAmount.Name = "lblCardAmount"
        Me.lblCardAmount.Size = New System.Drawing.Size(70, 20)
        Me.lblCardAmount.TabIndex = 14
        Me.lblCardAmount.Text = "0.00"
        Me.lblCardAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUPIAmount1
        '
        Me.lblUPIAmount1.AutoSize = True
        Me.lblUPIAmount1.Location = New System.Drawing.Point(355, 388)
        Me.lblUPIAmount1.Name = "lblUPIAmount1"
        Me.lblUPIAmount1.Size = New System.Drawing.Size(35, 13)
        Me.lblUPIAmount1.TabIndex = 15
        Me.lblUPIAmount1.Text = "UPI :"
        '
        'lblUPIAmount
        '
        Me.lblUPIAmount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUPIAmount.Location = New System.Drawing.Point(390, 385)
        Me.lblUPIAmount.Name = "lblUPIAmount"
        Me.lblUPIAmount.Size = New System.Drawing.Size(70, 20)
        Me.lblUPIAmount.TabIndex = 16
        Me.lblUPIAmount.Text = "0.00"
        Me.lblUPIAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBankLedger1
        '
        Me.lblBankLedger1.AutoSize = True
        Me.lblBankLedger1.Location = New System.Drawing.Point(115, 418)
        Me.lblBankLedger1.Name = "lblBankLedger1"
        Me.lblBankLedger1.Size = New System.Drawing.Size(40, 13)
        Me.lblBankLedger1.TabIndex = 17
        Me.lblBankLedger1.Text = "Bank :"
        '
        'lblBankLedger
        '
        Me.lblBankLedger.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBankLedger.Location = New System.Drawing.Point(155, 415)
        Me.lblBankLedger.Name = "lblBankLedger"
        Me.lblBankLedger.Size = New System.Drawing.Size(190, 20)
        Me.lblBankLedger.TabIndex = 18
        Me.lblBankLedger.Text = ""
        Me.lblBankLedger.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBalance1
        '
        Me.lblBalance1.AutoSize = True
        Me.lblBalance1.Location = New System.Drawing.Point(355, 418)
        Me.lblBalance1.Name = "lblBalance1"
        Me.lblBalance1.Size = New System.Drawing.Size(35, 13)
        Me.lblBalance1.TabIndex = 19
        Me.lblBalance1.Text = "Balance :"
        '
        'lblBalance
        '
        Me.lblBalance.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBalance.Location = New System.Drawing.Point(410, 415)
        Me.lblBalance.Name = "lblBalance"
        Me.lblBalance.Size = New System.Drawing.Size(70, 20)
        Me.lblBalance.TabIndex = 20
        Me.lblBalance.Text = "0.00"
        Me.lblBalance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmPOS
        '
        Me.ClientSize = New System.Drawing.Size(560, 445)
        Me.Controls.Add(Me.btnCashDesk)
        Me.Controls.Add(Me.lblCash1)
        Me.Controls.Add(Me.lblCash)
        Me.Controls.Add(Me.lblCardAmount1)
        Me.Controls.Add(Me.lblCardAmount)
        Me.Controls.Add(Me.lblUPIAmount1)
        Me.Controls.Add(Me.lblUPIAmount)
        Me.Controls.Add(Me.lblBankLedger1)
        Me.Controls.Add(Me.lblBankLedger)
        Me.Controls.Add(Me.lblBalance1)
        Me.Controls.Add(Me.lblBalance)
        Me.Name = "frmPOS"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCashDesk As System.Windows.Forms.Button
    Friend WithEvents lblCash1 As System.Windows.Forms.Label
    Public WithEvents lblCash As System.Windows.Forms.Label
    Friend WithEvents lblCardAmount1 As System.Windows.Forms.Label
    Public WithEvents lblCardAmount As System.Windows.Forms.Label
    Friend WithEvents lblUPIAmount1 As System.Windows.Forms.Label
    Public WithEvents lblUPIAmount As System.Windows.Forms.Label
    Friend WithEvents lblBankLedger1 As System.Windows.Forms.Label
    Public WithEvents lblBankLedger As System.Windows.Forms.Label
    Friend WithEvents lblBalance1 As System.Windows.Forms.Label
    Public WithEvents lblBalance As System.Windows.Forms.Label
End Class
