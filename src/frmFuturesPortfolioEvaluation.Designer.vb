<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFuturesPortfolioEvaluation
    Inherits Common.frmGeneralForm

#Region "Windows Form Designer generated code "

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents cnPririnor As System.Data.SqlClient.SqlConnection
    Friend WithEvents chkVirtual As System.Windows.Forms.CheckBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblPrfName As System.Windows.Forms.Label
    Friend WithEvents dtUpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblPortfolioType As System.Windows.Forms.Label
    Friend WithEvents txtPortfolio As System.Windows.Forms.TextBox
    Friend WithEvents lblPortfolio As System.Windows.Forms.Label
    Friend WithEvents CrystalReportViewer1 As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents daPortfolioType As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents dsLookup As dsLookup
    Friend WithEvents cmbPortfolioType As System.Windows.Forms.ComboBox
    Friend WithEvents dsReports As dsReports
    Friend WithEvents chkBalanceType As System.Windows.Forms.CheckBox
    Friend WithEvents chkInterest As System.Windows.Forms.CheckBox
    Friend WithEvents chkZeroShares As System.Windows.Forms.CheckBox
    Friend WithEvents chkDontShowPL As System.Windows.Forms.CheckBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim configurationAppSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Me.cnPririnor = New System.Data.SqlClient.SqlConnection
        Me.chkVirtual = New System.Windows.Forms.CheckBox
        Me.cmbPortfolioType = New System.Windows.Forms.ComboBox
        Me.dsLookup = New dsLookup
        Me.btnOk = New System.Windows.Forms.Button
        Me.lblPrfName = New System.Windows.Forms.Label
        Me.dtUpToDate = New System.Windows.Forms.DateTimePicker
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblPortfolioType = New System.Windows.Forms.Label
        Me.txtPortfolio = New System.Windows.Forms.TextBox
        Me.lblPortfolio = New System.Windows.Forms.Label
        Me.CrystalReportViewer1 = New CrystalDecisions.Windows.Forms.CrystalReportViewer
        Me.daPortfolioType = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
        Me.dsReports = New dsReports
        Me.chkBalanceType = New System.Windows.Forms.CheckBox
        Me.chkInterest = New System.Windows.Forms.CheckBox
        Me.chkZeroShares = New System.Windows.Forms.CheckBox
        Me.chkDontShowPL = New System.Windows.Forms.CheckBox
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsReports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cnPririnor
        '
        Me.cnPririnor.ConnectionString = CType(configurationAppSettings.GetValue("cnPririnor.ConnectionString", GetType(System.String)), String)
        '
        'chkVirtual
        '
        Me.chkVirtual.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkVirtual.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkVirtual.Location = New System.Drawing.Point(408, 7)
        Me.chkVirtual.Name = "chkVirtual"
        Me.chkVirtual.Size = New System.Drawing.Size(112, 16)
        Me.chkVirtual.TabIndex = 28
        Me.chkVirtual.Text = "كشف افتراضي"
        Me.chkVirtual.Visible = False
        '
        'cmbPortfolioType
        '
        Me.cmbPortfolioType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPortfolioType.DataSource = Me.dsLookup.prtPortfolioTypes
        Me.cmbPortfolioType.DisplayMember = "AccountNameAr"
        Me.cmbPortfolioType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPortfolioType.Location = New System.Drawing.Point(524, 4)
        Me.cmbPortfolioType.Name = "cmbPortfolioType"
        Me.cmbPortfolioType.Size = New System.Drawing.Size(304, 21)
        Me.cmbPortfolioType.TabIndex = 23
        Me.cmbPortfolioType.ValueMember = "ID"
        '
        'dsLookup
        '
        Me.dsLookup.DataSetName = "dsLookup"
        Me.dsLookup.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(352, 56)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(72, 23)
        Me.btnOk.TabIndex = 30
        Me.btnOk.Text = "تنفيذ"
        '
        'lblPrfName
        '
        Me.lblPrfName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPrfName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrfName.Location = New System.Drawing.Point(352, 32)
        Me.lblPrfName.Name = "lblPrfName"
        Me.lblPrfName.Size = New System.Drawing.Size(368, 20)
        Me.lblPrfName.TabIndex = 33
        '
        'dtUpToDate
        '
        Me.dtUpToDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtUpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtUpToDate.Location = New System.Drawing.Point(728, 56)
        Me.dtUpToDate.Name = "dtUpToDate"
        Me.dtUpToDate.Size = New System.Drawing.Size(100, 20)
        Me.dtUpToDate.TabIndex = 26
        '
        'lblDate
        '
        Me.lblDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDate.Location = New System.Drawing.Point(789, 56)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.TabIndex = 32
        Me.lblDate.Text = "التاريخ"
        '
        'lblPortfolioType
        '
        Me.lblPortfolioType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPortfolioType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPortfolioType.Location = New System.Drawing.Point(761, 4)
        Me.lblPortfolioType.Name = "lblPortfolioType"
        Me.lblPortfolioType.Size = New System.Drawing.Size(128, 23)
        Me.lblPortfolioType.TabIndex = 27
        Me.lblPortfolioType.Text = "نوع المحفظة"
        '
        'txtPortfolio
        '
        Me.txtPortfolio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPortfolio.Location = New System.Drawing.Point(728, 32)
        Me.txtPortfolio.Name = "txtPortfolio"
        Me.txtPortfolio.TabIndex = 24
        Me.txtPortfolio.Text = ""
        '
        'lblPortfolio
        '
        Me.lblPortfolio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPortfolio.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPortfolio.Location = New System.Drawing.Point(789, 32)
        Me.lblPortfolio.Name = "lblPortfolio"
        Me.lblPortfolio.TabIndex = 25
        Me.lblPortfolio.Text = "رقم المحفظة"
        '
        'CrystalReportViewer1
        '
        Me.CrystalReportViewer1.ActiveViewIndex = -1
        Me.CrystalReportViewer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CrystalReportViewer1.Location = New System.Drawing.Point(7, 80)
        Me.CrystalReportViewer1.Name = "CrystalReportViewer1"
        Me.CrystalReportViewer1.ReportSource = Nothing
        Me.CrystalReportViewer1.Size = New System.Drawing.Size(888, 328)
        Me.CrystalReportViewer1.TabIndex = 31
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
        'dsReports
        '
        Me.dsReports.DataSetName = "dsReports"
        Me.dsReports.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'chkBalanceType
        '
        Me.chkBalanceType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkBalanceType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBalanceType.Location = New System.Drawing.Point(576, 56)
        Me.chkBalanceType.Name = "chkBalanceType"
        Me.chkBalanceType.Size = New System.Drawing.Size(144, 16)
        Me.chkBalanceType.TabIndex = 34
        Me.chkBalanceType.Text = "الرصيد حسب تاريخ الحركة"
        '
        'chkInterest
        '
        Me.chkInterest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkInterest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkInterest.Location = New System.Drawing.Point(440, 56)
        Me.chkInterest.Name = "chkInterest"
        Me.chkInterest.Size = New System.Drawing.Size(136, 16)
        Me.chkInterest.TabIndex = 35
        Me.chkInterest.Text = "اظهار الفائدة المتراكمة"
        '
        'chkZeroShares
        '
        Me.chkZeroShares.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkZeroShares.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkZeroShares.Location = New System.Drawing.Point(248, 8)
        Me.chkZeroShares.Name = "chkZeroShares"
        Me.chkZeroShares.Size = New System.Drawing.Size(160, 16)
        Me.chkZeroShares.TabIndex = 36
        Me.chkZeroShares.Tag = "Suppress Zero Shares"
        Me.chkZeroShares.Text = "اظهار العقود التي رصيدها صفر"
        '
        'chkDontShowPL
        '
        Me.chkDontShowPL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDontShowPL.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDontShowPL.Location = New System.Drawing.Point(184, 32)
        Me.chkDontShowPL.Name = "chkDontShowPL"
        Me.chkDontShowPL.Size = New System.Drawing.Size(160, 16)
        Me.chkDontShowPL.TabIndex = 37
        Me.chkDontShowPL.Tag = "Dont Show PL"
        Me.chkDontShowPL.Text = "عدم اظهار الارباح والخسائر"
        '
        'frmFuturesPortfolioEvaluation
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(902, 412)
        Me.Controls.Add(Me.chkDontShowPL)
        Me.Controls.Add(Me.chkZeroShares)
        Me.Controls.Add(Me.cmbPortfolioType)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.chkInterest)
        Me.Controls.Add(Me.chkBalanceType)
        Me.Controls.Add(Me.chkVirtual)
        Me.Controls.Add(Me.lblPrfName)
        Me.Controls.Add(Me.dtUpToDate)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lblPortfolioType)
        Me.Controls.Add(Me.txtPortfolio)
        Me.Controls.Add(Me.lblPortfolio)
        Me.Controls.Add(Me.CrystalReportViewer1)
        Me.Name = "frmFuturesPortfolioEvaluation"
        Me.Text = "frmFuturesPortfolioEvaluation"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsReports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
