' Stand-in for the Jet 4.0 OLE DB driver's Excel access (Mono's System.Data.OleDb has no
' provider): only what the import form uses. A connection names the workbook in its data source;
' its schema lists the sheets, and an adapter fills "Select * From [sheet]" with the sheet's
' rows, the first row giving the column names. The workbook is read with ExcelDataReader.
Namespace Global.System.Data.OleDb

    Public Enum OleDbSchemaGuid
        Tables = 0
    End Enum

    Public Class OleDbConnection

        Private ReadOnly m_File As String

        Public Sub New(ByVal connectionString As String)
            m_File = Text.RegularExpressions.Regex.Match(connectionString, "data source='([^']*)'", Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value
        End Sub

        Public Sub Open()
            If Not IO.File.Exists(m_File) Then Throw New IO.FileNotFoundException("The workbook is not there.", m_File)
        End Sub

        Public Sub Close()
        End Sub

        ''' <summary>The workbook's sheets, TABLE_NAME (column 2) as "Name$".</summary>
        Public Function GetOleDbSchemaTable(ByVal schema As OleDbSchemaGuid, ByVal restrictions() As Object) As DataTable
            Dim sheets As New DataTable
            For Each name As String In {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE"}
                sheets.Columns.Add(name)
            Next
            Using reader As ExcelDataReader.IExcelDataReader = OpenReader()
                Do
                    sheets.Rows.Add(Nothing, Nothing, reader.Name & "$", "TABLE")
                Loop While reader.NextResult()
            End Using
            Return sheets
        End Function

        Friend Function OpenReader() As ExcelDataReader.IExcelDataReader
            Return ExcelDataReader.ExcelReaderFactory.CreateReader(IO.File.OpenRead(m_File))
        End Function

    End Class

    Public Class OleDbDataAdapter

        Private ReadOnly m_Sheet As String
        Private ReadOnly m_Connection As OleDbConnection

        Public Sub New(ByVal selectText As String, ByVal connection As OleDbConnection)
            m_Sheet = Text.RegularExpressions.Regex.Match(selectText, "\[([^\]]*)\$\]").Groups(1).Value
            m_Connection = connection
        End Sub

        ''' <summary>Adds the sheet's rows, unchanged as a filled row is; a column takes the type of its values when they all share one, else text.</summary>
        Public Function Fill(ByVal table As DataTable) As Integer
            Using reader As ExcelDataReader.IExcelDataReader = m_Connection.OpenReader()
                While reader.Name <> m_Sheet AndAlso reader.NextResult()
                End While
                If Not reader.Read() Then Return 0
                Dim values As New List(Of Object())
                Dim names(reader.FieldCount - 1) As String
                For i As Integer = 0 To names.Length - 1
                    names(i) = If(Convert.ToString(reader.GetValue(i)), "")
                    If names(i) = "" OrElse Array.IndexOf(names, names(i)) < i Then names(i) = "F" & (i + 1)
                Next
                While reader.Read()
                    Dim row(names.Length - 1) As Object
                    For i As Integer = 0 To names.Length - 1
                        row(i) = If(reader.GetValue(i), DBNull.Value)
                    Next
                    values.Add(row)
                End While
                For i As Integer = 0 To names.Length - 1
                    Dim types = values.Select(Function(r) r(i)).Where(Function(v) Not IsDBNull(v)).Select(Function(v) v.GetType()).Distinct().ToList()
                    table.Columns.Add(names(i), If(types.Count = 1, types(0), GetType(String)))
                Next
                For Each row As Object() In values
                    table.Rows.Add(row).AcceptChanges()
                Next
                Return values.Count
            End Using
        End Function

    End Class

End Namespace
