Partial Class frmFuturesOpenContractsReport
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

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
    Friend WithEvents CrystalReportViewer1 As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents daReport As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents cnPririnor As System.Data.SqlClient.SqlConnection
    Friend WithEvents dsReports As FuturesLibrary.dsReports
    Friend WithEvents daPortfolioType As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents dsLookup As FuturesLibrary.dsLookup
    Friend WithEvents cmbPortfolioType As System.Windows.Forms.ComboBox
    Friend WithEvents lblPortfolioType As System.Windows.Forms.Label
    Friend WithEvents chkCustomer As System.Windows.Forms.CheckBox
    Friend WithEvents lblPrfName As System.Windows.Forms.Label
    Friend WithEvents txtPortfolio As System.Windows.Forms.TextBox
    Friend WithEvents lblSecName As System.Windows.Forms.Label
    Friend WithEvents txtTicker As System.Windows.Forms.TextBox
    Friend WithEvents chkTicker As System.Windows.Forms.CheckBox
    Friend WithEvents dtUpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents txtInternalBroker As System.Windows.Forms.TextBox
    Friend WithEvents chkInternalBroker As System.Windows.Forms.CheckBox
    Friend WithEvents lblInternalBroker As System.Windows.Forms.Label
    Friend WithEvents er As System.Windows.Forms.ErrorProvider
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim appSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader()
        Me.CrystalReportViewer1 = New CrystalDecisions.Windows.Forms.CrystalReportViewer
        Me.btnOk = New System.Windows.Forms.Button
        Me.daReport = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
        Me.cnPririnor = New System.Data.SqlClient.SqlConnection
        Me.dsReports = New FuturesLibrary.dsReports
        Me.daPortfolioType = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlCommand1 = New System.Data.SqlClient.SqlCommand
        Me.dsLookup = New FuturesLibrary.dsLookup
        Me.cmbPortfolioType = New System.Windows.Forms.ComboBox
        Me.lblPortfolioType = New System.Windows.Forms.Label
        Me.chkCustomer = New System.Windows.Forms.CheckBox
        Me.lblPrfName = New System.Windows.Forms.Label
        Me.txtPortfolio = New System.Windows.Forms.TextBox
        Me.lblSecName = New System.Windows.Forms.Label
        Me.txtTicker = New System.Windows.Forms.TextBox
        Me.chkTicker = New System.Windows.Forms.CheckBox
        Me.dtUpToDate = New System.Windows.Forms.DateTimePicker
        Me.lblDate = New System.Windows.Forms.Label
        Me.txtInternalBroker = New System.Windows.Forms.TextBox
        Me.chkInternalBroker = New System.Windows.Forms.CheckBox
        Me.lblInternalBroker = New System.Windows.Forms.Label
        Me.er = New System.Windows.Forms.ErrorProvider
        CType(Me.dsReports, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CrystalReportViewer1
        '
        Me.CrystalReportViewer1.ActiveViewIndex = -1
        Me.CrystalReportViewer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CrystalReportViewer1.Location = New System.Drawing.Point(7, 136)
        Me.CrystalReportViewer1.Name = "CrystalReportViewer1"
        Me.CrystalReportViewer1.ReportSource = Nothing
        Me.CrystalReportViewer1.Size = New System.Drawing.Size(888, 336)
        Me.CrystalReportViewer1.TabIndex = 32
        '
        'btnOk
        '
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(8, 8)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(72, 23)
        Me.btnOk.TabIndex = 33
        Me.btnOk.Text = "تنفيذ"
        '
        'daReport
        '
        Me.daReport.SelectCommand = Me.SqlSelectCommand1
        Me.daReport.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "rptFuturesOpenPosition", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("openDeal", "openDeal"), New System.Data.Common.DataColumnMapping("CloseID", "CloseID"), New System.Data.Common.DataColumnMapping("openContracts", "openContracts"), New System.Data.Common.DataColumnMapping("TradeNumber", "TradeNumber"), New System.Data.Common.DataColumnMapping("Date", "Date"), New System.Data.Common.DataColumnMapping("Year", "Year"), New System.Data.Common.DataColumnMapping("NameAr", "NameAr"), New System.Data.Common.DataColumnMapping("Name", "Name"), New System.Data.Common.DataColumnMapping("Ticker", "Ticker"), New System.Data.Common.DataColumnMapping("Price", "Price"), New System.Data.Common.DataColumnMapping("Symbol", "Symbol"), New System.Data.Common.DataColumnMapping("Month", "Month"), New System.Data.Common.DataColumnMapping("OrderType", "OrderType"), New System.Data.Common.DataColumnMapping("LastDate", "LastDate")})})
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "SELECT A.openDeal, A.CloseID, A.openContracts, cmnFuturesCustomersLink.TradeNumbe" & _
            "r, prtFuturesPortfolioTransactions_2.Date, cmnFutures.Year, cmnMonthCalendar.Nam" & _
            "eAr, cmnFuturesProducts.Name, cmnFutures.Ticker, prtFuturesPortfolioTransactions" & _
            "_2.Price, cmnCurrencies.Symbol, cmnFutures.Month, prtFuturesPortfolioTransaction" & _
            "s_2.OrderType, B.LastDate FROM (SELECT prtFuturesDealsClosureDetails.openDeal , " & _
            "prtFuturesDealsClosureDetails.openContracts , CASE WHEN prtFuturesPortfolioTrans" & _
            "actions_1.TradeDate <= CONVERT (DATETIME , '2008-10-13 00:00:00' , 102) THEN prt" & _
            "FuturesDealsClosureDetails.closeDeal ELSE 0 END AS CloseID FROM prtFuturesDealsC" & _
            "losureDetails INNER JOIN prtFuturesPortfolioTransactions ON prtFuturesDealsClosu" & _
            "reDetails.openDeal = prtFuturesPortfolioTransactions.ID LEFT OUTER JOIN prtFutur" & _
            "esPortfolioTransactions AS prtFuturesPortfolioTransactions_1 ON prtFuturesDealsC" & _
            "losureDetails.closeDeal = prtFuturesPortfolioTransactions_1.ID WHERE (prtFutures" & _
            "PortfolioTransactions.TradeDate <= CONVERT (DATETIME , '2008-10-13 00:00:00' , 1" & _
            "02))) A INNER JOIN prtFuturesPortfolioTransactions prtFuturesPortfolioTransactio" & _
            "ns_2 ON prtFuturesPortfolioTransactions_2.ID = A.openDeal INNER JOIN cmnInternat" & _
            "ionalMarketCustomersDetails ON prtFuturesPortfolioTransactions_2.Account = cmnIn" & _
            "ternationalMarketCustomersDetails.ID INNER JOIN cmnInternationalMarketCustomers" & _
            " ON cmnInternationalMarketCustomersDetails.Customer = cmnInternationalMarketCust" & _
            "omers.ID INNER JOIN cmnFuturesCustomersLink ON cmnInternationalMarketCustomers.I" & _
            "D = cmnFuturesCustomersLink.CustomerID INNER JOIN cmnFutures ON prtFuturesPortfo" & _
            "lioTransactions_2.FutureID = cmnFutures.ID INNER JOIN cmnFuturesProducts ON cmnF" & _
            "utures.FutureID = cmnFuturesProducts.ID INNER JOIN cmnCurrencies ON cmnFuturesPr" & _
            "oducts.Currency = cmnCurrencies.Currency INNER JOIN cmnMonthCalendar ON cmnFutur" & _
            "es.Month = cmnMonthCalendar.Month INNER JOIN (SELECT MAX(Date) AS LastDate , Fut" & _
            "ure FROM prtFuturesClosingPrices GROUP BY Future) B ON prtFuturesPortfolioTransa" & _
            "ctions_2.FutureID = B.Future WHERE (A.CloseID = 0)"
        Me.SqlSelectCommand1.Connection = Me.cnPririnor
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
        'daPortfolioType
        '
        Me.daPortfolioType.SelectCommand = Me.SqlCommand1
        Me.daPortfolioType.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "prtPortfolioTypes", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("AccountNumber", "AccountNumber"), New System.Data.Common.DataColumnMapping("AccountNameAr", "AccountNameAr"), New System.Data.Common.DataColumnMapping("AccountNameEn", "AccountNameEn"), New System.Data.Common.DataColumnMapping("Node", "Node"), New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("Marginable", "Marginable"), New System.Data.Common.DataColumnMapping("ShortSelling", "ShortSelling"), New System.Data.Common.DataColumnMapping("Region", "Region")})})
        '
        'SqlCommand1
        '
        Me.SqlCommand1.CommandText = "SELECT cmnInternationalAccountTypes.AccountNumber, cmnInternationalAccountTypes.A" & _
            "ccountNameAr, cmnInternationalAccountTypes.AccountNameEn, cmnInternationalAccou" & _
            "ntTypes.Node, cmnInternationalAccountTypes.ID, cmnInternationalAccountTypes.Marg" & _
            "inable, cmnInternationalAccountTypes.ShortSelling, prtMarkets.Region FROM prtMar" & _
            "kets INNER JOIN cmnInternationalAccountTypes ON prtMarkets.market = cmnInternati" & _
            "onalAccountTypes.Market WHERE (prtMarkets.BrokerageMarket = 0) AND (prtMarkets.R" & _
            "eferenceMarket = 0) AND (prtMarkets.Region = 4)"
        Me.SqlCommand1.Connection = Me.cnPririnor
        '
        'dsLookup
        '
        Me.dsLookup.DataSetName = "dsLookup"
        Me.dsLookup.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'cmbPortfolioType
        '
        Me.cmbPortfolioType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPortfolioType.DataSource = Me.dsLookup.prtPortfolioTypes
        Me.cmbPortfolioType.DisplayMember = "AccountNameAr"
        Me.cmbPortfolioType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPortfolioType.Location = New System.Drawing.Point(498, 8)
        Me.cmbPortfolioType.Name = "cmbPortfolioType"
        Me.cmbPortfolioType.Size = New System.Drawing.Size(304, 21)
        Me.cmbPortfolioType.TabIndex = 34
        Me.cmbPortfolioType.ValueMember = "ID"
        '
        'lblPortfolioType
        '
        Me.lblPortfolioType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPortfolioType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPortfolioType.Location = New System.Drawing.Point(762, 8)
        Me.lblPortfolioType.Name = "lblPortfolioType"
        Me.lblPortfolioType.Size = New System.Drawing.Size(128, 23)
        Me.lblPortfolioType.TabIndex = 35
        Me.lblPortfolioType.Text = "نوع المحفظة"
        '
        'chkCustomer
        '
        Me.chkCustomer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCustomer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCustomer.Location = New System.Drawing.Point(762, 34)
        Me.chkCustomer.Name = "chkCustomer"
        Me.chkCustomer.Size = New System.Drawing.Size(128, 20)
        Me.chkCustomer.TabIndex = 36
        Me.chkCustomer.Text = "عميل رقم"
        '
        'lblPrfName
        '
        Me.lblPrfName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPrfName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrfName.Location = New System.Drawing.Point(328, 34)
        Me.lblPrfName.Name = "lblPrfName"
        Me.lblPrfName.Size = New System.Drawing.Size(368, 20)
        Me.lblPrfName.TabIndex = 38
        '
        'txtPortfolio
        '
        Me.txtPortfolio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPortfolio.Enabled = False
        Me.txtPortfolio.Location = New System.Drawing.Point(702, 34)
        Me.txtPortfolio.Name = "txtPortfolio"
        Me.txtPortfolio.TabIndex = 37
        Me.txtPortfolio.Text = ""
        '
        'lblSecName
        '
        Me.lblSecName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSecName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSecName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSecName.Location = New System.Drawing.Point(328, 57)
        Me.lblSecName.Name = "lblSecName"
        Me.lblSecName.Size = New System.Drawing.Size(368, 20)
        Me.lblSecName.TabIndex = 47
        '
        'txtTicker
        '
        Me.txtTicker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTicker.Enabled = False
        Me.txtTicker.Location = New System.Drawing.Point(702, 57)
        Me.txtTicker.Name = "txtTicker"
        Me.txtTicker.TabIndex = 46
        Me.txtTicker.Tag = "Ticker"
        Me.txtTicker.Text = ""
        '
        'chkTicker
        '
        Me.chkTicker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkTicker.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTicker.Location = New System.Drawing.Point(762, 57)
        Me.chkTicker.Name = "chkTicker"
        Me.chkTicker.Size = New System.Drawing.Size(128, 20)
        Me.chkTicker.TabIndex = 48
        Me.chkTicker.Text = "الرمز الحرفي"
        '
        'dtUpToDate
        '
        Me.dtUpToDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtUpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtUpToDate.Location = New System.Drawing.Point(702, 107)
        Me.dtUpToDate.Name = "dtUpToDate"
        Me.dtUpToDate.Size = New System.Drawing.Size(100, 20)
        Me.dtUpToDate.TabIndex = 49
        '
        'lblDate
        '
        Me.lblDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDate.Location = New System.Drawing.Point(762, 107)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(128, 20)
        Me.lblDate.TabIndex = 50
        Me.lblDate.Text = "التاريخ"
        '
        'txtInternalBroker
        '
        Me.txtInternalBroker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInternalBroker.Enabled = False
        Me.txtInternalBroker.Location = New System.Drawing.Point(702, 81)
        Me.txtInternalBroker.Name = "txtInternalBroker"
        Me.txtInternalBroker.TabIndex = 51
        Me.txtInternalBroker.Tag = "Internal Broker"
        Me.txtInternalBroker.Text = ""
        '
        'chkInternalBroker
        '
        Me.chkInternalBroker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkInternalBroker.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkInternalBroker.Location = New System.Drawing.Point(762, 81)
        Me.chkInternalBroker.Name = "chkInternalBroker"
        Me.chkInternalBroker.Size = New System.Drawing.Size(128, 20)
        Me.chkInternalBroker.TabIndex = 53
        Me.chkInternalBroker.Text = "الوسيط الداخلي"
        '
        'lblInternalBroker
        '
        Me.lblInternalBroker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInternalBroker.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInternalBroker.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInternalBroker.Location = New System.Drawing.Point(328, 81)
        Me.lblInternalBroker.Name = "lblInternalBroker"
        Me.lblInternalBroker.Size = New System.Drawing.Size(368, 20)
        Me.lblInternalBroker.TabIndex = 52
        '
        'er
        '
        Me.er.ContainerControl = Me
        '
        'frmFuturesOpenContractsReport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(902, 478)
        Me.Controls.Add(Me.txtInternalBroker)
        Me.Controls.Add(Me.chkInternalBroker)
        Me.Controls.Add(Me.lblInternalBroker)
        Me.Controls.Add(Me.dtUpToDate)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.txtTicker)
        Me.Controls.Add(Me.chkTicker)
        Me.Controls.Add(Me.lblSecName)
        Me.Controls.Add(Me.lblPrfName)
        Me.Controls.Add(Me.txtPortfolio)
        Me.Controls.Add(Me.chkCustomer)
        Me.Controls.Add(Me.cmbPortfolioType)
        Me.Controls.Add(Me.lblPortfolioType)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.CrystalReportViewer1)
        Me.Name = "frmFuturesOpenContractsReport"
        Me.Text = "frmFuturesOpenContractsReport"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dsReports, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
