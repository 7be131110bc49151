Imports System.Data.SqlClient

''' <summary>
''' Runs parameterised SQL for the business classes on their connection, inside the caller's
''' transaction when one is given. Parameters come as name, value pairs.
''' </summary>
Friend Module DataAccess

    Private Function NewCommand(ByVal cn As SqlConnection, ByVal tx As SqlTransaction, ByVal sql As String, ByVal values() As Object) As SqlCommand
        Dim cmd As New SqlCommand(sql, If(tx Is Nothing, cn, tx.Connection), tx)
        For i As Integer = 0 To values.Length - 1 Step 2
            cmd.Parameters.AddWithValue(CStr(values(i)), If(values(i + 1), DBNull.Value))
        Next
        Return cmd
    End Function

    Public Function GetTable(ByVal cn As SqlConnection, ByVal tx As SqlTransaction, ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        Dim table As New DataTable
        Using da As New SqlDataAdapter(NewCommand(cn, tx, sql, values))
            da.Fill(table)
        End Using
        Return table
    End Function

    ''' <summary>The first column of the first row, or Nothing when there is no row.</summary>
    Public Function GetValue(ByVal cn As SqlConnection, ByVal tx As SqlTransaction, ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Dim table As DataTable = GetTable(cn, tx, sql, values)
        If table.Rows.Count = 0 OrElse IsDBNull(table.Rows(0)(0)) Then Return Nothing
        Return table.Rows(0)(0)
    End Function

    Public Function Execute(ByVal cn As SqlConnection, ByVal tx As SqlTransaction, ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Dim cmd As SqlCommand = NewCommand(cn, tx, sql, values)
        Dim opened As Boolean = cmd.Connection.State = ConnectionState.Closed
        If opened Then cmd.Connection.Open()
        Try
            Return cmd.ExecuteNonQuery()
        Finally
            If opened Then cmd.Connection.Close()
        End Try
    End Function

End Module
