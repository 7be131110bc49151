Imports System.Data.SqlClient

''' <summary>
''' The base of the business classes: the connection they work on, and parameterised SQL run on
''' it, inside the caller's transaction when one is given. Parameters come as name, value pairs.
''' </summary>
Public MustInherit Class DataAccess

    Private m_Connection As SqlConnection

    Public WriteOnly Property Connection() As SqlConnection
        Set(ByVal Value As SqlConnection)
            m_Connection = Value
        End Set
    End Property

    Private Function NewCommand(ByVal tx As SqlTransaction, ByVal sql As String, ByVal values() As Object) As SqlCommand
        Dim cmd As New SqlCommand(sql, If(tx Is Nothing, m_Connection, tx.Connection), tx)
        For i As Integer = 0 To values.Length - 1 Step 2
            cmd.Parameters.AddWithValue(CStr(values(i)), If(values(i + 1), DBNull.Value))
        Next
        Return cmd
    End Function

    Protected Function GetTable(ByVal tx As SqlTransaction, ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        Dim table As New DataTable
        Using da As New SqlDataAdapter(NewCommand(tx, sql, values))
            da.Fill(table)
        End Using
        Return table
    End Function

    ''' <summary>The first column of the first row, or Nothing when there is no row.</summary>
    Protected Function GetValue(ByVal tx As SqlTransaction, ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Dim table As DataTable = GetTable(tx, sql, values)
        If table.Rows.Count = 0 OrElse IsDBNull(table.Rows(0)(0)) Then Return Nothing
        Return table.Rows(0)(0)
    End Function

    Protected Function Execute(ByVal tx As SqlTransaction, ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Dim cmd As SqlCommand = NewCommand(tx, sql, values)
        Dim opened As Boolean = cmd.Connection.State = ConnectionState.Closed
        If opened Then cmd.Connection.Open()
        Try
            Return cmd.ExecuteNonQuery()
        Finally
            If opened Then cmd.Connection.Close()
        End Try
    End Function

End Class
