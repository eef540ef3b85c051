Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Runs the data layer's SQL on the database of the DbConnection connection string; the
    ''' values go in as the parameters @p0, @p1, ... in their order.
    ''' </summary>
    Friend Module DataAccess

        Private Function NewCommand(ByVal con As NpgsqlConnection, ByVal sql As String, ByVal values As Object()) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, con)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' Every call opens its own connection, and the caller's Using closes it.
        ''' </summary>
        Private Function Open() As NpgsqlConnection
            Dim con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("DbConnection").ConnectionString)
            con.Open()
            Return con
        End Function

        ''' <summary>
        ''' The connection and adapter are closed by the Using before returning, and the filled
        ''' DataTable is still usable afterwards.
        ''' </summary>
        Friend Function GetTable(ByVal sql As String, ByVal ParamArray values As Object()) As DataTable
            Dim dt As New DataTable
            Using con As NpgsqlConnection = Open(), adapter As New NpgsqlDataAdapter(NewCommand(con, sql, values))
                adapter.Fill(dt)
            End Using
            Return dt
        End Function

        ''' <summary>
        ''' Returns the number of affected rows; the data layer's callers treat any count above 0 as
        ''' success.
        ''' </summary>
        Friend Function Execute(ByVal sql As String, ByVal ParamArray values As Object()) As Integer
            Using con As NpgsqlConnection = Open(), cmd As NpgsqlCommand = NewCommand(con, sql, values)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

    End Module
End Namespace
