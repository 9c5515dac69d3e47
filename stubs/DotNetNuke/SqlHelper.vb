' Stand-in for Microsoft.ApplicationBlocks.Data (SQL Server): runs the named stored procedure on MariaDB
' as CALL name(@p0, @p1, ...), the values passed as parameters in order.
Namespace Global.Microsoft.ApplicationBlocks.Data

    Public NotInheritable Class SqlHelper

        ''' <summary>The reader closes the connection when it is closed.</summary>
        Public Shared Function ExecuteReader(ByVal connectionString As String, ByVal spName As String, ByVal ParamArray parameterValues() As Object) As IDataReader
            Dim cn As New MySqlConnection(connectionString)
            cn.Open()
            Return CreateCommand(cn, spName, parameterValues).ExecuteReader(CommandBehavior.CloseConnection)
        End Function

        Public Shared Function ExecuteNonQuery(ByVal connectionString As String, ByVal spName As String, ByVal ParamArray parameterValues() As Object) As Integer
            Using cn As New MySqlConnection(connectionString)
                cn.Open()
                Return CreateCommand(cn, spName, parameterValues).ExecuteNonQuery()
            End Using
        End Function

        Private Shared Function CreateCommand(ByVal cn As MySqlConnection, ByVal spName As String, ByVal parameterValues() As Object) As MySqlCommand
            Dim cmd As New MySqlCommand With {.Connection = cn}
            Dim names As New List(Of String)
            For i As Integer = 0 To parameterValues.Length - 1
                names.Add("@p" & i)
                cmd.Parameters.AddWithValue("@p" & i, If(parameterValues(i), DBNull.Value))
            Next
            cmd.CommandText = "CALL " & spName & "(" & String.Join(", ", names) & ")"
            Return cmd
        End Function

    End Class

End Namespace
