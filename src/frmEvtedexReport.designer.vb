Partial Class frmEvtedexReport
    Inherits Common.frmGeneralForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader()
        Me.cnPririnor = New System.Data.SqlClient.SqlConnection()
        Me.CrystalReportViewer1 = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.dtFromDate = New System.Windows.Forms.DateTimePicker()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.dtToDate = New System.Windows.Forms.DateTimePicker()
        Me.lblToDate = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.dsReports = New FuturesLibrary.dsReports()
        Me.chkVirtual = New System.Windows.Forms.CheckBox()
        Me.chkNotClosed = New System.Windows.Forms.CheckBox()
        Me.chkClosed = New System.Windows.Forms.CheckBox()
        CType(Me.dsReports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cnPririnor
        '
        Me.cnPririnor.ConnectionString = CType(resources.GetValue("cnPririnor.ConnectionString", GetType(System.String)), String)
        '
        'CrystalReportViewer1
        '
        Me.CrystalReportViewer1.ActiveViewIndex = -1
        Me.CrystalReportViewer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CrystalReportViewer1.Location = New System.Drawing.Point(7, 56)
        Me.CrystalReportViewer1.Name = "CrystalReportViewer1"
        Me.CrystalReportViewer1.ReportSource = Nothing
        Me.CrystalReportViewer1.Size = New System.Drawing.Size(888, 352)
        Me.CrystalReportViewer1.TabIndex = 32
        '
        'dtFromDate
        '
        Me.dtFromDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFromDate.Location = New System.Drawing.Point(728, 8)
        Me.dtFromDate.Name = "dtFromDate"
        Me.dtFromDate.Size = New System.Drawing.Size(100, 20)
        Me.dtFromDate.TabIndex = 33
        '
        'lblDate
        '
        Me.lblDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDate.Location = New System.Drawing.Point(792, 8)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.TabIndex = 34
        Me.lblDate.Text = "من تاريخ"
        '
        'dtToDate
        '
        Me.dtToDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtToDate.Location = New System.Drawing.Point(544, 8)
        Me.dtToDate.Name = "dtToDate"
        Me.dtToDate.Size = New System.Drawing.Size(100, 20)
        Me.dtToDate.TabIndex = 35
        '
        'lblToDate
        '
        Me.lblToDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblToDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblToDate.Location = New System.Drawing.Point(616, 8)
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Size = New System.Drawing.Size(100, 20)
        Me.lblToDate.TabIndex = 36
        Me.lblToDate.Text = "الى تاريخ"
        '
        'btnOk
        '
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(7, 8)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(72, 23)
        Me.btnOk.TabIndex = 37
        Me.btnOk.Text = "تنفيذ"
        '
        'dsReports
        '
        Me.dsReports.DataSetName = "dsReports"
        Me.dsReports.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'chkVirtual
        '
        Me.chkVirtual.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkVirtual.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkVirtual.Location = New System.Drawing.Point(676, 32)
        Me.chkVirtual.Name = "chkVirtual"
        Me.chkVirtual.Size = New System.Drawing.Size(152, 16)
        Me.chkVirtual.TabIndex = 38
        Me.chkVirtual.Text = "الحركات غير المرحلة"
        '
        'chkNotClosed
        '
        Me.chkNotClosed.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkNotClosed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkNotClosed.Location = New System.Drawing.Point(492, 32)
        Me.chkNotClosed.Name = "chkNotClosed"
        Me.chkNotClosed.Size = New System.Drawing.Size(152, 16)
        Me.chkNotClosed.TabIndex = 39
        Me.chkNotClosed.Text = "الحركات غير المقفلة"
        '
        'chkClosed
        '
        Me.chkClosed.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkClosed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkClosed.Location = New System.Drawing.Point(312, 32)
        Me.chkClosed.Name = "chkClosed"
        Me.chkClosed.Size = New System.Drawing.Size(152, 16)
        Me.chkClosed.TabIndex = 40
        Me.chkClosed.Text = "الحركات المقفلة"
        '
        'frmEvtedexReport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(902, 412)
        Me.Controls.Add(Me.chkClosed)
        Me.Controls.Add(Me.chkNotClosed)
        Me.Controls.Add(Me.chkVirtual)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.dtToDate)
        Me.Controls.Add(Me.lblToDate)
        Me.Controls.Add(Me.dtFromDate)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.CrystalReportViewer1)
        Me.Name = "frmEvtedexReport"
        Me.Text = "frmEvtedexReport"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dsReports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cnPririnor As System.Data.SqlClient.SqlConnection
    Friend WithEvents CrystalReportViewer1 As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents dtToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblToDate As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents dsReports As FuturesLibrary.dsReports
    Friend WithEvents chkVirtual As System.Windows.Forms.CheckBox
    Friend WithEvents dtFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkNotClosed As System.Windows.Forms.CheckBox
    Friend WithEvents chkClosed As System.Windows.Forms.CheckBox
End Class
