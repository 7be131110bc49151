Partial Public Class frmFuturesClosingPricesReport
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents dtDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblSecName As System.Windows.Forms.Label
    Friend WithEvents txtTicker As System.Windows.Forms.TextBox
    Friend WithEvents chkTiker As System.Windows.Forms.CheckBox
    Friend WithEvents cnPririnor As System.Data.SqlClient.SqlConnection
    Friend WithEvents dsReports As FuturesLibrary.dsReports
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents CrystalReportViewer1 As CrystalDecisions.Windows.Forms.CrystalReportViewer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim appSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Me.dtDate = New System.Windows.Forms.DateTimePicker
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblSecName = New System.Windows.Forms.Label
        Me.txtTicker = New System.Windows.Forms.TextBox
        Me.chkTiker = New System.Windows.Forms.CheckBox
        Me.CrystalReportViewer1 = New CrystalDecisions.Windows.Forms.CrystalReportViewer
        Me.btnOk = New System.Windows.Forms.Button
        Me.cnPririnor = New System.Data.SqlClient.SqlConnection
        Me.dsReports = New FuturesLibrary.dsReports
        Me.chkAll = New System.Windows.Forms.CheckBox
        CType(Me.dsReports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtDate
        '
        Me.dtDate.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)
        Me.dtDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDate.Location = New System.Drawing.Point(712, 8)
        Me.dtDate.Name = "dtDate"
        Me.dtDate.Size = New System.Drawing.Size(100, 20)
        Me.dtDate.TabIndex = 52
        '
        'lblDate
        '
        Me.lblDate.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDate.Location = New System.Drawing.Point(792, 8)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.TabIndex = 53
        Me.lblDate.Text = "كما تاريخ"
        '
        'lblSecName
        '
        Me.lblSecName.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)
        Me.lblSecName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSecName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSecName.Location = New System.Drawing.Point(404, 33)
        Me.lblSecName.Name = "lblSecName"
        Me.lblSecName.Size = New System.Drawing.Size(304, 20)
        Me.lblSecName.TabIndex = 63
        '
        'txtTicker
        '
        Me.txtTicker.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)
        Me.txtTicker.Enabled = False
        Me.txtTicker.Location = New System.Drawing.Point(712, 33)
        Me.txtTicker.Name = "txtTicker"
        Me.txtTicker.TabIndex = 62
        Me.txtTicker.Tag = "Ticker"
        Me.txtTicker.Text = ""
        '
        'chkTiker
        '
        Me.chkTiker.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)
        Me.chkTiker.Location = New System.Drawing.Point(792, 33)
        Me.chkTiker.Name = "chkTiker"
        Me.chkTiker.Size = New System.Drawing.Size(104, 20)
        Me.chkTiker.TabIndex = 61
        Me.chkTiker.Tag = "Ticker"
        Me.chkTiker.Text = "الرمز الحرفي"
        '
        'CrystalReportViewer1
        '
        Me.CrystalReportViewer1.ActiveViewIndex = -1
        Me.CrystalReportViewer1.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right
        Me.CrystalReportViewer1.Location = New System.Drawing.Point(7, 64)
        Me.CrystalReportViewer1.Name = "CrystalReportViewer1"
        Me.CrystalReportViewer1.ReportSource = Nothing
        Me.CrystalReportViewer1.Size = New System.Drawing.Size(888, 344)
        Me.CrystalReportViewer1.TabIndex = 64
        '
        'btnOk
        '
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(8, 8)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(112, 23)
        Me.btnOk.TabIndex = 65
        Me.btnOk.Text = "تنفيذ"
        '
        'cnPririnor
        '
        Me.cnPririnor.ConnectionString = CType(appSettings.GetValue("cnPririnor.ConnectionString", GetType(System.String)), String)
        '
        'dsReports
        '
        Me.dsReports.DataSetName = "dsReports"
        Me.dsReports.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'chkAll
        '
        Me.chkAll.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)
        Me.chkAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAll.Location = New System.Drawing.Point(600, 8)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.TabIndex = 66
        Me.chkAll.Text = "جميع العقود"
        '
        'frmFuturesClosingPricesReport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(902, 412)
        Me.Controls.Add(Me.chkAll)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.CrystalReportViewer1)
        Me.Controls.Add(Me.lblSecName)
        Me.Controls.Add(Me.txtTicker)
        Me.Controls.Add(Me.chkTiker)
        Me.Controls.Add(Me.dtDate)
        Me.Controls.Add(Me.lblDate)
        Me.Name = "frmFuturesClosingPricesReport"
        Me.Text = "frmFuturesClosingPricesReport"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dsReports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
