Partial Class frmFutursPost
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents dtDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents chkShow As System.Windows.Forms.CheckBox
    Friend WithEvents btnPost As System.Windows.Forms.Button
    Friend WithEvents cnPririnor As System.Data.SqlClient.SqlConnection
    Friend WithEvents chkDontPost As System.Windows.Forms.CheckBox
    Friend WithEvents chkVirtualPost As System.Windows.Forms.CheckBox
    Friend WithEvents chkDeleteVPost As System.Windows.Forms.CheckBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim configurationAppSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Me.dtDate = New System.Windows.Forms.DateTimePicker
        Me.lblDate = New System.Windows.Forms.Label
        Me.chkShow = New System.Windows.Forms.CheckBox
        Me.btnPost = New System.Windows.Forms.Button
        Me.cnPririnor = New System.Data.SqlClient.SqlConnection
        Me.chkDontPost = New System.Windows.Forms.CheckBox
        Me.chkVirtualPost = New System.Windows.Forms.CheckBox
        Me.chkDeleteVPost = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'dtDate
        '
        Me.dtDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtDate.CustomFormat = ""
        Me.dtDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDate.Location = New System.Drawing.Point(136, 8)
        Me.dtDate.Name = "dtDate"
        Me.dtDate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.dtDate.Size = New System.Drawing.Size(112, 20)
        Me.dtDate.TabIndex = 18
        Me.dtDate.Value = New Date(2006, 5, 5, 18, 31, 12, 218)
        '
        'lblDate
        '
        Me.lblDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDate.Location = New System.Drawing.Point(208, 8)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblDate.Size = New System.Drawing.Size(96, 20)
        Me.lblDate.TabIndex = 19
        Me.lblDate.Text = "التاريخ"
        '
        'chkShow
        '
        Me.chkShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkShow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkShow.Location = New System.Drawing.Point(152, 40)
        Me.chkShow.Name = "chkShow"
        Me.chkShow.Size = New System.Drawing.Size(144, 24)
        Me.chkShow.TabIndex = 25
        Me.chkShow.Text = "اظهار قيود الترحيل"
        '
        'btnPost
        '
        Me.btnPost.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPost.Location = New System.Drawing.Point(108, 96)
        Me.btnPost.Name = "btnPost"
        Me.btnPost.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnPost.Size = New System.Drawing.Size(104, 23)
        Me.btnPost.TabIndex = 26
        Me.btnPost.Text = "ترحيل"
        '
        'cnPririnor
        '
        Me.cnPririnor.ConnectionString = CType(configurationAppSettings.GetValue("cnPririnor.ConnectionString", GetType(System.String)), String)
        '
        'chkDontPost
        '
        Me.chkDontPost.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDontPost.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDontPost.Location = New System.Drawing.Point(152, 64)
        Me.chkDontPost.Name = "chkDontPost"
        Me.chkDontPost.Size = New System.Drawing.Size(144, 24)
        Me.chkDontPost.TabIndex = 27
        Me.chkDontPost.Text = "عدم كتابة القيد المحاسبي"
        '
        'chkVirtualPost
        '
        Me.chkVirtualPost.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkVirtualPost.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkVirtualPost.Location = New System.Drawing.Point(7, 40)
        Me.chkVirtualPost.Name = "chkVirtualPost"
        Me.chkVirtualPost.Size = New System.Drawing.Size(144, 24)
        Me.chkVirtualPost.TabIndex = 28
        Me.chkVirtualPost.Tag = "Virtual Post"
        Me.chkVirtualPost.Text = "ترحيل افتراضي"
        Me.chkVirtualPost.Visible = False
        '
        'chkDeleteVPost
        '
        Me.chkDeleteVPost.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDeleteVPost.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDeleteVPost.Location = New System.Drawing.Point(7, 64)
        Me.chkDeleteVPost.Name = "chkDeleteVPost"
        Me.chkDeleteVPost.Size = New System.Drawing.Size(144, 24)
        Me.chkDeleteVPost.TabIndex = 29
        Me.chkDeleteVPost.Tag = "Delete Virtual Post"
        Me.chkDeleteVPost.Text = "الغاء الترحيل الافتراضي"
        Me.chkDeleteVPost.Visible = False
        '
        'frmFutursPost
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(304, 126)
        Me.Controls.Add(Me.chkDeleteVPost)
        Me.Controls.Add(Me.chkVirtualPost)
        Me.Controls.Add(Me.chkDontPost)
        Me.Controls.Add(Me.btnPost)
        Me.Controls.Add(Me.chkShow)
        Me.Controls.Add(Me.dtDate)
        Me.Controls.Add(Me.lblDate)
        Me.MaximizeBox = False
        Me.Name = "frmFutursPost"
        Me.Text = "frmFutursPost"
        Me.ResumeLayout(False)

    End Sub

End Class
