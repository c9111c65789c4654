Imports Npgsql
Imports System.Web.Configuration

Namespace Cylaza.Sysatro.CAS.Core
    ''' <summary>
    ''' Runs the BLLs' SQL on the database of the connection string "EMR". The values are passed
    ''' as the parameters @p0, @p1, ... in their order; Nothing is passed as NULL.
    ''' </summary>
    Friend Module DataAccess
        Private Function OpenCommand(ByVal sql As String, ByVal values() As Object) As NpgsqlCommand
            Dim connection As New NpgsqlConnection(WebConfigurationManager.ConnectionStrings("EMR").ConnectionString)
            Dim command As New NpgsqlCommand(sql, connection)
            For index As Integer = 0 To values.Length - 1
                command.Parameters.AddWithValue("p" & index, If(values(index), DBNull.Value))
            Next
            connection.Open()
            Return command
        End Function

        Function GetTable(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using command As NpgsqlCommand = OpenCommand(sql, values), connection As NpgsqlConnection = command.Connection
                dt.Load(command.ExecuteReader())
            End Using
            Return dt
        End Function

        Function Execute(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
            Using command As NpgsqlCommand = OpenCommand(sql, values), connection As NpgsqlConnection = command.Connection
                Return command.ExecuteNonQuery()
            End Using
        End Function
    End Module
End Namespace
