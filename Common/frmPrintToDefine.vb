''' <summary>
''' Lists items that must be defined before the work can go on (customers without a trade
''' number, products or customers an import does not know), under a header, for printing.
''' </summary>
Public Class frmPrintToDefine
    Inherits frmGridShow

    Private ReadOnly lblHeader As New Label With {.Dock = DockStyle.Top, .Height = 28, .TextAlign = ContentAlignment.MiddleCenter}

    Public Sub New()
        MyBase.New()
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(lblHeader)
    End Sub

    Public WriteOnly Property ReportCaption() As String
        Set(ByVal Value As String)
            Text = Value
        End Set
    End Property

    Public WriteOnly Property ReportHeader() As String
        Set(ByVal Value As String)
            lblHeader.Text = Value
        End Set
    End Property

    Public WriteOnly Property ReportTable() As DataTable
        Set(ByVal Value As DataTable)
            DataTable = Value
        End Set
    End Property

End Class
