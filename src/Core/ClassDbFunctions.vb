Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' The database connection and the query helpers that the BLL classes share.
    ''' Values are passed in order and named @p0, @p1, ... in the SQL.
    ''' </summary>
    Public Class ClassDbFunctions

        ''' <summary>
        ''' Each call builds a new, unopened connection from the "Default" connection string. The
        ''' caller owns it and must dispose it, as GetDataTable and ExecuteNonQuery do through
        ''' Using.
        ''' </summary>
        Public Function GetConnection() As NpgsqlConnection
            Return New NpgsqlConnection(ConfigurationManager.ConnectionStrings("Default").ConnectionString)
        End Function

        ''' <summary>
        ''' Fill opens the closed connection itself and closes it again, so no Open call is needed
        ''' here. A query that matches nothing still returns a table with its columns and no rows.
        ''' </summary>
        Public Function GetDataTable(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using con As NpgsqlConnection = GetConnection(), cmd As NpgsqlCommand = CreateCommand(con, sql, values)
                Using adapter As New NpgsqlDataAdapter(cmd)
                    adapter.Fill(dt)
                End Using
            End Using
            Return dt
        End Function

        ''' <summary>
        ''' Opens explicitly because ExecuteNonQuery needs an open connection. Returns the affected
        ''' row count, which SaveInsurencePreRequest compares with 1.
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
            Using con As NpgsqlConnection = GetConnection(), cmd As NpgsqlCommand = CreateCommand(con, sql, values)
                con.Open()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' Binds values by position: values(0) becomes p0, values(2) becomes p2, and so on. A
        ''' Nothing value is sent as DBNull, so the SQL sees NULL. An empty ParamArray adds no
        ''' parameters.
        ''' </summary>
        Private Function CreateCommand(ByVal con As NpgsqlConnection, ByVal sql As String, ByVal values() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, con)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
            Next
            Return cmd
        End Function

    End Class

End Namespace
