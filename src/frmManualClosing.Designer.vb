Partial Public Class frmManualClosing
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

    Friend WithEvents lstH As System.Windows.Forms.ListView
    Friend WithEvents OrderID As System.Windows.Forms.ColumnHeader
    Friend WithEvents mDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents Ticker As System.Windows.Forms.ColumnHeader
    Friend WithEvents OrderType As System.Windows.Forms.ColumnHeader
    Friend WithEvents AccountNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents AccName As System.Windows.Forms.ColumnHeader
    Friend WithEvents Quantity As System.Windows.Forms.ColumnHeader
    Friend WithEvents Price As System.Windows.Forms.ColumnHeader
    Friend WithEvents AccType As System.Windows.Forms.ColumnHeader
    Friend WithEvents ID As System.Windows.Forms.ColumnHeader
    Friend WithEvents Account As System.Windows.Forms.ColumnHeader
    Friend WithEvents Type As System.Windows.Forms.ColumnHeader
    Friend WithEvents FID As System.Windows.Forms.ColumnHeader
    Friend WithEvents OrderIDD As System.Windows.Forms.ColumnHeader
    Friend WithEvents mDateD As System.Windows.Forms.ColumnHeader
    Friend WithEvents TickerD As System.Windows.Forms.ColumnHeader
    Friend WithEvents QuantityD As System.Windows.Forms.ColumnHeader
    Friend WithEvents PriceD As System.Windows.Forms.ColumnHeader
    Friend WithEvents IDD As System.Windows.Forms.ColumnHeader
    Friend WithEvents OrderBy As System.Windows.Forms.ColumnHeader
    Friend WithEvents cnPririnor As System.Data.SqlClient.SqlConnection
    Friend WithEvents lstD As System.Windows.Forms.ListView
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents OpCont As System.Windows.Forms.ColumnHeader
    Friend WithEvents opContD As System.Windows.Forms.ColumnHeader
    Friend WithEvents clID As System.Windows.Forms.ColumnHeader
    Friend WithEvents dealId As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtCustomer As System.Windows.Forms.TextBox
    Friend WithEvents chkCustomer As System.Windows.Forms.CheckBox
    Friend WithEvents lblCustomerName As System.Windows.Forms.Label
    Friend WithEvents btnFill As System.Windows.Forms.Button
    Friend WithEvents err As System.Windows.Forms.ErrorProvider
    Friend WithEvents Broker As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnExport As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim AppSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmManualClosing))
        Me.lstH = New System.Windows.Forms.ListView
        Me.OrderID = New System.Windows.Forms.ColumnHeader
        Me.mDate = New System.Windows.Forms.ColumnHeader
        Me.AccountNo = New System.Windows.Forms.ColumnHeader
        Me.AccName = New System.Windows.Forms.ColumnHeader
        Me.Ticker = New System.Windows.Forms.ColumnHeader
        Me.OrderType = New System.Windows.Forms.ColumnHeader
        Me.Quantity = New System.Windows.Forms.ColumnHeader
        Me.Price = New System.Windows.Forms.ColumnHeader
        Me.AccType = New System.Windows.Forms.ColumnHeader
        Me.ID = New System.Windows.Forms.ColumnHeader
        Me.Account = New System.Windows.Forms.ColumnHeader
        Me.Type = New System.Windows.Forms.ColumnHeader
        Me.FID = New System.Windows.Forms.ColumnHeader
        Me.OpCont = New System.Windows.Forms.ColumnHeader
        Me.Broker = New System.Windows.Forms.ColumnHeader
        Me.lstD = New System.Windows.Forms.ListView
        Me.OrderIDD = New System.Windows.Forms.ColumnHeader
        Me.mDateD = New System.Windows.Forms.ColumnHeader
        Me.TickerD = New System.Windows.Forms.ColumnHeader
        Me.QuantityD = New System.Windows.Forms.ColumnHeader
        Me.PriceD = New System.Windows.Forms.ColumnHeader
        Me.IDD = New System.Windows.Forms.ColumnHeader
        Me.OrderBy = New System.Windows.Forms.ColumnHeader
        Me.opContD = New System.Windows.Forms.ColumnHeader
        Me.clID = New System.Windows.Forms.ColumnHeader
        Me.dealId = New System.Windows.Forms.ColumnHeader
        Me.cnPririnor = New System.Data.SqlClient.SqlConnection
        Me.btnSave = New System.Windows.Forms.Button
        Me.txtCustomer = New System.Windows.Forms.TextBox
        Me.chkCustomer = New System.Windows.Forms.CheckBox
        Me.lblCustomerName = New System.Windows.Forms.Label
        Me.btnFill = New System.Windows.Forms.Button
        Me.err = New System.Windows.Forms.ErrorProvider
        Me.btnExport = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lstH
        '
        Me.lstH.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstH.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.OrderID, Me.mDate, Me.AccountNo, Me.AccName, Me.Ticker, Me.OrderType, Me.Quantity, Me.Price, Me.AccType, Me.ID, Me.Account, Me.Type, Me.FID, Me.OpCont, Me.Broker})
        Me.lstH.Location = New System.Drawing.Point(8, 40)
        Me.lstH.Name = "lstH"
        Me.lstH.Size = New System.Drawing.Size(984, 288)
        Me.lstH.TabIndex = 0
        '
        'OrderID
        '
        Me.OrderID.Text = "رقم الامر"
        '
        'mDate
        '
        Me.mDate.Text = "التاريخ"
        Me.mDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.mDate.Width = 80
        '
        'AccountNo
        '
        Me.AccountNo.Text = "رقم العميل"
        Me.AccountNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AccName
        '
        Me.AccName.Text = "اسم العميل"
        Me.AccName.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.AccName.Width = 200
        '
        'Ticker
        '
        Me.Ticker.Text = "الرمز الحرفي"
        Me.Ticker.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Ticker.Width = 70
        '
        'OrderType
        '
        Me.OrderType.Text = "نوع الامر"
        Me.OrderType.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Quantity
        '
        Me.Quantity.Text = "العدد"
        Me.Quantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Price
        '
        Me.Price.Text = "السعر"
        Me.Price.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AccType
        '
        Me.AccType.Text = "نوع الحساب"
        Me.AccType.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.AccType.Width = 200
        '
        'ID
        '
        Me.ID.Text = ""
        Me.ID.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ID.Width = 0
        '
        'Account
        '
        Me.Account.Text = ""
        Me.Account.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Account.Width = 0
        '
        'Type
        '
        Me.Type.Text = ""
        Me.Type.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Type.Width = 0
        '
        'FID
        '
        Me.FID.Text = ""
        Me.FID.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.FID.Width = 0
        '
        'OpCont
        '
        Me.OpCont.Text = "العقود المتبقية"
        Me.OpCont.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.OpCont.Width = 80
        '
        'Broker
        '
        Me.Broker.Text = ""
        Me.Broker.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Broker.Width = 0
        '
        'lstD
        '
        Me.lstD.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstD.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.OrderIDD, Me.mDateD, Me.TickerD, Me.QuantityD, Me.PriceD, Me.IDD, Me.OrderBy, Me.opContD, Me.clID, Me.dealId})
        Me.lstD.Location = New System.Drawing.Point(8, 344)
        Me.lstD.Name = "lstD"
        Me.lstD.Size = New System.Drawing.Size(984, 120)
        Me.lstD.TabIndex = 1
        '
        'OrderIDD
        '
        Me.OrderIDD.Text = "رقم الامر"
        '
        'mDateD
        '
        Me.mDateD.Text = "التاريخ"
        Me.mDateD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.mDateD.Width = 80
        '
        'TickerD
        '
        Me.TickerD.Text = "الرمز الحرفي"
        Me.TickerD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TickerD.Width = 70
        '
        'QuantityD
        '
        Me.QuantityD.Text = "العدد"
        Me.QuantityD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PriceD
        '
        Me.PriceD.Text = "السعر"
        Me.PriceD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'IDD
        '
        Me.IDD.Text = ""
        Me.IDD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.IDD.Width = 0
        '
        'OrderBy
        '
        Me.OrderBy.Text = ""
        Me.OrderBy.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.OrderBy.Width = 0
        '
        'opContD
        '
        Me.opContD.Text = "العقود المتبقية"
        Me.opContD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.opContD.Width = 80
        '
        'clID
        '
        Me.clID.Text = ""
        Me.clID.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.clID.Width = 0
        '
        'dealId
        '
        Me.dealId.Text = ""
        Me.dealId.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.dealId.Width = 0
        '
        'cnPririnor
        '
        Me.cnPririnor.ConnectionString = CType(AppSettings.GetValue("cnPririnor.ConnectionString", GetType(System.String)), String)
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(440, 472)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(147, 23)
        Me.btnSave.TabIndex = 2
        '
        'txtCustomer
        '
        Me.txtCustomer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCustomer.Enabled = False
        Me.txtCustomer.Location = New System.Drawing.Point(824, 8)
        Me.txtCustomer.Name = "txtCustomer"
        Me.txtCustomer.Size = New System.Drawing.Size(71, 20)
        Me.txtCustomer.TabIndex = 80
        Me.txtCustomer.Tag = "Customer"
        Me.txtCustomer.Text = ""
        '
        'chkCustomer
        '
        Me.chkCustomer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCustomer.Location = New System.Drawing.Point(896, 8)
        Me.chkCustomer.Name = "chkCustomer"
        Me.chkCustomer.Size = New System.Drawing.Size(96, 24)
        Me.chkCustomer.TabIndex = 79
        Me.chkCustomer.Tag = "For Customer"
        Me.chkCustomer.Text = "عميل"
        '
        'lblCustomerName
        '
        Me.lblCustomerName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCustomerName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCustomerName.Location = New System.Drawing.Point(432, 8)
        Me.lblCustomerName.Name = "lblCustomerName"
        Me.lblCustomerName.Size = New System.Drawing.Size(384, 20)
        Me.lblCustomerName.TabIndex = 81
        '
        'btnFill
        '
        Me.btnFill.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFill.Image = CType(resources.GetObject("btnFill.Image"), System.Drawing.Image)
        Me.btnFill.Location = New System.Drawing.Point(360, 8)
        Me.btnFill.Name = "btnFill"
        Me.btnFill.Size = New System.Drawing.Size(64, 23)
        Me.btnFill.TabIndex = 82
        '
        'err
        '
        Me.err.ContainerControl = Me
        '
        'btnExport
        '
        Me.btnExport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExport.Image = CType(resources.GetObject("btnExport.Image"), System.Drawing.Image)
        Me.btnExport.Location = New System.Drawing.Point(8, 3)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(32, 32)
        Me.btnExport.TabIndex = 83
        '
        'frmManualClosing
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1000, 502)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnFill)
        Me.Controls.Add(Me.txtCustomer)
        Me.Controls.Add(Me.chkCustomer)
        Me.Controls.Add(Me.lblCustomerName)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.lstD)
        Me.Controls.Add(Me.lstH)
        Me.Name = "frmManualClosing"
        Me.Text = "frmManualClosing"
        Me.ResumeLayout(False)

    End Sub

End Class
