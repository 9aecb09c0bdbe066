Imports MySql.Data.MySqlClient
Imports System.Text.RegularExpressions

''' <summary>
''' The screens' database functions, on MariaDB through MySql.Data. The connection string is the
''' dsnStr argument; dsnType names the kind of database (MYSQL). Values of new SQL go in as
''' parameters @p0, @p1, ... in the order given.
''' </summary>
Public Module DBFunctions

    ''' <summary>The rows that the query returns.</summary>
    Public Function getdata(ByVal dsnType As String, ByVal dsnStr As String, ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        Dim dt As New DataTable
        Using cn As New MySqlConnection(dsnStr)
            Using da As New MySqlDataAdapter(NewCommand(cn, sql, values))
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Runs one statement, or several separated by ";". Returns "" on success and the error
    ''' message on failure. SQL Server's two-argument isnull(x, y) reaches MariaDB as ifnull(x, y).
    ''' </summary>
    Public Function exec_sql(ByVal dsnType As String, ByVal dsnStr As String, ByVal sql As String, ByVal ParamArray values() As Object) As String
        Try
            Using cn As New MySqlConnection(dsnStr)
                cn.Open()
                NewCommand(cn, Regex.Replace(sql, "\bisnull\(", "ifnull(", RegexOptions.IgnoreCase), values).ExecuteNonQuery()
            End Using
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>The first value of the first row as text; "" when there is no row or it is NULL.</summary>
    Public Function getitem(ByVal dsnType As String, ByVal dsnStr As String, ByVal sql As String, ByVal ParamArray values() As Object) As String
        Dim dt As DataTable = getdata(dsnType, dsnStr, sql, values)
        If dt.Rows.Count = 0 Then Return ""
        Return Convert.ToString(dt.Rows(0)(0))
    End Function

    ''' <summary>Whether a row of the table meets the condition.</summary>
    Public Function check_tranexist(ByVal dsnType As String, ByVal dsnStr As String, ByVal table As String, ByVal condition As String) As Boolean
        Return getdata(dsnType, dsnStr, "select 1 from " & table & " where " & condition & " limit 1").Rows.Count > 0
    End Function

    Private Function NewCommand(ByVal cn As MySqlConnection, ByVal sql As String, ByVal values() As Object) As MySqlCommand
        Dim cmd As New MySqlCommand(sql, cn)
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return cmd
    End Function

End Module
