Partial Public Class frmFutures
    Inherits Common.frmDataEntry

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblFutureProductName As System.Windows.Forms.Label
    Friend WithEvents lblFutureProduct As System.Windows.Forms.Label
    Friend WithEvents lblFutureID As System.Windows.Forms.Label
    Friend WithEvents cnPririnor As System.Data.SqlClient.SqlConnection
    Private components As System.ComponentModel.IContainer

    Friend WithEvents dsLookup As FuturesLibrary.dsLookup
    Friend WithEvents daMonths As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents lblMonth As System.Windows.Forms.Label
    Friend WithEvents txtYear As System.Windows.Forms.TextBox
    Friend WithEvents lblYear As System.Windows.Forms.Label
    Friend WithEvents txtTicker As System.Windows.Forms.TextBox
    Friend WithEvents dtExpiry As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblTkr As System.Windows.Forms.Label
    Friend WithEvents lblExpiry As System.Windows.Forms.Label
    Friend WithEvents daFutures As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents dsFutures As FuturesLibrary.ds
    Friend WithEvents errP As System.Windows.Forms.ErrorProvider
    Friend WithEvents cmbMonth As System.Windows.Forms.ComboBox

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer. 
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim configurationAppSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Me.lblFutureProductName = New System.Windows.Forms.Label
        Me.lblFutureProduct = New System.Windows.Forms.Label
        Me.lblFutureID = New System.Windows.Forms.Label
        Me.dsFutures = New FuturesLibrary.ds
        Me.cnPririnor = New System.Data.SqlClient.SqlConnection
        Me.dsLookup = New FuturesLibrary.dsLookup
        Me.daMonths = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
        Me.cmbMonth = New System.Windows.Forms.ComboBox
        Me.lblMonth = New System.Windows.Forms.Label
        Me.txtYear = New System.Windows.Forms.TextBox
        Me.lblYear = New System.Windows.Forms.Label
        Me.lblTkr = New System.Windows.Forms.Label
        Me.txtTicker = New System.Windows.Forms.TextBox
        Me.lblExpiry = New System.Windows.Forms.Label
        Me.dtExpiry = New System.Windows.Forms.DateTimePicker
        Me.daFutures = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlSelectCommand2 = New System.Data.SqlClient.SqlCommand
        Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand
        Me.errP = New System.Windows.Forms.ErrorProvider
        CType(Me.dsFutures, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblFutureProductName
        '
        Me.lblFutureProductName.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblFutureProductName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFutureProductName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFutureProductName.Location = New System.Drawing.Point(8, 32)
        Me.lblFutureProductName.Name = "lblFutureProductName"
        Me.lblFutureProductName.Size = New System.Drawing.Size(296, 20)
        Me.lblFutureProductName.TabIndex = 22
        '
        'lblFutureProduct
        '
        Me.lblFutureProduct.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblFutureProduct.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFutureProduct.Location = New System.Drawing.Point(288, 32)
        Me.lblFutureProduct.Name = "lblFutureProduct"
        Me.lblFutureProduct.Size = New System.Drawing.Size(80, 20)
        Me.lblFutureProduct.TabIndex = 21
        Me.lblFutureProduct.Text = "نوع العقد"
        '
        'lblFutureID
        '
        Me.lblFutureID.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblFutureID.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutures, "cmnFutures_Select.FutureID"))
        Me.lblFutureID.Location = New System.Drawing.Point(16, 40)
        Me.lblFutureID.Name = "lblFutureID"
        Me.lblFutureID.Size = New System.Drawing.Size(100, 8)
        Me.lblFutureID.TabIndex = 20
        '
        'dsFutures
        '
        Me.dsFutures.DataSetName = "ds"
        Me.dsFutures.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'cnPririnor
        '
        Me.cnPririnor.ConnectionString = CType(configurationAppSettings.GetValue("cnPririnor.ConnectionString", GetType(System.String)), String)
        '
        'dsLookup
        '
        Me.dsLookup.DataSetName = "dsLookup"
        Me.dsLookup.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'daMonths
        '
        Me.daMonths.SelectCommand = Me.SqlSelectCommand1
        Me.daMonths.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "cmnMonthCalendar", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("Month", "Month"), New System.Data.Common.DataColumnMapping("NameAr", "NameAr"), New System.Data.Common.DataColumnMapping("NameEn", "NameEn"), New System.Data.Common.DataColumnMapping("Code", "Code")})})
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "SELECT Month, NameAr, NameEn, Code FROM cmnMonthCalendar"
        Me.SqlSelectCommand1.Connection = Me.cnPririnor
        '
        'cmbMonth
        '
        Me.cmbMonth.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmbMonth.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.dsFutures, "cmnFutures_Select.Month"))
        Me.cmbMonth.DataSource = Me.dsLookup
        Me.cmbMonth.DisplayMember = "cmnMonthCalendar.NameAr"
        Me.cmbMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonth.Location = New System.Drawing.Point(192, 56)
        Me.cmbMonth.Name = "cmbMonth"
        Me.cmbMonth.Size = New System.Drawing.Size(112, 21)
        Me.cmbMonth.TabIndex = 0
        Me.cmbMonth.Tag = "ادخل الشهر"
        Me.cmbMonth.ValueMember = "cmnMonthCalendar.Month"
        '
        'lblMonth
        '
        Me.lblMonth.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblMonth.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblMonth.Location = New System.Drawing.Point(272, 56)
        Me.lblMonth.Name = "lblMonth"
        Me.lblMonth.Size = New System.Drawing.Size(96, 21)
        Me.lblMonth.TabIndex = 32
        Me.lblMonth.Text = "الشهر"
        '
        'txtYear
        '
        Me.txtYear.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtYear.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutures, "cmnFutures_Select.Year"))
        Me.txtYear.Location = New System.Drawing.Point(8, 56)
        Me.txtYear.Name = "txtYear"
        Me.txtYear.Size = New System.Drawing.Size(112, 20)
        Me.txtYear.TabIndex = 1
        Me.txtYear.Tag = "ادخل السنة"
        Me.txtYear.Text = ""
        '
        'lblYear
        '
        Me.lblYear.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblYear.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblYear.Location = New System.Drawing.Point(88, 56)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Size = New System.Drawing.Size(96, 20)
        Me.lblYear.TabIndex = 34
        Me.lblYear.Text = "السنة"
        '
        'lblTkr
        '
        Me.lblTkr.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblTkr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTkr.Location = New System.Drawing.Point(288, 80)
        Me.lblTkr.Name = "lblTkr"
        Me.lblTkr.Size = New System.Drawing.Size(80, 20)
        Me.lblTkr.TabIndex = 35
        Me.lblTkr.Text = "الرمز الحرفي"
        '
        'txtTicker
        '
        Me.txtTicker.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtTicker.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutures, "cmnFutures_Select.Ticker"))
        Me.txtTicker.Location = New System.Drawing.Point(192, 80)
        Me.txtTicker.Name = "txtTicker"
        Me.txtTicker.Size = New System.Drawing.Size(112, 20)
        Me.txtTicker.TabIndex = 2
        Me.txtTicker.Tag = "ادخل الرمز الحرفي"
        Me.txtTicker.Text = ""
        '
        'lblExpiry
        '
        Me.lblExpiry.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblExpiry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblExpiry.Location = New System.Drawing.Point(88, 80)
        Me.lblExpiry.Name = "lblExpiry"
        Me.lblExpiry.Size = New System.Drawing.Size(96, 20)
        Me.lblExpiry.TabIndex = 37
        Me.lblExpiry.Text = "الاستحقاق"
        '
        'dtExpiry
        '
        Me.dtExpiry.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutures, "cmnFutures_Select.DeliveryDate"))
        Me.dtExpiry.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtExpiry.Location = New System.Drawing.Point(8, 80)
        Me.dtExpiry.Name = "dtExpiry"
        Me.dtExpiry.Size = New System.Drawing.Size(112, 20)
        Me.dtExpiry.TabIndex = 3
        '
        'daFutures
        '
        Me.daFutures.DeleteCommand = Me.SqlDeleteCommand1
        Me.daFutures.InsertCommand = Me.SqlInsertCommand1
        Me.daFutures.SelectCommand = Me.SqlSelectCommand2
        Me.daFutures.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "cmnFutures_Select", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("Ticker", "Ticker"), New System.Data.Common.DataColumnMapping("FutureID", "FutureID"), New System.Data.Common.DataColumnMapping("Month", "Month"), New System.Data.Common.DataColumnMapping("Year", "Year"), New System.Data.Common.DataColumnMapping("DeliveryDate", "DeliveryDate")})})
        Me.daFutures.UpdateCommand = Me.SqlUpdateCommand1
        '
        'SqlDeleteCommand1
        '
        Me.SqlDeleteCommand1.CommandText = "[cmnFutures_Delete]"
        Me.SqlDeleteCommand1.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlDeleteCommand1.Connection = Me.cnPririnor
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_ID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_DeliveryDate", System.Data.SqlDbType.DateTime, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "DeliveryDate", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_FutureID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FutureID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Month", System.Data.SqlDbType.TinyInt, 1, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Month", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Ticker", System.Data.SqlDbType.NVarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Ticker", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Year", System.Data.SqlDbType.SmallInt, 2, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Year", System.Data.DataRowVersion.Original, Nothing))
        '
        'SqlInsertCommand1
        '
        Me.SqlInsertCommand1.CommandText = "[cmnFutures_Insert]"
        Me.SqlInsertCommand1.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlInsertCommand1.Connection = Me.cnPririnor
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Ticker", System.Data.SqlDbType.NVarChar, 50, "Ticker"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FutureID", System.Data.SqlDbType.Int, 4, "FutureID"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Month", System.Data.SqlDbType.TinyInt, 1, "Month"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Year", System.Data.SqlDbType.SmallInt, 2, "Year"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DeliveryDate", System.Data.SqlDbType.DateTime, 8, "DeliveryDate"))
        '
        'SqlSelectCommand2
        '
        Me.SqlSelectCommand2.CommandText = "[cmnFutures_Select]"
        Me.SqlSelectCommand2.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlSelectCommand2.Connection = Me.cnPririnor
        Me.SqlSelectCommand2.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlSelectCommand2.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.Int, 4))
        '
        'SqlUpdateCommand1
        '
        Me.SqlUpdateCommand1.CommandText = "[cmnFutures_Update]"
        Me.SqlUpdateCommand1.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlUpdateCommand1.Connection = Me.cnPririnor
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Ticker", System.Data.SqlDbType.NVarChar, 50, "Ticker"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FutureID", System.Data.SqlDbType.Int, 4, "FutureID"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Month", System.Data.SqlDbType.TinyInt, 1, "Month"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Year", System.Data.SqlDbType.SmallInt, 2, "Year"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@DeliveryDate", System.Data.SqlDbType.DateTime, 8, "DeliveryDate"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_ID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_DeliveryDate", System.Data.SqlDbType.DateTime, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "DeliveryDate", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_FutureID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FutureID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Month", System.Data.SqlDbType.TinyInt, 1, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Month", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Ticker", System.Data.SqlDbType.NVarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Ticker", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Year", System.Data.SqlDbType.SmallInt, 2, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Year", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.Int, 4, "ID"))
        '
        'errP
        '
        Me.errP.ContainerControl = Me
        '
        'frmFutures
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(370, 112)
        Me.Controls.Add(Me.lblFutureProductName)
        Me.Controls.Add(Me.dtExpiry)
        Me.Controls.Add(Me.lblExpiry)
        Me.Controls.Add(Me.txtTicker)
        Me.Controls.Add(Me.lblTkr)
        Me.Controls.Add(Me.txtYear)
        Me.Controls.Add(Me.lblYear)
        Me.Controls.Add(Me.cmbMonth)
        Me.Controls.Add(Me.lblMonth)
        Me.Controls.Add(Me.lblFutureProduct)
        Me.Controls.Add(Me.lblFutureID)
        Me.Name = "frmFutures"
        Me.Text = "frmFutures"
        Me.Controls.SetChildIndex(Me.lblFutureID, 0)
        Me.Controls.SetChildIndex(Me.lblFutureProduct, 0)
        Me.Controls.SetChildIndex(Me.lblMonth, 0)
        Me.Controls.SetChildIndex(Me.cmbMonth, 0)
        Me.Controls.SetChildIndex(Me.lblYear, 0)
        Me.Controls.SetChildIndex(Me.txtYear, 0)
        Me.Controls.SetChildIndex(Me.lblTkr, 0)
        Me.Controls.SetChildIndex(Me.txtTicker, 0)
        Me.Controls.SetChildIndex(Me.lblExpiry, 0)
        Me.Controls.SetChildIndex(Me.dtExpiry, 0)
        Me.Controls.SetChildIndex(Me.lblFutureProductName, 0)
        CType(Me.dsFutures, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
