' FlexCell.Grid: a stand-in for the third-party FlexCell grid control, which can't be had here.
' It is built on the Windows Forms DataGridView and holds only the members that Trader's forms
' (Stock History and Production) call. Row 0 is the header row (the DataGridView's column
' headers); column 0 is the fixed column (row numbers when DisplayRowNumber). Every cell keeps its
' text as a String; a column's FormatString changes only how the text is shown.
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace FlexCell

    ''' <summary>The values are those of DataGridViewContentAlignment.</summary>
    Public Enum AlignmentEnum
        MiddleRight = 64
    End Enum

    Public Enum EdgeEnum
        xlEdgeLeft = 0
        xlEdgeBottom = 2
    End Enum

    Public Enum CellTypeEnum
        TextBox = 0
        ComboBox = 1
        AdvancedDate = 2
    End Enum

    Public Enum MaskEnum
        None = 0
        Numeric = 1
    End Enum

    ''' <summary>The values are those of System.Windows.Forms.BorderStyle.</summary>
    Public Enum BorderStyleEnum
        FixedSingle = 1
    End Enum

    Partial Public Class Grid
        Inherits UserControl

        Private Const WM_KEYDOWN As Integer = &H100, WM_KEYUP As Integer = &H101, WM_CHAR As Integer = &H102

        Private WithEvents dgv As New InnerGrid
        Private WithEvents datePicker As DateTimePicker
        Private mDisplayRowNumber As Boolean
        Private editOldText As String = ""      ' the cell's text when the DataGridView began editing it
        Private editor As Control               ' the ComboBox or DateTimePicker shown over the current cell
        Private editorRow, editorCol As Integer
        Private loadingEditor As Boolean
        Private deferFocus As Integer           ' > 0 while the DataGridView is inside its own event
        Private lastKey As Message
        Private lastKeyResult As Boolean

        Public Event CellChange(sender As Object, e As CellChangeEventArgs)
        Public Event ComboClick(sender As Object, e As ComboClickEventArgs)

        Public Class CellChangeEventArgs
            Inherits EventArgs
            Public ReadOnly Property Row As Integer
            Public ReadOnly Property Col As Integer
            Public Sub New(row As Integer, col As Integer)
                Me.Row = row
                Me.Col = col
            End Sub
        End Class

        Public Class ComboClickEventArgs
            Inherits CellChangeEventArgs
            Public Sub New(row As Integer, col As Integer)
                MyBase.New(row, col)
            End Sub
        End Class

        Public Sub New()
            dgv.Dock = DockStyle.Fill
            dgv.AllowUserToAddRows = False
            dgv.AllowUserToDeleteRows = False
            dgv.AllowUserToResizeRows = False
            dgv.SelectionMode = DataGridViewSelectionMode.CellSelect
            dgv.EditMode = DataGridViewEditMode.EditOnEnter
            dgv.RowHeadersVisible = False
            dgv.RowHeadersWidth = 24
            dgv.EnableHeadersVisualStyles = False
            dgv.BorderStyle = System.Windows.Forms.BorderStyle.None
            Controls.Add(dgv)
            Cols = 5
            Rows = 10
        End Sub

#Region "Rows, columns and cells"
        Public Property Rows As Integer
            Get
                Return dgv.RowCount + 1
            End Get
            Set(value As Integer)
                Dim n As Integer = Math.Max(0, value - 1)
                If n < dgv.RowCount Then StopEditing()
                Do While dgv.RowCount > n
                    dgv.Rows.RemoveAt(dgv.RowCount - 1)
                Loop
                If n > dgv.RowCount Then dgv.Rows.Add(n - dgv.RowCount)
            End Set
        End Property

        Public Property Cols As Integer
            Get
                Return dgv.ColumnCount
            End Get
            Set(value As Integer)
                Dim n As Integer = Math.Max(1, value)
                If n < dgv.ColumnCount Then StopEditing()
                Do While dgv.ColumnCount > n
                    dgv.Columns.RemoveAt(dgv.ColumnCount - 1)
                Loop
                Do While dgv.ColumnCount < n
                    Dim dc As New DataGridViewTextBoxColumn With {.SortMode = DataGridViewColumnSortMode.NotSortable,
                        .ValueType = GetType(String), .Width = If(dgv.ColumnCount = 0, 40, 80)}
                    dc.Tag = New Column(dc)
                    If dgv.ColumnCount = 0 Then
                        dc.ReadOnly = True
                        dc.Frozen = True
                        dc.DefaultCellStyle.BackColor = SystemColors.Control
                    End If
                    dgv.Columns.Add(dc)
                Loop
            End Set
        End Property

        Public Function Cell(row As Integer, col As Integer) As Cell
            Return New Cell(Me, row, col)
        End Function

        Public Function Column(col As Integer) As Column
            Return DirectCast(dgv.Columns(col).Tag, Column)
        End Function

        Public Function Row(index As Integer) As Row
            Return New Row(Me, index)
        End Function

        ''' <summary>The list of a ComboBox column; it is shown over the cell being edited.</summary>
        Public Function ComboBox(col As Integer) As ComboBox
            Dim c As Column = Column(col)
            If c.Combo Is Nothing Then
                c.Combo = New ComboBox With {.Owner = Me, .Visible = False}
                dgv.Controls.Add(c.Combo)
            End If
            Return c.Combo
        End Function

        ''' <summary>The current cell; Row 0 and Col 0 when there is none.</summary>
        Public ReadOnly Property ActiveCell As Cell
            Get
                Dim cc As DataGridViewCell = dgv.CurrentCell
                If cc Is Nothing Then Return New Cell(Me, 0, 0)
                Return New Cell(Me, cc.RowIndex + 1, cc.ColumnIndex)
            End Get
        End Property

        Friend Function DgvCell(row As Integer, col As Integer) As DataGridViewCell
            If row = 0 Then Return dgv.Columns(col).HeaderCell
            Return dgv.Rows(row - 1).Cells(col)
        End Function

        Friend Function RawText(row As Integer, col As Integer) As String
            Return Convert.ToString(DgvCell(row, col).Value)
        End Function

        ''' <summary>The stored text, or the text being typed while the cell is edited.</summary>
        Friend Function GetText(row As Integer, col As Integer) As String
            If editor IsNot Nothing AndAlso editorRow = row AndAlso editorCol = col Then Return editor.Text
            If IsEditing(row, col) Then Return dgv.EditingControl.Text
            Return RawText(row, col)
        End Function

        Friend Sub SetText(row As Integer, col As Integer, text As String)
            If text Is Nothing Then text = ""
            Dim old As String = RawText(row, col)
            DgvCell(row, col).Value = text
            If editor IsNot Nothing AndAlso editorRow = row AndAlso editorCol = col Then LoadEditor(text)
            If IsEditing(row, col) Then
                dgv.EditingControl.Text = text
                editOldText = text
            End If
            If text <> old Then RaiseEvent CellChange(Me, New CellChangeEventArgs(row, col))
        End Sub

        Private Function IsEditing(row As Integer, col As Integer) As Boolean
            Dim cc As DataGridViewCell = dgv.CurrentCell
            Return row > 0 AndAlso cc IsNot Nothing AndAlso cc.RowIndex = row - 1 AndAlso cc.ColumnIndex = col AndAlso
                dgv.IsCurrentCellInEditMode AndAlso dgv.EditingControl IsNot Nothing
        End Function

        ''' <summary>The text as shown: row numbers in column 0, the column's FormatString applied.</summary>
        Friend Function DisplayText(row As Integer, col As Integer) As String
            If row > 0 AndAlso col = 0 AndAlso mDisplayRowNumber Then Return row.ToString()
            Dim t As String = RawText(row, col)
            Dim fmt As String = Column(col).FormatString
            If row = 0 OrElse t = "" OrElse String.IsNullOrEmpty(fmt) Then Return t
            If fmt.IndexOfAny("dMyHhms".ToCharArray()) >= 0 Then
                Dim d As Date
                If Date.TryParse(t, d) Then Return d.ToString(fmt)
            Else
                Dim n As Double
                If Double.TryParse(t, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.CurrentCulture, n) Then Return n.ToString(fmt)
            End If
            Return t
        End Function

        Friend Function BoldFont() As Font
            Return New Font(If(dgv.DefaultCellStyle.Font, dgv.Font), FontStyle.Bold)
        End Function

        Friend Sub InvalidateCell(row As Integer, col As Integer)
            If row = 0 Then dgv.InvalidateColumn(col) Else dgv.InvalidateCell(col, row - 1)
        End Sub

        Friend Sub DeleteRow(row As Integer)
            If row < 1 OrElse row > dgv.RowCount Then Return
            StopEditing()
            dgv.Rows.RemoveAt(row - 1)
        End Sub

        Friend Sub SetFocusTo(row As Integer, col As Integer)
            If row < 1 OrElse row > dgv.RowCount OrElse Not dgv.Columns(col).Visible Then Return
            If deferFocus > 0 Then
                ' The DataGridView can't move its current cell from inside its own events.
                BeginInvoke(New Action(Sub() SetFocusTo(row, col)))
                Return
            End If
            dgv.CurrentCell = dgv(col, row - 1)
            If editor IsNot Nothing Then editor.Focus() Else dgv.Focus()
        End Sub

        ''' <summary>Drops the edit in progress (before rows or columns go away).</summary>
        Private Sub StopEditing()
            HideEditor(False)
            If dgv.IsCurrentCellInEditMode Then
                dgv.CancelEdit()
                dgv.EndEdit()
            End If
        End Sub

        Private Sub RaiseUserChange(row As Integer, col As Integer)
            deferFocus += 1
            Try
                RaiseEvent CellChange(Me, New CellChangeEventArgs(row, col))
            Finally
                deferFocus -= 1
            End Try
        End Sub
#End Region

#Region "Appearance"
        Public WriteOnly Property BackColor2 As Color
            Set(value As Color)
                dgv.AlternatingRowsDefaultCellStyle.BackColor = value
            End Set
        End Property

        Public WriteOnly Property BackColorBkg As Color
            Set(value As Color)
                dgv.BackgroundColor = value
            End Set
        End Property

        Public WriteOnly Property GridColor As Color
            Set(value As Color)
                dgv.GridColor = value
            End Set
        End Property

        Public Property CheckedImage As Bitmap
        Public Property UncheckedImage As Bitmap

        ''' <summary>The font of the cells and headers; Font stays the control's own font.</summary>
        Public Shadows WriteOnly Property DefaultFont As Font
            Set(value As Font)
                ' This shadows the WinForms Control.DefaultFont, which is a Shared read-only
                ' property giving the system's default font. Here it is a write-only instance
                ' setting that reaches only the inner DataGridView's cell style and column header
                ' style.
                dgv.DefaultCellStyle.Font = value
                dgv.ColumnHeadersDefaultCellStyle.Font = value
            End Set
        End Property

        Public Property DefaultRowHeight As Short
            Get
                Return CShort(dgv.RowTemplate.Height)
            End Get
            Set(value As Short)
                dgv.RowTemplate.Height = value
                For Each r As DataGridViewRow In dgv.Rows
                    r.Height = value
                Next
            End Set
        End Property

        Public WriteOnly Property MultiSelect As Boolean
            Set(value As Boolean)
                dgv.MultiSelect = value
            End Set
        End Property

        Public WriteOnly Property NullText As String
            Set(value As String)
                dgv.DefaultCellStyle.NullValue = value
            End Set
        End Property

        Public Shadows WriteOnly Property BorderStyle As BorderStyleEnum
            Set(value As BorderStyleEnum)
                ' This shadows UserControl.BorderStyle, which draws a border around the control
                ' itself. This one sets only the inner DataGridView's border, which the
                ' constructor starts at None.
                dgv.BorderStyle = CType(value, System.Windows.Forms.BorderStyle)
            End Set
        End Property

        Public WriteOnly Property DisplayRowArrow As Boolean
            Set(value As Boolean)
                dgv.RowHeadersVisible = value
            End Set
        End Property

        Public Property DisplayRowNumber As Boolean
            Get
                Return mDisplayRowNumber
            End Get
            Set(value As Boolean)
                mDisplayRowNumber = value
                dgv.InvalidateColumn(0)
            End Set
        End Property

        Public ReadOnly Property PageSetup As New PageSetup

        Protected Overrides Sub OnContextMenuStripChanged(e As EventArgs)
            MyBase.OnContextMenuStripChanged(e)
            dgv.ContextMenuStrip = ContextMenuStrip
        End Sub

        Private Sub dgv_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgv.CellFormatting
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            ' The current cell of an editable column shows (and edits) its raw text.
            Dim cc As DataGridViewCell = dgv.CurrentCell
            If cc IsNot Nothing AndAlso cc.RowIndex = e.RowIndex AndAlso cc.ColumnIndex = e.ColumnIndex AndAlso
                Not dgv.Columns(e.ColumnIndex).ReadOnly Then Return
            Dim shown As String = DisplayText(e.RowIndex + 1, e.ColumnIndex)
            If shown <> RawText(e.RowIndex + 1, e.ColumnIndex) Then
                e.Value = shown
                e.FormattingApplied = True
            End If
        End Sub

        Private Sub dgv_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgv.CellPainting
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim b As Integer() = TryCast(dgv(e.ColumnIndex, e.RowIndex).Tag, Integer())
            If b Is Nothing Then Return
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
            Dim r As Rectangle = e.CellBounds
            If b(EdgeEnum.xlEdgeLeft) > 0 Then e.Graphics.DrawLine(Pens.Black, r.Left, r.Top, r.Left, r.Bottom - 1)
            If b(EdgeEnum.xlEdgeBottom) > 0 Then e.Graphics.DrawLine(Pens.Black, r.Left, r.Bottom - 1, r.Right - 1, r.Bottom - 1)
            e.Handled = True
        End Sub
#End Region

#Region "Editing"
        Private Sub dgv_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgv.CellBeginEdit
            ' ComboBox and AdvancedDate cells are edited in the control shown over them.
            If Column(e.ColumnIndex).CellType <> CellTypeEnum.TextBox Then
                e.Cancel = True
                Return
            End If
            editOldText = RawText(e.RowIndex + 1, e.ColumnIndex)
        End Sub

        Private Sub dgv_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellEndEdit
            If RawText(e.RowIndex + 1, e.ColumnIndex) <> editOldText Then RaiseUserChange(e.RowIndex + 1, e.ColumnIndex)
        End Sub

        Private Sub dgv_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles dgv.EditingControlShowing
            Dim tb As TextBox = TryCast(e.Control, TextBox)
            Dim max As Integer = Column(dgv.CurrentCell.ColumnIndex).MaxLength
            If tb IsNot Nothing Then tb.MaxLength = If(max > 0, max, 32767)
        End Sub

        Private Sub dgv_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgv.CurrentCellChanged
            HideEditor(True)
            Dim cc As DataGridViewCell = dgv.CurrentCell
            If cc Is Nothing Then Return
            Dim c As Column = Column(cc.ColumnIndex)
            If c.CellType = CellTypeEnum.TextBox OrElse c.Locked Then Return
            If c.CellType = CellTypeEnum.ComboBox Then
                editor = ComboBox(cc.ColumnIndex)
            Else
                If datePicker Is Nothing Then
                    datePicker = New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Visible = False}
                    dgv.Controls.Add(datePicker)
                End If
                editor = datePicker
            End If
            editorRow = cc.RowIndex + 1
            editorCol = cc.ColumnIndex
            LoadEditor(RawText(editorRow, editorCol))
            PlaceEditor()
            If dgv.Focused Then editor.Focus()
        End Sub

        Private Sub PlaceEditor() Handles dgv.Scroll, dgv.ColumnWidthChanged, dgv.RowHeightChanged
            If editor Is Nothing Then Return
            Dim r As Rectangle = dgv.GetCellDisplayRectangle(editorCol, editorRow - 1, False)
            editor.SetBounds(r.X, r.Y, r.Width, r.Height)
            editor.Visible = r.Width > 0 AndAlso r.Height > 0
            editor.BringToFront()
        End Sub

        Private Sub LoadEditor(text As String)
            loadingEditor = True
            Try
                Dim cb As ComboBox = TryCast(editor, ComboBox)
                If cb IsNot Nothing Then
                    If cb.Text <> text Then
                        cb.SelectedIndex = cb.FindStringExact(text)
                        cb.Text = text
                    End If
                Else
                    Dim d As Date
                    If Date.TryParse(text, d) Then datePicker.Value = d
                End If
            Finally
                loadingEditor = False
            End Try
        End Sub

        ''' <summary>Hides the control shown over a cell; with commit its text goes into the cell.</summary>
        Private Sub HideEditor(commit As Boolean)
            Dim ed As Control = editor
            If ed Is Nothing Then Return
            editor = Nothing
            If ed.ContainsFocus Then dgv.Focus()
            ed.Visible = False
            If commit AndAlso TypeOf ed Is ComboBox AndAlso editorRow <= dgv.RowCount AndAlso ed.Text <> RawText(editorRow, editorCol) Then
                DgvCell(editorRow, editorCol).Value = ed.Text
                RaiseUserChange(editorRow, editorCol)
            End If
        End Sub

        ''' <summary>An item was chosen in a ComboBox cell's list.</summary>
        Friend Sub ComboChosen(cb As ComboBox)
            If loadingEditor OrElse editor IsNot cb OrElse cb.SelectedIndex < 0 Then Return
            Dim row As Integer = editorRow, col As Integer = editorCol
            SetText(row, col, cb.GetItemText(cb.SelectedIndex))
            RaiseEvent ComboClick(Me, New ComboClickEventArgs(row, col))
        End Sub

        Private Sub ComboEnter(cb As ComboBox)
            If editor IsNot cb OrElse cb.FindStringExact(cb.Text) < 0 Then Return
            cb.SelectedIndex = cb.FindStringExact(cb.Text)
            ComboChosen(cb)
        End Sub

        Private Sub datePicker_ValueChanged(sender As Object, e As EventArgs) Handles datePicker.ValueChanged
            If loadingEditor OrElse editor IsNot datePicker Then Return
            SetText(editorRow, editorCol, datePicker.Value.ToShortDateString())
        End Sub

        ''' <summary>False when a Numeric column's mask refuses the typed character.</summary>
        Private Function MaskAllows(ch As Char) As Boolean
            Dim tb As TextBox = TryCast(dgv.EditingControl, TextBox)
            If tb Is Nothing OrElse Not dgv.IsCurrentCellInEditMode OrElse Char.IsControl(ch) Then Return True
            Dim c As Column = Column(dgv.CurrentCell.ColumnIndex)
            If c.Mask <> MaskEnum.Numeric Then Return True
            Dim t As String = tb.Text.Remove(tb.SelectionStart, tb.SelectionLength).Insert(tb.SelectionStart, ch)
            Return Regex.IsMatch(t, "^-?\d*" & If(c.DecimalLength > 0, "(\.\d{0," & c.DecimalLength & "})?", "") & "$")
        End Function
#End Region

#Region "Keys and mouse"
        ''' <summary>
        ''' Every key message for the DataGridView, its editing control or a ComboBox/DateTimePicker
        ''' shown over a cell passes here once (after the form's KeyPreview) and is raised as the
        ''' Grid's KeyDown, KeyUp and KeyPress; a handled key goes no further.
        ''' </summary>
        Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
            If IsDisposed Then Return True
            ' A message comes twice in a row: first from InnerGrid, before the DataGridView's own
            ' keys, then on its way up; Mono also hands some on to another window (DataGridView to
            ' its editing TextBox, ComboBox to its inner TextBox). The second time it gets the
            ' first answer.
            If m.Msg = lastKey.Msg AndAlso m.WParam = lastKey.WParam AndAlso m.LParam = lastKey.LParam Then Return lastKeyResult
            lastKey = m
            lastKeyResult = MyBase.ProcessKeyPreview(m) OrElse RaiseKey(m)
            Return lastKeyResult
        End Function

        ''' <summary>
        ''' The DataGridView keeps keys such as F2, Enter and Escape for its editing; the Grid, and
        ''' the form's KeyPreview above it, see them first.
        ''' </summary>
        Private Class InnerGrid
            Inherits DataGridView

            Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
                Dim g As Grid = TryCast(Parent, Grid)
                If g IsNot Nothing AndAlso g.ProcessKeyPreview(m) Then Return True
                Return MyBase.ProcessKeyPreview(m)
            End Function
        End Class

        Private Function RaiseKey(m As Message) As Boolean
            Dim code As Integer = CInt(m.WParam.ToInt64() And &HFFFF)
            Select Case m.Msg
                Case WM_KEYDOWN
                    Dim e As New KeyEventArgs(CType(code, Keys) Or ModifierKeys)
                    OnKeyDown(e)
                    If e.Handled Then Return True
                    ' Enter in a ComboBox cell chooses the item its text names, once the text is final.
                    If e.KeyCode = Keys.Enter AndAlso TypeOf editor Is ComboBox Then BeginInvoke(New Action(Of ComboBox)(AddressOf ComboEnter), editor)
                    Return False
                Case WM_KEYUP
                    Dim e As New KeyEventArgs(CType(code, Keys) Or ModifierKeys)
                    OnKeyUp(e)
                    Return e.Handled
                Case WM_CHAR
                    Dim e As New KeyPressEventArgs(ChrW(code))
                    OnKeyPress(e)
                    Return e.Handled OrElse Not MaskAllows(e.KeyChar)
            End Select
            Return False
        End Function

        Private Sub dgv_MouseDown(sender As Object, e As MouseEventArgs) Handles dgv.MouseDown
            ' Under Mono a grid clicked while another grid's editing control has the focus doesn't take it, and keys
            ' then reach no window. Taken before the current cell moves, so that a ComboBox cell's box gets it in turn.
            If Not dgv.ContainsFocus Then dgv.Focus()
        End Sub

        Private Sub dgv_MouseClick(sender As Object, e As MouseEventArgs) Handles dgv.MouseClick
            OnMouseClick(e)
        End Sub

        Private Sub dgv_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles dgv.MouseDoubleClick
            Dim h As DataGridView.HitTestInfo = dgv.HitTest(e.X, e.Y)
            If h.RowIndex >= 0 AndAlso h.ColumnIndex >= 0 AndAlso Not dgv(h.ColumnIndex, h.RowIndex) Is dgv.CurrentCell Then
                dgv.CurrentCell = dgv(h.ColumnIndex, h.RowIndex)
            End If
            OnMouseDoubleClick(e)
        End Sub
#End Region

    End Class

    ''' <summary>One cell, by row and column; also what ActiveCell returns.</summary>
    Public Class Cell
        Private ReadOnly grid As Grid
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer

        Friend Sub New(grid As Grid, row As Integer, col As Integer)
            Me.grid = grid
            Me.Row = row
            Me.Col = col
        End Sub

        Public Property Text As String
            Get
                Return grid.GetText(Row, Col)
            End Get
            Set(value As String)
                grid.SetText(Row, Col, value)
            End Set
        End Property

        Public Property FontBold As Boolean
            Get
                Dim f As Font = grid.DgvCell(Row, Col).Style.Font
                Return f IsNot Nothing AndAlso f.Bold
            End Get
            Set(value As Boolean)
                grid.DgvCell(Row, Col).Style.Font = If(value, grid.BoldFont(), Nothing)
            End Set
        End Property

        Public WriteOnly Property Alignment As AlignmentEnum
            Set(value As AlignmentEnum)
                grid.DgvCell(Row, Col).Style.Alignment = CType(value, DataGridViewContentAlignment)
            End Set
        End Property

        ''' <summary>The line width drawn on that edge of the cell (0 for none).</summary>
        Public WriteOnly Property Border(edge As EdgeEnum) As Integer
            Set(value As Integer)
                Dim dc As DataGridViewCell = grid.DgvCell(Row, Col)
                If dc.Tag Is Nothing Then dc.Tag = New Integer(EdgeEnum.xlEdgeBottom) {}
                DirectCast(dc.Tag, Integer())(edge) = value
                grid.InvalidateCell(Row, Col)
            End Set
        End Property

        Public Sub SetFocus()
            grid.SetFocusTo(Row, Col)
        End Sub
    End Class

    Public Class Column
        Private ReadOnly dc As DataGridViewColumn
        Friend Combo As ComboBox
        Public Property CellType As CellTypeEnum = CellTypeEnum.TextBox
        Public Property FormatString As String = ""
        Public Property MaxLength As Integer
        Public Property Mask As MaskEnum = MaskEnum.None
        Public Property DecimalLength As Integer = 2

        Friend Sub New(dc As DataGridViewColumn)
            Me.dc = dc
        End Sub

        Public Property Width As Integer
            Get
                Return dc.Width
            End Get
            Set(value As Integer)
                dc.Width = Math.Max(dc.MinimumWidth, value)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return dc.Visible
            End Get
            Set(value As Boolean)
                dc.Visible = value
            End Set
        End Property

        Public Property Locked As Boolean
            Get
                Return dc.ReadOnly
            End Get
            Set(value As Boolean)
                dc.ReadOnly = value
            End Set
        End Property

        Public WriteOnly Property Alignment As AlignmentEnum
            Set(value As AlignmentEnum)
                dc.DefaultCellStyle.Alignment = CType(value, DataGridViewContentAlignment)
            End Set
        End Property
    End Class

    Public Class Row
        Private ReadOnly grid As Grid
        Private ReadOnly index As Integer

        Friend Sub New(grid As Grid, index As Integer)
            Me.grid = grid
            Me.index = index
        End Sub

        Public Sub Delete()
            grid.DeleteRow(index)
        End Sub
    End Class

    Public Class PageSetup
        Public Property CenterHorizontally As Boolean
        Public Property PrintFixedRow As Boolean
        Public Property PrintGridLines As Boolean
    End Class

    ''' <summary>
    ''' A ComboBox column's list. It is a real ComboBox, so the program's FillItemData fills it like
    ''' any other; the grid shows it over the cell being edited.
    ''' </summary>
    Public Class ComboBox
        Inherits System.Windows.Forms.ComboBox

        Friend Owner As Grid

        Public WriteOnly Property AutoComplete As Boolean
            Set(value As Boolean)
                AutoCompleteSource = AutoCompleteSource.ListItems
                AutoCompleteMode = If(value, AutoCompleteMode.SuggestAppend, AutoCompleteMode.None)
            End Set
        End Property

        ''' <summary>The text shown for the item at that index.</summary>
        Public Overloads Function GetItemText(index As Integer) As String
            ' An Integer argument picks this overload, so it gives the text of the item at that
            ' index. The inherited WinForms GetItemText(Object) would give the text of the number
            ' itself. An index outside Items throws ArgumentOutOfRangeException.
            Return MyBase.GetItemText(Items(index))
        End Function

        Protected Overrides Sub OnSelectionChangeCommitted(e As EventArgs)
            MyBase.OnSelectionChangeCommitted(e)
            If Owner IsNot Nothing Then Owner.ComboChosen(Me)
        End Sub

        ''' <summary>Enter comes to the grid as a key (it chooses the item the text names).</summary>
        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Return keyData = Keys.Enter OrElse MyBase.IsInputKey(keyData)
        End Function
    End Class

End Namespace
