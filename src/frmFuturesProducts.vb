' A data-entry form for futures products that relies on navigation, save and browse events raised
' by its base form. Load sets up the stored procedures and lookups, and PositionChanged records
' the current record's ID and takes a snapshot of its margin and commission values. After a save,
' the transaction handler compares the boxes with that snapshot to decide which changes to offer
' to pass on to customer and broker accounts. Then it commits or rolls back the transaction
' itself. The month and futures buttons open child forms only once the record has an ID.
Imports Common.clsCommon

Public Class frmFuturesProducts

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private FutureID As Integer
    Private Sub frmFuturesProducts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The password comes from system settings and is appended before any fill, navigation
            ' or browse opens the connection.
            cnPririnor.ConnectionString &= ";password=" & Common.clsCommon.SystemSettings.DataSourcePassword
            ' These settings give the base form its select source, adapter, dataset and
            ' connection, and the four stored procedures it uses for first, next, previous and
            ' last navigation, with ID as the key column.
            Me.TableName = "cmnFuturesProducts_select"
            Me.DataAdapter = daFuturesProduct
            Me.DataSet = Me.dsFuturesProduct
            Me.Connection = cnPririnor
            Me.MoveFirstProcedure = "cmnFuturesProducts_MoveFirst"
            Me.MoveNextProcedure = "cmnFuturesProducts_MoveNext"
            Me.MovePreviousProcedure = "cmnFuturesProducts_MovePrevious"
            Me.MoveLastProcedure = "cmnFuturesProducts_MoveLast"
            Me.DataSourceTableName = "cmnFuturesProducts"
            Me.IdFieldName = "ID"
            ' This works with the RecordUpdatedWithTransaction handler below, which ends each
            ' save's transaction itself by Commit or Rollback.
            Me.AfterSaveTransaction = True
            ' The helper shares the form's connection, so its commission calls can run inside the
            ' transaction the save handler receives.
            clsReg.Connection = Me.cnPririnor
            ' Both lookups fill the same dataset that backs the exchange and currency combos. They
            ' must be filled before the first record is shown.
            daCurrncies.Fill(dsLookup)
            daFuturesExchanges.Fill(dsLookup)
            MoveFirst()
        Catch ex As Exception
            ' A setup failure is only reported, and the form stays open.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each negative box gets its own error marker and sets Cancel, and checking continues so every
    ''' bad box is marked in one pass. Val reads non-numeric text as 0, so "abc" passes, while "-5"
    ''' cancels the save.
    ''' </summary>
    Private Sub frmFuturesProducts_Saving(ByRef Cancel As Boolean) Handles Me.Saving
        Try
            If Val(txtCommission.Text) < 0 Then
                errP.SetError(txtCommission, "نسبة العمولة خاطئة")
                Cancel = True
            Else
                errP.SetError(txtCommission, "")
            End If
            If Val(txtMaxCommission.Text) < 0 Then
                errP.SetError(txtMaxCommission, "الحد الاعلى خاطئ")
                Cancel = True
            Else
                errP.SetError(txtMaxCommission, "")
            End If
            If Val(txtMinCommission.Text) < 0 Then
                errP.SetError(txtMinCommission, "الحد الادنى خاطئ")
                Cancel = True
            Else
                errP.SetError(txtMinCommission, "")
            End If
            If Val(txtPriceFactor.Text) < 0 Then
                errP.SetError(txtPriceFactor, "معامل السعر خاطئ")
                Cancel = True
                Exit Sub
            Else
                errP.SetError(txtPriceFactor, "")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Empty text is left alone. Anything else becomes the absolute value of its leading number:
    ''' "-12.5" becomes "12.5", "3x" becomes "3" and "abc" becomes "0". The price factor box is not
    ''' in this list, so only the Saving check guards it. Because e.Cancel is never set, focus
    ''' always moves on.
    ''' </summary>
    Private Sub txt_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMargin.Validating, txtCommission.Validating, txtMinCommission.Validating, txtMaxCommission.Validating, txtPIP.Validating, txtBrokerCommission.Validating
        Try
            If CType(sender, TextBox).Text = "" Then Exit Sub
            CType(sender, TextBox).Text = Math.Abs(Val(CType(sender, TextBox).Text))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmFuturesProducts_PositionChanged(ByVal currentPosition As Integer) Handles Me.PositionChanged
        ' The position is used as the record ID for the child forms and for the save handler.
        FutureID = currentPosition
        btnMonth.Enabled = True
        btnFutures.Enabled = True
        ' These snapshots hold the values as loaded. The save handler compares the edited boxes
        ' with them to decide which pass-on questions to ask.
        O_Margin = Val(txtMargin.Text)
        O_Commission = Val(txtCommission.Text)
        O_BCommission = Val(txtBrokerCommission.Text)
    End Sub

    Private Sub btnMonth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMonth.Click
        Try
            ' An unsaved record has ID 0, so nothing opens until an insert has supplied an ID.
            If FutureID > 0 Then
                Dim frm As New frmFutureMonths
                frm.CurrentFuture = FutureID
                frm.CurrentTicker = txtTicker.Text
                frm.CurrentUser = Me.CurrentUser
                frm.Text = btnMonth.Text
                frm.ShowDialog()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub frmFuturesProducts_NewRecord() Handles Me.NewRecord
        ' With ID 0 both child-form buttons stay disabled until the insert branch of the save
        ' handler enables them. Zeroed snapshots and a default price factor of 1 prepare the blank
        ' record.
        FutureID = 0
        btnMonth.Enabled = False
        btnFutures.Enabled = False
        O_Margin = 0
        O_Commission = 0
        O_BCommission = 0
        txtPriceFactor.Text = 1
    End Sub

    Private Sub btnFutures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFutures.Click
        ' This matches the month button but opens the futures list, and it has no error handling
        ' of its own.
        If FutureID > 0 Then
            Dim frm As New frmFutures
            frm.CurrentFuture = FutureID
            frm.CurrentTicker = txtTicker.Text
            frm.CurrentUser = Me.CurrentUser
            frm.Text = btnFutures.Text
            frm.ShowDialog()
        End If
    End Sub

    Private Sub txtTicker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTicker.KeyDown
        Try
            ' Ctrl+F opens the same product browser that the Browser event uses.
            If e.Control = True AndAlso e.KeyCode = Keys.F Then
                ' The connection is closed if open before being handed to the browser dialog.
                If cnPririnor.State = ConnectionState.Open Then cnPririnor.Close()
                Dim BrowserList As Common.clsBrowserItems
                Dim ReturnedRow As DataRow
                BrowserList = New Common.clsBrowserItems
                Dim frmBrowser As Common.frmBrowser
                frmBrowser = New Common.frmBrowser
                ' The three widths match the three selected columns, so ID gets zero width but is
                ' still returned as item 0.
                Dim ColWidth() As Integer = {0, 60, 200}
                Dim cmbItm As String = ""
                BrowserList.BrowserDataSource = "SELECT ID,Ticker as [الرمز الحرفي], Name as [الاسم] FROM cmnFuturesProducts"
                BrowserList.BrowserColumnsWidth = ColWidth
                BrowserList.ComboItem = cmbItm
                Dim BrowserItems(0) As Common.clsBrowserItems
                BrowserItems(0) = BrowserList
                frmBrowser.Connection = cnPririnor
                frmBrowser.BrowserItems = BrowserItems
                ReturnedRow = frmBrowser.Browse
                ' Find receives the chosen row's ID; cancelling the browser returns Nothing and
                ' changes nothing.
                If Not ReturnedRow Is Nothing Then Find(ReturnedRow.Item(0))
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The base form raises this browse request. It runs the same lookup as Ctrl+F in the ticker
    ''' box.
    ''' </summary>
    Private Sub frmFuturesProducts_Browser() Handles Me.Browser
        Try
            If cnPririnor.State = ConnectionState.Open Then cnPririnor.Close()
            Dim BrowserList As Common.clsBrowserItems
            Dim ReturnedRow As DataRow
            BrowserList = New Common.clsBrowserItems
            Dim frmBrowser As Common.frmBrowser
            frmBrowser = New Common.frmBrowser
            Dim ColWidth() As Integer = {0, 60, 200}
            Dim cmbItm As String = ""
            BrowserList.BrowserDataSource = "SELECT ID,Ticker as [الرمز الحرفي], Name as [الاسم] FROM cmnFuturesProducts"
            BrowserList.BrowserColumnsWidth = ColWidth
            BrowserList.ComboItem = cmbItm
            Dim BrowserItems(0) As Common.clsBrowserItems
            BrowserItems(0) = BrowserList
            frmBrowser.Connection = cnPririnor
            frmBrowser.BrowserItems = BrowserItems
            ReturnedRow = frmBrowser.Browse
            If Not ReturnedRow Is Nothing Then Find(ReturnedRow.Item(0))
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private clsReg As New Common.clsInternationalMarkets
    Private O_Margin, O_Commission, O_BCommission As Double
    ''' <summary>
    ''' An insert adds the product's commission files; an update offers to pass changed defaults on
    ''' to the customers and brokers. Any other mode just commits.
    ''' </summary>
    Private Sub frmFuturesProducts_RecordUpdatedWithTransaction(ByVal id As Integer, ByVal mode As Common.frmDataEntry.UpdateMode, ByRef Transaction As System.Data.SqlClient.SqlTransaction, ByRef Cancel As Boolean) Handles Me.RecordUpdatedWithTransaction
        Try
            If mode = Common.frmDataEntry.UpdateMode.Insert Then
                ' The ID of the new row is kept at once so the child-form buttons work without
                ' moving records.
                FutureID = id
                btnMonth.Enabled = True
                btnFutures.Enabled = True
                ' The broker commission file is always created. If it fails, the whole insert is
                ' undone and the save is cancelled.
                If Not clsReg.AddFuturesPoductBrokerCommission(id, cmbExchange.SelectedValue, combCurrency.SelectedValue, CDbl(txtBrokerCommission.Text), Transaction) Then
                    Transaction.Rollback()
                    Cancel = True
                    Exit Sub
                End If
                ' Customer commission files are optional; answering No still commits the product
                ' and its broker file.
                If MessageBox.Show("هل تريد اضافة ملف عمولة لجميع حسابات عملاء العقود المستقبلية؟", "", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    If clsReg.AddFuturesPoductCommission(id, cmbExchange.SelectedValue, combCurrency.SelectedValue, CDbl(txtMargin.Text), CDbl(txtCommission.Text), Transaction) Then
                        Transaction.Commit()
                    Else
                        Transaction.Rollback()
                        Cancel = True
                        Exit Sub
                    End If
                Else
                    Transaction.Commit()
                End If
            ElseIf mode = Common.frmDataEntry.UpdateMode.Update Then
                ' For example, a margin loaded as 5 and saved as 7.5 raises the question.
                ' Answering No changes only the product's default.
                If Val(txtMargin.Text) <> O_Margin Then
                    If MessageBox.Show("هل تريد تعديل الهامش لجميع حسابات عملاء العقود المستقبلية؟", "", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                        If clsReg.UpdateCustomerFuturesMargin(id, CDbl(txtMargin.Text), Transaction) = False Then
                            Cancel = True
                        End If
                    End If
                End If
                ' Once one pass-on fails, the questions that follow are skipped and everything
                ' rolls back together below.
                If Not Cancel Then
                    If Val(txtCommission.Text) <> O_Commission Then
                        If MessageBox.Show("هل تريد تعديل العمولة لجميع حسابات عملاء العقود المستقبلية؟", "", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                            If clsReg.UpdateCustomerFuturesCommission(id, CDbl(txtCommission.Text), Transaction) = False Then
                                Cancel = True
                            End If
                        End If
                    End If
                End If
                If Not Cancel Then
                    If Val(txtBrokerCommission.Text) <> O_BCommission Then
                        If MessageBox.Show("هل تريد تعديل العمولة لجميع حسابات وسطاء العقود المستقبلية؟", "", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                            If clsReg.UpdateBrokerFuturesCommission(id, CDbl(txtBrokerCommission.Text), Transaction) = False Then
                                Cancel = True
                            End If
                        End If
                    End If
                End If
                ' One commit or rollback covers the product row and every pass-on that was
                ' accepted.
                If Cancel = True Then
                    Transaction.Rollback()
                Else
                    Transaction.Commit()
                    ' Refreshing with the saved ID resets the snapshots to the saved values, so
                    ' saving again without edits asks nothing.
                    frmFuturesProducts_PositionChanged(id)
                End If
            Else
                Transaction.Commit()
                frmFuturesProducts_PositionChanged(id)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ' A failure before the commit, such as an empty commission or margin box, undoes the
            ' whole save.
            If Not Transaction.Connection Is Nothing Then
                Transaction.Rollback()
                Cancel = True
            End If
        End Try
    End Sub

End Class
