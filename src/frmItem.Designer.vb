<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItem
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
        Me.lblItemCode = New System.Windows.Forms.Label()
        Me.txtItemCode = New System.Windows.Forms.TextBox()
        Me.lblItemName = New System.Windows.Forms.Label()
        Me.txtItemName = New System.Windows.Forms.TextBox()
        Me.lblMRP = New System.Windows.Forms.Label()
        Me.txtMRP = New System.Windows.Forms.TextBox()
        Me.lblPRate = New System.Windows.Forms.Label()
        Me.txtPRate = New System.Windows.Forms.TextBox()
        Me.lblCRate = New System.Windows.Forms.Label()
        Me.txtCRate = New System.Windows.Forms.TextBox()
        Me.lblSRate = New System.Windows.Forms.Label()
        Me.txtSRate = New System.Windows.Forms.TextBox()
        Me.lblBarCodeType = New System.Windows.Forms.Label()
        Me.cboBarCodeType = New System.Windows.Forms.ComboBox()
        Me.lblBatchCode = New System.Windows.Forms.Label()
        Me.txtBatchCode = New System.Windows.Forms.TextBox()
        Me.chkSIncl = New System.Windows.Forms.CheckBox()
        Me.chkExpiry = New System.Windows.Forms.CheckBox()
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblItemCode
        '
        Me.lblItemCode.AutoSize = True
        Me.lblItemCode.Location = New System.Drawing.Point(12, 19)
        Me.lblItemCode.Name = "lblItemCode"
        Me.lblItemCode.TabIndex = 0
        Me.lblItemCode.Text = "Item Code :"
        '
        'txtItemCode
        '
        Me.txtItemCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtItemCode.Location = New System.Drawing.Point(100, 15)
        Me.txtItemCode.MaxLength = 50
        Me.txtItemCode.Name = "txtItemCode"
        Me.txtItemCode.Size = New System.Drawing.Size(214, 20)
        Me.txtItemCode.TabIndex = 1
        '
        'lblItemName
        '
        Me.lblItemName.AutoSize = True
        Me.lblItemName.Location = New System.Drawing.Point(12, 45)
        Me.lblItemName.Name = "lblItemName"
        Me.lblItemName.TabIndex = 2
        Me.lblItemName.Text = "Item Name :"
        '
        'txtItemName
        '
        Me.txtItemName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtItemName.Location = New System.Drawing.Point(100, 41)
        Me.txtItemName.MaxLength = 100
        Me.txtItemName.Name = "txtItemName"
        Me.txtItemName.Size = New System.Drawing.Size(214, 20)
        Me.txtItemName.TabIndex = 3
        '
        'lblMRP
        '
        Me.lblMRP.AutoSize = True
        Me.lblMRP.Location = New System.Drawing.Point(12, 71)
        Me.lblMRP.Name = "lblMRP"
        Me.lblMRP.TabIndex = 4
        Me.lblMRP.Text = "MRP :"
        '
        'txtMRP
        '
        Me.txtMRP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtMRP.Location = New System.Drawing.Point(100, 67)
        Me.txtMRP.MaxLength = 10
        Me.txtMRP.Name = "txtMRP"
        Me.txtMRP.Size = New System.Drawing.Size(100, 20)
        Me.txtMRP.TabIndex = 5
        '
        'lblPRate
        '
        Me.lblPRate.AutoSize = True
        Me.lblPRate.Location = New System.Drawing.Point(12, 97)
        Me.lblPRate.Name = "lblPRate"
        Me.lblPRate.TabIndex = 6
        Me.lblPRate.Text = "P.Rate :"
        '
        'txtPRate
        '
        Me.txtPRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPRate.Location = New System.Drawing.Point(100, 93)
        Me.txtPRate.MaxLength = 10
        Me.txtPRate.Name = "txtPRate"
        Me.txtPRate.Size = New System.Drawing.Size(100, 20)
        Me.txtPRate.TabIndex = 7
        '
        'lblCRate
        '
        Me.lblCRate.AutoSize = True
        Me.lblCRate.Location = New System.Drawing.Point(12, 123)
        Me.lblCRate.Name = "lblCRate"
        Me.lblCRate.TabIndex = 8
        Me.lblCRate.Text = "C.Rate :"
        '
        'txtCRate
        '
        Me.txtCRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCRate.Location = New System.Drawing.Point(100, 119)
        Me.txtCRate.MaxLength = 10
        Me.txtCRate.Name = "txtCRate"
        Me.txtCRate.Size = New System.Drawing.Size(100, 20)
        Me.txtCRate.TabIndex = 9
        '
        'lblSRate
        '
        Me.lblSRate.AutoSize = True
        Me.lblSRate.Location = New System.Drawing.Point(12, 149)
        Me.lblSRate.Name = "lblSRate"
        Me.lblSRate.TabIndex = 10
        Me.lblSRate.Text = "S.Rate :"
        '
        'txtSRate
        '
        Me.txtSRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtSRate.Location = New System.Drawing.Point(100, 145)
        Me.txtSRate.MaxLength = 10
        Me.txtSRate.Name = "txtSRate"
        Me.txtSRate.Size = New System.Drawing.Size(100, 20)
        Me.txtSRate.TabIndex = 11
        '
        'lblBarCodeType
        '
        Me.lblBarCodeType.AutoSize = True
        Me.lblBarCodeType.Location = New System.Drawing.Point(12, 175)
        Me.lblBarCodeType.Name = "lblBarCodeType"
        Me.lblBarCodeType.TabIndex = 12
        Me.lblBarCodeType.Text = "BarCode Type :"
        '
        'cboBarCodeType
        '
        Me.cboBarCodeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBarCodeType.Items.AddRange(New Object() {"Normal", "Fixed"})
        Me.cboBarCodeType.Location = New System.Drawing.Point(100, 171)
        Me.cboBarCodeType.Name = "cboBarCodeType"
        Me.cboBarCodeType.Size = New System.Drawing.Size(214, 20)
        Me.cboBarCodeType.TabIndex = 13
        '
        'lblBatchCode
        '
        Me.lblBatchCode.AutoSize = True
        Me.lblBatchCode.Location = New System.Drawing.Point(12, 201)
        Me.lblBatchCode.Name = "lblBatchCode"
        Me.lblBatchCode.TabIndex = 14
        Me.lblBatchCode.Text = "Batch Code :"
        '
        'txtBatchCode
        '
        Me.txtBatchCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtBatchCode.Location = New System.Drawing.Point(100, 197)
        Me.txtBatchCode.MaxLength = 50
        Me.txtBatchCode.Name = "txtBatchCode"
        Me.txtBatchCode.Size = New System.Drawing.Size(214, 20)
        Me.txtBatchCode.TabIndex = 15
        '
        'chkSIncl
        '
        Me.chkSIncl.AutoSize = True
        Me.chkSIncl.Location = New System.Drawing.Point(100, 223)
        Me.chkSIncl.Name = "chkSIncl"
        Me.chkSIncl.TabIndex = 16
        Me.chkSIncl.Text = "S.Rate Incl."
        Me.chkSIncl.UseVisualStyleBackColor = True
        '
        'chkExpiry
        '
        Me.chkExpiry.AutoSize = True
        Me.chkExpiry.Location = New System.Drawing.Point(190, 223)
        Me.chkExpiry.Name = "chkExpiry"
        Me.chkExpiry.TabIndex = 17
        Me.chkExpiry.Text = "Expiry"
        Me.chkExpiry.UseVisualStyleBackColor = True
        '
        'chkActive
        '
        Me.chkActive.AutoSize = True
        Me.chkActive.Location = New System.Drawing.Point(260, 223)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.TabIndex = 18
        Me.chkActive.Text = "Active"
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(158, 255)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 19
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(239, 255)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 20
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(332, 290)
        Me.Controls.Add(Me.lblItemCode)
        Me.Controls.Add(Me.txtItemCode)
        Me.Controls.Add(Me.lblItemName)
        Me.Controls.Add(Me.txtItemName)
        Me.Controls.Add(Me.lblMRP)
        Me.Controls.Add(Me.txtMRP)
        Me.Controls.Add(Me.lblPRate)
        Me.Controls.Add(Me.txtPRate)
        Me.Controls.Add(Me.lblCRate)
        Me.Controls.Add(Me.txtCRate)
        Me.Controls.Add(Me.lblSRate)
        Me.Controls.Add(Me.txtSRate)
        Me.Controls.Add(Me.lblBarCodeType)
        Me.Controls.Add(Me.cboBarCodeType)
        Me.Controls.Add(Me.lblBatchCode)
        Me.Controls.Add(Me.txtBatchCode)
        Me.Controls.Add(Me.chkSIncl)
        Me.Controls.Add(Me.chkExpiry)
        Me.Controls.Add(Me.chkActive)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmItem"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Item"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblItemCode As System.Windows.Forms.Label
    Friend WithEvents txtItemCode As System.Windows.Forms.TextBox
    Friend WithEvents lblItemName As System.Windows.Forms.Label
    Friend WithEvents txtItemName As System.Windows.Forms.TextBox
    Friend WithEvents lblMRP As System.Windows.Forms.Label
    Friend WithEvents txtMRP As System.Windows.Forms.TextBox
    Friend WithEvents lblPRate As System.Windows.Forms.Label
    Friend WithEvents txtPRate As System.Windows.Forms.TextBox
    Friend WithEvents lblCRate As System.Windows.Forms.Label
    Friend WithEvents txtCRate As System.Windows.Forms.TextBox
    Friend WithEvents lblSRate As System.Windows.Forms.Label
    Friend WithEvents txtSRate As System.Windows.Forms.TextBox
    Friend WithEvents lblBarCodeType As System.Windows.Forms.Label
    Friend WithEvents cboBarCodeType As System.Windows.Forms.ComboBox
    Friend WithEvents lblBatchCode As System.Windows.Forms.Label
    Friend WithEvents txtBatchCode As System.Windows.Forms.TextBox
    Friend WithEvents chkSIncl As System.Windows.Forms.CheckBox
    Friend WithEvents chkExpiry As System.Windows.Forms.CheckBox
    Friend WithEvents chkActive As System.Windows.Forms.CheckBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
