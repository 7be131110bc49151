''' <summary>
''' The day's closing and posting from frmFutursPost, and manual closing before it. Each test
''' enters deals of today in its own contract (100 a contract, margin 1000 a contract) for its
''' own customer, whose futures, margin and pip accounts are 1, 2 and 3 of its ledger.
''' </summary>
Public Class PostingTests

    ''' <summary>
    ''' Each test's data is kept apart by a unique ticker and customer number. Account number 7001
    ''' gives ledger 70010, so futures, margin and pip are 70011, 70012 and 70013. ClosureType 1
    ''' gives FIFO closing and 2 gives LIFO, and the function returns {contract, customer account,
    ''' ledger base}.
    ''' </summary>
    Private Shared Function Setup(ByVal ticker As String, ByVal customerNumber As Integer, ByVal closureType As Integer) As Integer()
        Dim product As Integer = Insert("INSERT INTO cmnFuturesProducts (Name, Ticker, ContractSize, DefaultMargin, Currency) VALUES ('Gold', @T, 100, 500, 1)", "@T", ticker & "P")
        Dim contract As Integer = Insert("INSERT INTO cmnFutures (Ticker, FutureID, Month, Year, DeliveryDate) VALUES (@T, @P, 12, 2026, '2026-12-28')", "@T", ticker, "@P", product)
        Dim ledger As Integer = customerNumber * 10
        Dim customer As Integer = Insert("INSERT INTO cmnInternationalMarketCustomers (Customer) VALUES (@C)", "@C", Insert("INSERT INTO brkCustomers (AccountNumber, CustomerNameAr) VALUES (@N, 'عميل')", "@N", customerNumber))
        Dim account As Integer = Insert("INSERT INTO cmnInternationalMarketCustomersDetails (Customer, AccountType, FuturesAccount, MarginAccount) VALUES (@C, 1, @F, @M)", "@C", customer, "@F", ledger + 1, "@M", ledger + 2)
        Insert("INSERT INTO cmnFuturesCustomerDetails (FutureID, CustomerCommissionID, ClosureType, Margin, Commission) VALUES (@P, @A, @C, 1000, 0)", "@P", product, "@A", account, "@C", closureType)
        ' The table is emptied first so its single pip-account row points at this test's ledger,
        ' not a previous test's.
        Rows("DELETE FROM cmnFuturesAccountDetails; INSERT INTO cmnFuturesAccountDetails (AccountType, PipAccount) VALUES (1, @Pip); SELECT 1", "@Pip", ledger + 3)
        Return New Integer() {contract, account, ledger}
    End Function

    Private Shared Function Deal(ByVal order As String, ByVal ids() As Integer, ByVal type As Integer, ByVal quantity As Integer, ByVal price As Double) As Integer
        ' Each deal is dated today and left unposted (status 0) with no commission. OrderType 0 is
        ' a buy and 1 is a sale, so Amount is quantity times price: 5 at 100 gives 500.
        Return Insert("INSERT INTO prtFuturesPortfolioTransactions (OrderID, Date, TradeDate, DueDate, FutureID, OrderType, positionType, Quantity, Price, Account, Commission, Amount, Status, RefID) " &
            "VALUES (@O, @D, @D, @D, @F, @T, 0, @Q, @P, @A, 0, @Q * @P, 0, 'R')", "@O", order, "@D", Today, "@F", ids(0), "@T", type, "@Q", quantity, "@P", price, "@A", ids(1))
    End Function

    ''' <summary>Posts from frmFutursPost, handing the manual closing dialog to the handler (closed when Nothing).</summary>
    Private Shared Function Post(ByVal frm As Form, Optional ByVal manual As Action(Of Form) = Nothing, Optional ByVal answers() As DialogResult = Nothing) As List(Of String)
        ' Message boxes are answered from the answers array in order, and the texts shown come
        ' back as the result. When no manual handler is given, the dialog that posting opens is
        ' cancelled.
        Return Answering(Sub() Click(frm, "btnPost"), If(answers, {}), New Dictionary(Of System.Type, Action(Of Form)) From {
            {GetType(FuturesLibrary.frmManualClosing), If(manual, Sub(dialog) dialog.DialogResult = DialogResult.Cancel)}})
    End Function

    ''' <summary>The entries on the customer's futures and margin accounts: account, debit, credit, voucher status.</summary>
    Private Shared Function Entries(ByVal ledger As Integer) As DataTable
        ' The lines come in entry order, limited to the futures (+1) and margin (+2) accounts, so
        ' the pip account is left out.
        Return Rows("SELECT d.AccountID, d.Debit, d.Credit, h.Status FROM accTransactionDetails d INNER JOIN accTransactionHeader h ON d.transId = h.transId " &
            "WHERE d.AccountID BETWEEN @L + 1 AND @L + 2 ORDER BY d.id", "@L", ledger)
    End Function

    <Fact>
    Public Sub PostingClosesFifoWritesBalancedVouchersAndMarksEverythingPosted()
        Dim ids() As Integer = Setup("GCZ26", 7001, 1)
        Dim buy As Integer = Deal("P-1", ids, 0, 5, 100)
        Dim sell As Integer = Deal("P-2", ids, 1, 2, 104)
        Rows("INSERT INTO prtFuturesClosingPrices (Future, Date, Price) VALUES (@F, @D, 103); SELECT 1", "@F", ids(0), "@D", Today)
        Dim frm As Form = Open("frmFutursPost")
        Assert.Equal({"Done"}, Post(frm))
        Dim closures As DataTable = Rows("SELECT openDeal, openContracts, closeDeal, closeContracts FROM prtFuturesDealsClosureDetails WHERE openDeal IN (@B, @S) ORDER BY id", "@B", buy, "@S", sell)
        ' FIFO closing puts P-2's 2 contracts against P-1, the only buy. That yields one detail
        ' row pairing them, then one open row carrying P-1's remaining 3 contracts.
        Assert.Equal(New Object() {buy, 2, sell, 2}, closures.Rows(0).ItemArray)
        Assert.Equal(New Object() {buy, 3, 0, 0}, closures.Rows(1).ItemArray)
        ' Variation 100 × (3 × (103 − 100) + 2 × (104 − 100)) = 1700; margin 3 × 1000 = 3000.
        Dim ledgerEntries As DataTable = Entries(ids(2))
        ' The first line is the variation credit on the futures account. The next two move the
        ' margin, debiting the futures account and crediting the margin account.
        Assert.Equal(New Object() {ids(2) + 1, ids(2) + 1, ids(2) + 2}, Column(ledgerEntries, "AccountID"))
        Assert.Equal(New Object() {0.0, 3000.0, 0.0}, Column(ledgerEntries, "Debit"))
        Assert.Equal(New Object() {1700.0, 0.0, 3000.0}, Column(ledgerEntries, "Credit"))
        ' Status 2 marks a real posting's vouchers; the virtual posting test expects 0 on the same
        ' lines.
        Assert.Equal(New Object() {2, 2, 2}, Column(ledgerEntries, "Status"))
        ' Every voucher that touches the futures account balances, with debits minus credits
        ' summing to zero over all its lines, pip-account lines included.
        Assert.Equal(0.0, Rows("SELECT SUM(Debit - Credit) FROM accTransactionDetails WHERE transId IN (SELECT transId FROM accTransactionDetails WHERE AccountID = @F)", "@F", ids(2) + 1).Rows(0)(0))
        Assert.Equal(New Object() {2, 2}, Column(Rows("SELECT Status FROM prtFuturesPortfolioTransactions WHERE ID IN (@B, @S)", "@B", buy, "@S", sell), "Status"))
        ' The evaluation keeps what is left open (3 contracts), today's closing price of 103 and
        ' margin of 3 × 1000.
        Assert.Equal(New Object() {3, 103.0, 3000.0}, Rows("SELECT contracts, lastClosingPrice, LastMargin FROM prtFuturesDealsEvaluation WHERE dealId = @B", "@B", buy).Rows(0).ItemArray)
        frm.Close()
    End Sub

    <Fact>
    Public Sub AnEarlierDealClosedByTheDaysSaleIsMarkedToTheSalesPrice()
        Dim ids() As Integer = Setup("ALZ26", 7006, 1)
        Dim earlier As Integer = Deal("E-1", ids, 0, 3, 100)
        Dim sale As Integer = Deal("E-2", ids, 1, 2, 104)
        ' E-1 was posted yesterday at 101; manual closing left the sale's 2 contracts open.
        Rows("UPDATE prtFuturesPortfolioTransactions SET Status = 2, Date = @Y, TradeDate = @Y WHERE ID = @E; " &
            "INSERT INTO prtFuturesDealsEvaluation (dealId, contracts, lastClosingDate, lastClosingPrice, LastMargin) VALUES (@E, 3, @Y, 101, 3000); " &
            "INSERT INTO prtFuturesDealsClosure (date, status) VALUES (@Y, 2); INSERT INTO prtFuturesDealsClosureDetails (closureId, openDeal, openContracts) VALUES (@@IDENTITY, @E, 3); " &
            "INSERT INTO prtFuturesDealsClosure (date, status) VALUES (@T, 0); INSERT INTO prtFuturesDealsClosureDetails (closureId, openDeal, openContracts) VALUES (@@IDENTITY, @S, 2); SELECT 1",
            "@Y", Today.AddDays(-1), "@T", Today, "@E", earlier, "@S", sale)
        Dim frm As Form = Open("frmFutursPost")
        ' Posting finds today's closure and asks whether to cancel it. No keeps it, so the sale
        ' stays against E-1 as set up here.
        Assert.Equal({"يوجد حركات مقفلة مسبقأ هل تريد الغائها؟", "Done"}, Post(frm, Nothing, {DialogResult.No}))
        ' Variation 100 × 2 × (104 − 101) = 600; the margin falls from 3000 to 1000.
        Assert.Equal(New Object() {600.0, 0.0, 2000.0}, Column(Entries(ids(2)), "Credit"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub ALifoCustomersSaleClosesTheNewestBuy()
        ' ClosureType 2 makes this customer's sales close the most recent buy first.
        Dim ids() As Integer = Setup("PLZ26", 7004, 2)
        Dim older As Integer = Deal("L-1", ids, 0, 2, 10)
        Dim newer As Integer = Deal("L-2", ids, 0, 2, 11)
        Dim sell As Integer = Deal("L-3", ids, 1, 2, 12)
        Dim frm As Form = Open("frmFutursPost")
        Assert.Equal({"Done"}, Post(frm))
        ' The sale closes L-2, bought at 11, not L-1, which FIFO would have chosen.
        Assert.Equal(New Object() {newer, 2, sell, 2}, Rows("SELECT openDeal, openContracts, closeDeal, closeContracts FROM prtFuturesDealsClosureDetails WHERE closeDeal = @S", "@S", sell).Rows(0).ItemArray)
        ' L-1's 2 contracts stay open in a row with closeDeal 0.
        Assert.Equal(New Object() {2}, Column(Rows("SELECT openContracts FROM prtFuturesDealsClosureDetails WHERE openDeal = @O AND closeDeal = 0", "@O", older), "openContracts"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub APairClosedInManualClosingFromTheStartIsExportedAndKeptByThePosting()
        Dim ids() As Integer = Setup("SIZ26", 7002, 1)
        Dim first As Integer = Deal("M-1", ids, 0, 2, 20)
        Dim second As Integer = Deal("M-2", ids, 0, 2, 21)
        Dim sell As Integer = Deal("M-3", ids, 1, 2, 22)
        Dim export As String = IO.Path.Combine(IO.Path.GetTempPath(), "futures-open-deals.csv")
        ' Removing the file first keeps a leftover from an earlier run from satisfying the reads
        ' below.
        IO.File.Delete(export)
        Dim closing As Form = Open("frmManualClosing")
        Part(Of CheckBox)(closing, "chkCustomer").Checked = True
        Enter(closing, "txtCustomer", "7002")
        ' Fill loads customer 7002's open deals of today into the lstH and lstD lists.
        Click(closing, "btnFill")
        ' Saving with nothing checked stores no closure.
        Dim closures As Object = Rows("SELECT COUNT(*) FROM prtFuturesDealsClosure").Rows(0)(0)
        Assert.Empty(Answering(Sub() Click(closing, "btnSave"), {}))
        Assert.Equal(closures, Rows("SELECT COUNT(*) FROM prtFuturesDealsClosure").Rows(0)(0))
        ' Pairing sale M-3 with M-2, and not the older M-1 that FIFO would pick, makes the kept
        ' manual closure distinguishable after posting.
        Part(Of ListView)(closing, "lstH").Items.Cast(Of ListViewItem).First(Function(i) i.Text = "M-3").Checked = True
        Part(Of ListView)(closing, "lstD").Items.Cast(Of ListViewItem).First(Function(i) i.Text = "M-2").Checked = True
        Assert.Empty(Answering(Sub() Click(closing, "btnSave"), {}))
        ' The count is taken before export because each listed deal should become one line of the
        ' file.
        Dim listed As Integer = Part(Of ListView)(closing, "lstH").Items.Count
        ' Export opens a save dialog. Its inner form is reached by type, its FileDialog owner is
        ' read from private fields, the path goes into the file name box, and the save button is
        ' pressed.
        Answering(Sub() Click(closing, "btnExport"), {}, New Dictionary(Of System.Type, Action(Of Form)) From {{GetType(Form).Assembly.GetType("System.Windows.Forms.CommonDialog+DialogForm"),
            Sub(save)
                Dim fields As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
                Dim owner As Object = save.GetType().GetField("owner", fields).GetValue(save)
                CType(GetType(FileDialog).GetField("fileNameComboBox", fields).GetValue(owner), ComboBox).Text = export
                CType(GetType(FileDialog).GetField("openSaveButton", fields).GetValue(owner), Button).PerformClick()
            End Sub}})
        Dim exported() As String = IO.File.ReadAllLines(export)
        ' The file holds one line for each listed deal plus one header line.
        Assert.Equal(listed + 1, exported.Length)
        ' M-1 is still open and listed, written as a quoted first field.
        Assert.Contains(exported, Function(line) line.StartsWith("""M-1"","))
        closing.Close()
        ' The posting finds the day's closure and keeps it when asked.
        Dim frm As Form = Open("frmFutursPost")
        Assert.Equal({"يوجد حركات مقفلة مسبقأ هل تريد الغائها؟", "Done"}, Post(frm, Nothing, {DialogResult.No}))
        ' The pair may be stored with either deal as the open one, so both orientations are
        ' queried.
        Assert.Equal(2, Rows("SELECT closeContracts FROM prtFuturesDealsClosureDetails WHERE (openDeal = @M3 AND closeDeal = @M2) OR (openDeal = @M2 AND closeDeal = @M3)", "@M2", second, "@M3", sell).Rows(0)(0))
        ' M-1's 2 contracts remain open because the manual pairing took M-2.
        Assert.Equal(New Object() {2}, Column(Rows("SELECT openContracts FROM prtFuturesDealsClosureDetails WHERE openDeal = @M1 AND closeDeal = 0", "@M1", first), "openContracts"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub AVirtualPostingWritesUnpostedVouchersThatTheUndoRemoves()
        Dim ids() As Integer = Setup("HGZ26", 7003, 1)
        Deal("V-1", ids, 0, 1, 400)
        ' At 410 against 400, the variation is 100 × 1 × 10 = 1000, and the margin is 1 × 1000 =
        ' 1000.
        Rows("INSERT INTO prtFuturesClosingPrices (Future, Date, Price) VALUES (@F, @D, 410); SELECT 1", "@F", ids(0), "@D", Today)
        Dim frm As Form = Open("frmFutursPost")
        Part(Of CheckBox)(frm, "chkVirtualPost").Checked = True
        Assert.Equal({"Done"}, Post(frm))
        ' A virtual posting leaves its vouchers at status 0 (unposted), unlike the 2 of a real
        ' posting.
        Assert.Equal(New Object() {0, 0, 0}, Column(Entries(ids(2)), "Status"))
        Assert.Equal(New Object() {0.0, 1000.0, 0.0}, Column(Entries(ids(2)), "Debit"))
        Part(Of CheckBox)(frm, "chkDeleteVPost").Checked = True
        ' The earlier virtual run left a closure for today, so the question about cancelling it
        ' comes first. No is answered, and the form then announces that the virtual posting will
        ' be undone.
        Assert.Equal({"يوجد حركات مقفلة مسبقأ هل تريد الغائها؟", "سيتم الغاء الترحيل الافتراضي", "Done"}, Post(frm, Nothing, {DialogResult.No}))
        ' Nothing remains on the customer's futures and margin accounts after the undo.
        Assert.Empty(Entries(ids(2)).Rows)
        frm.Close()
    End Sub

    <Fact>
    Public Sub PostingIsRefusedOnAnotherDateAndOnAReadOnlyDayWithoutTheRight()
        Dim frm As Form = Open("frmFutursPost")
        ' A posting date other than today is refused before anything is written.
        Part(Of DateTimePicker)(frm, "dtDate").Value = Today.AddDays(-1)
        Assert.Equal({"تاريخ الترحيل لا يساوي تاريخ اليوم"}, Post(frm))
        ' A status-2 row for today marks the day read-only. Posting is still refused with
        ' CanOpenClosedDay set, and the setting and the row are restored in Finally for later
        ' tests.
        Rows("INSERT INTO cmnSystemStatus (Date, Status) VALUES (@D, 2); SELECT 1", "@D", Today)
        Dim canOpenClosedDay As Boolean = Common.clsCommon.SystemSettings.CanOpenClosedDay
        Common.clsCommon.SystemSettings.CanOpenClosedDay = True
        Try
            Assert.Equal({"The System Is Read Only"}, Post(frm))
        Finally
            Common.clsCommon.SystemSettings.CanOpenClosedDay = canOpenClosedDay
            Rows("DELETE FROM cmnSystemStatus; SELECT 1")
        End Try
        frm.Close()
    End Sub

End Class
