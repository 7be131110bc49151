Partial Class frmFuturesPortfolioDetails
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
    Friend WithEvents dsLookup As FuturesLibrary.dsLookup
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents cnPririnor As System.Data.SqlClient.SqlConnection
    Friend WithEvents dsReports As FuturesLibrary.dsReports
    Friend WithEvents daPortfolioType As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents cmbPortfolioType As System.Windows.Forms.ComboBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblPrfName As System.Windows.Forms.Label
    Friend WithEvents dtUpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblPortfolioType As System.Windows.Forms.Label
    Friend WithEvents txtPortfolio As System.Windows.Forms.TextBox
    Friend WithEvents lblPortfolio As System.Windows.Forms.Label
    Friend WithEvents CrystalReportViewer1 As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents lblSecName As System.Windows.Forms.Label
    Friend WithEvents txtTicker As System.Windows.Forms.TextBox
    Friend WithEvents lblTicker As System.Windows.Forms.Label
    Friend WithEvents lblFromDate As System.Windows.Forms.Label
    Friend WithEvents dtFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents SqlDataAdapter1 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand2 As System.Data.SqlClient.SqlCommand
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim configurationAppSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader()
        Me.dsLookup = New FuturesLibrary.dsLookup()
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.cnPririnor = New System.Data.SqlClient.SqlConnection()
        Me.dsReports = New FuturesLibrary.dsReports()
        Me.daPortfolioType = New System.Data.SqlClient.SqlDataAdapter()
        Me.cmbPortfolioType = New System.Windows.Forms.ComboBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lblPrfName = New System.Windows.Forms.Label()
        Me.dtUpToDate = New System.Windows.Forms.DateTimePicker()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblPortfolioType = New System.Windows.Forms.Label()
        Me.txtPortfolio = New System.Windows.Forms.TextBox()
        Me.lblPortfolio = New System.Windows.Forms.Label()
        Me.CrystalReportViewer1 = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.lblSecName = New System.Windows.Forms.Label()
        Me.txtTicker = New System.Windows.Forms.TextBox()
        Me.lblTicker = New System.Windows.Forms.Label()
        Me.dtFromDate = New System.Windows.Forms.DateTimePicker()
        Me.lblFromDate = New System.Windows.Forms.Label()
        Me.SqlDataAdapter1 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlSelectCommand2 = New System.Data.SqlClient.SqlCommand()
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsReports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dsLookup
        '
        Me.dsLookup.DataSetName = "dsLookup"
        Me.dsLookup.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "SELECT cmnInternationalAccountTypes.AccountNumber, cmnInternationalAccountTypes." & _
        "AccountNameAr, cmnInternationalAccountTypes.AccountNameEn, cmnInternationalAccou" & _
        "ntTypes.Node, cmnInternationalAccountTypes.ID, cmnInternationalAccountTypes.Marg" & _
        "inable, cmnInternationalAccountTypes.ShortSelling, prtMarkets.Region FROM prtMar" & _
        "kets INNER JOIN cmnInternationalAccountTypes ON prtMarkets.market = cmnInternati" & _
        "onalAccountTypes.Market WHERE (prtMarkets.BrokerageMarket = 0) AND (prtMarkets.R" & _
        "eferenceMarket = 0) AND (prtMarkets.Region = 4)"
        Me.SqlSelectCommand1.Connection = Me.cnPririnor
        '
        'cnPririnor
        '
        Me.cnPririnor.ConnectionString = CType(configurationAppSettings.GetValue("cnPririnor.ConnectionString", GetType(System.String)), String)
        '
        'dsReports
        '
        Me.dsReports.DataSetName = "dsReports"
        Me.dsReports.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'daPortfolioType
        '
        Me.daPortfolioType.SelectCommand = Me.SqlSelectCommand1
        Me.daPortfolioType.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "prtPortfolioTypes", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("AccountNumber", "AccountNumber"), New System.Data.Common.DataColumnMapping("AccountNameAr", "AccountNameAr"), New System.Data.Common.DataColumnMapping("AccountNameEn", "AccountNameEn"), New System.Data.Common.DataColumnMapping("Node", "Node"), New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("Marginable", "Marginable"), New System.Data.Common.DataColumnMapping("ShortSelling", "ShortSelling"), New System.Data.Common.DataColumnMapping("Region", "Region")})})
        '
        'cmbPortfolioType
        '
        Me.cmbPortfolioType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPortfolioType.DataSource = Me.dsLookup.prtPortfolioTypes
        Me.cmbPortfolioType.DisplayMember = "AccountNameAr"
        Me.cmbPortfolioType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPortfolioType.Location = New System.Drawing.Point(528, 8)
        Me.cmbPortfolioType.Name = "cmbPortfolioType"
        Me.cmbPortfolioType.Size = New System.Drawing.Size(304, 21)
        Me.cmbPortfolioType.TabIndex = 0
        Me.cmbPortfolioType.ValueMember = "AccountNumber"
        '
        'btnOk
        '
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(8, 8)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(112, 23)
        Me.btnOk.TabIndex = 5
        Me.btnOk.Text = "تنفيذ"
        '
        'lblPrfName
        '
        Me.lblPrfName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPrfName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrfName.Location = New System.Drawing.Point(280, 34)
        Me.lblPrfName.Name = "lblPrfName"
        Me.lblPrfName.Size = New System.Drawing.Size(448, 20)
        Me.lblPrfName.TabIndex = 41
        '
        'dtUpToDate
        '
        Me.dtUpToDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtUpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtUpToDate.Location = New System.Drawing.Point(520, 84)
        Me.dtUpToDate.Name = "dtUpToDate"
        Me.dtUpToDate.Size = New System.Drawing.Size(100, 20)
        Me.dtUpToDate.TabIndex = 4
        '
        'lblDate
        '
        Me.lblDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDate.Location = New System.Drawing.Point(576, 84)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.TabIndex = 40
        Me.lblDate.Text = "الى تاريخ"
        '
        'lblPortfolioType
        '
        Me.lblPortfolioType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPortfolioType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPortfolioType.Location = New System.Drawing.Point(768, 8)
        Me.lblPortfolioType.Name = "lblPortfolioType"
        Me.lblPortfolioType.Size = New System.Drawing.Size(128, 23)
        Me.lblPortfolioType.TabIndex = 38
        Me.lblPortfolioType.Text = "نوع المحفظة"
        '
        'txtPortfolio
        '
        Me.txtPortfolio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPortfolio.Location = New System.Drawing.Point(732, 34)
        Me.txtPortfolio.Name = "txtPortfolio"
        Me.txtPortfolio.TabIndex = 1
        Me.txtPortfolio.Text = ""
        '
        'lblPortfolio
        '
        Me.lblPortfolio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPortfolio.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPortfolio.Location = New System.Drawing.Point(796, 34)
        Me.lblPortfolio.Name = "lblPortfolio"
        Me.lblPortfolio.TabIndex = 36
        Me.lblPortfolio.Text = "رقم المحفظة"
        '
        'CrystalReportViewer1
        '
        Me.CrystalReportViewer1.ActiveViewIndex = -1
        Me.CrystalReportViewer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CrystalReportViewer1.Location = New System.Drawing.Point(7, 104)
        Me.CrystalReportViewer1.Name = "CrystalReportViewer1"
        Me.CrystalReportViewer1.ReportSource = Nothing
        Me.CrystalReportViewer1.Size = New System.Drawing.Size(888, 304)
        Me.CrystalReportViewer1.TabIndex = 42
        '
        'lblSecName
        '
        Me.lblSecName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSecName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSecName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSecName.Location = New System.Drawing.Point(280, 58)
        Me.lblSecName.Name = "lblSecName"
        Me.lblSecName.Size = New System.Drawing.Size(448, 20)
        Me.lblSecName.TabIndex = 45
        '
        'txtTicker
        '
        Me.txtTicker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTicker.Location = New System.Drawing.Point(732, 58)
        Me.txtTicker.Name = "txtTicker"
        Me.txtTicker.TabIndex = 2
        Me.txtTicker.Tag = "Ticker"
        Me.txtTicker.Text = ""
        '
        'lblTicker
        '
        Me.lblTicker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTicker.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTicker.Location = New System.Drawing.Point(824, 58)
        Me.lblTicker.Name = "lblTicker"
        Me.lblTicker.Size = New System.Drawing.Size(72, 23)
        Me.lblTicker.TabIndex = 44
        Me.lblTicker.Text = "الرمز الحرفي"
        '
        'dtFromDate
        '
        Me.dtFromDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFromDate.Location = New System.Drawing.Point(732, 84)
        Me.dtFromDate.Name = "dtFromDate"
        Me.dtFromDate.Size = New System.Drawing.Size(100, 20)
        Me.dtFromDate.TabIndex = 3
        '
        'lblFromDate
        '
        Me.lblFromDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFromDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFromDate.Location = New System.Drawing.Point(796, 84)
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.TabIndex = 47
        Me.lblFromDate.Text = "من تاريخ"
        '
        'SqlDataAdapter1
        '
        Me.SqlDataAdapter1.SelectCommand = Me.SqlSelectCommand2
        Me.SqlDataAdapter1.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "rptFuturesPortfolioDetails", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("OrderID", "OrderID"), New System.Data.Common.DataColumnMapping("openDeal", "openDeal"), New System.Data.Common.DataColumnMapping("openContracts", "openContracts"), New System.Data.Common.DataColumnMapping("closeDeal", "closeDeal"), New System.Data.Common.DataColumnMapping("closeContracts", "closeContracts"), New System.Data.Common.DataColumnMapping("Amount", "Amount"), New System.Data.Common.DataColumnMapping("CloseAmount", "CloseAmount"), New System.Data.Common.DataColumnMapping("OrderType", "OrderType"), New System.Data.Common.DataColumnMapping("CloseOrderType", "CloseOrderType"), New System.Data.Common.DataColumnMapping("ProductTicker", "ProductTicker"), New System.Data.Common.DataColumnMapping("Name", "Name"), New System.Data.Common.DataColumnMapping("DeliveryDate", "DeliveryDate"), New System.Data.Common.DataColumnMapping("ContractSize", "ContractSize"), New System.Data.Common.DataColumnMapping("Commission", "Commission"), New System.Data.Common.DataColumnMapping("BrokerCommission", "BrokerCommission"), New System.Data.Common.DataColumnMapping("CloseCommission", "CloseCommission"), New System.Data.Common.DataColumnMapping("ColseBrokerCommission", "ColseBrokerCommission"), New System.Data.Common.DataColumnMapping("TradeDate", "TradeDate"), New System.Data.Common.DataColumnMapping("CloseTradeDate", "CloseTradeDate"), New System.Data.Common.DataColumnMapping("date", "date"), New System.Data.Common.DataColumnMapping("DescriptionAr", "DescriptionAr"), New System.Data.Common.DataColumnMapping("ClosedTypeDescription", "ClosedTypeDescription"), New System.Data.Common.DataColumnMapping("Quantity", "Quantity"), New System.Data.Common.DataColumnMapping("ColseQuantity", "ColseQuantity"), New System.Data.Common.DataColumnMapping("Price", "Price"), New System.Data.Common.DataColumnMapping("ClosingPrice", "ClosingPrice"), New System.Data.Common.DataColumnMapping("CloseID", "CloseID")})})
        '
        'SqlSelectCommand2
        '
        Me.SqlSelectCommand2.CommandText = "[rptFuturesPortfolioDetails]"
        Me.SqlSelectCommand2.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlSelectCommand2.Connection = Me.cnPririnor
        Me.SqlSelectCommand2.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlSelectCommand2.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Portfolio", System.Data.SqlDbType.Int, 4))
        Me.SqlSelectCommand2.Parameters.Add(New System.Data.SqlClient.SqlParameter("@PortfolioType", System.Data.SqlDbType.Int, 4))
        Me.SqlSelectCommand2.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Date", System.Data.SqlDbType.DateTime, 8))
        Me.SqlSelectCommand2.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ToDate", System.Data.SqlDbType.DateTime, 8))
        Me.SqlSelectCommand2.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Future", System.Data.SqlDbType.Int, 4))
        '
        'frmFuturesPortfolioDetails
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(902, 412)
        Me.Controls.Add(Me.dtFromDate)
        Me.Controls.Add(Me.lblFromDate)
        Me.Controls.Add(Me.lblSecName)
        Me.Controls.Add(Me.txtTicker)
        Me.Controls.Add(Me.lblTicker)
        Me.Controls.Add(Me.dtUpToDate)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.CrystalReportViewer1)
        Me.Controls.Add(Me.cmbPortfolioType)
        Me.Controls.Add(Me.lblPrfName)
        Me.Controls.Add(Me.lblPortfolioType)
        Me.Controls.Add(Me.txtPortfolio)
        Me.Controls.Add(Me.lblPortfolio)
        Me.Name = "frmFuturesPortfolioDetails"
        Me.Text = "frmFuturesPortfolioDetails"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsReports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
