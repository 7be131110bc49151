' Selects executed futures deals (Status 2) by trade date, with optional filters for customer
' account, future, account type and delivery state, and prints them as Crystal invoices in the
' embedded viewer. Load completes the cnPririnor connection string and hands it to the customer
' and market helpers before any lookup runs. The ticker text box and its Ctrl+F browser set
' FutureID, which btnOk_Click later reads as a query parameter. btnOk_Click builds the SQL, fills
' dsReports.prtFuturesInvoices, stamps bar codes, picks the report class from system settings and
' the check boxes, and passes the report to CrystalReportViewer1.
Imports Common
Imports Common.clsCommon
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports Utilities

Public Class frmFuturesInvoices

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Write-only entry point for the caller's security object, which is kept in CommonUser.
    ''' </summary>
    Public WriteOnly Property CurrentUser() As Common.clsSecurity
        Set(ByVal Value As Common.clsSecurity)
            CommonUser = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private CommonUser As clsSecurity
    ''' <summary>
    ''' ID of the future chosen through txtTicker; 0 means none is chosen, and both txtTicker_Leave
    ''' and chkTicker_CheckedChanged reset it to 0.
    ''' </summary>
    Private FutureID As Integer
    ''' <summary>
    ''' Both helpers receive cnPririnor in frmFuturesInvoices_Load, so their lookups depend on Load
    ''' having run first.
    ''' </summary>
    Private clsCust As New clsCustomers
    Private clsInt As New clsInternationalMarkets

    Private Sub frmFuturesInvoices_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The password is appended here before cnPririnor is first used; the helpers and every
            ' later command share this one connection object.
            cnPririnor.ConnectionString &= ";password=" & SystemSettings.DataSourcePassword
            clsCust.Connection = cnPririnor
            clsInt.Connection = cnPririnor
            'fill the future portfolios data adapter
            daPortfolioType.SelectCommand.CommandText = _
            "SELECT cmnInternationalAccountTypes.AccountNumber, cmnInternationalAccountTypes.AccountNameAr, " & _
            "cmnInternationalAccountTypes.AccountNameEn,"
            daPortfolioType.SelectCommand.CommandText += "cmnInternationalAccountTypes.Node, " & _
            "cmnInternationalAccountTypes.ID, cmnInternationalAccountTypes.Marginable," & _
            "cmnInternationalAccountTypes.ShortSelling, prtMarkets.Region "
            daPortfolioType.SelectCommand.CommandText += "FROM prtMarkets INNER JOIN cmnInternationalMarkets ON prtMarkets.market = cmnInternationalMarkets.Market " & _
            "INNER JOIN cmnInternationalAccountTypes ON cmnInternationalMarkets.ID = cmnInternationalAccountTypes.Market "
            ' Only account types whose market is neither a brokerage market nor a reference
            ' market, and whose region equals the FuturesMarkets setting, are loaded.
            daPortfolioType.SelectCommand.CommandText += "WHERE (prtMarkets.BrokerageMarket = 0) AND " & _
            "(prtMarkets.ReferenceMarket = 0) AND (Region=" & SystemSettings.FuturesMarkets & ") "
            ' The rows go into the prtPortfolioTypes table of dsLookup; btnOk_Click later compares
            ' cmbPortfolioType.SelectedValue with cmnInternationalAccountTypes.AccountNumber.
            daPortfolioType.Fill(dsLookup, "prtPortfolioTypes")

            ' chkSigned is shown only in the TrackByDays follow-up mode.
            If SystemSettings.FollowUpChqsAndInvoices <> InvoicesDeliveryStatus.TrackByDays Then
                chkSigned.Visible = False
            End If

            ' Grouping forces bar codes on: the box is ticked and locked, so in this mode
            ' btnOk_Click always fills the BarCode column.
            If SystemSettings.GroupInternationalInvoices = True Then
                chkBarCode.Checked = True
                chkBarCode.Enabled = False
            End If

        Catch ex As Exception
            ' Any failure in Load, including the lookup fill, only shows a message, and the form
            ' still opens.
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' Parameters are added to cmdSelect as each filter is appended, so a parameter exists
            ' only when its AND clause is in the text.
            Dim cmdSelect As New SqlCommand
            Dim da As New SqlDataAdapter
            Dim Delegation As String
            Dim Delegation2 As String
            cmdSelect.Connection = cnPririnor
            ' The typed table is cleared first so rows from an earlier run do not pile up with the
            ' new ones.
            dsReports.prtFuturesInvoices.Clear()
            ' .Date drops the time of day from both pickers; BETWEEN includes both ends, so deals
            ' dated on either boundary day are included.
            cmdSelect.Parameters.Add("@Date", dtFromDate.Value.Date)
            cmdSelect.Parameters.Add("@ToDate", dtUpToDate.Value.Date)
            Dim str As String
            str = "SELECT prtFuturesPortfolioTransactions.ID,brkCustomers.AccountNumber, brkCustomers.CustomerNameAr, brkCustomers.POBox, brkCustomers.PostalCode, brkCustomers.Address,"
            str += "cmnFuturesExchanges.Exchange, cmnTransactionTypes.DescriptionAr, cmnTransactionTypes.DescriptionEn, prtFuturesPortfolioTransactions.Quantity," & _
                  "prtFuturesPortfolioTransactions.Commission, "
            str += "prtFuturesPortfolioTransactions.Price, cmnFuturesProducts.Name, cmnFuturesProducts.Ticker," & _
                  "prtFuturesPortfolioTransactions.TradeDate, cmnMonthCalendar.NameEn + ' ' + CONVERT(nvarchar, cmnFutures.[Year]) AS NameEn, cmnCurrencies.Symbol "
            str += "FROM prtFuturesPortfolioTransactions INNER JOIN cmnInternationalMarketCustomersDetails ON prtFuturesPortfolioTransactions.Account = cmnInternationalMarketCustomersDetails.ID INNER JOIN " & _
                   "cmnInternationalMarketCustomers ON cmnInternationalMarketCustomersDetails.Customer = cmnInternationalMarketCustomers.ID INNER JOIN " & _
                   "brkCustomers ON cmnInternationalMarketCustomers.Customer = brkCustomers.ID INNER JOIN cmnFutures ON prtFuturesPortfolioTransactions.FutureID = cmnFutures.ID INNER JOIN " & _
                   "cmnTransactionTypes ON prtFuturesPortfolioTransactions.OrderType = cmnTransactionTypes.Item INNER JOIN cmnFuturesProducts ON cmnFutures.FutureID = cmnFuturesProducts.ID INNER JOIN " & _
                   "cmnFuturesExchanges ON cmnFuturesProducts.Exchange = cmnFuturesExchanges.ID INNER JOIN cmnInternationalAccountTypes ON cmnInternationalMarketCustomersDetails.AccountType = cmnInternationalAccountTypes.ID " & _
                   "INNER JOIN cmnMonthCalendar ON cmnFutures.Month = cmnMonthCalendar.Month INNER JOIN cmnCurrencies ON cmnFuturesProducts.Currency = cmnCurrencies.Currency "
            ' Every optional filter below is appended to this WHERE clause with AND.
            str += "WHERE (prtFuturesPortfolioTransactions.TradeDate Between @Date AND @ToDate) AND (prtFuturesPortfolioTransactions.Status=2)"

            If chkPortfolio.Checked = True Then
                str &= "AND (brkCustomers.AccountNumber = @AccountNumber) "
                ' Val reads the leading number of the text, so empty text gives 0 and text such as
                ' "12x" gives 12.
                cmdSelect.Parameters.Add("@AccountNumber", Val(txtPortfolio.Text))
            End If

            If chkTicker.Checked = True Then
                str &= "AND (prtFuturesPortfolioTransactions.FutureID = @FutureID) "
                ' FutureID holds the last lookup or pick; unticking chkTicker clears it with the
                ' text.
                cmdSelect.Parameters.Add("@FutureID", FutureID)
            End If
            If chkPortfolioType.Checked = True Then
                str &= "AND (cmnInternationalAccountTypes.AccountNumber = @PortfolioType) "
                ' The selected value is sent as it is and compared with the account type's
                ' AccountNumber, not with its ID.
                cmdSelect.Parameters.Add("@PortfolioType", cmbPortfolioType.SelectedValue)
            End If
            ' The three delivery filters are tested in this order and at most one applies, so
            ' @Region is added once. Not-delivered keeps deals whose ID is absent from
            ' cmnInternationalDeliveredInvoices for this region, delivered keeps those present,
            ' and signed keeps those present with DeliveringStatus 1.
            If chkNotDelv.Checked = True Then
                str += "AND (prtFuturesPortfolioTransactions.ID NOT IN (SELECT cmnInternationalDeliveredInvoices.InvoiceID FROM cmnInternationalDeliveredInvoices " & _
                     " WHERE Region = @Region)) "
                cmdSelect.Parameters.Add("@Region", SystemSettings.FuturesMarkets)
            ElseIf chkDelv.Checked = True Then
                str += "AND (prtFuturesPortfolioTransactions.ID IN (SELECT cmnInternationalDeliveredInvoices.InvoiceID FROM cmnInternationalDeliveredInvoices " & _
                     " WHERE Region = @Region)) "
                cmdSelect.Parameters.Add("@Region", SystemSettings.FuturesMarkets)
            ElseIf chkSigned.Checked = True Then
                str += "AND (prtFuturesPortfolioTransactions.ID IN (SELECT cmnInternationalDeliveredInvoices.InvoiceID FROM cmnInternationalDeliveredInvoices " & _
                     " WHERE Region = @Region AND cmnInternationalDeliveredInvoices.DeliveringStatus=1)) "
                cmdSelect.Parameters.Add("@Region", SystemSettings.FuturesMarkets)
            End If

            cmdSelect.CommandText = str
            da.SelectCommand = cmdSelect
            ' The adapter opens and closes cnPririnor itself when the connection is closed, and
            ' writes the rows straight into the typed table the reports read.
            da.Fill(dsReports.prtFuturesInvoices)

            ' The bar code is FuturesMarkets followed by the deal ID, wrapped in asterisks; IDs of
            ' one or two digits get "00" in front. With FuturesMarkets 3, ID 7 gives *3007*, ID 45
            ' gives *30045* and ID 123 gives *3123*.
            If chkBarCode.Checked = True Then
                For Each dr As DataRow In dsReports.prtFuturesInvoices.Rows
                    If CStr(dr("ID")).Length < 3 Then
                        dr("BarCode") = "*" & SystemSettings.FuturesMarkets & "00" & CStr(dr("ID")) & "*"
                    Else
                        dr("BarCode") = "*" & SystemSettings.FuturesMarkets & CStr(dr("ID")) & "*"
                    End If
                Next
            End If

            Delegation = "I hereby approve the above mentioned deal(s) which was/were executed upon my orders, I declare myself fully committed to " & SystemSettings.FirmEn & _
                " for any losses/payments/commission/fees/charges that might incur to my account(s) with " & SystemSettings.FirmEn
            Delegation2 = "I may be caaled upon by " & SystemSettings.FirmEn & " to deposit a substantial amount of additional margin funds on short notice in order " & _
            "to maintain my position if i do not provide the required funds within the prescribed time period i authorize " & SystemSettings.FirmEn & _
            " to liquidate my position at market rates and will be obligated for any resulting defict in my account(s)"
            ' Grouped invoices have their own report only on the regular market for broker 12;
            ' elsewhere they print one a deal with the bar codes grouping forces on. The branches
            ' below replace this report where another applies.
            Dim rptInvoice As ReportClass = New rptFuturesInvoicesWithBarCode

            If SystemSettings.GroupInternationalInvoices = True Then
                If SystemSettings.CurrentMarketSettings = CurrentMarket.RegularMarket Then
                    If SystemSettings.Broker_Num = 12 Then
                        rptInvoice = New rptFuturesInvoices_All
                    End If
                End If
            Else
                If chkBarCode.Checked = True Then
                    rptInvoice = New rptFuturesInvoicesWithBarCode
                Else
                    rptInvoice = New rptFuturesInvoices
                End If
            End If

            ' The report reads only the prtFuturesInvoices table, which by this point must already
            ' hold the filtered rows and their bar codes.
            rptInvoice.Database.Tables("prtFuturesInvoices").SetDataSource(dsReports.prtFuturesInvoices)
            If Not TypeOf rptInvoice Is rptFuturesInvoices_All Then
                ' Formula text is evaluated as a formula, so each sentence is wrapped in single
                ' quotes to make it a string literal; rptFuturesInvoices_All is skipped and gets
                ' neither formula.
                rptInvoice.DataDefinition.FormulaFields("Delegation").Text = "'" & Delegation & "'"
                rptInvoice.DataDefinition.FormulaFields("Delegation2").Text = "'" & Delegation2 & "'"
            End If

            CrystalReportViewer1.DisplayGroupTree = False
            ' Any previous report is disposed before the new one replaces it, so repeated Ok
            ' clicks do not keep old report objects alive.
            If CrystalReportViewer1.ReportSource IsNot Nothing Then CrystalReportViewer1.ReportSource.Dispose()
            CrystalReportViewer1.ReportSource = rptInvoice

        Catch ex As Exception
            ' An error before the viewer is updated ends the click with a message and leaves the
            ' previous report showing.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub txtPortfolio_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPortfolio.Leave
        Try
            ' Empty text skips the lookup and leaves lblPrfName as it was.
            If txtPortfolio.Text <> "" Then
                Dim dt As DataTable
                dt = clsCust.GetCustomerDetails(txtPortfolio.Text, Nothing)
                ' An unknown number gets a message in the current language and a blank name, but
                ' the text stays in the box and btnOk_Click still filters on it.
                If dt.Rows.Count = 0 Then
                    If SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                        MessageBox.Show("رقم العميل خاطئ")
                    Else
                        MessageBox.Show("Invalid Customer")
                    End If

                    lblPrfName.Text = ""
                    Exit Sub
                End If
                ' The name column follows the UI language: CustomerNameAr for Arabic,
                ' CustomerNameEn otherwise.
                If SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                    lblPrfName.Text = dt.Rows(0)("CustomerNameAr")
                Else
                    lblPrfName.Text = dt.Rows(0)("CustomerNameEn")
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub txtPortfolio_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPortfolio.KeyDown
        ' Ctrl+F opens frmBrowser over prtPortfolios. Column headers follow the UI language, with
        ' widths of 60 for the number and 200 for the name.
        If e.Control = True And e.KeyCode = Keys.F Then
            Dim br As New clsBrowserItems
            Dim brInt As New frmBrowser
            Dim arr() As Integer = {60, 200}
            Dim strCrit As String = ""
            Dim dr As DataRow
            If SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.English Then
                br.BrowserDataSource = "SELECT convert(nvarchar,Portfolio) as [Number], PortfolioNameEn As [Portfolio Name] " & _
                "FROM  prtPortfolios"
            Else
                br.BrowserDataSource = "SELECT convert(nvarchar,Portfolio) as [رقم المحفظة], PortfolioNameAr As [اسم المحفظة] " & _
                "FROM  prtPortfolios"
            End If
            br.BrowserColumnsWidth = arr
            br.ComboItem = strCrit
            Dim b(0) As clsBrowserItems
            b(0) = br
            brInt.Connection = cnPririnor
            brInt.BrowserItems = b
            dr = brInt.Browse
            ' A Nothing result leaves both controls untouched. Setting Text here does not raise
            ' Leave, so the customer check in txtPortfolio_Leave is not run on a browsed pick.
            If Not dr Is Nothing Then
                txtPortfolio.Text = dr(0)
                lblPrfName.Text = dr(1)
            End If
        End If
    End Sub

    Private Sub txtTicker_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTicker.Leave
        Try
            ' The label and FutureID are cleared first, so an empty box leaves FutureID at 0
            ' rather than a stale earlier pick.
            lblSecName.Text = ""
            FutureID = 0
            If txtTicker.Text <> "" Then
                ' FutureID is passed to GetFutureName together with the ticker, and the returned
                ' text becomes the label.
                lblSecName.Text = clsInt.GetFutureName(txtTicker.Text, FutureID, Nothing)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub txtTicker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTicker.KeyDown

        Try
            If e.Control = True And e.KeyCode = Keys.F Then
                Dim br As New clsBrowserItems
                Dim brInt As New frmBrowser

                ' A width of 0 hides the ID column in the browser while keeping it in the returned
                ' row as dr(0).
                Dim arr() As Integer = {0, 60, 60, 60, 200}
                Dim strCrit As String = ""
                Dim dr As DataRow
                br.BrowserDataSource = "SELECT cmnFutures.ID, cmnFutures.Ticker as [الرمز الحرفي], cmnMonthCalendar.NameAr as [الشهر], " & _
                "Convert(nvarchar,cmnFutures.[Year]) as [السنة], cmnFuturesProducts.Name as [الاسم] "
                br.BrowserDataSource += "FROM cmnFutures INNER JOIN cmnMonthCalendar ON cmnFutures.[Month] = cmnMonthCalendar." & _
                    "[Month] INNER JOIN cmnFuturesProducts ON cmnFutures.FutureID = cmnFuturesProducts.ID"

                br.BrowserColumnsWidth = arr
                br.ComboItem = strCrit
                Dim b(0) As clsBrowserItems
                b(0) = br
                brInt.Connection = cnPririnor
                brInt.BrowserItems = b
                dr = brInt.Browse
                If Not dr Is Nothing Then
                    ' dr(0) is the future's ID and dr(1) its ticker; the label joins product name,
                    ' month name and year from dr(4), dr(2) and dr(3) as "Name - Month - Year".
                    FutureID = CInt(dr(0))
                    txtTicker.Text = CStr(dr(1))
                    lblSecName.Text = dr(4) & " - " & dr(2) & " - " & dr(3)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub chkPortfolioType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPortfolioType.CheckedChanged
        ' This handler only enables or disables the combo. Its selection is kept when the box is
        ' unticked, and btnOk_Click reads it only when the box is ticked.
        If chkPortfolioType.Checked = True Then
            cmbPortfolioType.Enabled = True
        Else
            cmbPortfolioType.Enabled = False
        End If
    End Sub

    Private Sub chkPortfolio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPortfolio.CheckedChanged
        If chkPortfolio.Checked = True Then
            txtPortfolio.Enabled = True
        Else
            ' Unticking also clears the number and the name, so a later tick starts blank.
            txtPortfolio.Enabled = False
            txtPortfolio.Text = ""
            lblPrfName.Text = ""
        End If
    End Sub

    Private Sub chkTicker_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTicker.CheckedChanged
        If chkTicker.Checked = True Then
            txtTicker.Enabled = True
        Else
            ' Unticking clears FutureID along with the text, the same result txtTicker_Leave gives
            ' for an empty box.
            txtTicker.Enabled = False
            txtTicker.Text = ""
            lblSecName.Text = ""
            FutureID = 0
        End If
    End Sub

    Private Sub chkDelv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDelv.CheckedChanged
        ' Ticking one delivery box unticks the other two. Their handlers then run but do nothing
        ' because those boxes are now unchecked, so the three never set each other off in a loop.
        ' Leaving all three unticked means no delivery filter.
        If chkDelv.Checked = True Then
            chkNotDelv.Checked = False
            chkSigned.Checked = False
        End If
    End Sub

    Private Sub chkNotDelv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotDelv.CheckedChanged
        ' Same rule as chkDelv_CheckedChanged, applied from the not-delivered box.
        If chkNotDelv.Checked = True Then
            chkDelv.Checked = False
            chkSigned.Checked = False
        End If
    End Sub

    Private Sub chkSigned_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSigned.CheckedChanged
        ' Same rule, applied from the signed box.
        If chkSigned.Checked = True Then
            chkDelv.Checked = False
            chkNotDelv.Checked = False
        End If
    End Sub
End Class
