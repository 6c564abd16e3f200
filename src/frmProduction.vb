' Records a production voucher: raw materials entered in grdRM are consumed, finished goods
' entered in grdFG are produced, and saving writes the voucher header, both item lists and the
' matching stock movements inside one transaction. Each grid keeps row 0 as its header and its
' last row as an empty entry row, so every loop over data runs from 1 to Rows - 2. Rows are filled
' by item or batch lookups (combo clicks, search-window callbacks, typed batch codes),
' recalculated on key-up and totalled into the Qty In, Qty Out and Total labels. Bind builds a
' navigation list of saved vouchers plus one slot for the next new voucher, and LoadData refills
' both grids from a saved one. LoadWindow has to run before the form loads, because Load reads the
' edit flag and reference id that it sets.
Imports System.IO
Imports System.Drawing.Printing
Imports FlexCell
Imports FlexCell.Grid

Public Class frmProduction

#Region "Variable Declaration"

    ''' <summary>
    ''' Raw-material grid columns 0 to 15. The finished-goods grid shares columns 0 to 3 (SNo, BId,
    ''' IId, BCT) and uses the f-prefixed constants from 4 on.
    ''' </summary>
    Public Const SNo As Integer = 0
    Public Const BId As Integer = 1
    Public Const IId As Integer = 2
    Public Const BCT As Integer = 3
    Public Const BCo As Integer = 4
    Public Const ICo As Integer = 5
    Public Const INa As Integer = 6
    Public Const Qty As Integer = 7
    Public Const PRat As Integer = 8
    Public Const SRat As Integer = 9
    Public Const CRat As Integer = 10
    Public Const MRP As Integer = 11
    Public Const EXD As Integer = 12 'Expiry Date
    Public Const Exp As Integer = 13 'Item has an expiry
    Public Const Amt As Integer = 14
    Public Const RSoh As Integer = 15


    ''' <summary>
    ''' Finished-goods columns from 4 on follow a different order from the raw-material grid: item
    ''' code, then name, then batch code, then the multiplier and total quantity, which have no
    ''' raw-material counterpart.
    ''' </summary>
    Public Const fICo As Integer = 4
    Public Const fINa As Integer = 5
    Public Const fBCo As Integer = 6
    Public Const Mul As Integer = 7
    Public Const fQty As Integer = 8
    Public Const TQty As Integer = 9
    Public Const fPRat As Integer = 10
    Public Const fSRat As Integer = 11
    Public Const fCRat As Integer = 12
    Public Const fMRP As Integer = 13
    Public Const fEXD As Integer = 14   'Expiry Date
    Public Const fExp As Integer = 15   'Item has an expiry
    Public Const fAmt As Integer = 16
    ''' <summary>
    ''' ABC keeps the batch number returned by GetBatchID when the item was picked, and NBc holds
    ''' "True" on rows whose batch code was generated in this form rather than taken from an
    ''' existing batch.
    ''' </summary>
    Public Const ABC As Integer = 17
    Public Const NBc As Integer = 18
    Public Const fSoh As Integer = 19




    ''' <summary>
    ''' Database helper behind every query, id lookup and stock balance on this form.
    ''' </summary>
    Private obj As clsdbConnect = New clsdbConnect("")
    ''' <summary>
    ''' Scratch value that only NewEntry uses while it deletes rows.
    ''' </summary>
    Private RowCount As Integer
    ''' <summary>
    ''' Set by LoadWindow. When an edited voucher is saved again, Save matches this value against
    ''' the VchType column of tblStockHistory to clear the voucher's old movements.
    ''' </summary>
    Public VchType As String
    ''' <summary>
    ''' True while the form shows the saved voucher RefId. It decides which permission is checked,
    ''' update versus insert, whether old child rows are deleted, whether closing asks for
    ''' confirmation, and whether the stock check runs.
    ''' </summary>
    Private EditMode As Boolean
    Private RefId As Integer
    Private PrintScheme As String
    ''' <summary>
    ''' Navigation list filled by Bind: column 0 is VchId and column 1 is VchNo. It has one row per
    ''' saved voucher plus a final row for the next new voucher.
    ''' </summary>
    Private dt As DataTable = New DataTable
    ''' <summary>
    ''' Position in dt. The last index stands for the new-voucher slot.
    ''' </summary>
    Private RowIndex As Integer
    ''' <summary>
    ''' Set while LoadData writes raw-material rows, so grdRM_CellChange does not start a batch
    ''' lookup that would overwrite the stored values.
    ''' </summary>
    Private flgLoad As Boolean

#End Region

    ''' <summary>
    ''' Doubles every single quote so the text can sit inside a quoted SQL literal. For example, 5'
    ''' rack becomes 5'' rack.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

#Region "Form Activated and Close Events"
    Private Sub frmProduction_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    End Sub

    ''' <summary>
    ''' Confirmation is asked only for a new entry that has at least one finished-goods line. Rows
    ''' &gt; 2 means header, blank entry row and at least one data row. An edited voucher closes
    ''' without asking.
    ''' </summary>
    Private Sub frmProduction_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If grdFG.Rows > 2 And EditMode = False Then
            If MessageBox.Show("Are you sure want to close window", "Close", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If
        ' Window settings are saved on every close that is not cancelled.
        SaveWindow()
    End Sub

    Private Sub frmProduction_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F2 behaves like the toolbar Save button, and Escape closes through FormClosing, so the
        ' unsaved-lines prompt still applies.
        If e.KeyCode = Keys.F2 Then
            Save(sender, e)
        End If
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
        ' Under Mono an editable combo box hands its key to the form a second time unless it is handled.
        If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.Escape Then e.Handled = True
    End Sub

#End Region

#Region "Form Load Event and Method - Form Setting"

    ''' <summary>
    ''' Controls are filled before SetWindow because GetWindow, called from SetWindow, restores the
    ''' saved printer and salesman text into those lists. Bind and NewEntry then prepare a blank new
    ''' voucher, and a voucher is loaded only when LoadWindow asked for edit mode.
    ''' </summary>
    Private Sub frmProduction_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Cursor = Cursors.WaitCursor
            ' If printer enumeration fails, the error is swallowed and the form opens with an
            ' empty printer list.
            Try
                Dim printer As String
                For Each printer In PrinterSettings.InstalledPrinters
                    cboPrinter.Items.Add(printer)
                Next
            Catch ex As Exception

            End Try
            ' Save casts cboSalesMan.SelectedItem to ValueDescriptionPair, so a salesman must be
            ' chosen from this list. Otherwise the cast fails inside the transaction and the save
            ' is rolled back with a message.
            FillItemData(cboSalesMan, "SELECT [EmpID],[EmpCode] FROM [tblEmployeeMaster] WHERE [Designation]='SALES MAN'", True)
            SetWindow()

            ' The finished-goods item combo is filled in combo mode (AdvancedSearch off) in both
            ' barcode modes. The raw-material item combo is filled only without barcodes, because
            ' in barcode mode raw-material rows come from batch codes and the item-code cell is
            ' locked.
            If BarCode Then
                If AdvancedSearch = False Then
                    FillItemData(grdFG.ComboBox(fICo), "SELECT [ItemID],[ItemCode] FROM [tblItemMaster] WHERE [Active]='True'", True)
                End If
            Else
                If AdvancedSearch = False Then
                    FillItemData(grdFG.ComboBox(fICo), "SELECT [ItemID],[ItemCode] FROM [tblItemMaster] WHERE [Active]='True'", True)
                End If
                FillItemData(grdRM.ComboBox(ICo), "SELECT [ItemID],[ItemCode] FROM [tblItemMaster] WHERE [Active]='True'", True)
            End If
            Bind()
            NewEntry()

            If EditMode = True Then
                LoadData(RefId)
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every saved voucher id and number, then appends a synthetic row holding the next VchId
    ''' from GetMaxID and a number from GetVchID, and points txt and RowIndex at it. With saved
    ''' vouchers 1 to 3, dt has four rows, RowIndex is 3, and the first Prev press shows voucher 3.
    ''' </summary>
    Public Sub Bind()
        Dim sqry As String = "SELECT [VchId],[VchNo] FROM [tblProduction] ORDER BY [VchId]"

        dt = obj.GetDataTable(sqry, False)
        Dim dr As DataRow = dt.NewRow()

        dr.Item("VchId") = obj.GetMaxID("VchId", "tblProduction")
        dr.Item("VchNo") = obj.GetVchID("AN", "tblProduction", "")
        dt.Rows.Add(dr)

        txt.Text = dt.Rows(dt.Rows.Count - 1)(1).ToString()
        txt.Tag = dt.Rows(dt.Rows.Count - 1)(0).ToString()
        RowIndex = dt.Rows.Count - 1
    End Sub

    ''' <summary>
    ''' Clears the form, reads the header, then loads finished goods from tblSalesItem and raw
    ''' materials from tblPurchaseItem, both ordered by SlNo. Each record is written into the
    ''' current blank last row, and the grid then grows by one, so a blank entry row is always left
    ''' at the bottom.
    ''' </summary>
    Public Sub LoadData(ByVal ID As Integer)

        NewEntry()
        Dim sqry As String
        Dim ds As DataSet

        ' The header loop runs once for a matching VchId. With no match, the cleared form stays as
        ' NewEntry left it. The Qty In, Qty Out and Total labels take the stored values rather
        ' than being recalculated from the rows.
        sqry = "SELECT [VchNo],[AN],[VchDate],[QtyIn],[QtyOut],[Amount],[Narration],[SalesManId],[SalesMan],[Date],[UserId] FROM [tblProduction] WHERE [VchId]=" & ID


        ds = obj.ExcuteSelectQuery(sqry)
        For Each dRow As DataRow In ds.Tables(0).Rows
            dtpDate.Value = CDate(dRow.Item("VchDate").ToString())
            txtVchNo.Text = dRow.Item("VchNo").ToString()
            lblQtyIn.Text = dRow.Item("QtyIn").ToString()
            lblQtyOut.Text = dRow.Item("QtyOut").ToString()
            txtNarration.Text = dRow.Item("Narration").ToString()
            cboSalesMan.Text = dRow.Item("SalesMan").ToString()
            lblTotal.Text = Val(dRow.Item("Amount")).ToString("0.00")
        Next


        ' Mul, T.Qty and SOH are not among the stored columns, so these cells stay empty on loaded
        ' finished-goods rows until the row is recalculated.
        sqry = "SELECT [VchId],[SlNo],[BatchId],[BatchType],[BatchCode],[ItemID],[ItemCode],[ItemName],[Qty],[PRate],[CRate],[SRate],[MRP],[Amount],[ExpDate],[blnExp] FROM [tblSalesItem] WHERE [VchId]=" & ID & " ORDER BY [SlNo]"
        ds = obj.ExcuteSelectQuery(sqry)
        For Each dRow As DataRow In ds.Tables(0).Rows
            With grdFG
                .Cell(.Rows - 1, BId).Text = dRow.Item("BatchId").ToString()
                .Cell(.Rows - 1, BCT).Text = dRow.Item("BatchType").ToString()
                .Cell(.Rows - 1, fBCo).Text = dRow.Item("BatchCode").ToString()
                .Cell(.Rows - 1, IId).Text = dRow.Item("ItemId").ToString()
                .Cell(.Rows - 1, fICo).Text = dRow.Item("ItemCode").ToString()
                .Cell(.Rows - 1, fINa).Text = dRow.Item("ItemName").ToString()
                .Cell(.Rows - 1, fQty).Text = dRow.Item("Qty").ToString()
                .Cell(.Rows - 1, fPRat).Text = dRow.Item("PRate").ToString()
                .Cell(.Rows - 1, fCRat).Text = dRow.Item("CRate").ToString()
                .Cell(.Rows - 1, fSRat).Text = dRow.Item("SRate").ToString()
                .Cell(.Rows - 1, fMRP).Text = dRow.Item("MRP").ToString()
                .Cell(.Rows - 1, fAmt).Text = dRow.Item("Amount").ToString()
                .Cell(.Rows - 1, fEXD).Text = dRow.Item("ExpDate").ToString()
                .Cell(.Rows - 1, fExp).Text = dRow.Item("blnExp").ToString()
                grdFG.Rows = grdFG.Rows + 1
            End With
        Next

        sqry = "SELECT [SlNo],[BatchId],[BatchType],[BatchCode],[ItemID],[ItemCode],[ItemName],[Qty],[PRate],[CRate],[SRate],[MRP],[Amount],[ExpDate],[blnExp] FROM [tblPurchaseItem] WHERE [VchId]=" & ID & " ORDER BY [SlNo]"
        ds = obj.ExcuteSelectQuery(sqry)

        For Each dRow As DataRow In ds.Tables(0).Rows
            ' Raised before the first raw-material cell is written and cleared only after the last
            ' row.
            flgLoad = True
            With grdRM
                .Cell(.Rows - 1, BId).Text = dRow.Item("BatchId").ToString()
                .Cell(.Rows - 1, BCT).Text = dRow.Item("BatchType").ToString()
                .Cell(.Rows - 1, BCo).Text = dRow.Item("BatchCode").ToString()
                .Cell(.Rows - 1, IId).Text = dRow.Item("ItemId").ToString()
                .Cell(.Rows - 1, ICo).Text = dRow.Item("ItemCode").ToString()
                .Cell(.Rows - 1, INa).Text = dRow.Item("ItemName").ToString()
                .Cell(.Rows - 1, Qty).Text = dRow.Item("Qty").ToString()
                .Cell(.Rows - 1, PRat).Text = dRow.Item("PRate").ToString()
                .Cell(.Rows - 1, CRat).Text = dRow.Item("CRate").ToString()
                .Cell(.Rows - 1, SRat).Text = dRow.Item("SRate").ToString()
                .Cell(.Rows - 1, MRP).Text = dRow.Item("MRP").ToString()
                .Cell(.Rows - 1, Amt).Text = dRow.Item("Amount").ToString()
                .Cell(.Rows - 1, EXD).Text = dRow.Item("ExpDate").ToString()
                .Cell(.Rows - 1, Exp).Text = dRow.Item("blnExp").ToString()
                grdRM.Rows = grdRM.Rows + 1
            End With
        Next
        flgLoad = False
    End Sub


    ''' <summary>
    ''' Applies headers, widths, visibility, cell types, masks and alignment to both grids, then
    ''' restores saved settings and clears the entry. The batch-code column is shown only in barcode
    ''' mode, and the expiry column only when GExpiry is on.
    ''' </summary>
    Public Sub SetWindow()
        Try

            With grdFG
                .Cell(0, SNo).Text = "SlNo"
                .Cell(0, fBCo).Text = "Batch Code"
                .Cell(0, fICo).Text = "Item Code"
                .Cell(0, fINa).Text = "Item Name"
                .Cell(0, fMRP).Text = "MRP"
                .Cell(0, Mul).Text = "Mul"
                .Cell(0, fQty).Text = "Qty"
                .Cell(0, TQty).Text = "T.Qty"
                .Cell(0, fPRat).Text = "P.Rate"
                .Cell(0, fSRat).Text = "S.Rate"
                .Cell(0, fAmt).Text = "Amount"
                .Cell(0, ABC).Text = "AutoBatch"
                .Cell(0, NBc).Text = "New BatchCode"
                .Cell(0, fEXD).Text = "Expiry"
                .Cell(0, fExp).Text = "blnExpiry"
                .Cell(0, fSoh).Text = "SOH"
            End With

            With grdRM
                .Cell(0, SNo).Text = "SlNo"
                .Cell(0, BCo).Text = "Batch Code"
                .Cell(0, ICo).Text = "Item Code"
                .Cell(0, INa).Text = "Item Name"
                .Cell(0, MRP).Text = "MRP"
                .Cell(0, Qty).Text = "Qty"
                .Cell(0, PRat).Text = "P.Rate"
                .Cell(0, SRat).Text = "S.Rate"
                .Cell(0, Amt).Text = "Amount"
                .Cell(0, EXD).Text = "Expiry"
                .Cell(0, Exp).Text = "blnExpiry"
                .Cell(0, RSoh).Text = "SOH"
            End With

            'Position and Size
            Dim fg As Grid = Me.grdFG

            ' Column widths are in pixels. ResetMenuItem_Click restores the item-code and
            ' item-name widths to these same 200 and 150.
            fg.Column(fICo).Width = 200   'Item Code
            fg.Column(fINa).Width = 150   'Item Name
            fg.Column(fBCo).Width = 150   'Batch Code
            fg.Column(fEXD).Width = 90   'Expiry
            fg.Column(fAmt).Width = 100
            fg.Column(Mul).Width = 60
            fg.Column(TQty).Width = 70

            'Hide Columns
            fg.Column(BId).Visible = False
            fg.Column(fBCo).Visible = False
            fg.Column(IId).Visible = False
            fg.Column(ABC).Visible = False
            fg.Column(NBc).Visible = False
            fg.Column(fCRat).Visible = False
            fg.Column(BCT).Visible = False
            fg.Column(fEXD).Visible = False
            fg.Column(fExp).Visible = False
            ' Mul and T.Qty follow the Calculation check box here and again whenever it changes.
            fg.Column(Mul).Visible = chkCalculation.Checked
            fg.Column(TQty).Visible = chkCalculation.Checked

            If BarCode Then
                fg.Column(fBCo).Visible = True
                ' In barcode mode the finished-goods batch code becomes an auto-completing combo,
                ' which ItemLoad fills with the chosen item's active batches.
                fg.Column(fBCo).CellType = CellTypeEnum.ComboBox
                fg.ComboBox(fBCo).AutoComplete = True
            End If

            If AdvancedSearch = False Then
                fg.Column(fICo).CellType = CellTypeEnum.ComboBox
                fg.ComboBox(fICo).AutoComplete = True

            End If
            If GExpiry Then
                fg.Column(fEXD).Visible = True
                fg.Column(fEXD).CellType = CellTypeEnum.AdvancedDate
            End If

            ' Name, amount, SOH and total quantity are derived from lookups or CalculationS, so
            ' they are locked against typing.
            fg.Column(fINa).Locked = True
            fg.Column(fAmt).Locked = True
            fg.Column(fSoh).Locked = True
            fg.Column(TQty).Locked = True
            'Size
            fg.Column(fQty).MaxLength = 10
            ' Numeric cells accept at most 10 characters. Decimal places come from the global
            ' GQtyRound for quantities and GPriceRound for prices.
            fg.Column(fQty).Mask = MaskEnum.Numeric
            fg.Column(fQty).DecimalLength = GQtyRound

            fg.Column(fPRat).MaxLength = 10
            fg.Column(fPRat).Mask = MaskEnum.Numeric
            fg.Column(fPRat).DecimalLength = GPriceRound

            fg.Column(fSRat).MaxLength = 10
            fg.Column(fSRat).Mask = MaskEnum.Numeric
            fg.Column(fSRat).DecimalLength = GPriceRound

            fg.Column(fMRP).MaxLength = 10
            fg.Column(fMRP).Mask = MaskEnum.Numeric
            fg.Column(fMRP).DecimalLength = GPriceRound

            'Alignment
            fg.Column(Mul).Alignment = AlignmentEnum.MiddleRight
            fg.Column(fQty).Alignment = AlignmentEnum.MiddleRight
            fg.Column(TQty).Alignment = AlignmentEnum.MiddleRight
            fg.Column(fPRat).Alignment = AlignmentEnum.MiddleRight
            fg.Column(fSRat).Alignment = AlignmentEnum.MiddleRight
            fg.Column(fMRP).Alignment = AlignmentEnum.MiddleRight
            fg.Column(fAmt).Alignment = AlignmentEnum.MiddleRight
            fg.Column(fSoh).Alignment = AlignmentEnum.MiddleRight

            With grdRM
                .Column(ICo).Width = 200
                .Column(INa).Width = 150
                .Column(BCo).Width = 150
                .Column(EXD).Width = 90
                .Column(Amt).Width = 100
                'Hide Columns
                .Column(BId).Visible = False
                .Column(BCo).Visible = False
                .Column(IId).Visible = False
                .Column(CRat).Visible = False
                .Column(BCT).Visible = False
                .Column(EXD).Visible = False
                .Column(Exp).Visible = False

                ' In barcode mode a raw-material row is identified by scanning its batch code, so
                ' the item code is shown but locked. Otherwise the item code is picked from a
                ' combo.
                If BarCode Then
                    .Column(BCo).Visible = True
                    .Column(ICo).Locked = True
                Else
                    .Column(ICo).CellType = CellTypeEnum.ComboBox
                    .ComboBox(ICo).AutoComplete = True

                End If
                If GExpiry Then .Column(EXD).Visible = True

                .Column(INa).Locked = True
                .Column(MRP).Locked = True
                .Column(Amt).Locked = True
                .Column(RSoh).Locked = True
                'Size
                .Column(Qty).MaxLength = 10
                .Column(Qty).Mask = MaskEnum.Numeric
                .Column(Qty).DecimalLength = GQtyRound
                .Column(PRat).MaxLength = 10
                .Column(PRat).Mask = MaskEnum.Numeric
                .Column(PRat).DecimalLength = GPriceRound
                .Column(SRat).MaxLength = 10
                .Column(SRat).Mask = MaskEnum.Numeric
                .Column(SRat).DecimalLength = GPriceRound
                .Column(MRP).MaxLength = 10
                .Column(MRP).Mask = MaskEnum.Numeric
                .Column(MRP).DecimalLength = GPriceRound
                'Alignment
                .Column(Qty).Alignment = AlignmentEnum.MiddleRight
                .Column(PRat).Alignment = AlignmentEnum.MiddleRight
                .Column(SRat).Alignment = AlignmentEnum.MiddleRight
                .Column(MRP).Alignment = AlignmentEnum.MiddleRight
                .Column(Amt).Alignment = AlignmentEnum.MiddleRight
                .Column(RSoh).Alignment = AlignmentEnum.MiddleRight

            End With

            'Date
            Try
                ' DateTimePicker throws ArgumentOutOfRangeException when a bound or the value
                ' falls outside the allowed range, for example a login date outside the financial
                ' year. The message is shown and setup carries on.
                dtpDate.MinDate = FyStartDate
                dtpDate.MaxDate = FyEndDate
                dtpDate.Value = LoginDate
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' Runs after the controls exist, because restoring the Calculation check box raises
            ' its CheckedChanged handler, which touches grdFG columns.
            GetWindow()

            NewEntry()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

#End Region

#Region "Combo Box Click"
    ''' <summary>
    ''' Handles the item-code and batch-code combos. Errors from an empty selection are ignored.
    ''' </summary>
    Sub grdFG_ComboClick(ByVal Sender As Object, ByVal e As Grid.ComboClickEventArgs) Handles grdFG.ComboClick

        Try
            If grdFG.ActiveCell.Col = fICo Then
                Dim ItemID As Integer = CType(grdFG.ComboBox(fICo).Items.Item(grdFG.ComboBox(fICo).SelectedIndex), ValueDescriptionPair).Value
                ItemLoad(ItemID)

            End If
            ' A batch-code pick changes only the rates of the row. The item already on the row
            ' stays.
            If grdFG.ActiveCell.Col = fBCo Then
                Dim BatchCode As String = grdFG.ComboBox(fBCo).GetItemText(grdFG.ComboBox(fBCo).SelectedIndex)
                BatchRateLoad(BatchCode)
            End If

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Copies the chosen batch's rates onto the active finished-goods row and recalculates it. An
    ''' unknown code matches no row and leaves the row unchanged, and query errors are swallowed.
    ''' </summary>
    Sub BatchRateLoad(ByVal BatchCode As String)
        Try
            Dim ds As DataSet = obj.ExcuteSelectQuery("SELECT [BatchId],[BatchCode],[PRate],[CRate],[SRate],[MRP] FROM [tblBatch] WHERE [BatchCode]='" & SqlText(BatchCode) & "'")
            For Each dr As DataRow In ds.Tables(0).Rows
                grdFG.Cell(grdFG.ActiveCell.Row, fMRP).Text = dr.Item("MRP").ToString()
                grdFG.Cell(grdFG.ActiveCell.Row, fPRat).Text = dr.Item("PRate").ToString()
                grdFG.Cell(grdFG.ActiveCell.Row, fCRat).Text = dr.Item("CRate").ToString()
                grdFG.Cell(grdFG.ActiveCell.Row, fSRat).Text = dr.Item("SRate").ToString()
                CalculationS(grdFG.ActiveCell.Row)
            Next

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Called back with an item code, for example after an item is created or found in another
    ''' window. GetID resolves the code to an id. In combo mode the pair is added to the item combo
    ''' so the cell text matches a combo entry, and ItemLoad then fills the row.
    ''' </summary>
    Sub ThirdParty(ByVal DisplayMember As String, Optional ByVal TpEditMode As Boolean = False)
        Try
            Dim NewID As Integer = obj.GetID("SELECT [ItemID] FROM [tblItemMaster] WHERE [ItemCode]='" & SqlText(DisplayMember) & "'")
            If AdvancedSearch = False Then
                grdFG.ComboBox(fICo).Items.Add(New ValueDescriptionPair(NewID, DisplayMember))
            End If

            grdFG.Cell(grdFG.ActiveCell.Row, fICo).Text = DisplayMember
            ItemLoad(NewID)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the active finished-goods row from the item master. The row index is captured first
    ''' because the SetFocus calls below move the active cell. An id with no item record matches
    ''' nothing and leaves the row as it is.
    ''' </summary>
    Sub ItemLoad(ByVal ItemID As Integer)
        Dim ActiveRow As Integer = grdFG.ActiveCell.Row
        Dim sqry As String = "SELECT [ItemCode],[ItemName],[MRP],[SRate],[BarCodeType],[BatchCode],[SIncl],[PRate],[CRate],[Expiry] FROM [tblItemMaster] WHERE [ItemID]=" & ItemID
        Dim dt As DataTable = obj.GetDataTable(sqry, False)
        Dim dr As DataRow 'Row of Data Table

        For Each dr In dt.Rows
            grdFG.Cell(ActiveRow, IId).Text = ItemID.ToString()
            If AdvancedSearch Then grdFG.Cell(ActiveRow, fICo).Text = dr.Item("ItemCode").ToString()
            grdFG.Cell(ActiveRow, fINa).Text = dr.Item("ItemName").ToString()
            grdFG.Cell(ActiveRow, fMRP).Text = dr.Item("MRP").ToString()
            grdFG.Cell(ActiveRow, fPRat).Text = dr.Item("PRate").ToString()
            grdFG.Cell(ActiveRow, fSRat).Text = dr.Item("SRate").ToString()
            grdFG.Cell(ActiveRow, fCRat).Text = dr.Item("CRate").ToString()
            grdFG.Cell(ActiveRow, BCT).Text = dr.Item("BarCodeType").ToString()
            grdFG.Cell(ActiveRow, fExp).Text = dr.Item("Expiry").ToString()
            ' Mul starts at 1, so T.Qty equals Qty until the multiplier is edited.
            grdFG.Cell(ActiveRow, Mul).Text = "1"
            If BarCode Then
                ' Only items of barcode type Normal get a generated batch code. Any other type
                ' reuses the single BatchCode stored on the item.
                If dr.Item("BarCodeType") = "Normal" Then
                    Dim NewBC As Integer = obj.GetBatchID("AN", "tblBatch", "Normal")
                    Dim BatchOffset As Integer = 1000
                    Dim NewBatchRows As Integer = 0
                    For l As Integer = 1 To grdFG.Rows - 2
                        If grdFG.Cell(l, NBc).Text = "True" Then NewBatchRows = NewBatchRows + 1
                    Next
                    ' A new Normal batch code is the prefix plus 1000 + NewBC + NewBatchRows.
                    ' NewBatchRows counts rows already holding a new code in this voucher, so unsaved rows get
                    ' distinct numbers. For example, NewBC 41 with two earlier new rows gives
                    ' prefix & "1043".
                    grdFG.Cell(ActiveRow, fBCo).Text = GPrefixBatch & (BatchOffset + NewBC + NewBatchRows).ToString()
                    grdFG.Cell(ActiveRow, NBc).Text = "True"
                    grdFG.Cell(ActiveRow, ABC).Text = NewBC

                    ' The batch combo is rebuilt with only this item's active batches, so the user
                    ' can pick an existing batch instead of the generated one. That pick goes
                    ' through BatchRateLoad.
                    Dim ds As DataSet = obj.ExcuteSelectQuery("SELECT [BatchCode] FROM [tblBatch] WHERE [Active]='True' AND [ItemID]=" & ItemID & " ORDER BY [BatchCode]")
                    grdFG.ComboBox(fBCo).Items.Clear()
                    For Each ddr As DataRow In ds.Tables(0).Rows
                        grdFG.ComboBox(fBCo).Items.Add(ddr.Item("BatchCode").ToString())
                    Next
                Else
                    grdFG.Cell(ActiveRow, fBCo).Text = dr.Item("BatchCode").ToString()
                End If

                ' With barcodes the stock on hand is summed for the row's batch code, including
                ' free quantities. Without barcodes it is summed across the whole item.
                grdFG.Cell(ActiveRow, fSoh).Text = obj.QOH("SELECT SUM([QtyIN]- [QtyOut]+[FreeQtyIn]-[FreeQtyOut]) AS Balance FROM [tblStockHistory] WHERE [BatchCode]='" & SqlText(grdFG.Cell(ActiveRow, fBCo).Text) & "'")
            Else
                grdFG.Cell(ActiveRow, fSoh).Text = obj.QOH("SELECT SUM([QtyIN]- [QtyOut]+[FreeQtyIn]-[FreeQtyOut]) AS Balance FROM [tblStockHistory] WHERE [ItemID]=" & ItemID)
            End If

            ' Picking on the blank last row adds a new blank row, keeping the one-empty-row rule.
            If grdFG.ActiveCell.Row = grdFG.Rows - 1 Then grdFG.Rows = grdFG.Rows + 1
            grdFG.Cell(grdFG.ActiveCell.Row, fQty).SetFocus()
            ' In barcode mode this later SetFocus takes the focus, moving entry to the
            ' raw-material grid's blank row.
            If BarCode Then grdRM.Cell(grdRM.Rows - 1, INa).SetFocus()

        Next

    End Sub

    ''' <summary>
    ''' Fills the raw-material row from the item picked in the item-code combo. The SOH
    ''' here leaves out free quantities.
    ''' </summary>
    Sub grdRM_ComboClick(ByVal Sender As Object, ByVal e As Grid.ComboClickEventArgs) Handles grdRM.ComboClick


        Try
            Dim ActiveRow As Integer = grdRM.ActiveCell.Row
            ' If nothing is selected, SelectedIndex is -1, the lookup throws, and the empty Catch
            ' leaves the row unchanged.
            Dim ItemID As Integer = CType(grdRM.ComboBox(ICo).Items.Item(grdRM.ComboBox(ICo).SelectedIndex), ValueDescriptionPair).Value
            Dim sqry As String = "SELECT [ItemName],[MRP],[SRate],[SIncl],[PRate],[CRate] FROM [tblItemMaster] WHERE [ItemID]=" & ItemID

            Dim dt As DataTable = obj.GetDataTable(sqry, False)
            Dim dr As DataRow 'Row of Data Table

            For Each dr In dt.Rows
                grdRM.Cell(ActiveRow, IId).Text = ItemID.ToString()
                grdRM.Cell(ActiveRow, INa).Text = dr.Item("ItemName").ToString()
                grdRM.Cell(ActiveRow, MRP).Text = dr.Item("MRP").ToString()
                grdRM.Cell(ActiveRow, PRat).Text = dr.Item("PRate").ToString()
                grdRM.Cell(ActiveRow, SRat).Text = dr.Item("SRate").ToString()
                grdRM.Cell(ActiveRow, CRat).Text = dr.Item("CRate").ToString()
                ' The blank entry row is extended only when the active row was the last one, so
                ' re-picking an existing row adds no row.
                grdRM.Cell(ActiveRow, RSoh).Text = obj.QOH("SELECT SUM([QtyIN]- [QtyOut]) AS Balance FROM [tblStockHistory] WHERE [ItemId]=" & ItemID)
                If grdRM.ActiveCell.Row = grdRM.Rows - 1 Then grdRM.Rows = grdRM.Rows + 1
                grdRM.Cell(grdRM.ActiveCell.Row, Qty).SetFocus()
            Next

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' The row amount uses the sale rate: Qty 3 at S.Rate 12.5 gives 37.5. With Mul 6, T.Qty is 18.
    ''' Math.Round on a Double rounds half to even, so 0.125 at two places gives 0.12.
    ''' </summary>
    Sub CalculationS(ByVal Row As Integer)
        grdFG.Cell(Row, fAmt).Text = Math.Round(Val(grdFG.Cell(Row, fQty).Text) * Val(grdFG.Cell(Row, fSRat).Text), GCurrencyRound)
        grdFG.Cell(Row, TQty).Text = Val(grdFG.Cell(Row, Mul).Text) * Val(grdFG.Cell(Row, fQty).Text)
        SummationS()
    End Sub

    ''' <summary>
    ''' Raw-material amounts use the purchase rate: Qty 4 at P.Rate 2.5 gives 10. Only Qty Out is
    ''' refreshed, since the Total label sums finished goods only.
    ''' </summary>
    Sub CalculationP(ByVal Row As Integer)
        grdRM.Cell(Row, Amt).Text = Math.Round(Val(grdRM.Cell(Row, Qty).Text) * Val(grdRM.Cell(Row, PRat).Text), GCurrencyRound)
        SummationP()
    End Sub

    ''' <summary>
    ''' Qty In sums T.Qty (Mul × Qty), not Qty, so a row with an empty Mul adds nothing to it. The
    ''' grand total is rounded away from zero, so 0.125 becomes 0.13, unlike the half-to-even
    ''' rounding of each row, and it is shown with two decimals.
    ''' </summary>
    Sub SummationS()
        lblQtyIn.Text = 0
        lblTotal.Text = 0
        For l As Integer = 1 To grdFG.Rows - 2
            lblQtyIn.Text = Val(lblQtyIn.Text) + Val(grdFG.Cell(l, TQty).Text)
            lblTotal.Text = Val(lblTotal.Text) + Val(grdFG.Cell(l, fAmt).Text)
        Next
        lblTotal.Text = Math.Round(Val(lblTotal.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString("0.00")
    End Sub

    ''' <summary>
    ''' Qty Out totals the raw-material Qty column for rows 1 to Rows-2.
    ''' </summary>
    Sub SummationP()
        ' The label is reset and resummed from scratch, so deleted rows drop out of the total. The
        ' result is not formatted, so 12.5 shows as 12.5 rather than 12.50.
        lblQtyOut.Text = 0
        For l As Integer = 1 To grdRM.Rows - 2
            lblQtyOut.Text = Val(lblQtyOut.Text) + Val(grdRM.Cell(l, Qty).Text)
        Next

    End Sub

    ''' <summary>
    ''' F3 and F4 act only in the item-code column. F3 opens a new item window, and F4 opens the
    ''' row's item for editing. Both pass this form so the item window can hand an item code back.
    ''' F8 deletes the row in any column.
    ''' </summary>
    Private Sub grdFG_KeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdFG.KeyDown
        If grdFG.ActiveCell.Col = fICo Then
            If e.KeyCode = Keys.F3 Then
                Dim fm As New frmItem
                fm.MdiParent = frmMain
                fm.LoadWindow(False, 0, True, Me)
                fm.Show()
                fm.Activate()
            End If

            If e.KeyCode = Keys.F4 Then
                Dim ID As Integer = Val(grdFG.Cell(grdFG.ActiveCell.Row, IId).Text)
                If ID = 0 Then Exit Sub
                Dim fm As New frmItem
                fm.MdiParent = frmMain
                fm.LoadWindow(True, ID, True, Me)
                fm.Show()
                fm.Activate()
            End If
        End If
        If e.KeyCode = Keys.F8 Then
            ' Row 0 is the header and Rows - 1 is the blank entry row, so neither can be deleted.
            If grdFG.ActiveCell.Row > 0 And grdFG.ActiveCell.Row < grdFG.Rows - 1 Then
                grdFG.Row(grdFG.ActiveCell.Row).Delete()
                SummationS()
            End If


        End If



        'Delete Row
    End Sub
    ''' <summary>
    ''' In search mode, typing a letter or digit in the item-code cell opens the shared item-search
    ''' window seeded with that character, passing this form and the "Production" context so a
    ''' result can come back here. Errors are swallowed.
    ''' </summary>
    Private Sub grdFG_KeyPress(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grdFG.KeyPress
        Try
            If AdvancedSearch Then
                If grdFG.ActiveCell.Col = fICo Then
                    If Char.IsLetterOrDigit(e.KeyChar) Then
                        frmItemSearch.MdiParent = Me.MdiParent
                        frmItemSearch.Search(e.KeyChar, Me, "Production")
                        frmItemSearch.Show()
                        frmItemSearch.Activate()

                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub grdRM_KeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdRM.KeyDown

        If e.KeyCode = Keys.F8 Then
            ' Uses the same guard as grdFG: the header and the blank entry row are never deleted.
            If grdRM.ActiveCell.Row > 0 And grdRM.ActiveCell.Row < grdRM.Rows - 1 Then
                grdRM.Row(grdRM.ActiveCell.Row).Delete()
                SummationP()
            End If
        End If

    End Sub
    Private Sub grdFG_KeyUp(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdFG.KeyUp

        ' Any key in Mul, Qty or S.Rate recalculates the row.
        If grdFG.ActiveCell.Col = fQty Or grdFG.ActiveCell.Col = fSRat Or grdFG.ActiveCell.Col = Mul Then CalculationS(grdFG.ActiveCell.Row)

    End Sub

    Private Sub grdRM_KeyUp(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdRM.KeyUp

        ' Only Qty and P.Rate feed a raw-material amount, so other columns trigger no
        ' recalculation.
        If grdRM.ActiveCell.Col = Qty Or grdRM.ActiveCell.Col = PRat Then CalculationP(grdRM.ActiveCell.Row)

    End Sub

#End Region

    ''' <summary>
    ''' Rows are deleted from the bottom up so that each deletion leaves the lower indexes valid.
    ''' Setting Rows to 2 leaves the header plus one blank entry row. EditMode and RefId are not
    ''' touched, so callers set them.
    ''' </summary>
    Sub NewEntry()
        RowCount = grdFG.Rows
        For i As Integer = RowCount - 1 To 1 Step -1
            grdFG.Row(i).Delete()
        Next
        grdFG.Rows = 2

        RowCount = grdRM.Rows
        For i As Integer = RowCount - 1 To 1 Step -1
            grdRM.Row(i).Delete()
        Next
        grdRM.Rows = 2

        lblQtyIn.Text = "0.00"
        lblQtyOut.Text = "0.00"
        lblTotal.Text = "0.00"
        txtNarration.Text = ""
        ' The number shown here is only a preview. Save fetches GetMaxID again for a new voucher
        ' and writes that value back to the box.
        txtVchNo.Text = obj.GetMaxID("AN", "tblProduction")
        dtpDate.Focus()
        dtpDate.Value = LoginDate

    End Sub

#Region "Key Down for Focus Setting"

    Private Sub txtVchNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtVchNo.KeyDown
        SetFocus(e)
    End Sub

    ''' <summary>
    ''' Checks permission, validates both grids, settles batch codes in barcode mode, then writes
    ''' the header, raw materials, finished goods, stock movements and batches inside the shared
    ''' transaction Trans on cn. A write that reports zero affected rows sets MdFlg and turns the
    ''' commit into a rollback.
    ''' </summary>
    Private Sub Save(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click

        If EditMode Then
            ' An edit needs the EDIT right and a new voucher needs the CREATE right. Without the
            ' right, nothing is checked or written.
            If Not CheckPermission("Production", modPrevent.EDIT) Then Exit Sub
        Else
            If Not CheckPermission("Production", modPrevent.CREATE) Then Exit Sub
        End If

        Dim ZQty As Boolean = False 'Flag for Zero Qty
        Dim IdFlg As Boolean = False 'Flag for ID 
        Dim BatchFlg As Boolean = False
        Dim ExpFlg As Boolean = False

        ' Fewer than 3 rows means only the header and the blank row, so each grid needs at least
        ' one data line.
        If grdFG.Rows < 3 Then
            MsgBox("Please Enter Items to Save", vbInformation)
            Exit Sub
        End If
        If grdRM.Rows < 3 Then
            MsgBox("Please Enter Items to Save", vbInformation)
            Exit Sub
        End If

        ' Every row of both grids is scanned before any message, and the flags only record whether
        ' at least one row failed each rule.
        For i As Integer = 1 To grdRM.Rows - 2
            If Val(grdRM.Cell(i, Qty).Text) = 0 Then ZQty = True
            If Val(grdRM.Cell(i, IId).Text) = 0 Then IdFlg = True
            If BarCode Then
                If grdRM.Cell(i, BCo).Text = "" Then BatchFlg = True
                If grdRM.Cell(i, Exp).Text = "True" And Trim(grdRM.Cell(i, EXD).Text) = "" Then ExpFlg = True
            End If
        Next

        For i As Integer = 1 To grdFG.Rows - 2
            If Val(grdFG.Cell(i, fQty).Text) = 0 Then ZQty = True
            If Val(grdFG.Cell(i, IId).Text) = 0 Then IdFlg = True
            If BarCode Then
                If grdFG.Cell(i, fBCo).Text = "" Then BatchFlg = True
                If grdFG.Cell(i, fExp).Text = "True" And Trim(grdFG.Cell(i, fEXD).Text) = "" Then ExpFlg = True
            End If
        Next

        ' Errors are reported one at a time in this order: batch code, expiry date, zero quantity,
        ' then missing item id.
        If BatchFlg Then
            MsgBox("You should enter Batch Code") : Exit Sub
        End If
        ' The Expiry column is shown only when GExpiry is on.
        If ExpFlg And GExpiry Then
            MsgBox("You should enter Expiry Date") : Exit Sub
        End If

        If ZQty Then
            MsgBox("Qty should be greater than zero")
            Exit Sub
        End If

        If IdFlg Then
            MsgBox("Select Items Propertly")
            Exit Sub
        End If

        ' Stock is checked only for new vouchers and only when GBlockNegativeStock is on. A row
        ' with SOH 5 and Qty 8 gives 5 - 8 = -3 and stops with "Stock is not enough" and its
        ' serial number.
        If GBlockNegativeStock And EditMode = False Then
            For i As Integer = 1 To grdRM.Rows - 2
                If Val(grdRM.Cell(i, RSoh).Text) < 0 Then
                    MsgBox("Negative Stock is not allowed;Item Name ='" & grdRM.Cell(i, INa).Text & "' Serial No:" & (i).ToString())
                    Exit Sub
                Else
                    If Val(grdRM.Cell(i, RSoh).Text) - Val(grdRM.Cell(i, Qty).Text) < 0 Then
                        MsgBox("Stock is not enough;Item Name ='" & grdRM.Cell(i, INa).Text & "' Serial No:" & (i).ToString())
                        Exit Sub
                    End If
                End If

            Next
        End If

        ' Generated batch codes are renumbered at save time. Normal rows whose code already exists
        ' in tblBatch keep it and are unmarked. Each remaining Normal row gets the prefix plus
        ' NewBC + 1000, then + 1001, and so on in grid order. With NewBC 41, the first two new
        ' rows become prefix & "1041" and prefix & "1042".
        If BarCode Then
            Dim BatchOffset As Integer = 999
            Dim NewBC As Integer = obj.GetBatchID("AN", "tblBatch", "Normal")

            For k As Integer = 1 To grdFG.Rows - 2
                If grdFG.Cell(k, BCT).Text = "Normal" Then
                    Dim bExist As Boolean = obj.isExist("SELECT [ItemID] FROM [tblBatch] WHERE [BatchCode]='" & SqlText(grdFG.Cell(k, fBCo).Text) & "'")
                    If bExist Then
                        grdFG.Cell(k, NBc).Text = "False"
                    Else
                        BatchOffset = BatchOffset + 1
                        grdFG.Cell(k, fBCo).Text = GPrefixBatch & (NewBC + BatchOffset).ToString()
                    End If
                End If
            Next

            For k As Integer = 1 To grdFG.Rows - 2
                ' A batch code already used by a different ItemID stops the save. The message
                ' shows the serial number with two digits, such as 03.
                If obj.isBatchDuplicate("SELECT [BatchId] FROM [tblBatch] WHERE [BatchCode]='" & SqlText(grdFG.Cell(k, fBCo).Text) & "' AND [ItemID]<>" & Val(grdFG.Cell(k, IId).Text)) Then
                    MsgBox("This Batch ( " & grdFG.Cell(k, fBCo).Text & " ) assigned for another Item ( SlNo:" & k.ToString("00") & " )")
                    Exit Sub
                End If
            Next


        End If

        Dim MdFlg As Boolean
        Try
            Me.Cursor = Cursors.WaitCursor
            Trans = cn.BeginTransaction

            Dim sqry As String
            'Master Table Update
            Dim VchID As Integer
            ' The edit path keeps the voucher id and rewrites every header column from the form.
            ' The salesman id cast requires a selected list entry.
            If EditMode Then
                VchID = RefId
                'Update

                sqry = "UPDATE [tblProduction]SET [VchNo] ='" & SqlText(txtVchNo.Text) & "',[VchDate] = '" & dtpDate.Value.Date & "',[QtyIN]=" & Val(lblQtyIn.Text) & ",[QtyOut]=" & Val(lblQtyOut.Text) & ",[Amount] = " & Val(lblTotal.Text) & ",[Narration] = '" & SqlText(txtNarration.Text) & "',[SalesMan] ='" & SqlText(cboSalesMan.Text) & "',[SalesManId] =" & CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & " WHERE [VchId] = " & RefId
            Else
                ' A new voucher takes the next VchId and the next AN from GetMaxID. The AN value
                ' also becomes the displayed and stored voucher number.
                VchID = obj.GetMaxID("VchId", "tblProduction")
                Dim NewVchNo As Integer = obj.GetMaxID("AN", "tblProduction")
                txtVchNo.Text = NewVchNo.ToString()

                sqry = "INSERT INTO [tblProduction] ([VchId],[VchNo],[AN],[VchDate],[QtyIN],[QtyOut],[Amount],[Narration],[SalesManId],[SalesMan],[UserId],[Date]) VALUES  (" & VchID & ",'" & SqlText(txtVchNo.Text) & "'," & NewVchNo & ",'" & dtpDate.Value.Date & "'," & Val(lblQtyIn.Text) & "," & Val(lblQtyOut.Text) & "," & Val(lblTotal.Text) & ",'" & SqlText(txtNarration.Text) & "'," & CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & SqlText(cboSalesMan.Text) & "'," & UserID & ",'" & Date.Now & "')"
            End If

            ' ExecuteQuery returning 0 is read as failure.
            If obj.ExecuteQuery(sqry) = 0 Then MdFlg = True

            ' Edits replace child rows rather than updating them. Because a DELETE that removes
            ' nothing also returns 0, an edited voucher with no stored rows in a table rolls back.
            If EditMode = True Then
                sqry = "DELETE FROM [tblPurchaseItem] WHERE [VchId]=" & VchID
                If obj.ExecuteQuery(sqry) = 0 Then MdFlg = True
            End If

            'PurchaseItem Table Update
            For i As Integer = 1 To grdRM.Rows - 2
                ' tblPurchaseItem holds the raw-material lines, which LoadData reads back into
                ' grdRM. SlNo is the grid row index, 1 to n.
                sqry = "INSERT INTO [tblPurchaseItem]  ([VchId],[SlNo],[BatchId],[BatchType],[BatchCode],[ItemId],[ItemCode],[ItemName],[Qty],[PRate],[CRate],[SRate],[MRP],[Amount],[ExpDate],[blnExp]) VALUES(" & VchID & "," & i & "," & Val(grdRM.Cell(i, BId).Text) & ",'" & SqlText(grdRM.Cell(i, BCT).Text) & "','" & SqlText(grdRM.Cell(i, BCo).Text) & "'," & Val(grdRM.Cell(i, IId).Text) & ",'" & SqlText(grdRM.Cell(i, ICo).Text) & "','" & SqlText(grdRM.Cell(i, INa).Text) & "'," & Val(grdRM.Cell(i, Qty).Text) & "," & Val(grdRM.Cell(i, PRat).Text) & "," & Val(grdRM.Cell(i, CRat).Text) & "," & Val(grdRM.Cell(i, SRat).Text) & "," & Val(grdRM.Cell(i, MRP).Text) & "," & Val(grdRM.Cell(i, Amt).Text) & ",'" & SqlText(grdRM.Cell(i, EXD).Text) & "','" & SqlText(grdRM.Cell(i, Exp).Text) & "')"
                If obj.ExecuteQuery(sqry) = 0 Then MdFlg = True
            Next

            If EditMode Then
                sqry = "DELETE FROM [tblSalesItem] WHERE [VchId]=" & VchID
                If obj.ExecuteQuery(sqry) = 0 Then MdFlg = True
            End If

            'Sales Item Table
            For i As Integer = 1 To grdFG.Rows - 2
                ' tblSalesItem holds the finished-goods lines, which LoadData reads back into
                ' grdFG.
                sqry = "INSERT INTO [tblSalesItem]([VchId],[SlNo],[BatchId],[BatchType],[BatchCode],[ItemId],[ItemCode],[ItemName],[Qty],[PRate],[CRate],[SRate],[MRP],[Amount],[ExpDate],[blnExp]) VALUES(" & VchID & "," & i & "," & Val(grdFG.Cell(i, BId).Text) & ",'" & SqlText(grdFG.Cell(i, BCT).Text) & "','" & SqlText(grdFG.Cell(i, fBCo).Text) & "'," & Val(grdFG.Cell(i, IId).Text) & ",'" & SqlText(grdFG.Cell(i, fICo).Text) & "','" & SqlText(grdFG.Cell(i, fINa).Text) & "'," & Val(grdFG.Cell(i, fQty).Text) & "," & Val(grdFG.Cell(i, fPRat).Text) & "," & Val(grdFG.Cell(i, fCRat).Text) & "," & Val(grdFG.Cell(i, fSRat).Text) & "," & Val(grdFG.Cell(i, fMRP).Text) & "," & Val(grdFG.Cell(i, fAmt).Text) & ",'" & SqlText(grdFG.Cell(i, fEXD).Text) & "','" & SqlText(grdFG.Cell(i, fExp).Text) & "')"
                If obj.ExecuteQuery(sqry) = 0 Then MdFlg = True
            Next


            'Stock History Table Insert
            If EditMode Then
                ' Clears this voucher's earlier stock movements before fresh ones are written.
                sqry = "DELETE FROM [tblStockHistory] WHERE [VchType]='" & VchType & "' AND [RefId]=" & RefId
                If obj.ExecuteQuery(sqry) = 0 Then MdFlg = True
            End If

            For i As Integer = 1 To grdRM.Rows - 2
                ' The id is fetched again for each row after the previous insert, so the rows of
                ' one save get successive ids.
                Dim HisID As Integer = obj.GetMaxID("[StockHisId]", "[tblStockHistory]")
                ' Raw materials are booked as QtyOut under VchType 'Production'. PValue is P.Rate
                ' × Qty, so 4 at 2.5 records 10.
                sqry = "INSERT INTO [tblStockHistory]([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[BatchId],[BatchType],[BatchCode],[QtyOut],[PRate],[CRate],[SRate],[MRP],[ExpDate],[PValue])" & _
                       "VALUES (" & HisID & ",'Production','" & dtpDate.Value.Date & "'," & VchID & "," & Val(grdRM.Cell(i, IId).Text) & "," & Val(grdRM.Cell(i, BId).Text) & ",'" & SqlText(grdRM.Cell(i, BCT).Text) & "','" & SqlText(grdRM.Cell(i, BCo).Text) & "'," & Val(grdRM.Cell(i, Qty).Text) & "," & Val(grdRM.Cell(i, PRat).Text) & "," & Val(grdRM.Cell(i, CRat).Text) & "," & Val(grdRM.Cell(i, SRat).Text) & "," & Val(grdRM.Cell(i, MRP).Text) & ",'" & SqlText(grdRM.Cell(i, EXD).Text) & "'," & Val(grdRM.Cell(i, PRat).Text) * Val(grdRM.Cell(i, Qty).Text) & ")"
                If obj.ExecuteQuery(sqry) = 0 Then MdFlg = True
            Next

            For i As Integer = 1 To grdFG.Rows - 2
                Dim HisID As Integer = obj.GetMaxID("[StockHisId]", "[tblStockHistory]")
                ' Finished goods are booked as QtyIN. Their PValue is also valued at the purchase
                ' rate, not the sale rate.
                sqry = "INSERT INTO [tblStockHistory] ([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[BatchId],[BatchType],[BatchCode],[QtyIN],[PRate],[CRate],[SRate],[MRP],[ExpDate],[PValue])" & _
                      "VALUES (" & HisID & ",'Production','" & dtpDate.Value.Date & "'," & VchID & "," & Val(grdFG.Cell(i, IId).Text) & "," & Val(grdFG.Cell(i, BId).Text) & ",'" & SqlText(grdFG.Cell(i, BCT).Text) & "','" & SqlText(grdFG.Cell(i, fBCo).Text) & "'," & Val(grdFG.Cell(i, fQty).Text) & "," & Val(grdFG.Cell(i, fPRat).Text) & "," & Val(grdFG.Cell(i, fCRat).Text) & "," & Val(grdFG.Cell(i, fSRat).Text) & "," & Val(grdFG.Cell(i, fMRP).Text) & ",'" & SqlText(grdFG.Cell(i, fEXD).Text) & "'," & Val(grdFG.Cell(i, fPRat).Text) * Val(grdFG.Cell(i, fQty).Text) & ")"
                If obj.ExecuteQuery(sqry) = 0 Then MdFlg = True
            Next

            ' Each finished-goods batch code is upserted: an existing code gets the row's current
            ' rates, and a new code is inserted as an active batch with the next BatchId and a
            ' number from GetBatchID.
            If BarCode Then
                For i As Integer = 1 To grdFG.Rows - 2
                    Dim bExist As Boolean = obj.isExist("SELECT [ItemID] FROM [tblBatch] WHERE [BatchCode]='" & SqlText(grdFG.Cell(i, fBCo).Text) & "'")
                    If bExist Then
                        'Update the Batch
                        sqry = "UPDATE [tblBatch] SET [PRate] = " & Val(grdFG.Cell(i, fPRat).Text) & ",[CRate] = " & Val(grdFG.Cell(i, fCRat).Text) & ",[SRate] = " & Val(grdFG.Cell(i, fSRat).Text) & ",[MRP] = " & Val(grdFG.Cell(i, fMRP).Text) & "  WHERE [BatchCode] ='" & SqlText(grdFG.Cell(i, fBCo).Text) & "'"
                    Else
                        Dim BatchId As Integer = obj.GetMaxID("BatchId", "tblBatch")
                        Dim BatchNo As Integer = obj.GetBatchID("AN", "tblBatch", "Normal")
                        sqry = "INSERT INTO [tblBatch] ([BatchId],[BatchType],[AN],[BatchCode],[ItemID],[PRate],[CRate],[SRate],[MRP],[Active],[ItemCode],[ItemName],[Rack],[iActive]) VALUES (" & BatchId & ",'" & SqlText(grdFG.Cell(i, BCT).Text) & "'," & BatchNo & ",'" & SqlText(grdFG.Cell(i, fBCo).Text) & "'," & Val(grdFG.Cell(i, IId).Text) & "," & Val(grdFG.Cell(i, fPRat).Text) & "," & Val(grdFG.Cell(i, fCRat).Text) & "," & Val(grdFG.Cell(i, fSRat).Text) & "," & Val(grdFG.Cell(i, fMRP).Text) & ",'True','" & SqlText(grdFG.Cell(i, fICo).Text) & "','" & SqlText(grdFG.Cell(i, fINa).Text) & "','0','True')"

                    End If

                    obj.ExecuteQuery(sqry)
                Next
            End If

            ' Label printing runs before NewEntry because BarcodePrint reads grdFG. Bind then
            ' rebuilds the navigation list so the saved voucher appears in it.
            If MdFlg = False Then
                Trans.Commit()
                If chkAutoPrint.Checked Then BarcodePrint()
                EditMode = False
                NewEntry()
                Bind()

            Else
                Trans.Rollback()

            End If

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ' A committed or rolled-back transaction has no connection, so Rollback is attempted
            ' only while the transaction is still live.
            If Trans IsNot Nothing AndAlso Trans.Connection IsNot Nothing Then Trans.Rollback()
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Information)


        End Try

    End Sub

#End Region

#Region "ACCESS Function"
    ''' <summary>
    ''' Stores the voucher type, edit flag and voucher id. Call it before the form is shown, because
    ''' Load uses EditMode and RefId to decide whether to load a voucher.
    ''' </summary>
    Public Sub LoadWindow(ByVal _VchType As String, Optional ByVal _EditMode As Boolean = False, Optional ByVal _RefId As Integer = 0)

        VchType = _VchType
        EditMode = _EditMode
        RefId = _RefId
    End Sub
#End Region


    Private Sub SF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboSalesMan.KeyDown, txtNarration.KeyDown
        SetFocus(e)

    End Sub

    ''' <summary>
    ''' Sizes the window from the screen bounds and lays out the other controls relative to it. On a
    ''' 1366 × 768 screen, the first branch gives 1366 - 130 = 1236 wide and 768 - 125 = 643 high.
    ''' Minimized windows are skipped.
    ''' </summary>
    Private Sub frmProduction_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        If My.Computer.Screen.Bounds.Width > 1024 Then
            Me.Size = New Size(My.Computer.Screen.Bounds.Width - 30 - 100, My.Computer.Screen.Bounds.Height - 125)
        Else
            Me.Size = New Size(My.Computer.Screen.Bounds.Width - 10, My.Computer.Screen.Bounds.Height - 120)

        End If
        Me.gbPurchase.Size = New Drawing.Size(Me.Size.Width - 25, Me.gbPurchase.Size.Height)
        Me.gbSales.Width = Me.Size.Width - 25
        Me.gbSales.Height = Me.Size.Height - gbSales.Top - 135
        Me.grdRM.Size = New Drawing.Size(Me.Size.Width - 40, Me.grdRM.Size.Height)

        Me.grdFG.Width = Me.Size.Width - 40
        Me.grdFG.Height = Me.gbSales.Height - 25
        Me.txtNarration.Width = Me.Width - 40
        Me.lblNarration.Left = Me.Width / 2 - Me.lblNarration.Width / 2
        ' The narration box sits at the bottom of the form, and the salesman, total, print and
        ' quantity controls are placed at fixed offsets above it.
        Me.txtNarration.Top = Me.Height - Me.txtNarration.Height - 46

        Me.lblNarration.Top = Me.txtNarration.Top - Me.lblNarration.Height - 2
        Me.cboSalesMan.Top = Me.txtNarration.Top - 32
        Me.lblSalesMan.Top = Me.txtNarration.Top - 48
        Me.lblTotal.Top = Me.txtNarration.Top - 56
        Me.lblTotal1.Top = Me.txtNarration.Top - 60
        Me.gbPrint.Top = txtNarration.Top - 63
        Me.chkAutoPrint.Top = Me.txtNarration.Top - 65
        Me.lblQtyIn.Top = Me.txtNarration.Top - 44
        Me.lblQtyOut.Top = Me.txtNarration.Top - 44
        Me.lblQtyIn1.Top = Me.txtNarration.Top - 51
        Me.lblQtyOut1.Top = Me.txtNarration.Top - 51

        Me.lblTotal.Left = Me.Width / 2 - Me.lblTotal.Width / 2
        Me.lblTotal1.Left = Me.Width / 2 - Me.lblTotal1.Width / 2

        ' Qty In and Qty Out are right-aligned side by side against the grid's right edge, with
        ' their captions centred above each value.
        Me.lblQtyIn.Left = Me.Size.Width - 40 - Me.lblQtyIn.Width - Me.lblQtyOut.Width - 2
        Me.lblQtyOut.Left = Me.Size.Width - 40 - Me.lblQtyOut.Width
        Me.lblQtyIn1.Left = Me.Size.Width - 40 - Me.lblQtyOut.Width - 2 - Me.lblQtyIn.Width / 2 - Me.lblQtyIn1.Width / 2
        Me.lblQtyOut1.Left = Me.Size.Width - 40 - Me.lblQtyOut.Width / 2 - Me.lblQtyOut1.Width / 2

        If My.Computer.Screen.Bounds.Width > 1024 Then
            ' The window is centred on the main form, shifted left by a fixed amount that depends
            ' on screen width.
            Me.Left = frmMain.Size.Width / 2 - Me.Size.Width / 2 - 60
        Else
            Me.Left = frmMain.Size.Width / 2 - Me.Size.Width / 2 - 10
        End If

        Me.Top = frmMain.Size.Height / 2 - Me.Size.Height / 2 - 45

    End Sub


#Region "Toolbar Button"
    Private Sub NewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripButton.Click
        EditMode = False
        NewEntry()

    End Sub

    ''' <summary>
    ''' Replaces a setting for this machine by deleting any matching key and then inserting the new
    ''' value. Errors are shown but not rethrown.
    ''' </summary>
    Sub SetSettings(ByVal KeyName As String, ByVal KeyValue As String)

        Try
            obj.ExecuteQuery("DELETE FROM [tblSettings] WHERE [KeyName]='" & SqlText(KeyName) & "' AND [SystemName]='" & My.Computer.Name & "'")
            obj.ExecuteQuery("INSERT INTO [tblSettings]([KeyName],[ValueName],[SystemName]) VALUES('" & SqlText(KeyName) & "','" & SqlText(KeyValue) & "','" & GetSystemName() & "')")

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Persists printer, auto-print, salesman and Calculation under the ProductionWindow section.
    ''' Errors are ignored so they never block closing.
    ''' </summary>
    Public Sub SaveWindow()
        Try
            SetRegValue("ProductionWindow", "Printer", cboPrinter.Text)
            SetRegValue("ProductionWindow", "AutoPrint", chkAutoPrint.Checked)
            SetRegValue("ProductionWindow", "SalesMan", cboSalesMan.Text)
            SetRegValue("ProductionWindow", "Calculation", chkCalculation.Checked)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' An empty stored value leaves the control's current state. All four reads share one Try, so a
    ''' stored AutoPrint value that cannot convert to Boolean also skips restoring the salesman and
    ''' Calculation.
    ''' </summary>
    Public Sub GetWindow()
        Dim str As String = ""

        Try
            str = GetRegValue("ProductionWindow", "Printer")
            If str <> "" Then
                cboPrinter.Text = str
            End If

            str = GetRegValue("ProductionWindow", "AutoPrint")

            If str <> "" Then chkAutoPrint.Checked = CType(str, Boolean)

            str = GetRegValue("ProductionWindow", "SalesMan")
            If str <> "" Then
                cboSalesMan.Text = str
            End If

            str = GetRegValue("ProductionWindow", "Calculation")

            ' Changing Checked raises chkCalculation_CheckedChanged, which shows or hides Mul and
            ' T.Qty to match.
            If str <> "" Then chkCalculation.Checked = CType(str, Boolean)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Raw-material counterpart of ThirdParty: it resolves the code, registers it in the item combo
    ''' in combo mode, and fills the active raw-material row. Unlike grdRM_ComboClick, it sets no
    ''' SOH, and no amount is calculated.
    ''' </summary>
    Sub ThirdPartyP(ByVal DisplayMember As String, Optional ByVal TpEditMode As Boolean = False)
        Try
            Dim NewID As Integer = obj.GetID("SELECT [ItemID] FROM [tblItemMaster] WHERE [ItemCode]='" & SqlText(DisplayMember) & "'")
            If AdvancedSearch = False Then
                grdRM.ComboBox(ICo).Items.Add(New ValueDescriptionPair(NewID, DisplayMember))
            End If
            grdRM.Cell(grdRM.ActiveCell.Row, ICo).Text = DisplayMember

            Dim sqry As String = "SELECT [ItemName],[MRP],[SRate],[SIncl],[PRate],[CRate] FROM [tblItemMaster] WHERE [ItemID]=" & NewID
            Dim dt As DataTable = obj.GetDataTable(sqry, False)
            Dim dr As DataRow 'Row of Data Table

            For Each dr In dt.Rows
                grdRM.Cell(grdRM.ActiveCell.Row, IId).Text = NewID.ToString()
                grdRM.Cell(grdRM.ActiveCell.Row, INa).Text = dr.Item("ItemName").ToString()
                grdRM.Cell(grdRM.ActiveCell.Row, MRP).Text = dr.Item("MRP").ToString()
                grdRM.Cell(grdRM.ActiveCell.Row, PRat).Text = dr.Item("PRate").ToString()
                grdRM.Cell(grdRM.ActiveCell.Row, SRat).Text = dr.Item("SRate").ToString()
                grdRM.Cell(grdRM.ActiveCell.Row, CRat).Text = dr.Item("CRate").ToString()
                If grdRM.ActiveCell.Row = grdRM.Rows - 1 Then grdRM.Rows = grdRM.Rows + 1
                grdRM.Cell(grdRM.ActiveCell.Row, Qty).SetFocus()

            Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Builds a label file by filling the template once per finished-goods row, writes it to
    ''' BarcodePrint.txt in the data folder, and sends it to the chosen printer. If the template is
    ''' missing, an empty file is still created and printed.
    ''' </summary>
    Sub BarcodePrint()
        Dim filename As String = Application.StartupPath & "\Resources\BarcodeTemplate.ini"
        ' A drive letter is no path under Mono; there the folder sits beside the program.
        Dim DataDir As String = If(Path.DirectorySeparatorChar = "\"c, "C:\TSDATA\Data", Application.StartupPath & "\TSDATA\Data")
        If Not Directory.Exists(DataDir) Then
            Directory.CreateDirectory(DataDir)
        End If
        ' StreamWriter with only a path overwrites the file, so each print starts fresh.
        Dim fBarcode As StreamWriter = New StreamWriter(DataDir & "\BarcodePrint.txt")
        If File.Exists(filename) Then
            Dim lines() As String = File.ReadAllLines(filename)

            Dim CalSplit As Integer = 0
            Dim SplitFlg As Boolean = False

            ' The whole template is repeated for every finished-goods row, and the split count is
            ' reset for each row.
            For k As Integer = 1 To grdFG.Rows - 2
                CalSplit = 0 : SplitFlg = False
                For Each line As String In lines
                    Dim outString As String = ""
                    Dim BeginWord As Boolean = False
                    Dim EndWord As Boolean = False
                    Dim ch() As Char = line.ToCharArray()
                    Dim p As String = ""
                    Dim rbegin As Integer = 0
                    Dim rend As Integer = 0
                    Dim n As Integer = 0

                    ' Each character is classed as tag text or plain text. n is the column in the
                    ' template line, so rbegin is where the tag's opening bracket stood.
                    For Each c As Char In ch
                        If CStr(c) = "<" Then
                            BeginWord = True
                            EndWord = False
                            rbegin = n
                        End If
                        If CStr(c) = ">" Then
                            BeginWord = False
                            EndWord = True
                            rend = n
                        End If
                        ' Tag characters, including the opening bracket, go into outString. The
                        ' closing bracket sends control to the ElseIf branch, so it is never
                        ' added.
                        If BeginWord = True And EndWord = False Then
                            outString += CStr(c)

                        ElseIf BeginWord = False And EndWord = True Then

                            ' Each Split tag raises the divisor used by a later N tag in the same
                            ' row and prints nothing itself.
                            If outString = "<Split" Then CalSplit = CalSplit + 1 : SplitFlg = True
                            ' p is padded or cut to rbegin + 1 characters, and the value is
                            ' inserted at rbegin, leaving one space after it. Template A<PRICE>B
                            ' with S.Rate 12.50 yields "A12.50 B".
                            If outString = "<ItemName" Then
                                p = p.PadRight(rbegin + 1, " ")
                                p = p.Substring(0, rbegin + 1)
                                p = p.Insert(rbegin, grdFG.Cell(k, fINa).Text)

                            End If

                            ' The batch code is cut to exactly rbegin characters and inserted
                            ' without padding, so nothing separates it from the text that follows.
                            If outString = "<BCODE" Then
                                p = p.Substring(0, rbegin)
                                p = p.Insert(rbegin, grdFG.Cell(k, fBCo).Text)

                            End If

                            If outString = "<PRICE" Then
                                p = p.PadRight(rbegin + 1, " ")
                                p = p.Substring(0, rbegin + 1)
                                p = p.Insert(rbegin, grdFG.Cell(k, fSRat).Text)

                            End If

                            If outString = "<MRP" Then
                                p = p.PadRight(rbegin + 1, " ")
                                p = p.Substring(0, rbegin + 1)
                                p = p.Insert(rbegin, grdFG.Cell(k, fMRP).Text)

                            End If

                            If outString = "<Exp" Then
                                p = p.PadRight(rbegin + 1, " ")
                                p = p.Substring(0, rbegin + 1)
                                p = p.Insert(rbegin, grdFG.Cell(k, fEXD).Text)

                            End If

                            ' Prints the quantity. After any Split tag it is divided by the split
                            ' count, with odd quantities first raised by one: 7 with two splits
                            ' prints (7 + 1) / 2 = 4, and 6 prints 3. TmpQty is an Integer, so a
                            ' fractional result is rounded, for example 8 / 3 prints 3.
                            If outString = "<N" Then
                                p = p.PadRight(rbegin + 1, " ")
                                p = p.Substring(0, rbegin + 1)
                                Dim sText As String = grdFG.Cell(k, fQty).Text
                                If SplitFlg = True Then
                                    Dim TmpQty As Integer = 0
                                    If Val(grdFG.Cell(k, fQty).Text) Mod 2 = 0 Then
                                        TmpQty = Val(grdFG.Cell(k, fQty).Text) / CalSplit
                                    Else
                                        TmpQty = (Val(grdFG.Cell(k, fQty).Text) + 1) / CalSplit
                                    End If

                                    sText = TmpQty
                                End If

                                p = p.Insert(rbegin, sText)

                            End If
                            ' Clearing the tag state makes the next character plain text again
                            ' unless another tag opens.
                            outString = ""
                            EndWord = False
                        Else
                            p += CStr(c)
                        End If
                        n = n + 1
                    Next

                    ' One output line is written per template line per finished-goods row.
                    fBarcode.WriteLine(p.ToString())
                Next
            Next
        End If

        ' The writer is closed before printing so the whole file is on disk when BillPrint reads
        ' it.
        fBarcode.Close()
        fBarcode.Dispose()
        Dim lineprinter As New clsLinePrinter
        lineprinter.BillPrint(cboPrinter.Text, DataDir & "\BarcodePrint.txt")
    End Sub

    Private Sub grdFG_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdFG.MouseClick
    End Sub

    Private Sub HideMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Hides whichever column holds the active cell.
        grdFG.Column(grdFG.ActiveCell.Col).Visible = False
    End Sub

    Private Sub grdFG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdFG.MouseDoubleClick
        ' Rows without an item id are ignored.
        If grdFG.ActiveCell.Col = fINa Then
            Dim ID As Integer = Val(grdFG.Cell(grdFG.ActiveCell.Row, IId).Text)
            If ID = 0 Then Exit Sub
            ' Uses the default frmItem instance, so repeated double-clicks reuse one item window,
            ' unlike F4, which creates a new one each time.
            frmItem.LoadWindow(True, ID, True, Me)
            frmItem.MdiParent = frmMain
            frmItem.Show()
            frmItem.Activate()


        End If
    End Sub

    Private Sub grdRM_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdRM.MouseDoubleClick

    End Sub

    Private Sub ResetMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetMenuItem.Click
        Try
            ' Restores the item-code and item-name widths to the values SetWindow applies, and
            ' stores them in the application settings.
            SaveSetting("BRARIMEX", "Production", "ICo", 200)
            Me.grdFG.Column(fICo).Width = 200
            SaveSetting("BRARIMEX", "Production", "INa", 150)
            Me.grdFG.Column(fINa).Width = 150
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The guards skip empty cells, rows being loaded from a saved voucher, and the header row.
    ''' Only the batch-code column triggers a lookup.
    ''' </summary>
    Private Sub grdRM_CellChange(ByVal Sender As Object, ByVal e As Grid.CellChangeEventArgs) Handles grdRM.CellChange

        If Trim(grdRM.Cell(e.Row, e.Col).Text) = "" Then Exit Sub
        If flgLoad Then Exit Sub
        If e.Row = 0 Then Exit Sub
        If e.Col = BCo Then
            BatchLoad(grdRM.Cell(e.Row, BCo).Text)
        End If
    End Sub

    ''' <summary>
    ''' Callback from the batch-search window. It writes the chosen code into the active
    ''' raw-material row's batch-code cell.
    ''' </summary>
    Sub BatchSearchLoad(ByVal BatchCode As String)
        grdRM.Cell(grdRM.ActiveCell.Row, BCo).Text = BatchCode

    End Sub

    ''' <summary>
    ''' Looks up a batch joined to its item and fills the active raw-material row with ids, names,
    ''' rates and expiry. Qty defaults to 1 and the row is recalculated. Stock on hand is summed for
    ''' that batch, including free quantities. An unknown code matches nothing and leaves the row
    ''' unchanged.
    ''' </summary>
    Sub BatchLoad(ByVal BatchCode As String)

        Dim ds As DataSet
        Dim sqry As String = "SELECT [tblBatch].[BatchId],[tblItemMaster].[BarCodeType],[tblBatch].[BatchCode],[tblItemMaster].[ItemID],[tblItemMaster].[ItemCode],[tblItemMaster].[ItemName],[tblBatch].[PRate],[tblBatch].[CRate],[tblBatch].[SRate],[tblBatch].[MRP],[tblItemMaster].[SIncl],[tblBatch].[ExpDate],[tblItemMaster].[Expiry] FROM [tblBatch],[tblItemMaster] WHERE [tblBatch].[ItemID]=[tblItemMaster].[ItemID] AND [tblBatch].[BatchCode]='" & SqlText(BatchCode) & "'"
        ds = obj.ExcuteSelectQuery(sqry)

        For Each dRow As DataRow In ds.Tables(0).Rows

            grdRM.Cell(grdRM.ActiveCell.Row, BId).Text = dRow.Item("BatchId").ToString()
            grdRM.Cell(grdRM.ActiveCell.Row, BCT).Text = dRow.Item("BarCodeType").ToString()
            grdRM.Cell(grdRM.ActiveCell.Row, IId).Text = dRow.Item("ItemID").ToString()
            grdRM.Cell(grdRM.ActiveCell.Row, ICo).Text = dRow.Item("ItemCode").ToString()
            grdRM.Cell(grdRM.ActiveCell.Row, INa).Text = dRow.Item("ItemName").ToString()
            grdRM.Cell(grdRM.ActiveCell.Row, MRP).Text = dRow.Item("MRP").ToString()
            grdRM.Cell(grdRM.ActiveCell.Row, PRat).Text = dRow.Item("PRate").ToString()
            grdRM.Cell(grdRM.ActiveCell.Row, SRat).Text = dRow.Item("SRate").ToString()
            grdRM.Cell(grdRM.ActiveCell.Row, CRat).Text = dRow.Item("CRate").ToString()
            grdRM.Cell(grdRM.ActiveCell.Row, EXD).Text = dRow.Item("ExpDate").ToString()
            grdRM.Cell(grdRM.ActiveCell.Row, Exp).Text = dRow.Item("Expiry").ToString()
            grdRM.Cell(grdRM.ActiveCell.Row, Qty).Text = 1
            CalculationP(grdRM.ActiveCell.Row)
            grdRM.Cell(grdRM.ActiveCell.Row, RSoh).Text = obj.QOH("SELECT SUM([QtyIN]- [QtyOut]+[FreeQtyIn]-[FreeQtyOut]) AS Balance FROM [tblStockHistory] WHERE [BatchCode]='" & SqlText(BatchCode) & "'")
            ' Focus moves to the blank last row, so the next scan starts a new line.
            If grdRM.ActiveCell.Row = grdRM.Rows - 1 Then grdRM.Rows = grdRM.Rows + 1
            grdRM.Cell(grdRM.Rows - 1, SNo).SetFocus()

        Next
    End Sub


    ''' <summary>
    ''' Moves one voucher forward and loads it. Stepping onto the final slot clears the form for a
    ''' new voucher. With four rows in dt, going from index 2 to 3 loads the next-id slot, then
    ''' NewEntry and EditMode False take over.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click

        If RowIndex < dt.Rows.Count - 1 Then
            RowIndex = RowIndex + 1
            txt.Text = dt.Rows(RowIndex)(1).ToString()
            txt.Tag = dt.Rows(RowIndex)(0).ToString()

            RefId = Val(txt.Tag)
            LoadData(txt.Tag)
        End If

        If RowIndex = dt.Rows.Count - 1 Then
            EditMode = False
            NewEntry()
        Else
            EditMode = True
        End If

    End Sub

    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        ' The edit flag set here is overwritten after the move. Only the final assignment, based
        ' on the new index, counts.
        If RowIndex = dt.Rows.Count - 1 Then
            EditMode = False
        Else
            EditMode = True
        End If
        ' At index 0 nothing moves, and the earliest voucher stays shown.
        If RowIndex > 0 Then
            RowIndex = RowIndex - 1
            txt.Text = dt.Rows(RowIndex)(1).ToString()
            txt.Tag = dt.Rows(RowIndex)(0).ToString()

            RefId = Val(txt.Tag)
            LoadData(txt.Tag)
        End If


        If RowIndex = dt.Rows.Count - 1 Then
            EditMode = False
        Else
            EditMode = True
        End If
    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click

        ' Reprints labels for the finished-goods rows currently in the grid, saved or not.
        BarcodePrint()

    End Sub

    Private Sub dtpDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtpDate.KeyDown
        ' Enter or Tab in the date jumps to the raw-material blank row: to the batch code in
        ' barcode mode, otherwise to the item code.
        If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Tab Then
            If BarCode Then
                grdRM.Cell(grdRM.Rows - 1, BCo).SetFocus()
            Else
                grdRM.Cell(grdRM.Rows - 1, ICo).SetFocus()
            End If
        End If
    End Sub

    Private Sub grdRM_KeyPress(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grdRM.KeyPress
        If BarCode Then
            If grdRM.ActiveCell.Col = BCo Then
                ' A space typed in the batch-code cell opens the shared batch-search window,
                ' passing this form so the chosen batch can be handed back through
                ' BatchSearchLoad.
                If e.KeyChar = " " Then
                    frmBatchSearch.MdiParent = Me.MdiParent
                    frmBatchSearch.Search(e.KeyChar, Me, "Production")
                    frmBatchSearch.Show()
                    frmBatchSearch.Activate()
                End If
            End If
        End If
    End Sub

#End Region

    Private Sub cboPrinter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPrinter.SelectedIndexChanged
        ' The printer choice is stored as soon as it changes, not only on close.
        SaveSetting("BRARIMEX", "ProductionWindow", "Printer", cboPrinter.Text)
    End Sub

    Private Sub chkAutoPrint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoPrint.CheckedChanged
        SaveSetting("BRARIMEX", "ProductionWindow", "AutoPrint", chkAutoPrint.Checked)
    End Sub

    Private Sub chkCalculation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCalculation.CheckedChanged
        ' Hiding Mul and T.Qty does not stop CalculationS from filling them, and Qty In still
        ' totals T.Qty.
        grdFG.Column(Mul).Visible = chkCalculation.Checked
        grdFG.Column(TQty).Visible = chkCalculation.Checked
    End Sub
End Class
