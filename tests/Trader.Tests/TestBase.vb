Imports System.IO
Imports System.Reflection
Imports MySqlConnector

<Assembly: Apartment(Threading.ApartmentState.STA)>

''' <summary>
''' Before each test: the database back to its seed rows, the program started as Sub Main does
''' and frmMain shown. While a test runs, message boxes are closed and their text kept, and a
''' dialog of an expected type is handed to the test's action.
''' </summary>
Public MustInherit Class TestBase
    Protected Messages As New List(Of String)
    Private Dialogs As New Dictionary(Of Type, Action(Of Form))
    Private WithEvents Watcher As New Timer With {.Interval = 50}

    Protected ReadOnly Property Main As frmMain
        Get
            Return Trader.My.MyProject.Forms.frmMain
        End Get
    End Property

    <SetUp>
    Public Sub StartProgram()
        If cn IsNot Nothing Then cn.Close()
        mdlMain.Start()
        Dim sql As String = File.ReadAllText(Path.Combine(TestContext.CurrentContext.TestDirectory, "Trader.sql"))
        Using cmd As New MySqlCommand("DROP DATABASE IF EXISTS trader; CREATE DATABASE trader; USE trader;" & vbLf & sql, cn)
            cmd.ExecuteNonQuery()
        End Using
        cn.Close()
        mdlMain.Start()
        Try
            DeleteSetting("BRARIMEX")
        Catch ex As Exception
        End Try
        Main.Show()
        Application.DoEvents()
        Messages.Clear()
        Dialogs.Clear()
        Watcher.Start()
    End Sub

    <TearDown>
    Public Sub CloseWindows()
        Watcher.Stop()
        For Each f As Form In Main.MdiChildren
            f.Dispose()
        Next
        Application.DoEvents()
    End Sub

    Private Sub Watcher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watcher.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                f.Close()
            ElseIf Dialogs.ContainsKey(f.GetType()) AndAlso f.Visible Then
                Dim Act As Action(Of Form) = Dialogs(f.GetType())
                Dialogs.Remove(f.GetType())
                ' Run after this tick, so that a message box the action raises is closed too.
                f.BeginInvoke(Act, f)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs the action on the next window of type T that is shown while the test waits.
    ''' </summary>
    Protected Sub OnDialog(Of T As Form)(ByVal Act As Action(Of T))
        Dialogs(GetType(T)) = Sub(f) Act(DirectCast(f, T))
    End Sub

    ''' <summary>
    ''' Answers the next save dialog as a user does: the file name typed into its box, then Save.
    ''' Mono shows a SaveFileDialog as a form whose owner field is the dialog.
    ''' </summary>
    Protected Sub OnSaveDialog(ByVal FileName As String)
        Dim Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim DialogForm As Type = GetType(CommonDialog).GetNestedType("DialogForm", BindingFlags.NonPublic)
        Dialogs(DialogForm) = Sub(f)
                                  Dim fd As Object = DialogForm.GetField("owner", Flags).GetValue(f)
                                  DirectCast(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(fd), ComboBox).Text = FileName
                                  DirectCast(GetType(FileDialog).GetField("openSaveButton", Flags).GetValue(fd), Button).PerformClick()
                              End Sub
    End Sub

    ''' <summary>
    ''' Raises an event through its protected On... method (OnKeyDown, OnKeyPress and so on), or
    ''' hands a message to WndProc, as the user's key or mouse does.
    ''' </summary>
    Protected Sub Raise(ByVal Target As Object, ByVal OnMethod As String, ByVal e As Object)
        Target.GetType().GetMethod(OnMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, New Object() {e})
    End Sub

    ''' <summary>
    ''' Raises KeyDown on the control, as a key press does.
    ''' </summary>
    Protected Sub Press(ByVal c As Control, ByVal Key As Keys)
        Raise(c, "OnKeyDown", New KeyEventArgs(Key))
    End Sub

    ''' <summary>
    ''' Raises KeyPress on the control, as typing the character does.
    ''' </summary>
    Protected Sub Type(ByVal c As Control, ByVal ch As Char)
        Raise(c, "OnKeyPress", New KeyPressEventArgs(ch))
    End Sub

    ''' <summary>
    ''' Opens a window from frmMain's menu and returns it.
    ''' </summary>
    Protected Function OpenFromMenu(Of T As Form)(ByVal Item As ToolStripMenuItem) As T
        Dim Before() As Form = Main.MdiChildren
        Item.PerformClick()
        Return Main.MdiChildren.Except(Before).OfType(Of T)().Single()
    End Function

    ''' <summary>
    ''' Opens Stock History from the menu and waits for its item list.
    ''' </summary>
    Protected Function OpenStockHistory() As frmStockHistory
        Dim fm As frmStockHistory = OpenFromMenu(Of frmStockHistory)(Main.StockHistoryMenuItem)
        Dim Limit As Date = Now.AddSeconds(10)
        Do While (fm.bw.IsBusy OrElse fm.cboItemCode.Items.Count = 0) AndAlso Now < Limit
            Application.DoEvents()
        Loop
        Return fm
    End Function

    ''' <summary>
    ''' The first grid row whose cell in that column holds the text, or -1.
    ''' </summary>
    Protected Function FindRow(ByVal fm As frmStockHistory, ByVal Col As Integer, ByVal Text As String) As Integer
        For r As Integer = 1 To fm.grd.Rows - 1
            If fm.grd.Cell(r, Col).Text = Text Then Return r
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Chooses the item with that text in a grid's ComboBox cell, as a pick from its list does.
    ''' </summary>
    Protected Sub Pick(ByVal g As FlexCell.Grid, ByVal Row As Integer, ByVal Col As Integer, ByVal Text As String)
        g.Cell(Row, Col).SetFocus()
        Dim cb As FlexCell.ComboBox = g.ComboBox(Col)
        cb.SelectedIndex = cb.FindStringExact(Text)
        Raise(cb, "OnSelectionChangeCommitted", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Types the text into a grid cell: the cell takes it and the grid raises KeyUp.
    ''' </summary>
    Protected Sub Type(ByVal g As FlexCell.Grid, ByVal Row As Integer, ByVal Col As Integer, ByVal Text As String)
        g.Cell(Row, Col).SetFocus()
        g.Cell(Row, Col).Text = Text
        Raise(g, "OnKeyUp", New KeyEventArgs(Keys.D0))
    End Sub

    Protected Sub Exec(ByVal sql As String, ByVal ParamArray Values() As Object)
        Assert.AreNotEqual(0, New clsdbConnect("").ExecuteQuery(sql, Values), sql)
    End Sub

    Protected Function Query(ByVal sql As String) As DataTable
        Return New clsdbConnect("").GetDataTable(sql, False)
    End Function

    Protected Function Scalar(ByVal sql As String) As Object
        Using cmd As New MySqlCommand(sql, cn)
            Return cmd.ExecuteScalar()
        End Using
    End Function
End Class
