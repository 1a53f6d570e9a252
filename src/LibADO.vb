Namespace TALRONOR

    ''' <summary>
    ''' ADO.NET helper on SqlClient. A query that fails or finds nothing is reported by the return
    ''' value, not by an exception.
    ''' </summary>
    Public Class LibADO

        Private ReadOnly myConnStr As String

        Public Sub New(ByVal connectionString As String)
            myConnStr = connectionString
        End Sub

        ''' <summary>
        ''' Runs sql on connectionString and fills table with its one result set. Returns the number
        ''' of rows, or -1 when the query fails.
        ''' </summary>
        Public Function QuerySingleResult(ByVal connectionString As String, ByVal sql As String, ByVal table As DataTable) As Integer
            Try
                Using adapter As New SqlDataAdapter(sql, connectionString)
                    Return adapter.Fill(table)
                End Using
            Catch ex As SqlException
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' Runs sql on connectionString, or on this instance's connection where it is "", and
        ''' returns the integer it selects, or defaultValue when the query fails or returns nothing.
        ''' </summary>
        Public Function Query_Integer(ByVal sql As String, ByVal connectionString As String, ByVal defaultValue As Integer) As Integer
            Try
                Using conn As New SqlConnection(If(connectionString = "", myConnStr, connectionString)), cmd As New SqlCommand(sql, conn)
                    conn.Open()
                    Dim value As Object = cmd.ExecuteScalar()
                    If value Is Nothing OrElse IsDBNull(value) Then Return defaultValue
                    Return CInt(value)
                End Using
            Catch ex As SqlException
                Return defaultValue
            End Try
        End Function

    End Class

End Namespace
