' Builds a Crystal report of futures transactions for one international account type and a date
' range, with optional filters by portfolio number and by ticker. The Load handler opens the
' shared connection, hands it to the helper objects and fills the account-type lookup. The OK
' handler checks the filters and offers a listing from GetUndefinedCustomerLink before the report
' runs. It then builds one parameterised query and binds its result and formula fields to the
' viewer. The Leave, Ctrl+F and checkbox handlers keep each filter textbox and its name label in
' step, and the OK handler reads those values.
Option Strict Off
Option Explicit On 
Public Class frmFutureTransactionsReport
    Inherits Common.frmGeneralForm

    Private CommonUser As Common.clsSecurity
    ''' <summary>
    ''' Write-only, so the form can only receive the user and never hands it back; btnOk_Click reads
    ''' the stored value for the UserID formula.
    ''' </summary>
    Public WriteOnly Property CurrentUser() As Common.clsSecurity
        Set(ByVal Value As Common.clsSecurity)
            CommonUser = Value
        End Set
    End Property

    ''' <summary>
    ''' These helpers get cnPririnor at load time and share that one connection.
    ''' </summary>
    Dim clsCust As New Common.clsCustomers
    ''' <summary>
    ''' Starts at 0 and is only assigned when a row is picked in the Ctrl+F ticker browser; typing a
    ''' ticker by hand leaves the previous value in place.
    ''' </summary>
    Dim FutureID As Integer
    Dim clsInt As New Common.clsInternationalMarkets
    Dim clsF As New Common.clsFutures

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub frmFutureTransactionsReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try


            ' The password from system settings is appended at load, before any helper or adapter
            ' uses cnPririnor, so every later query runs on the completed connection string.
            cnPririnor.ConnectionString = cnPririnor.ConnectionString & ";password=" & Common.clsCommon.SystemSettings.DataSourcePassword
            clsCust.Connection = cnPririnor
            clsInt.Connection = cnPririnor
            clsF.Connection = cnPririnor

            daPortfolioType.SelectCommand.CommandText = "SELECT cmnInternationalAccountTypes.AccountNumber, cmnInternationalAccountTypes.AccountNameAr, cmnInternationalAccountTypes.AccountNameEn,"
            daPortfolioType.SelectCommand.CommandText &= "cmnInternationalAccountTypes.Node, cmnInternationalAccountTypes.ID, cmnInternationalAccountTypes.Marginable,cmnInternationalAccountTypes.ShortSelling, prtMarkets.Region "
            daPortfolioType.SelectCommand.CommandText &= "FROM prtMarkets INNER JOIN cmnInternationalMarkets ON prtMarkets.market = cmnInternationalMarkets.Market INNER JOIN cmnInternationalAccountTypes ON cmnInternationalMarkets.ID = cmnInternationalAccountTypes.Market "
            ' Only markets that are neither brokerage nor reference markets, and whose Region
            ' equals the FuturesMarkets setting, contribute account types to the lookup.
            daPortfolioType.SelectCommand.CommandText &= "WHERE (prtMarkets.BrokerageMarket = 0) AND (prtMarkets.ReferenceMarket = 0) AND (Region=" & Common.clsCommon.SystemSettings.FuturesMarkets & ") "
            daPortfolioType.Fill(dsLookup, "prtPortfolioTypes")

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try


            ' The checks run before any database call, so a bad filter stops the handler without
            ' side effects. IsNumeric guards the CInt calls further down, but it accepts decimals:
            ' "12.6" passes, and CInt rounds it to 13.
            If chkPortfolio.Checked AndAlso Not IsNumeric(txtPortfolio.Text) Then
                If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                    MessageBox.Show("أدخل رقم المحفظة")
                Else
                    MessageBox.Show("Enter Portfolio Number")
                End If
                Exit Sub
            End If

            ' Only an empty string is rejected here; whether the ticker exists is not checked.
            If chkTiker.Checked AndAlso txtTicker.Text = "" Then
                If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                    MessageBox.Show("أدخل الرمز الحرفي")
                Else
                    MessageBox.Show("Enter The Ticker")
                End If
                Exit Sub
            End If

            Dim dtUndefinedCustomers As DataTable


            ' With no portfolio filter, 0 is passed in place of a portfolio number.
            If chkPortfolio.Checked Then
                dtUndefinedCustomers = clsF.GetUndefinedCustomerLink(True, CInt(txtPortfolio.Text), Nothing)
            Else
                dtUndefinedCustomers = clsF.GetUndefinedCustomerLink(True, 0, Nothing)
            End If

            ' Any returned rows are shown in a modal print dialog first, and the user can then
            ' abandon the report. Answering No exits before the report query is built.
            If dtUndefinedCustomers.Rows.Count > 0 Then

                Dim ofrmPrintToDefine As New Common.frmPrintToDefine
                ofrmPrintToDefine.ReportCaption = "العميل"
                ofrmPrintToDefine.ReportHeader = "ارقام التداول غير المعرفة"
                ofrmPrintToDefine.ReportTable = dtUndefinedCustomers
                ofrmPrintToDefine.ShowDialog()

                If MessageBox.Show("هل تريد المتابعة", "", MessageBoxButtons.YesNo) = DialogResult.No Then Exit Sub

            End If

            Dim PortfolioTransactionsCommand As New SqlClient.SqlCommand

            Dim strCommand As String
            ' The query returns one row per transaction and customer-link pair. Because
            ' cmnFuturesCustomersLink is inner-joined, a customer with no link row drops out, and
            ' a customer with two link rows shows each transaction twice, once per trade number.
            strCommand = "SELECT brkCustomers.AccountNumber, cmnFuturesCustomersLink.TradeNumber, brkCustomers.CustomerNameAr, prtFuturesPortfolioTransactions.TradeDate,"
            strCommand &= "prtFuturesPortfolioTransactions.Quantity, cmnMonthCalendar.Code, cmnFutures.[Year], cmnFuturesProducts.Name, cmnFuturesProducts.Ticker,"
            strCommand &= "cmnFutures.Ticker AS FutureTiker, prtFuturesPortfolioTransactions.Price, prtFuturesPortfolioTransactions.BrokerPrice, B.LastDate, B.LastPrice,"
            strCommand &= "cmnCurrencies.Symbol, cmnInternationalAccountTypes.AccountNumber as Expr1 FROM prtFuturesPortfolioTransactions INNER JOIN "
            strCommand &= "cmnInternationalMarketCustomersDetails ON prtFuturesPortfolioTransactions.Account = cmnInternationalMarketCustomersDetails.ID INNER JOIN "
            strCommand &= "cmnInternationalMarketCustomers ON cmnInternationalMarketCustomersDetails.Customer = cmnInternationalMarketCustomers.ID INNER JOIN "
            strCommand &= "brkCustomers ON cmnInternationalMarketCustomers.Customer = brkCustomers.ID INNER JOIN cmnFutures ON prtFuturesPortfolioTransactions.FutureID = cmnFutures.ID INNER JOIN "
            strCommand &= "cmnFuturesProducts ON cmnFutures.FutureID = cmnFuturesProducts.ID INNER JOIN "
            strCommand &= "cmnCurrencies ON cmnFuturesProducts.Currency = cmnCurrencies.Currency INNER JOIN "
            strCommand &= "cmnFuturesCustomersLink ON cmnInternationalMarketCustomers.ID = cmnFuturesCustomersLink.CustomerID INNER JOIN "
            strCommand &= "cmnMonthCalendar ON cmnFutures.[Month] = cmnMonthCalendar.[Month] INNER JOIN "
            strCommand &= "cmnInternationalAccountTypes ON cmnInternationalMarketCustomersDetails.AccountType = cmnInternationalAccountTypes.ID LEFT OUTER JOIN "
            ' Derived table B holds each future's latest closing price. Inner query a takes
            ' MAX([Date]) per Future, and the join back to prtFuturesClosingPrices fetches the
            ' price on that date. For example, a future priced on two days gets only the later
            ' day's price. The LEFT OUTER JOIN keeps transactions of a future with no closing
            ' prices, with null LastDate and LastPrice.
            strCommand &= "(SELECT a.Future, a.LastDate, prtFuturesClosingPrices.Price AS LastPrice "
            strCommand &= "FROM (SELECT MAX([Date]) AS LastDate, Future FROM prtFuturesClosingPrices GROUP BY Future) a INNER JOIN "
            strCommand &= "prtFuturesClosingPrices ON a.LastDate = prtFuturesClosingPrices.[Date] AND a.Future = prtFuturesClosingPrices.Future) B ON "
            strCommand &= "prtFuturesPortfolioTransactions.FutureID = B.Future "
            strCommand &= "WHERE (prtFuturesPortfolioTransactions.TradeDate BETWEEN @FromDate AND @ToDate) AND (cmnInternationalAccountTypes.AccountNumber = @AccType) "

            ' Each optional filter adds its SQL clause and its parameter together, so the command
            ' text and the parameter collection always match.
            If chkPortfolio.Checked Then
                strCommand &= "AND (brkCustomers.AccountNumber=@AccountNumber) "
                PortfolioTransactionsCommand.Parameters.Add("@AccountNumber", CInt(txtPortfolio.Text))
            End If

            If chkTiker.Checked Then
                strCommand &= "AND (cmnFutures.Ticker=@Ticker) "
                PortfolioTransactionsCommand.Parameters.Add("@Ticker", txtTicker.Text)
            End If


            ' The connection comes from the form and is not opened here; SqlDataAdapter.Fill opens
            ' and closes it itself when it is closed.
            Dim daPortfolioTransactions As New SqlClient.SqlDataAdapter

            PortfolioTransactionsCommand.Connection = cnPririnor
            PortfolioTransactionsCommand.CommandText = strCommand
            PortfolioTransactionsCommand.Parameters.Add("@FromDate", dtFromDate.Value.Date)
            PortfolioTransactionsCommand.Parameters.Add("@ToDate", dtUpToDate.Value.Date)
            ' @AccType is compared with cmnInternationalAccountTypes.AccountNumber, so the combo's
            ' SelectedValue must hold that account number and not the row ID.
            PortfolioTransactionsCommand.Parameters.Add("@AccType", cmbPortfolioType.SelectedValue)

            daPortfolioTransactions.SelectCommand = PortfolioTransactionsCommand
            ' The typed table is cleared first so rows from an earlier run are not merged into
            ' this one.
            dsReports.prtFuturesPortfolioTransactions.Clear()
            daPortfolioTransactions.Fill(dsReports, "prtFuturesPortfolioTransactions")

            Dim FutureTransactions As CrystalDecisions.CrystalReports.Engine.ReportClass
            FutureTransactions = New rptFutureTransactionsReport()

            ' The report's table is bound to the typed DataTable that was just filled, not to a
            ' live connection, so the report shows exactly the rows fetched above.
            FutureTransactions.Database.Tables("prtFuturesPortfolioTransactions").SetDataSource(dsReports.prtFuturesPortfolioTransactions)

            ' CommonUser is read here, so CurrentUser must be set before the form is used; nothing
            ' else assigns it.
            FutureTransactions.DataDefinition.FormulaFields("UserID").Text = "'" & CommonUser.UserId & "'"

            ' Formula text must be a quoted string literal, so each value is wrapped in single
            ' quotes. The title embeds both dates in their default string form.
            FutureTransactions.DataDefinition.FormulaFields("ReportTitle").Text = "'حركات العقود المستقبلية " & dtFromDate.Value.Date & " الى تاريخ " & dtUpToDate.Value.Date & "'"
            ' Doubling apostrophes keeps a name such as O'Neil inside the literal as 'O''Neil'.
            FutureTransactions.DataDefinition.FormulaFields("PrfType").Text = "'" & cmbPortfolioType.Text.Replace("'", "''") & "'"
            ' The firm name follows the current UI language, like the prompts above.
            If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                FutureTransactions.DataDefinition.FormulaFields("Firm").Text = "'" & Common.clsCommon.SystemSettings.Firm & "'"
            Else
                FutureTransactions.DataDefinition.FormulaFields("Firm").Text = "'" & Common.clsCommon.SystemSettings.FirmEn & "'"
            End If
            CrystalReportViewer1.DisplayGroupTree = False
            ' The report from an earlier click is disposed before it is replaced, so repeated runs
            ' release each previous report object.
            If CrystalReportViewer1.ReportSource IsNot Nothing Then CrystalReportViewer1.ReportSource.Dispose()
            CrystalReportViewer1.ReportSource = FutureTransactions


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Validation happens on leaving the box, not in btnOk_Click. An empty box is skipped, and
    ''' non-numeric text makes CInt throw, which the Catch reports.
    ''' </summary>
    Private Sub txtPortfolio_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPortfolio.Leave
        Try

            If txtPortfolio.Text <> "" Then
                Dim dtPrfDetails As DataTable
                dtPrfDetails = clsCust.GetCustomerDetails(CInt(txtPortfolio.Text), Nothing)

                ' An unknown number clears the name label, so a stale name is never left next to a
                ' wrong number.
                If dtPrfDetails.Rows.Count = 0 Then
                    If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                        MessageBox.Show("رقم العميل خاطئ")
                    Else
                        MessageBox.Show("Invalid Customer")
                    End If
                    lblPrfName.Text = ""
                    Exit Sub
                Else
                    If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                        ' The first returned row supplies the name, in the column that matches the
                        ' UI language.
                        lblPrfName.Text = dtPrfDetails.Rows(0).Item("CustomerNameAr")
                    Else
                        lblPrfName.Text = dtPrfDetails.Rows(0).Item("CustomerNameEn")
                    End If
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub txtPortfolio_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPortfolio.KeyDown
        ' Ctrl+F opens a lookup browser as an alternative to typing a portfolio number.
        If e.Control = True AndAlso e.KeyCode = Keys.F Then
            Dim Browser As New Common.clsBrowserItems
            Dim strComboItem As String
            Dim PrfBrow As New Common.frmBrowser
            Dim tmpPrfRow As DataRow
            ' The two widths line up with the two columns of the browser query: number, then name.
            Dim ColumnWidth() As Integer = {60, 200}
            strComboItem = ""

            If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.English Then
                ' Portfolio is converted to nvarchar so the picked value can go straight into the
                ' textbox. Only the column captions and the name column change with language.
                Browser.BrowserDataSource = "SELECT convert(nvarchar,Portfolio) as [Number], PortfolioNameEn As [Portfolio Name] FROM  prtPortfolios"
            Else
                Browser.BrowserDataSource = "SELECT convert(nvarchar,Portfolio) as [رقم المحفظة], PortfolioNameAr As [اسم المحفظة] FROM  prtPortfolios"
            End If
            Browser.BrowserColumnsWidth = ColumnWidth
            Browser.ComboItem = strComboItem
            Dim tmpBrowsers(0) As Common.clsBrowserItems
            tmpBrowsers(0) = Browser

            PrfBrow.Connection = cnPririnor
            PrfBrow.BrowserItems = tmpBrowsers
            tmpPrfRow = PrfBrow.Browse

            ' Browse returns Nothing when nothing is picked, and the textbox then keeps its
            ' current value.
            If Not tmpPrfRow Is Nothing Then
                txtPortfolio.Text = tmpPrfRow.Item(0)
                lblPrfName.Text = tmpPrfRow.Item(1)
            End If
        End If
    End Sub

    Private Sub txtTicker_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTicker.Leave
        Try
            ' The label is cleared first, so a failed lookup or an emptied box leaves no stale
            ' future name.
            lblSecName.Text = ""
            If txtTicker.Text <> "" Then
                lblSecName.Text = clsInt.GetFutureName(txtTicker.Text, FutureID, Nothing)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub txtTicker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTicker.KeyDown
        Try
            ' Ctrl+F browses every future, joined to its month name and product name.
            If e.Control = True AndAlso e.KeyCode = Keys.F Then
                Dim Browser As New Common.clsBrowserItems
                Dim TickerBrow As New Common.frmBrowser
                Dim tmpItemRow As DataRow
                ' The ID column gets width 0 and is not shown. The other widths follow the query
                ' order: ticker, month, year, product name.
                Dim ColumnWidth() As Integer = {0, 60, 60, 60, 200}
                Dim strComboItem As String = ""

                Browser.BrowserDataSource = "SELECT cmnFutures.ID, cmnFutures.Ticker as [الرمز الحرفي], cmnMonthCalendar.NameAr as [الشهر], cmnFutures.[Year] as [السنة], cmnFuturesProducts.Name as [الاسم] "
                Browser.BrowserDataSource += "FROM cmnFutures INNER JOIN cmnMonthCalendar ON cmnFutures.[Month] = cmnMonthCalendar.[Month] INNER JOIN cmnFuturesProducts ON cmnFutures.FutureID = cmnFuturesProducts.ID"

                Browser.BrowserColumnsWidth = ColumnWidth
                Browser.ComboItem = strComboItem
                Dim tmpBrowsers(0) As Common.clsBrowserItems
                tmpBrowsers(0) = Browser
                TickerBrow.Connection = cnPririnor
                TickerBrow.BrowserItems = tmpBrowsers
                tmpItemRow = TickerBrow.Browse
                If Not tmpItemRow Is Nothing Then
                    ' The report filters by ticker text, not by this ID. FutureID is only passed on
                    ' to GetFutureName.
                    FutureID = tmpItemRow.Item(0)
                    txtTicker.Text = tmpItemRow.Item(1)
                    ' The label is built as product name, month name and year, joined with " - ".
                    ' Row item 4 comes first, then items 2 and 3.
                    lblSecName.Text = tmpItemRow.Item(4) & " - " & tmpItemRow.Item(2) & " - " & tmpItemRow.Item(3)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Unchecking clears the textbox and its label as well as disabling them, so an old portfolio
    ''' number is never left behind while its filter is off.
    ''' </summary>
    Private Sub chkPortfolio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPortfolio.CheckedChanged
        If chkPortfolio.Checked Then
            txtPortfolio.Enabled = True
        Else
            txtPortfolio.Enabled = False
            txtPortfolio.Text = ""
            lblPrfName.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The ticker filter mirrors the portfolio one: disabling clears the ticker and the future name
    ''' label.
    ''' </summary>
    Private Sub chkTiker_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTiker.CheckedChanged
        If chkTiker.Checked Then
            txtTicker.Enabled = True
        Else
            txtTicker.Enabled = False
            txtTicker.Text = ""
            lblSecName.Text = ""
        End If
    End Sub
End Class
