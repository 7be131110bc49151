' Imports futures trades or futures closing prices from the first sheet of an Excel workbook into
' the portfolio database, with one SQL transaction per import. For trades, btnImport_Click can
' first clear earlier unprocessed rows. ImportData then reads the sheet and reshapes it according
' to the configured importing mode, using PrepareMorganTable or PrepareOtherTable. Next it runs
' CheckFuturesProducts, CheckFutures and CheckCustomerTradeNo, which replace tickers and account
' numbers with database IDs in place and return what they could not match. It works out customer
' and broker commissions for each row and inserts the rows, and any unmatched value or duplicate
' key rolls the whole batch back and shows a report. For prices, ImportClosingPrice matches
' tickers through CheckFuturesForPrices, compares the prices with the last stored ones and then
' updates or inserts them.
Imports Crystal = CrystalDecisions.CrystalReports.Engine
Imports System.configuration

Public Class frmImportFuturesTransactions

    ''' <summary>
    ''' These helper objects get cnPririnor as their connection in the Load handler, so they should
    ''' not be used before the form has loaded.
    ''' </summary>
    Dim clsF As New Common.clsFutures
    Dim ClsCurr As New Common.clsCurrencies
    Dim BrkID As Integer
    Dim cls_Int As New Common.clsInternationalMarkets
    Dim clsCom As New Common.clsCommon

    ''' <summary>
    ''' Holds the user passed in through CurrentUser. The property is write-only, so the code that
    ''' opens the form sets this value.
    ''' </summary>
    Private CommonUser As Common.clsSecurity

    Public WriteOnly Property CurrentUser() As Common.clsSecurity
        Set(ByVal Value As Common.clsSecurity)
            CommonUser = Value
        End Set
    End Property
    ''' <summary>
    ''' Completes the connection string, fills the market lookup, gives the shared connection to the
    ''' helpers and sets the date picker. A failure is only shown in a message box, and any later
    ''' steps in this block are skipped.
    ''' </summary>
    Private Sub frmImportFuturesTransactions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            With cnPririnor
                ' The password comes from the system settings and is appended to the designer's
                ' connection string before any query opens the connection.
                .ConnectionString &= ";password=" & common.clscommon.SystemSettings.DataSourcePassword
            End With
            With daMarkets
                ' Only markets in the configured futures region that are neither brokerage nor
                ' reference markets are loaded into dsLookup. cmbMarket's SelectedValue is later
                ' used to pick the customer commission when a row has no account type.
                .SelectCommand.CommandText = "SELECT market, marketAr, marketEn, Region FROM prtMarkets WHERE (BrokerageMarket = 0) AND (ReferenceMarket = 0) AND (Region=" & common.clscommon.SystemSettings.FuturesMarkets & ") "
            End With
            daMarkets.Fill(dsLookup)

            clsF.Connection = cnPririnor
            ClsCurr.Connection = cnPririnor
            cls_Int.Connection = cnPririnor
            clsCom.Connection = cnPririnor
            ' dtDate is used as the due date of imported trades, the date under which closing
            ' prices are stored, and the date of the vouchers deleted by
            ' DeleteImportedTransactions. It starts at the system's current date.
            dtDate.Value = common.clscommon.SystemSettings.CurrentDate

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick the workbook. A cancelled dialog clears the path, and btnImport_Click
    ''' does nothing while the path is empty.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            With OpenDlg
                ' Only .xls files are offered, which matches the Excel 8.0 format that the Jet
                ' provider is told to read in ImportData and ImportClosingPrice.
                .Filter = "Text files|*.xls"
                .FilterIndex = 0
                ' The dialog title follows the configured interface language.
                If common.clscommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                    .Title = "الملف المراد سحبه"
                Else : .Title = "Imported File"
                End If

                .RestoreDirectory = True

                If .ShowDialog() = DialogResult.OK Then
                    txtBrowse.Text = .FileName
                Else
                    txtBrowse.Text = ""
                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses between the closing-price import and the trade import according to chkClosingPrices.
    ''' For trades, CheckImportedTransaction returns True only when no transaction has a status
    ''' below 2. Otherwise a Yes/No/Cancel prompt appears: Yes runs DeleteImportedTransactions
    ''' first, No imports without deleting, and Cancel stops. Exit Sub inside the Try still runs the
    ''' Finally block, so the button is re-enabled on every path.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Try
            Dim mStr As String
            If txtBrowse.Text = "" Then Exit Sub
            ' The checks let clicks through while they run, so the button is off until the import ends.
            btnImport.Enabled = False
            If chkClosingPrices.Checked Then
                'Import Closing Prices
                If Me.ImportClosingPrice() Then MessageBox.Show("DONE")
            Else

                'Import Future Transactions
                If Not Me.CheckImportedTransaction() Then
                    mStr = "يوجد حركات مسحوبة بتاريخ اليوم هل تريد الغائها؟"

                    Select Case MessageBox.Show(mStr, "", MessageBoxButtons.YesNoCancel)
                        Case DialogResult.Yes 'Delete Yesterday Transactions
                            ' DeleteImportedTransactions rethrows its errors, so a failed delete
                            ' ends in the Catch below and the import is not attempted.
                            If Me.DeleteImportedTransactions Then
                            Else
                                Exit Sub
                            End If

                        Case DialogResult.Cancel
                            Exit Sub

                    End Select


                End If
                If Me.ImportData Then
                    MessageBox.Show("DONE")
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            btnImport.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Reads the workbook, brings it into one column layout, validates every lookup, computes
    ''' commissions and inserts all rows in one transaction. Returns True only after the commit. A
    ''' failed lookup shows a report and returns False before anything is written, and duplicates or
    ''' missing broker commissions roll the batch back. Later steps read columns by position: 0
    ''' order ID, 4 future, 5 side, 6 product, 7 open/close, 9 quantity, 10 price, 11 account and 13
    ''' exchange.
    ''' </summary>
    Private Function ImportData() As Boolean
        Dim da As OleDb.OleDbDataAdapter
        Dim insertCmd As SqlClient.SqlCommand
        Dim dt, FuturesTable, DuplicateOrders, CustomerComm, OrderDetails As DataTable
        Dim dr, CustomerRow, dr0 As DataRow
        Dim FoundDuplicates, UndefinedProducts As Boolean
        Dim TradeDate As Date
        Dim AccType, currdigit, CurrencyID As Integer
        Dim dataprint As Common.frmPrintToDefine
        Dim price, BrokerComm As Double
        Dim TradeNoColumn As System.Data.DataColumn
        Dim cnWorkbook As System.Data.OleDb.OleDbConnection
        Dim schemaTable As System.Data.DataTable
        Dim sheet As String
        Dim trans As SqlClient.SqlTransaction
        Try
            dt = New DataTable
            ' HDR=Yes takes the first sheet row as column names, and IMEX=1 makes the Jet provider
            ' read mixed-type columns as text.
            cnWorkbook = New System.Data.OleDb.OleDbConnection("provider=Microsoft.Jet.OLEDB.4.0;data source='" & txtBrowse.Text & "';Extended Properties=""Excel 8.0;HDR=Yes;IMEX=1""")
            cnWorkbook.Open()

            ' The schema table lists the workbook's sheets and column 2 is TABLE_NAME, so only the
            ' first listed sheet is imported. The connection is closed again because the adapter's
            ' Fill opens and closes a closed connection by itself.
            schemaTable = cnWorkbook.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, Nothing)
            sheet = schemaTable.Rows(0)(2)
            cnWorkbook.Close()

            da = New OleDb.OleDbDataAdapter("Select * From [" & sheet & "] ", cnWorkbook)
            da.Fill(dt)

            ' An empty sheet stops the import here, before any lookup or write.
            If dt.Rows.Count = 0 Then
                MessageBox.Show("لا يوجد حركات")
                Return False
            End If

            ' Mode1 expects the sheet to be in the positional layout already and uses the first
            ' row's column 1 as the trade date for every row. Mode2 first copies the raw rows into
            ' PrtFuturesTransactionsTemp and then reshapes them with PrepareMorganTable. Mode3
            ' reshapes the rows with PrepareOtherTable. Mode2 and Mode3 both use the system date
            ' as the trade date.
            If common.clscommon.SystemSettings.FuturesImportingMode = common.clscommon.FututesImportfingMode.Mode1 Then
                TradeDate = CDate(dt.Rows(0)(1)).Date
            ElseIf common.clscommon.SystemSettings.FuturesImportingMode = common.clscommon.FututesImportfingMode.Mode2 Then
                TradeDate = common.clscommon.SystemSettings.CurrentDate
                If Not Me.ImportTempFile(dt) Then
                    Return False
                End If
                dt = Me.PrepareMorganTable(dt)
            ElseIf common.clscommon.SystemSettings.FuturesImportingMode = common.clscommon.FututesImportfingMode.Mode3 Then
                TradeDate = common.clscommon.SystemSettings.CurrentDate
                dt = Me.PrepareOtherTable(dt)

            End If
            'Here We Import New Transactions
            dataprint = New Common.frmPrintToDefine
            ' Collects the order IDs that the database rejects as duplicates during the insert
            ' loop, for the report shown after the rollback.
            DuplicateOrders = New DataTable
            DuplicateOrders.Columns.Add("OrderID", System.Type.GetType("System.String"))

            'Check Futures Products
            FuturesTable = Me.CheckFuturesProducts(dt)
            ' The product check must run before these lines, because it replaces the ticker in
            ' column 6 with the product ID that the commission lookup reads. The computed columns
            ' are appended after the sheet's own columns, so the positional indexes used later do
            ' not change. CheckCustomerTradeNo fills CustID.
            dt.Columns.Add("Commission", System.Type.GetType("System.Double"))
            dt.Columns.Add("Amount", System.Type.GetType("System.Double"))
            dt.Columns.Add("CustID", System.Type.GetType("System.Int32"))
            dt.Columns.Add("Currency", System.Type.GetType("System.Int32"))
            dt.Columns.Add("BrokerMarketID", System.Type.GetType("System.Int32"))
            ' RefID keeps the original account value from column 11, because the commission loop
            ' overwrites column 11 with the customer ID.
            dt.Columns.Add("RefID", System.Type.GetType("System.String"))

            'Check UndefinedProducts
            If FuturesTable.Rows.Count <> 0 Then
                If common.clscommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                    MessageBox.Show("يوجد انواع عقود غير معرفة")
                    dataprint.ReportCaption = "الرمز الحرفي"
                    dataprint.ReportHeader = "كشف بانواع العقود غير المعرفة"
                Else
                    MessageBox.Show("Undefined Products")
                    dataprint.ReportCaption = "Ticker"
                    dataprint.ReportHeader = "Undefined Futures Reports"
                End If
                ' One report form is reused for every report. Its caption, header and table are
                ' set again before each ShowDialog.
                dataprint.ReportTable = FuturesTable
                dataprint.ShowDialog()
                UndefinedProducts = True
            End If

            'Check Futures
            FuturesTable = Me.CheckFutures(dt)

            ' CheckFutures has replaced each known ticker in column 4 with its future ID. The
            ' returned table lists each unknown ticker once.
            If FuturesTable.Rows.Count <> 0 Then
                If common.clscommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                    MessageBox.Show("يوجد عقود غير معرفة")
                    dataprint.ReportCaption = "الرمز الحرفي"
                    dataprint.ReportHeader = "كشف بالعقود غير المعرفة"
                Else
                    MessageBox.Show("Undefined Products")
                    dataprint.ReportCaption = "Ticker"
                    dataprint.ReportHeader = "Undefined Futures Reports"
                End If
                dataprint.ReportTable = FuturesTable
                dataprint.ShowDialog()
                UndefinedProducts = True
            End If

            'Check Customers
            If common.clscommon.SystemSettings.FuturesImportingMode = common.clscommon.FututesImportfingMode.Mode1 Then
                FuturesTable = Me.CheckCustomerTradeNo(dt)
            ElseIf common.clscommon.SystemSettings.FuturesImportingMode = common.clscommon.FututesImportfingMode.Mode2 Then
                FuturesTable = Me.CheckCustomerTradeNo(dt, True)
            ElseIf common.clscommon.SystemSettings.FuturesImportingMode = common.clscommon.FututesImportfingMode.Mode3 Then
                FuturesTable = Me.CheckCustomerTradeNo(dt, True)
            End If
            If FuturesTable.Rows.Count <> 0 Then
                If common.clscommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                    MessageBox.Show("يوجد عملاء غير معرفين ")
                    dataprint.ReportCaption = "رقم العميل"
                    dataprint.ReportHeader = "كشف بالعملاء غير المعرفين"
                Else
                    MessageBox.Show("Undefined Customers")
                    dataprint.ReportCaption = "Account Number"
                    dataprint.ReportHeader = "Undefined Customers Report"
                End If
                dataprint.ReportTable = FuturesTable
                dataprint.ShowDialog()
                UndefinedProducts = True
            End If

            If UndefinedProducts Then
                Return False
            End If
            ' From here FuturesTable is reused as the report of rows that have no customer
            ' commission. Its key on TradeNo makes a repeated entry throw on Add, and the empty
            ' Catch below swallows that, so each entry is listed once.
            FuturesTable = New DataTable

            ' OrderDetails has no key. It collects the rows whose commission record has a null
            ' rate.
            OrderDetails = New DataTable
            FuturesTable.Columns.Add("TradeNo", System.Type.GetType("System.String"))
            Dim TradeNoKey(0) As System.Data.DataColumn
            TradeNoColumn = FuturesTable.Columns("TradeNo")
            TradeNoKey(0) = TradeNoColumn
            FuturesTable.PrimaryKey = TradeNoKey

            OrderDetails.Columns.Add("TradeNo", System.Type.GetType("System.String"))
            CustomerComm = New DataTable
            For Each dr In dt.Rows  'Check Futures Commission
                Try
                    ' Mode1 sheets may have no AccountType column. The Catch then treats the row
                    ' as account type 0.
                    AccType = dr("AccountType")
                Catch ex As Exception
                    AccType = 0
                End Try

                ' Column 4 already holds the future ID at this point, which is why CheckFutures
                ' runs before this loop.
                CurrencyID = clsF.GetFutureCurrency(CType(dr(4), Integer), Nothing)
                ' With account type 0, the commission is looked up by the market chosen in
                ' cmbMarket. Otherwise the row's account type is passed, and the last argument
                ' says so.
                If AccType = 0 Then
                    CustomerComm = clsF.CheckCustomerCommission(CInt(dr("CustID")), CInt(dr(6)), CInt(cmbMarket.SelectedValue), 0, False)
                Else
                    CustomerComm = clsF.CheckCustomerCommission(CInt(dr("CustID")), CInt(dr(6)), AccType, 0, True)
                End If

                ' This copy must happen before column 11 is overwritten in the branch below.
                dr("RefID") = dr(11)

                If CustomerComm.Rows.Count > 0 Then
                    ' A commission row with a null rate sets the stop flag and is listed in
                    ' OrderDetails, which joins FuturesTable's report below.
                    If CustomerComm.Rows(0)("Commission") Is DBNull.Value Then

                        CustomerRow = OrderDetails.NewRow
                        CustomerRow(0) = dr(11) & " - " & clsF.GetFutureProductTickerByFutureID(CType(dr(6), Integer), Nothing)
                        OrderDetails.Rows.Add(CustomerRow)
                        UndefinedProducts = True
                    Else
                        ' currdigit is the currency's number of digits and is used as the rounding
                        ' precision.
                        currdigit = CType(ClsCurr.GetCurrencyDetails(CurrencyID, Nothing).Rows(0)("NumberOfDigits"), Integer)
                        dr(11) = CustomerComm.Rows(0)("ID")
                        ' Commission is quantity times rate, rounded to the currency's digits,
                        ' plus the flat additional amount. For example, quantity 3, rate 2.5,
                        ' additional 1 and 2 digits give Round(7.5, 2) + 1 = 8.5. With a
                        ' MinCommission of 10, the step below raises it to 10.
                        dr("Commission") = Math.Round((dr(9) * CustomerComm.Rows(0)("Commission")), currdigit) + CustomerComm.Rows(0)("AdditionalCommission")

                        ' With chkComm checked, the sheet's CustomerCommission replaces the
                        ' computed value and the minimum is not applied. PrepareMorganTable and
                        ' PrepareOtherTable set that column to 0.
                        If chkComm.Checked = True Then
                            dr("Commission") = dr("CustomerCommission")
                        Else
                            If dr("Commission") < CustomerComm.Rows(0)("MinCommission") Then
                                dr("Commission") = CustomerComm.Rows(0)("MinCommission")
                            End If
                        End If

                        ' Amount is quantity times the Price column for both sides. A side other
                        ' than SELL or BUY leaves Amount empty.
                        If dr(5).ToString.ToUpper = "SELL" Then
                            dr("Amount") = dr(9) * dr("Price")
                        ElseIf dr(5).ToString.ToUpper = "BUY" Then
                            dr("Amount") = dr(9) * dr("Price")
                        End If
                        ' The Currency column stores the digit count, not a currency ID. The
                        ' insert loop uses it to round broker figures.
                        dr("Currency") = currdigit
                        dr("CustID") = CustomerComm.Rows(0)("ID")
                        ' BrokerMarketID is the commission record's AccType and selects the broker
                        ' commission in the insert loop.
                        dr("BrokerMarketID") = CustomerComm.Rows(0)("AccType")
                    End If
                Else

                    ' No commission record was found. The report entry names the customer by the
                    ' field this mode matched on (column 11, Note or Account), then the product
                    ' ticker and, when set, the account type.
                    CustomerRow = FuturesTable.NewRow
                    If AccType = 0 Then
                        If common.clscommon.SystemSettings.FuturesImportingMode = common.clscommon.FututesImportfingMode.Mode1 Then
                            CustomerRow(0) = dr(11) & " - " & clsF.GetFutureProductTickerByFutureID(CType(dr(6), Integer), Nothing)
                        ElseIf common.clscommon.SystemSettings.FuturesImportingMode = common.clscommon.FututesImportfingMode.Mode2 Then
                            CustomerRow(0) = dr("Note") & " - " & clsF.GetFutureProductTickerByFutureID(CType(dr(6), Integer), Nothing)
                        ElseIf common.clscommon.SystemSettings.FuturesImportingMode = common.clscommon.FututesImportfingMode.Mode3 Then
                            CustomerRow(0) = dr("Account") & " - " & clsF.GetFutureProductTickerByFutureID(CType(dr(6), Integer), Nothing)
                        End If
                    Else
                        If common.clscommon.SystemSettings.FuturesImportingMode = common.clscommon.FututesImportfingMode.Mode1 Then
                            CustomerRow(0) = dr(11) & " - " & clsF.GetFutureProductTickerByFutureID(CType(dr(6), Integer), Nothing) & " - Account Type= " & AccType
                        ElseIf common.clscommon.SystemSettings.FuturesImportingMode = common.clscommon.FututesImportfingMode.Mode2 Then
                            CustomerRow(0) = dr("Note") & " - " & clsF.GetFutureProductTickerByFutureID(CType(dr(6), Integer), Nothing) & " - Account Type= " & AccType
                        ElseIf common.clscommon.SystemSettings.FuturesImportingMode = common.clscommon.FututesImportfingMode.Mode3 Then
                            CustomerRow(0) = dr("Account") & " - " & clsF.GetFutureProductTickerByFutureID(CType(dr(6), Integer), Nothing) & " - Account Type= " & AccType
                        End If
                    End If

                    Try
                        FuturesTable.Rows.Add(CustomerRow)
                    Catch ex As Exception

                    End Try
                    UndefinedProducts = True
                End If
            Next
            ' Any failed row stops the import before the insert, and the report lists them all.
            FuturesTable.Merge(OrderDetails)
            ' Returns before the transaction is opened, so nothing is written when any customer
            ' commission is missing or has a null rate.
            If UndefinedProducts Then
                If FuturesTable.Rows.Count <> 0 Then
                    If common.clscommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                        MessageBox.Show("يوجد عملاء غير معرفة عمولاتهم")
                        dataprint.ReportCaption = "رقم العميل"
                        dataprint.ReportHeader = "كشف بالعملاء غير معرفة عمولاتهم"
                    Else
                        MessageBox.Show("Undefined Customers Commission")
                        dataprint.ReportCaption = "Account Number"
                        dataprint.ReportHeader = "Undefined Customers Commission Report"
                    End If
                    dataprint.ReportTable = FuturesTable
                    dataprint.ShowDialog()
                    UndefinedProducts = True
                End If
                Return False
            End If

            insertCmd = New SqlClient.SqlCommand
            insertCmd.Connection = cnPririnor
            insertCmd.CommandText = "INSERT INTO prtFuturesPortfolioTransactions (OrderID, [Date], TradeDate, DueDate, FutureID, OrderType, positionType, Quantity, Price, Account, Exchange, Commission, Amount, Status,Broker,BrokerCommission,BrokerPrice,BrokerAmount,RefID)"
            With insertCmd
                .CommandText &= "VALUES (@OrderID, @Date, @TradeDate, @DueDate, @FutureID, @OrderType, @positionType, @Quantity, @Price, @Account, @Exchange, @Commission, @Amount, @Status,@Broker,@BrokerCommission,@BrokerPrice,@BrokerAmount,@RefID)"
                .Parameters.Add("@OrderID", GetType(String))
                .Parameters.Add("@Date", GetType(Date))
                .Parameters.Add("@TradeDate", GetType(Date))
                .Parameters.Add("@DueDate", GetType(Date))
                .Parameters.Add("@FutureID", GetType(Integer))
                .Parameters.Add("@OrderType", GetType(Integer))
                .Parameters.Add("@positionType", GetType(Integer))
                .Parameters.Add("@Quantity", GetType(Integer))
                .Parameters.Add("@Price", GetType(Double))
                .Parameters.Add("@Account", GetType(Integer))
                .Parameters.Add("@Exchange", GetType(String))
                .Parameters.Add("@Commission", GetType(Double))
                .Parameters.Add("@Amount", GetType(Double))
                .Parameters.Add("@Status", GetType(Integer))
                .Parameters.Add("@Broker", BrkID)
                .Parameters.Add("@BrokerCommission", GetType(Double))
                .Parameters.Add("@BrokerPrice", GetType(Double))
                .Parameters.Add("@BrokerAmount", GetType(Double))
                .Parameters.Add("@RefID", GetType(String))

            End With
            ' The connection opens here for the whole insert loop, and one transaction covers
            ' every row, so the import is all or nothing. The Finally block closes the connection.
            cnPririnor.Open()
            trans = cnPririnor.BeginTransaction
            insertCmd.Transaction = trans
            Prog.Maximum = dt.Rows.Count
            For Each dr In dt.Rows
                ' BrokerComm is reset for each row before the lookup and then serves as the lower
                ' bound for the broker commission. A result of -1 means no broker commission is
                ' defined for the row's broker market and product. The product ticker is then
                ' added to FuturesTable and later rows are not inserted.
                BrokerComm = 0
                insertCmd.Parameters("@OrderID").Value = dr(0)
                insertCmd.Parameters("@Date").Value = common.clscommon.SystemSettings.CurrentDate
                insertCmd.Parameters("@TradeDate").Value = TradeDate
                insertCmd.Parameters("@DueDate").Value = dtDate.Value.Date
                insertCmd.Parameters("@FutureID").Value = dr(4)

                'Calculate Broker Commission
                price = clsF.GetFutureBrokerCommission(CType(dr("BrokerMarketID"), Integer), BrokerComm, BrkID, CType(dr(6), Integer), trans, 0)
                If price = -1 Then
                    CustomerRow = FuturesTable.NewRow
                    CustomerRow(0) = clsF.GetFutureProductTickerByFutureID(CType(dr(6), Integer), trans)
                    Try
                        FuturesTable.Rows.Add(CustomerRow)
                    Catch ex As Exception

                    End Try
                    UndefinedProducts = True
                Else

                    ' With chkComm checked, the sheet's BrokerCommission is used as given.
                    ' Otherwise the broker commission is price times quantity, rounded to the
                    ' digit count held in Currency, and raised to BrokerComm when lower. For
                    ' example, 1.25 × 4 = 5.00 with a BrokerComm of 6 gives 6.
                    If chkComm.Checked Then
                        insertCmd.Parameters("@BrokerCommission").Value = dr("BrokerCommission")
                    Else
                        Try
                            insertCmd.Parameters("@BrokerCommission").Value = IIf(Math.Round((price * dr("Quantity")), dr("Currency")) < BrokerComm, BrokerComm, Math.Round((price * dr("Quantity")), dr("Currency")))
                        Catch ex As Exception

                            insertCmd.Parameters("@BrokerCommission").Value = IIf(Math.Round((price * dr("Quantity")), dr("Currency")) < BrokerComm, BrokerComm, Math.Round((price * dr("Quantity")), dr("Currency")))
                        End Try

                    End If

                End If

                ' SELL maps to order type 1 and BUY to 0. Only O in column 7 is stored as an
                ' opening position; any other value is stored as closing.
                If dr(5).ToString.ToUpper = "SELL" Then
                    insertCmd.Parameters("@OrderType").Value = 1
                ElseIf dr(5).ToString.ToUpper = "BUY" Then
                    insertCmd.Parameters("@OrderType").Value = 0
                End If
                If dr(7).ToString.ToUpper = "O" Then
                    insertCmd.Parameters("@positionType").Value = Common.clsFutures.PositionType.Open
                Else
                    insertCmd.Parameters("@positionType").Value = Common.clsFutures.PositionType.Close
                End If
                insertCmd.Parameters("@Quantity").Value = dr(9)
                insertCmd.Parameters("@Price").Value = dr(10)
                insertCmd.Parameters("@Account").Value = dr("CustID")

                insertCmd.Parameters("@Exchange").Value = dr(13)

                insertCmd.Parameters("@Commission").Value = dr("Commission")

                insertCmd.Parameters("@Amount").Value = dr("Amount")
                ' When there is no BrokerPrice column, as can happen with Mode1 sheets, the Catch
                ' uses the customer Amount as the broker amount. Below, the sheet price then
                ' becomes the broker price.
                Try
                    insertCmd.Parameters("@BrokerAmount").Value = Math.Round((dr("Quantity") * dr("BrokerPrice")), dr("Currency"))
                Catch ex As Exception

                    insertCmd.Parameters("@BrokerAmount").Value = dr("Amount")
                End Try
                Try
                    insertCmd.Parameters("@BrokerPrice").Value = dr("BrokerPrice")

                Catch ex As Exception
                    insertCmd.Parameters("@BrokerPrice").Value = dr(10)

                End Try


                ' New rows get status 0. Because that is below 2, CheckImportedTransaction finds
                ' them on the next import and DeleteImportedTransactions can remove them.
                insertCmd.Parameters("@Status").Value = 0
                insertCmd.Parameters("@RefID").Value = dr("RefID")

                ' After the first missing broker commission, no further rows are inserted, but the
                ' loop keeps running so that every missing ticker is listed.
                If Not UndefinedProducts Then
                    Try
                        insertCmd.ExecuteNonQuery()
                    Catch ex As SqlClient.SqlException
                        ' SQL Server errors 2627 and 2601 are unique constraint and unique index
                        ' violations. Those order IDs are collected and the loop goes on. Any
                        ' other SQL error goes to the outer Catch, which rolls back.
                        If ex.Number = 2627 Or ex.Number = 2601 Then
                            FoundDuplicates = True
                            dr0 = DuplicateOrders.NewRow
                            dr0("OrderID") = dr(0)
                            DuplicateOrders.Rows.Add(dr0)
                        Else
                            Throw ex
                        End If
                    End Try
                End If
            Next

            ' A missing broker commission or a duplicate rolls back every insert already made in
            ' this transaction. The reports then show what blocked the import.
            If UndefinedProducts Or FoundDuplicates Then
                trans.Rollback()
                cnPririnor.Close()
                If UndefinedProducts Then

                    dataprint.ReportCaption = "نوع العقد"
                    dataprint.ReportHeader = "عقود غير معرفة على الوسيط - " & lblBrokerName.Text
                    dataprint.ReportTable = FuturesTable
                    dataprint.ShowDialog()
                End If
                If FoundDuplicates Then
                    dataprint.ReportCaption = "رقم العقد"
                    dataprint.ReportHeader = "عقود ذات ارقام مكررة"
                    dataprint.ReportTable = DuplicateOrders
                    dataprint.ShowDialog()
                End If
                Return False
            End If

            trans.Commit()
            Return True
        Catch ex As Exception
            ' trans is Nothing when the failure happened before BeginTransaction, for example
            ' while reading the workbook.
            If Not trans Is Nothing Then trans.Rollback()
            MessageBox.Show(ex.Message)
        Finally
            cnPririnor.Close()
            If Not cnWorkbook Is Nothing Then cnWorkbook.Close()
            ' Prog is reset whatever the outcome.
            Prog.Value = 0
        End Try
    End Function

    ''' <summary>
    ''' Loads every ticker and ID from cmnFutures into a table keyed on Ticker, then walks the rows.
    ''' A known ticker in column 4 is replaced in place by its ID, and an unknown one is added once
    ''' to the returned report table. Rows whose ticker is already reported are skipped.
    ''' AcceptChanges commits the in-place edits, and errors are rethrown to ImportData.
    ''' </summary>
    Private Function CheckFutures(ByRef dt As DataTable) As DataTable
        Dim dr As DataRow
        Dim dta As SqlClient.SqlDataAdapter
        Dim KeyColumn As System.Data.DataColumn
        Dim ReportKey(0) As System.Data.DataColumn
        Dim ShowOnReportTable, FuturesTable As DataTable
        Dim drShow As DataRow
        Try
            ShowOnReportTable = New DataTable
            FuturesTable = New DataTable
            Dim LookupKey(0) As System.Data.DataColumn


            KeyColumn = New System.Data.DataColumn("Ticker", GetType(String))
            FuturesTable.Columns.Add(KeyColumn)
            LookupKey(0) = KeyColumn
            FuturesTable.PrimaryKey = LookupKey
            dta = New SqlClient.SqlDataAdapter("SELECT Ticker,ID FROM cmnFutures", cnPririnor)
            dta.Fill(FuturesTable)

            KeyColumn = New System.Data.DataColumn("FieldToPrint", GetType(String))
            ReportKey(0) = KeyColumn
            ShowOnReportTable.Columns.Add(KeyColumn)
            ShowOnReportTable.PrimaryKey = ReportKey
            ' Progress advances once per row, and DoEvents lets the form repaint while long files
            ' are processed.
            Prog.Value = 0
            Prog.Maximum = dt.Rows.Count
            For Each dr In dt.Rows
                If ShowOnReportTable.Rows.Find(dr(4)) Is Nothing Then
                    If FuturesTable.Rows.Find(dr(4)) Is Nothing Then
                        drShow = ShowOnReportTable.NewRow
                        drShow("FieldToPrint") = dr(4)
                        ShowOnReportTable.Rows.Add(drShow)
                        ShowOnReportTable.AcceptChanges()
                    Else
                        dr(4) = FuturesTable.Rows.Find(dr(4))("ID")
                    End If
                End If


                Prog.Value += 1
                System.Windows.Forms.Application.DoEvents()
            Next
            dt.AcceptChanges()
            Return ShowOnReportTable

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Works the same way as CheckFutures, but on column 6 against cmnFuturesProducts. Known
    ''' product tickers become product IDs in place, and unknown ones are returned once each for the
    ''' report.
    ''' </summary>
    Private Function CheckFuturesProducts(ByRef dt As DataTable) As DataTable
        Dim dr, drShow As DataRow
        Dim dta As SqlClient.SqlDataAdapter
        Dim ShowOnReportTable, ProductsTable As DataTable
        Dim KeyColumn As System.Data.DataColumn
        Dim ReportKey(0) As System.Data.DataColumn
        Try
            ShowOnReportTable = New DataTable
            ProductsTable = New DataTable
            Dim LookupKey(0) As System.Data.DataColumn


            KeyColumn = New System.Data.DataColumn("Ticker", GetType(String))
            ProductsTable.Columns.Add(KeyColumn)
            LookupKey(0) = KeyColumn
            ProductsTable.PrimaryKey = LookupKey
            dta = New SqlClient.SqlDataAdapter("SELECT Ticker,ID FROM cmnFuturesProducts", cnPririnor)
            dta.Fill(ProductsTable)

            KeyColumn = New System.Data.DataColumn("FieldToPrint", GetType(String))
            ReportKey(0) = KeyColumn
            ShowOnReportTable.Columns.Add(KeyColumn)
            ShowOnReportTable.PrimaryKey = ReportKey
            Prog.Value = 0
            Prog.Maximum = dt.Rows.Count
            For Each dr In dt.Rows
                If ShowOnReportTable.Rows.Find(dr(6)) Is Nothing Then
                    If ProductsTable.Rows.Find(dr(6)) Is Nothing Then
                        drShow = ShowOnReportTable.NewRow
                        drShow("FieldToPrint") = dr(6)
                        ShowOnReportTable.Rows.Add(drShow)
                        ShowOnReportTable.AcceptChanges()
                    Else
                        dr(6) = ProductsTable.Rows.Find(dr(6))("ID")
                    End If
                End If

                Prog.Value += 1
                System.Windows.Forms.Application.DoEvents()
            Next
            dt.AcceptChanges()
            Return ShowOnReportTable

        Catch ex As Exception
            Throw ex
        End Try


    End Function

    ''' <summary>
    ''' Matches each row's customer key and writes the customer ID into CustID; unmatched keys are
    ''' returned once each. Without ByReference, column 11 is looked up in cmnFuturesCustomersLink.
    ''' With ByReference, the Note column is converted with CInt, so it must be numeric, and must be
    ''' a known broker account number. The customer ID then comes from the account detail whose
    ''' account type number equals the row's AccountType, or is 0 when none matches.
    ''' </summary>
    Private Function CheckCustomerTradeNo(ByRef dt As DataTable, Optional ByVal ByReference As Boolean = False) As DataTable
        Dim dr, drShow As DataRow
        Dim dta As SqlClient.SqlDataAdapter
        Dim tblShowOnReport, CustomersTable, InternationalAccounts As DataTable
        Dim KeyColumn As System.Data.DataColumn
        Dim ReportKey(0) As System.Data.DataColumn
        Dim table() As DataRow
        Dim mstr As String
        Try
            tblShowOnReport = New DataTable
            CustomersTable = New DataTable
            InternationalAccounts = New DataTable
            Dim LookupKey(0) As System.Data.DataColumn


            KeyColumn = New System.Data.DataColumn("TradeNumber", GetType(String))
            CustomersTable.Columns.Add(KeyColumn)
            LookupKey(0) = KeyColumn
            CustomersTable.PrimaryKey = LookupKey
            ' InternationalAccounts holds one row per customer account detail, with its account
            ' type number. CustomersTable, keyed on TradeNumber, only tells whether the account
            ' number exists at all.
            If ByReference Then
                mstr = "SELECT brkCustomers.AccountNumber AS TradeNumber, cmnInternationalMarketCustomersDetails.ID AS CustomerID,cmnInternationalAccountTypes.AccountNumber "
                mstr &= "FROM cmnInternationalMarketCustomers INNER JOIN brkCustomers ON cmnInternationalMarketCustomers.Customer = brkCustomers.ID INNER JOIN "
                mstr &= "cmnInternationalMarketCustomersDetails ON cmnInternationalMarketCustomers.ID = cmnInternationalMarketCustomersDetails.Customer INNER JOIN "
                mstr &= "cmnInternationalAccountTypes ON cmnInternationalMarketCustomersDetails.AccountType = cmnInternationalAccountTypes.ID"
                dta = New SqlClient.SqlDataAdapter(mstr, cnPririnor)
                dta.Fill(InternationalAccounts)
                dta = New SqlClient.SqlDataAdapter("SELECT brkCustomers.AccountNumber as TradeNumber, cmnInternationalMarketCustomers.ID as CustomerID FROM cmnInternationalMarketCustomers INNER JOIN brkCustomers ON cmnInternationalMarketCustomers.Customer = brkCustomers.ID", cnPririnor)

            Else
                dta = New SqlClient.SqlDataAdapter("SELECT  TradeNumber, CustomerID FROM cmnFuturesCustomersLink", cnPririnor)
            End If

            dta.Fill(CustomersTable)


            KeyColumn = New System.Data.DataColumn("FieldToPrint", GetType(String))
            ReportKey(0) = KeyColumn
            tblShowOnReport.Columns.Add(KeyColumn)
            tblShowOnReport.PrimaryKey = ReportKey
            Prog.Value = 0
            Prog.Maximum = dt.Rows.Count
            If ByReference Then
                For Each dr In dt.Rows
                    If tblShowOnReport.Rows.Find(CInt(dr("Note"))) Is Nothing Then
                        If CustomersTable.Rows.Find(CInt(dr("Note"))) Is Nothing Then
                            drShow = tblShowOnReport.NewRow
                            drShow("FieldToPrint") = CInt(dr("Note"))
                            tblShowOnReport.Rows.Add(drShow)
                            tblShowOnReport.AcceptChanges()
                        Else

                            ' The filter is built as text. For example, Note 1005 and AccountType
                            ' 2 give "TradeNumber=1005 AND AccountNumber=2", and the CustomerID of
                            ' the first match is used.
                            table = InternationalAccounts.Select("TradeNumber=" & CInt(dr("Note")) & " AND AccountNumber=" & dr("AccountType"))
                            If table.GetUpperBound(0) > -1 Then
                                dr("CustID") = table(0)("CustomerID")
                            Else
                                ' CustID 0 marks a known account that has no matching account
                                ' type. Such a row is not added to this report.
                                dr("CustID") = 0

                            End If
                        End If
                    End If

                    Prog.Value += 1
                    System.Windows.Forms.Application.DoEvents()
                Next
            Else

                For Each dr In dt.Rows
                    If tblShowOnReport.Rows.Find(dr(11)) Is Nothing Then
                        If CustomersTable.Rows.Find(dr(11)) Is Nothing Then
                            drShow = tblShowOnReport.NewRow
                            drShow("FieldToPrint") = dr(11)
                            tblShowOnReport.Rows.Add(drShow)
                            tblShowOnReport.AcceptChanges()
                        Else
                            dr("CustID") = CustomersTable.Rows.Find(dr(11))("CustomerID")
                        End If
                    End If

                    Prog.Value += 1
                    System.Windows.Forms.Application.DoEvents()
                Next
            End If

            dt.AcceptChanges()
            Return tblShowOnReport

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the query succeeds and finds no transaction with a status below 2,
    ''' whatever its date. When such rows exist, or the query fails after showing its message, the
    ''' function returns False. btnImport_Click then asks whether to delete them.
    ''' </summary>
    Private Function CheckImportedTransaction() As Boolean
        'this function checks if there are imported transactions for yesterday to be deleted.
        Dim da As SqlClient.SqlDataAdapter
        Dim dt As DataTable
        Dim mstr As String

        Try
            dt = New DataTable
            mstr = "SELECT Status  FROM prtFuturesPortfolioTransactions WHERE (Status<2)"
            da = New SqlClient.SqlDataAdapter(mstr, cnPririnor)
            da.Fill(dt)

            If dt.Rows.Count = 0 Then Return True

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Function



    ''' <summary>
    ''' Turns the typed broker number into BrkID and shows the broker's name. An empty name marks
    ''' the box with an error. Empty or non-numeric text leaves BrkID and the label unchanged. The
    ''' connection is closed first if it is open, so the helper calls start with a closed
    ''' connection.
    ''' </summary>
    Private Sub txtBroker_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBroker.Leave
        Try
            If cnPririnor.State = ConnectionState.Open Then cnPririnor.Close()
            If txtBroker.Text <> "" Then

                If IsNumeric(txtBroker.Text) Then
                    BrkID = cls_Int.GetInternationalBrokerID(CType(txtBroker.Text, Integer), Nothing)
                    lblBrokerName.Text = cls_Int.GetInternationalBrokerName(BrkID, Nothing)
                    If lblBrokerName.Text = "" Then
                        If common.clscommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                            errProv.SetError(txtBroker, "رقم الوسيط خاطئ")
                        Else
                            errProv.SetError(txtBroker, "Invalid Broker Number")
                        End If

                    Else
                        errProv.SetError(txtBroker, "")
                    End If

                End If

            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Ctrl+F opens a lookup browser over international brokers, and the chosen row fills the
    ''' broker number and name. BrkID itself is set in txtBroker_Leave when focus leaves the box.
    ''' </summary>
    Private Sub txtBroker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBroker.KeyDown
        Dim mBrow As Common.clsBrowserItems
        Dim mBrowForm As Common.frmBrowser
        Dim mBrowItems() As Common.clsBrowserItems
        Dim mstr As String
        Dim mRow As DataRow
        Dim ColWidth() As Integer

        If e.Control Then
            If e.KeyCode = Keys.F Then
                If cnPririnor.State = ConnectionState.Open Then cnPririnor.Close()
                mBrow = New Common.clsBrowserItems
                ReDim ColWidth(1)
                ' Display widths for the browser's two columns, broker number and broker name.
                ColWidth(0) = 60
                ColWidth(1) = 200
                mstr = ""
                If common.clscommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                    mBrow.BrowserDataSource = "SELECT  convert(nvarchar,AccountNumber) as [رقم الوسيط],BrokerNameAr as [اسم الوسيط] FROM  cmnBrokers Where InternationalBroker=1"
                Else
                    mBrow.BrowserDataSource = "SELECT  convert(nvarchar,AccountNumber) as [Broker Number],BrokerNameEn as [Broker Name] FROM  cmnBrokers Where InternationalBroker=1"
                End If

                mBrow.BrowserColumnsWidth = ColWidth
                mBrow.ComboItem = mstr
                ReDim mBrowItems(0)
                mBrowItems(0) = mBrow
                mBrowForm = New Common.frmBrowser
                mBrowForm.Connection = cnPririnor
                mBrowForm.BrowserItems = mBrowItems
                mRow = mBrowForm.Browse
                If Not mRow Is Nothing Then
                    txtBroker.Text = mRow(0)
                    lblBrokerName.Text = mRow(1)

                End If


            End If
        End If
    End Sub


    ''' <summary>
    ''' CheckNumbersKey decides which keys are accepted. Setting Handled to True drops a key, so
    ''' only accepted keys reach the text box.
    ''' </summary>
    Private Sub txtBroker_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBroker.KeyPress
        If clsCom.CheckNumbersKey(e.KeyChar, False, "") Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Returns a two-element array. Element 0 is the broker commission rounded to the currency's
    ''' digits, and element 1 is 1 when a commission range was found and 0 otherwise. The broker
    ''' market account comes from BrkID and the market in cmbMarket, and the ranges are fetched for
    ''' the principal as a buy. On an exception it shows the message and returns Nothing.
    ''' </summary>
    Private Function CalculateCommission1(ByVal Shares As Integer, ByVal Price As Double, ByVal CurrencyID As Integer, Optional ByVal Transaction As SqlClient.SqlTransaction = Nothing) As Double()
        'this function calculates the broker's commission knowing its percentage

        Dim NumberOfDigits, principal As Integer
        Dim com, comla1 As Double
        Dim cmdn As SqlClient.SqlCommand
        Dim dr As DataRow
        Dim GotCommissionRange As Boolean
        Dim dta As DataTable
        Dim OpenedConnection As Boolean
        Dim rd As SqlClient.SqlDataReader
        Dim TotalCommission As Double
        Dim LastCommission As Double
        Dim CustomerAccountType As Integer
        Dim MinCommission, Comm() As Double
        Try


            dta = New DataTable
            ' CType to Integer rounds to the nearest whole number, with halves going to the even
            ' neighbour. For example, 3 shares at 12.5 give 37.5, which becomes 38.
            principal = CType(Shares * Price, Integer)

            ReDim Comm(1)

            cmdn = New System.Data.SqlClient.SqlCommand
            cmdn.Connection = cnPririnor
            cmdn.CommandType = CommandType.Text
            cmdn.Transaction = Transaction
            cmdn.CommandText = "SELECT NumberOfDigits FROM cmnCurrencies WHERE (Currency = @Currency)"
            cmdn.Parameters.Add("@Currency", CurrencyID)
            ' The connection is opened only if it is closed, and closed only if it was opened
            ' here, so a caller's open connection is left open.
            If cnPririnor.State = ConnectionState.Closed Then
                cnPririnor.Open()
                OpenedConnection = True
            End If
            rd = cmdn.ExecuteReader
            If rd.Read Then
                NumberOfDigits = CType(rd(0), Integer)
            End If
            rd.Close()
            If OpenedConnection Then
                cnPririnor.Close()
            End If

            'Here we chechk if there is a commission for the entered customer.
            CustomerAccountType = cls_Int.GetBrokerMarketID(BrkID, CInt(cmbMarket.SelectedValue), "", Transaction, CurrencyID)
            MinCommission = cls_Int.GetBrokerMinCommission(CustomerAccountType, BrkID, Transaction)

            dta = cls_Int.GetCommissionRange(Common.clsInternationalMarkets.OwnerType.Broker, cls_Int.GetBrokerAccount(BrkID, CustomerAccountType, Transaction), CDbl(principal), comla1, Common.clsInternationalMarkets.TransactionType.Buy, 0, Transaction, False)
            TotalCommission = 0
            GotCommissionRange = True

            ' Every branch reads dta.Rows(0), so at least one range row is expected. The tiered
            ' branch without slices also reads Rows(1).
            If dta.Rows(0)("CommissionType") = Common.clsInternationalMarkets.CommissionType.Percentage Then
                ' With slices, the commission is the sum of rate times Amount over all range rows.
                ' For example, rows (0.01, 5000) and (0.005, 3000) give 50 + 15 = 65. On the
                ' principal amount, AdditionalCommission is multiplied by the last row's rate;
                ' otherwise it is added flat through com.
                If dta.Rows(0)("UseSlices") = True Then
                    If dta.Rows(0)("OnPrincipalAmount") Then
                        For Each dr In dta.Rows
                            TotalCommission += (dr("Commission") * dr("Amount"))
                            LastCommission = dr("Commission")
                        Next

                        TotalCommission += dta.Rows(0)("AdditionalCommission") * LastCommission
                    Else
                        For Each dr In dta.Rows
                            TotalCommission += (dr("Commission") * dr("Amount"))
                        Next

                        com = dta.Rows(0)("AdditionalCommission")
                    End If
                Else
                    ' Without slices only the first row counts. On the principal, the rate applies
                    ' to principal plus AdditionalCommission. Otherwise the commission is rate
                    ' times principal, and AdditionalCommission is added flat through com.
                    If dta.Rows(0)("OnPrincipalAmount") Then
                        TotalCommission = (dta.Rows(0)("Commission") * (principal + dta.Rows(0)("AdditionalCommission")))
                    Else
                        TotalCommission = dta.Rows(0)("Commission") * principal
                        com = dta.Rows(0)("AdditionalCommission")
                    End If
                End If
            ElseIf dta.Rows(0)("CommissionType") = Common.clsInternationalMarkets.CommissionType.AddAmount Then
                ' AddAmount is a fixed commission, taken as it is.
                TotalCommission = dta.Rows(0)("Commission")
            ElseIf dta.Rows(0)("CommissionType") = Common.clsInternationalMarkets.CommissionType.TieredByPercentage Then
                If dta.Rows(0)("UseSlices") = True Then


                    If dta.Rows(0)("OnPrincipalAmount") Then
                        For Each dr In dta.Rows
                            TotalCommission += (dr("Commission") * dr("Amount"))
                            LastCommission = dr("Commission")
                        Next

                        TotalCommission += (dta.Rows(0)("AdditionalCommission") * LastCommission)
                    Else
                        For Each dr In dta.Rows
                            TotalCommission += (dr("Commission") * dr("Amount"))
                        Next

                        com = dta.Rows(0)("AdditionalCommission")
                    End If
                Else
                    ' Tiered without slices uses two tiers: row 0's rate on row 0's Amount, then
                    ' row 1's rate on the rest of the principal. For example, principal 10000 with
                    ' row 0 = (0.01, 5000) and a row 1 rate of 0.005 gives 50 + 0.005 × 5000 = 75.
                    If dta.Rows(0)("OnPrincipalAmount") Then
                        TotalCommission = dta.Rows(0)("Commission") * dta.Rows(0)("Amount")
                        TotalCommission += dta.Rows(1)("Commission") * (principal + dta.Rows(0)("AdditionalCommission") - dta.Rows(0)("Amount"))
                    Else
                        TotalCommission = dta.Rows(0)("Commission") * dta.Rows(0)("Amount")
                        TotalCommission += dta.Rows(1)("Commission") * (principal - dta.Rows(0)("Amount"))
                        com = dta.Rows(0)("AdditionalCommission")
                    End If

                End If
            ElseIf dta.Rows(0)("CommissionType") = Common.clsInternationalMarkets.CommissionType.Unknown Then
                MessageBox.Show("No Commission Ranges Found For This Market Account")
                GotCommissionRange = False
            End If
            ' The broker minimum applies only when a range was found, and only to the computed
            ' part, before com is added.
            If GotCommissionRange Then
                If TotalCommission < MinCommission Then
                    TotalCommission = MinCommission
                End If
            End If

            Comm(0) = Math.Round(((TotalCommission) + (com)), NumberOfDigits)
            If GotCommissionRange Then
                Comm(1) = 1
            Else : Comm(1) = 0
            End If
            Return Comm

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try


    End Function

    ''' <summary>
    ''' Imports closing prices from the first sheet, where column 0 is the ticker, column 1 is the
    ''' price and a Date column gives the price date. After matching tickers and an optional check
    ''' against earlier prices, each price is updated if the future already has a row for that date,
    ''' or inserted otherwise. All writes share one transaction. Returns True only after the commit;
    ''' answering No at either prompt returns False before anything is written.
    ''' </summary>
    Private Function ImportClosingPrice() As Boolean
        Dim da As OleDb.OleDbDataAdapter
        Dim updatecmd, insertCmd, SearchCmd As SqlClient.SqlCommand
        Dim dt, CurrentTable As DataTable
        Dim dr As System.Data.DataRow()
        Dim PriceRow As System.Data.DataRow
        Dim ID As Integer
        Dim dataprint As Common.frmPrintToDefine
        Dim UnknownFutures As DataTable
        Dim rd As SqlClient.SqlDataReader
        Dim Update As Boolean
        Dim trans As SqlClient.SqlTransaction
        Dim cnn As System.Data.OleDb.OleDbConnection
        Dim schemaTable As System.Data.DataTable
        Dim sheet As String
        Dim mDate, ImportDate As Date
        Dim drError As DataRow
        Dim ErrorTable As DataTable
        Dim DiffAmount As Double
        Dim frm As Common.frmGridShow

        Try
            dt = New DataTable
            cnn = New System.Data.OleDb.OleDbConnection("provider=Microsoft.Jet.OLEDB.4.0;data source='" & txtBrowse.Text & "';Extended Properties=""Excel 8.0;HDR=Yes;IMEX=1""")
            cnn.Open()

            schemaTable = cnn.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, Nothing)
            sheet = schemaTable.Rows(0)(2)
            cnn.Close()

            da = New OleDb.OleDbDataAdapter("Select * From [" & sheet & "]", cnn)
            da.Fill(dt)

            ' The date check is best effort. Any error in it, such as a missing Date column, is
            ' swallowed and the import goes on with dtDate unchanged.
            Try
                If dt.Rows.Count > 0 Then
                    ImportDate = CDate(dt.Rows(0)("Date"))
                    ' dtDate takes the file's date, so the prices are stored under that date and
                    ' the comparisons below use it.
                    Me.dtDate.Value = ImportDate
                    mDate = GetLastTransactionDate()
                    ' A result equal to the sentinel that GetLastTransactionDate returns when no
                    ' transaction exists skips the comparison.
                    If mDate <> #1/1/1900# Then
                        If ImportDate <> mDate Then
                            If MessageBox.Show("التاريخ المسحوب = " & CStr(ImportDate) & " و لا يساوي تاريخ اخر حركة مسحوبة " & CStr(mDate) & " هل تريد المتابعة؟ ", "", MessageBoxButtons.YesNo) = DialogResult.No Then
                                Return False
                            End If
                        End If
                    End If

                End If
            Catch ex As Exception
            End Try

            dataprint = New Common.frmPrintToDefine
            ' After this call dt holds only known futures, with column 0 as their ID. The unknown
            ' tickers are dropped and listed, each once.
            UnknownFutures = CheckFuturesForPrices(dt)
            If UnknownFutures.Rows.Count <> 0 Then
                MessageBox.Show("يوجد عقود غير معرفة")
                dataprint.ReportCaption = "الرمز الحرفي"
                dataprint.ReportHeader = "كشف بالعقود غير المعرفة"
                dataprint.ReportTable = UnknownFutures
                dataprint.ShowDialog()
            End If
            CurrentTable = New DataTable
            ' A setting of 0 turns the deviation check off. The setting is multiplied by the new
            ' price as a fraction: with 0.1, a new price of 100 against a last price of 85 differs
            ' by 15, which is more than 10, so it is listed. Futures with no earlier price are not
            ' checked.
            If Common.clsCommon.SystemSettings.FutureClosingPriceChangePercent <> 0 Then
                ErrorTable = New DataTable
                ErrorTable.Columns.Add("Ticker", GetType(String))
                ErrorTable.Columns.Add("Price", GetType(Double))
                ErrorTable.Columns.Add("LastPrice", GetType(Double))
                ' GetLastPrice returns each future's latest price dated strictly before dtDate, so
                ' a price already stored for the same day is not used as the baseline.
                CurrentTable = GetLastPrice(Me.dtDate.Value.Date)
                For Each PriceRow In dt.Rows
                    dr = CurrentTable.Select("Future=" & PriceRow(0))
                    If dr.GetUpperBound(0) > -1 Then
                        DiffAmount = Math.Abs(PriceRow(1) - dr(0)("Price"))
                        If DiffAmount > (PriceRow(1) * Common.clsCommon.SystemSettings.FutureClosingPriceChangePercent) Then
                            drError = ErrorTable.NewRow
                            drError("Ticker") = dr(0)("Ticker")
                            drError("Price") = PriceRow(1)
                            drError("LastPrice") = dr(0)("Price")
                            ErrorTable.Rows.Add(drError)
                        End If
                    End If
                Next
                If ErrorTable.Rows.Count > 0 Then
                    MessageBox.Show("يوجد اسعار خارج الحد المسموح")
                    frm = New Common.frmGridShow
                    frm.DataTable = ErrorTable
                    frm.ShowDialog()
                    If MessageBox.Show("هل تريد المتابعة؟", "", MessageBoxButtons.YesNo) = DialogResult.No Then
                        Return False
                    End If
                End If

            End If

            Prog.Value = 0
            Prog.Maximum = dt.Rows.Count


            ' The search, update and insert commands share the connection and, from below, the
            ' transaction.
            updatecmd = New SqlClient.SqlCommand
            updatecmd.Connection = cnPririnor
            updatecmd.CommandType = CommandType.Text
            updatecmd.CommandText = "Update prtFuturesClosingPrices Set Price=@Price Where ID=@ID"
            updatecmd.Parameters.Add("@ID", GetType(Integer))
            updatecmd.Parameters.Add("@Price", GetType(Double))

            insertCmd = New SqlClient.SqlCommand
            insertCmd.Connection = cnPririnor
            insertCmd.CommandType = CommandType.Text
            insertCmd.CommandText = "INSERT INTO prtFuturesClosingPrices (Future, [Date], Price) VALUES(@Future, @Date, @Price)"
            insertCmd.Parameters.Add("@Future", GetType(Integer))
            insertCmd.Parameters.Add("@Date", GetType(Date))
            insertCmd.Parameters.Add("@Price", GetType(Double))

            SearchCmd = New SqlClient.SqlCommand
            SearchCmd.CommandType = CommandType.Text
            SearchCmd.Connection = cnPririnor
            SearchCmd.CommandText = "Select ID From prtFuturesClosingPrices Where Future=@Future And Date=@Date"
            SearchCmd.Parameters.Add("@Future", GetType(Integer))
            SearchCmd.Parameters.Add("@Date", GetType(Date))

            cnPririnor.Open()
            trans = cnPririnor.BeginTransaction

            insertCmd.Transaction = trans
            updatecmd.Transaction = trans
            SearchCmd.Transaction = trans

            For Each PriceRow In dt.Rows
                SearchCmd.Parameters("@Future").Value = PriceRow(0)
                SearchCmd.Parameters("@Date").Value = Me.dtDate.Value.Date
                ' The reader is closed before the update or insert runs, because a SqlConnection
                ' without multiple active result sets allows only one open reader and no other
                ' command while it is open.
                rd = SearchCmd.ExecuteReader

                If rd.Read Then
                    Update = True
                    ID = CInt(rd(0))
                Else
                    Update = False
                End If
                rd.Close()

                ' Updates when the future already has a price on this date and inserts otherwise,
                ' so running the same file again replaces prices rather than duplicating them.
                If Update Then
                    updatecmd.Parameters("@ID").Value = ID
                    updatecmd.Parameters("@Price").Value = PriceRow(1)
                    updatecmd.ExecuteNonQuery()
                Else
                    insertCmd.Parameters("@Future").Value = PriceRow(0)
                    insertCmd.Parameters("@Date").Value = Me.dtDate.Value.Date
                    insertCmd.Parameters("@Price").Value = PriceRow(1)
                    insertCmd.ExecuteNonQuery()
                End If
            Next

            trans.Commit()
            Return True
        Catch ex As Exception
            If Not trans Is Nothing Then trans.Rollback()
            MessageBox.Show(ex.Message)

        Finally
            cnPririnor.Close()
            If Not cnn Is Nothing Then cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Like the other checks, this one rethrows its error, so ImportClosingPrice rolls back and
    ''' shows the message.
    ''' </summary>
    Private Function CheckFuturesForPrices(ByRef dt As DataTable) As DataTable
        ' Works on column 0 of the price sheet, replacing each known ticker in place with its
        ' future ID. An unknown ticker is listed once in the returned table and its row is
        ' deleted. Any later row whose ticker is already listed is deleted too. Delete only marks
        ' rows that the adapter filled, so iterating dt.Rows stays valid, and the final
        ' AcceptChanges removes them.
        Dim dr, drShow, drFutures As DataRow
        Dim dta As SqlClient.SqlDataAdapter
        Dim FuturesTable, ShowOnReportTable As DataTable
        Dim KeyColumn As System.Data.DataColumn
        Dim ReportKey(0) As System.Data.DataColumn
        Try
            FuturesTable = New DataTable
            ShowOnReportTable = New DataTable
            Dim LookupKey(0) As System.Data.DataColumn

            KeyColumn = New System.Data.DataColumn("Ticker", GetType(String))
            FuturesTable.Columns.Add(KeyColumn)
            LookupKey(0) = KeyColumn
            FuturesTable.PrimaryKey = LookupKey
            dta = New SqlClient.SqlDataAdapter("Select Ticker,ID from cmnFutures", cnPririnor)
            dta.SelectCommand.Parameters.Add("@Market", cmbMarket.SelectedValue)
            dta.Fill(FuturesTable)

            KeyColumn = New System.Data.DataColumn("FieldToPrint", GetType(String))
            ReportKey(0) = KeyColumn
            ShowOnReportTable.Columns.Add(KeyColumn)
            ShowOnReportTable.PrimaryKey = ReportKey
            Prog.Value = 0
            Prog.Maximum = dt.Rows.Count
            For Each dr In dt.Rows
                drFutures = FuturesTable.Rows.Find(dr(0))
                If ShowOnReportTable.Rows.Find(dr(0)) Is Nothing Then
                    If drFutures Is Nothing Then
                        drShow = ShowOnReportTable.NewRow
                        drShow("FieldToPrint") = dr(0)
                        ShowOnReportTable.Rows.Add(drShow)
                        ShowOnReportTable.AcceptChanges()
                        dr.Delete()
                    Else
                        dr(0) = drFutures("ID")

                    End If

                Else
                    dr.Delete()
                End If
                Prog.Value += 1
                System.Windows.Forms.Application.DoEvents()
            Next
            dt.AcceptChanges()
            Return ShowOnReportTable

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Copies each raw Mode2 sheet row into PrtFuturesTransactionsTemp by column position, 0 to 27,
    ''' and stamps the system date as TradeDate. The connection is opened only if it is closed and
    ''' closed only if it was opened here, and the optional transaction is attached as given. Errors
    ''' are rethrown to ImportData, which shows them.
    ''' </summary>
    Private Function ImportTempFile(ByVal dt As DataTable, Optional ByVal Transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        'this function imports a temp table 
        Dim cmd As SqlClient.SqlCommand
        Dim OpenConnection As Boolean
        Dim dr As DataRow

        Try

            cmd = New SqlClient.SqlCommand
            cmd.Connection = cnPririnor
            cmd.Transaction = Transaction

            cmd.CommandText = "INSERT INTO PrtFuturesTransactionsTemp  (OrderID, St, Exchange, Commodity, ContractDate, OrderSide, OrderType, Lots, Price, Price2, FW, FilledLots, Num, AvgPrice, Account, [User], Seq, "
            cmd.CommandText &= "GoodTillDate, Reference, Reason, Amount, EntryTime, Priority, ESAReference, ExecutionID, TrigerTime, OpenClose, APIMCode, TradeDate) "
            cmd.CommandText &= "VALUES (@OrderID, @St, @Exchange, @Commodity, @ContractDate, @OrderSide, @OrderType, @Lots, @Price, @Price2, @FW, @FilledLots, @Num, @AvgPrice, @Account, @User, @Seq,"
            cmd.CommandText &= "@GoodTillDate, @Reference, @Reason, @Amount, @EntryTime, @Priority, @ESAReference, @ExecutionID, @TrigerTime, @OpenClose, @APIMCode, @TradeDate)"

            ' OrderID, Lots, FilledLots, Num, Seq and Reference are typed as integers, so a
            ' non-numeric cell in those columns makes the insert fail.
            cmd.Parameters.Add("@OrderID", GetType(Integer))
            cmd.Parameters.Add("@St", GetType(String))
            cmd.Parameters.Add("@Exchange", GetType(String))
            cmd.Parameters.Add("@Commodity", GetType(String))
            cmd.Parameters.Add("@ContractDate", GetType(String))
            cmd.Parameters.Add("@OrderSide", GetType(String))
            cmd.Parameters.Add("@OrderType", GetType(String))
            cmd.Parameters.Add("@Lots", GetType(Integer))
            cmd.Parameters.Add("@Price", GetType(Double))
            cmd.Parameters.Add("@Price2", GetType(Double))
            cmd.Parameters.Add("@FW", GetType(String))
            cmd.Parameters.Add("@FilledLots", GetType(Integer))
            cmd.Parameters.Add("@Num", GetType(Integer))
            cmd.Parameters.Add("@AvgPrice", GetType(Double))
            cmd.Parameters.Add("@Account", GetType(String))
            cmd.Parameters.Add("@User", GetType(String))
            cmd.Parameters.Add("@Seq", GetType(Integer))
            cmd.Parameters.Add("@GoodTillDate", GetType(String))
            cmd.Parameters.Add("@Reference", GetType(Integer))
            cmd.Parameters.Add("@Reason", GetType(String))

            cmd.Parameters.Add("@Amount", GetType(String))
            cmd.Parameters.Add("@EntryTime", GetType(String))
            cmd.Parameters.Add("@Priority", GetType(String))
            cmd.Parameters.Add("@ESAReference", GetType(String))
            cmd.Parameters.Add("@ExecutionID", GetType(String))
            cmd.Parameters.Add("@TrigerTime", GetType(String))
            cmd.Parameters.Add("@OpenClose", GetType(String))
            cmd.Parameters.Add("@APIMCode", GetType(String))
            cmd.Parameters.Add("@TradeDate", GetType(Date))


            If cnPririnor.State = ConnectionState.Closed Then
                cnPririnor.Open()
                OpenConnection = True
            End If
            If CheckTempFile(common.clscommon.SystemSettings.CurrentDate) Then

            End If

            For Each dr In dt.Rows
                cmd.Parameters("@OrderID").Value = dr(0)
                cmd.Parameters("@St").Value = dr(1)
                cmd.Parameters("@Exchange").Value = dr(2)
                cmd.Parameters("@Commodity").Value = dr(3)
                cmd.Parameters("@ContractDate").Value = dr(4)
                cmd.Parameters("@OrderSide").Value = dr(5)
                cmd.Parameters("@OrderType").Value = dr(6)
                cmd.Parameters("@Lots").Value = dr(7)
                cmd.Parameters("@Price").Value = dr(8)
                cmd.Parameters("@Price2").Value = dr(9)
                cmd.Parameters("@FW").Value = dr(10)
                cmd.Parameters("@FilledLots").Value = dr(11)
                cmd.Parameters("@Num").Value = dr(12)
                cmd.Parameters("@AvgPrice").Value = dr(13)
                cmd.Parameters("@Account").Value = dr(14)
                cmd.Parameters("@User").Value = dr(15)
                cmd.Parameters("@Seq").Value = dr(16)
                cmd.Parameters("@GoodTillDate").Value = dr(17)
                cmd.Parameters("@Reference").Value = dr(18)
                cmd.Parameters("@Reason").Value = dr(19)

                cmd.Parameters("@Amount").Value = dr(20)
                cmd.Parameters("@EntryTime").Value = dr(21)
                cmd.Parameters("@Priority").Value = dr(22)
                cmd.Parameters("@ESAReference").Value = dr(23)
                cmd.Parameters("@ExecutionID").Value = dr(24)
                cmd.Parameters("@TrigerTime").Value = dr(25)
                cmd.Parameters("@OpenClose").Value = dr(26)
                cmd.Parameters("@APIMCode").Value = dr(27)
                cmd.Parameters("@TradeDate").Value = common.clscommon.SystemSettings.CurrentDate
                cmd.ExecuteNonQuery()
            Next
            Return True


        Catch ex As Exception
            Throw ex

        Finally
            If OpenConnection Then cnPririnor.Close()
        End Try


    End Function

    ''' <summary>
    ''' Returns True when at least one temp row has the given trade date. Only the first result row
    ''' is read.
    ''' </summary>
    Private Function CheckTempFile(ByVal m_date As Date) As Boolean
        'checks whether temp transactions exist for the given trade date
        Dim cmd As New SqlClient.SqlCommand
        Dim Found As Boolean
        Dim rd As SqlClient.SqlDataReader
        Dim OpenConnection As Boolean

        Try

            cmd.Connection = cnPririnor
            cmd.CommandText = "SELECT ID FROM PrtFuturesTransactionsTemp WHERE (TradeDate = @Date)"
            cmd.Parameters.Add("@Date", m_date)
            If cnPririnor.State = ConnectionState.Closed Then
                cnPririnor.Open()
                OpenConnection = True
            End If
            rd = cmd.ExecuteReader
            If rd.Read Then
                Found = True
            End If
            rd.Close()
            Return Found

        Catch ex As Exception
            Throw ex

        Finally
            If OpenConnection Then
                cnPririnor.Close()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Builds the positional layout that ImportData reads, from the raw Mode2 rows. Their column
    ''' numbers match ImportTempFile's mapping: 2 exchange, 3 commodity, 4 contract date, 5 side, 8
    ''' price, 11 filled lots, 14 account, 15 user, 18 reference and 26 open/close. The column order
    ''' of dt0 must stay as it is, since ImportData reads by index.
    ''' </summary>
    Private Function PrepareMorganTable(ByVal dt As DataTable) As DataTable
        Dim dr, dr0 As DataRow
        Dim dt0, Calendar As DataTable
        Try
            'Get Month Calendar
            dt0 = New DataTable
            Calendar = Me.GetMonthCalendar()


            dt0.Columns.Add("OrderID", GetType(String))
            dt0.Columns.Add("Time", GetType(Date))
            dt0.Columns.Add("ETime", GetType(Date))
            dt0.Columns.Add("Trader", GetType(String))
            dt0.Columns.Add("Symbol", GetType(String))
            dt0.Columns.Add("Side", GetType(String))
            dt0.Columns.Add("Product", GetType(String))
            dt0.Columns.Add("OC", GetType(String))
            dt0.Columns.Add("Delivery", GetType(Date))
            dt0.Columns.Add("Quantity", GetType(Integer))
            dt0.Columns.Add("Price", GetType(Double))
            dt0.Columns.Add("Account", GetType(String))
            dt0.Columns.Add("RN", GetType(String))
            dt0.Columns.Add("Exchange", GetType(String))
            dt0.Columns.Add("Note", GetType(String))
            dt0.Columns.Add("SalesHub", GetType(String))
            dt0.Columns.Add("FeederSystem", GetType(String))
            dt0.Columns.Add("BrokerPrice", GetType(Double))
            dt0.Columns.Add("BrokerCommission", GetType(Double))
            dt0.Columns.Add("CustomerCommission", GetType(Double))
            dt0.Columns.Add("AccountType", GetType(Integer))

            For Each dr In dt.Rows
                ' Rows with 0 filled lots are left out of the import.
                If dr(11) <> 0 Then
                    dr0 = dt0.NewRow
                    dr0("OrderID") = dr(0)
                    dr0("Time") = common.clscommon.SystemSettings.CurrentDate
                    dr0("ETime") = common.clscommon.SystemSettings.CurrentDate
                    dr0("Trader") = dr(15)
                    ' The symbol is built from the commodity and contract date using the month
                    ' calendar, with an empty separator. It has to match a ticker in cmnFutures,
                    ' which CheckFutures looks up.
                    dr0("Symbol") = clsF.GetFutureSymbolByProductAndMonth(CStr(dr(3)), CStr(dr(4)), Calendar, Nothing, "")
                    dr0("Side") = dr(5)
                    dr0("Product") = dr(3)
                    dr0("OC") = dr(26)
                    dr0("Delivery") = common.clscommon.SystemSettings.CurrentDate
                    dr0("Quantity") = dr(11)
                    dr0("Price") = dr(8)
                    dr0("Account") = dr(14)
                    dr0("RN") = ""
                    dr0("Exchange") = dr(2)
                    ' Note carries the reference number. CheckCustomerTradeNo, with ByReference,
                    ' converts it with CInt and matches it as the customer's account number.
                    dr0("Note") = dr(18)
                    dr0("SalesHub") = ""
                    dr0("FeederSystem") = ""
                    ' The broker price starts equal to the customer price and both commissions
                    ' start at 0. With chkComm checked, these zeros are the values ImportData
                    ' stores.
                    dr0("BrokerPrice") = dr0("Price")
                    dr0("BrokerCommission") = 0
                    dr0("CustomerCommission") = 0
                    Try
                        dr0("AccountType") = dr("AccountType")
                    Catch ex As Exception
                        dr0("AccountType") = 0
                    End Try
                    dt0.Rows.Add(dr0)
                End If
            Next
            Return dt0

        Catch ex As Exception
            Throw ex

        End Try


    End Function

    ''' <summary>
    ''' Loads the whole cmnMonthCalendar table, which the prepare methods pass to the symbol lookup.
    ''' The optional transaction is attached to the command, and Fill opens and closes the
    ''' connection if it is closed.
    ''' </summary>
    Public Function GetMonthCalendar(Optional ByVal Transaction As SqlClient.SqlTransaction = Nothing) As DataTable
        Dim dt As DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim da As SqlClient.SqlDataAdapter
        Try
            dt = New DataTable
            cmd = New SqlClient.SqlCommand
            da = New SqlClient.SqlDataAdapter

            cmd.CommandType = CommandType.Text
            cmd.Transaction = Transaction


            cmd.Connection = cnPririnor
            cmd.CommandText = "SELECT * FROM cmnMonthCalendar"
            da.SelectCommand = cmd
            da.Fill(dt)

            Return dt

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Deletes every row with a status below 2 from closure details, closures and portfolio
    ''' transactions. It then deletes the futures vouchers for dtDate and calls ReturnOldData, all
    ''' in one transaction. Details go first because their subquery selects the closures deleted
    ''' next. On failure it rolls back and rethrows, so btnImport_Click shows the error and skips
    ''' the import. Returns True after the commit.
    ''' </summary>
    Private Function DeleteImportedTransactions() As Boolean

        Dim cmd As SqlClient.SqlCommand
        Dim trans As SqlClient.SqlTransaction
        Dim opnd_cn As Boolean
        Dim cls_eval As clsFuturesPortfolioEvaluation
        Try
            cmd = New SqlClient.SqlCommand
            cmd.CommandText = "DELETE FROM prtFuturesDealsClosureDetails WHERE (closureId IN (SELECT id FROM prtFuturesDealsClosure WHERE (status < 2)))"
            If cnPririnor.State = ConnectionState.Closed Then
                cnPririnor.Open()
                opnd_cn = True

            End If
            cmd.Connection = cnPririnor
            trans = cnPririnor.BeginTransaction
            cmd.Transaction = trans
            cmd.ExecuteNonQuery()
            cmd.CommandText = "Delete FROM prtFuturesDealsClosure WHERE (status < 2)"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "DELETE FROM prtFuturesPortfolioTransactions WHERE (Status < 2)"
            cmd.ExecuteNonQuery()
            'Delete Vouchers
            cls_eval = New clsFuturesPortfolioEvaluation
            cls_eval.Connection = cnPririnor
            cls_eval.DeleteFutureVouchers(dtDate.Value.Date, trans)
            cls_eval.ReturnOldData(trans)

            trans.Commit()
            Return True


        Catch ex As Exception
            If Not trans Is Nothing Then trans.Rollback()
            Throw ex

        Finally
            If opnd_cn Then cnPririnor.Close()

        End Try

    End Function

    ''' <summary>
    ''' Builds the same positional layout as PrepareMorganTable from a Mode3 sheet, reading columns
    ''' by header name. Every row is kept and marked as an opening position.
    ''' </summary>
    Private Function PrepareOtherTable(ByVal dt As DataTable) As DataTable
        Dim dr, dr0 As DataRow
        Dim dt0, Calendar As DataTable
        Try

            dt0 = New DataTable

            'Get Month Calendar
            Calendar = Me.GetMonthCalendar()

            dt0.Columns.Add("OrderID", GetType(String))
            dt0.Columns.Add("Time", GetType(Date))
            dt0.Columns.Add("ETime", GetType(Date))
            dt0.Columns.Add("Trader", GetType(String))
            dt0.Columns.Add("Symbol", GetType(String))
            dt0.Columns.Add("Side", GetType(String))
            dt0.Columns.Add("Product", GetType(String))
            dt0.Columns.Add("OC", GetType(String))
            dt0.Columns.Add("Delivery", GetType(Date))
            dt0.Columns.Add("Quantity", GetType(Integer))
            dt0.Columns.Add("Price", GetType(Double))
            dt0.Columns.Add("Account", GetType(String))
            dt0.Columns.Add("RN", GetType(String))
            dt0.Columns.Add("Exchange", GetType(String))
            dt0.Columns.Add("Note", GetType(String))
            dt0.Columns.Add("SalesHub", GetType(String))
            dt0.Columns.Add("FeederSystem", GetType(String))
            dt0.Columns.Add("BrokerPrice", GetType(Double))
            dt0.Columns.Add("BrokerCommission", GetType(Double))
            dt0.Columns.Add("CustomerCommission", GetType(Double))
            dt0.Columns.Add("AccountType", GetType(Integer))

            For Each dr In dt.Rows
                dr0 = dt0.NewRow
                dr0("OrderID") = dr("Trans ID")
                dr0("Time") = common.clscommon.SystemSettings.CurrentDate
                dr0("ETime") = common.clscommon.SystemSettings.CurrentDate
                dr0("Trader") = dr("User ID")
                ' The contract symbol uses "-" as the separator here, unlike the empty separator
                ' in Mode2.
                dr0("Symbol") = clsF.GetFutureSymbolByProductAndMonth(CStr(dr("Product")), CStr(dr("Contract")), Calendar, Nothing, "-")

                ' A side of S becomes SELL, and any other value becomes BUY.
                If dr("B/S").ToString.ToUpper = "S" Then
                    dr0("Side") = "SELL"
                Else
                    dr0("Side") = "BUY"
                End If
                dr0("Product") = dr("Product")
                dr0("OC") = "O"
                dr0("Delivery") = common.clscommon.SystemSettings.CurrentDate
                dr0("Quantity") = dr("Filled Qty")

                ' The sheet's average price is divided by the product's price factor. For example,
                ' 12345 with a factor of 100 gives 123.45. The broker price copies this converted
                ' value.
                dr0("Price") = dr("Avg Prc") / clsF.GetFutureProductPriceFactor(CStr(dr("Product")), Nothing)
                dr0("Account") = dr("Account #")
                dr0("RN") = ""
                dr0("Exchange") = dr("Exch")
                ' Note takes the Acct column. CheckCustomerTradeNo converts it with CInt, so it
                ' must be numeric.
                dr0("Note") = dr("Acct")
                dr0("SalesHub") = ""
                dr0("FeederSystem") = ""
                dr0("BrokerPrice") = dr0("Price")
                dr0("BrokerCommission") = 0
                dr0("CustomerCommission") = 0
                Try
                    dr0("AccountType") = dr("AccountType")
                Catch ex As Exception
                    dr0("AccountType") = 0
                End Try
                dt0.Rows.Add(dr0)
            Next

            Return dt0

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Takes the maximum TradeDate over transactions whose status is not 4. When there are none,
    ''' MAX gives NULL and the initial sentinel value is returned. ImportClosingPrice compares
    ''' against this result.
    ''' </summary>
    Public Function GetLastTransactionDate(Optional ByVal Transaction As SqlClient.SqlTransaction = Nothing) As Date
        'this function will get the date of last future transactions processing for comparison 
        Dim cmd As SqlClient.SqlCommand
        Dim rd As SqlClient.SqlDataReader
        Dim LastDate As Date
        Dim OpeningConnect As Boolean

        Try
            LastDate = #1/1/1900#
            If cnPririnor.State = ConnectionState.Closed Then
                cnPririnor.Open()
                OpeningConnect = True
            End If
            cmd = New SqlClient.SqlCommand
            cmd.CommandType = CommandType.Text
            cmd.CommandText = "SELECT MAX(TradeDate) AS LastDate FROM prtFuturesPortfolioTransactions WHERE (Status <> 4)"
            cmd.Connection = cnPririnor
            cmd.Transaction = Transaction
            rd = cmd.ExecuteReader
            If rd.Read Then
                If rd(0) IsNot DBNull.Value Then
                    LastDate = CType(rd(0), Date)
                End If
            End If
            rd.Close()
            Return LastDate

        Catch ex As Exception
            Throw ex
        Finally
            If OpeningConnect Then
                cnPririnor.Close()
            End If
        End Try

    End Function


    ''' <summary>
    ''' For each future, the inner query finds the latest date before mDate, and joining back on
    ''' future and date returns that day's price together with the ticker. For example, prices
    ''' stored on days 1 and 3 with mDate on day 3 return the day 1 price. Futures with no earlier
    ''' price are not in the result.
    ''' </summary>
    Public Function GetLastPrice(ByVal mDate As Date) As DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim da As SqlClient.SqlDataAdapter
        Dim dt As DataTable
        Try
            cmd = New SqlClient.SqlCommand
            da = New SqlClient.SqlDataAdapter
            dt = New DataTable
            cmd.Connection = cnPririnor
            cmd.CommandText = "SELECT prtFuturesClosingPrices.Future, prtFuturesClosingPrices.Price, cmnFutures.Ticker "
            cmd.CommandText &= "FROM prtFuturesClosingPrices INNER JOIN (SELECT MAX([Date]) AS LastDate, Future "
            cmd.CommandText &= "FROM prtFuturesClosingPrices WHERE     Date < @Date GROUP BY Future) a ON a.Future = prtFuturesClosingPrices.Future AND a.LastDate = prtFuturesClosingPrices.[Date] "
            cmd.CommandText &= "INNER JOIN cmnFutures ON cmnFutures.ID = prtFuturesClosingPrices.Future"
            cmd.Parameters.Add("@Date", mDate)
            da.SelectCommand = cmd
            da.Fill(dt)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
