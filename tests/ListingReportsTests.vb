''' <summary>
''' The reports that list deals and prices: the rows each form hands to its report for the filters
''' a user sets, and the form's own message when a required field is empty.
''' </summary>
Public Class ListingReportsTests

    Private Shared ReadOnly March2025 As New Date(2025, 3, 1)

    <Fact>
    Public Sub ClosingPricesReportShowsTheLastPriceOnOrBeforeTheDate()
        ' Reading Deals.Value enters the shared March 2025 deals into the database the first time
        ' any test asks for them, so the form finds them when it queries.
        Dim ids() As Integer = ReportData.Deals.Value
        Dim frm As Form = Open("frmFuturesClosingPricesReport")
        ' With the ticker filter checked and txtTicker empty, the form refuses to run, and its one
        ' message is the only text RunReport collects.
        Part(Of CheckBox)(frm, "chkTiker").Checked = True
        Assert.Equal({"أدخل الرمز الحرفي"}, RunReport(frm))
        Enter(frm, "txtTicker", "CLH25")
        Part(Of CheckBox)(frm, "chkAll").Checked = True
        ' CLH25 has prices of 71.5 on 5 March and 72 on 6 March, so 5 March selects 71.5. CLM25's
        ' only price falls on the 6th, and the ticker filter leaves it out anyway.
        Part(Of DateTimePicker)(frm, "dtDate").Value = New Date(2025, 3, 5)
        Assert.Empty(RunReport(frm))
        Dim prices As DataTable = Reported(frm, "rptFuturesClosingPrices")
        Assert.Equal(New Object() {"CLH25"}, Column(prices, "Ticker"))
        Assert.Equal(New Object() {71.5}, Column(prices, "Price"))
        ' The firm formula holds its text as a quoted report literal, hence the single quotes
        ' inside the expected value.
        Assert.Equal("'شركة الوساطة'", Formula(frm, "Firm"))
        ' Without all contracts, those delivered after the chosen date stay, though delivered since.
        Part(Of CheckBox)(frm, "chkAll").Checked = False
        ' The ticker filter still holds CLH25, and an empty message list again means the report
        ' ran, so Reported reads the new report source and not the first one.
        Assert.Empty(RunReport(frm))
        Assert.Equal(New Object() {"CLH25"}, Column(Reported(frm, "rptFuturesClosingPrices"), "Ticker"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub OpenContractsReportListsTheOpenPartsOfPostedDealsForABrokerOrAPickedCustomer()
        Dim ids() As Integer = ReportData.Deals.Value
        Dim frm As Form = Open("frmFuturesOpenContractsReport")
        ' 6 March is on or after every deal date, so the date does not limit the rows. D4's status
        ' of 0 keeps it out as an unposted deal.
        Part(Of DateTimePicker)(frm, "dtUpToDate").Value = New Date(2025, 3, 6)
        Part(Of ComboBox)(frm, "cmbPortfolioType").SelectedValue = 1
        Part(Of CheckBox)(frm, "chkInternalBroker").Checked = True
        ' An empty broker number shows no message box; the form sets its error provider's text on
        ' txtInternalBroker instead, which the next line reads.
        Assert.Empty(RunReport(frm))
        Assert.Equal("رقم الوسيط خاطئ", Part(Of ErrorProvider)(frm, "er").GetError(Part(Of Control)(frm, "txtInternalBroker")))
        ' Broker 31 is the internal broker on customer 5001's account, so only that customer's
        ' open deal, D1, can appear.
        Enter(frm, "txtInternalBroker", "31")
        Assert.Empty(RunReport(frm))
        Dim openRows As DataTable = Reported(frm, "rptFuturesOpenPosition")
        Assert.Equal(New Object() {ids(0)}, Column(openRows, "openDeal"))
        ' Of D1's 10 contracts, D2 closed 4, which leaves the 6 its closure-detail row records as
        ' open. LastPrice is CLH25's 72 of 6 March, the latest price up to the chosen date.
        Assert.Equal(New Object() {6}, Column(openRows, "openContracts"))
        Assert.Equal(New Object() {72.0}, Column(openRows, "LastPrice"))
        Part(Of CheckBox)(frm, "chkInternalBroker").Checked = False
        Part(Of CheckBox)(frm, "chkCustomer").Checked = True
        Dim box As TextBox = Part(Of TextBox)(frm, "txtPortfolio")
        box.Focus()
        ' OnKeyDown is protected, so it is invoked through reflection with Ctrl+F after the box
        ' takes focus. The dialog this opens is answered by Picking with trade number TR5002,
        ' which fills the portfolio number and the name label.
        Answering(Sub() GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(box, {New KeyEventArgs(Keys.Control Or Keys.F)}), {}, Picking("TR5002"))
        Assert.Equal({"5002", "D'Souza"}, {box.Text, Part(Of Label)(frm, "lblPrfName").Text})
        ' Leaving the box runs its validation, and no message means 5002 was accepted.
        Assert.Empty(Leaving(frm, "txtPortfolio"))
        Assert.Empty(RunReport(frm))
        ' Only D3 shows for customer 5002. D4 is unposted, and D3's open part is the virtual
        ' closure's row that leaves 3 of it open.
        Assert.Equal(New Object() {ids(2)}, Column(Reported(frm, "rptFuturesOpenPosition"), "openDeal"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub TransactionsReportListsACustomersDealsWithTheLastClosingPrice()
        Dim ids() As Integer = ReportData.Deals.Value
        Dim frm As Form = Open("frmFutureTransactionsReport")
        Part(Of CheckBox)(frm, "chkPortfolio").Checked = True
        ' Checking the portfolio filter with no number stops the run with the form's one message.
        Assert.Equal({"أدخل رقم المحفظة"}, RunReport(frm))
        Enter(frm, "txtPortfolio", "5002")
        Part(Of DateTimePicker)(frm, "dtFromDate").Value = March2025
        Part(Of DateTimePicker)(frm, "dtUpToDate").Value = New Date(2025, 3, 31)
        ' Portfolio type 1 matches AccountType 1, which ReportData gives to both customers'
        ' accounts.
        Part(Of ComboBox)(frm, "cmbPortfolioType").SelectedValue = 1
        Assert.Empty(RunReport(frm))
        Dim deals As DataTable = Reported(frm, "prtFuturesPortfolioTransactions")
        ' Both of 5002's deals are listed under its trade number, the unposted D4 included.
        Assert.Equal(New Object() {"TR5002", "TR5002"}, Column(deals, "TradeNumber"))
        ' The test does not fix the row order, so the prices are sorted first: 71 for D3 and 73
        ' for D4.
        Assert.Equal(New Object() {71.0, 73.0}, Column(deals, "Price").OrderBy(Function(p) p).ToArray())
        ' Each row carries CLM25's only closing price, 74 of 6 March.
        Assert.Equal(New Object() {74.0, 74.0}, Column(deals, "LastPrice"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub PriceDifferencesReportListsPostedOrVirtualDealsWhoseBrokerPriceDiffers()
        Dim ids() As Integer = ReportData.Deals.Value
        Dim frm As Form = Open("frmEvtedexReport")
        Part(Of DateTimePicker)(frm, "dtFromDate").Value = March2025
        Part(Of DateTimePicker)(frm, "dtToDate").Value = New Date(2025, 3, 31)
        ' By default only posted deals are compared. D2 is the one whose broker price, 71.9,
        ' differs from its price of 72; D1 and D3 match.
        Assert.Empty(RunReport(frm))
        Assert.Equal(New Object() {"R-2"}, Column(Reported(frm, "prtFuturesPortfolioTransactions_Evtedex"), "OrderID"))
        Part(Of CheckBox)(frm, "chkVirtual").Checked = True
        Assert.Empty(RunReport(frm))
        ' With virtual checked, the report shows the unposted D4 (73 against 72.5) in place of D2,
        ' not in addition to it.
        Assert.Equal(New Object() {"R-4"}, Column(Reported(frm, "prtFuturesPortfolioTransactions_Evtedex"), "OrderID"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub ExpiredContractsReportListsOpenContractsDeliveredByTheDate()
        Dim ids() As Integer = ReportData.Deals.Value
        Dim frm As Form = Open("frmExpiredContracts")
        ' By 31 March CLH25 (delivered 20 March) has expired but CLM25 (20 June) has not. That
        ' makes D1's open part the only row, since D3's open part is on CLM25.
        Part(Of DateTimePicker)(frm, "dtUpToDate").Value = New Date(2025, 3, 31)
        Assert.Empty(RunReport(frm))
        Dim expired As DataTable = Reported(frm, "GetExpiredOpenContracts")
        Assert.Equal(New Object() {"R-1"}, Column(expired, "OrderID"))
        Assert.Equal(6.0, CDbl(expired.Rows(0)("openContracts")))
        frm.Close()
    End Sub

    <Fact>
    Public Sub InvoicesReportListsACustomersPostedDealsWithBarCodes()
        Dim ids() As Integer = ReportData.Deals.Value
        Dim frm As Form = Open("frmFuturesInvoices")
        Part(Of DateTimePicker)(frm, "dtFromDate").Value = March2025
        Part(Of DateTimePicker)(frm, "dtUpToDate").Value = New Date(2025, 3, 31)
        Part(Of CheckBox)(frm, "chkPortfolio").Checked = True
        Enter(frm, "txtPortfolio", "5001")
        Part(Of CheckBox)(frm, "chkBarCode").Checked = True
        Assert.Empty(RunReport(frm))
        Dim invoices As DataTable = Reported(frm, "prtFuturesInvoices")
        ' Customer 5001's posted deals are D1 and D2, listed in ID order.
        Assert.Equal(New Object() {ids(0), ids(1)}, Column(invoices, "ID"))
        ' Both deals are on CLH25, whose contract month reads as March 2025.
        Assert.Equal(New Object() {"March 2025", "March 2025"}, Column(invoices, "NameEn"))
        ' The bar code is 2 followed by the deal ID between asterisks, padded with "00" when the
        ' ID is under 100. ID 7 gives "*2007*" and ID 150 gives "*2150*".
        Assert.Equal("*2" & If(ids(0) < 100, "00", "") & ids(0) & "*", invoices.Rows(0)("BarCode"))
        Assert.StartsWith("'I hereby approve", Formula(frm, "Delegation"))
        frm.Close()
        ' Grouped invoices for a broker with no grouped report print one a deal.
        frm = Open("frmFuturesInvoices")
        ' The setting is shared by every form, so it is set after Open and restored in Finally,
        ' which keeps later tests from seeing it on.
        Common.clsCommon.SystemSettings.GroupInternationalInvoices = True
        Try
            Part(Of DateTimePicker)(frm, "dtFromDate").Value = March2025
            Part(Of DateTimePicker)(frm, "dtUpToDate").Value = New Date(2025, 3, 31)
            Part(Of CheckBox)(frm, "chkPortfolio").Checked = True
            Enter(frm, "txtPortfolio", "5001")
            Assert.Empty(RunReport(frm))
            Assert.Equal(New Object() {ids(0), ids(1)}, Column(Reported(frm, "prtFuturesInvoices"), "ID"))
            frm.Close()
        Finally
            Common.clsCommon.SystemSettings.GroupInternationalInvoices = False
        End Try
    End Sub

End Class
