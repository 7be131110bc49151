Partial Class frmExpiredContracts
    Inherits Common.frmGeneralForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents dtUpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents CrystalReportViewer1 As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents cnManaf As System.Data.SqlClient.SqlConnection
    Friend WithEvents dsReports As FuturesLibrary.dsReports

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim configurationAppSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Me.dtUpToDate = New System.Windows.Forms.DateTimePicker
        Me.lblDate = New System.Windows.Forms.Label
        Me.CrystalReportViewer1 = New CrystalDecisions.Windows.Forms.CrystalReportViewer
        Me.btnOk = New System.Windows.Forms.Button
        Me.cnManaf = New System.Data.SqlClient.SqlConnection
        Me.dsReports = New FuturesLibrary.dsReports
        CType(Me.dsReports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtUpToDate
        '
        Me.dtUpToDate.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.dtUpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtUpToDate.Location = New System.Drawing.Point(710, 8)
        Me.dtUpToDate.Name = "dtUpToDate"
        Me.dtUpToDate.Size = New System.Drawing.Size(100, 20)
        Me.dtUpToDate.TabIndex = 68
        Me.dtUpToDate.Tag = "As Date"
        '
        'lblDate
        '
        Me.lblDate.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblDate.Location = New System.Drawing.Point(766, 8)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(128, 23)
        Me.lblDate.TabIndex = 69
        Me.lblDate.Text = "تاريخ الاستحقاق"
        '
        'CrystalReportViewer1
        '
        Me.CrystalReportViewer1.ActiveViewIndex = -1
        Me.CrystalReportViewer1.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.CrystalReportViewer1.Location = New System.Drawing.Point(7, 40)
        Me.CrystalReportViewer1.Name = "CrystalReportViewer1"
        Me.CrystalReportViewer1.ReportSource = Nothing
        Me.CrystalReportViewer1.Size = New System.Drawing.Size(888, 368)
        Me.CrystalReportViewer1.TabIndex = 70
        '
        'btnOk
        '
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(7, 8)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(72, 23)
        Me.btnOk.TabIndex = 71
        Me.btnOk.Text = "تنفيذ"
        '
        'cnManaf
        '
        Me.cnManaf.ConnectionString = CType(configurationAppSettings.GetValue("cnManaf.ConnectionString", GetType(System.String)), String)
        '
        'dsReports
        '
        Me.dsReports.DataSetName = "dsReports"
        Me.dsReports.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'frmExpiredContracts
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(902, 412)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.CrystalReportViewer1)
        Me.Controls.Add(Me.dtUpToDate)
        Me.Controls.Add(Me.lblDate)
        Me.Name = "frmExpiredContracts"
        Me.Text = "frmExpiredContracts"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dsReports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
