Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>Runs SQL on the database of the connection string "DefaultConnection"; values go in as @p0, @p1, ...</summary>
    Friend Module DataAccess

        ''' <summary>
        ''' Opens a new connection for each call and fills the table from the command. The
        ''' connection, command and adapter are all disposed when the Using block ends, so only the
        ''' filled table outlives the call.
        ''' </summary>
        Friend Function GetDataTable(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Dim table As New DataTable
            Using connection As NpgsqlConnection = Open(), command As NpgsqlCommand = CreateCommand(connection, sql, values), adapter As New NpgsqlDataAdapter(command)
                adapter.Fill(table)
            End Using
            Return table
        End Function

        ''' <summary>
        ''' Returns the count of rows that the statement affected, as reported by the provider.
        ''' </summary>
        Friend Function ExecuteNonQuery(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
            Using connection As NpgsqlConnection = Open(), command As NpgsqlCommand = CreateCommand(connection, sql, values)
                Return command.ExecuteNonQuery()
            End Using
        End Function

        Private Function Open() As NpgsqlConnection
            ' The connection string is looked up again on every call.
            Dim connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("DefaultConnection").ConnectionString)
            connection.Open()
            Return connection
        End Function

        Private Function CreateCommand(ByVal connection As NpgsqlConnection, ByVal sql As String, ByVal values() As Object) As NpgsqlCommand
            Dim command As New NpgsqlCommand(sql, connection)
            ' Value i becomes parameter "p" & i, so the SQL must name them @p0, @p1 and so on, in
            ' ParamArray order. Nothing is sent as DBNull.Value, which the database receives as
            ' SQL NULL.
            For i As Integer = 0 To values.Length - 1
                command.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
            Next
            Return command
        End Function

    End Module

End Namespace
