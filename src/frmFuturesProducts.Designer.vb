Partial Class frmFuturesProducts
    Inherits Common.frmDataEntry

#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents cnPririnor As System.Data.SqlClient.SqlConnection
    Friend WithEvents daCurrncies As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents dsLookup As dsLookup
    Friend WithEvents txtTicker As System.Windows.Forms.TextBox
    Friend WithEvents dsFuturesProduct As ds
    Friend WithEvents lblTicker As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblSecurityNameAr As System.Windows.Forms.Label
    Friend WithEvents txtPIP As System.Windows.Forms.TextBox
    Friend WithEvents lblPIP As System.Windows.Forms.Label
    Friend WithEvents txtContractSize As System.Windows.Forms.TextBox
    Friend WithEvents lblContractSize As System.Windows.Forms.Label
    Friend WithEvents txtMargin As System.Windows.Forms.TextBox
    Friend WithEvents lblMargin As System.Windows.Forms.Label
    Friend WithEvents txtCommission As System.Windows.Forms.TextBox
    Friend WithEvents lblComission As System.Windows.Forms.Label
    Friend WithEvents txtMaxCommission As System.Windows.Forms.TextBox
    Friend WithEvents lblMaxCommission As System.Windows.Forms.Label
    Friend WithEvents txtMinCommission As System.Windows.Forms.TextBox
    Friend WithEvents lblMinCommission As System.Windows.Forms.Label
    Friend WithEvents combCurrency As System.Windows.Forms.ComboBox
    Friend WithEvents lblCurrency As System.Windows.Forms.Label
    Friend WithEvents daFuturesProduct As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents errP As System.Windows.Forms.ErrorProvider
    Friend WithEvents btnMonth As System.Windows.Forms.Button
    Friend WithEvents btnFutures As System.Windows.Forms.Button
    Friend WithEvents lblExchange As System.Windows.Forms.Label
    Friend WithEvents daFuturesExchanges As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand3 As System.Data.SqlClient.SqlCommand
    Friend WithEvents cmbExchange As System.Windows.Forms.ComboBox
    Friend WithEvents txtBrokerCommission As System.Windows.Forms.TextBox
    Friend WithEvents lblBrokerCommission As System.Windows.Forms.Label
    Friend WithEvents txtPriceFactor As System.Windows.Forms.TextBox
    Friend WithEvents lblPriceFactor As System.Windows.Forms.Label
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim appSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Me.cnPririnor = New System.Data.SqlClient.SqlConnection
        Me.daCurrncies = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand2 = New System.Data.SqlClient.SqlCommand
        Me.dsLookup = New FuturesLibrary.dsLookup
        Me.txtTicker = New System.Windows.Forms.TextBox
        Me.dsFuturesProduct = New FuturesLibrary.ds
        Me.lblTicker = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblSecurityNameAr = New System.Windows.Forms.Label
        Me.txtPIP = New System.Windows.Forms.TextBox
        Me.lblPIP = New System.Windows.Forms.Label
        Me.txtContractSize = New System.Windows.Forms.TextBox
        Me.lblContractSize = New System.Windows.Forms.Label
        Me.txtMargin = New System.Windows.Forms.TextBox
        Me.lblMargin = New System.Windows.Forms.Label
        Me.txtCommission = New System.Windows.Forms.TextBox
        Me.lblComission = New System.Windows.Forms.Label
        Me.txtMaxCommission = New System.Windows.Forms.TextBox
        Me.lblMaxCommission = New System.Windows.Forms.Label
        Me.txtMinCommission = New System.Windows.Forms.TextBox
        Me.lblMinCommission = New System.Windows.Forms.Label
        Me.combCurrency = New System.Windows.Forms.ComboBox
        Me.lblCurrency = New System.Windows.Forms.Label
        Me.daFuturesProduct = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand
        Me.errP = New System.Windows.Forms.ErrorProvider
        Me.btnMonth = New System.Windows.Forms.Button
        Me.btnFutures = New System.Windows.Forms.Button
        Me.lblExchange = New System.Windows.Forms.Label
        Me.cmbExchange = New System.Windows.Forms.ComboBox
        Me.daFuturesExchanges = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand3 = New System.Data.SqlClient.SqlCommand
        Me.txtBrokerCommission = New System.Windows.Forms.TextBox
        Me.lblBrokerCommission = New System.Windows.Forms.Label
        Me.txtPriceFactor = New System.Windows.Forms.TextBox
        Me.lblPriceFactor = New System.Windows.Forms.Label
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsFuturesProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cnPririnor
        '
        Me.cnPririnor.ConnectionString = CType(appSettings.GetValue("cnPririnor.ConnectionString", GetType(System.String)), String)
        '
        'daCurrncies
        '
        Me.daCurrncies.SelectCommand = Me.SqlSelectCommand2
        Me.daCurrncies.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "cmnCurrencies", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("Currency", "Currency"), New System.Data.Common.DataColumnMapping("NameEn", "NameEn"), New System.Data.Common.DataColumnMapping("NameAr", "NameAr")})})
        '
        'SqlSelectCommand2
        '
        Me.SqlSelectCommand2.CommandText = "SELECT Currency, NameEn, NameAr FROM cmnCurrencies"
        Me.SqlSelectCommand2.Connection = Me.cnPririnor
        '
        'dsLookup
        '
        Me.dsLookup.DataSetName = "dsLookup"
        Me.dsLookup.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'txtTicker
        '
        Me.txtTicker.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFuturesProduct, "cmnFuturesProducts_Select.Ticker"))
        Me.txtTicker.Location = New System.Drawing.Point(218, 9)
        Me.txtTicker.Name = "txtTicker"
        Me.txtTicker.Size = New System.Drawing.Size(112, 20)
        Me.txtTicker.TabIndex = 0
        Me.txtTicker.Tag = "ادخل الرمز الحرفي"
        Me.txtTicker.Text = ""
        '
        'dsFuturesProduct
        '
        Me.dsFuturesProduct.DataSetName = "ds"
        Me.dsFuturesProduct.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'lblTicker
        '
        Me.lblTicker.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTicker.Location = New System.Drawing.Point(321, 8)
        Me.lblTicker.Name = "lblTicker"
        Me.lblTicker.Size = New System.Drawing.Size(96, 20)
        Me.lblTicker.TabIndex = 12
        Me.lblTicker.Text = "الرمز الحرفي"
        '
        'txtName
        '
        Me.txtName.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFuturesProduct, "cmnFuturesProducts_Select.Name"))
        Me.txtName.Location = New System.Drawing.Point(7, 33)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(323, 20)
        Me.txtName.TabIndex = 1
        Me.txtName.Tag = "ادخل الاسم"
        Me.txtName.Text = ""
        '
        'lblSecurityNameAr
        '
        Me.lblSecurityNameAr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSecurityNameAr.Location = New System.Drawing.Point(321, 32)
        Me.lblSecurityNameAr.Name = "lblSecurityNameAr"
        Me.lblSecurityNameAr.Size = New System.Drawing.Size(96, 20)
        Me.lblSecurityNameAr.TabIndex = 13
        Me.lblSecurityNameAr.Text = "الاسم"
        '
        'txtPIP
        '
        Me.txtPIP.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFuturesProduct, "cmnFuturesProducts_Select.PIP"))
        Me.txtPIP.Location = New System.Drawing.Point(218, 83)
        Me.txtPIP.Name = "txtPIP"
        Me.txtPIP.Size = New System.Drawing.Size(112, 20)
        Me.txtPIP.TabIndex = 3
        Me.txtPIP.Tag = "ادخل PIP"
        Me.txtPIP.Text = ""
        '
        'lblPIP
        '
        Me.lblPIP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPIP.Location = New System.Drawing.Point(321, 83)
        Me.lblPIP.Name = "lblPIP"
        Me.lblPIP.Size = New System.Drawing.Size(96, 20)
        Me.lblPIP.TabIndex = 16
        Me.lblPIP.Text = "PIP"
        '
        'txtContractSize
        '
        Me.txtContractSize.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFuturesProduct, "cmnFuturesProducts_Select.ContractSize"))
        Me.txtContractSize.Location = New System.Drawing.Point(7, 83)
        Me.txtContractSize.Name = "txtContractSize"
        Me.txtContractSize.Size = New System.Drawing.Size(112, 20)
        Me.txtContractSize.TabIndex = 4
        Me.txtContractSize.Tag = "ادخل حجم العقد"
        Me.txtContractSize.Text = ""
        '
        'lblContractSize
        '
        Me.lblContractSize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblContractSize.Location = New System.Drawing.Point(109, 83)
        Me.lblContractSize.Name = "lblContractSize"
        Me.lblContractSize.Size = New System.Drawing.Size(96, 20)
        Me.lblContractSize.TabIndex = 18
        Me.lblContractSize.Text = "حجم العقد"
        '
        'txtMargin
        '
        Me.txtMargin.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFuturesProduct, "cmnFuturesProducts_Select.DefaultMargin"))
        Me.txtMargin.Location = New System.Drawing.Point(218, 107)
        Me.txtMargin.Name = "txtMargin"
        Me.txtMargin.Size = New System.Drawing.Size(112, 20)
        Me.txtMargin.TabIndex = 5
        Me.txtMargin.Tag = "ادخل الهامش"
        Me.txtMargin.Text = ""
        '
        'lblMargin
        '
        Me.lblMargin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblMargin.Location = New System.Drawing.Point(321, 107)
        Me.lblMargin.Name = "lblMargin"
        Me.lblMargin.Size = New System.Drawing.Size(96, 20)
        Me.lblMargin.TabIndex = 20
        Me.lblMargin.Text = "الهامش"
        '
        'txtCommission
        '
        Me.txtCommission.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFuturesProduct, "cmnFuturesProducts_Select.DefaultCommission"))
        Me.txtCommission.Location = New System.Drawing.Point(7, 107)
        Me.txtCommission.Name = "txtCommission"
        Me.txtCommission.Size = New System.Drawing.Size(112, 20)
        Me.txtCommission.TabIndex = 6
        Me.txtCommission.Tag = "ادخل العمولة"
        Me.txtCommission.Text = ""
        '
        'lblComission
        '
        Me.lblComission.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblComission.Location = New System.Drawing.Point(109, 107)
        Me.lblComission.Name = "lblComission"
        Me.lblComission.Size = New System.Drawing.Size(96, 20)
        Me.lblComission.TabIndex = 22
        Me.lblComission.Text = "العمولة"
        '
        'txtMaxCommission
        '
        Me.txtMaxCommission.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFuturesProduct, "cmnFuturesProducts_Select.MaxCommission"))
        Me.txtMaxCommission.Location = New System.Drawing.Point(7, 131)
        Me.txtMaxCommission.Name = "txtMaxCommission"
        Me.txtMaxCommission.Size = New System.Drawing.Size(112, 20)
        Me.txtMaxCommission.TabIndex = 8
        Me.txtMaxCommission.Tag = "ادخل الحد الاعلى"
        Me.txtMaxCommission.Text = ""
        '
        'lblMaxCommission
        '
        Me.lblMaxCommission.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblMaxCommission.Location = New System.Drawing.Point(110, 131)
        Me.lblMaxCommission.Name = "lblMaxCommission"
        Me.lblMaxCommission.Size = New System.Drawing.Size(96, 20)
        Me.lblMaxCommission.TabIndex = 26
        Me.lblMaxCommission.Text = "الحد الاعلى للعمولة"
        '
        'txtMinCommission
        '
        Me.txtMinCommission.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFuturesProduct, "cmnFuturesProducts_Select.MinCommssion"))
        Me.txtMinCommission.Location = New System.Drawing.Point(219, 131)
        Me.txtMinCommission.Name = "txtMinCommission"
        Me.txtMinCommission.Size = New System.Drawing.Size(112, 20)
        Me.txtMinCommission.TabIndex = 7
        Me.txtMinCommission.Tag = "ادخل الحد الادنى"
        Me.txtMinCommission.Text = ""
        '
        'lblMinCommission
        '
        Me.lblMinCommission.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblMinCommission.Location = New System.Drawing.Point(322, 131)
        Me.lblMinCommission.Name = "lblMinCommission"
        Me.lblMinCommission.Size = New System.Drawing.Size(96, 20)
        Me.lblMinCommission.TabIndex = 24
        Me.lblMinCommission.Text = "الحد الادنى للعمولة"
        '
        'combCurrency
        '
        Me.combCurrency.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.dsFuturesProduct, "cmnFuturesProducts_Select.Currency"))
        Me.combCurrency.DataSource = Me.dsLookup
        Me.combCurrency.DisplayMember = "cmnCurrencies.NameAr"
        Me.combCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combCurrency.Location = New System.Drawing.Point(218, 56)
        Me.combCurrency.Name = "combCurrency"
        Me.combCurrency.Size = New System.Drawing.Size(112, 21)
        Me.combCurrency.TabIndex = 2
        Me.combCurrency.Tag = "ادخل العملة"
        Me.combCurrency.ValueMember = "cmnCurrencies.Currency"
        '
        'lblCurrency
        '
        Me.lblCurrency.Location = New System.Drawing.Point(321, 56)
        Me.lblCurrency.Name = "lblCurrency"
        Me.lblCurrency.Size = New System.Drawing.Size(96, 21)
        Me.lblCurrency.TabIndex = 28
        Me.lblCurrency.Text = "العملة"
        '
        'daFuturesProduct
        '
        Me.daFuturesProduct.DeleteCommand = Me.SqlDeleteCommand1
        Me.daFuturesProduct.InsertCommand = Me.SqlInsertCommand1
        Me.daFuturesProduct.SelectCommand = Me.SqlSelectCommand1
        Me.daFuturesProduct.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "cmnFuturesProducts_Select", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("Name", "Name"), New System.Data.Common.DataColumnMapping("Ticker", "Ticker"), New System.Data.Common.DataColumnMapping("PIP", "PIP"), New System.Data.Common.DataColumnMapping("ContractSize", "ContractSize"), New System.Data.Common.DataColumnMapping("DefaultMargin", "DefaultMargin"), New System.Data.Common.DataColumnMapping("DefaultCommission", "DefaultCommission"), New System.Data.Common.DataColumnMapping("MinCommssion", "MinCommssion"), New System.Data.Common.DataColumnMapping("MaxCommission", "MaxCommission"), New System.Data.Common.DataColumnMapping("DefaultBrokerCommission", "DefaultBrokerCommission"), New System.Data.Common.DataColumnMapping("Currency", "Currency"), New System.Data.Common.DataColumnMapping("Exchange", "Exchange"), New System.Data.Common.DataColumnMapping("PriceFactor", "PriceFactor")})})
        Me.daFuturesProduct.UpdateCommand = Me.SqlUpdateCommand1
        '
        'SqlDeleteCommand1
        '
        Me.SqlDeleteCommand1.CommandText = "[cmnFuturesProducts_Delete]"
        Me.SqlDeleteCommand1.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlDeleteCommand1.Connection = Me.cnPririnor
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_ID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_ContractSize", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ContractSize", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Currency", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Currency", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_DefaultBrokerCommission", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "DefaultBrokerCommission", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_DefaultCommission", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "DefaultCommission", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_DefaultMargin", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "DefaultMargin", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Exchange", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Exchange", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_MaxCommission", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "MaxCommission", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_MinCommssion", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "MinCommssion", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Name", System.Data.SqlDbType.NVarChar, 256, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_PIP", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PIP", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_PriceFactor", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PriceFactor", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Ticker", System.Data.SqlDbType.NVarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Ticker", System.Data.DataRowVersion.Original, Nothing))
        '
        'SqlInsertCommand1
        '
        Me.SqlInsertCommand1.CommandText = "[cmnFuturesProducts_Insert]"
        Me.SqlInsertCommand1.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlInsertCommand1.Connection = Me.cnPririnor
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar, 256, "Name"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Ticker", System.Data.SqlDbType.NVarChar, 50, "Ticker"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@PIP", System.Data.SqlDbType.Float, 8, "PIP"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContractSize", System.Data.SqlDbType.Float, 8, "ContractSize"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DefaultMargin", System.Data.SqlDbType.Float, 8, "DefaultMargin"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DefaultCommission", System.Data.SqlDbType.Float, 8, "DefaultCommission"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@MinCommssion", System.Data.SqlDbType.Float, 8, "MinCommssion"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@MaxCommission", System.Data.SqlDbType.Float, 8, "MaxCommission"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DefaultBrokerCommission", System.Data.SqlDbType.Float, 8, "DefaultBrokerCommission"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Currency", System.Data.SqlDbType.Int, 4, "Currency"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Exchange", System.Data.SqlDbType.Int, 4, "Exchange"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@PriceFactor", System.Data.SqlDbType.Float, 8, "PriceFactor"))
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "[cmnFuturesProducts_Select]"
        Me.SqlSelectCommand1.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlSelectCommand1.Connection = Me.cnPririnor
        Me.SqlSelectCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlSelectCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.Int, 4))
        '
        'SqlUpdateCommand1
        '
        Me.SqlUpdateCommand1.CommandText = "[cmnFuturesProducts_Update]"
        Me.SqlUpdateCommand1.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlUpdateCommand1.Connection = Me.cnPririnor
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar, 256, "Name"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Ticker", System.Data.SqlDbType.NVarChar, 50, "Ticker"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@PIP", System.Data.SqlDbType.Float, 8, "PIP"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ContractSize", System.Data.SqlDbType.Float, 8, "ContractSize"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DefaultMargin", System.Data.SqlDbType.Float, 8, "DefaultMargin"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DefaultCommission", System.Data.SqlDbType.Float, 8, "DefaultCommission"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@MinCommssion", System.Data.SqlDbType.Float, 8, "MinCommssion"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@MaxCommission", System.Data.SqlDbType.Float, 8, "MaxCommission"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DefaultBrokerCommission", System.Data.SqlDbType.Float, 8, "DefaultBrokerCommission"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Currency", System.Data.SqlDbType.Int, 4, "Currency"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Exchange", System.Data.SqlDbType.Int, 4, "Exchange"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@PriceFactor", System.Data.SqlDbType.Float, 8, "PriceFactor"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_ID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_ContractSize", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ContractSize", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Currency", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Currency", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_DefaultBrokerCommission", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "DefaultBrokerCommission", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_DefaultCommission", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "DefaultCommission", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_DefaultMargin", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "DefaultMargin", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Exchange", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Exchange", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_MaxCommission", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "MaxCommission", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_MinCommssion", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "MinCommssion", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Name", System.Data.SqlDbType.NVarChar, 256, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_PIP", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PIP", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_PriceFactor", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PriceFactor", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Ticker", System.Data.SqlDbType.NVarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Ticker", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.Int, 4, "ID"))
        '
        'errP
        '
        Me.errP.ContainerControl = Me
        '
        'btnMonth
        '
        Me.btnMonth.Enabled = False
        Me.btnMonth.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnMonth.Location = New System.Drawing.Point(304, 214)
        Me.btnMonth.Name = "btnMonth"
        Me.btnMonth.Size = New System.Drawing.Size(96, 23)
        Me.btnMonth.TabIndex = 11
        Me.btnMonth.Text = "تعريف الاشهر"
        '
        'btnFutures
        '
        Me.btnFutures.Enabled = False
        Me.btnFutures.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFutures.Location = New System.Drawing.Point(24, 214)
        Me.btnFutures.Name = "btnFutures"
        Me.btnFutures.Size = New System.Drawing.Size(96, 23)
        Me.btnFutures.TabIndex = 12
        Me.btnFutures.Text = "تعريف العقود"
        '
        'lblExchange
        '
        Me.lblExchange.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblExchange.Location = New System.Drawing.Point(322, 183)
        Me.lblExchange.Name = "lblExchange"
        Me.lblExchange.Size = New System.Drawing.Size(96, 20)
        Me.lblExchange.TabIndex = 31
        Me.lblExchange.Text = "البورصة"
        '
        'cmbExchange
        '
        Me.cmbExchange.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.dsFuturesProduct, "cmnFuturesProducts_Select.Exchange"))
        Me.cmbExchange.DataSource = Me.dsLookup
        Me.cmbExchange.DisplayMember = "cmnFuturesExchanges.Exchange"
        Me.cmbExchange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbExchange.Location = New System.Drawing.Point(115, 183)
        Me.cmbExchange.Name = "cmbExchange"
        Me.cmbExchange.Size = New System.Drawing.Size(216, 21)
        Me.cmbExchange.TabIndex = 10
        Me.cmbExchange.Tag = "ادخل البورصة"
        Me.cmbExchange.ValueMember = "cmnFuturesExchanges.ID"
        '
        'daFuturesExchanges
        '
        Me.daFuturesExchanges.SelectCommand = Me.SqlSelectCommand3
        Me.daFuturesExchanges.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "cmnFuturesExchanges", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("Exchange", "Exchange")})})
        '
        'SqlSelectCommand3
        '
        Me.SqlSelectCommand3.CommandText = "SELECT ID, Exchange FROM cmnFuturesExchanges"
        Me.SqlSelectCommand3.Connection = Me.cnPririnor
        '
        'txtBrokerCommission
        '
        Me.txtBrokerCommission.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFuturesProduct, "cmnFuturesProducts_Select.DefaultBrokerCommission"))
        Me.txtBrokerCommission.Location = New System.Drawing.Point(219, 156)
        Me.txtBrokerCommission.Name = "txtBrokerCommission"
        Me.txtBrokerCommission.Size = New System.Drawing.Size(112, 20)
        Me.txtBrokerCommission.TabIndex = 9
        Me.txtBrokerCommission.Tag = "ادخل عمولة الوسيط"
        Me.txtBrokerCommission.Text = ""
        '
        'lblBrokerCommission
        '
        Me.lblBrokerCommission.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblBrokerCommission.Location = New System.Drawing.Point(322, 156)
        Me.lblBrokerCommission.Name = "lblBrokerCommission"
        Me.lblBrokerCommission.Size = New System.Drawing.Size(96, 20)
        Me.lblBrokerCommission.TabIndex = 34
        Me.lblBrokerCommission.Text = "عمولة الوسيط"
        '
        'txtPriceFactor
        '
        Me.txtPriceFactor.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFuturesProduct, "cmnFuturesProducts_Select.PriceFactor"))
        Me.txtPriceFactor.Location = New System.Drawing.Point(8, 156)
        Me.txtPriceFactor.Name = "txtPriceFactor"
        Me.txtPriceFactor.Size = New System.Drawing.Size(112, 20)
        Me.txtPriceFactor.TabIndex = 35
        Me.txtPriceFactor.Tag = "ادخل معامل السعر"
        Me.txtPriceFactor.Text = ""
        '
        'lblPriceFactor
        '
        Me.lblPriceFactor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPriceFactor.Location = New System.Drawing.Point(112, 156)
        Me.lblPriceFactor.Name = "lblPriceFactor"
        Me.lblPriceFactor.Size = New System.Drawing.Size(96, 20)
        Me.lblPriceFactor.TabIndex = 36
        Me.lblPriceFactor.Text = "معامل السعر"
        '
        'frmFuturesProducts
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(424, 248)
        Me.Controls.Add(Me.txtPriceFactor)
        Me.Controls.Add(Me.lblPriceFactor)
        Me.Controls.Add(Me.txtBrokerCommission)
        Me.Controls.Add(Me.lblBrokerCommission)
        Me.Controls.Add(Me.cmbExchange)
        Me.Controls.Add(Me.lblExchange)
        Me.Controls.Add(Me.btnFutures)
        Me.Controls.Add(Me.btnMonth)
        Me.Controls.Add(Me.txtTicker)
        Me.Controls.Add(Me.lblTicker)
        Me.Controls.Add(Me.combCurrency)
        Me.Controls.Add(Me.lblCurrency)
        Me.Controls.Add(Me.txtMaxCommission)
        Me.Controls.Add(Me.lblMaxCommission)
        Me.Controls.Add(Me.txtMinCommission)
        Me.Controls.Add(Me.lblMinCommission)
        Me.Controls.Add(Me.txtCommission)
        Me.Controls.Add(Me.lblComission)
        Me.Controls.Add(Me.txtMargin)
        Me.Controls.Add(Me.lblMargin)
        Me.Controls.Add(Me.txtContractSize)
        Me.Controls.Add(Me.lblContractSize)
        Me.Controls.Add(Me.txtPIP)
        Me.Controls.Add(Me.lblPIP)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblSecurityNameAr)
        Me.Name = "frmFuturesProducts"
        Me.Text = "frmFuturesProducts"
        Me.Controls.SetChildIndex(Me.lblSecurityNameAr, 0)
        Me.Controls.SetChildIndex(Me.txtName, 0)
        Me.Controls.SetChildIndex(Me.lblPIP, 0)
        Me.Controls.SetChildIndex(Me.txtPIP, 0)
        Me.Controls.SetChildIndex(Me.lblContractSize, 0)
        Me.Controls.SetChildIndex(Me.txtContractSize, 0)
        Me.Controls.SetChildIndex(Me.lblMargin, 0)
        Me.Controls.SetChildIndex(Me.txtMargin, 0)
        Me.Controls.SetChildIndex(Me.lblComission, 0)
        Me.Controls.SetChildIndex(Me.txtCommission, 0)
        Me.Controls.SetChildIndex(Me.lblMinCommission, 0)
        Me.Controls.SetChildIndex(Me.txtMinCommission, 0)
        Me.Controls.SetChildIndex(Me.lblMaxCommission, 0)
        Me.Controls.SetChildIndex(Me.txtMaxCommission, 0)
        Me.Controls.SetChildIndex(Me.lblCurrency, 0)
        Me.Controls.SetChildIndex(Me.combCurrency, 0)
        Me.Controls.SetChildIndex(Me.lblTicker, 0)
        Me.Controls.SetChildIndex(Me.txtTicker, 0)
        Me.Controls.SetChildIndex(Me.btnMonth, 0)
        Me.Controls.SetChildIndex(Me.btnFutures, 0)
        Me.Controls.SetChildIndex(Me.lblExchange, 0)
        Me.Controls.SetChildIndex(Me.cmbExchange, 0)
        Me.Controls.SetChildIndex(Me.lblBrokerCommission, 0)
        Me.Controls.SetChildIndex(Me.txtBrokerCommission, 0)
        Me.Controls.SetChildIndex(Me.lblPriceFactor, 0)
        Me.Controls.SetChildIndex(Me.txtPriceFactor, 0)
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsFuturesProduct, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
