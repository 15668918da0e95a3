' Stand-in for ODP.NET (Oracle.DataAccess.Client) over PostgreSQL: the command runs its Oracle SQL
' through Npgsql. The Oracle dialect that the given SQL uses is handled here and nowhere else:
' :NAME bind variables (Npgsql binds them by name), strings bound untyped so PostgreSQL infers
' numbers as Oracle converts them, SEQ.NEXTVAL, SYSDATE, and upper-case column names. NVL and DUAL
' are SQL objects made by oracle_compat.sql.
Imports System.Text.RegularExpressions
Imports Npgsql
Imports NpgsqlTypes

Public Class OracleCommand

    Public Property CommandText As String
    Public Property CommandType As CommandType = CommandType.Text
    Public Property Connection As OracleConnection
    Public Property Transaction As OracleTransaction
    Public Property BindByName As Boolean
    Public ReadOnly Property Parameters As New OracleParameterCollection

    Public Function ExecuteReader() As OracleDataReader
        Dim dt As New DataTable
        Using cmd = fncCommand(), dr = cmd.ExecuteReader()
            dt.Load(dr)
        End Using
        For Each col As DataColumn In dt.Columns
            col.ColumnName = col.ColumnName.ToUpperInvariant()
        Next
        Return New OracleDataReader(dt)
    End Function

    Public Function ExecuteNonQuery() As Integer
        Using cmd = fncCommand()
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Private Function fncCommand() As NpgsqlCommand
        Dim sql As String = Regex.Replace(CommandText, "\b(\w+)\.NEXTVAL\b", "nextval('$1')", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "\bSYSDATE\b", "LOCALTIMESTAMP", RegexOptions.IgnoreCase)
        Dim cmd As New NpgsqlCommand(sql, Connection.Connection)
        For Each p In Parameters
            If TypeOf p.Value Is String Then
                cmd.Parameters.Add(New NpgsqlParameter(p.Key, NpgsqlDbType.Unknown) With {.Value = p.Value})
            Else
                cmd.Parameters.AddWithValue(p.Key, If(p.Value, DBNull.Value))
            End If
        Next
        Return cmd
    End Function

End Class
