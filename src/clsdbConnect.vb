Imports MySqlConnector

''' <summary>
''' Runs the forms' SQL on the program's connection (cn), inside Trans while one is open. Values
''' may be passed after the SQL; they fill @p0, @p1 and so on.
''' </summary>
Public Class clsdbConnect
    ''' <summary>
    ''' "" is the program's one connection.
    ''' </summary>
    Public Sub New(ByVal Name As String)
    End Sub

    Private Function Command(ByVal sql As String, ByVal Values() As Object) As MySqlCommand
        Dim cmd As New MySqlCommand(sql, cn)
        If Trans IsNot Nothing AndAlso Trans.Connection IsNot Nothing Then cmd.Transaction = Trans
        For i As Integer = 0 To Values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, Values(i))
        Next
        Return cmd
    End Function

    ''' <summary>
    ''' Rows affected; 0 when the statement fails.
    ''' </summary>
    Public Function ExecuteQuery(ByVal sql As String, ByVal ParamArray Values() As Object) As Integer
        Try
            Return Command(sql, Values).ExecuteNonQuery()
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Function ExcuteSelectQuery(ByVal sql As String, ByVal ParamArray Values() As Object) As DataSet
        Dim ds As New DataSet
        Dim da As New MySqlDataAdapter(Command(sql, Values))
        da.Fill(ds)
        Return ds
    End Function

    ''' <summary>
    ''' The first table of the result. Callers pass False for Flag.
    ''' </summary>
    Public Function GetDataTable(ByVal sql As String, ByVal Flag As Boolean, ByVal ParamArray Values() As Object) As DataTable
        Return ExcuteSelectQuery(sql, Values).Tables(0)
    End Function

    ''' <summary>
    ''' True when the query returns a row.
    ''' </summary>
    Public Function isExist(ByVal sql As String, ByVal ParamArray Values() As Object) As Boolean
        Return GetDataTable(sql, False, Values).Rows.Count > 0
    End Function

    Public Function isBatchDuplicate(ByVal sql As String) As Boolean
        Return isExist(sql)
    End Function

    ''' <summary>
    ''' The first value of the first row, or 0.
    ''' </summary>
    Public Function GetID(ByVal sql As String, ByVal ParamArray Values() As Object) As Integer
        Return FirstValue(sql, Values)
    End Function

    Private Function FirstValue(ByVal sql As String, ByVal Values() As Object) As Double
        Dim Value As Object = Command(sql, Values).ExecuteScalar()
        If Value Is Nothing OrElse IsDBNull(Value) Then Return 0
        Return Val(Value)
    End Function

    ''' <summary>
    ''' The highest value of the column plus one, 1 when the table is empty.
    ''' </summary>
    Public Function GetMaxID(ByVal Column As String, ByVal Table As String) As Integer
        Return GetID("SELECT MAX(" & Column & ") FROM " & Table) + 1
    End Function

    ''' <summary>
    ''' The next voucher number, as text.
    ''' </summary>
    Public Function GetVchID(ByVal Column As String, ByVal Table As String, ByVal VchType As String) As String
        Return GetMaxID(Column, Table).ToString()
    End Function

    ''' <summary>
    ''' The highest value of the column among the batches of that type, plus one.
    ''' </summary>
    Public Function GetBatchID(ByVal Column As String, ByVal Table As String, ByVal BatchType As String) As Integer
        Return GetID("SELECT MAX(" & Column & ") FROM " & Table & " WHERE [BatchType]=@p0", BatchType) + 1
    End Function

    ''' <summary>
    ''' The stock figure the query sums, 0 when there are no rows.
    ''' </summary>
    Public Function QOH(ByVal sql As String) As Double
        Return FirstValue(sql, New Object() {})
    End Function
End Class
