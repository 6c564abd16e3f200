' Builds stock-movement reports in a grid and exports them to Excel or PDF. On load the date
' pickers are limited to the financial year, and the DoWork handler calls AccessControl, which
' fills the item combo from dtIM on the UI thread. btnShow_Click, also run by F5, builds SQL over
' tblStockHistory and fills grd. In item mode it groups movements per item; in voucher mode it
' lists one row per voucher for a chosen item. LoadWindow and FillData are public entry points
' that fill the same layout from a caller's query or table: a caption row, the records, a blank
' row, a bold totals row for each Decimal or Double column, then one more blank row. In the
' voucher layout a double-click reads the hidden id column and opens the matching voucher form.
Imports System.ComponentModel
Public Class frmStockHistory
    ''' <summary>
    ''' Database helper for every query in this form, including the report queries and the per-row
    ''' voucher-number lookups, through its ExcuteSelectQuery or GetDataTable.
    ''' </summary>
    Dim obj As New clsdbConnect("")
    ''' <summary>
    ''' Written only by SetWindow, which the single-type voucher branches of btnShow_Click call with
    ''' a report name.
    ''' </summary>
    Dim Report As String = ""
    ''' <summary>
    ''' Class-level voucher type, written by SetWindow and overwritten by grd_MouseDoubleClick with
    ''' the type read from the clicked row. btnShow_Click declares a local of the same name, which
    ''' hides this field inside that method.
    ''' </summary>
    Dim VchType As String
    Private Sub frmStockHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Index 0 gives both combos a defined starting text. btnShow_Click compares cboRate.Text
        ' and cboVoucher.Text against fixed strings, so an empty text would match none of its
        ' branches.
        cboRate.SelectedIndex = 0
        cboVoucher.SelectedIndex = 0
        ' RunWorkerAsync raises DoWork, whose handler calls AccessControl, so the item combo is
        ' filled by that method rather than here.
        bw.RunWorkerAsync()
        ' The batch-code option is shown only when the global BarCode flag is True. The two radio
        ' handlers later toggle only its Enabled state.
        chkBatchCode.Visible = BarCode

        ' The empty Catch swallows any exception while the pickers are set, so the remaining
        ' assignments in the block are skipped and no message appears.
        Try
            ' The default range runs from the financial-year start to the login date. MinDate and
            ' MaxDate then confine both pickers to FyStartDate through FyEndDate.
            dtpFrom.Value = FyStartDate
            dtpTo.Value = LoginDate
            dtpFrom.MinDate = FyStartDate
            dtpFrom.MaxDate = FyEndDate
            dtpTo.MinDate = FyStartDate
            dtpTo.MaxDate = FyEndDate
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmStockHistory_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' A minimised form keeps its size and position; the sizing and centring below run on every
        ' other Resize.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        ' Wide screens leave a 130-pixel horizontal and a 125-pixel vertical margin; narrower ones
        ' leave 10 and 120. On a 1366x768 screen the form becomes 1236x643.
        If My.Computer.Screen.Bounds.Width > 1024 Then
            Me.Size = New Size(My.Computer.Screen.Bounds.Width - 30 - 100, My.Computer.Screen.Bounds.Height - 125)
        Else
            Me.Size = New Size(My.Computer.Screen.Bounds.Width - 10, My.Computer.Screen.Bounds.Height - 120)
        End If
        ' The grid stretches to within 20 pixels of the form's right edge and 40 of its bottom,
        ' measured from the grid's own position. It depends on Me.Size, so it has to follow the
        ' size assignment above.
        grd.Size = New Size(Me.Width - grd.Location.X - 20, grd.Size.Height)
        grd.Height = Me.Height - grd.Top - 40
        If My.Computer.Screen.Bounds.Width > 1024 Then
            ' Centres the form horizontally on frmMain, then shifts it left by 60 or 10 pixels.
            ' The / operator yields Doubles, which VB rounds when assigning to the Integer Left.
            ' With frmMain 1366 wide and the form 1236 wide, Left = 683 - 618 - 60 = 5.
            Me.Left = (frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 60
        Else
            Me.Left = (frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 10
        End If
        ' Vertical centring on frmMain uses the same Double halves, then shifts the form up by 45
        ' pixels.
        Me.Top = (frmMain.Size.Height / 2) - (Me.Size.Height / 2) - 45
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reruns the report by calling btnShow_Click with the key event
    ''' as its EventArgs. Other keys are left alone.
    ''' </summary>
    Private Sub frmStockHistory_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F5 Then btnShow_Click(sender, e)
        ' Under Mono an editable combo box hands its key to the form a second time unless it is handled.
        If e.KeyCode = Keys.Escape Or e.KeyCode = Keys.F5 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Fills grd from a caller's query. Row 0 holds the column captions, rows 1..N the values, then
    ''' come a blank row, the totals row and a final blank row. Any exception, whether from the
    ''' query or the grid, hides pb and lblStatus and is shown in a message box. The grid keeps
    ''' whatever was written before the failure.
    ''' </summary>
    Public Sub LoadWindow(ByVal Query As String, ByVal rptTitle As String, Optional ByVal clmnWidth As String = "", Optional ByVal clmnSum As String = "")
        Try
            ' Only the first table of the returned DataSet is read; any further tables are
            ' ignored.
            Dim ds As DataSet = obj.ExcuteSelectQuery(Query)
            ''''''''''''''''''''''''''''''''#Fill grid start#''''''''''''''''''''''''''''''''''''''''''
            grd.Cols = 2
            ' grd.Cols starts at 2 and grows by one only after each caption is written, so column
            ' iCol+1 already exists when it is used. With C result columns the count ends at C+2:
            ' column 0, data columns 1..C, and one spare column after them.
            For iCol As Integer = 0 To ds.Tables(0).Columns.Count - 1
                grd.Cell(0, iCol + 1).Text = ds.Tables(0).Columns(iCol).Caption
                ' Each caption is measured in a bold copy of the grid font. The graphics object
                ' and font are disposed straight away because a fresh pair is made for every
                ' column.
                Dim grfx As Graphics = Me.CreateGraphics()
                Dim ft As New Font(grd.Font.Name, grd.Font.Size, FontStyle.Bold)
                Dim mySize As SizeF = grfx.MeasureString(ds.Tables(0).Columns(iCol).Caption, ft)
                grfx.Dispose() : ft.Dispose()
                ' Widths only ever grow. A column already wider than its caption plus 10 pixels
                ' keeps its width, including a width left over from an earlier report in this
                ' grid.
                If grd.Column(iCol + 1).Width < mySize.Width + 10 Then
                    grd.Column(iCol + 1).Width = (mySize.Width + 10)
                End If
                ' The checks compare the full .NET type name, so only Decimal and Double columns
                ' get right alignment, the 0.00 format and, further down, a total. Integer columns
                ' are shown as they are and are not totalled.
                If ds.Tables(0).Columns(iCol).DataType.ToString = "System.Decimal" Or ds.Tables(0).Columns(iCol).DataType.ToString = "System.Double" Then
                    grd.Column(iCol + 1).Alignment = (FlexCell.AlignmentEnum.MiddleRight)
                    grd.Column(iCol + 1).FormatString = "0.00"
                End If
                ' DateTime columns get a day-month-year display format on the whole column; all
                ' other types keep the grid's defaults.
                If ds.Tables(0).Columns(iCol).DataType.ToString = "System.DateTime" Then grd.Column(iCol + 1).FormatString = "dd-MMM-yyyy"
                grd.Cols += 1
            Next
            ' Locks every column from 1 up to and including the spare one, so report cells cannot
            ' be edited in place.
            For i As Integer = 1 To grd.Cols - 1
                grd.Column(i).Locked = True
            Next
            ''''''''''''''''''''''''''''''''#Fill grid end#''''''''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''''''#Column width start#''''''''''''''''''''''''''''''''''''
            If clmnWidth <> "" Then
                ' clmnWidth is a comma-separated list of grid column numbers, each of which is set
                ' to width 200. For example, "1,3" widens the first and third data columns. Each
                ' piece is converted to Integer implicitly, so a non-numeric entry throws and the
                ' fill ends at the Catch.
                Dim clmns() As String = clmnWidth.Split(",")
                For i As Integer = 0 To clmns.Length - 1
                    Dim clmn As Integer = clmns(i)
                    grd.Column(clmn).Width = 200
                Next
            End If
            ''''''''''''''''''''''''''''''''#Column width end#''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''''''#Records start#''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''''''#Searching Starting#''''''''''''''''''''''''''''''''
            Dim dtTotalRows As Integer
            ' The record count becomes pb.Maximum. pb.Value then advances by one per record and
            ' reaches that maximum exactly on the last row.
            dtTotalRows = ds.Tables(0).Rows.Count
            pb.Visible = True
            lblStatus.Visible = True
            pb.Maximum = dtTotalRows
            pb.Value = 0
            ' Resets the grid to the caption row plus one row, then adds one row per record. With
            ' 3 records grd.Rows becomes 5: caption row 0, data rows 1..3 and blank row 4.
            grd.Rows = 2

            grd.Rows = grd.Rows + dtTotalRows
            Dim RecordCounter As Integer = 0
            Dim iRow As Integer
            For iRow = 0 To ds.Tables(0).Rows.Count - 1
                For iCol As Integer = 0 To ds.Tables(0).Columns.Count - 1
                    ' DBNull values are skipped, so those cells get no text from this pass.
                    If Not (IsDBNull(ds.Tables(0).Rows(iRow).Item(iCol))) Then
                        grd.Cell(iRow + 1, iCol + 1).Text = ds.Tables(0).Rows(iRow).Item(iCol).ToString
                    End If
                Next
                ' The status text counts records as they are written, for example "Records :
                ' 42/300".
                lblStatus.Text = "Records : " & (iRow + 1).ToString & "/" & dtTotalRows.ToString
                pb.Value = pb.Value + 1
                RecordCounter += 1
                ' Every 100 records Application.DoEvents pumps the message queue so lblStatus and
                ' pb repaint during long fills. This also lets other queued events, such as
                ' clicks, run in the middle of the loop.
                If RecordCounter = 100 Then
                    Application.DoEvents()
                    RecordCounter = 0
                End If
            Next
            pb.Visible = False
            ' When the For loop ends, iRow equals the record count N, so the two increments put
            ' the totals on row N+2 and leave row N+1 blank. With 3 records the totals go on row 5
            ' of a 7-row grid.
            iRow += 1
            iRow += 1
            grd.Rows = grd.Rows + 2

            ' Totals are summed from the DataTable, not the grid text. Each value is added into
            ' the totals cell through Val, DBNull adds 0, and rounding happens only once at the
            ' end. For example, 1.234 and 2.004 sum to 3.238, which is shown as 3.24.
            For col = 0 To ds.Tables(0).Columns.Count - 1
                If ds.Tables(0).Columns(col).DataType.ToString = "System.Decimal" Or ds.Tables(0).Columns(col).DataType.ToString = "System.Double" Then
                    For row = 0 To ds.Tables(0).Rows.Count - 1
                        If IsDBNull(ds.Tables(0).Rows(row).Item(col)) Then
                            grd.Cell(iRow, col + 1).Text = Val(grd.Cell(iRow, col + 1).Text) + 0
                        Else
                            grd.Cell(iRow, col + 1).Text = Val(grd.Cell(iRow, col + 1).Text) + Val(ds.Tables(0).Rows(row).Item(col))
                        End If
                    Next
                    ' The totals cell is made bold and right-aligned, with left and bottom
                    ' borders.
                    grd.Cell(iRow, col + 1).FontBold = True
                    grd.Cell(iRow, col + 1).Text = Format((Math.Round(Val(grd.Cell(iRow, col + 1).Text), 2)), "0.00")
                    grd.Cell(iRow, col + 1).Alignment = (FlexCell.AlignmentEnum.MiddleRight)
                    grd.Cell(iRow, col + 1).Border(FlexCell.EdgeEnum.xlEdgeLeft) = 1
                    grd.Cell(iRow, col + 1).Border(FlexCell.EdgeEnum.xlEdgeBottom) = 1
                End If
            Next
            ''''''''''''''''''''''''''''''''#Total end#''''''''''''''''''''''''''''''''''''
        Catch ex As Exception
            ' On failure both pb and lblStatus are hidden. On success only pb is hidden, so
            ' lblStatus goes on showing the final record count.
            pb.Visible = False
            lblStatus.Visible = False
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Builds and runs the report for the current options. Item mode groups movements per item, or
    ''' per item and batch when chkBatchCode is checked. Voucher mode needs an item and lists one
    ''' row per voucher. Every path ends in the same layout as LoadWindow: caption row, data rows
    ''' 1..N, a blank row, a bold totals row for Decimal and Double columns, and a trailing blank
    ''' row. Any exception is shown in a message box.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Try
            Dim FromDate As DateTime
            Dim ToDate As DateTime
            FromDate = dtpFrom.Value.Date
            ToDate = dtpTo.Value.Date
            ' Moves the end date to 23:59:59 so BETWEEN covers the whole last day; a To date of 31
            ' March becomes 31 March 23:59:59. Both dates are later put into the SQL text in
            ' DateTime's default string form for the current culture.
            ToDate = ToDate.AddHours(23)
            ToDate = ToDate.AddMinutes(59)
            ToDate = ToDate.AddSeconds(59)
            Dim Rate As String = ""
            Dim ItemCode As String
            ' Rate names the stock-history price column that is averaged for the three value
            ' columns. Any text other than the four listed leaves it empty.
            If cboRate.Text = "P.Rate" Then Rate = "PRate"
            If cboRate.Text = "S.Rate" Then Rate = "SRate"
            If cboRate.Text = "C.Rate" Then Rate = "CRate"
            If cboRate.Text = "MRP" Then Rate = "MRP"
            ' The placeholder entry means no item filter. Any other selection appends its Key, the
            ' ItemID stored by AccessControl, as a numeric condition on the item master.
            If cboItemCode.Text = "<Item Code>" Then
                ItemCode = ""
            Else
                ItemCode = " AND [tblItemMaster].[ItemID] = " + DirectCast(cboItemCode.SelectedItem, KeyValuePair(Of String, String)).Key
            End If
            Dim BatchCode As String = ""
            Dim Query As String = ""
            If rdoItem.Checked = True Then
                ' Per-item totals over the date range. Quantities include free quantities, SOH is
                ' in minus out, and each value column multiplies a quantity sum by the average of
                ' the chosen rate. For QtyIN 10, FreeQtyIN 2, QtyOut 5 and an average PRate of 4,
                ' the row shows QtyIN 12, QtyOut 5, SOH 7, StockValue IN 48, StockValue Out 20 and
                ' SOH Value 28.
                Query = "SELECT DISTINCT [tblItemMaster].[ItemName] AS [Item Name],[tblItemMaster].[ItemCode] AS [Item Code],SUM([tblStockHistory].[QtyIN]+[tblStockHistory].[FreeQtyIN]) AS [QtyIN],SUM([tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyOut]) AS [QtyOut],SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyIN]-[tblStockHistory].[FreeQtyOut]) AS [SOH],AVG([tblStockHistory].[PRate]) AS [P.Rate],AVG([tblStockHistory].[CRate]) AS [C.Rate],AVG([tblStockHistory].[SRate]) AS [S.Rate],AVG([tblStockHistory].[MRP]) AS [MRP] ,(SUM([tblStockHistory].[QtyIN]+[tblStockHistory].[FreeQtyIN]) * AVG([tblStockHistory].[" & Rate & "])) AS [StockValue IN],(SUM([tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyOut]) * AVG([tblStockHistory].[" & Rate & "])) AS [StockValue Out],(SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyIN]-[tblStockHistory].[FreeQtyOut]) * AVG([tblStockHistory].[" & Rate & "])) AS [SOH Value] FROM [tblItemMaster],[tblStockHistory] WHERE [tblStockHistory].[ItemID]=[tblItemMaster].[ItemID] " & ItemCode & " AND [VchDate] BETWEEN '" & FromDate & "' AND '" & ToDate & "' GROUP BY tblItemMaster.[ItemName],tblItemMaster.[ItemCode]"
                ' The batch variant adds BatchCode to both the columns and the GROUP BY, so one
                ' item can yield one row per batch code. Batch Code becomes the third column,
                ' which pushes the quantity columns one place right.
                If chkBatchCode.Checked = True Then
                    Query = "SELECT DISTINCT [tblItemMaster].[ItemName] AS [Item Name],[tblItemMaster].[ItemCode] AS [Item Code],[tblStockHistory].[BatchCode] AS [Batch Code],SUM([tblStockHistory].[QtyIN]+[tblStockHistory].[FreeQtyIN]) AS [QtyIN],SUM([tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyOut]) AS [QtyOut],SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyIN]-[tblStockHistory].[FreeQtyOut]) AS [SOH],AVG([tblStockHistory].[PRate]) AS [P.Rate],AVG([tblStockHistory].[CRate]) AS [C.Rate],AVG([tblStockHistory].[SRate]) AS [S.Rate],AVG([tblStockHistory].[MRP]) AS [MRP] ,SUM([tblStockHistory].[QtyIN]+[tblStockHistory].[FreeQtyIN]) * AVG([tblStockHistory].[" & Rate & "]) AS [StockValue IN],SUM([tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyOut]) * AVG([tblStockHistory].[" & Rate & "]) AS [StockValue Out],SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyIN]-[tblStockHistory].[FreeQtyOut]) * AVG([tblStockHistory].[" & Rate & "]) AS [SOH Value] FROM [tblItemMaster],[tblStockHistory] WHERE [tblStockHistory].[ItemID]=[tblItemMaster].[ItemID] " & ItemCode & BatchCode & " AND [VchDate] BETWEEN '" & FromDate & "' AND '" & ToDate & "' GROUP BY [tblItemMaster].[ItemName],[tblItemMaster].[ItemCode],[tblStockHistory].[BatchCode]"
                End If
                ' The caption row is built from the result's column captions, so the AS aliases in
                ' the query are the titles the user sees.
                Dim dt As DataTable = obj.GetDataTable(Query, False)
                ''''''''''''''''''''''''''''''''#Fill grid start#''''''''''''''''''''''''''''''''''''''''''
                grd.Cols = 2
                For iCol As Integer = 0 To dt.Columns.Count - 1
                    grd.Cell(0, iCol + 1).Text = dt.Columns(iCol).Caption
                    Dim grfx As Graphics = Me.CreateGraphics()
                    Dim ft As New Font(grd.Font.Name, grd.Font.Size, FontStyle.Bold)
                    Dim mySize As SizeF = grfx.MeasureString(dt.Columns(iCol).Caption, ft)
                    grfx.Dispose() : ft.Dispose()
                    If grd.Column(iCol + 1).Width < mySize.Width + 10 Then
                        grd.Column(iCol + 1).Width = (mySize.Width + 10)
                    End If
                    If dt.Columns(iCol).DataType.ToString = "System.Decimal" Or dt.Columns(iCol).DataType.ToString = "System.Double" Then
                        grd.Column(iCol + 1).Alignment = (FlexCell.AlignmentEnum.MiddleRight)
                        grd.Column(iCol + 1).FormatString = "0.00"
                    End If
                    If dt.Columns(iCol).DataType.ToString = "System.DateTime" Then grd.Column(iCol + 1).FormatString = "dd-MMM-yyyy"
                    grd.Cols += 1
                Next
                For i As Integer = 1 To grd.Cols - 1
                    grd.Column(i).Locked = True
                Next
                ' Unlike LoadWindow, the row count is set once, as the caption row plus one row
                ' per record. With 3 records that gives rows 0..3 before the totals are added.
                grd.Rows = dt.Rows.Count + 1
                For row = 0 To dt.Rows.Count - 1
                    For col = 0 To dt.Columns.Count - 1
                        If Not (IsDBNull(dt.Rows(row).Item(col))) Then
                            grd.Cell(row + 1, col + 1).Text = dt.Rows(row).Item(col).ToString
                        End If
                    Next
                Next
                ' Columns 1 and 2 hold Item Name and Item Code and are widened to 200. Column 1 is
                ' made visible again because both voucher layouts hide it, and the grid keeps that
                ' setting between runs.
                grd.Column(1).Width = 200
                grd.Column(2).Width = 200
                grd.Column(1).Visible = True
                ''''''''''''''''''''''''''''''''#Records end#''''''''''''''''''''''''''''''''''''
                ''''''''''''''''''''''''''''''''#Total start#''''''''''''''''''''''''''''''''''''
                grd.Rows = grd.Rows + 2
                ' The two extra rows leave row N+1 blank and put the totals on grd.Rows - 1, which
                ' is N+2. The loop never changes grd.Rows, so every column's total lands on that
                ' same row; with 3 records it is row 5.
                For col = 0 To dt.Columns.Count - 1
                    If dt.Columns(col).DataType.ToString = "System.Decimal" Or dt.Columns(col).DataType.ToString = "System.Double" Then
                        For row = 0 To dt.Rows.Count - 1
                            If IsDBNull(dt.Rows(row).Item(col)) Then
                                grd.Cell(grd.Rows - 1, col + 1).Text = Val(grd.Cell(grd.Rows - 1, col + 1).Text) + 0
                            Else
                                grd.Cell(grd.Rows - 1, col + 1).Text = Val(grd.Cell(grd.Rows - 1, col + 1).Text) + Val(dt.Rows(row).Item(col))
                            End If
                        Next
                        grd.Cell(grd.Rows - 1, col + 1).FontBold = True
                        grd.Cell(grd.Rows - 1, col + 1).Text = Format((Math.Round(Val(grd.Cell(grd.Rows - 1, col + 1).Text), 2)), "0.00")
                        grd.Cell(grd.Rows - 1, col + 1).Alignment = (FlexCell.AlignmentEnum.MiddleRight)
                        grd.Cell(grd.Rows - 1, col + 1).Border(FlexCell.EdgeEnum.xlEdgeLeft) = 1
                        grd.Cell(grd.Rows - 1, col + 1).Border(FlexCell.EdgeEnum.xlEdgeBottom) = 1
                    End If
                Next
                ' Adds a trailing blank row after the totals, giving N+4 rows in all, the same
                ' count LoadWindow ends with.
                grd.Rows = grd.Rows + 1
                ''''''''''''''''''''''''''''''''#Total end#''''''''''''''''''''''''''''''''''''
            End If
            If rdoVoucher.Checked = True Then
                ' Voucher mode needs one item. The placeholder's Key is the string "0", which VB
                ' compares numerically with 0, so the method prompts and stops here.
                If DirectCast(cboItemCode.SelectedItem, KeyValuePair(Of String, String)).Key = 0 Then
                    MsgBox("Please choose an Item", MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
                If cboItemCode.Text = "<Item Code>" Then
                    ItemCode = ""
                Else
                    ' Voucher mode filters on the stock-history ItemID, whereas item mode filters
                    ' on the item master's ItemID.
                    ItemCode = " AND [tblStockHistory].[ItemID] = " + DirectCast(cboItemCode.SelectedItem, KeyValuePair(Of String, String)).Key
                End If
                ' This local hides the class field VchType for the rest of the method and stays
                ' empty under <All>. The field changes here only through the SetWindow calls.
                Dim VchType = ""
                If cboVoucher.Text = "<All>" Then
                    ' <All> gives one row per RefId, VchType and VchDate, ordered by date then id.
                    ' Only the types in the OR list are included. Each
                    ' row's SOH is that voucher's net movement, so the SOH total is the net for
                    ' the range.
                    Query = "SELECT [tblStockHistory].[RefId] AS [VchId],[tblStockHistory].[VchDate] AS [Date],[tblStockHistory].[VchType],SUM([tblStockHistory].[QtyIN]+[tblStockHistory].[FreeQtyIN]) AS [QtyIN],SUM([tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyOut]) AS [QtyOut],SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyIN]-[tblStockHistory].[FreeQtyOut]) AS [SOH],AVG([tblStockHistory].[PRate]) AS [P.Rate],AVG([tblStockHistory].[CRate]) AS [C.Rate],AVG([tblStockHistory].[SRate]) AS [S.Rate],AVG([tblStockHistory].[MRP]) AS [MRP] ,(SUM([tblStockHistory].[QtyIN] + [tblStockHistory].[FreeQtyIN]) * AVG([tblStockHistory].[" & Rate & "])) AS [Stock Value IN],(SUM([tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyOut]) * AVG([tblStockHistory].[" & Rate & "])) AS [Stock Value Out],(SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyIN]-[tblStockHistory].[FreeQtyOut]) * AVG([tblStockHistory].[" & Rate & "])) AS [SOH Value] FROM [tblStockHistory] WHERE [tblStockHistory].[VchDate] BETWEEN '" & FromDate & "' AND '" & ToDate & "' " + ItemCode + VchType + " AND ([tblStockHistory].[VchType]='Sales' OR [tblStockHistory].[VchType]='PettySales' OR [tblStockHistory].[VchType]='POS' OR [tblStockHistory].[VchType]='DeliveryNote' OR [tblStockHistory].[VchType]='Purchase'OR [tblStockHistory].[VchType]='LocalPurchase'OR [tblStockHistory].[VchType]='ReceiptNote'  OR [tblStockHistory].[VchType]='SalesReturn' OR [tblStockHistory].[VchType]='PurchaseReturn' OR [tblStockHistory].[VchType]='Production' OR [tblStockHistory].[VchType]='PhysicalStock' OR [tblStockHistory].[VchType]='Opening' OR [tblStockHistory].[VchType]='OpeningStock') GROUP BY [tblStockHistory].[RefId],[tblStockHistory].[VchType],[tblStockHistory].[VchDate] ORDER BY [tblStockHistory].[VchDate],[tblStockHistory].[RefId]"
                    ' VchId is the stock history's RefId. A VchNo column is then added and filled
                    ' row by row from the voucher's own table, costing one extra query per row.
                    Dim dt As DataTable = obj.GetDataTable(Query, False)
                    dt.Columns.Add("VchNo")
                    For i As Integer = 0 To dt.Rows.Count - 1
                        ' Sales-type rows take InvNo from tblSales, matching both id and type. If
                        ' a lookup returns several rows the last one wins; if it returns none,
                        ' VchNo stays null and the cell is left blank.
                        If dt.Rows(i)("VchType").ToString = "Sales" Or dt.Rows(i)("VchType").ToString = "PettySales" Or dt.Rows(i)("VchType").ToString = "POS" Or dt.Rows(i)("VchType").ToString = "DeliveryNote" Then
                            Dim dtNo As DataTable = obj.GetDataTable("SELECT [InvId],[InvNo],[InvDate] FROM [tblSales] WHERE [InvId]=" & dt.Rows(i)("VchId").ToString & " AND [VchType]='" & dt.Rows(i)("VchType").ToString & "'", False)
                            For Each dr As DataRow In dtNo.Rows
                                dt.Rows(i)("VchNo") = dr("InvNo")
                            Next
                        End If
                        If dt.Rows(i)("VchType").ToString = "Purchase" Or dt.Rows(i)("VchType").ToString = "LocalPurchase" Or dt.Rows(i)("VchType").ToString = "ReceiptNote" Then
                            ' Purchase-type rows take VchNo from tblPurchase, matching both id and
                            ' type in the same way.
                            Dim dtNo As DataTable = obj.GetDataTable("SELECT [VchId],[VchNo],[VchDate] FROM [tblPurchase] WHERE [VchId]=" & dt.Rows(i)("VchId").ToString & " AND [VchType]='" & dt.Rows(i)("VchType").ToString & "'", False)
                            For Each dr As DataRow In dtNo.Rows
                                dt.Rows(i)("VchNo") = dr("VchNo")
                            Next
                        End If
                        ' Return and PhysicalStock rows read tblStockJournal, and Production rows
                        ' read tblProduction, which matches on id only. Opening and OpeningStock
                        ' rows match no branch, so their VchNo stays blank.
                        If dt.Rows(i)("VchType").ToString = "SalesReturn" Or dt.Rows(i)("VchType").ToString = "PurchaseReturn" Or dt.Rows(i)("VchType").ToString = "PhysicalStock" Then
                            Dim dtNo As DataTable = obj.GetDataTable("SELECT [VchId],[VchNo],[VchDate] FROM [tblStockJournal] WHERE [VchId]=" & dt.Rows(i)("VchId").ToString & " AND [VchType]='" & dt.Rows(i)("VchType").ToString & "'", False)
                            For Each dr As DataRow In dtNo.Rows
                                dt.Rows(i)("VchNo") = dr("VchNo")
                            Next
                        End If
                        If dt.Rows(i)("VchType").ToString = "Production" Then
                            Dim dtNo As DataTable = obj.GetDataTable("SELECT [VchId],[VchNo],[VchDate] FROM [tblProduction] WHERE [VchId]=" & dt.Rows(i)("VchId").ToString, False)
                            For Each dr As DataRow In dtNo.Rows
                                dt.Rows(i)("VchNo") = dr("VchNo")
                            Next
                        End If
                    Next
                    ' Moving VchNo to position 2 gives the order VchId, Date, VchNo, VchType, the
                    ' same as the single-type queries. VchType therefore lands in grid column 4,
                    ' where grd_MouseDoubleClick reads it.
                    dt.Columns("VchNo").SetOrdinal(2)
                    ''''''''''''''''''''''''''''''''#Fill grid start#''''''''''''''''''''''''''''''''''''''''''
                    grd.Cols = 2
                    For iCol As Integer = 0 To dt.Columns.Count - 1
                        grd.Cell(0, iCol + 1).Text = dt.Columns(iCol).Caption
                        Dim grfx As Graphics = Me.CreateGraphics()
                        Dim ft As New Font(grd.Font.Name, grd.Font.Size, FontStyle.Bold)
                        Dim mySize As SizeF = grfx.MeasureString(dt.Columns(iCol).Caption, ft)
                        grfx.Dispose() : ft.Dispose()
                        If grd.Column(iCol + 1).Width < mySize.Width + 10 Then
                            grd.Column(iCol + 1).Width = (mySize.Width + 10)
                        End If
                        If dt.Columns(iCol).DataType.ToString = "System.Decimal" Or dt.Columns(iCol).DataType.ToString = "System.Double" Then
                            grd.Column(iCol + 1).Alignment = (FlexCell.AlignmentEnum.MiddleRight)
                            grd.Column(iCol + 1).FormatString = "0.00"
                        End If
                        If dt.Columns(iCol).DataType.ToString = "System.DateTime" Then grd.Column(iCol + 1).FormatString = "dd-MMM-yyyy"
                        grd.Cols += 1
                    Next
                    For i As Integer = 1 To grd.Cols - 1
                        grd.Column(i).Locked = True
                    Next
                    grd.Rows = dt.Rows.Count + 1
                    For row = 0 To dt.Rows.Count - 1
                        For col = 0 To dt.Columns.Count - 1
                            If Not (IsDBNull(dt.Rows(row).Item(col))) Then
                                grd.Cell(row + 1, col + 1).Text = dt.Rows(row).Item(col).ToString
                            End If
                        Next
                    Next
                    ' The id column is hidden, but its text stays in the cells for
                    ' grd_MouseDoubleClick to read.
                    grd.Column(1).Visible = False
                    ''''''''''''''''''''''''''''''''#Records end#''''''''''''''''''''''''''''''''''''
                    ''''''''''''''''''''''''''''''''#Total start#''''''''''''''''''''''''''''''''''''
                    grd.Rows = grd.Rows + 2
                    For col = 0 To dt.Columns.Count - 1
                        If dt.Columns(col).DataType.ToString = "System.Decimal" Or dt.Columns(col).DataType.ToString = "System.Double" Then
                            For row = 0 To dt.Rows.Count - 1
                                If IsDBNull(dt.Rows(row).Item(col)) Then
                                    grd.Cell(grd.Rows - 1, col + 1).Text = Val(grd.Cell(grd.Rows - 1, col + 1).Text) + 0
                                Else
                                    grd.Cell(grd.Rows - 1, col + 1).Text = Val(grd.Cell(grd.Rows - 1, col + 1).Text) + Val(dt.Rows(row).Item(col))
                                End If
                            Next
                            grd.Cell(grd.Rows - 1, col + 1).FontBold = True
                            grd.Cell(grd.Rows - 1, col + 1).Text = Format((Math.Round(Val(grd.Cell(grd.Rows - 1, col + 1).Text), 2)), "0.00")
                            grd.Cell(grd.Rows - 1, col + 1).Alignment = (FlexCell.AlignmentEnum.MiddleRight)
                            grd.Cell(grd.Rows - 1, col + 1).Border(FlexCell.EdgeEnum.xlEdgeLeft) = 1
                            grd.Cell(grd.Rows - 1, col + 1).Border(FlexCell.EdgeEnum.xlEdgeBottom) = 1
                        End If
                    Next
                    grd.Rows = grd.Rows + 1
                    ''''''''''''''''''''''''''''''''#Total end#''''''''''''''''''''''''''''''''''''
                Else
                    ' A single type filters on VchType and joins tblStockHistory.RefId to the
                    ' header table that holds that type. The date range is applied to the header's
                    ' date, not to the stock history's.
                    VchType = " AND [tblStockHistory].[VchType] = '" + cboVoucher.Text + "'"
                    If cboVoucher.Text = "Sales" Or cboVoucher.Text = "PettySales" Or cboVoucher.Text = "POS" Or cboVoucher.Text = "DeliveryNote" Then
                        ' Every branch returns VchID, Date, VchNo and VchType as its first four
                        ' columns, matching the <All> layout after SetOrdinal. The sales query
                        ' aliases InvID, InvDate and InvNo to those names.
                        Query = "SELECT [tblSales].[InvID] AS [VchID],[tblSales].[InvDate] AS [Date],[tblSales].[InvNo] AS [VchNo],[tblStockHistory].[VchType],SUM([tblStockHistory].[QtyIN]+[tblStockHistory].[FreeQtyIN]) AS [QtyIN],SUM([tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyOut]) AS [QtyOut],SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyIN]-[tblStockHistory].[FreeQtyOut]) AS [SOH],AVG([tblStockHistory].[PRate]) AS [P.Rate],AVG([tblStockHistory].[CRate]) AS [C.Rate],AVG([tblStockHistory].[SRate]) AS [S.Rate],AVG([tblStockHistory].[MRP]) AS [MRP] ,(SUM([tblStockHistory].[QtyIN]+[tblStockHistory].[FreeQtyIN]) * AVG([tblStockHistory].[" & Rate & "])) AS [Stock Value IN],(SUM([tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyOut]) * AVG([tblStockHistory].[" & Rate & "])) AS [Stock Value Out],(SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyIN]-[tblStockHistory].[FreeQtyOut]) * AVG([tblStockHistory].[" & Rate & "])) AS [SOH Value] FROM [tblSales],[tblStockHistory] WHERE [tblSales].[InvID]=[tblStockHistory].[RefId] AND [tblSales].[InvDate] BETWEEN '" & FromDate & "' AND '" & ToDate & "' " + ItemCode + VchType + " GROUP BY [tblSales].[InvID],[tblSales].[InvNo],[tblSales].[InvDate],[tblStockHistory].[VchType] ORDER BY [tblSales].[InvDate],[tblSales].[InvID]"
                        ' SetWindow records a report name in Report and sets the class field
                        ' VchType to an empty string. Production passes an empty report name.
                        SetWindow("Sales", "")
                    ElseIf cboVoucher.Text = "Purchase" Or cboVoucher.Text = "LocalPurchase" Or cboVoucher.Text = "ReceiptNote" Then
                        Query = "SELECT [tblPurchase].[VchID],[tblPurchase].[VchDate] AS [Date],[tblPurchase].[VchNo],[tblStockHistory].[VchType],SUM([tblStockHistory].[QtyIN]+[tblStockHistory].[FreeQtyIN]) AS [QtyIN],SUM([tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyOut]) AS [QtyOut],SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyIN]-[tblStockHistory].[FreeQtyOut]) AS [SOH],AVG([tblStockHistory].[PRate]) AS [P.Rate],AVG([tblStockHistory].[CRate]) AS [C.Rate],AVG([tblStockHistory].[SRate]) AS [S.Rate],AVG([tblStockHistory].[MRP]) AS [MRP] ,(SUM([tblStockHistory].[QtyIN]+[tblStockHistory].[FreeQtyIN]) * AVG([tblStockHistory].[" & Rate & "])) AS [Stock Value IN],(SUM([tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyOut]) * AVG([tblStockHistory].[" & Rate & "])) AS [Stock Value Out],(SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyIN]-[tblStockHistory].[FreeQtyOut]) * AVG([tblStockHistory].[" & Rate & "])) AS [SOH Value] FROM [tblPurchase],[tblStockHistory] WHERE [tblPurchase].[VchID]=[tblStockHistory].[RefId] AND [tblPurchase].[VchDate] BETWEEN '" & FromDate & "' AND '" & ToDate & "' " + ItemCode + VchType + " GROUP BY [tblPurchase].[VchID],[tblPurchase].[VchNo],[tblPurchase].[VchDate],[tblStockHistory].[VchType] ORDER BY [tblPurchase].[VchDate],[tblPurchase].[VchID]"
                        SetWindow("Purchase", "")
                    ElseIf cboVoucher.Text = "PurchaseReturn" Or cboVoucher.Text = "SalesReturn" Or cboVoucher.Text = "PhysicalStock" Then
                        Query = "SELECT [tblStockJournal].[VchID],[tblStockJournal].[VchDate] AS [Date],[tblStockJournal].[VchNo],[tblStockHistory].[VchType],SUM([tblStockHistory].[QtyIN]+[tblStockHistory].[FreeQtyIN]) AS [QtyIN],SUM([tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyOut]) AS [QtyOut],SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyIN]-[tblStockHistory].[FreeQtyOut]) AS [SOH],AVG([tblStockHistory].[PRate]) AS [P.Rate],AVG([tblStockHistory].[CRate]) AS [C.Rate],AVG([tblStockHistory].[SRate]) AS [S.Rate],AVG([tblStockHistory].[MRP]) AS [MRP] ,(SUM([tblStockHistory].[QtyIN]+[tblStockHistory].[FreeQtyIN]) * AVG([tblStockHistory].[" & Rate & "])) AS [Stock Value IN],(SUM([tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyOut]) * AVG([tblStockHistory].[" & Rate & "])) AS [Stock Value Out],(SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyIN]-[tblStockHistory].[FreeQtyOut]) * AVG([tblStockHistory].[" & Rate & "])) AS [SOH Value] FROM [tblStockJournal],[tblStockHistory] WHERE [tblStockJournal].[VchID]=[tblStockHistory].[RefId] AND [tblStockJournal].[VchDate] BETWEEN '" & FromDate & "' AND '" & ToDate & "' " + ItemCode + VchType + " GROUP BY [tblStockJournal].[VchID],[tblStockJournal].[VchNo],[tblStockJournal].[VchDate],[tblStockHistory].[VchType] ORDER BY [tblStockJournal].[VchDate],[tblStockJournal].[VchID]"
                        SetWindow("Return", "")
                    ElseIf cboVoucher.Text = "Production" Then
                        Query = "SELECT [tblProduction].[VchID],[tblProduction].[VchDate] AS [Date],[tblProduction].[VchNo],[tblStockHistory].[VchType],SUM([tblStockHistory].[QtyIN]+[tblStockHistory].[FreeQtyIN]) AS [QtyIN],SUM([tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyOut]) AS [QtyOut],SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyIN]-[tblStockHistory].[FreeQtyOut]) AS [SOH],AVG([tblStockHistory].[PRate]) AS [P.Rate],AVG([tblStockHistory].[CRate]) AS [C.Rate],AVG([tblStockHistory].[SRate]) AS [S.Rate],AVG([tblStockHistory].[MRP]) AS [MRP] ,(SUM([tblStockHistory].[QtyIN]+[tblStockHistory].[FreeQtyIN]) * AVG([tblStockHistory].[" & Rate & "])) AS [Stock Value IN],(SUM([tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyOut]) * AVG([tblStockHistory].[" & Rate & "])) AS [Stock Value Out],(SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyIN]-[tblStockHistory].[FreeQtyOut]) * AVG([tblStockHistory].[" & Rate & "])) AS [SOH Value] FROM [tblProduction],[tblStockHistory] WHERE [tblProduction].[VchID]=[tblStockHistory].[RefId] AND [tblProduction].[VchDate] BETWEEN '" & FromDate & "' AND '" & ToDate & "' " + ItemCode + VchType + " GROUP BY [tblProduction].[VchID],[tblProduction].[VchNo],[tblProduction].[VchDate],[tblStockHistory].[VchType] ORDER BY [tblProduction].[VchDate],[tblProduction].[VchID]"
                        SetWindow("", "")
                    End If
                    ' A voucher type with no branch above leaves Query as the empty string it was
                    ' declared with, and that string is what reaches GetDataTable.
                    Dim dt As DataTable = obj.GetDataTable(Query, False)
                    ''''''''''''''''''''''''''''''''#Fill grid start#''''''''''''''''''''''''''''''''''''''''''
                    grd.Cols = 2
                    For iCol As Integer = 0 To dt.Columns.Count - 1
                        grd.Cell(0, iCol + 1).Text = dt.Columns(iCol).Caption
                        Dim grfx As Graphics = Me.CreateGraphics()
                        Dim ft As New Font(grd.Font.Name, grd.Font.Size, FontStyle.Bold)
                        Dim mySize As SizeF = grfx.MeasureString(dt.Columns(iCol).Caption, ft)
                        grfx.Dispose() : ft.Dispose()
                        If grd.Column(iCol + 1).Width < mySize.Width + 10 Then
                            grd.Column(iCol + 1).Width = (mySize.Width + 10)
                        End If
                        If dt.Columns(iCol).DataType.ToString = "System.Decimal" Or dt.Columns(iCol).DataType.ToString = "System.Double" Then
                            grd.Column(iCol + 1).Alignment = (FlexCell.AlignmentEnum.MiddleRight)
                            grd.Column(iCol + 1).FormatString = "0.00"
                        End If
                        If dt.Columns(iCol).DataType.ToString = "System.DateTime" Then grd.Column(iCol + 1).FormatString = "dd-MMM-yyyy"
                        grd.Cols += 1
                    Next
                    For i As Integer = 1 To grd.Cols - 1
                        grd.Column(i).Locked = True
                    Next
                    ' Same sizing as the item path: caption row plus N rows, then two more with
                    ' totals on N+2, and finally one trailing blank row.
                    grd.Rows = dt.Rows.Count + 1
                    For row = 0 To dt.Rows.Count - 1
                        For col = 0 To dt.Columns.Count - 1
                            If Not (IsDBNull(dt.Rows(row).Item(col))) Then
                                grd.Cell(row + 1, col + 1).Text = dt.Rows(row).Item(col).ToString
                            End If
                        Next
                    Next
                    ' Hidden as in the <All> path, so the voucher number leads while the id stays
                    ' readable for double-clicks.
                    grd.Column(1).Visible = False
                    ''''''''''''''''''''''''''''''''#Records end#''''''''''''''''''''''''''''''''''''
                    ''''''''''''''''''''''''''''''''#Total start#''''''''''''''''''''''''''''''''''''
                    grd.Rows = grd.Rows + 2
                    For col = 0 To dt.Columns.Count - 1
                        If dt.Columns(col).DataType.ToString = "System.Decimal" Or dt.Columns(col).DataType.ToString = "System.Double" Then
                            For row = 0 To dt.Rows.Count - 1
                                If IsDBNull(dt.Rows(row).Item(col)) Then
                                    grd.Cell(grd.Rows - 1, col + 1).Text = Val(grd.Cell(grd.Rows - 1, col + 1).Text) + 0
                                Else
                                    grd.Cell(grd.Rows - 1, col + 1).Text = Val(grd.Cell(grd.Rows - 1, col + 1).Text) + Val(dt.Rows(row).Item(col))
                                End If
                            Next
                            grd.Cell(grd.Rows - 1, col + 1).FontBold = True
                            grd.Cell(grd.Rows - 1, col + 1).Text = Format((Math.Round(Val(grd.Cell(grd.Rows - 1, col + 1).Text), 2)), "0.00")
                            grd.Cell(grd.Rows - 1, col + 1).Alignment = (FlexCell.AlignmentEnum.MiddleRight)
                            grd.Cell(grd.Rows - 1, col + 1).Border(FlexCell.EdgeEnum.xlEdgeLeft) = 1
                            grd.Cell(grd.Rows - 1, col + 1).Border(FlexCell.EdgeEnum.xlEdgeBottom) = 1
                        End If
                    Next
                    grd.Rows = grd.Rows + 1
                    ''''''''''''''''''''''''''''''''#Total end#''''''''''''''''''''''''''''''''''''
                End If
            End If
        Catch ex As Exception
            ' Reports any exception from the queries, the DirectCast or the grid. Whatever had
            ' already been written to grd stays there.
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the grid from a caller's table, in the same layout as LoadWindow. Dates are formatted
    ''' per cell as short dates and numbers as "0.00". A failure hides the progress bar and status
    ''' and shows the message.
    ''' </summary>
    Public Sub FillData(ByVal dt As DataTable, ByVal Title As String, Optional ByVal clmnWidth As String = "", Optional ByVal clmnSum As String = "")
        Try
            ''''''''''''''''''''''''''''''''#Fill grid start#''''''''''''''''''''''''''''''''''''''''''
            grd.Cols = 2
            For iCol As Integer = 0 To dt.Columns.Count - 1
                grd.Cell(0, iCol + 1).Text = dt.Columns(iCol).Caption
                Dim grfx As Graphics = Me.CreateGraphics()
                Dim ft As New Font(grd.Font.Name, grd.Font.Size, FontStyle.Bold)
                Dim mySize As SizeF = grfx.MeasureString(dt.Columns(iCol).Caption, ft)
                grfx.Dispose() : ft.Dispose()
                If grd.Column(iCol + 1).Width < mySize.Width + 10 Then
                    grd.Column(iCol + 1).Width = (mySize.Width + 10)
                End If
                ' Only the caption cell of a numeric column is right-aligned here; its data cells
                ' are aligned one by one in the record loop.
                If dt.Columns(iCol).DataType.ToString = "System.Decimal" Or dt.Columns(iCol).DataType.ToString = "System.Double" Then grd.Cell(0, iCol + 1).Alignment = (FlexCell.AlignmentEnum.MiddleRight)
                grd.Cols += 1
            Next
            ''''''''''''''''''''''''''''''''#Fill grid end#''''''''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''''''#Column width start#''''''''''''''''''''''''''''''''''''
            If clmnWidth <> "" Then
                ' clmnWidth follows the same rule as in LoadWindow: comma-separated grid column
                ' numbers, each set to width 200, with a non-numeric entry ending the fill at the
                ' Catch.
                Dim clmns() As String = clmnWidth.Split(",")
                For i As Integer = 0 To clmns.Length - 1
                    Dim clmn As Integer = clmns(i)
                    grd.Column(clmn).Width = 200
                Next
            End If
            ''''''''''''''''''''''''''''''''#Column width end#''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''''''#Records start#''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''''''#Searching Starting#''''''''''''''''''''''''''''''''
            Dim dtTotalRows As Integer = dt.Rows.Count
            pb.Visible = True
            lblStatus.Visible = True
            pb.Maximum = dtTotalRows
            pb.Value = 0
            Dim RecordCounter As Integer = 0
            ' grd.Rows starts at 2 and grows by one per record, ending at N+2 as in LoadWindow, so
            ' the totals position below is the same.
            grd.Rows = 2
            Dim iRow As Integer
            For iRow = 0 To dt.Rows.Count - 1
                For iCol As Integer = 0 To dt.Columns.Count - 1
                    ' The column type decides the cell text. Dates go through FormatDateTime as
                    ' short dates in the current culture, and Decimal and Double values through
                    ' Val to two decimals, so 2.5 shows as 2.50. Everything else uses ToString,
                    ' which yields an empty string for DBNull.
                    If dt.Columns(iCol).DataType = New Date().GetType() Then
                        If Not (IsDBNull(dt.Rows(iRow).Item(iCol))) Then grd.Cell(iRow + 1, iCol + 1).Text = FormatDateTime(dt.Rows(iRow).Item(iCol), DateFormat.ShortDate)
                    ElseIf dt.Columns(iCol).DataType.ToString = "System.Decimal" Or dt.Columns(iCol).DataType.ToString = "System.Double" Then
                        ' Numeric cells are right-aligned even when the value is null and no text
                        ' is written.
                        If Not (IsDBNull(dt.Rows(iRow).Item(iCol))) Then grd.Cell(iRow + 1, iCol + 1).Text = Val(dt.Rows(iRow).Item(iCol)).ToString("0.00")
                        grd.Cell(iRow + 1, iCol + 1).Alignment = (FlexCell.AlignmentEnum.MiddleRight)
                    Else
                        grd.Cell(iRow + 1, iCol + 1).Text = dt.Rows(iRow).Item(iCol).ToString
                    End If
                Next
                grd.Rows = grd.Rows + 1
                lblStatus.Text = "Records : " & (iRow + 1).ToString & "/" & dtTotalRows.ToString
                pb.Value = pb.Value + 1
                RecordCounter += 1
                If RecordCounter = 100 Then
                    Application.DoEvents()
                    RecordCounter = 0
                End If
            Next
            pb.Visible = False
            ' As in LoadWindow, iRow leaves the loop equal to N and is moved to N+2, the
            ' second-to-last of the N+4 rows.
            iRow += 1
            iRow += 1
            grd.Rows = grd.Rows + 2
            For col = 0 To dt.Columns.Count - 1
                If dt.Columns(col).DataType.ToString = "System.Decimal" Or dt.Columns(col).DataType.ToString = "System.Double" Then
                    For row = 0 To dt.Rows.Count - 1
                        If IsDBNull(dt.Rows(row).Item(col)) Then
                            grd.Cell(iRow, col + 1).Text = Val(grd.Cell(iRow, col + 1).Text) + 0
                        Else
                            grd.Cell(iRow, col + 1).Text = Val(grd.Cell(iRow, col + 1).Text) + Val(dt.Rows(row).Item(col))
                        End If
                    Next
                    grd.Cell(iRow, col + 1).FontBold = True
                    grd.Cell(iRow, col + 1).Text = Format((Math.Round(Val(grd.Cell(iRow, col + 1).Text), 2)), "0.00")
                    grd.Cell(iRow, col + 1).Alignment = (FlexCell.AlignmentEnum.MiddleRight)
                    grd.Cell(iRow, col + 1).Border(FlexCell.EdgeEnum.xlEdgeLeft) = 1
                    grd.Cell(iRow, col + 1).Border(FlexCell.EdgeEnum.xlEdgeBottom) = 1
                End If
            Next
            ''''''''''''''''''''''''''''''''#Total end#''''''''''''''''''''''''''''''''''''
        Catch ex As Exception
            pb.Visible = False
            lblStatus.Visible = False
            MsgBox(ex.Message)
        End Try
        ' Locking sits after the Try block, so it runs even when the fill failed and covers every
        ' column created up to that point.
        For i As Integer = 1 To grd.Cols - 1
            grd.Column(i).Locked = True
        Next
    End Sub
    ''' <summary>
    ''' These key handlers pass their event unchanged to the shared SetFocus helper.
    ''' </summary>
    Private Sub cboItemCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboItemCode.KeyDown
        SetFocus(e)
    End Sub

    Private Sub cboRate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboRate.KeyDown
        SetFocus(e)
    End Sub

    Private Sub dtpFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtpFrom.KeyDown
        SetFocus(e)
    End Sub

    Private Sub dtpTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtpTo.KeyDown
        SetFocus(e)
    End Sub

    Private Sub chkBatchCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chkBatchCode.KeyDown
        SetFocus(e)
    End Sub
    Private Sub cboBatchCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        SetFocus(e)
    End Sub
    ''' <summary>
    ''' Asks for a target path, with the name defaulting to StockHistory under an .xls filter, then
    ''' exports whatever grd currently holds, blank and totals rows included. Cancelling the dialog
    ''' exports nothing, and errors are shown as an information message.
    ''' </summary>
    Private Sub ExcelToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcelToolStripButton.Click
        Try
            Dim dirPath As String
            Dim SaveFileDialog1 As New SaveFileDialog
            SaveFileDialog1.Filter = "Excel files (*.XLS)|*.xls"
            SaveFileDialog1.FileName = "StockHistory"
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                dirPath = SaveFileDialog1.FileName
                grd.ExportToExcel(dirPath, True, False)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    ''' <summary>
    ''' The PageSetup options are set just before ExportToPDF so they apply to this export. As with
    ''' Excel, a cancelled dialog does nothing.
    ''' </summary>
    Private Sub PDFToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PDFToolStripButton.Click
        Try
            Dim dirPath As String
            Dim SaveFileDialog1 As New SaveFileDialog
            SaveFileDialog1.Filter = "PDF files (*.PDF)|*.pdf"
            SaveFileDialog1.FileName = "StockHistory"
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                dirPath = SaveFileDialog1.FileName
                grd.PageSetup.CenterHorizontally = True
                grd.PageSetup.PrintFixedRow = True
                grd.PageSetup.PrintGridLines = True
                grd.ExportToPDF(dirPath)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    Private Sub bw_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        ' DoWork passes straight to AccessControl, which re-enters itself on the UI thread
        ' whenever it is called from another thread.
        AccessControl()
    End Sub
    Private Sub AccessControl()
        ' Off the UI thread InvokeRequired is True, and Invoke runs this same method synchronously
        ' on the UI thread, where the Else branch builds the list. Exceptions thrown there come
        ' back to the caller through Invoke.
        If Me.InvokeRequired Then
            Dim dPDelegate As New MethodInvoker(AddressOf AccessControl)
            Me.Invoke(dPDelegate)
        Else
            Dim dict As New Dictionary(Of String, String)
            ' Key "0" is the placeholder that btnShow_Click treats as no item. An ItemID of 0, or
            ' any ItemID repeated in dtIM, would be a duplicate key and make Add throw.
            dict.Add("0", "<Item Code>")
            For Each dr As DataRow In dtIM.Rows
                dict.Add(dr("ItemID"), dr("ItemName"))
            Next
            ' Binding a dictionary through a BindingSource makes each item a KeyValuePair(Of
            ' String, String), which is why btnShow_Click DirectCasts SelectedItem to that type.
            ' Value is displayed and Key is the value member.
            cboItemCode.DataSource = New BindingSource(dict, Nothing)
            cboItemCode.DisplayMember = "Value"
            cboItemCode.ValueMember = "Key"
            ' The combo starts on the placeholder, so a voucher report cannot run until an item is
            ' chosen.
            cboItemCode.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Errors from loading the item list arrive in e.Error and are shown.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        If e.Error IsNot Nothing Then MsgBox(e.Error.Message)
    End Sub
    ''' <summary>
    ''' Double-click reads the voucher id from grid column 1 and the type from column 4. This holds
    ''' only for the voucher-mode layout, where VchID, Date, VchNo and VchType come first. Blank
    ''' rows and the totals row have no id, so Val gives 0 and nothing opens. Types with no branch
    ''' below, such as Opening, open nothing, and any error here is shown.
    ''' </summary>
    Private Sub grd_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles grd.MouseDoubleClick
        Try
            ' The row comes from the grid's active cell, so the handler acts on whichever row
            ' holds the active cell.
            Dim VchId As Integer = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
            If VchId = 0 Then Exit Sub
            ' This assigns the class field, not the local used in btnShow_Click, so the value
            ' remains after the handler returns.
            VchType = grd.Cell(grd.ActiveCell.Row, 4).Text
            ' POS opens frmPOS, while the other sales types open frmSales. Each match creates a
            ' new window, so double-clicking the same row twice opens two windows.
            If VchType = "POS" Then
                Dim oWindow As New frmPOS
                oWindow.LoadWindow(VchType, True, VchId)
                ' MdiParent is set before Show so the voucher window opens inside frmMain. Every
                ' branch below follows the same order.
                oWindow.MdiParent = frmMain
                oWindow.Show()
                oWindow.Activate()
            End If
            If VchType = "Sales" Or VchType = "PettySales" Or VchType = "DeliveryNote" Then
                Dim oWindow As New frmSales
                oWindow.LoadWindow(VchType, True, VchId)
                oWindow.MdiParent = frmMain
                oWindow.Show()
                oWindow.Activate()
            End If
            If VchType = "Purchase" Or VchType = "LocalPurchase" Or VchType = "ReceiptNote" Then
                Dim oWindow As New frmPurchase
                oWindow.LoadWindow(VchType, True, VchId)
                oWindow.MdiParent = frmMain
                oWindow.Show()
                oWindow.Activate()
            End If
            If VchType = "SalesReturn" Or VchType = "PurchaseReturn" Or VchType = "PhysicalStock" Then
                Dim oWindow As New frmStockJournal
                oWindow.LoadWindow(VchType, True, VchId)
                oWindow.MdiParent = frmMain
                oWindow.Show()
                oWindow.Activate()
            End If
            If VchType = "Production" Then
                Dim oWindow As New frmProduction
                oWindow.LoadWindow(VchType, True, VchId)
                oWindow.MdiParent = frmMain
                oWindow.Show()
                oWindow.Activate()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the report name and voucher type in the form's fields. btnShow_Click always passes an
    ''' empty type, which also clears any type a double-click had stored.
    ''' </summary>
    Public Sub SetWindow(ByVal _Report As String, ByVal _VchType As String)
        Report = _Report
        VchType = _VchType
    End Sub

    ''' <summary>
    ''' Neither radio handler reads Checked, so each one runs on both checking and unchecking.
    ''' Voucher mode enables the type combo and disables the batch option; item mode does the
    ''' reverse.
    ''' </summary>
    Private Sub rdoVoucher_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoVoucher.CheckedChanged
        cboVoucher.Enabled = True
        chkBatchCode.Enabled = False
    End Sub

    Private Sub rdoItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoItem.CheckedChanged
        cboVoucher.Enabled = False
        chkBatchCode.Enabled = True
    End Sub
End Class
