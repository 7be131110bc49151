Option Strict Off
Option Explicit On 
Partial Class frmFutureTransactionsReport
    Inherits Common.frmGeneralForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim AppReader As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Me.cnPririnor = New System.Data.SqlClient.SqlConnection
        Me.dsLookup = New FuturesLibrary.dsLookup
        Me.CrystalReportViewer1 = New CrystalDecisions.Windows.Forms.CrystalReportViewer
        Me.dtFromDate = New System.Windows.Forms.DateTimePicker
        Me.lblFromDate = New System.Windows.Forms.Label
        Me.dtUpToDate = New System.Windows.Forms.DateTimePicker
        Me.lblDate = New System.Windows.Forms.Label
        Me.cmbPortfolioType = New System.Windows.Forms.ComboBox
        Me.lblPortfolioType = New System.Windows.Forms.Label
        Me.chkPortfolio = New System.Windows.Forms.CheckBox
        Me.lblPrfName = New System.Windows.Forms.Label
        Me.txtPortfolio = New System.Windows.Forms.TextBox
        Me.daPortfolioType = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
        Me.chkTiker = New System.Windows.Forms.CheckBox
        Me.lblSecName = New System.Windows.Forms.Label
        Me.txtTicker = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.dsReports = New FuturesLibrary.dsReports
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsReports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cnPririnor
        '
        Me.cnPririnor.ConnectionString = CType(AppReader.GetValue("cnPririnor.ConnectionString", GetType(System.String)), String)
        '
        'dsLookup
        '
        Me.dsLookup.DataSetName = "dsLookup"
        Me.dsLookup.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'CrystalReportViewer1
        '
        Me.CrystalReportViewer1.ActiveViewIndex = -1
        Me.CrystalReportViewer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CrystalReportViewer1.Location = New System.Drawing.Point(7, 120)
        Me.CrystalReportViewer1.Name = "CrystalReportViewer1"
        Me.CrystalReportViewer1.ReportSource = Nothing
        Me.CrystalReportViewer1.Size = New System.Drawing.Size(888, 288)
        Me.CrystalReportViewer1.TabIndex = 43
        '
        'dtFromDate
        '
        Me.dtFromDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFromDate.Location = New System.Drawing.Point(716, 91)
        Me.dtFromDate.Name = "dtFromDate"
        Me.dtFromDate.Size = New System.Drawing.Size(100, 20)
        Me.dtFromDate.TabIndex = 48
        '
        'lblFromDate
        '
        Me.lblFromDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFromDate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblFromDate.Location = New System.Drawing.Point(795, 91)
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.TabIndex = 51
        Me.lblFromDate.Text = "من تاريخ"
        '
        'dtUpToDate
        '
        Me.dtUpToDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtUpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtUpToDate.Location = New System.Drawing.Point(554, 91)
        Me.dtUpToDate.Name = "dtUpToDate"
        Me.dtUpToDate.Size = New System.Drawing.Size(100, 20)
        Me.dtUpToDate.TabIndex = 49
        '
        'lblDate
        '
        Me.lblDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblDate.Location = New System.Drawing.Point(610, 91)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.TabIndex = 50
        Me.lblDate.Text = "الى تاريخ"
        '
        'cmbPortfolioType
        '
        Me.cmbPortfolioType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPortfolioType.DataSource = Me.dsLookup.prtPortfolioTypes
        Me.cmbPortfolioType.DisplayMember = "AccountNameAr"
        Me.cmbPortfolioType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPortfolioType.Location = New System.Drawing.Point(512, 8)
        Me.cmbPortfolioType.Name = "cmbPortfolioType"
        Me.cmbPortfolioType.Size = New System.Drawing.Size(304, 21)
        Me.cmbPortfolioType.TabIndex = 52
        Me.cmbPortfolioType.ValueMember = "AccountNumber"
        '
        'lblPortfolioType
        '
        Me.lblPortfolioType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPortfolioType.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblPortfolioType.Location = New System.Drawing.Point(767, 8)
        Me.lblPortfolioType.Name = "lblPortfolioType"
        Me.lblPortfolioType.Size = New System.Drawing.Size(128, 23)
        Me.lblPortfolioType.TabIndex = 53
        Me.lblPortfolioType.Text = "نوع المحفظة"
        '
        'chkPortfolio
        '
        Me.chkPortfolio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPortfolio.Location = New System.Drawing.Point(791, 37)
        Me.chkPortfolio.Name = "chkPortfolio"
        Me.chkPortfolio.Size = New System.Drawing.Size(104, 20)
        Me.chkPortfolio.TabIndex = 54
        Me.chkPortfolio.Tag = "Portfolio"
        Me.chkPortfolio.Text = "رقم المحفظة"
        '
        'lblPrfName
        '
        Me.lblPrfName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPrfName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrfName.Location = New System.Drawing.Point(408, 37)
        Me.lblPrfName.Name = "lblPrfName"
        Me.lblPrfName.Size = New System.Drawing.Size(304, 20)
        Me.lblPrfName.TabIndex = 56
        '
        'txtPortfolio
        '
        Me.txtPortfolio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPortfolio.Enabled = False
        Me.txtPortfolio.Location = New System.Drawing.Point(716, 37)
        Me.txtPortfolio.Name = "txtPortfolio"
        Me.txtPortfolio.TabIndex = 55
        Me.txtPortfolio.Text = ""
        '
        'daPortfolioType
        '
        Me.daPortfolioType.SelectCommand = Me.SqlSelectCommand1
        Me.daPortfolioType.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "prtPortfolioTypes", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("AccountNumber", "AccountNumber"), New System.Data.Common.DataColumnMapping("AccountNameAr", "AccountNameAr"), New System.Data.Common.DataColumnMapping("AccountNameEn", "AccountNameEn"), New System.Data.Common.DataColumnMapping("Node", "Node"), New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("Marginable", "Marginable"), New System.Data.Common.DataColumnMapping("ShortSelling", "ShortSelling"), New System.Data.Common.DataColumnMapping("Region", "Region")})})
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "SELECT cmnInternationalAccountTypes.AccountNumber, cmnInternationalAccountTypes.A" & _
        "ccountNameAr, cmnInternationalAccountTypes.AccountNameEn, cmnInternationalAccoun" & _
        "tTypes.Node, cmnInternationalAccountTypes.ID, cmnInternationalAccountTypes.Margi" & _
        "nable, cmnInternationalAccountTypes.ShortSelling, prtMarkets.Region FROM prtMark" & _
        "ets INNER JOIN cmnInternationalAccountTypes ON prtMarkets.market = cmnInternatio" & _
        "nalAccountTypes.Market WHERE (prtMarkets.BrokerageMarket = 0) AND (prtMarkets.Re" & _
        "ferenceMarket = 0) AND (prtMarkets.Region = 4)"
        Me.SqlSelectCommand1.Connection = Me.cnPririnor
        '
        'chkTiker
        '
        Me.chkTiker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkTiker.Location = New System.Drawing.Point(791, 64)
        Me.chkTiker.Name = "chkTiker"
        Me.chkTiker.Size = New System.Drawing.Size(104, 20)
        Me.chkTiker.TabIndex = 57
        Me.chkTiker.Tag = "Ticker"
        Me.chkTiker.Text = "الرمز الحرفي"
        '
        'lblSecName
        '
        Me.lblSecName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSecName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSecName.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblSecName.Location = New System.Drawing.Point(408, 64)
        Me.lblSecName.Name = "lblSecName"
        Me.lblSecName.Size = New System.Drawing.Size(304, 20)
        Me.lblSecName.TabIndex = 60
        '
        'txtTicker
        '
        Me.txtTicker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTicker.Enabled = False
        Me.txtTicker.Location = New System.Drawing.Point(716, 64)
        Me.txtTicker.Name = "txtTicker"
        Me.txtTicker.TabIndex = 58
        Me.txtTicker.Tag = "Ticker"
        Me.txtTicker.Text = ""
        '
        'btnOk
        '
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnOk.Location = New System.Drawing.Point(8, 8)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(112, 23)
        Me.btnOk.TabIndex = 61
        Me.btnOk.Text = "تنفيذ"
        '
        'dsReports
        '
        Me.dsReports.DataSetName = "dsReports"
        Me.dsReports.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'frmFutureTransactionsReport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(902, 412)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblSecName)
        Me.Controls.Add(Me.txtTicker)
        Me.Controls.Add(Me.chkTiker)
        Me.Controls.Add(Me.lblPrfName)
        Me.Controls.Add(Me.txtPortfolio)
        Me.Controls.Add(Me.chkPortfolio)
        Me.Controls.Add(Me.cmbPortfolioType)
        Me.Controls.Add(Me.lblPortfolioType)
        Me.Controls.Add(Me.dtFromDate)
        Me.Controls.Add(Me.lblFromDate)
        Me.Controls.Add(Me.dtUpToDate)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.CrystalReportViewer1)
        Me.Name = "frmFutureTransactionsReport"
        Me.Text = "frmFutureTransactionsReport"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsReports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cnPririnor As System.Data.SqlClient.SqlConnection
    Friend WithEvents dsLookup As dsLookup
    Friend WithEvents CrystalReportViewer1 As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents dtFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFromDate As System.Windows.Forms.Label
    Friend WithEvents dtUpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents cmbPortfolioType As System.Windows.Forms.ComboBox
    Friend WithEvents lblPortfolioType As System.Windows.Forms.Label
    Friend WithEvents chkPortfolio As System.Windows.Forms.CheckBox
    Friend WithEvents lblPrfName As System.Windows.Forms.Label
    Friend WithEvents txtPortfolio As System.Windows.Forms.TextBox
    Friend WithEvents daPortfolioType As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents chkTiker As System.Windows.Forms.CheckBox
    Friend WithEvents lblSecName As System.Windows.Forms.Label
    Friend WithEvents txtTicker As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents dsReports As dsReports
End Class
