<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.MastersMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.LedgerMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LedgerEditMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListEditMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemEditMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InventoryMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProductionMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StockHistoryMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MastersMenu, Me.InventoryMenu, Me.ExitMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(1000, 24)
        Me.MenuStrip.TabIndex = 0
        '
        'MastersMenu
        '
        Me.MastersMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LedgerMenuItem, Me.LedgerEditMenuItem, Me.ListMenuItem, Me.ListEditMenuItem, Me.ItemMenuItem, Me.ItemEditMenuItem})
        Me.MastersMenu.Name = "MastersMenu"
        Me.MastersMenu.Text = "&Masters"
        '
        'LedgerMenuItem
        '
        Me.LedgerMenuItem.Name = "LedgerMenuItem"
        Me.LedgerMenuItem.Text = "&Ledger"
        '
        'LedgerEditMenuItem
        '
        Me.LedgerEditMenuItem.Name = "LedgerEditMenuItem"
        Me.LedgerEditMenuItem.Text = "Edit Ledger..."
        '
        'ListMenuItem
        '
        Me.ListMenuItem.Name = "ListMenuItem"
        Me.ListMenuItem.Text = "&Description List"
        '
        'ListEditMenuItem
        '
        Me.ListEditMenuItem.Name = "ListEditMenuItem"
        Me.ListEditMenuItem.Text = "Edit Description List..."
        '
        'ItemMenuItem
        '
        Me.ItemMenuItem.Name = "ItemMenuItem"
        Me.ItemMenuItem.Text = "&Item"
        '
        'ItemEditMenuItem
        '
        Me.ItemEditMenuItem.Name = "ItemEditMenuItem"
        Me.ItemEditMenuItem.Text = "Edit Item..."
        '
        'InventoryMenu
        '
        Me.InventoryMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProductionMenuItem, Me.StockHistoryMenuItem})
        Me.InventoryMenu.Name = "InventoryMenu"
        Me.InventoryMenu.Text = "&Inventory"
        '
        'ProductionMenuItem
        '
        Me.ProductionMenuItem.Name = "ProductionMenuItem"
        Me.ProductionMenuItem.Text = "&Production"
        '
        'StockHistoryMenuItem
        '
        Me.StockHistoryMenuItem.Name = "StockHistoryMenuItem"
        Me.StockHistoryMenuItem.Text = "&Stock History"
        '
        'ExitMenuItem
        '
        Me.ExitMenuItem.Name = "ExitMenuItem"
        Me.ExitMenuItem.Text = "E&xit"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.MenuStrip)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Trader"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents MastersMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LedgerMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LedgerEditMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListEditMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemEditMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InventoryMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductionMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StockHistoryMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
