''' <summary>
''' Exchanges, products, their months and contracts, entered through the data-entry forms.
''' </summary>
Public Class ReferenceDataTests

    <Fact>
    Public Sub ExchangesAreAddedChangedSteppedAndDeleted()
        Dim frm As Form = Open("frmFuturesExchanges")
        Click(frm, "btnNew")
        Type(frm, "txtExchange", "Eurex test")
        Part(Of ComboBox)(frm, "cmbMarket").SelectedValue = 2
        ' An empty message list means the save went through without a question or error.
        Assert.Empty(Answering(Sub() Click(frm, "btnSave"), {}))
        Click(frm, "btnNew")
        Type(frm, "txtExchange", "CME test")
        Assert.Empty(Answering(Sub() Click(frm, "btnSave"), {}))
        ' Ordering by ID puts the first saved exchange, Eurex test, in row 0.
        Dim saved As DataTable = Rows("SELECT ID, Market FROM cmnFuturesExchanges WHERE Exchange IN ('Eurex test', 'CME test') ORDER BY ID")
        Assert.Equal(2, saved.Rows.Count)
        Assert.Equal(2, saved.Rows(0)("Market"))
        ' Previous from the second record goes back to the first one saved.
        Click(frm, "btnPrevious")
        Assert.Equal("Eurex test", Part(Of TextBox)(frm, "txtExchange").Text)
        Type(frm, "txtExchange", "Eurex")
        ' Saving on an existing record updates it in place; the query below finds the renamed row
        ' under the same ID.
        Click(frm, "btnSave")
        Click(frm, "btnNext")
        ' Next returns to CME test, which Delete removes, leaving only the renamed first row.
        Click(frm, "btnDelete")
        Assert.Equal("Eurex", Rows("SELECT Exchange FROM cmnFuturesExchanges WHERE ID = @ID", "@ID", saved.Rows(0)("ID")).Rows(0)(0))
        Assert.Empty(Rows("SELECT ID FROM cmnFuturesExchanges WHERE ID = @ID", "@ID", saved.Rows(1)("ID")).Rows)
        frm.Close()
    End Sub


    ''' <summary>A product saved directly in the database, shown last in frmFuturesProducts.</summary>
    Private Shared Function NewProduct(ByVal ticker As String) As Integer
        ' Name and ticker are the same text with no exchange. As the newest insert, the product is
        ' the one btnLast shows.
        Return Insert("INSERT INTO cmnFuturesProducts (Name, Ticker, ContractSize, DefaultMargin, PriceFactor, Currency, Exchange) " &
            "VALUES (@Ticker, @Ticker, 1000, 2000, 1, 1, NULL)", "@Ticker", ticker)
    End Function

    ''' <summary>Opens frmFuturesProducts on its last product and hands the dialog its button opens to the handler.</summary>
    Private Shared Sub OpenFromLastProduct(ByVal button As String, ByVal dialog As System.Type, ByVal handler As Action(Of Form))
        Dim products As Form = Open("frmFuturesProducts")
        Click(products, "btnLast")
        Dim shown As List(Of String) = Answering(Sub() Click(products, button), {}, New Dictionary(Of System.Type, Action(Of Form)) From {{dialog, handler}})
        ' The assertion message joins any shown texts so that a failure reports what the form
        ' said.
        Assert.True(shown.Count = 0, String.Join(vbLf, shown))
        products.Close()
    End Sub

    <Fact>
    Public Sub ProductIsSavedWithBrokerAndCustomerCommissionFiles()
        Dim exchange As Integer = Insert("INSERT INTO cmnFuturesExchanges (Market, Exchange) VALUES (1, 'NYMEX')")
        Dim broker As Integer = Insert("INSERT INTO cmnBrokers (AccountNumber, BrokerNameAr, InternationalBroker) VALUES (501, 'وسيط', 1)")
        Dim otherBroker As Integer = Insert("INSERT INTO cmnBrokers (AccountNumber, BrokerNameAr, InternationalBroker) VALUES (502, 'وسيط أوروبي', 1)")
        ' Broker 501 is linked to market 1, the market of the NYMEX exchange; broker 502 is linked
        ' to market 2.
        Rows("INSERT INTO cmnInterantionalMarketsBrokers (Market, Broker) VALUES (1, @B), (2, @O); SELECT 1", "@B", broker, "@O", otherBroker)
        Dim customer As Integer = Insert("INSERT INTO cmnInternationalMarketCustomers (Customer) VALUES (@C)", "@C", Insert("INSERT INTO brkCustomers (AccountNumber) VALUES (601)"))
        Dim account As Integer = Insert("INSERT INTO cmnInternationalMarketCustomersDetails (Customer, AccountType) VALUES (@C, 1)", "@C", customer)
        Dim frm As Form = Open("frmFuturesProducts")
        Click(frm, "btnNew")
        Type(frm, "txtTicker", "CL")
        Type(frm, "txtName", "Crude Oil")
        Type(frm, "txtContractSize", "1000")
        Type(frm, "txtMargin", "5000")
        Type(frm, "txtCommission", "12.5")
        Type(frm, "txtMinCommission", "10")
        Type(frm, "txtBrokerCommission", "4")
        Part(Of ComboBox)(frm, "cmbExchange").SelectedValue = exchange
        Part(Of ComboBox)(frm, "combCurrency").SelectedValue = 1
        ' Save asks exactly one question, answered Yes, before the product and its commission
        ' files are written.
        Dim shown As List(Of String) = Answering(Sub() Click(frm, "btnSave"), {DialogResult.Yes})
        Assert.Equal(1, shown.Count)
        Dim product As DataRow = Rows("SELECT ID, Name, ContractSize, Exchange, PriceFactor FROM cmnFuturesProducts WHERE Ticker = 'CL'").Rows(0)
        Assert.Equal("Crude Oil", product("Name"))
        Assert.Equal(exchange, product("Exchange"))
        Assert.Equal(1.0, product("PriceFactor"))
        ' The broker commission of 4 is stored only for the broker of the product's market, not
        ' for the market 2 broker.
        Assert.Equal(4.0, Rows("SELECT Commission FROM cmnFuturesBrokerDetails WHERE Broker = @B AND FutureID = @P", "@B", broker, "@P", product("ID")).Rows(0)(0))
        Assert.Empty(Rows("SELECT Commission FROM cmnFuturesBrokerDetails WHERE Broker = @B", "@B", otherBroker).Rows)
        Dim file As DataRow = Rows("SELECT Margin, Commission, MinCommission FROM cmnFuturesCustomerDetails WHERE CustomerCommissionID = @A AND FutureID = @P", "@A", account, "@P", product("ID")).Rows(0)
        ' The customer file takes the form's margin, commission and minimum commission for account
        ' type 1.
        Assert.Equal(New Object() {5000.0, 12.5, 10.0}, file.ItemArray)
        ' The months button becomes usable once the product exists.
        Assert.True(Part(Of Button)(frm, "btnMonth").Enabled)
        Click(frm, "btnNew")
        ' Browsing and picking ticker CL reloads the saved product into the cleared form.
        Answering(Sub() Click(frm, "btnBrowse"), {}, Picking("CL"))
        Assert.Equal("Crude Oil", Part(Of TextBox)(frm, "txtName").Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub AProductWithAnEmptyBrokerCommissionIsNeitherSavedNorShownAsSaved()
        NewProduct("NGL")
        Dim frm As Form = Open("frmFuturesProducts")
        Click(frm, "btnNew")
        Type(frm, "txtTicker", "NG")
        Type(frm, "txtName", "Natural Gas")
        Type(frm, "txtContractSize", "10000")
        Part(Of ComboBox)(frm, "combCurrency").SelectedValue = 1
        ' Saving with txtBrokerCommission empty shows one message and stores nothing.
        Assert.Single(Answering(Sub() Click(frm, "btnSave"), {}))
        Assert.Empty(Rows("SELECT ID FROM cmnFuturesProducts WHERE Ticker = 'NG'").Rows)
        ' The months button stays disabled, since no product was saved.
        Assert.False(Part(Of Button)(frm, "btnMonth").Enabled)
        frm.Close()
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub MonthsAreAddedAndSteppedWithinTheirProduct()
        Dim other As Integer = NewProduct("OTHER")
        ' A month under another product checks that the dialog steps only through its own
        ' product's months.
        Insert("INSERT INTO cmnFuturesMonths (FutureProductID, Month) VALUES (@P, 1)", "@P", other)
        Dim product As Integer = NewProduct("GC")
        Dim months As New List(Of Object)
        OpenFromLastProduct("btnMonth", GetType(FuturesLibrary.frmFutureMonths),
            Sub(dialog)
                For Each month As Integer In {3, 6, 12}
                    Click(dialog, "btnNew")
                    Part(Of ComboBox)(dialog, "cmbMonth").SelectedValue = month
                    Click(dialog, "btnSave")
                Next
                ' After saving 12, Previous shows 6. First then shows 3, and Previous at the first
                ' record stays on 3.
                Click(dialog, "btnPrevious")
                months.Add(Part(Of ComboBox)(dialog, "cmbMonth").SelectedValue)
                Click(dialog, "btnFirst")
                months.Add(Part(Of ComboBox)(dialog, "cmbMonth").SelectedValue)
                Click(dialog, "btnPrevious")
                months.Add(Part(Of ComboBox)(dialog, "cmbMonth").SelectedValue)
                Click(dialog, "btnLast")
                ' Last goes to month 12, which is deleted, so only 3 and 6 remain stored for GC.
                Click(dialog, "btnDelete")
                Click(dialog, "btnClose")
            End Sub)
        Assert.Equal(New Object() {6, 3, 3}, months.ToArray())
        Dim saved As DataTable = Rows("SELECT Month FROM cmnFuturesMonths WHERE FutureProductID = @P", "@P", product)
        Assert.Equal(New Object() {3, 6}, saved.Rows.Cast(Of DataRow).Select(Function(r) r(0)).ToArray())
    End Sub

    <Fact>
    Public Sub ContractIsSavedShownAgainAndANegativeYearIsRefused()
        Dim product As Integer = NewProduct("SI")
        Rows("INSERT INTO cmnFuturesMonths (FutureProductID, Month) VALUES (@P, 9), (@P, 12); SELECT 1", "@P", product)
        Dim yearError As String = Nothing
        Dim shown As New List(Of String)
        OpenFromLastProduct("btnFutures", GetType(FuturesLibrary.frmFutures),
            Sub(dialog)
                Click(dialog, "btnNew")
                Type(dialog, "txtTicker", "SIU27")
                Part(Of ComboBox)(dialog, "cmbMonth").SelectedValue = 9
                ' A negative year is refused on save, with the error provider's text set on
                ' txtYear.
                Type(dialog, "txtYear", "-2027")
                Click(dialog, "btnSave")
                yearError = Part(Of ErrorProvider)(dialog, "errP").GetError(Part(Of Control)(dialog, "txtYear"))
                Type(dialog, "txtYear", "2027")
                Part(Of DateTimePicker)(dialog, "dtExpiry").Value = New Date(2027, 9, 20)
                Click(dialog, "btnSave")
                ' The second contract is saved with the expiry left at the picker's value.
                Click(dialog, "btnNew")
                Type(dialog, "txtTicker", "SIZ27")
                Part(Of ComboBox)(dialog, "cmbMonth").SelectedValue = 12
                Type(dialog, "txtYear", "2027")
                Click(dialog, "btnSave")
                ' Next from the last saved contract stays on SIZ27. First then shows SIU27 with
                ' the year and expiry it was saved with.
                Click(dialog, "btnNext")
                shown.Add(Part(Of TextBox)(dialog, "txtTicker").Text)
                Click(dialog, "btnFirst")
                shown.AddRange({Part(Of TextBox)(dialog, "txtTicker").Text, Part(Of TextBox)(dialog, "txtYear").Text, Part(Of DateTimePicker)(dialog, "dtExpiry").Value.ToString("yyyy-MM-dd")})
                ' Saving an unchanged contract shows no message.
                shown.AddRange(Answering(Sub() Click(dialog, "btnSave"), {}))
                Click(dialog, "btnClose")
            End Sub)
        Assert.Equal("السنة خاطئة", yearError)
        Assert.Equal({"SIZ27", "SIU27", "2027", "2027-09-20"}, shown)
        Dim contract As DataRow = Rows("SELECT FutureID, Month, Year, DeliveryDate FROM cmnFutures WHERE Ticker = 'SIU27'").Rows(0)
        ' The stored contract carries the product's ID, month 9, year 2027 and the chosen expiry
        ' as its delivery date.
        Assert.Equal(New Object() {product, 9, 2027, New Date(2027, 9, 20)}, contract.ItemArray)
    End Sub

End Class
