''' <summary>
''' Shows a table in a read-only grid.
''' </summary>
Public Class frmGridShow
    Inherits frmGeneralForm

    ''' <summary>
    ''' Read-only and with no new-row line, so the grid only displays.
    ''' </summary>
    Private ReadOnly grdRows As New DataGridView With {.Name = "grdRows", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}

    Public Sub New()
        MyBase.New()
        ClientSize = New Size(520, 360)
        Controls.Add(grdRows)
    End Sub

    ''' <summary>
    ''' Write-only: setting it binds the grid to the table, and Nothing leaves the grid empty.
    ''' </summary>
    Public WriteOnly Property DataTable() As DataTable
        Set(ByVal Value As DataTable)
            grdRows.DataSource = Value
        End Set
    End Property

End Class
