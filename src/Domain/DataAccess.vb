Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Domain
    'Runs the BLL queries on the database of the connection string "CAS"; the values go in as @p0, @p1, ...
    Friend Module DataAccess
        ''' <summary>
        ''' The connection is opened here and returned through cmd.Connection, so each caller must
        ''' dispose both the command and the connection, as the Using blocks below do.
        ''' </summary>
        Private Function NewCommand(ByVal Sql As String, ByVal Values() As Object) As NpgsqlCommand
            Dim con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CAS").ConnectionString)
            Dim cmd As New NpgsqlCommand(Sql, con)
            For i As Integer = 0 To Values.Length - 1
                ' The names p0, p1, ... follow the array positions, and a Nothing value is sent as
                ' SQL NULL.
                cmd.Parameters.AddWithValue("p" & i, If(Values(i), DBNull.Value))
            Next
            con.Open()
            Return cmd
        End Function

        Public Function GetTable(ByVal Sql As String, ByVal ParamArray Values() As Object) As DataTable
            Using cmd As NpgsqlCommand = NewCommand(Sql, Values), con As NpgsqlConnection = cmd.Connection
                Dim dt As New DataTable
                ' Load reads the whole reader before the Using block disposes the command and
                ' closes the connection.
                dt.Load(cmd.ExecuteReader())
                Return dt
            End Using
        End Function

        Public Function GetScalar(ByVal Sql As String, ByVal ParamArray Values() As Object) As Object
            Using cmd As NpgsqlCommand = NewCommand(Sql, Values), con As NpgsqlConnection = cmd.Connection
                ' ExecuteScalar returns the first column of the first row, or Nothing when no row
                ' comes back.
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Function Execute(ByVal Sql As String, ByVal ParamArray Values() As Object) As Integer
            Using cmd As NpgsqlCommand = NewCommand(Sql, Values), con As NpgsqlConnection = cmd.Connection
                ' The count of rows affected; CancelCollection treats exactly 1 as success.
                Return cmd.ExecuteNonQuery()
            End Using
        End Function
    End Module
End Namespace
