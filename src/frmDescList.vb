''' <summary>
''' Lets the user add a new entry to tblList or rename an existing one. LoadWindow must run before
''' the form loads, because Load reads the edit flag and row id it stores. Load fills the text box's
''' autocomplete list with every existing name and, in edit mode, shows the current name. Save
''' checks permission, rejects an empty name, and on create also rejects a duplicate name. It then
''' runs an UPDATE, or an INSERT using an id from GetMaxID. F2 saves and Escape closes.
''' </summary>
Public Class frmDescList
    Dim obj As New clsdbConnect("")
    Dim EditMode As Boolean
    Dim tp As Boolean
    Dim RefId As Integer
    Dim objItem As Object = Nothing
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim sql As String
        Dim Rollback As Boolean
        Try
            If EditMode = True Then
                ' Edit mode needs EDIT permission and create mode needs CREATE; a failed check
                ' leaves the form unchanged.
                If CheckPermission("List", modPrevent.EDIT) = False Then Exit Sub
            Else
                If CheckPermission("List", modPrevent.CREATE) = False Then Exit Sub
                ' Single quotes are doubled so that a name like O'Neil becomes O''Neil inside the
                ' SQL literal; this duplicate check runs only when creating.
                If obj.isExist("SELECT [List] FROM [tblList] WHERE [List] ='" & txtList.Text.Replace("'", "''") & "'") = True Then
                    MsgBox("List already Exist")
                    Exit Sub
                End If
            End If
            If txtList.Text = "" Then
                MsgBox("You please enter List", MsgBoxStyle.Information)
                txtList.Focus()
                Exit Sub
            End If

            If EditMode = True Then
                ' The N prefix sends the name as Unicode text, and the row is chosen by the RefId
                ' passed to LoadWindow.
                sql = "UPDATE [tblList] SET [List] =N'" & txtList.Text.Replace("'", "''") & "' WHERE [ListID]=" & RefId
            Else
                RefId = obj.GetMaxID("[ListID]", "[tblList]")
                sql = "INSERT INTO [tblList] ([ListID],[List],[Active]) VALUES(" & RefId & ",N'" & txtList.Text.Replace("'", "''") & "','True')"
            End If
            ' Zero affected rows counts as failure, so the form stays open with the typed text
            ' kept.
            If obj.ExecuteQuery(sql) = 0 Then Rollback = True
            If Rollback = False Then
                If EditMode = True Then
                    Me.Close()
                Else
                    ' After a successful insert the box is cleared so the next entry can be typed
                    ' at once.
                    txtList.Text = ""
                    txtList.Focus()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub frmDescList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ds As DataSet
        Dim dr As DataRow
        Try
            ds = obj.ExcuteSelectQuery("SELECT [List] FROM [tblList]")
            For Each dr In ds.Tables(0).Rows
                txtList.AutoCompleteCustomSource.Add(dr.Item("List").ToString)
            Next

            If EditMode = True Then
                ds = obj.ExcuteSelectQuery("SELECT [List] FROM [tblList] WHERE [ListID]=" & RefId)
                ' If no row matches RefId the box stays empty; if several match, the last one
                ' wins.
                For Each dr In ds.Tables(0).Rows
                    txtList.Text = dr.Item("List").ToString
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub frmDescList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim myLeft, myTop, mySizeWidth, mySizeHeight As Double
        mySizeHeight = frmMain.Size.Height
        mySizeWidth = frmMain.Size.Width
        ' Centres the form against frmMain's size: a main width of 1000 and a form width of 400
        ' give 500 - 200 - 7 = 293, and the top is raised a further 100.
        myLeft = (mySizeWidth / 2) - (Me.Size.Width / 2) - 7
        myTop = (mySizeHeight / 2) - (Me.Size.Height / 2) - 100
        Me.Left = myLeft
        Me.Top = myTop
    End Sub

    Private Sub frmDescList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then btnSave_Click(sender, e)
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Public Sub LoadWindow(ByVal _EditMode As Boolean, Optional ByVal _RefId As Integer = 0, Optional ByVal _tp As Boolean = False, Optional ByVal _objItem As Object = Nothing)
        EditMode = _EditMode
        tp = _tp
        RefId = _RefId
        objItem = _objItem
    End Sub
    Private Sub txtList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtList.KeyDown
        SetFocus(e)
    End Sub

    Private Sub txtDescription_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        SetFocus(e)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
