<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLedger
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLedger))
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.txtLedger = New System.Windows.Forms.TextBox()
        Me.txtAliasName = New System.Windows.Forms.TextBox()
        Me.txtOpBalance = New System.Windows.Forms.TextBox()
        Me.cboAccountGroup = New System.Windows.Forms.ComboBox()
        Me.chkCreditor = New System.Windows.Forms.RadioButton()
        Me.lblAliasName = New System.Windows.Forms.Label()
        Me.lblLedgerName = New System.Windows.Forms.Label()
        Me.chkDebitor = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblAccountGroup = New System.Windows.Forms.Label()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(110, 149)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 7
        Me.btnSave.Text = "Save"
        Me.ToolTip.SetToolTip(Me.btnSave, "F2 to Save")
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(191, 149)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "Close"
        Me.ToolTip.SetToolTip(Me.btnClose, "Esc to Close")
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'txtLedger
        '
        Me.txtLedger.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtLedger.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtLedger.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLedger.Location = New System.Drawing.Point(95, 18)
        Me.txtLedger.MaxLength = 50
        Me.txtLedger.Name = "txtLedger"
        Me.txtLedger.Size = New System.Drawing.Size(225, 20)
        Me.txtLedger.TabIndex = 1
        '
        'txtAliasName
        '
        Me.txtAliasName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAliasName.Location = New System.Drawing.Point(95, 44)
        Me.txtAliasName.MaxLength = 50
        Me.txtAliasName.Name = "txtAliasName"
        Me.txtAliasName.Size = New System.Drawing.Size(225, 20)
        Me.txtAliasName.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.txtAliasName, "Expansion of Ledger Name")
        '
        'txtOpBalance
        '
        Me.txtOpBalance.Location = New System.Drawing.Point(121, 17)
        Me.txtOpBalance.Name = "txtOpBalance"
        Me.txtOpBalance.Size = New System.Drawing.Size(156, 20)
        Me.txtOpBalance.TabIndex = 2
        Me.txtOpBalance.Text = "0.00"
        Me.txtOpBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboAccountGroup
        '
        Me.cboAccountGroup.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboAccountGroup.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAccountGroup.FormattingEnabled = True
        Me.cboAccountGroup.Location = New System.Drawing.Point(95, 70)
        Me.cboAccountGroup.Name = "cboAccountGroup"
        Me.cboAccountGroup.Size = New System.Drawing.Size(225, 21)
        Me.cboAccountGroup.TabIndex = 5
        '
        'chkCreditor
        '
        Me.chkCreditor.AutoSize = True
        Me.chkCreditor.Checked = True
        Me.chkCreditor.Location = New System.Drawing.Point(29, 19)
        Me.chkCreditor.Name = "chkCreditor"
        Me.chkCreditor.Size = New System.Drawing.Size(35, 17)
        Me.chkCreditor.TabIndex = 0
        Me.chkCreditor.TabStop = True
        Me.chkCreditor.Text = "Cr"
        Me.chkCreditor.UseVisualStyleBackColor = True
        '
        'lblAliasName
        '
        Me.lblAliasName.AutoSize = True
        Me.lblAliasName.Location = New System.Drawing.Point(25, 48)
        Me.lblAliasName.Name = "lblAliasName"
        Me.lblAliasName.Size = New System.Drawing.Size(66, 13)
        Me.lblAliasName.TabIndex = 2
        Me.lblAliasName.Text = "Alias Name :"
        '
        'lblLedgerName
        '
        Me.lblLedgerName.AutoSize = True
        Me.lblLedgerName.Location = New System.Drawing.Point(14, 22)
        Me.lblLedgerName.Name = "lblLedgerName"
        Me.lblLedgerName.Size = New System.Drawing.Size(77, 13)
        Me.lblLedgerName.TabIndex = 0
        Me.lblLedgerName.Text = "Ledger Name :"
        '
        'chkDebitor
        '
        Me.chkDebitor.AutoSize = True
        Me.chkDebitor.Location = New System.Drawing.Point(75, 19)
        Me.chkDebitor.Name = "chkDebitor"
        Me.chkDebitor.Size = New System.Drawing.Size(36, 17)
        Me.chkDebitor.TabIndex = 1
        Me.chkDebitor.TabStop = True
        Me.chkDebitor.Text = "Dr"
        Me.chkDebitor.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkDebitor)
        Me.GroupBox1.Controls.Add(Me.chkCreditor)
        Me.GroupBox1.Controls.Add(Me.txtOpBalance)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 97)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(295, 47)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Opening Balance"
        '
        'lblAccountGroup
        '
        Me.lblAccountGroup.AutoSize = True
        Me.lblAccountGroup.Location = New System.Drawing.Point(6, 74)
        Me.lblAccountGroup.Name = "lblAccountGroup"
        Me.lblAccountGroup.Size = New System.Drawing.Size(85, 13)
        Me.lblAccountGroup.TabIndex = 4
        Me.lblAccountGroup.Text = "Account Group :"
        '
        'ToolTip
        '
        Me.ToolTip.IsBalloon = True
        '
        'chkActive
        '
        Me.chkActive.AutoSize = True
        Me.chkActive.Location = New System.Drawing.Point(51, 153)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(56, 17)
        Me.chkActive.TabIndex = 9
        Me.chkActive.Text = "Active"
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'frmLedger
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 179)
        Me.Controls.Add(Me.chkActive)
        Me.Controls.Add(Me.lblAccountGroup)
        Me.Controls.Add(Me.lblLedgerName)
        Me.Controls.Add(Me.lblAliasName)
        Me.Controls.Add(Me.cboAccountGroup)
        Me.Controls.Add(Me.txtAliasName)
        Me.Controls.Add(Me.txtLedger)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmLedger"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Ledger"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txtLedger As System.Windows.Forms.TextBox
    Friend WithEvents txtAliasName As System.Windows.Forms.TextBox
    Friend WithEvents txtOpBalance As System.Windows.Forms.TextBox
    Friend WithEvents cboAccountGroup As System.Windows.Forms.ComboBox
    Friend WithEvents chkCreditor As System.Windows.Forms.RadioButton
    Friend WithEvents lblAliasName As System.Windows.Forms.Label
    Friend WithEvents lblLedgerName As System.Windows.Forms.Label
    Friend WithEvents chkDebitor As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblAccountGroup As System.Windows.Forms.Label
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents chkActive As System.Windows.Forms.CheckBox
End Class
