' Stand-in for the OLE DB provider (Mono's System.Data.OleDb throws "OleDb is not implemented."): only what the
' page calls. It hands on to Npgsql, and a local PostgreSQL stands in for SQL Server; the SQL runs as given.
Imports System.Data.Common
Imports Npgsql

Namespace System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Connection As NpgsqlConnection

        ''' <summary>Data Source's host (before any \instance), Initial Catalog, and User ID and Password unless Integrated Security.</summary>
        Public Sub New(connectionString As String)
            Dim oleDbSettings As New DbConnectionStringBuilder() With {.ConnectionString = connectionString}
            Dim npgsqlSettings As New NpgsqlConnectionStringBuilder() With {
                .Host = CStr(oleDbSettings("Data Source")).Split("\"c)(0),
                .Database = CStr(oleDbSettings("Initial Catalog"))}
            If Not oleDbSettings.ContainsKey("Integrated Security") Then
                npgsqlSettings.Username = CStr(oleDbSettings("User ID"))
                npgsqlSettings.Password = CStr(oleDbSettings("Password"))
            End If
            Connection = New NpgsqlConnection(npgsqlSettings.ConnectionString)
        End Sub

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Dispose()
            Connection.Dispose()
        End Sub
    End Class

    Public Class OleDbCommand
        Private ReadOnly Command As NpgsqlCommand

        Public Sub New(sql As String, connection As OleDbConnection)
            Command = New NpgsqlCommand(sql, connection.Connection)
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Return Command.ExecuteNonQuery()
        End Function

        Public Sub Dispose()
            Command.Dispose()
        End Sub
    End Class

End Namespace
