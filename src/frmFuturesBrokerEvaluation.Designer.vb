Partial Public Class frmFuturesBrokerEvaluation
    Inherits Common.frmGeneralForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'This call is required by the Windows Form Designer.
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents cnPririnor As System.Data.SqlClient.SqlConnection
    Friend WithEvents chkVirtual As System.Windows.Forms.CheckBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim configurationAppSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Me.cnPririnor = New System.Data.SqlClient.SqlConnection
        Me.chkVirtual = New System.Windows.Forms.CheckBox
        Me.cmbPortfolioType = New System.Windows.Forms.ComboBox
        Me.dsLookup = New FuturesLibrary.dsLookup
        Me.btnOk = New System.Windows.Forms.Button
        Me.lblBrokerName = New System.Windows.Forms.Label
        Me.dtUpToDate = New System.Windows.Forms.DateTimePicker
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblPortfolioType = New System.Windows.Forms.Label
        Me.txtBroker = New System.Windows.Forms.TextBox
        Me.lblBroker = New System.Windows.Forms.Label
        Me.CrystalReportViewer1 = New CrystalDecisions.Windows.Forms.CrystalReportViewer
        Me.daPortfolioType = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
        Me.dsReports = New FuturesLibrary.dsReports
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
        Me.chkVirtual.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.chkVirtual.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkVirtual.Location = New System.Drawing.Point(408, 7)
        Me.chkVirtual.Name = "chkVirtual"
        Me.chkVirtual.Size = New System.Drawing.Size(112, 16)
        Me.chkVirtual.TabIndex = 28
        Me.chkVirtual.Text = "كشف افتراضي"
        '
        'cmbPortfolioType
        '
        Me.cmbPortfolioType.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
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
        Me.btnOk.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(352, 56)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(72, 23)
        Me.btnOk.TabIndex = 30
        Me.btnOk.Text = "تنفيذ"
        '
        'lblBrokerName
        '
        Me.lblBrokerName.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblBrokerName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBrokerName.Location = New System.Drawing.Point(352, 32)
        Me.lblBrokerName.Name = "lblBrokerName"
        Me.lblBrokerName.Size = New System.Drawing.Size(368, 20)
        Me.lblBrokerName.TabIndex = 33
        '
        'dtUpToDate
        '
        Me.dtUpToDate.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.dtUpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtUpToDate.Location = New System.Drawing.Point(728, 56)
        Me.dtUpToDate.Name = "dtUpToDate"
        Me.dtUpToDate.Size = New System.Drawing.Size(100, 20)
        Me.dtUpToDate.TabIndex = 26
        '
        'lblDate
        '
        Me.lblDate.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDate.Location = New System.Drawing.Point(789, 56)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.TabIndex = 32
        Me.lblDate.Text = "التاريخ"
        '
        'lblPortfolioType
        '
        Me.lblPortfolioType.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblPortfolioType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPortfolioType.Location = New System.Drawing.Point(761, 4)
        Me.lblPortfolioType.Name = "lblPortfolioType"
        Me.lblPortfolioType.Size = New System.Drawing.Size(128, 23)
        Me.lblPortfolioType.TabIndex = 27
        Me.lblPortfolioType.Text = "نوع المحفظة"
        '
        'txtBroker
        '
        Me.txtBroker.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtBroker.Location = New System.Drawing.Point(728, 32)
        Me.txtBroker.Name = "txtBroker"
        Me.txtBroker.TabIndex = 24
        Me.txtBroker.Tag = "Broker"
        Me.txtBroker.Text = ""
        '
        'lblBroker
        '
        Me.lblBroker.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblBroker.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblBroker.Location = New System.Drawing.Point(789, 32)
        Me.lblBroker.Name = "lblBroker"
        Me.lblBroker.TabIndex = 25
        Me.lblBroker.Text = "رقم الوسيط"
        '
        'CrystalReportViewer1
        '
        Me.CrystalReportViewer1.ActiveViewIndex = -1
        Me.CrystalReportViewer1.Anchor = (CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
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
        'frmFuturesBrokerEvaluation
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(902, 412)
        Me.Controls.Add(Me.cmbPortfolioType)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.chkVirtual)
        Me.Controls.Add(Me.lblBrokerName)
        Me.Controls.Add(Me.dtUpToDate)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lblPortfolioType)
        Me.Controls.Add(Me.txtBroker)
        Me.Controls.Add(Me.lblBroker)
        Me.Controls.Add(Me.CrystalReportViewer1)
        Me.Name = "frmFuturesBrokerEvaluation"
        Me.Tag = "Broker Portfolio"
        Me.Text = "frmFuturesPortfolioEvaluation"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsReports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dtUpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblPortfolioType As System.Windows.Forms.Label
    Friend WithEvents CrystalReportViewer1 As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents daPortfolioType As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents dsLookup As FuturesLibrary.dsLookup
    Friend WithEvents cmbPortfolioType As System.Windows.Forms.ComboBox
    Friend WithEvents dsReports As FuturesLibrary.dsReports
    Friend WithEvents txtBroker As System.Windows.Forms.TextBox
    Friend WithEvents lblBroker As System.Windows.Forms.Label
    Friend WithEvents lblBrokerName As System.Windows.Forms.Label
End Class
