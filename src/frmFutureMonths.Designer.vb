Partial Class frmFutureMonths
    Inherits Common.frmDataEntry

    Friend WithEvents cnPririnor As System.Data.SqlClient.SqlConnection
    Friend WithEvents lblFutureID As System.Windows.Forms.Label
    Friend WithEvents dsFutureMonths As FuturesLibrary.ds
    Friend WithEvents lblFutureProductName As System.Windows.Forms.Label
    Friend WithEvents lblFutureProduct As System.Windows.Forms.Label
    Friend WithEvents cmbMonth As System.Windows.Forms.ComboBox
    Friend WithEvents dsLookup As FuturesLibrary.dsLookup
    Friend WithEvents lblMonth As System.Windows.Forms.Label
    Friend WithEvents daMonths As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents daFutureMonths As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlSelectCommand2 As System.Data.SqlClient.SqlCommand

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim appReader As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader()
        Me.cnPririnor = New System.Data.SqlClient.SqlConnection()
        Me.lblFutureID = New System.Windows.Forms.Label()
        Me.dsFutureMonths = New FuturesLibrary.ds()
        Me.lblFutureProductName = New System.Windows.Forms.Label()
        Me.lblFutureProduct = New System.Windows.Forms.Label()
        Me.cmbMonth = New System.Windows.Forms.ComboBox()
        Me.dsLookup = New FuturesLibrary.dsLookup()
        Me.lblMonth = New System.Windows.Forms.Label()
        Me.daMonths = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.daFutureMonths = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlSelectCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand()
        CType(Me.dsFutureMonths, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cnPririnor
        '
        Me.cnPririnor.ConnectionString = CType(appReader.GetValue("cnPririnor.ConnectionString", GetType(System.String)), String)
        '
        'lblFutureID
        '
        Me.lblFutureID.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dsFutureMonths, "cmnFuturesMonths_Select.FutureProductID"))
        Me.lblFutureID.Location = New System.Drawing.Point(24, 40)
        Me.lblFutureID.Name = "lblFutureID"
        Me.lblFutureID.Size = New System.Drawing.Size(100, 8)
        Me.lblFutureID.TabIndex = 1
        '
        'dsFutureMonths
        '
        Me.dsFutureMonths.DataSetName = "ds"
        Me.dsFutureMonths.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'lblFutureProductName
        '
        Me.lblFutureProductName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFutureProductName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFutureProductName.Location = New System.Drawing.Point(8, 32)
        Me.lblFutureProductName.Name = "lblFutureProductName"
        Me.lblFutureProductName.Size = New System.Drawing.Size(232, 20)
        Me.lblFutureProductName.TabIndex = 19
        '
        'lblFutureProduct
        '
        Me.lblFutureProduct.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFutureProduct.Location = New System.Drawing.Point(224, 32)
        Me.lblFutureProduct.Name = "lblFutureProduct"
        Me.lblFutureProduct.Size = New System.Drawing.Size(80, 20)
        Me.lblFutureProduct.TabIndex = 18
        Me.lblFutureProduct.Text = "نوع العقد"
        '
        'cmbMonth
        '
        Me.cmbMonth.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.dsFutureMonths, "cmnFuturesMonths_Select.Month"))
        Me.cmbMonth.DataSource = Me.dsLookup
        Me.cmbMonth.DisplayMember = "cmnMonthCalendar.NameAr"
        Me.cmbMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonth.Location = New System.Drawing.Point(128, 56)
        Me.cmbMonth.Name = "cmbMonth"
        Me.cmbMonth.Size = New System.Drawing.Size(112, 21)
        Me.cmbMonth.TabIndex = 29
        Me.cmbMonth.Tag = "ادخل الشهر"
        Me.cmbMonth.ValueMember = "cmnMonthCalendar.Month"
        '
        'dsLookup
        '
        Me.dsLookup.DataSetName = "dsLookup"
        Me.dsLookup.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'lblMonth
        '
        Me.lblMonth.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblMonth.Location = New System.Drawing.Point(208, 56)
        Me.lblMonth.Name = "lblMonth"
        Me.lblMonth.Size = New System.Drawing.Size(96, 21)
        Me.lblMonth.TabIndex = 30
        Me.lblMonth.Text = "الشهر"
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
        'daFutureMonths
        '
        Me.daFutureMonths.DeleteCommand = Me.SqlDeleteCommand1
        Me.daFutureMonths.InsertCommand = Me.SqlInsertCommand1
        Me.daFutureMonths.SelectCommand = Me.SqlSelectCommand2
        Me.daFutureMonths.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "cmnFuturesMonths_Select", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("FutureProductID", "FutureProductID"), New System.Data.Common.DataColumnMapping("Month", "Month")})})
        Me.daFutureMonths.UpdateCommand = Me.SqlUpdateCommand1
        '
        'SqlDeleteCommand1
        '
        Me.SqlDeleteCommand1.CommandText = "[cmnFuturesMonths_Delete]"
        Me.SqlDeleteCommand1.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlDeleteCommand1.Connection = Me.cnPririnor
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_ID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_FutureProductID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FutureProductID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Month", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Month", System.Data.DataRowVersion.Original, Nothing))
        '
        'SqlInsertCommand1
        '
        Me.SqlInsertCommand1.CommandText = "[cmnFuturesMonths_Insert]"
        Me.SqlInsertCommand1.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlInsertCommand1.Connection = Me.cnPririnor
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FutureProductID", System.Data.SqlDbType.Int, 4, "FutureProductID"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Month", System.Data.SqlDbType.Int, 4, "Month"))
        '
        'SqlSelectCommand2
        '
        Me.SqlSelectCommand2.CommandText = "[cmnFuturesMonths_Select]"
        Me.SqlSelectCommand2.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlSelectCommand2.Connection = Me.cnPririnor
        Me.SqlSelectCommand2.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlSelectCommand2.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.Int, 4))
        '
        'SqlUpdateCommand1
        '
        Me.SqlUpdateCommand1.CommandText = "[cmnFuturesMonths_Update]"
        Me.SqlUpdateCommand1.CommandType = System.Data.CommandType.StoredProcedure
        Me.SqlUpdateCommand1.Connection = Me.cnPririnor
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FutureProductID", System.Data.SqlDbType.Int, 4, "FutureProductID"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Month", System.Data.SqlDbType.Int, 4, "Month"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_ID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_FutureProductID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FutureProductID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Month", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Month", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.Int, 4, "ID"))
        '
        'frmFutureMonths
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(314, 88)
        Me.Controls.Add(Me.lblFutureProductName)
        Me.Controls.Add(Me.cmbMonth)
        Me.Controls.Add(Me.lblMonth)
        Me.Controls.Add(Me.lblFutureProduct)
        Me.Controls.Add(Me.lblFutureID)
        Me.Name = "frmFutureMonths"
        Me.Text = "frmFutureMonths"
        Me.Controls.SetChildIndex(Me.lblFutureID, 0)
        Me.Controls.SetChildIndex(Me.lblFutureProduct, 0)
        Me.Controls.SetChildIndex(Me.lblMonth, 0)
        Me.Controls.SetChildIndex(Me.cmbMonth, 0)
        Me.Controls.SetChildIndex(Me.lblFutureProductName, 0)
        CType(Me.dsFutureMonths, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
