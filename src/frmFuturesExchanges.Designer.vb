Partial Public Class frmFuturesExchanges

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtExchange As System.Windows.Forms.TextBox
    Friend WithEvents dsFuturesExchanes As ds
    Friend WithEvents lblExchange As System.Windows.Forms.Label
    Friend WithEvents daFuturesExchanges As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents cnPririnor As System.Data.SqlClient.SqlConnection
    Friend WithEvents daMarkets As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlCommand3 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlCommand4 As System.Data.SqlClient.SqlCommand
    Friend WithEvents cmbMarket As System.Windows.Forms.ComboBox
    Friend WithEvents lblMarket As System.Windows.Forms.Label
    Friend WithEvents dsLookup As dsLookup
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim configurationAppSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Me.txtExchange = New System.Windows.Forms.TextBox
        Me.dsFuturesExchanes = New ds
        Me.lblExchange = New System.Windows.Forms.Label
        Me.daFuturesExchanges = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand
        Me.cnPririnor = New System.Data.SqlClient.SqlConnection
        Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand
        Me.daMarkets = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlCommand2 = New System.Data.SqlClient.SqlCommand
        Me.SqlCommand3 = New System.Data.SqlClient.SqlCommand
        Me.SqlCommand4 = New System.Data.SqlClient.SqlCommand
        Me.cmbMarket = New System.Windows.Forms.ComboBox
        Me.dsLookup = New dsLookup
        Me.lblMarket = New System.Windows.Forms.Label
        CType(Me.dsFuturesExchanes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtExchange
        '
        Me.txtExchange.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExchange.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFuturesExchanes, "cmnFuturesExchanges_Select.Exchange"))
        Me.txtExchange.Location = New System.Drawing.Point(10, 36)
        Me.txtExchange.Name = "txtExchange"
        Me.txtExchange.Size = New System.Drawing.Size(350, 20)
        Me.txtExchange.TabIndex = 14
        Me.txtExchange.Tag = "ادخل الاسم"
        Me.txtExchange.Text = ""
        '
        'dsFuturesExchanes
        '
        Me.dsFuturesExchanes.DataSetName = "ds"
        Me.dsFuturesExchanes.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'lblExchange
        '
        Me.lblExchange.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblExchange.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblExchange.Location = New System.Drawing.Point(330, 36)
        Me.lblExchange.Name = "lblExchange"
        Me.lblExchange.Size = New System.Drawing.Size(96, 20)
        Me.lblExchange.TabIndex = 15
        Me.lblExchange.Text = "البورصة"
        '
        'daFuturesExchanges
        '
        Me.daFuturesExchanges.DeleteCommand = Me.SqlDeleteCommand1
        Me.daFuturesExchanges.InsertCommand = Me.SqlInsertCommand1
        Me.daFuturesExchanges.SelectCommand = Me.SqlSelectCommand1
        Me.daFuturesExchanges.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "cmnFuturesExchanges_Select", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("Market", "Market"), New System.Data.Common.DataColumnMapping("Exchange", "Exchange")})})
        Me.daFuturesExchanges.UpdateCommand = Me.SqlUpdateCommand1
        '
        'SqlDeleteCommand1
        '
        Me.SqlDeleteCommand1.CommandText = "[cmnFuturesExchanges_Delete]"
        Me.SqlDeleteCommand1.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlDeleteCommand1.Connection = Me.cnPririnor
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_ID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Exchange", System.Data.SqlDbType.NVarChar, 256, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Exchange", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Market", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Market", System.Data.DataRowVersion.Original, Nothing))
        '
        'cnPririnor
        '
        Me.cnPririnor.ConnectionString = CType(configurationAppSettings.GetValue("cnPririnor.ConnectionString", GetType(System.String)), String)
        '
        'SqlInsertCommand1
        '
        Me.SqlInsertCommand1.CommandText = "[cmnFuturesExchanges_Insert]"
        Me.SqlInsertCommand1.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlInsertCommand1.Connection = Me.cnPririnor
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Market", System.Data.SqlDbType.Int, 4, "Market"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Exchange", System.Data.SqlDbType.NVarChar, 256, "Exchange"))
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "[cmnFuturesExchanges_Select]"
        Me.SqlSelectCommand1.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlSelectCommand1.Connection = Me.cnPririnor
        Me.SqlSelectCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlSelectCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.Int, 4))
        '
        'SqlUpdateCommand1
        '
        Me.SqlUpdateCommand1.CommandText = "[cmnFuturesExchanges_Update]"
        Me.SqlUpdateCommand1.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlUpdateCommand1.Connection = Me.cnPririnor
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Market", System.Data.SqlDbType.Int, 4, "Market"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Exchange", System.Data.SqlDbType.NVarChar, 256, "Exchange"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_ID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Exchange", System.Data.SqlDbType.NVarChar, 256, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Exchange", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Market", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Market", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.Int, 4, "ID"))
        '
        'daMarkets
        '
        Me.daMarkets.DeleteCommand = Me.SqlCommand1
        Me.daMarkets.InsertCommand = Me.SqlCommand2
        Me.daMarkets.SelectCommand = Me.SqlCommand3
        Me.daMarkets.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "prtMarkets", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("market", "market"), New System.Data.Common.DataColumnMapping("marketAr", "marketAr"), New System.Data.Common.DataColumnMapping("marketEn", "marketEn"), New System.Data.Common.DataColumnMapping("Region", "Region")})})
        Me.daMarkets.UpdateCommand = Me.SqlCommand4
        '
        'SqlCommand1
        '
        Me.SqlCommand1.CommandText = "DELETE FROM prtMarkets WHERE (market = @Original_market) AND (Region = @Original_Region) AND (marketAr = @Original_marketAr) AND (marketEn = @Original_marketEn)"
        Me.SqlCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_market", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "market", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Region", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Region", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_marketAr", System.Data.SqlDbType.NVarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "marketAr", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_marketEn", System.Data.SqlDbType.NVarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "marketEn", System.Data.DataRowVersion.Original, Nothing))
        '
        'SqlCommand2
        '
        Me.SqlCommand2.CommandText = "INSERT INTO prtMarkets(marketAr, marketEn, Region) VALUES (@marketAr, @marketEn, @Region); SELECT market, marketAr, marketEn, Region FROM prtMarkets WHERE (market = @@IDENTITY)"
        Me.SqlCommand2.Parameters.Add(New System.Data.SqlClient.SqlParameter("@marketAr", System.Data.SqlDbType.NVarChar, 50, "marketAr"))
        Me.SqlCommand2.Parameters.Add(New System.Data.SqlClient.SqlParameter("@marketEn", System.Data.SqlDbType.NVarChar, 50, "marketEn"))
        Me.SqlCommand2.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Region", System.Data.SqlDbType.Int, 4, "Region"))
        '
        'SqlCommand3
        '
        Me.SqlCommand3.CommandText = "SELECT market, marketAr, marketEn, Region FROM prtMarkets WHERE (BrokerageMarket = 0) AND (ReferenceMarket = 0) AND (Region = @Region)"
        Me.SqlCommand3.Connection = Me.cnPririnor
        Me.SqlCommand3.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Region", System.Data.SqlDbType.Int, 4, "Region"))
        '
        'SqlCommand4
        '
        Me.SqlCommand4.CommandText = "UPDATE prtMarkets SET marketAr = @marketAr, marketEn = @marketEn, Region = @Region WHERE (market = @Original_market) AND (Region = @Original_Region) AND (marketAr = @Original_marketAr) AND (marketEn = @Original_marketEn); SELECT market, marketAr, marketEn, Region FROM prtMarkets WHERE (market = @market)"
        Me.SqlCommand4.Parameters.Add(New System.Data.SqlClient.SqlParameter("@marketAr", System.Data.SqlDbType.NVarChar, 50, "marketAr"))
        Me.SqlCommand4.Parameters.Add(New System.Data.SqlClient.SqlParameter("@marketEn", System.Data.SqlDbType.NVarChar, 50, "marketEn"))
        Me.SqlCommand4.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Region", System.Data.SqlDbType.Int, 4, "Region"))
        Me.SqlCommand4.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_market", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "market", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlCommand4.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Region", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Region", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlCommand4.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_marketAr", System.Data.SqlDbType.NVarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "marketAr", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlCommand4.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_marketEn", System.Data.SqlDbType.NVarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "marketEn", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlCommand4.Parameters.Add(New System.Data.SqlClient.SqlParameter("@market", System.Data.SqlDbType.Int, 4, "market"))
        '
        'cmbMarket
        '
        Me.cmbMarket.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.dsFuturesExchanes, "cmnFuturesExchanges_Select.Market"))
        Me.cmbMarket.DataSource = Me.dsLookup
        Me.cmbMarket.DisplayMember = "prtMarkets.marketAr"
        Me.cmbMarket.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMarket.Location = New System.Drawing.Point(10, 8)
        Me.cmbMarket.Name = "cmbMarket"
        Me.cmbMarket.Size = New System.Drawing.Size(350, 21)
        Me.cmbMarket.TabIndex = 16
        Me.cmbMarket.Tag = "اختر السوق"
        Me.cmbMarket.ValueMember = "prtMarkets.market"
        '
        'dsLookup
        '
        Me.dsLookup.DataSetName = "dsLookup"
        Me.dsLookup.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'lblMarket
        '
        Me.lblMarket.Location = New System.Drawing.Point(352, 8)
        Me.lblMarket.Name = "lblMarket"
        Me.lblMarket.Size = New System.Drawing.Size(72, 24)
        Me.lblMarket.TabIndex = 17
        Me.lblMarket.Text = "السوق"
        '
        'frmFuturesExchanges
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(434, 64)
        Me.Controls.Add(Me.cmbMarket)
        Me.Controls.Add(Me.lblMarket)
        Me.Controls.Add(Me.txtExchange)
        Me.Controls.Add(Me.lblExchange)
        Me.Name = "frmFuturesExchanges"
        Me.Text = "frmFuturesExchanges"
        Me.Controls.SetChildIndex(Me.lblExchange, 0)
        Me.Controls.SetChildIndex(Me.txtExchange, 0)
        Me.Controls.SetChildIndex(Me.lblMarket, 0)
        Me.Controls.SetChildIndex(Me.cmbMarket, 0)
        CType(Me.dsFuturesExchanes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
