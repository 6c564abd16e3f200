Imports System.Configuration
Imports System.Globalization
Imports System.Threading
Imports MySqlConnector

''' <summary>
''' The program's start and the globals that every window reads: the connection, the settings,
''' the dates of the financial year and the ledger and item lists.
''' </summary>
Module mdlMain
    Public cn As MySqlConnection
    Public Trans As MySqlTransaction
    Public UserID As Integer
    Public LoginDate, FyStartDate, FyEndDate As Date
    Public BarCode, AdvancedSearch, GExpiry, GBlockNegativeStock As Boolean
    Public GQtyRound, GPriceRound, GCurrencyRound As Integer
    Public GPrefixBatch As String = ""
    Public GCompanyState As String = ""
    Public dtLM, dtIM As DataTable
    Public ascLM As New AutoCompleteStringCollection

    Public Sub Main()
        Start()
        Application.EnableVisualStyles()
        Application.Run(frmMain)
    End Sub

    ''' <summary>
    ''' Everything Main does before the first window. The forms write dates into SQL as text in
    ''' the current culture, so the culture writes them year first: 2026-12-15 14:30:00.
    ''' </summary>
    Public Sub Start()
        Dim ci As CultureInfo = CType(CultureInfo.InvariantCulture.Clone(), CultureInfo)
        ci.DateTimeFormat.ShortDatePattern = "yyyy-MM-dd"
        ci.DateTimeFormat.LongTimePattern = "HH:mm:ss"
        CultureInfo.DefaultThreadCurrentCulture = ci
        Thread.CurrentThread.CurrentCulture = ci

        cn = New MySqlConnection(ConfigurationManager.ConnectionStrings("Trader").ConnectionString)
        cn.Open()
        UserID = Val(ConfigurationManager.AppSettings("UserID"))
        LoadSettings()

        LoginDate = Date.Today
        If LoginDate.Month >= 4 Then
            FyStartDate = New Date(LoginDate.Year, 4, 1)
        Else
            FyStartDate = New Date(LoginDate.Year - 1, 4, 1)
        End If
        FyEndDate = FyStartDate.AddYears(1).AddDays(-1)

        Dim obj As New clsdbConnect("")
        dtLM = obj.GetDataTable("SELECT [LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup] FROM [tblLedger] ORDER BY [LedgerName]", False)
        ascLM = New AutoCompleteStringCollection
        For Each dr As DataRow In dtLM.Rows
            ascLM.Add(dr("LedgerName").ToString())
        Next
        dtIM = obj.GetDataTable("SELECT [ItemID],[ItemName] FROM [tblItemMaster] ORDER BY [ItemName]", False)
    End Sub

    ''' <summary>
    ''' Rows with an empty SystemName come first, so this machine's own rows replace them.
    ''' </summary>
    Public Sub LoadSettings()
        Dim obj As New clsdbConnect("")
        Dim dt As DataTable = obj.GetDataTable("SELECT [KeyName],[ValueName] FROM [tblSettings] WHERE [SystemName]='' OR [SystemName]=@p0 ORDER BY [SystemName]", False, GetSystemName())
        For Each dr As DataRow In dt.Rows
            Dim Value As String = dr("ValueName").ToString()
            Select Case dr("KeyName").ToString()
                Case "BarCode" : BarCode = (Value = "True")
                Case "AdvancedSearch" : AdvancedSearch = (Value = "True")
                Case "GExpiry" : GExpiry = (Value = "True")
                Case "GBlockNegativeStock" : GBlockNegativeStock = (Value = "True")
                Case "GQtyRound" : GQtyRound = Val(Value)
                Case "GPriceRound" : GPriceRound = Val(Value)
                Case "GCurrencyRound" : GCurrencyRound = Val(Value)
                Case "GPrefixBatch" : GPrefixBatch = Value
                Case "GCompanyState" : GCompanyState = Value
            End Select
        Next
    End Sub

    Public Function GetSystemName() As String
        Return My.Computer.Name
    End Function

    ''' <summary>
    ''' Enter moves on to the next control, as Tab does.
    ''' </summary>
    Public Sub SetFocus(ByVal e As KeyEventArgs)
        If e.KeyCode <> Keys.Enter Then Exit Sub
        ' The window holding the focus (the MDI parent holds it too) and the control in it.
        Dim f As Form = Nothing
        For Each o As Form In Application.OpenForms
            If o.ContainsFocus AndAlso Not o.IsMdiContainer Then f = o
        Next
        Dim c As Control = f
        Do While c IsNot Nothing AndAlso Not c.Focused
            Dim Inner As Control = Nothing
            For Each x As Control In c.Controls
                If x.ContainsFocus Then Inner = x
            Next
            c = Inner
        Loop
        If c Is Nothing Then Exit Sub
        e.SuppressKeyPress = True
        f.SelectNextControl(c, True, True, True, True)
    End Sub

    ''' <summary>
    ''' Fills a combo, or a grid column's list, with a ValueDescriptionPair per row: the first
    ''' column is the value and the second the text. With AddNone the list starts with
    ''' &lt;NONE&gt; (value 0), selected.
    ''' </summary>
    Public Sub FillItemData(ByVal cbo As ComboBox, ByVal sql As String, ByVal AddNone As Boolean)
        Dim obj As New clsdbConnect("")
        cbo.Items.Clear()
        If AddNone Then cbo.Items.Add(New ValueDescriptionPair(0, "<NONE>"))
        For Each dr As DataRow In obj.GetDataTable(sql, False).Rows
            cbo.Items.Add(New ValueDescriptionPair(dr(0), dr(1).ToString()))
        Next
        If AddNone Then cbo.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' True when the current user holds the right (modPrevent.CREATE or EDIT) for the window.
    ''' </summary>
    Public Function CheckPermission(ByVal FormName As String, ByVal Mode As Integer) As Boolean
        Dim obj As New clsdbConnect("")
        If obj.GetID("SELECT COUNT(*) FROM [tblUserRights] WHERE [UserID]=@p0 AND [FormName]=@p1 AND [Mode]=@p2", UserID, FormName, Mode) > 0 Then Return True
        MsgBox("You have no permission for this", MsgBoxStyle.Information)
        Return False
    End Function

    Public Sub LMRowsAdd(ByVal ID As Integer, ByVal Name As String, ByVal AliasName As String, ByVal GroupID As Integer, ByVal Group As String)
        dtLM.Rows.Add(ID, Name, AliasName, GroupID, Group)
        ascLM.Add(Name)
    End Sub

    Public Sub LMRowsUpdate(ByVal ID As Integer, ByVal Name As String, ByVal AliasName As String, ByVal GroupID As Integer, ByVal Group As String)
        For Each dr As DataRow In dtLM.Select("[LedgerID]=" & ID)
            ascLM.Remove(dr("LedgerName").ToString())
            dr("LedgerName") = Name : dr("AliasName") = AliasName
            dr("AccountGroupID") = GroupID : dr("AccountGroup") = Group
            ascLM.Add(Name)
        Next
    End Sub

    Public Sub IMRowsAdd(ByVal ID As Integer, ByVal Name As String)
        dtIM.Rows.Add(ID, Name)
    End Sub

    Public Sub IMRowsUpdate(ByVal ID As Integer, ByVal Name As String)
        For Each dr As DataRow In dtIM.Select("[ItemID]=" & ID)
            dr("ItemName") = Name
        Next
    End Sub

    ''' <summary>
    ''' Window settings kept per user, under the same application name as the forms' own
    ''' SaveSetting calls.
    ''' </summary>
    Public Sub SetRegValue(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        SaveSetting("BRARIMEX", Section, Key, Value)
    End Sub

    Public Function GetRegValue(ByVal Section As String, ByVal Key As String) As String
        Return GetSetting("BRARIMEX", Section, Key, "")
    End Function
End Module
