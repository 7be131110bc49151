''' <summary>
''' Futures deals entered in frmFutureTransactions: look-ups, commissions, saving and the refusals.
''' </summary>
Public Class DealsTests

    ''' <summary>
    ''' A contract, a broker with 2.5 a lot (at least 30) and a customer account with 1.5 a lot
    ''' plus 5 (at least 25) on its product; returns the contract, broker and account ids.
    ''' </summary>
    Private Shared Function Setup(ByVal ticker As String, ByVal brokerNumber As Integer, ByVal customerNumber As Integer) As Integer()
        ' The product ticker is the contract ticker with "P" appended, so each call with its own
        ' ticker gets its own product; the commission rows below hang on this product, not on the
        ' contract.
        Dim product As Integer = Insert("INSERT INTO cmnFuturesProducts (Name, Ticker, ContractSize, Currency) VALUES ('E-mini', @T, 50, 1)", "@T", ticker & "P")
        Dim contract As Integer = Insert("INSERT INTO cmnFutures (Ticker, FutureID, Month, Year, DeliveryDate) VALUES (@T, @P, 12, 2026, '2026-12-18')", "@T", ticker, "@P", product)
        ' The broker's account number is the number a test types into txtBroker; the commission
        ' row on the next line is what the form looks up once the broker is entered.
        Dim broker As Integer = Insert("INSERT INTO cmnBrokers (AccountNumber, BrokerNameAr, InternationalBroker) VALUES (@N, 'وسيط دولي', 1)", "@N", brokerNumber)
        Insert("INSERT INTO cmnFuturesBrokerDetails (Broker, FutureID, Commission, MinCommission) VALUES (@B, @P, 2.5, 30)", "@B", broker, "@P", product)
        ' The customer is reached in three steps: brkCustomers, then its
        ' cmnInternationalMarketCustomers link, then the details row whose id is the account the
        ' deal records.
        Dim customer As Integer = Insert("INSERT INTO brkCustomers (AccountNumber, CustomerNameAr) VALUES (@N, 'عميل العقود')", "@N", customerNumber)
        Dim link As Integer = Insert("INSERT INTO cmnInternationalMarketCustomers (Customer) VALUES (@C)", "@C", customer)
        Dim account As Integer = Insert("INSERT INTO cmnInternationalMarketCustomersDetails (Customer, AccountType) VALUES (@C, 1)", "@C", link)
        Insert("INSERT INTO cmnFuturesCustomerDetails (FutureID, CustomerCommissionID, Commission, AdditionalCommission, MinCommission) VALUES (@P, @A, 1.5, 5, 25)", "@P", product, "@A", account)
        ' Callers use index 0 for the contract, 1 for the broker and 2 for the account.
        Return New Integer() {contract, broker, account}
    End Function

    ''' <summary>Enters a buy of 10 lots at 4500 (the broker's price 4499) in the form's tab order.</summary>
    Private Shared Sub EnterDeal(ByVal frm As Form, ByVal orderId As String, ByVal ticker As String, ByVal brokerNumber As Integer, ByVal customerNumber As Integer)
        Click(frm, "btnNew")
        Part(Of ComboBox)(frm, "cmbMarkets").SelectedValue = 1
        Enter(frm, "txtOrderID", orderId)
        Enter(frm, "txtTicker", ticker)
        Enter(frm, "txtBroker", brokerNumber.ToString())
        Enter(frm, "txtQuantity", "10")
        Enter(frm, "txtBrokerPrice", "4499")
        Enter(frm, "txtCustomer", customerNumber.ToString())
        Enter(frm, "txtPrice", "4500")
        Part(Of ComboBox)(frm, "CombType").SelectedValue = 0
        Part(Of ComboBox)(frm, "cmbPosition").SelectedValue = 0
    End Sub

    <Fact>
    Public Sub DealIsSavedWithItsCommissionsSteppedBackToSavedUnchangedAndDeleted()
        ' Worked commissions for 10 lots: broker 10 × 2.5 = 25, which is below 30, so 30 is shown;
        ' customer 10 × 1.5 + 5 = 20, which is below 25, so 25 is shown.
        Dim ids() As Integer = Setup("ESZ26", 700, 9001)
        Dim frm As Form = Open("frmFutureTransactions")
        EnterDeal(frm, "T-1", "ESZ26", 700, 9001)
        ' The name labels are filled as the ticker and customer boxes are left, before anything is
        ' saved.
        Assert.Equal("E-mini", Part(Of Label)(frm, "lblFutureName").Text)
        Assert.Equal("عميل العقود", Part(Of Label)(frm, "lblCustomerName").Text)
        Assert.Equal("30", Part(Of TextBox)(frm, "txtBrokerCommission").Text)
        Assert.Equal("25", Part(Of TextBox)(frm, "txtCommission").Text)
        ' With no answers queued, any message box is answered OK; passing the texts to Assert.True
        ' makes a failure show which messages appeared.
        Dim shown As List(Of String) = Answering(Sub() Click(frm, "btnSaveButton"), {})
        Assert.True(shown.Count = 0, String.Join(vbLf, shown))
        Dim deal As DataRow = Rows("SELECT ID, FutureID, Broker, Account, Quantity, Price, Amount, BrokerAmount, Commission, BrokerCommission, OrderType, Status, Date " &
            "FROM prtFuturesPortfolioTransactions WHERE OrderID = 'T-1'").Rows(0)
        ' Skip(1) drops the generated ID. Dates are cut to the day so they can equal Today. Amount
        ' is 10 × 4500 = 45,000 and BrokerAmount 10 × 4499 = 44,990, with no factor for the
        ' contract size of 50.
        Assert.Equal(New Object() {ids(0), ids(1), ids(2), 10, 4500.0, 45000.0, 44990.0, 25.0, 30.0, 0, 0, Today},
            deal.ItemArray.Skip(1).Select(Function(v) If(TypeOf v Is Date, CDate(v).Date, v)).ToArray())
        ' A second deal of another type is saved, so that stepping back has a different record to
        ' leave.
        EnterDeal(frm, "T-2", "ESZ26", 700, 9001)
        Part(Of ComboBox)(frm, "CombType").SelectedValue = 1
        Assert.Empty(Answering(Sub() Click(frm, "btnSaveButton"), {}))
        ' Stepping back must reload every field of T-1, including its type 0, over the type 1
        ' entry just saved.
        Click(frm, "btnPrevious")
        Assert.Equal("T-1", Part(Of TextBox)(frm, "txtOrderID").Text)
        Assert.Equal(0, Part(Of ComboBox)(frm, "CombType").SelectedValue)
        Assert.Equal("ESZ26", Part(Of TextBox)(frm, "txtTicker").Text)
        Assert.Equal("9001", Part(Of TextBox)(frm, "txtCustomer").Text)
        Assert.Equal("700", Part(Of TextBox)(frm, "txtBroker").Text)
        ' Saving the reloaded record unchanged must update T-1 in place; the query below checks
        ' that its order id, type and quantity are kept.
        Assert.Empty(Answering(Sub() Click(frm, "btnSaveButton"), {}))
        Assert.Equal(New Object() {"T-1", 0, 10}, Rows("SELECT OrderID, OrderType, Quantity FROM prtFuturesPortfolioTransactions WHERE ID = @ID", "@ID", deal("ID")).Rows(0).ItemArray)
        ' Deleting is checked by the ID read before, so the T-2 row plays no part in the check.
        Click(frm, "btnDelete")
        Assert.Empty(Rows("SELECT ID FROM prtFuturesPortfolioTransactions WHERE ID = @ID", "@ID", deal("ID")).Rows)
        frm.Close()
    End Sub

    <Fact>
    Public Sub TheBrokersCommissionWaitsForABrokerAndStaysWhenTheBrokerHasNoFile()
        ' Setup gives broker 702 a commission row; broker 703 below gets none.
        Setup("YMZ26", 702, 9003)
        Insert("INSERT INTO cmnBrokers (AccountNumber, BrokerNameAr, InternationalBroker) VALUES (703, 'وسيط بلا عمولة', 1)")
        Dim frm As Form = Open("frmFutureTransactions")
        Click(frm, "btnNew")
        Part(Of ComboBox)(frm, "cmbMarkets").SelectedValue = 1
        Enter(frm, "txtTicker", "YMZ26")
        Enter(frm, "txtQuantity", "10")
        ' Type sets the text without leaving the box, so no leave handler runs for the broker
        ' price or the broker until Leaving.
        Type(frm, "txtBrokerPrice", "4499")
        Type(frm, "txtBroker", "703")
        ' Leaving the broker box must show exactly this one message.
        Assert.Equal({"لا يوجد ملف عمولة لهذا الوسيط"}, Leaving(frm, "txtBroker"))
        Dim commission As String = Part(Of TextBox)(frm, "txtBrokerCommission").Text
        ' After the quantity changes from 10 to 12, the broker commission must keep the value it
        ' had, so no commission is worked out for a broker without a row.
        Enter(frm, "txtQuantity", "12")
        Assert.Equal(commission, Part(Of TextBox)(frm, "txtBrokerCommission").Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub AWrongTickerIsMarkedAndTheDealIsNotSaved()
        ' There is no Setup here, so neither the ticker nor any customer exists.
        Dim frm As Form = Open("frmFutureTransactions")
        Click(frm, "btnNew")
        Enter(frm, "txtOrderID", "T-BAD")
        Enter(frm, "txtTicker", "NOPE")
        Dim er As ErrorProvider = Part(Of ErrorProvider)(frm, "er")
        Assert.Equal("الرمز الحرفي خاطئ", er.GetError(Part(Of Control)(frm, "txtTicker")))
        ' The messages from this save are not checked; the test only needs the error marks and the
        ' missing row.
        Answering(Sub() Click(frm, "btnSaveButton"), {})
        ' The customer box was never filled, so the save marks it as well as the ticker.
        Assert.Equal("رقم حساب العميل غير موجود", er.GetError(Part(Of Control)(frm, "txtCustomer")))
        Assert.Empty(Rows("SELECT ID FROM prtFuturesPortfolioTransactions WHERE OrderID = 'T-BAD'").Rows)
        frm.Close()
    End Sub

    <Fact>
    Public Sub AReadOnlyDayRefusesTheSaveUnlessTheSettingAndTheUsersRightAllowIt()
        Setup("NQZ26", 701, 9002)
        ' Status 2 on today's date is what makes the save answer with the read-only message below.
        Rows("INSERT INTO cmnSystemStatus (Date, Status) VALUES (@D, 2); SELECT 1", "@D", Today)
        ' The setting is shared across tests, so its value is kept for the Finally block.
        Dim canOpenClosedDay As Boolean = Common.clsCommon.SystemSettings.CanOpenClosedDay
        Try
            Dim frm As Form = Open("frmFutureTransactions")
            EnterDeal(frm, "T-RO", "NQZ26", 701, 9002)
            Assert.Equal({"The System Is Read Only"}, Answering(Sub() Click(frm, "btnSaveButton"), {}))
            ' The setting alone is not enough: the save is still refused and no row is written.
            Common.clsCommon.SystemSettings.CanOpenClosedDay = True
            Assert.Equal({"The System Is Read Only"}, Answering(Sub() Click(frm, "btnSaveButton"), {}))
            Assert.Empty(Rows("SELECT ID FROM prtFuturesPortfolioTransactions WHERE OrderID = 'T-RO'").Rows)
            ' Only after this right is granted to user 1 does the same save succeed and write one
            ' row.
            Rows("INSERT INTO cmnUserRights (UserID, ProcedureID, RightType) VALUES (1, 524288, 2); SELECT 1")
            Assert.Empty(Answering(Sub() Click(frm, "btnSaveButton"), {}))
            Assert.Single(Rows("SELECT ID FROM prtFuturesPortfolioTransactions WHERE OrderID = 'T-RO'").Rows)
            frm.Close()
        Finally
            Common.clsCommon.SystemSettings.CanOpenClosedDay = canOpenClosedDay
            ' Every status and right row is removed, so later tests do not start on a read-only
            ' day.
            Rows("DELETE FROM cmnSystemStatus; DELETE FROM cmnUserRights; SELECT 1")
        End Try
    End Sub

End Class
