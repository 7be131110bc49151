Partial Class frmFuturesInvoices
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

    Friend WithEvents daPortfolioType As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents cnPririnor As System.Data.SqlClient.SqlConnection
    Friend WithEvents dsReports As FuturesLibrary.dsReports
    Friend WithEvents dsLookup As FuturesLibrary.dsLookup
    Friend WithEvents dtFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFromDate As System.Windows.Forms.Label
    Friend WithEvents lblSecName As System.Windows.Forms.Label
    Friend WithEvents txtTicker As System.Windows.Forms.TextBox
    Friend WithEvents dtUpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents CrystalReportViewer1 As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents cmbPortfolioType As System.Windows.Forms.ComboBox
    Friend WithEvents lblPrfName As System.Windows.Forms.Label
    Friend WithEvents txtPortfolio As System.Windows.Forms.TextBox
    Friend WithEvents chkPortfolioType As System.Windows.Forms.CheckBox
    Friend WithEvents chkPortfolio As System.Windows.Forms.CheckBox
    Friend WithEvents chkTicker As System.Windows.Forms.CheckBox
    Friend WithEvents chkBarCode As System.Windows.Forms.CheckBox
    Friend WithEvents chkDelv As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotDelv As System.Windows.Forms.CheckBox
    Friend WithEvents chkSigned As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Me.daPortfolioType = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
        Me.cnPririnor = New System.Data.SqlClient.SqlConnection
        Me.dsReports = New FuturesLibrary.dsReports
        Me.dsLookup = New FuturesLibrary.dsLookup
        Me.dtFromDate = New System.Windows.Forms.DateTimePicker
        Me.lblFromDate = New System.Windows.Forms.Label
        Me.lblSecName = New System.Windows.Forms.Label
        Me.txtTicker = New System.Windows.Forms.TextBox
        Me.dtUpToDate = New System.Windows.Forms.DateTimePicker
        Me.lblDate = New System.Windows.Forms.Label
        Me.btnOk = New System.Windows.Forms.Button
        Me.CrystalReportViewer1 = New CrystalDecisions.Windows.Forms.CrystalReportViewer
        Me.cmbPortfolioType = New System.Windows.Forms.ComboBox
        Me.lblPrfName = New System.Windows.Forms.Label
        Me.txtPortfolio = New System.Windows.Forms.TextBox
        Me.chkPortfolioType = New System.Windows.Forms.CheckBox
        Me.chkPortfolio = New System.Windows.Forms.CheckBox
        Me.chkTicker = New System.Windows.Forms.CheckBox
        Me.chkBarCode = New System.Windows.Forms.CheckBox
        Me.chkDelv = New System.Windows.Forms.CheckBox
        Me.chkNotDelv = New System.Windows.Forms.CheckBox
        Me.chkSigned = New System.Windows.Forms.CheckBox
        CType(Me.dsReports, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'cnPririnor
        '
        Me.cnPririnor.ConnectionString = CStr(resources.GetValue("cnPririnor.ConnectionString", GetType(System.String)))
        '
        'dsReports
        '
        Me.dsReports.DataSetName = "dsReports"
        Me.dsReports.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'dsLookup
        '
        Me.dsLookup.DataSetName = "dsLookup"
        Me.dsLookup.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'dtFromDate
        '
        Me.dtFromDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFromDate.Location = New System.Drawing.Point(712, 80)
        Me.dtFromDate.Name = "dtFromDate"
        Me.dtFromDate.Size = New System.Drawing.Size(100, 20)
        Me.dtFromDate.TabIndex = 51
        '
        'lblFromDate
        '
        Me.lblFromDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFromDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFromDate.Location = New System.Drawing.Point(796, 80)
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.TabIndex = 61
        Me.lblFromDate.Text = "من تاريخ"
        '
        'lblSecName
        '
        Me.lblSecName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSecName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSecName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSecName.Location = New System.Drawing.Point(264, 56)
        Me.lblSecName.Name = "lblSecName"
        Me.lblSecName.Size = New System.Drawing.Size(448, 20)
        Me.lblSecName.TabIndex = 60
        '
        'txtTicker
        '
        Me.txtTicker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTicker.Enabled = False
        Me.txtTicker.Location = New System.Drawing.Point(712, 56)
        Me.txtTicker.Name = "txtTicker"
        Me.txtTicker.TabIndex = 50
        Me.txtTicker.Tag = "Ticker"
        Me.txtTicker.Text = ""
        '
        'dtUpToDate
        '
        Me.dtUpToDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtUpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtUpToDate.Location = New System.Drawing.Point(504, 80)
        Me.dtUpToDate.Name = "dtUpToDate"
        Me.dtUpToDate.Size = New System.Drawing.Size(100, 20)
        Me.dtUpToDate.TabIndex = 52
        '
        'lblDate
        '
        Me.lblDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDate.Location = New System.Drawing.Point(560, 80)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.TabIndex = 56
        Me.lblDate.Text = "الى تاريخ"
        '
        'btnOk
        '
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(8, 6)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(112, 23)
        Me.btnOk.TabIndex = 53
        Me.btnOk.Text = "تنفيذ"
        '
        'CrystalReportViewer1
        '
        Me.CrystalReportViewer1.ActiveViewIndex = -1
        Me.CrystalReportViewer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CrystalReportViewer1.Location = New System.Drawing.Point(7, 102)
        Me.CrystalReportViewer1.Name = "CrystalReportViewer1"
        Me.CrystalReportViewer1.ReportSource = Nothing
        Me.CrystalReportViewer1.Size = New System.Drawing.Size(888, 304)
        Me.CrystalReportViewer1.TabIndex = 58
        '
        'cmbPortfolioType
        '
        Me.cmbPortfolioType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPortfolioType.DataSource = Me.dsLookup.prtPortfolioTypes
        Me.cmbPortfolioType.DisplayMember = "AccountNameAr"
        Me.cmbPortfolioType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPortfolioType.Enabled = False
        Me.cmbPortfolioType.Location = New System.Drawing.Point(512, 6)
        Me.cmbPortfolioType.Name = "cmbPortfolioType"
        Me.cmbPortfolioType.Size = New System.Drawing.Size(304, 21)
        Me.cmbPortfolioType.TabIndex = 48
        Me.cmbPortfolioType.ValueMember = "AccountNumber"
        '
        'lblPrfName
        '
        Me.lblPrfName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPrfName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrfName.Location = New System.Drawing.Point(264, 32)
        Me.lblPrfName.Name = "lblPrfName"
        Me.lblPrfName.Size = New System.Drawing.Size(448, 20)
        Me.lblPrfName.TabIndex = 57
        '
        'txtPortfolio
        '
        Me.txtPortfolio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPortfolio.Enabled = False
        Me.txtPortfolio.Location = New System.Drawing.Point(712, 32)
        Me.txtPortfolio.Name = "txtPortfolio"
        Me.txtPortfolio.TabIndex = 49
        Me.txtPortfolio.Text = ""
        '
        'chkPortfolioType
        '
        Me.chkPortfolioType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPortfolioType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPortfolioType.Location = New System.Drawing.Point(792, 8)
        Me.chkPortfolioType.Name = "chkPortfolioType"
        Me.chkPortfolioType.TabIndex = 62
        Me.chkPortfolioType.Text = "نوع المحفظة"
        '
        'chkPortfolio
        '
        Me.chkPortfolio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPortfolio.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPortfolio.Location = New System.Drawing.Point(792, 32)
        Me.chkPortfolio.Name = "chkPortfolio"
        Me.chkPortfolio.TabIndex = 63
        Me.chkPortfolio.Text = "رقم المحفظة"
        '
        'chkTicker
        '
        Me.chkTicker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkTicker.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTicker.Location = New System.Drawing.Point(792, 56)
        Me.chkTicker.Name = "chkTicker"
        Me.chkTicker.TabIndex = 64
        Me.chkTicker.Text = "الرمز الحرفي"
        '
        'chkBarCode
        '
        Me.chkBarCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkBarCode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBarCode.Location = New System.Drawing.Point(344, 6)
        Me.chkBarCode.Name = "chkBarCode"
        Me.chkBarCode.Size = New System.Drawing.Size(160, 16)
        Me.chkBarCode.TabIndex = 65
        Me.chkBarCode.Tag = "Bar Code"
        Me.chkBarCode.Text = "طباعة Bar Code"
        '
        'chkDelv
        '
        Me.chkDelv.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDelv.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDelv.Location = New System.Drawing.Point(320, 6)
        Me.chkDelv.Name = "chkDelv"
        Me.chkDelv.Size = New System.Drawing.Size(72, 16)
        Me.chkDelv.TabIndex = 66
        Me.chkDelv.Tag = "Delivered"
        Me.chkDelv.Text = "المسلمة"
        '
        'chkNotDelv
        '
        Me.chkNotDelv.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkNotDelv.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkNotDelv.Location = New System.Drawing.Point(232, 6)
        Me.chkNotDelv.Name = "chkNotDelv"
        Me.chkNotDelv.Size = New System.Drawing.Size(80, 16)
        Me.chkNotDelv.TabIndex = 67
        Me.chkNotDelv.Tag = "Not Delivered"
        Me.chkNotDelv.Text = "غير المسلمة"
        '
        'chkSigned
        '
        Me.chkSigned.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSigned.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSigned.Location = New System.Drawing.Point(152, 6)
        Me.chkSigned.Name = "chkSigned"
        Me.chkSigned.Size = New System.Drawing.Size(80, 16)
        Me.chkSigned.TabIndex = 68
        Me.chkSigned.Tag = "Signed"
        Me.chkSigned.Text = "الموقعة"
        '
        'frmFuturesInvoices
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(902, 412)
        Me.Controls.Add(Me.chkSigned)
        Me.Controls.Add(Me.chkNotDelv)
        Me.Controls.Add(Me.chkDelv)
        Me.Controls.Add(Me.chkBarCode)
        Me.Controls.Add(Me.cmbPortfolioType)
        Me.Controls.Add(Me.txtTicker)
        Me.Controls.Add(Me.txtPortfolio)
        Me.Controls.Add(Me.chkTicker)
        Me.Controls.Add(Me.chkPortfolio)
        Me.Controls.Add(Me.chkPortfolioType)
        Me.Controls.Add(Me.dtFromDate)
        Me.Controls.Add(Me.lblFromDate)
        Me.Controls.Add(Me.lblSecName)
        Me.Controls.Add(Me.dtUpToDate)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.CrystalReportViewer1)
        Me.Controls.Add(Me.lblPrfName)
        Me.Name = "frmFuturesInvoices"
        Me.Text = "frmFuturesInvoices"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dsReports, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
