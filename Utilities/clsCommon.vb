''' <summary>
''' Helpers shared by the back office's forms.
''' </summary>
Public Class clsCommon

    ''' <summary>
    ''' Writes the table, its column names first, to a file the user picks, as comma-separated
    ''' text that Excel opens; the title names the file by default.
    ''' </summary>
    Public Sub ExportTableToExcel(ByVal table As System.Data.DataTable, ByVal title As String)
        Using dialog As New System.Windows.Forms.SaveFileDialog With {.FileName = title & ".csv", .Filter = "CSV (*.csv)|*.csv", .Title = title}
            If dialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return
            Using writer As New System.IO.StreamWriter(dialog.FileName, False, System.Text.Encoding.UTF8)
                writer.WriteLine(String.Join(",", table.Columns.Cast(Of System.Data.DataColumn)().Select(Function(c) Quote(c.ColumnName))))
                For Each row As System.Data.DataRow In table.Rows
                    writer.WriteLine(String.Join(",", row.ItemArray.Select(Function(v) Quote(Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture)))))
                Next
            End Using
        End Using
    End Sub

    Private Shared Function Quote(ByVal text As String) As String
        Return """" & text.Replace("""", """""") & """"
    End Function

End Class
