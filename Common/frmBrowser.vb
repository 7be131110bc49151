''' <summary>
''' A modal picker: runs the browser item's SELECT on the given connection, lists the rows in a
''' grid and returns the row the user chooses (Nothing on cancel). Callers read it by index.
''' </summary>
Public Class frmBrowser
    Inherits frmGeneralForm

    ''' <summary>
    ''' Filled and shown by Browse; the row under the cursor when the dialog closes with OK is the
    ''' one returned.
    ''' </summary>
    Friend WithEvents grdRows As New System.Windows.Forms.DataGridView
    Friend WithEvents btnOK As New System.Windows.Forms.Button
    Friend WithEvents btnCancel As New System.Windows.Forms.Button
    ''' <summary>
    ''' The one table behind the grid for this form's life; each Browse fills into it and binds the
    ''' grid to it.
    ''' </summary>
    Private m_Table As New DataTable

    Public Property Connection() As System.Data.SqlClient.SqlConnection
    ''' <summary>
    ''' Only the first element is read: Browse takes its SELECT from it and the Shown handler takes
    ''' its column widths.
    ''' </summary>
    Public Property BrowserItems() As clsBrowserItems()

    Public Sub New()
        MyBase.New()
        Text = "بحث"
        ClientSize = New Size(480, 360)
        StartPosition = FormStartPosition.CenterParent
        grdRows.Name = "grdRows"
        grdRows.Dock = DockStyle.Fill
        grdRows.ReadOnly = True
        grdRows.AllowUserToAddRows = False
        grdRows.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grdRows.MultiSelect = False
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34}
        btnOK.Name = "btnOK"
        btnOK.Text = "موافق"
        btnOK.DialogResult = DialogResult.OK
        btnCancel.Name = "btnCancel"
        btnCancel.Text = "الغاء"
        btnCancel.DialogResult = DialogResult.Cancel
        buttons.Controls.AddRange(New Control() {btnOK, btnCancel})
        Controls.Add(grdRows)
        Controls.Add(buttons)
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Public Function Browse() As DataRow
        Dim item As clsBrowserItems = BrowserItems(0)
        Dim da As New System.Data.SqlClient.SqlDataAdapter(item.BrowserDataSource, Connection)
        da.Fill(m_Table)
        grdRows.DataSource = m_Table
        ' Returns Nothing on Cancel, Escape or closing the window, and also on OK over an empty
        ' grid, where CurrentRow is Nothing.
        If ShowDialog() <> DialogResult.OK OrElse grdRows.CurrentRow Is Nothing Then Return Nothing
        Return CType(grdRows.CurrentRow.DataBoundItem, DataRowView).Row
    End Function

    Private Sub frmBrowser_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Dim widths() As Integer = BrowserItems(0).BrowserColumnsWidth
        ' Runs once the dialog is up, after Browse has bound the grid and its columns exist. Width
        ' 0 hides a column, and extra widths or extra columns are left alone: widths {0, 120} on
        ' three columns hide the first, set the second to 120 and keep the third.
        For i As Integer = 0 To Math.Min(widths.Length, grdRows.Columns.Count) - 1
            If widths(i) = 0 Then grdRows.Columns(i).Visible = False Else grdRows.Columns(i).Width = widths(i)
        Next
    End Sub

    Private Sub grdRows_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grdRows.CellDoubleClick
        ' RowIndex is -1 on the header row; a double-click anywhere else closes the dialog as OK
        ' would.
        If e.RowIndex >= 0 Then DialogResult = DialogResult.OK
    End Sub

End Class
