' Builds a Crystal report of futures positions still open on a chosen date for one account type,
' with optional filters on customer, future product and internal broker. Load adds the password to
' the shared cnPririnor connection, hands that connection to the three lookup helpers and fills
' the account-type list. Each filter box resolves its entry into CustId, ProductID or a broker
' number when focus leaves it or when Ctrl+F opens a browser, and shows the matching name in a
' label. btnOk checks that every ticked filter has a filled label, then builds the query, fills
' dsReports and passes a new report to the viewer. CurrentUser must be set before OK is pressed,
' because the UserID formula reads it.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.Shared

Public Class frmFuturesOpenContractsReport
    ''' <summary>
    ''' Customer lookup helper used by txtPortfolio_Leave; it uses cnPririnor once Load has assigned
    ''' it.
    ''' </summary>
    Dim clsCust As New Common.clsCustomers
    Dim ProductID As Integer
    Dim clsInt As New Common.clsInternationalMarkets
    ''' <summary>
    ''' Set only through CurrentUser; btnOk reads its UserId for the report's UserID formula.
    ''' </summary>
    Dim CommonUser As Common.clsSecurity
    Dim clsBrk As New Common.clsBrokers
    Dim CustId As Integer

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

    ''' <summary>
    ''' Write-only, so the caller supplies the user before showing the form and nothing in the form
    ''' reads it back except btnOk.
    ''' </summary>
    Public WriteOnly Property CurrentUser() As Common.clsSecurity
        Set(ByVal Value As Common.clsSecurity)
            CommonUser = Value
        End Set
    End Property

    Private Sub frmFuturesOpenContractsReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            With cnPririnor
                ' This appends the password from system settings to the configured connection
                ' string. It must run before the first Fill or lookup that uses cnPririnor.
                .ConnectionString &= ";password=" & Common.clsCommon.SystemSettings.DataSourcePassword
            End With
            ' The helpers share the form's connection object, so their lookups also use the
            ' password added above.
            clsInt.Connection = cnPririnor
            clsCust.Connection = cnPririnor
            clsBrk.Connection = cnPririnor
            ' Lists account types of markets that are neither brokerage nor reference markets and
            ' whose region equals the futures-markets setting; that setting is joined into the
            ' text as a literal, not as a parameter.
            With daPortfolioType.SelectCommand
                .CommandText = "SELECT cmnInternationalAccountTypes.AccountNumber, cmnInternationalAccountTypes.AccountNameAr, cmnInternationalAccountTypes.AccountNameEn,"
                .CommandText &= "cmnInternationalAccountTypes.Node, cmnInternationalAccountTypes.ID, cmnInternationalAccountTypes.Marginable,"
                .CommandText &= "cmnInternationalAccountTypes.ShortSelling, prtMarkets.Region "
                .CommandText &= "FROM prtMarkets INNER JOIN cmnInternationalMarkets ON prtMarkets.market = cmnInternationalMarkets.Market "
                .CommandText &= "INNER JOIN cmnInternationalAccountTypes ON cmnInternationalMarkets.ID = "
                .CommandText &= "cmnInternationalAccountTypes.Market "
                .CommandText &= "WHERE     (prtMarkets.BrokerageMarket = 0) AND (prtMarkets.ReferenceMarket = 0) " & _
                    "AND (Region=" & Common.clsCommon.SystemSettings.FuturesMarkets & ") "
            End With
            ' The rows go into dsLookup's prtPortfolioTypes table, even though the query reads
            ' cmnInternationalAccountTypes.
            daPortfolioType.Fill(dsLookup, "prtPortfolioTypes")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' All three checks run before the exit test, so every faulty box shows its error icon at
        ' once rather than one per click.
        Dim blnErr As Boolean
        Try
            ' A filter counts as valid only when its name label is filled, which happens only
            ' after a successful Leave lookup or a browser pick; the text box alone is not
            ' checked.
            If chkCustomer.Checked Then
                If lblPrfName.Text = "" Then
                    If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                        er.SetError(txtPortfolio, "أدخل رقم المحفظة")
                    Else
                        er.SetError(txtPortfolio, "Enter Portfolio Number")
                    End If
                    blnErr = True
                Else
                    er.SetError(txtPortfolio, "")
                End If
            Else
                ' Unticking a filter clears any earlier error on its box, so a stale icon does not
                ' stay beside a disabled field.
                er.SetError(txtPortfolio, "")
            End If

            If chkTicker.Checked Then
                If lblSecName.Text = "" Then
                    If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                        er.SetError(txtTicker, "أدخل الرمز الحرفي")
                    Else
                        er.SetError(txtTicker, "Enter The Ticker")
                    End If
                    blnErr = True
                Else
                    er.SetError(txtTicker, "")
                End If
            Else
                er.SetError(txtTicker, "")
            End If

            If chkInternalBroker.Checked Then
                If lblInternalBroker.Text = "" Then
                    If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                        er.SetError(txtInternalBroker, "رقم الوسيط خاطئ")
                    Else
                        er.SetError(txtInternalBroker, "Invalid Broker Number")
                    End If
                    blnErr = True
                Else
                    er.SetError(txtInternalBroker, "")
                End If
            Else
                er.SetError(txtInternalBroker, "")
            End If

            ' No query runs and the viewer keeps its current report when any ticked filter is
            ' unresolved.
            If blnErr Then Exit Sub

            Dim m_rptReport As CrystalDecisions.CrystalReports.Engine.ReportClass
            ' A new report object is made on every click; the previous one is disposed when the
            ' viewer's source is replaced below.
            m_rptReport = New rptFuturesOpenPosition
            ' The table and the parameter list are cleared so rows and parameters from an earlier
            ' click do not add to this run.
            dsReports.rptFuturesOpenPosition.Clear()
            daReport.SelectCommand.Parameters.Clear()
            ' .Date drops the time of day, so trades on the chosen day compare as on or before
            ' @Date.
            daReport.SelectCommand.Parameters.Add("@Date", dtUpToDate.Value.Date)
            daReport.SelectCommand.Parameters.Add("@AccountType", cmbPortfolioType.SelectedValue)
            Dim strSql As String
            ' Subquery A takes each closure-detail row whose opening deal has Status 2 and
            ' TradeDate on or before @Date. CloseID keeps the closing deal only if that deal also
            ' traded on or before @Date; otherwise it is 0. With a LEFT JOIN, a closing deal with
            ' no matching row gives a NULL date, the CASE test fails, and CloseID is 0. For
            ' example, open deal 10 on day 5 closed by deal 20 on day 20 gives CloseID 0 for a
            ' report date of day 15, so it is listed, and CloseID 20 for day 25, so it is left
            ' out.
            strSql = "SELECT A.openDeal, A.CloseID, A.openContracts, cmnFuturesCustomersLink.TradeNumber, prtFuturesPortfolioTransactions_2.Date, cmnFutures.Year,"
            strSql &= "cmnMonthCalendar.NameAr, cmnFuturesProducts.Name, cmnFutures.Ticker, prtFuturesPortfolioTransactions_2.Price, cmnCurrencies.Symbol,"
            strSql &= "cmnFutures.Month, prtFuturesPortfolioTransactions_2.OrderType, B.LastDate, B.Price AS LastPrice "
            strSql &= "FROM (SELECT prtFuturesDealsClosureDetails.openDeal, prtFuturesDealsClosureDetails.openContracts,"
            strSql &= "CASE WHEN prtFuturesPortfolioTransactions_1.TradeDate <= @Date "
            strSql &= "THEN prtFuturesDealsClosureDetails.closeDeal ELSE 0 END AS CloseID "
            strSql &= "FROM prtFuturesDealsClosureDetails INNER JOIN "
            strSql &= "prtFuturesPortfolioTransactions ON prtFuturesDealsClosureDetails.openDeal = prtFuturesPortfolioTransactions.ID LEFT OUTER JOIN "
            strSql &= "prtFuturesPortfolioTransactions AS prtFuturesPortfolioTransactions_1 ON "
            strSql &= "prtFuturesDealsClosureDetails.closeDeal = prtFuturesPortfolioTransactions_1.ID "
            strSql &= "WHERE (prtFuturesPortfolioTransactions.TradeDate <= @Date) AND (prtFuturesPortfolioTransactions.Status=2)) AS A INNER JOIN "
            strSql &= "prtFuturesPortfolioTransactions AS prtFuturesPortfolioTransactions_2 ON prtFuturesPortfolioTransactions_2.ID = A.openDeal INNER JOIN "
            strSql &= "cmnInternationalMarketCustomersDetails ON prtFuturesPortfolioTransactions_2.Account = cmnInternationalMarketCustomersDetails.ID INNER JOIN "
            strSql &= "cmnInternationalMarketCustomers ON cmnInternationalMarketCustomersDetails.Customer = cmnInternationalMarketCustomers.ID INNER JOIN "
            strSql &= "cmnFuturesCustomersLink ON cmnInternationalMarketCustomers.ID = cmnFuturesCustomersLink.CustomerID INNER JOIN "
            strSql &= "cmnFutures ON prtFuturesPortfolioTransactions_2.FutureID = cmnFutures.ID INNER JOIN "
            strSql &= "cmnFuturesProducts ON cmnFutures.FutureID = cmnFuturesProducts.ID INNER JOIN "
            strSql &= "cmnCurrencies ON cmnFuturesProducts.Currency = cmnCurrencies.Currency INNER JOIN cmnMonthCalendar ON cmnFutures.Month = cmnMonthCalendar.Month "
            ' B holds, for each future, its latest closing-price date over the whole price table
            ' (not limited to @Date) and the price on that date, or 0 if that row's price is NULL.
            ' Because B is inner-joined, positions in a future that has no closing-price rows at
            ' all are not listed.
            strSql &= "INNER JOIN (SELECT C.LastDate, C.Future, isnull(prtFuturesClosingPrices.Price,0) as Price FROM (SELECT MAX(Date) AS LastDate, Future "
            strSql &= "FROM prtFuturesClosingPrices GROUP BY Future) C LEFT JOIN prtFuturesClosingPrices ON c.future = prtFuturesClosingPrices.Future AND c.lastdate = prtFuturesClosingPrices.date) B "
            strSql &= " ON prtFuturesPortfolioTransactions_2.FutureID = B.Future "
            ' A.CloseID = 0 keeps only positions not yet closed as of @Date. Each ticked filter
            ' below adds its own AND clause together with its parameter, so clauses and parameters
            ' always match.
            strSql &= "WHERE (A.CloseID = 0) AND (cmnInternationalMarketCustomersDetails.AccountType = @AccountType) "
            If chkCustomer.Checked Then
                strSql &= "AND (cmnInternationalMarketCustomers.Customer=@Customer)"
                daReport.SelectCommand.Parameters.Add("@Customer", CustId)
            End If
            If chkTicker.Checked Then
                strSql &= "AND (cmnFuturesProducts.ID = @ProductID)"
                daReport.SelectCommand.Parameters.Add("@ProductID", ProductID)
            End If
            If chkInternalBroker.Checked Then
                strSql &= "AND (cmnInternationalMarketCustomersDetails.InternalBroker = @InternalBroker)"
                ' The broker number is taken from the text box, not from a stored field; at this
                ' point the label check has already passed.
                daReport.SelectCommand.Parameters.Add("@InternalBroker", CInt(txtInternalBroker.Text))
            End If
            daReport.SelectCommand.CommandText = strSql
            daReport.Fill(dsReports.rptFuturesOpenPosition)
            ' The report's rptFuturesOpenPosition table reads directly from the typed DataTable
            ' that was just filled.
            m_rptReport.Database.Tables("rptFuturesOpenPosition").SetDataSource(dsReports.rptFuturesOpenPosition)
            ' Formula texts are wrapped in single quotes so Crystal reads them as string literals;
            ' the date shows in its default string conversion.
            m_rptReport.DataDefinition.FormulaFields("ReportTitle").Text = "'" & "Open Positions As of - " & " " & dtUpToDate.Value.Date & "'"
            m_rptReport.DataDefinition.FormulaFields("UserID").Text = "'" & CommonUser.UserId & "'"
            ' Arabic selects the Arabic texts throughout this form; any other language
            ' selects English.
            If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                ' Firm holds the Arabic firm name and FirmEn the English one, chosen by the
                ' current language.
                m_rptReport.DataDefinition.FormulaFields("Firm").Text = "'" & Common.clsCommon.SystemSettings.Firm & "'"
            Else
                m_rptReport.DataDefinition.FormulaFields("Firm").Text = "'" & Common.clsCommon.SystemSettings.FirmEn & "'"
            End If
            CrystalReportViewer1.DisplayGroupTree = False
            ' The previous report is disposed before it is replaced; on the first run ReportSource
            ' is Nothing and nothing is disposed.
            If CrystalReportViewer1.ReportSource IsNot Nothing Then CrystalReportViewer1.ReportSource.Dispose()
            CrystalReportViewer1.ReportSource = m_rptReport
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the typed portfolio number through clsCust. Any failure, including text that CInt
    ''' cannot convert, is shown as a message, with CustId and the label left empty.
    ''' </summary>
    Private Sub txtPortfolio_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPortfolio.Leave
        Try
            ' CustId and the name are reset first so an empty, unknown or non-numeric entry cannot
            ' keep the previous customer.
            CustId = 0
            lblPrfName.Text = ""
            If txtPortfolio.Text <> "" Then
                Dim dt As DataTable
                dt = clsCust.GetCustomerDetails(CInt(txtPortfolio.Text), Nothing)
                ' When no customer is found, an error message is shown and the blank label makes
                ' btnOk reject the customer filter.
                If dt.Rows.Count = 0 Then
                    If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                        MessageBox.Show("رقم العميل خاطئ")
                    Else
                        MessageBox.Show("Invalid Customer")
                    End If
                    lblPrfName.Text = ""
                    Exit Sub
                End If
                ' Only the first returned row is used; its ID becomes the @Customer value and its
                ' name column is chosen by the current language.
                CustId = dt.Rows(0)("ID")
                If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                    lblPrfName.Text = dt.Rows(0)("CustomerNameAr")
                Else
                    lblPrfName.Text = dt.Rows(0)("CustomerNameEn")
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Ctrl+F opens a browser limited to customers that have a futures link, because of the inner
    ''' joins; closing it without a choice returns Nothing and changes nothing.
    ''' </summary>
    Private Sub txtPortfolio_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPortfolio.KeyDown
        If e.Control = True AndAlso e.KeyCode = Keys.F Then
            Dim Browse(0) As Common.clsBrowserItems
            Dim BrowseItem As New Common.clsBrowserItems
            Dim dRowResult As DataRow
            Dim frmBrowse As New Common.frmBrowser
            Dim ColWidth() As Integer = {60, 60, 200}
            Dim ComboStr As String = ""
            ' Column aliases are the Arabic headings shown in the browser; the column order is
            ' what the result indexes below depend on.
            BrowseItem.BrowserDataSource = "SELECT brkCustomers.ID, cmnFuturesCustomersLink.TradeNumber as [رقم التداول]," _
                        & "convert(nvarchar,AccountNumber) as [رقم المحفظة]," _
                        & "CustomerNameAr As [اسم المحفظة] FROM  brkCustomers "
            With BrowseItem
                .BrowserDataSource += "INNER JOIN cmnInternationalMarketCustomers " _
                            & "ON brkCustomers.ID = cmnInternationalMarketCustomers.Customer INNER JOIN "
                .BrowserDataSource += "cmnFuturesCustomersLink ON cmnInternationalMarketCustomers.ID = " _
                                   & "cmnFuturesCustomersLink.CustomerID"
            End With

            BrowseItem.BrowserColumnsWidth = ColWidth
            BrowseItem.ComboItem = ComboStr
            Browse(0) = BrowseItem
            frmBrowse.Connection = cnPririnor
            frmBrowse.BrowserItems = Browse
            dRowResult = frmBrowse.Browse
            If Not dRowResult Is Nothing Then
                ' The indexes follow the browse query's column order: 0 is brkCustomers.ID, 2 (the
                ' account number) and 3 (the name) fill the box and the label.
                CustId = dRowResult(0)
                txtPortfolio.Text = dRowResult(2)
                lblPrfName.Text = dRowResult(3)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the name and ProductID, then asks clsInt for the product name of the typed ticker,
    ''' passing ProductID along. An empty result leaves the label blank, so btnOk rejects the ticker
    ''' filter.
    ''' </summary>
    Private Sub txtTicker_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTicker.Leave
        Try
            lblSecName.Text = ""
            ProductID = 0
            If txtTicker.Text <> "" Then
                lblSecName.Text = clsInt.GetFutureProductName(txtTicker.Text, ProductID, Nothing)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Ctrl+F lists every future product; choosing one sets ProductID, the ticker box and the name
    ''' label together, so no Leave lookup is needed.
    ''' </summary>
    Private Sub txtTicker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTicker.KeyDown
        Try
            If e.Control = True AndAlso e.KeyCode = Keys.F Then
                Dim Browse(0) As Common.clsBrowserItems
                Dim BrowseItem As New Common.clsBrowserItems
                Dim dRowResult As DataRow
                Dim frmBrowse As New Common.frmBrowser
                Dim ColWidth() As Integer = {0, 60, 200}
                Dim ComboStr As String = ""
                BrowseItem.BrowserDataSource = "SELECT cmnFuturesProducts.ID, cmnFuturesProducts.Ticker as [الرمز الحرفي], cmnFuturesProducts.Name as [الاسم] FROM cmnFuturesProducts"

                BrowseItem.BrowserColumnsWidth = ColWidth
                BrowseItem.ComboItem = ComboStr
                Browse(0) = BrowseItem
                frmBrowse.Connection = cnPririnor
                frmBrowse.BrowserItems = Browse
                dRowResult = frmBrowse.Browse
                If Not dRowResult Is Nothing Then
                    ' Index 0 is cmnFuturesProducts.ID, 1 the ticker and 2 the name, in the same
                    ' order as the browse query.
                    ProductID = dRowResult(0)
                    txtTicker.Text = dRowResult(1)
                    lblSecName.Text = dRowResult(2)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' An empty box clears the label and exits. Numeric text is looked up through clsBrk, and an
    ''' empty name marks the box with an error. Text that IsNumeric rejects changes neither the
    ''' label nor the error.
    ''' </summary>
    Private Sub txtInternalBroker_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInternalBroker.Leave
        Try
            If txtInternalBroker.Text = "" Then
                lblInternalBroker.Text = ""
                Exit Sub
            End If
            If IsNumeric(txtInternalBroker.Text) Then
                lblInternalBroker.Text = clsBrk.GetInternalBrokerName(CInt(txtInternalBroker.Text), Nothing)
                ' The helper's return value is stored in the label first, then the label is
                ' tested, so an unknown broker leaves the label blank for btnOk's check.
                If lblInternalBroker.Text = "" Then
                    If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                        er.SetError(txtInternalBroker, "رقم الوسيط خاطئ")
                    Else
                        er.SetError(txtInternalBroker, "Invalid Broker Number")
                    End If
                Else
                    er.SetError(txtInternalBroker, "")
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Ctrl+F lists internal brokers; column 0 is the account number converted to text, which btnOk
    ''' later turns back into an integer with CInt.
    ''' </summary>
    Private Sub txtInternalBroker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInternalBroker.KeyDown
        Try
            If e.Control = True AndAlso e.KeyCode = Keys.F Then
                Dim Browse(0) As Common.clsBrowserItems
                Dim BrowseItem As New Common.clsBrowserItems
                Dim dRowResult As DataRow
                Dim frmBrowse As New Common.frmBrowser
                Dim ColWidth() As Integer = {60, 200}
                Dim ComboStr As String = ""
                BrowseItem.BrowserDataSource = "SELECT convert(nvarchar,AccountNumber) as [الرقم], IntBrokerNameAr as [الاسم] FROM brkInternalBrokers"
                BrowseItem.BrowserColumnsWidth = ColWidth
                BrowseItem.ComboItem = ComboStr
                Browse(0) = BrowseItem
                frmBrowse.Connection = cnPririnor
                frmBrowse.BrowserItems = Browse
                dRowResult = frmBrowse.Browse
                If Not dRowResult Is Nothing Then
                    ' Only the number and the name are kept; the broker's key is not stored,
                    ' because the query filters on InternalBroker using the number itself.
                    txtInternalBroker.Text = dRowResult(0)
                    lblInternalBroker.Text = dRowResult(1)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' One handler serves all three check boxes and resets all three boxes each time, so each text
    ''' box is enabled exactly while its filter is ticked.
    ''' </summary>
    Private Sub chkFilter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustomer.CheckedChanged, chkTicker.CheckedChanged, chkInternalBroker.CheckedChanged
        txtPortfolio.Enabled = chkCustomer.Checked
        txtTicker.Enabled = chkTicker.Checked
        txtInternalBroker.Enabled = chkInternalBroker.Checked
    End Sub
End Class
