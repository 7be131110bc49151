Imports Common
Imports Utilities
Partial Class frmFutureTransactions
    Inherits Common.frmDataEntry

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblOrderID As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblOrderDate As System.Windows.Forms.Label
    Friend WithEvents lblValueDate As System.Windows.Forms.Label
    Friend WithEvents lblFuture As System.Windows.Forms.Label
    Friend WithEvents lblOrderType As System.Windows.Forms.Label
    Friend WithEvents lblPosition As System.Windows.Forms.Label
    Friend WithEvents lblBroker As System.Windows.Forms.Label
    Friend WithEvents lblQuantity As System.Windows.Forms.Label
    Friend WithEvents lblBrokerPrice As System.Windows.Forms.Label
    Friend WithEvents lblCustomerPrice As System.Windows.Forms.Label
    Friend WithEvents lblBrokerCommission As System.Windows.Forms.Label
    Friend WithEvents lblCustomer As System.Windows.Forms.Label
    Friend WithEvents lblCustomerCommission As System.Windows.Forms.Label
    Friend WithEvents lblExchange As System.Windows.Forms.Label
    Friend WithEvents dtDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtOrderID As System.Windows.Forms.TextBox
    Friend WithEvents CombType As System.Windows.Forms.ComboBox
    Friend WithEvents dtTradeDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtValueDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmbPosition As System.Windows.Forms.ComboBox
    Friend WithEvents txtTicker As System.Windows.Forms.TextBox
    Friend WithEvents lblFutureName As System.Windows.Forms.Label
    Friend WithEvents lblBrokerName As System.Windows.Forms.Label
    Friend WithEvents txtBroker As System.Windows.Forms.TextBox
    Friend WithEvents txtQuantity As System.Windows.Forms.TextBox
    Friend WithEvents txtBrokerPrice As System.Windows.Forms.TextBox
    Friend WithEvents cmbExchange As System.Windows.Forms.ComboBox
    Friend WithEvents txtCustomer As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveButton As System.Windows.Forms.Button
    Friend WithEvents dsLookup As FuturesLibrary.dsLookup
    Friend WithEvents cnPririnor As System.Data.SqlClient.SqlConnection
    Friend WithEvents daFuturesExchanges As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand3 As System.Data.SqlClient.SqlCommand
    Friend WithEvents lblFutureID As System.Windows.Forms.Label
    Friend WithEvents lblAccount As System.Windows.Forms.Label
    Friend WithEvents daAccountType As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents daFutureTransactions As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents dsFutureTransactions As FuturesLibrary.ds
    Friend WithEvents daTransactionsTypes As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents daPosition As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents txtBrokerCommission As System.Windows.Forms.TextBox
    Friend WithEvents txtCommission As System.Windows.Forms.TextBox
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents lblCustomerName As System.Windows.Forms.Label
    Friend WithEvents lblAmount As System.Windows.Forms.Label
    Friend WithEvents lblBrokerAmount As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents er As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblBrkID As System.Windows.Forms.Label
    Friend WithEvents cmbMarkets As System.Windows.Forms.ComboBox
    Friend WithEvents lblAccountType As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmFutureTransactions))
        Dim appReader As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Me.lblOrderID = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblOrderDate = New System.Windows.Forms.Label
        Me.lblValueDate = New System.Windows.Forms.Label
        Me.lblFuture = New System.Windows.Forms.Label
        Me.lblOrderType = New System.Windows.Forms.Label
        Me.lblPosition = New System.Windows.Forms.Label
        Me.lblBroker = New System.Windows.Forms.Label
        Me.lblQuantity = New System.Windows.Forms.Label
        Me.lblBrokerPrice = New System.Windows.Forms.Label
        Me.lblCustomerPrice = New System.Windows.Forms.Label
        Me.lblBrokerCommission = New System.Windows.Forms.Label
        Me.lblCustomer = New System.Windows.Forms.Label
        Me.lblCustomerCommission = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblBrokerName = New System.Windows.Forms.Label
        Me.txtBrokerPrice = New System.Windows.Forms.TextBox
        Me.dsFutureTransactions = New FuturesLibrary.ds
        Me.cmbMarkets = New System.Windows.Forms.ComboBox
        Me.dsLookup = New FuturesLibrary.dsLookup
        Me.lblAccountType = New System.Windows.Forms.Label
        Me.lblBrokerAmount = New System.Windows.Forms.Label
        Me.lblBrkID = New System.Windows.Forms.Label
        Me.lblFutureID = New System.Windows.Forms.Label
        Me.cmbExchange = New System.Windows.Forms.ComboBox
        Me.txtBrokerCommission = New System.Windows.Forms.TextBox
        Me.txtQuantity = New System.Windows.Forms.TextBox
        Me.txtBroker = New System.Windows.Forms.TextBox
        Me.lblFutureName = New System.Windows.Forms.Label
        Me.txtTicker = New System.Windows.Forms.TextBox
        Me.cmbPosition = New System.Windows.Forms.ComboBox
        Me.dtValueDate = New System.Windows.Forms.DateTimePicker
        Me.dtTradeDate = New System.Windows.Forms.DateTimePicker
        Me.CombType = New System.Windows.Forms.ComboBox
        Me.txtOrderID = New System.Windows.Forms.TextBox
        Me.dtDate = New System.Windows.Forms.DateTimePicker
        Me.lblExchange = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblCustomerName = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblAmount = New System.Windows.Forms.Label
        Me.lblAccount = New System.Windows.Forms.Label
        Me.txtCommission = New System.Windows.Forms.TextBox
        Me.txtPrice = New System.Windows.Forms.TextBox
        Me.txtCustomer = New System.Windows.Forms.TextBox
        Me.btnSaveButton = New System.Windows.Forms.Button
        Me.cnPririnor = New System.Data.SqlClient.SqlConnection
        Me.daFuturesExchanges = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand3 = New System.Data.SqlClient.SqlCommand
        Me.daAccountType = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
        Me.daFutureTransactions = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlSelectCommand2 = New System.Data.SqlClient.SqlCommand
        Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand
        Me.daTransactionsTypes = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlCommand1 = New System.Data.SqlClient.SqlCommand
        Me.daPosition = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlCommand2 = New System.Data.SqlClient.SqlCommand
        Me.er = New System.Windows.Forms.ErrorProvider
        Me.GroupBox1.SuspendLayout()
        CType(Me.dsFutureTransactions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblOrderID
        '
        Me.lblOrderID.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblOrderID.Location = New System.Drawing.Point(323, 16)
        Me.lblOrderID.Name = "lblOrderID"
        Me.lblOrderID.Size = New System.Drawing.Size(64, 23)
        Me.lblOrderID.TabIndex = 1
        Me.lblOrderID.Text = "رقم الأمر"
        '
        'lblDate
        '
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDate.Location = New System.Drawing.Point(517, 16)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(64, 23)
        Me.lblDate.TabIndex = 2
        Me.lblDate.Text = "التاريخ"
        '
        'lblOrderDate
        '
        Me.lblOrderDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblOrderDate.Location = New System.Drawing.Point(517, 40)
        Me.lblOrderDate.Name = "lblOrderDate"
        Me.lblOrderDate.Size = New System.Drawing.Size(64, 23)
        Me.lblOrderDate.TabIndex = 3
        Me.lblOrderDate.Text = "تاريخ الأمر"
        '
        'lblValueDate
        '
        Me.lblValueDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblValueDate.Location = New System.Drawing.Point(323, 40)
        Me.lblValueDate.Name = "lblValueDate"
        Me.lblValueDate.Size = New System.Drawing.Size(64, 23)
        Me.lblValueDate.TabIndex = 4
        Me.lblValueDate.Text = "تاريخ الحق"
        '
        'lblFuture
        '
        Me.lblFuture.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFuture.Location = New System.Drawing.Point(517, 93)
        Me.lblFuture.Name = "lblFuture"
        Me.lblFuture.Size = New System.Drawing.Size(64, 20)
        Me.lblFuture.TabIndex = 5
        Me.lblFuture.Text = "العقد"
        '
        'lblOrderType
        '
        Me.lblOrderType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblOrderType.Location = New System.Drawing.Point(126, 16)
        Me.lblOrderType.Name = "lblOrderType"
        Me.lblOrderType.Size = New System.Drawing.Size(64, 23)
        Me.lblOrderType.TabIndex = 6
        Me.lblOrderType.Text = "نوع الامر"
        '
        'lblPosition
        '
        Me.lblPosition.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPosition.Location = New System.Drawing.Point(126, 40)
        Me.lblPosition.Name = "lblPosition"
        Me.lblPosition.Size = New System.Drawing.Size(64, 23)
        Me.lblPosition.TabIndex = 7
        Me.lblPosition.Text = "الوضع"
        '
        'lblBroker
        '
        Me.lblBroker.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblBroker.Location = New System.Drawing.Point(517, 117)
        Me.lblBroker.Name = "lblBroker"
        Me.lblBroker.Size = New System.Drawing.Size(64, 20)
        Me.lblBroker.TabIndex = 8
        Me.lblBroker.Text = "الوسيط"
        '
        'lblQuantity
        '
        Me.lblQuantity.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblQuantity.Location = New System.Drawing.Point(517, 141)
        Me.lblQuantity.Name = "lblQuantity"
        Me.lblQuantity.Size = New System.Drawing.Size(64, 20)
        Me.lblQuantity.TabIndex = 9
        Me.lblQuantity.Text = "الكمية"
        '
        'lblBrokerPrice
        '
        Me.lblBrokerPrice.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblBrokerPrice.Location = New System.Drawing.Point(323, 141)
        Me.lblBrokerPrice.Name = "lblBrokerPrice"
        Me.lblBrokerPrice.Size = New System.Drawing.Size(64, 20)
        Me.lblBrokerPrice.TabIndex = 10
        Me.lblBrokerPrice.Text = "السعر للوسيط"
        '
        'lblCustomerPrice
        '
        Me.lblCustomerPrice.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCustomerPrice.Location = New System.Drawing.Point(517, 44)
        Me.lblCustomerPrice.Name = "lblCustomerPrice"
        Me.lblCustomerPrice.Size = New System.Drawing.Size(64, 20)
        Me.lblCustomerPrice.TabIndex = 11
        Me.lblCustomerPrice.Text = "السعر للعميل"
        '
        'lblBrokerCommission
        '
        Me.lblBrokerCommission.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblBrokerCommission.Location = New System.Drawing.Point(126, 141)
        Me.lblBrokerCommission.Name = "lblBrokerCommission"
        Me.lblBrokerCommission.Size = New System.Drawing.Size(64, 20)
        Me.lblBrokerCommission.TabIndex = 12
        Me.lblBrokerCommission.Text = "عمولة الوسيط"
        '
        'lblCustomer
        '
        Me.lblCustomer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCustomer.Location = New System.Drawing.Point(517, 20)
        Me.lblCustomer.Name = "lblCustomer"
        Me.lblCustomer.Size = New System.Drawing.Size(64, 20)
        Me.lblCustomer.TabIndex = 14
        Me.lblCustomer.Text = "رقم العميل"
        '
        'lblCustomerCommission
        '
        Me.lblCustomerCommission.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCustomerCommission.Location = New System.Drawing.Point(323, 44)
        Me.lblCustomerCommission.Name = "lblCustomerCommission"
        Me.lblCustomerCommission.Size = New System.Drawing.Size(64, 20)
        Me.lblCustomerCommission.TabIndex = 16
        Me.lblCustomerCommission.Text = "عمولة العميل"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblBrokerName)
        Me.GroupBox1.Controls.Add(Me.txtBrokerPrice)
        Me.GroupBox1.Controls.Add(Me.cmbMarkets)
        Me.GroupBox1.Controls.Add(Me.lblAccountType)
        Me.GroupBox1.Controls.Add(Me.lblBrokerAmount)
        Me.GroupBox1.Controls.Add(Me.lblBrkID)
        Me.GroupBox1.Controls.Add(Me.lblFutureID)
        Me.GroupBox1.Controls.Add(Me.cmbExchange)
        Me.GroupBox1.Controls.Add(Me.txtBrokerCommission)
        Me.GroupBox1.Controls.Add(Me.txtQuantity)
        Me.GroupBox1.Controls.Add(Me.txtBroker)
        Me.GroupBox1.Controls.Add(Me.lblFutureName)
        Me.GroupBox1.Controls.Add(Me.txtTicker)
        Me.GroupBox1.Controls.Add(Me.cmbPosition)
        Me.GroupBox1.Controls.Add(Me.dtValueDate)
        Me.GroupBox1.Controls.Add(Me.dtTradeDate)
        Me.GroupBox1.Controls.Add(Me.CombType)
        Me.GroupBox1.Controls.Add(Me.txtOrderID)
        Me.GroupBox1.Controls.Add(Me.dtDate)
        Me.GroupBox1.Controls.Add(Me.lblExchange)
        Me.GroupBox1.Controls.Add(Me.lblFuture)
        Me.GroupBox1.Controls.Add(Me.lblBrokerCommission)
        Me.GroupBox1.Controls.Add(Me.lblOrderType)
        Me.GroupBox1.Controls.Add(Me.lblOrderID)
        Me.GroupBox1.Controls.Add(Me.lblPosition)
        Me.GroupBox1.Controls.Add(Me.lblValueDate)
        Me.GroupBox1.Controls.Add(Me.lblQuantity)
        Me.GroupBox1.Controls.Add(Me.lblBroker)
        Me.GroupBox1.Controls.Add(Me.lblOrderDate)
        Me.GroupBox1.Controls.Add(Me.lblDate)
        Me.GroupBox1.Controls.Add(Me.lblBrokerPrice)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(592, 200)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        '
        'lblBrokerName
        '
        Me.lblBrokerName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblBrokerName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBrokerName.Location = New System.Drawing.Point(8, 117)
        Me.lblBrokerName.Name = "lblBrokerName"
        Me.lblBrokerName.Size = New System.Drawing.Size(384, 20)
        Me.lblBrokerName.TabIndex = 76
        '
        'txtBrokerPrice
        '
        Me.txtBrokerPrice.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutureTransactions, "prtFuturesPortfolioTransactions_Select.BrokerPrice"))
        Me.txtBrokerPrice.Location = New System.Drawing.Point(208, 141)
        Me.txtBrokerPrice.Name = "txtBrokerPrice"
        Me.txtBrokerPrice.Size = New System.Drawing.Size(112, 20)
        Me.txtBrokerPrice.TabIndex = 10
        Me.txtBrokerPrice.Tag = "ادخل السعر"
        Me.txtBrokerPrice.Text = ""
        '
        'dsFutureTransactions
        '
        Me.dsFutureTransactions.DataSetName = "ds"
        Me.dsFutureTransactions.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'cmbMarkets
        '
        Me.cmbMarkets.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbMarkets.DataSource = Me.dsLookup
        Me.cmbMarkets.DisplayMember = "cmnInternationalAccountTypes.AccountNameAr"
        Me.cmbMarkets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMarkets.Location = New System.Drawing.Point(208, 68)
        Me.cmbMarkets.Name = "cmbMarkets"
        Me.cmbMarkets.Size = New System.Drawing.Size(304, 21)
        Me.cmbMarkets.TabIndex = 6
        Me.cmbMarkets.Tag = ""
        Me.cmbMarkets.ValueMember = "cmnInternationalAccountTypes.ID"
        '
        'dsLookup
        '
        Me.dsLookup.DataSetName = "dsLookup"
        Me.dsLookup.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'lblAccountType
        '
        Me.lblAccountType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAccountType.Location = New System.Drawing.Point(517, 68)
        Me.lblAccountType.Name = "lblAccountType"
        Me.lblAccountType.Size = New System.Drawing.Size(64, 21)
        Me.lblAccountType.TabIndex = 84
        Me.lblAccountType.Text = "نوع الحساب"
        '
        'lblBrokerAmount
        '
        Me.lblBrokerAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBrokerAmount.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutureTransactions, "prtFuturesPortfolioTransactions_Select.BrokerAmount"))
        Me.lblBrokerAmount.Location = New System.Drawing.Point(8, 165)
        Me.lblBrokerAmount.Name = "lblBrokerAmount"
        Me.lblBrokerAmount.Size = New System.Drawing.Size(112, 21)
        Me.lblBrokerAmount.TabIndex = 83
        '
        'lblBrkID
        '
        Me.lblBrkID.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutureTransactions, "prtFuturesPortfolioTransactions_Select.Broker"))
        Me.lblBrkID.Location = New System.Drawing.Point(16, 120)
        Me.lblBrkID.Name = "lblBrkID"
        Me.lblBrkID.Size = New System.Drawing.Size(100, 8)
        Me.lblBrkID.TabIndex = 82
        '
        'lblFutureID
        '
        Me.lblFutureID.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutureTransactions, "prtFuturesPortfolioTransactions_Select.FutureID"))
        Me.lblFutureID.Location = New System.Drawing.Point(232, 144)
        Me.lblFutureID.Name = "lblFutureID"
        Me.lblFutureID.Size = New System.Drawing.Size(80, 8)
        Me.lblFutureID.TabIndex = 81
        '
        'cmbExchange
        '
        Me.cmbExchange.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.dsFutureTransactions, "prtFuturesPortfolioTransactions_Select.Exchange"))
        Me.cmbExchange.DataSource = Me.dsLookup
        Me.cmbExchange.DisplayMember = "cmnFuturesExchanges.Exchange"
        Me.cmbExchange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbExchange.Location = New System.Drawing.Point(320, 165)
        Me.cmbExchange.Name = "cmbExchange"
        Me.cmbExchange.Size = New System.Drawing.Size(192, 21)
        Me.cmbExchange.TabIndex = 12
        Me.cmbExchange.Tag = "ادخل البورصة"
        Me.cmbExchange.ValueMember = "cmnFuturesExchanges.Exchange"
        '
        'txtBrokerCommission
        '
        Me.txtBrokerCommission.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutureTransactions, "prtFuturesPortfolioTransactions_Select.BrokerCommission"))
        Me.txtBrokerCommission.Location = New System.Drawing.Point(8, 141)
        Me.txtBrokerCommission.Name = "txtBrokerCommission"
        Me.txtBrokerCommission.Size = New System.Drawing.Size(112, 20)
        Me.txtBrokerCommission.TabIndex = 11
        Me.txtBrokerCommission.Tag = "ادخل العمولة"
        Me.txtBrokerCommission.Text = ""
        '
        'txtQuantity
        '
        Me.txtQuantity.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutureTransactions, "prtFuturesPortfolioTransactions_Select.Quantity"))
        Me.txtQuantity.Location = New System.Drawing.Point(400, 141)
        Me.txtQuantity.Name = "txtQuantity"
        Me.txtQuantity.Size = New System.Drawing.Size(112, 20)
        Me.txtQuantity.TabIndex = 9
        Me.txtQuantity.Tag = "ادخل الكمية"
        Me.txtQuantity.Text = ""
        '
        'txtBroker
        '
        Me.txtBroker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtBroker.Location = New System.Drawing.Point(400, 117)
        Me.txtBroker.Name = "txtBroker"
        Me.txtBroker.Size = New System.Drawing.Size(112, 20)
        Me.txtBroker.TabIndex = 8
        Me.txtBroker.Tag = "ادخل رقم الوسيط"
        Me.txtBroker.Text = ""
        '
        'lblFutureName
        '
        Me.lblFutureName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFutureName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFutureName.Location = New System.Drawing.Point(8, 93)
        Me.lblFutureName.Name = "lblFutureName"
        Me.lblFutureName.Size = New System.Drawing.Size(384, 20)
        Me.lblFutureName.TabIndex = 74
        '
        'txtTicker
        '
        Me.txtTicker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtTicker.Location = New System.Drawing.Point(400, 93)
        Me.txtTicker.Name = "txtTicker"
        Me.txtTicker.Size = New System.Drawing.Size(112, 20)
        Me.txtTicker.TabIndex = 7
        Me.txtTicker.Tag = "ادخل الرمز الحرفي"
        Me.txtTicker.Text = ""
        '
        'cmbPosition
        '
        Me.cmbPosition.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbPosition.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.dsFutureTransactions, "prtFuturesPortfolioTransactions_Select.positionType"))
        Me.cmbPosition.DataSource = Me.dsLookup
        Me.cmbPosition.DisplayMember = "cmnOptionsPositionTypes.NameAr"
        Me.cmbPosition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPosition.Location = New System.Drawing.Point(8, 40)
        Me.cmbPosition.Name = "cmbPosition"
        Me.cmbPosition.Size = New System.Drawing.Size(112, 21)
        Me.cmbPosition.TabIndex = 5
        Me.cmbPosition.Tag = "اختر الوضع"
        Me.cmbPosition.ValueMember = "cmnOptionsPositionTypes.ID"
        '
        'dtValueDate
        '
        Me.dtValueDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtValueDate.CustomFormat = ""
        Me.dtValueDate.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutureTransactions, "prtFuturesPortfolioTransactions_Select.DueDate"))
        Me.dtValueDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtValueDate.Location = New System.Drawing.Point(208, 40)
        Me.dtValueDate.Name = "dtValueDate"
        Me.dtValueDate.Size = New System.Drawing.Size(112, 20)
        Me.dtValueDate.TabIndex = 4
        '
        'dtTradeDate
        '
        Me.dtTradeDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtTradeDate.CustomFormat = ""
        Me.dtTradeDate.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutureTransactions, "prtFuturesPortfolioTransactions_Select.TradeDate"))
        Me.dtTradeDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtTradeDate.Location = New System.Drawing.Point(400, 40)
        Me.dtTradeDate.Name = "dtTradeDate"
        Me.dtTradeDate.Size = New System.Drawing.Size(112, 20)
        Me.dtTradeDate.TabIndex = 3
        '
        'CombType
        '
        Me.CombType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CombType.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.dsFutureTransactions, "prtFuturesPortfolioTransactions_Select.OrderType"))
        Me.CombType.DataSource = Me.dsLookup
        Me.CombType.DisplayMember = "cmnTransactionTypes.DescriptionAr"
        Me.CombType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombType.Location = New System.Drawing.Point(8, 16)
        Me.CombType.Name = "CombType"
        Me.CombType.Size = New System.Drawing.Size(112, 21)
        Me.CombType.TabIndex = 2
        Me.CombType.Tag = "اختر نوع الامر"
        Me.CombType.ValueMember = "cmnTransactionTypes.Item"
        '
        'txtOrderID
        '
        Me.txtOrderID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtOrderID.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutureTransactions, "prtFuturesPortfolioTransactions_Select.OrderID"))
        Me.txtOrderID.Location = New System.Drawing.Point(208, 16)
        Me.txtOrderID.Name = "txtOrderID"
        Me.txtOrderID.Size = New System.Drawing.Size(112, 20)
        Me.txtOrderID.TabIndex = 1
        Me.txtOrderID.Tag = "ادخل رقم الامر"
        Me.txtOrderID.Text = ""
        '
        'dtDate
        '
        Me.dtDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtDate.CustomFormat = ""
        Me.dtDate.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutureTransactions, "prtFuturesPortfolioTransactions_Select.Date"))
        Me.dtDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDate.Location = New System.Drawing.Point(400, 16)
        Me.dtDate.Name = "dtDate"
        Me.dtDate.Size = New System.Drawing.Size(112, 20)
        Me.dtDate.TabIndex = 0
        '
        'lblExchange
        '
        Me.lblExchange.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblExchange.Location = New System.Drawing.Point(517, 165)
        Me.lblExchange.Name = "lblExchange"
        Me.lblExchange.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblExchange.Size = New System.Drawing.Size(64, 21)
        Me.lblExchange.TabIndex = 16
        Me.lblExchange.Text = "البورصة"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblCustomerName)
        Me.GroupBox2.Controls.Add(Me.lblStatus)
        Me.GroupBox2.Controls.Add(Me.lblAmount)
        Me.GroupBox2.Controls.Add(Me.lblAccount)
        Me.GroupBox2.Controls.Add(Me.txtCommission)
        Me.GroupBox2.Controls.Add(Me.txtPrice)
        Me.GroupBox2.Controls.Add(Me.txtCustomer)
        Me.GroupBox2.Controls.Add(Me.lblCustomer)
        Me.GroupBox2.Controls.Add(Me.lblCustomerCommission)
        Me.GroupBox2.Controls.Add(Me.lblCustomerPrice)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(8, 200)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(592, 72)
        Me.GroupBox2.TabIndex = 18
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "بيانات العميل"
        '
        'lblCustomerName
        '
        Me.lblCustomerName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCustomerName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCustomerName.Location = New System.Drawing.Point(8, 20)
        Me.lblCustomerName.Name = "lblCustomerName"
        Me.lblCustomerName.Size = New System.Drawing.Size(384, 20)
        Me.lblCustomerName.TabIndex = 81
        '
        'lblStatus
        '
        Me.lblStatus.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutureTransactions, "prtFuturesPortfolioTransactions_Select.Status"))
        Me.lblStatus.Location = New System.Drawing.Point(128, 24)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(24, 8)
        Me.lblStatus.TabIndex = 86
        '
        'lblAmount
        '
        Me.lblAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAmount.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutureTransactions, "prtFuturesPortfolioTransactions_Select.Amount"))
        Me.lblAmount.Location = New System.Drawing.Point(8, 44)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Size = New System.Drawing.Size(112, 21)
        Me.lblAmount.TabIndex = 85
        '
        'lblAccount
        '
        Me.lblAccount.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutureTransactions, "prtFuturesPortfolioTransactions_Select.Account"))
        Me.lblAccount.Location = New System.Drawing.Point(168, 24)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Size = New System.Drawing.Size(32, 8)
        Me.lblAccount.TabIndex = 84
        '
        'txtCommission
        '
        Me.txtCommission.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutureTransactions, "prtFuturesPortfolioTransactions_Select.Commission"))
        Me.txtCommission.Location = New System.Drawing.Point(208, 44)
        Me.txtCommission.Name = "txtCommission"
        Me.txtCommission.Size = New System.Drawing.Size(112, 20)
        Me.txtCommission.TabIndex = 2
        Me.txtCommission.Tag = "ادخل العمولة"
        Me.txtCommission.Text = ""
        '
        'txtPrice
        '
        Me.txtPrice.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutureTransactions, "prtFuturesPortfolioTransactions_Select.Price"))
        Me.txtPrice.Location = New System.Drawing.Point(400, 44)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Size = New System.Drawing.Size(112, 20)
        Me.txtPrice.TabIndex = 1
        Me.txtPrice.Tag = "ادخل السعر"
        Me.txtPrice.Text = ""
        '
        'txtCustomer
        '
        Me.txtCustomer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtCustomer.Location = New System.Drawing.Point(400, 20)
        Me.txtCustomer.Name = "txtCustomer"
        Me.txtCustomer.Size = New System.Drawing.Size(112, 20)
        Me.txtCustomer.TabIndex = 0
        Me.txtCustomer.Tag = "ادخل رقم العميل"
        Me.txtCustomer.Text = ""
        '
        'btnSaveButton
        '
        Me.btnSaveButton.Image = CType(resources.GetObject("btnSaveButton.Image"), System.Drawing.Image)
        Me.btnSaveButton.Location = New System.Drawing.Point(288, 280)
        Me.btnSaveButton.Name = "btnSaveButton"
        Me.btnSaveButton.Size = New System.Drawing.Size(27, 24)
        Me.btnSaveButton.TabIndex = 19
        '
        'cnPririnor
        '
        Me.cnPririnor.ConnectionString = CType(appReader.GetValue("cnPririnor.ConnectionString", GetType(System.String)), String)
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
        'daAccountType
        '
        Me.daAccountType.SelectCommand = Me.SqlSelectCommand1
        Me.daAccountType.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "cmnInternationalAccountTypes", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("NameAr", "NameAr"), New System.Data.Common.DataColumnMapping("NameEn", "NameEn")})})
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "SELECT ID, AccountNumber, AccountNameAr, AccountNameEn FROM cmnInternationalAccoun" & _
            "tTypes"
        Me.SqlSelectCommand1.Connection = Me.cnPririnor
        '
        'daFutureTransactions
        '
        Me.daFutureTransactions.DeleteCommand = Me.SqlDeleteCommand1
        Me.daFutureTransactions.InsertCommand = Me.SqlInsertCommand1
        Me.daFutureTransactions.SelectCommand = Me.SqlSelectCommand2
        Me.daFutureTransactions.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "prtFuturesPortfolioTransactions_Select", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("OrderID", "OrderID"), New System.Data.Common.DataColumnMapping("Date", "Date"), New System.Data.Common.DataColumnMapping("TradeDate", "TradeDate"), New System.Data.Common.DataColumnMapping("DueDate", "DueDate"), New System.Data.Common.DataColumnMapping("FutureID", "FutureID"), New System.Data.Common.DataColumnMapping("OrderType", "OrderType"), New System.Data.Common.DataColumnMapping("positionType", "positionType"), New System.Data.Common.DataColumnMapping("Quantity", "Quantity"), New System.Data.Common.DataColumnMapping("Price", "Price"), New System.Data.Common.DataColumnMapping("Account", "Account"), New System.Data.Common.DataColumnMapping("Exchange", "Exchange"), New System.Data.Common.DataColumnMapping("Commission", "Commission"), New System.Data.Common.DataColumnMapping("Amount", "Amount"), New System.Data.Common.DataColumnMapping("Status", "Status"), New System.Data.Common.DataColumnMapping("Broker", "Broker"), New System.Data.Common.DataColumnMapping("BrokerCommission", "BrokerCommission"), New System.Data.Common.DataColumnMapping("BrokerPrice", "BrokerPrice"), New System.Data.Common.DataColumnMapping("BrokerAmount", "BrokerAmount")})})
        Me.daFutureTransactions.UpdateCommand = Me.SqlUpdateCommand1
        '
        'SqlDeleteCommand1
        '
        Me.SqlDeleteCommand1.CommandText = "[prtFuturesPortfolioTransactions_Delete]"
        Me.SqlDeleteCommand1.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlDeleteCommand1.Connection = Me.cnPririnor
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_ID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Account", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Account", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Amount", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Amount", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Broker", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Broker", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_BrokerAmount", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "BrokerAmount", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_BrokerCommission", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "BrokerCommission", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_BrokerPrice", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "BrokerPrice", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Commission", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Commission", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Date", System.Data.SqlDbType.DateTime, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Date", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_DueDate", System.Data.SqlDbType.DateTime, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "DueDate", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Exchange", System.Data.SqlDbType.NVarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Exchange", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_FutureID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FutureID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_OrderID", System.Data.SqlDbType.NVarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "OrderID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_OrderType", System.Data.SqlDbType.SmallInt, 1, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "OrderType", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Price", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Price", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Quantity", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Quantity", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Status", System.Data.SqlDbType.SmallInt, 1, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Status", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_TradeDate", System.Data.SqlDbType.DateTime, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "TradeDate", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_positionType", System.Data.SqlDbType.SmallInt, 1, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "positionType", System.Data.DataRowVersion.Original, Nothing))
        '
        'SqlInsertCommand1
        '
        Me.SqlInsertCommand1.CommandText = "[prtFuturesPortfolioTransactions_Insert]"
        Me.SqlInsertCommand1.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlInsertCommand1.Connection = Me.cnPririnor
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OrderID", System.Data.SqlDbType.NVarChar, 50, "OrderID"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Date", System.Data.SqlDbType.DateTime, 8, "Date"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TradeDate", System.Data.SqlDbType.DateTime, 8, "TradeDate"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DueDate", System.Data.SqlDbType.DateTime, 8, "DueDate"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FutureID", System.Data.SqlDbType.Int, 4, "FutureID"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OrderType", System.Data.SqlDbType.SmallInt, 1, "OrderType"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@positionType", System.Data.SqlDbType.SmallInt, 1, "positionType"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Quantity", System.Data.SqlDbType.Int, 4, "Quantity"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Price", System.Data.SqlDbType.Float, 8, "Price"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Account", System.Data.SqlDbType.Int, 4, "Account"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Exchange", System.Data.SqlDbType.NVarChar, 50, "Exchange"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Commission", System.Data.SqlDbType.Float, 8, "Commission"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Amount", System.Data.SqlDbType.Float, 8, "Amount"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Status", System.Data.SqlDbType.SmallInt, 1, "Status"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Broker", System.Data.SqlDbType.Int, 4, "Broker"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@BrokerCommission", System.Data.SqlDbType.Float, 8, "BrokerCommission"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@BrokerPrice", System.Data.SqlDbType.Float, 8, "BrokerPrice"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@BrokerAmount", System.Data.SqlDbType.Float, 8, "BrokerAmount"))
        '
        'SqlSelectCommand2
        '
        Me.SqlSelectCommand2.CommandText = "[prtFuturesPortfolioTransactions_Select]"
        Me.SqlSelectCommand2.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlSelectCommand2.Connection = Me.cnPririnor
        Me.SqlSelectCommand2.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlSelectCommand2.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.Int, 4))
        '
        'SqlUpdateCommand1
        '
        Me.SqlUpdateCommand1.CommandText = "[prtFuturesPortfolioTransactions_Update]"
        Me.SqlUpdateCommand1.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlUpdateCommand1.Connection = Me.cnPririnor
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OrderID", System.Data.SqlDbType.NVarChar, 50, "OrderID"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Date", System.Data.SqlDbType.DateTime, 8, "Date"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@TradeDate", System.Data.SqlDbType.DateTime, 8, "TradeDate"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DueDate", System.Data.SqlDbType.DateTime, 8, "DueDate"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FutureID", System.Data.SqlDbType.Int, 4, "FutureID"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@OrderType", System.Data.SqlDbType.SmallInt, 1, "OrderType"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@positionType", System.Data.SqlDbType.SmallInt, 1, "positionType"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Quantity", System.Data.SqlDbType.Int, 4, "Quantity"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Price", System.Data.SqlDbType.Float, 8, "Price"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Account", System.Data.SqlDbType.Int, 4, "Account"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Exchange", System.Data.SqlDbType.NVarChar, 50, "Exchange"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Commission", System.Data.SqlDbType.Float, 8, "Commission"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Amount", System.Data.SqlDbType.Float, 8, "Amount"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Status", System.Data.SqlDbType.SmallInt, 1, "Status"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Broker", System.Data.SqlDbType.Int, 4, "Broker"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@BrokerCommission", System.Data.SqlDbType.Float, 8, "BrokerCommission"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@BrokerPrice", System.Data.SqlDbType.Float, 8, "BrokerPrice"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@BrokerAmount", System.Data.SqlDbType.Float, 8, "BrokerAmount"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_ID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Account", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Account", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Amount", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Amount", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Broker", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Broker", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_BrokerAmount", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "BrokerAmount", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_BrokerCommission", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "BrokerCommission", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_BrokerPrice", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "BrokerPrice", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Commission", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Commission", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Date", System.Data.SqlDbType.DateTime, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Date", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_DueDate", System.Data.SqlDbType.DateTime, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "DueDate", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Exchange", System.Data.SqlDbType.NVarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Exchange", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_FutureID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FutureID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_OrderID", System.Data.SqlDbType.NVarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "OrderID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_OrderType", System.Data.SqlDbType.SmallInt, 1, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "OrderType", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Price", System.Data.SqlDbType.Float, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Price", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Quantity", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Quantity", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Status", System.Data.SqlDbType.SmallInt, 1, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Status", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_TradeDate", System.Data.SqlDbType.DateTime, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "TradeDate", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_positionType", System.Data.SqlDbType.SmallInt, 1, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "positionType", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.Int, 4, "ID"))
        '
        'daTransactionsTypes
        '
        Me.daTransactionsTypes.SelectCommand = Me.SqlCommand1
        Me.daTransactionsTypes.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "cmnTransactionTypes", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("Item", "Item"), New System.Data.Common.DataColumnMapping("DescriptionAr", "DescriptionAr"), New System.Data.Common.DataColumnMapping("DescriptionEn", "DescriptionEn")})})
        '
        'SqlCommand1
        '
        Me.SqlCommand1.CommandText = "SELECT Item, DescriptionAr, DescriptionEn FROM cmnTransactionTypes WHERE (Item = " & _
            "0) OR (Item = 1)"
        Me.SqlCommand1.Connection = Me.cnPririnor
        '
        'daPosition
        '
        Me.daPosition.SelectCommand = Me.SqlCommand2
        Me.daPosition.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "cmnOptionsPositionTypes", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("NameAr", "NameAr"), New System.Data.Common.DataColumnMapping("NameEn", "NameEn")})})
        '
        'SqlCommand2
        '
        Me.SqlCommand2.CommandText = "SELECT ID, NameAr, NameEn FROM cmnOptionsPositionTypes"
        Me.SqlCommand2.Connection = Me.cnPririnor
        '
        'er
        '
        Me.er.ContainerControl = Me
        '
        'frmFutureTransactions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(602, 312)
        Me.Controls.Add(Me.btnSaveButton)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmFutureTransactions"
        Me.Text = "frmFutureTransactions"
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.btnSaveButton, 0)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dsFutureTransactions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
