' Stand-in for the Crystal Reports viewer (a renderer, not rebuilt): when ReportSource is set it
' shows the report's formula values as text and each of its tables in a read-only grid.
Namespace CrystalDecisions.Windows.Forms

    Public Class CrystalReportViewer
        Inherits System.Windows.Forms.UserControl

        Private m_ReportSource As Object

        ''' <summary>
        ''' These two properties are only stored here and change nothing that is shown. The Crystal
        ''' Reports viewer uses them to pick the view and to show the group tree.
        ''' </summary>
        Public Property ActiveViewIndex() As Integer
        Public Property DisplayGroupTree() As Boolean

        Public Property ReportSource() As Object
            Get
                Return m_ReportSource
            End Get
            Set(ByVal Value As Object)
                m_ReportSource = Value
                Controls.Clear()
                Dim report As CrystalDecisions.CrystalReports.Engine.ReportDocument = TryCast(Value, CrystalDecisions.CrystalReports.Engine.ReportDocument)
                If report Is Nothing Then Return
                Dim layout As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .FlowDirection = System.Windows.Forms.FlowDirection.TopDown, .AutoScroll = True, .WrapContents = False}
                Dim formulas As New System.Text.StringBuilder
                For Each formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In report.DataDefinition.FormulaFields
                    formulas.AppendLine(formula.Name & ": " & formula.Text)
                Next
                layout.Controls.Add(New System.Windows.Forms.Label With {.Text = formulas.ToString(), .AutoSize = True})
                For Each table As CrystalDecisions.CrystalReports.Engine.Table In report.Database.Tables
                    layout.Controls.Add(New System.Windows.Forms.DataGridView With {.DataSource = table.DataSource, .ReadOnly = True, .Width = Math.Max(Width - 30, 300), .Height = Math.Max(Height - 120, 150), .AllowUserToAddRows = False})
                Next
                Controls.Add(layout)
            End Set
        End Property

    End Class

End Namespace
