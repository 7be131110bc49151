''' <summary>
''' The evaluation reports over the deals of ReportData, as of 2025-03-06 unless said:
''' 5001 holds 6 CLH25 bought at 70 (cost 6 × 70 × 1000 = 420,000) and closed 4 at 72
''' (realized 4 × 2 × 1000 = 8,000), closing price 72; 5002 holds 5 CLM25 at 71 (355,000),
''' and 3 (213,000, realized 2 × 2 × 1000 = 4,000) counting the unposted sale that closed 2 of them,
''' which counts only from 03-06, when both were traded; margin 3,000 a contract.
''' </summary>
Public Class EvaluationReportsTests

    ''' <summary>
    ''' This is the date the class summary's figures hold for; one test also runs the day before it.
    ''' </summary>
    Private Shared ReadOnly AsOf As New Date(2025, 3, 6)

    ''' <summary>
    ''' These are the four figures each assertion compares, in this order: quantity, cost, realized
    ''' profit or loss, closing price.
    ''' </summary>
    Private Shared Function Figures(ByVal row As DataRow) As Object()
        Return New Object() {row("quantity"), row("Cost"), row("RealizedPL"), row("ClosingPrice")}
    End Function

    <Fact>
    Public Sub PortfolioReportValuesEachHolderOfTheContract()
        ' Reading ReportData.Deals makes sure the shared deals exist; ids(1) is used later as a
        ' closing deal's id.
        Dim ids() As Integer = ReportData.Deals.Value
        Dim frm As Form = Open("frmFuturePortfolio")
        ' Running the report with no ticker gives only this prompt and no report.
        Assert.Equal({"أدخل الرمز الحرفي"}, RunReport(frm))
        Enter(frm, "txtTicker", "CLH25")
        Part(Of ComboBox)(frm, "cmbPortfolioType").SelectedValue = 1
        Part(Of DateTimePicker)(frm, "dtUpToDate").Value = AsOf
        Assert.Empty(RunReport(frm))
        Dim holders As DataTable = Reported(frm, "rptFuturesPortfolioEvaluation")
        ' Only one account holds CLH25, so the report has a single row.
        Assert.Equal(New Object() {5001}, Column(holders, "AccountNumber"))
        Assert.Equal(New Object() {6, 420000.0, 8000.0, 72.0}, Figures(holders.Rows(0)))
        Enter(frm, "txtTicker", "CLM25")
        Assert.Empty(RunReport(frm))
        ' Only the new ticker is entered; the type and date set above still apply. Without the
        ' unposted sale, the position is 5 at 71 × 1000 = 355,000 with nothing realized.
        Assert.Equal(New Object() {5, 355000.0, 0.0, 74.0}, Figures(Reported(frm, "rptFuturesPortfolioEvaluation").Rows(0)))
        frm.Close()
    End Sub

    <Fact>
    Public Sub PortfolioEvaluationValuesAPortfolioWithItsBalance()
        Dim ids() As Integer = ReportData.Deals.Value
        ' The ledger account shares the portfolio number 5002; this is how the report finds the
        ' balance.
        Dim ledger As Integer = Insert("INSERT INTO accAccounts (Node, AccountNumber, NameAr) VALUES (1, 5002, 'سارة')")
        Dim voucher As Integer = Insert("INSERT INTO accTransactionHeader (VoucherDate, DueDate, Status, SysID) VALUES ('2025-03-02', '2025-03-02', 2, 9)")
        ' The voucher, with status 2, credits 1,500 and debits nothing, so the Balance formula
        ' reads 0 − 1,500 = −1500.
        Insert("INSERT INTO accTransactionDetails (transId, AccountID, Debit, Credit) VALUES (@T, @A, 0, 1500)", "@T", voucher, "@A", ledger)
        Dim frm As Form = Open("frmFuturesPortfolioEvaluation")
        Assert.Equal({"أدخل رقم المحفظة"}, RunReport(frm))
        Enter(frm, "txtPortfolio", "5002")
        Part(Of ComboBox)(frm, "cmbPortfolioType").SelectedValue = 1
        Part(Of DateTimePicker)(frm, "dtUpToDate").Value = AsOf
        Assert.Empty(RunReport(frm))
        Assert.Equal(New Object() {5, 355000.0, 0.0, 74.0}, Figures(Reported(frm, "rptFuturesPortfolioEvaluation").Rows(0)))
        Assert.Equal("-1500", Formula(frm, "Balance"))
        ' The formula holds the name as a quoted literal, with its apostrophe doubled.
        Assert.Equal("'D''Souza'", Formula(frm, "PortfolioName"))
        ' Ticking chkVirtual brings the unposted sale in: 5 − 2 = 3 contracts, 3 × 71 × 1000 =
        ' 213,000, and 4,000 realized.
        Part(Of CheckBox)(frm, "chkVirtual").Checked = True
        Assert.Empty(RunReport(frm))
        Assert.Equal(New Object() {3, 213000.0, 4000.0, 74.0}, Figures(Reported(frm, "rptFuturesPortfolioEvaluation").Rows(0)))
        ' On the day before AsOf the unposted sale does not count yet, so the figures go back to 5
        ' contracts, and the closing price is that day's.
        Part(Of DateTimePicker)(frm, "dtUpToDate").Value = New Date(2025, 3, 5)
        Assert.Empty(RunReport(frm))
        Assert.Equal(New Object() {5, 355000.0, 0.0, 1.0}, Figures(Reported(frm, "rptFuturesPortfolioEvaluation").Rows(0)))
        frm.Close()
    End Sub

    <Fact>
    Public Sub BrokerEvaluationValuesEachOpenPositionThroughTheBroker()
        Dim ids() As Integer = ReportData.Deals.Value
        Dim frm As Form = Open("frmFuturesBrokerEvaluation")
        Assert.Equal({"أدخل رقم الوسيط"}, RunReport(frm))
        Enter(frm, "txtBroker", "801")
        Part(Of ComboBox)(frm, "cmbPortfolioType").SelectedValue = 1
        Part(Of DateTimePicker)(frm, "dtUpToDate").Value = AsOf
        Assert.Empty(RunReport(frm))
        Dim positions As DataTable = Reported(frm, "rptFuturesPortfolioEvaluation")
        ' There is one row per open position through broker 801, in broker-account order.
        Assert.Equal(New Object() {"TR5001", "TR5002"}, Column(positions, "BrokerAccount"))
        Assert.Equal(New Object() {6, 420000.0, 8000.0, 72.0}, Figures(positions.Rows(0)))
        Assert.Equal(New Object() {5, 355000.0, 0.0, 74.0}, Figures(positions.Rows(1)))
        frm.Close()
    End Sub

    <Fact>
    Public Sub PortfolioDetailsListTheOpenAndCloseLegs()
        Dim ids() As Integer = ReportData.Deals.Value
        Dim frm As Form = Open("frmFuturesPortfolioDetails")
        Enter(frm, "txtPortfolio", "5001")
        ' A portfolio alone is not enough; the ticker is still asked for.
        Assert.Equal({"أدخل الرمز الحرفي"}, RunReport(frm))
        Enter(frm, "txtTicker", "CLH25")
        Part(Of ComboBox)(frm, "cmbPortfolioType").SelectedValue = 1
        Part(Of DateTimePicker)(frm, "dtFromDate").Value = New Date(2025, 3, 1)
        Part(Of DateTimePicker)(frm, "dtUpToDate").Value = New Date(2025, 3, 31)
        Assert.Empty(RunReport(frm))
        Dim legs As DataTable = Reported(frm, "rptFuturesPortfolioDetails")
        ' The first leg is the 4 contracts closed by deal ids(1); the second is the 6 with no
        ' closing deal, shown as 0.
        Assert.Equal(New Object() {4, 6}, Column(legs, "openContracts"))
        Assert.Equal(New Object() {ids(1), 0}, Column(legs, "closeDeal"))
        Assert.Equal(72.0, legs.Rows(0)("ClosingPrice"))
        Assert.Equal("'O''Brien'", Formula(frm, "PortfolioName"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub RequiredMarginTotalsEachPortfolioAndDetailsEachContractShortOrLong()
        Dim ids() As Integer = ReportData.Deals.Value
        ' 5003 is short 4 CLU25 of the same product.
        Dim u25 As Integer = Insert("INSERT INTO cmnFutures (Ticker, FutureID, Month, Year, DeliveryDate) SELECT 'CLU25', FutureID, 9, 2025, '2025-09-20' FROM cmnFutures WHERE Ticker = 'CLM25'")
        ' The inner Insert creates the customer, and its id feeds the link row.
        Dim customer As Integer = Insert("INSERT INTO cmnInternationalMarketCustomers (Customer) VALUES (@C)", "@C", Insert("INSERT INTO brkCustomers (AccountNumber, CustomerNameAr) VALUES (5003, 'ليلى')"))
        ' Order type 1 with status 2 makes this the short, posted deal for 4 contracts.
        Insert("INSERT INTO prtFuturesPortfolioTransactions (OrderID, Date, TradeDate, FutureID, OrderType, Quantity, Price, Account, Status) VALUES ('R-5', '2025-03-05', '2025-03-05', @F, 1, 4, 70, @A, 2)",
            "@F", u25, "@A", Insert("INSERT INTO cmnInternationalMarketCustomersDetails (Customer, AccountType) VALUES (@C, 1)", "@C", customer))
        Dim frm As Form = Open("frmRequiredMarginReport")
        Part(Of ComboBox)(frm, "cmbPortfolioType").SelectedValue = 1
        Part(Of DateTimePicker)(frm, "dtUpToDate").Value = AsOf
        Assert.Empty(RunReport(frm))
        Dim margins As DataTable = Reported(frm, "rptRequiredMargin")
        ' At 3,000 a contract: 6 × 3,000 = 18,000 and 5 × 3,000 = 15,000 (the unposted sale is not
        ' counted here), and the short 4 also gives 4 × 3,000 = 12,000.
        Assert.Equal(18000.0, margins.Select("Portfolio = '5001'")(0)("Margin"))
        Assert.Equal(15000.0, margins.Select("Portfolio = '5002'")(0)("Margin"))
        Assert.Equal(12000.0, margins.Select("Portfolio = '5003'")(0)("Margin"))
        ' With details ticked, the report lists one row per contract in ticker order, with the
        ' same margins.
        Part(Of CheckBox)(frm, "chkDetails").Checked = True
        Assert.Empty(RunReport(frm))
        Dim details As DataTable = Reported(frm, "rptRequiredMarginDetails")
        Assert.Equal(New Object() {"CLH25", "CLM25", "CLU25"}, Column(details, "Ticker"))
        Assert.Equal(New Object() {18000.0, 15000.0, 12000.0}, Column(details, "Margin"))
        frm.Close()
    End Sub

End Class
