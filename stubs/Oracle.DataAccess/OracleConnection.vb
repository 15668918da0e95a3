' Stand-in for ODP.NET (Oracle.DataAccess.Client) over PostgreSQL: no Oracle server can run here,
' so the connection is an Npgsql connection to the database that the connection string names.
Imports Npgsql

Public Class OracleConnection

    Friend ReadOnly Connection As New NpgsqlConnection

    Public Property ConnectionString As String
        Get
            Return Connection.ConnectionString
        End Get
        Set(value As String)
            Connection.ConnectionString = value
        End Set
    End Property

    Public ReadOnly Property State As ConnectionState
        Get
            Return Connection.State
        End Get
    End Property

    Public Sub Open()
        Connection.Open()
    End Sub

    Public Sub Close()
        Connection.Close()
    End Sub

End Class

' Stand-in for ODP.NET's transaction type: the callers only declare it, and none begins one.
Public Class OracleTransaction
End Class

' Stand-in for ODP.NET's parameter list: bind values by name.
Public Class OracleParameterCollection
    Inherits Dictionary(Of String, Object)
End Class
