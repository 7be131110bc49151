' Edits futures portfolio transactions on top of a shared data-entry base form, which Load
' configures with the adapter, dataset, key field and the stored procedure names used for
' navigation. The ticker, broker and customer boxes are resolved on Leave into hidden ID labels
' (lblFutureID, lblBrkID, lblAccount) and visible name labels. Ctrl+F on those boxes opens a
' browser grid to pick a value instead. PositionChanged works the other way, rebuilding the
' visible boxes from the stored IDs. Commission boxes are recomputed from quantity times a
' looked-up rate with a minimum, and an empty name label is the signal the save checks use to
' refuse a record.
Imports Common
Imports Utilities.clsLanguage
Public Class frmFutureTransactions

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Futures lookup helper for ID, name, ticker, product, customer and commission queries; it
    ''' gets its connection in Load, so it must not be used before the form has loaded.
    ''' </summary>
    Private clsF As New clsFutures

    ''' <summary>
    ''' Helper for international broker lookups (account number, ID and name); like clsF it shares
    ''' cnPririnor from Load onward.
    ''' </summary>
    Private cls_Int As New clsInternationalMarkets

    ''' <summary>
    ''' BrokerCommission holds the last looked-up broker rate per unit, where -1 means no commission
    ''' schedule exists. No line in this class assigns BrokerMinCommission directly; it is handed to
    ''' GetFutureBrokerCommission just before each time it is read as the minimum charge.
    ''' </summary>
    Private BrokerMinCommission, BrokerCommission As Double

    Protected Overrides Sub AddNew()

    End Sub
    ''' <summary>
    ''' Used only in BeforeSave to read whether the current system day is read-only.
    ''' </summary>
    Private clsCom As New clsCommon
    ''' <summary>
    ''' The order matters: connection password first, then lookup data, then the base-form settings,
    ''' then the helpers' connections, and MoveFirst last. Any exception is shown in a message box
    ''' and leaves the form with whatever steps had already run.
    ''' </summary>
    Private Sub frmFutureTransactions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The password comes from system settings, so this must run before the Fill calls
            ' below and before anything opens cnPririnor. Every adapter and helper on this form
            ' shares this one connection.
            cnPririnor.ConnectionString = cnPririnor.ConnectionString & _
            ";password=" & _
                Common.clsCommon.SystemSettings.DataSourcePassword

            ' All four lookup tables go into the one dsLookup dataset, and they are filled before
            ' any record is loaded.
            daPosition.Fill(dsLookup)
            daTransactionsTypes.Fill(dsLookup)
            daAccountType.Fill(dsLookup)
            daFuturesExchanges.Fill(dsLookup)

            ' TableName names the select procedure, while DataSourceTableName names the table; the
            ' base form uses the Move procedures to navigate and ID as the record key.
            Me.TableName = "prtFuturesPortfolioTransactions_select"
            Me.DataAdapter = daFutureTransactions
            Me.DataSet = dsFutureTransactions
            Me.Connection = cnPririnor
            Me.MoveFirstProcedure = "prtFuturesPortfolioTransactions_MoveFirst"
            Me.MoveNextProcedure = "prtFuturesPortfolioTransactions_MoveNext"
            Me.MovePreviousProcedure = "prtFuturesPortfolioTransactions_MovePrevious"
            Me.MoveLastProcedure = "prtFuturesPortfolioTransactions_MoveLast"
            Me.DataSourceTableName = "prtFuturesPortfolioTransactions"
            Me.IdFieldName = "ID"
            ' The three helpers all get the form's own connection, which is why the Ctrl+F
            ' handlers close cnPririnor before passing it to the browser.
            clsF.Connection = Me.cnPririnor
            cls_Int.Connection = Me.cnPririnor
            clsCom.Connection = Me.cnPririnor

            ' Runs only after every setting above is in place, because navigation needs the
            ' adapter, dataset and procedure names.
            MoveFirst()
        Catch exp As Exception
            MessageBox.Show(exp.Message)
        End Try

    End Sub


    ''' <summary>
    ''' An empty ticker clears only the name and leaves lblFutureID unchanged. Otherwise the ID and
    ''' the name are looked up separately from the ticker text, and an empty name marks the ticker
    ''' as invalid.
    ''' </summary>
    Private Sub txtTicker_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTicker.Leave
        Try

            If txtTicker.Text = "" Then
                Me.lblFutureName.Text = ""
                Exit Sub
            End If


            ' lblFutureID is what the broker, customer and quantity handlers read to find the
            ' product, so their commission lookups need a valid ticker entered first.
            Me.lblFutureID.Text = clsF.GetFutureID(txtTicker.Text, Nothing)

            Me.lblFutureName.Text = clsF.GetFutureName(txtTicker.Text, Nothing)


            ' This is the same empty-name test that Saving applies, so the error shown here
            ' matches the one that would block a save.
            If Me.lblFutureName.Text = "" Then

                If clsCommon.SystemSettings.CurentLanguage = Language.Arabic Then

                    er.SetError(Me.txtTicker, "الرمز الحرفي خاطئ")

                Else

                    er.SetError(Me.txtTicker, "Invalid Ticker")

                End If

            Else

                er.SetError(Me.txtTicker, "")

            End If
        Catch exp As Exception
            MessageBox.Show(exp.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Ctrl+F opens a browser over all futures. The browser receives cnPririnor itself, so the
    ''' connection is closed first if it is open.
    ''' </summary>
    Private Sub txtTicker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTicker.KeyDown

        If (e.Control = True AndAlso e.KeyCode = Keys.F) Then

            If cnPririnor.State = ConnectionState.Open Then
                cnPririnor.Close()
            End If

            Dim BrwsItem As New clsBrowserItems
            Dim strCombo As String
            Dim myrow As DataRow
            Dim frm As New frmBrowser
            Dim ColWidth As Integer()
            ' One width for each of the five selected columns, in the order they appear in the
            ' query.
            ColWidth = New Integer() {60, 60, 60, 60, 200}
            strCombo = ""

            ' The month column always shows the calendar's NameAr, whatever the language setting
            ' is.
            BrwsItem.BrowserDataSource = _
                  "SELECT cmnFutures.Ticker, cmnMonthCalendar.NameAr as [Month], " & _
                        "cmnFutures.[Year], cmnFuturesProducts.Ticker AS [Product], " & _
                        "cmnFuturesProducts.Name as [Product Name] "


            ' Futures are joined to their product through FutureID = cmnFuturesProducts.ID, and to
            ' the calendar by month number. A future with no matching product or month does not
            ' appear in the list.
            BrwsItem.BrowserDataSource &= "FROM cmnFutures INNER JOIN " & _
                            "cmnFuturesProducts ON cmnFutures.FutureID = cmnFuturesProducts.ID " & _
                            "INNER JOIN cmnMonthCalendar ON cmnFutures.[Month] = cmnMonthCalendar.[Month] "

            BrwsItem.BrowserColumnsWidth = ColWidth

            BrwsItem.ComboItem = strCombo

            ' The browser takes an array of items; here the array holds just this one.
            Dim BrwsITems(0) As clsBrowserItems
            BrwsITems(0) = BrwsItem

            frm.Connection = cnPririnor
            frm.BrowserItems = BrwsITems

            myrow = frm.Browse()

            If Not (myrow Is Nothing) Then
                ' Indexes follow the column order of the SELECT above, where column 0 is the
                ' ticker and column 4 the product name.
                Me.txtTicker.Text = myrow(0)
                ' lblFutureID is not set here. It changes only when the ticker Leave handler runs
                ' or when the record changes.
                Me.lblFutureName.Text = myrow(4)
            End If
        End If

    End Sub

    ''' <summary>
    ''' This needs a broker number, a chosen future and a selected market; if any is missing, only
    ''' the broker name is cleared. The broker account number maps to an internal broker ID, and
    ''' that ID gives the name and, with the market value and the future's product, the broker's
    ''' commission rate.
    ''' </summary>
    Private Sub txtBroker_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBroker.Leave
        Try

            If cnPririnor.State = ConnectionState.Open Then
                cnPririnor.Close()
            End If

            If (txtBroker.Text = "" Or Me.lblFutureID.Text = 0 Or Me.cmbMarkets.Text = "") Then
                Me.lblBrokerName.Text = ""
                Exit Sub
            End If

            ' Text that is not a number leaves the name empty, which the save check refuses.
            Me.lblBrokerName.Text = ""
            If IsNumeric(txtBroker.Text) Then

                ' lblBrkID holds the internal broker ID, not the number typed in, and
                ' PositionChanged converts it back into an account number.
                Me.lblBrkID.Text = cls_Int.GetInternationalBrokerID(CInt(txtBroker.Text), Nothing)

                Me.lblBrokerName.Text = cls_Int.GetInternationalBrokerName(CInt(Me.lblBrkID.Text), Nothing)

                ' The market combo's SelectedValue is passed twice, once as the first argument and
                ' once as an integer in the last position; the product ID is derived from
                ' lblFutureID.
                BrokerCommission = clsF.GetFutureBrokerCommission(Me.cmbMarkets.SelectedValue, _
                                                             BrokerMinCommission, _
                                                             CInt(Me.lblBrkID.Text), _
                                                             clsF.GetFutureProductIDByFutureID(CInt(Me.lblFutureID.Text), Nothing), _
                                                             Nothing, _
                                                             CInt(Me.cmbMarkets.SelectedValue))

                ' With a rate of -1 only a message in Arabic is shown, and txtBrokerCommission
                ' keeps its previous value.
                If BrokerCommission = -1 Then
                    MessageBox.Show("لا يوجد ملف عمولة لهذا الوسيط")
                Else
                    ' Commission is quantity times rate, but never less than the minimum. For
                    ' example, quantity 10 at rate 2.5 gives 25; with a minimum of 30 the box
                    ' shows 30. A quantity that is not a number leaves the box unchanged.
                    If IsNumeric(txtQuantity.Text) Then
                        Dim BrokerComm As Double
                        BrokerComm = Val(txtQuantity.Text) * BrokerCommission
                        If BrokerComm > BrokerMinCommission Then
                            Me.txtBrokerCommission.Text = BrokerComm
                        Else
                            Me.txtBrokerCommission.Text = BrokerMinCommission
                        End If
                    End If
                End If


                If Me.lblBrokerName.Text = "" Then

                    If clsCommon.SystemSettings.CurentLanguage = Language.Arabic Then

                        er.SetError(Me.txtBroker, "رقم الوسيط خاطئ")

                    Else

                        er.SetError(Me.txtBroker, "Invalid Broker Number")

                    End If

                Else

                    er.SetError(Me.txtBroker, "")

                End If

            End If
        Catch exp As Exception
            MessageBox.Show(exp.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Lists only brokers flagged InternationalBroker=1, with column headings in the current
    ''' language. The account number is converted to nvarchar so that both columns come back as
    ''' text.
    ''' </summary>
    Private Sub txtBroker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBroker.KeyDown

        If (e.Control = True AndAlso e.KeyCode = Keys.F) Then

            If cnPririnor.State = ConnectionState.Open Then
                cnPririnor.Close()
            End If

            Dim BrwsItem As New clsBrowserItems
            Dim strCombo As String
            Dim myrow As DataRow
            Dim frm As New frmBrowser
            Dim Colwidth() As Integer
            ' Two widths, one for the broker number column and one for the name column.
            Colwidth = New Integer() {60, 200}
            strCombo = ""

            If clsCommon.SystemSettings.CurentLanguage = Language.Arabic Then
                BrwsItem.BrowserDataSource = _
                "SELECT  convert(nvarchar,AccountNumber) as [رقم الوسيط]," & _
                        "BrokerNameAr as [اسم الوسيط] " & _
                "FROM  cmnBrokers Where InternationalBroker=1"
            Else
                BrwsItem.BrowserDataSource = _
                        "SELECT  convert(nvarchar,AccountNumber) as [Broker Number]," & _
                        "BrokerNameEn as [Broker Name] " & _
                "FROM  cmnBrokers Where InternationalBroker=1"
            End If

            BrwsItem.BrowserColumnsWidth = Colwidth

            BrwsItem.ComboItem = strCombo

            Dim BrwsITems(0) As clsBrowserItems
            BrwsITems(0) = BrwsItem

            frm.Connection = Me.cnPririnor
            frm.BrowserItems = BrwsITems

            myrow = frm.Browse()

            If Not (myrow Is Nothing) Then
                ' Only the number and name are filled in; lblBrkID and the broker commission wait
                ' for the Leave handler.
                Me.txtBroker.Text = myrow(0)
                Me.lblBrokerName.Text = myrow(1)
            End If

        End If

    End Sub

    ''' <summary>
    ''' A customer number that is not numeric, or no selected market, clears only the name.
    ''' Otherwise the name is looked up by account number and market.
    ''' </summary>
    Private Sub txtCustomer_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustomer.Leave
        Try
            Dim intAcc As Integer
            If (Not IsNumeric(txtCustomer.Text) Or (Me.cmbMarkets.Text = "")) Then
                Me.lblCustomerName.Text = ""
                Exit Sub
            End If

            If IsNumeric(txtCustomer.Text) Then

                ' intAcc starts at 0 and is passed into the lookup, then written to lblAccount
                ' right after; a result of "0" skips the commission step below.
                Me.lblCustomerName.Text = Me.clsF.GetFurureCustomerName(CInt(txtCustomer.Text), Me.cmbMarkets.SelectedValue, intAcc, Nothing)

                Me.lblAccount.Text = CStr(intAcc)

                If Me.lblAccount.Text <> "0" And Me.lblFutureID.Text <> "0" And Me.cmbMarkets.Text <> "" Then
                    Dim dtCheckComm As DataTable
                    ' The market's SelectedValue is passed as both the third and fourth arguments.
                    ' Only the first returned row is used.
                    dtCheckComm = Me.clsF.CheckCustomerCommission(CInt(Me.lblAccount.Text), Me.clsF.GetFutureProductIDByFutureID(CInt(Me.lblFutureID.Text), Nothing), CInt(Me.cmbMarkets.SelectedValue), CInt(Me.cmbMarkets.SelectedValue), False)
                    If dtCheckComm.Rows.Count > 0 Then
                        Dim Comm As Double
                        ' Customer commission is quantity times Commission plus
                        ' AdditionalCommission, with MinCommission as the lower limit. For
                        ' example, quantity 10 at 2 plus 5 gives 25; with a minimum of 40 the box
                        ' shows 40.
                        Comm = Val(Me.txtQuantity.Text) * dtCheckComm.Rows(0)("Commission") + dtCheckComm.Rows(0)("AdditionalCommission")
                        If Comm > dtCheckComm.Rows(0)("MinCommission") Then
                            Me.txtCommission.Text = Comm
                        Else
                            Me.txtCommission.Text = dtCheckComm.Rows(0)("MinCommission")
                        End If
                    Else
                        ' When no commission row is found, a message in Arabic is shown and
                        ' txtCommission keeps its old value.
                        MessageBox.Show("لا يوجد ملف عمولة لهذا العميل")
                    End If
                End If

                ' The error depends only on the name lookup and is set even when the commission
                ' step found no row.
                If Me.lblCustomerName.Text = "" Then

                    If clsCommon.SystemSettings.CurentLanguage = Language.Arabic Then

                        er.SetError(Me.txtCustomer, "رقم حساب العميل غير موجود")

                    Else

                        er.SetError(Me.txtCustomer, "Invalid Future Customer")

                    End If

                Else

                    er.SetError(Me.txtCustomer, "")

                End If
            End If
        Catch exp As Exception
            MessageBox.Show(exp.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The browser lists every row of brkCustomers, with no filter by market and with headings
    ''' always in Arabic. Only the account number is copied back, so the name and commission wait
    ''' for the Leave handler.
    ''' </summary>
    Private Sub txtCustomer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCustomer.KeyDown
        Try
            If (e.Control = True AndAlso e.KeyCode = Keys.F) Then
                If cnPririnor.State = ConnectionState.Open Then
                    cnPririnor.Close()
                End If
                Dim BrwsItem As New clsBrowserItems
                Dim BrwsITems() As clsBrowserItems
                Dim strCombo As String
                Dim myrow As DataRow
                Dim frm As New frmBrowser
                Dim ColWidth() As Integer
                ColWidth = New Integer() {60, 200}
                strCombo = ""

                BrwsItem.BrowserDataSource = "SELECT convert(nvarchar,AccountNumber) As [رقم العميل], " & _
                                                            "CustomerNameAr As [اسم العميل] " & _
                                        "FROM brkCustomers "
                BrwsItem.BrowserColumnsWidth = ColWidth
                BrwsItem.ComboItem = strCombo

                ReDim BrwsITems(0)
                BrwsITems(0) = BrwsItem

                frm.Connection = cnPririnor
                frm.BrowserItems = BrwsITems

                myrow = frm.Browse()

                If Not (myrow Is Nothing) Then
                    Me.txtCustomer.Text = myrow(0)
                End If
            End If
        Catch exp As Exception
            MessageBox.Show(exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the three entry boxes and their names, and sets the status and the three ID labels to
    ''' 0. The other handlers read 0 as "nothing chosen yet" and skip their lookups.
    ''' </summary>
    Private Sub frmFutureTransactions_NewRecord() Handles MyBase.NewRecord

        Me.txtCustomer.Text = ""
        Me.txtBroker.Text = ""
        Me.txtTicker.Text = ""
        Me.lblCustomerName.Text = ""
        Me.lblBrokerName.Text = ""
        Me.lblFutureName.Text = ""
        Me.lblStatus.Text = 0
        Me.lblFutureID.Text = 0
        Me.lblAccount.Text = 0
        Me.lblBrkID.Text = 0

    End Sub

    ''' <summary>
    ''' Rebuilds the visible broker, customer and ticker boxes from the ID labels of the record now
    ''' shown. An empty ID label clears its boxes, except for the customer, whose boxes are left as
    ''' they were when lblAccount is empty.
    ''' </summary>
    Private Sub frmFutureTransactions_PositionChanged(ByVal currentPosition As Integer) Handles MyBase.PositionChanged
        Try
            If Me.lblBrkID.Text <> "" Then
                Me.txtBroker.Text = cls_Int.GetInternationalBrokerAcountNumber(CInt(lblBrkID.Text), Nothing)
                Me.lblBrokerName.Text = cls_Int.GetInternationalBrokerName(CInt(lblBrkID.Text), Nothing)
            Else
                Me.txtBroker.Text = ""
                Me.lblBrokerName.Text = ""
            End If

            Dim dtCustomerDetails As DataTable

            If Me.lblAccount.Text <> "" Then

                ' With no detail row, the customer boxes are cleared and the market combo is set
                ' to no selection.
                dtCustomerDetails = clsF.GetFurureCustomerDetails(lblAccount.Text, Nothing)

                If dtCustomerDetails.Rows.Count = 0 Then
                    txtCustomer.Text = ""
                    Me.lblCustomerName.Text = ""
                    Me.cmbMarkets.SelectedIndex = -1
                Else

                    txtCustomer.Text = dtCustomerDetails.Rows(0)("AccountNumber")
                    Me.lblCustomerName.Text = dtCustomerDetails.Rows(0)("CustomerNameAr")
                    ' The market combo takes the customer's AccountType, and that is the value the
                    ' commission lookups later read as the market.
                    Me.cmbMarkets.SelectedValue = dtCustomerDetails.Rows(0)("AccountType")
                End If
            End If

            If lblFutureID.Text <> "" Then
                ' The ticker is found from the ID first, and the name is then looked up from that
                ' ticker, in the same way the ticker Leave handler does it.
                Me.txtTicker.Text = clsF.GetFutureTicker(CInt(lblFutureID.Text), Nothing)
                Me.lblFutureName.Text = clsF.GetFutureName(txtTicker.Text, Nothing)
            Else
                Me.txtTicker.Text = ""
                Me.lblFutureName.Text = ""
            End If

        Catch exp As Exception
            MessageBox.Show(exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes both commission boxes for the new quantity, but only when the related IDs are not
    ''' "0" and a market is selected. The broker rate is looked up again rather than reusing
    ''' BrokerCommission.
    ''' </summary>
    Private Sub txtQuantity_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuantity.Leave
        Try
            If (Me.lblBrkID.Text <> "0" And Me.lblFutureID.Text <> "0" And Me.cmbMarkets.Text <> "") Then
                BrokerCommission = clsF.GetFutureBrokerCommission(Me.cmbMarkets.SelectedValue, _
                                                             BrokerMinCommission, _
                                                             CInt(Me.lblBrkID.Text), _
                                                             clsF.GetFutureProductIDByFutureID(CInt(Me.lblFutureID.Text), Nothing), _
                                                             Nothing, _
                                                             CInt(Me.cmbMarkets.SelectedValue))
                ' As in the broker handler, a rate of -1 (no commission schedule) leaves the box as it was.
                If BrokerCommission <> -1 And IsNumeric(txtQuantity.Text) Then
                    Dim BrokerComm As Double
                    BrokerComm = Val(txtQuantity.Text) * Me.BrokerCommission
                    If BrokerComm > BrokerMinCommission Then
                        Me.txtBrokerCommission.Text = BrokerComm
                    Else
                        Me.txtBrokerCommission.Text = BrokerMinCommission
                    End If
                End If
            End If

            If (Me.lblAccount.Text <> "0" And Me.lblFutureID.Text <> "0" And Me.cmbMarkets.Text <> "") Then
                Dim dtCheckComm As DataTable
                dtCheckComm = Me.clsF.CheckCustomerCommission(CInt(Me.lblAccount.Text), Me.clsF.GetFutureProductIDByFutureID(CInt(Me.lblFutureID.Text), Nothing), CInt(Me.cmbMarkets.SelectedValue), CInt(Me.cmbMarkets.SelectedValue), False)
                ' Unlike the customer Leave handler, a missing commission row here shows no
                ' message and simply leaves txtCommission as it was.
                If dtCheckComm.Rows.Count > 0 Then
                    Dim Comm As Double
                    Comm = Val(Me.txtQuantity.Text) * dtCheckComm.Rows(0)("Commission") + dtCheckComm.Rows(0)("AdditionalCommission")
                    If Comm > dtCheckComm.Rows(0)("MinCommission") Then
                        Me.txtCommission.Text = Comm
                    Else
                        Me.txtCommission.Text = dtCheckComm.Rows(0)("MinCommission")
                    End If
                End If
            End If
        Catch exp As Exception
            MessageBox.Show(exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The amount is price times quantity, so 12.5 and 4 give 50. If either box is not a number the
    ''' amount shows 0, and any error is ignored without a message.
    ''' </summary>
    Private Sub txtPrice_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice.TextChanged
        Try
            If IsNumeric(txtPrice.Text) And IsNumeric(txtQuantity.Text) Then
                Me.lblAmount.Text = Val(txtPrice.Text) * Val(txtQuantity.Text)
            Else : Me.lblAmount.Text = 0
            End If
        Catch exp As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The same calculation as the price handler, but using the broker price and filling the broker
    ''' amount.
    ''' </summary>
    Private Sub txtBrokerPrice_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBrokerPrice.TextChanged
        Try
            If IsNumeric(txtBrokerPrice.Text) And IsNumeric(txtQuantity.Text) Then
                Me.lblBrokerAmount.Text = Val(txtBrokerPrice.Text) * Val(txtQuantity.Text)
            Else : Me.lblBrokerAmount.Text = 0
            End If
        Catch exp As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A change in quantity recalculates both the client amount and the broker amount, with the
    ''' same 0 fallback as the two price handlers.
    ''' </summary>
    Private Sub txtQuantity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuantity.TextChanged
        Try
            If IsNumeric(txtPrice.Text) And IsNumeric(txtQuantity.Text) Then
                Me.lblAmount.Text = Val(txtPrice.Text) * Val(txtQuantity.Text)
            Else : Me.lblAmount.Text = 0
            End If
            If IsNumeric(txtBrokerPrice.Text) And IsNumeric(txtQuantity.Text) Then
                Me.lblBrokerAmount.Text = Val(txtBrokerPrice.Text) * Val(txtQuantity.Text)
            Else : Me.lblBrokerAmount.Text = 0
            End If
        Catch exp As Exception
        End Try
    End Sub


    ''' <summary>
    ''' All three checks always run, so every box whose name label is empty gets its error at the
    ''' same time. Cancel is only ever set to True here, never cleared back.
    ''' </summary>
    Private Sub frmFutureTransactions_Saving(ByRef Cancel As Boolean) Handles MyBase.Saving
        Try
            If Me.lblFutureName.Text = "" Then
                If clsCommon.SystemSettings.CurentLanguage = Language.Arabic Then
                    er.SetError(Me.txtTicker, "الرمز الحرفي خاطئ")
                Else
                    er.SetError(Me.txtTicker, "Invalid Ticker")
                End If
                Cancel = True
            Else
                er.SetError(Me.txtTicker, "")
            End If

            If Me.lblCustomerName.Text = "" Then
                If clsCommon.SystemSettings.CurentLanguage = Language.Arabic Then
                    er.SetError(Me.txtCustomer, "رقم حساب العميل غير موجود")
                Else
                    er.SetError(Me.txtCustomer, "Invalid Future Customer")
                End If
                Cancel = True
            Else
                er.SetError(Me.txtCustomer, "")
            End If

            If Me.lblBrokerName.Text = "" Then
                If clsCommon.SystemSettings.CurentLanguage = Language.Arabic Then
                    er.SetError(Me.txtBroker, "رقم الوسيط خاطئ")
                Else
                    er.SetError(Me.txtBroker, "Invalid Broker Number")
                End If
                Cancel = True

            Else
                er.SetError(Me.txtBroker, "")
            End If
        Catch exp As Exception
            MessageBox.Show(exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' For anything other than a delete, a read-only day or a date that is not today blocks the
    ''' save and exits early. After that, five value checks run in sequence, and each one sets
    ''' Cancel on its own.
    ''' </summary>
    Private Sub frmFutureTransactions_BeforeSave(ByRef Cancel As Boolean, ByVal Status As Common.frmDataEntry.RecordState, ByRef mode As Common.frmDataEntry.UpdateMode) Handles MyBase.BeforeSave
        Try
            If Not mode = UpdateMode.Delete Then
                ' Deletes skip the day-status and date checks, but the value checks below still
                ' apply to them. On a read-only day, saving goes on only if settings allow opening
                ' a closed day and the user passes the permission check.
                If clsCom.GetSystemCurrentStatus(clsCommon.SystemSettings.CurrentDate, Nothing) = clsCommon.SystemStatus.[ReadOnly] Then
                    If clsCommon.SystemSettings.CanOpenClosedDay Then
                        ' The permission check takes a fixed procedure number and the Add right;
                        ' if it fails, the save stops just as it would with opening disabled.
                        If Not CurrentUser.PassProcedure(524288, clsSecurity.RightsType.Add, "", 0, Nothing) Then
                            MessageBox.Show("The System Is Read Only")
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        MessageBox.Show("The System Is Read Only")
                        Cancel = True
                        Exit Sub
                    End If
                Else
                    ' Both the document date and the trade date must equal the system's current
                    ' date, compared by date only, so the time of day does not matter.
                    Dim CompareDate, CompareDate1 As DateTime
                    CompareDate = Me.dtDate.Value
                    CompareDate1 = Me.dtTradeDate.Value

                    If CompareDate.Date <> clsCommon.SystemSettings.CurrentDate.Date Or CompareDate1.Date <> clsCommon.SystemSettings.CurrentDate.Date Then
                        If clsCommon.SystemSettings.CurentLanguage = Language.Arabic Then
                            MessageBox.Show("تاريخ الحركة لا يساوي تاريخ اليوم")
                        Else
                            MessageBox.Show("Transaction date is not equal to current date")
                        End If
                        Cancel = True
                        Exit Sub
                    End If
                End If
            End If

            ' Val reads the leading number in the text and gives 0 for text that is not a number,
            ' so only a real negative value such as "-3" fails here; "abc" passes as 0.
            If Val(Me.txtQuantity.Text) < 0 Then
                If clsCommon.SystemSettings.CurentLanguage = Language.Arabic Then
                    er.SetError(Me.txtQuantity, "الكمية خاطئة")
                Else
                    er.SetError(Me.txtQuantity, "Invalid Quantity")
                End If
                Cancel = True
            Else
                er.SetError(Me.txtQuantity, "")
            End If

            If Val(Me.txtPrice.Text) < 0 Then
                If clsCommon.SystemSettings.CurentLanguage = Language.Arabic Then
                    er.SetError(Me.txtPrice, "السعر خاطئ")
                Else
                    er.SetError(Me.txtPrice, "Invalid Price")
                End If
                Cancel = True
            Else
                er.SetError(Me.txtPrice, "")
            End If

            If Val(Me.txtBrokerPrice.Text) < 0 Then
                If clsCommon.SystemSettings.CurentLanguage = Language.Arabic Then
                    er.SetError(Me.txtBrokerPrice, "السعر خاطئ")
                Else
                    er.SetError(Me.txtBrokerPrice, "Invalid Price")
                End If
                Cancel = True
            Else
                er.SetError(Me.txtBrokerPrice, "")
            End If

            ' The same Val rule covers both commission boxes, including values that were filled in
            ' automatically from the commission lookups.
            If Val(Me.txtCommission.Text) < 0 Then
                If clsCommon.SystemSettings.CurentLanguage = Language.Arabic Then
                    er.SetError(Me.txtCommission, "العمولة خاطئة")
                Else
                    er.SetError(Me.txtCommission, "Invalid Commission")
                End If
                Cancel = True
            Else
                er.SetError(Me.txtCommission, "")
            End If

            If Val(Me.txtBrokerCommission.Text) < 0 Then
                If clsCommon.SystemSettings.CurentLanguage = Language.Arabic Then
                    er.SetError(Me.txtBrokerCommission, "العمولة خاطئة")
                Else
                    er.SetError(Me.txtBrokerCommission, "Invalid Commission")
                End If
                Cancel = True
            Else
                er.SetError(Me.txtBrokerCommission, "")
            End If
        Catch exp As Exception
            MessageBox.Show(exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Saving is started through the base form's SaveData.
    ''' </summary>
    Private Sub btnSaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnSaveButton.Click
        Me.SaveData()
    End Sub


End Class
