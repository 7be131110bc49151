Partial Class frmImportFuturesTransactions
    Inherits Common.frmGeneralForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtBrowse As System.Windows.Forms.TextBox
    Friend WithEvents lblBrowse As System.Windows.Forms.Label
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents Prog As System.Windows.Forms.ProgressBar
    Friend WithEvents cnPririnor As System.Data.SqlClient.SqlConnection
    Friend WithEvents OpenDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkClosingPrices As System.Windows.Forms.CheckBox
    Friend WithEvents daMarkets As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents dsLookup As dsLookup
    Friend WithEvents cmbMarket As System.Windows.Forms.ComboBox
    Friend WithEvents lblMarket As System.Windows.Forms.Label
    Friend WithEvents dtDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblBrokerName As System.Windows.Forms.Label
    Friend WithEvents txtBroker As System.Windows.Forms.TextBox
    Friend WithEvents lblBroker As System.Windows.Forms.Label
    Friend WithEvents errProv As System.Windows.Forms.ErrorProvider
    Friend WithEvents chkComm As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim AppSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtBrowse = New System.Windows.Forms.TextBox
        Me.lblBrowse = New System.Windows.Forms.Label
        Me.btnImport = New System.Windows.Forms.Button
        Me.Prog = New System.Windows.Forms.ProgressBar
        Me.cnPririnor = New System.Data.SqlClient.SqlConnection
        Me.OpenDlg = New System.Windows.Forms.OpenFileDialog
        Me.chkClosingPrices = New System.Windows.Forms.CheckBox
        Me.daMarkets = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand
        Me.dsLookup = New dsLookup
        Me.cmbMarket = New System.Windows.Forms.ComboBox
        Me.lblMarket = New System.Windows.Forms.Label
        Me.dtDate = New System.Windows.Forms.DateTimePicker
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblBrokerName = New System.Windows.Forms.Label
        Me.txtBroker = New System.Windows.Forms.TextBox
        Me.lblBroker = New System.Windows.Forms.Label
        Me.errProv = New System.Windows.Forms.ErrorProvider
        Me.chkComm = New System.Windows.Forms.CheckBox
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnBrowse
        '
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(8, 31)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(56, 20)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "بحث"
        '
        'txtBrowse
        '
        Me.txtBrowse.Location = New System.Drawing.Point(72, 31)
        Me.txtBrowse.Name = "txtBrowse"
        Me.txtBrowse.ReadOnly = True
        Me.txtBrowse.Size = New System.Drawing.Size(256, 20)
        Me.txtBrowse.TabIndex = 16
        Me.txtBrowse.Text = ""
        '
        'lblBrowse
        '
        Me.lblBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblBrowse.Location = New System.Drawing.Point(288, 31)
        Me.lblBrowse.Name = "lblBrowse"
        Me.lblBrowse.Size = New System.Drawing.Size(96, 20)
        Me.lblBrowse.TabIndex = 15
        Me.lblBrowse.Text = "اسم الملف"
        '
        'btnImport
        '
        Me.btnImport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnImport.Location = New System.Drawing.Point(172, 106)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(80, 24)
        Me.btnImport.TabIndex = 5
        Me.btnImport.Text = "سحب الحركات"
        '
        'Prog
        '
        Me.Prog.Location = New System.Drawing.Point(8, 132)
        Me.Prog.Name = "Prog"
        Me.Prog.Size = New System.Drawing.Size(376, 8)
        Me.Prog.TabIndex = 18
        Me.Prog.Visible = False
        '
        'cnPririnor
        '
        Me.cnPririnor.ConnectionString = CType(AppSettings.GetValue("cnPririnor.ConnectionString", GetType(System.String)), String)
        '
        'chkClosingPrices
        '
        Me.chkClosingPrices.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkClosingPrices.Location = New System.Drawing.Point(112, 56)
        Me.chkClosingPrices.Name = "chkClosingPrices"
        Me.chkClosingPrices.Size = New System.Drawing.Size(112, 24)
        Me.chkClosingPrices.TabIndex = 2
        Me.chkClosingPrices.Text = "اسعار الاغلاق"
        '
        'daMarkets
        '
        Me.daMarkets.DeleteCommand = Me.SqlDeleteCommand1
        Me.daMarkets.InsertCommand = Me.SqlInsertCommand1
        Me.daMarkets.SelectCommand = Me.SqlSelectCommand1
        Me.daMarkets.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "prtMarkets", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("market", "market"), New System.Data.Common.DataColumnMapping("marketAr", "marketAr"), New System.Data.Common.DataColumnMapping("marketEn", "marketEn"), New System.Data.Common.DataColumnMapping("Region", "Region")})})
        Me.daMarkets.UpdateCommand = Me.SqlUpdateCommand1
        '
        'SqlDeleteCommand1
        '
        Me.SqlDeleteCommand1.CommandText = "DELETE FROM prtMarkets WHERE (market = @Original_market) AND (Region = @Original_" & _
        "Region) AND (marketAr = @Original_marketAr) AND (marketEn = @Original_marketEn)"
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_market", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "market", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Region", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Region", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_marketAr", System.Data.SqlDbType.NVarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "marketAr", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_marketEn", System.Data.SqlDbType.NVarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "marketEn", System.Data.DataRowVersion.Original, Nothing))
        '
        'SqlInsertCommand1
        '
        Me.SqlInsertCommand1.CommandText = "INSERT INTO prtMarkets(marketAr, marketEn, Region) VALUES (@marketAr, @marketEn," & _
        " @Region); SELECT market, marketAr, marketEn, Region FROM prtMarkets WHERE (mark" & _
        "et = @@IDENTITY)"
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@marketAr", System.Data.SqlDbType.NVarChar, 50, "marketAr"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@marketEn", System.Data.SqlDbType.NVarChar, 50, "marketEn"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Region", System.Data.SqlDbType.Int, 4, "Region"))
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "SELECT market, marketAr, marketEn, Region FROM prtMarkets WHERE (BrokerageMarket" & _
        " = 0) AND (ReferenceMarket = 0)"
        Me.SqlSelectCommand1.Connection = Me.cnPririnor
        '
        'SqlUpdateCommand1
        '
        Me.SqlUpdateCommand1.CommandText = "UPDATE prtMarkets SET marketAr = @marketAr, marketEn = @marketEn, Region = @Regio" & _
        "n WHERE (market = @Original_market) AND (Region = @Original_Region) AND (marketA" & _
        "r = @Original_marketAr) AND (marketEn = @Original_marketEn); SELECT market, mark" & _
        "etAr, marketEn, Region FROM prtMarkets WHERE (market = @market)"
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@marketAr", System.Data.SqlDbType.NVarChar, 50, "marketAr"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@marketEn", System.Data.SqlDbType.NVarChar, 50, "marketEn"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Region", System.Data.SqlDbType.Int, 4, "Region"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_market", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "market", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Region", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Region", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_marketAr", System.Data.SqlDbType.NVarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "marketAr", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_marketEn", System.Data.SqlDbType.NVarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "marketEn", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@market", System.Data.SqlDbType.Int, 4, "market"))
        '
        'dsLookup
        '
        Me.dsLookup.DataSetName = "dsLookup"
        Me.dsLookup.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'cmbMarket
        '
        Me.cmbMarket.DataSource = Me.dsLookup
        Me.cmbMarket.DisplayMember = "prtMarkets.marketAr"
        Me.cmbMarket.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMarket.Location = New System.Drawing.Point(8, 7)
        Me.cmbMarket.Name = "cmbMarket"
        Me.cmbMarket.Size = New System.Drawing.Size(320, 21)
        Me.cmbMarket.TabIndex = 0
        Me.cmbMarket.ValueMember = "prtMarkets.market"
        '
        'lblMarket
        '
        Me.lblMarket.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblMarket.Location = New System.Drawing.Point(312, 7)
        Me.lblMarket.Name = "lblMarket"
        Me.lblMarket.Size = New System.Drawing.Size(72, 24)
        Me.lblMarket.TabIndex = 21
        Me.lblMarket.Text = "السوق"
        '
        'dtDate
        '
        Me.dtDate.CustomFormat = ""
        Me.dtDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtDate.Location = New System.Drawing.Point(232, 53)
        Me.dtDate.Name = "dtDate"
        Me.dtDate.Size = New System.Drawing.Size(96, 20)
        Me.dtDate.TabIndex = 1
        '
        'lblDate
        '
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDate.Location = New System.Drawing.Point(288, 53)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(96, 20)
        Me.lblDate.TabIndex = 23
        Me.lblDate.Text = "تاريح الحق"
        '
        'lblBrokerName
        '
        Me.lblBrokerName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBrokerName.Location = New System.Drawing.Point(8, 79)
        Me.lblBrokerName.Name = "lblBrokerName"
        Me.lblBrokerName.Size = New System.Drawing.Size(216, 20)
        Me.lblBrokerName.TabIndex = 30
        '
        'txtBroker
        '
        Me.txtBroker.Location = New System.Drawing.Point(232, 79)
        Me.txtBroker.Name = "txtBroker"
        Me.txtBroker.Size = New System.Drawing.Size(96, 20)
        Me.txtBroker.TabIndex = 4
        Me.txtBroker.Tag = "ادخل رقم الوسيط"
        Me.txtBroker.Text = ""
        '
        'lblBroker
        '
        Me.lblBroker.Location = New System.Drawing.Point(288, 79)
        Me.lblBroker.Name = "lblBroker"
        Me.lblBroker.Size = New System.Drawing.Size(96, 20)
        Me.lblBroker.TabIndex = 29
        Me.lblBroker.Text = "الوسيط"
        '
        'errProv
        '
        Me.errProv.ContainerControl = Me
        '
        'chkComm
        '
        Me.chkComm.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkComm.Location = New System.Drawing.Point(8, 56)
        Me.chkComm.Name = "chkComm"
        Me.chkComm.Size = New System.Drawing.Size(112, 24)
        Me.chkComm.TabIndex = 3
        Me.chkComm.Text = "عدم احتساب العمولة"
        '
        'frmImportFuturesTransactions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(392, 150)
        Me.Controls.Add(Me.lblBrokerName)
        Me.Controls.Add(Me.chkComm)
        Me.Controls.Add(Me.txtBroker)
        Me.Controls.Add(Me.cmbMarket)
        Me.Controls.Add(Me.lblBroker)
        Me.Controls.Add(Me.dtDate)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lblMarket)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.chkClosingPrices)
        Me.Controls.Add(Me.Prog)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtBrowse)
        Me.Controls.Add(Me.lblBrowse)
        Me.Name = "frmImportFuturesTransactions"
        Me.Text = "frmImportFuturesTransactions"
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
