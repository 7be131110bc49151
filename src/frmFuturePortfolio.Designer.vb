Partial Class frmFuturePortfolio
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

    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents cmbPortfolioType As System.Windows.Forms.ComboBox
    Friend WithEvents daPortfolioType As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents lblPortfolioType As System.Windows.Forms.Label
    Friend WithEvents lblTicker As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents dtUpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dsReports As FuturesLibrary.dsReports
    Friend WithEvents lblSecName As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents txtTicker As System.Windows.Forms.TextBox
    Friend WithEvents CrystalReportViewer1 As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents dsLookup As FuturesLibrary.dsLookup

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents cnPririnor As System.Data.SqlClient.SqlConnection
    Friend WithEvents chkVirtual As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim configurationAppSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Me.cnPririnor = New System.Data.SqlClient.SqlConnection
        Me.chkVirtual = New System.Windows.Forms.CheckBox
        Me.cmbPortfolioType = New System.Windows.Forms.ComboBox
        Me.dsLookup = New dsLookup
        Me.btnOk = New System.Windows.Forms.Button
        Me.dtUpToDate = New System.Windows.Forms.DateTimePicker
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblPortfolioType = New System.Windows.Forms.Label
        Me.CrystalReportViewer1 = New CrystalDecisions.Windows.Forms.CrystalReportViewer
        Me.daPortfolioType = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
        Me.dsReports = New dsReports
        Me.lblTicker = New System.Windows.Forms.Label
        Me.lblSecName = New System.Windows.Forms.Label
        Me.txtTicker = New System.Windows.Forms.TextBox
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
        Me.chkVirtual.TabIndex = 3
        Me.chkVirtual.Text = "كشف افتراضي"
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
        Me.cmbPortfolioType.TabIndex = 0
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
        Me.btnOk.Location = New System.Drawing.Point(424, 56)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(72, 23)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Text = "تنفيذ"
        '
        'dtUpToDate
        '
        Me.dtUpToDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtUpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtUpToDate.Location = New System.Drawing.Point(728, 56)
        Me.dtUpToDate.Name = "dtUpToDate"
        Me.dtUpToDate.Size = New System.Drawing.Size(100, 20)
        Me.dtUpToDate.TabIndex = 2
        '
        'lblDate
        '
        Me.lblDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDate.Location = New System.Drawing.Point(796, 56)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.TabIndex = 32
        Me.lblDate.Text = "التاريخ"
        '
        'lblPortfolioType
        '
        Me.lblPortfolioType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPortfolioType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPortfolioType.Location = New System.Drawing.Point(764, 4)
        Me.lblPortfolioType.Name = "lblPortfolioType"
        Me.lblPortfolioType.Size = New System.Drawing.Size(128, 23)
        Me.lblPortfolioType.TabIndex = 27
        Me.lblPortfolioType.Text = "نوع المحفظة"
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
        Me.SqlSelectCommand1.CommandText = "SELECT cmnInternationalAccountTypes.AccountNumber, cmnInternationalAccountTypes." & _
            "AccountNameAr, cmnInternationalAccountTypes.AccountNameEn, cmnInternationalAccou" & _
            "ntTypes.Node, cmnInternationalAccountTypes.ID, cmnInternationalAccountTypes.Marg" & _
            "inable, cmnInternationalAccountTypes.ShortSelling, prtMarkets.Region FROM prtMar" & _
            "kets INNER JOIN cmnInternationalAccountTypes ON prtMarkets.market = cmnInternati" & _
            "onalAccountTypes.Market WHERE (prtMarkets.BrokerageMarket = 0) AND (prtMarkets.R" & _
            "eferenceMarket = 0) AND (prtMarkets.Region = 4)"
        Me.SqlSelectCommand1.Connection = Me.cnPririnor
        '
        'dsReports
        '
        Me.dsReports.DataSetName = "dsReports"
        Me.dsReports.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'lblTicker
        '
        Me.lblTicker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTicker.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTicker.Location = New System.Drawing.Point(796, 31)
        Me.lblTicker.Name = "lblTicker"
        Me.lblTicker.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblTicker.TabIndex = 25
        Me.lblTicker.Text = "الرمز الحرفي"
        '
        'lblSecName
        '
        Me.lblSecName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSecName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSecName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSecName.Location = New System.Drawing.Point(424, 31)
        Me.lblSecName.Name = "lblSecName"
        Me.lblSecName.Size = New System.Drawing.Size(304, 20)
        Me.lblSecName.TabIndex = 65
        '
        'txtTicker
        '
        Me.txtTicker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTicker.Location = New System.Drawing.Point(728, 31)
        Me.txtTicker.Name = "txtTicker"
        Me.txtTicker.TabIndex = 1
        Me.txtTicker.Tag = "Ticker"
        Me.txtTicker.Text = ""
        '
        'frmFuturePortfolio
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(902, 412)
        Me.Controls.Add(Me.lblSecName)
        Me.Controls.Add(Me.txtTicker)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.cmbPortfolioType)
        Me.Controls.Add(Me.chkVirtual)
        Me.Controls.Add(Me.dtUpToDate)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lblPortfolioType)
        Me.Controls.Add(Me.lblTicker)
        Me.Controls.Add(Me.CrystalReportViewer1)
        Me.Name = "frmFuturePortfolio"
        Me.Text = "frmFuturePortfolio"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsReports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
