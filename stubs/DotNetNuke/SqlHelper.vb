' Stand-in for Microsoft.ApplicationBlocks.Data, which the host ships: runs a stored procedure
' through SqlClient with its values by position.
Imports System.Data
Imports System.Data.SqlClient

Namespace Global.Microsoft.ApplicationBlocks.Data

    Public NotInheritable Class SqlHelper

        ''' <summary>The reader closes its connection when it is closed.</summary>
        Public Shared Function ExecuteReader(ByVal connectionString As String, ByVal spName As String, ByVal ParamArray parameterValues() As Object) As SqlDataReader
            Dim connection As New SqlConnection(connectionString)
            Try
                connection.Open()
                Return CreateCommand(connection, spName, parameterValues).ExecuteReader(CommandBehavior.CloseConnection)
            Catch
                connection.Dispose()
                Throw
            End Try
        End Function

        Public Shared Function ExecuteNonQuery(ByVal connectionString As String, ByVal spName As String, ByVal ParamArray parameterValues() As Object) As Integer
            Using connection As New SqlConnection(connectionString)
                connection.Open()
                Return CreateCommand(connection, spName, parameterValues).ExecuteNonQuery()
            End Using
        End Function

        Private Shared Function CreateCommand(ByVal connection As SqlConnection, ByVal spName As String, ByVal parameterValues() As Object) As SqlCommand
            Dim command As New SqlCommand(spName, connection) With {.CommandType = CommandType.StoredProcedure}
            For Each value As Object In parameterValues
                ' Parameters go unnamed and untyped, by position; the real SqlHelper discovers the
                ' procedure's parameters from the server and fills them in order.
                command.Parameters.Add(New SqlParameter With {.Value = If(value, DBNull.Value)})
            Next
            Return command
        End Function

    End Class

End Namespace
