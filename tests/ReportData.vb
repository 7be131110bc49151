''' <summary>
''' Deals of March 2025 that the report tests share, entered once a run: customers 5001 and 5002
''' (trade numbers TR5001, TR5002), contracts CLH25 and CLM25 (1000 barrels), closing prices
''' and the closures posting made of them.
''' D1 5001 buys 10 CLH25 at 70 (03-03), D2 5001 sells 4 CLH25 at 72 (03-05, broker 71.9),
''' D3 5002 buys 5 CLM25 at 71 (03-04), D4 5002 sells 2 CLM25 at 73 (03-06, not posted, broker 72.5).
''' D2 closed 4 of D1; a virtual posting closed 2 of D3 with D4, recorded as D4's open contracts
''' closed by D3, as manual closing may record them. 6 of D1 and 3 of D3 are open.
''' </summary>
Friend Module ReportData

    Public ReadOnly Deals As New Lazy(Of Integer())(AddressOf Enter)

    Private Function Enter() As Integer()
        Dim exchange As Integer = Insert("INSERT INTO cmnFuturesExchanges (Market, Exchange) VALUES (1, 'NYMEX-R')")
        Dim product As Integer = Insert("INSERT INTO cmnFuturesProducts (Name, Ticker, ContractSize, DefaultMargin, Currency, Exchange, PriceFactor) VALUES ('Crude Oil R', 'CLR', 1000, 3000, 1, @E, 1)", "@E", exchange)
        Dim h25 As Integer = Insert("INSERT INTO cmnFutures (Ticker, FutureID, Month, Year, DeliveryDate) VALUES ('CLH25', @P, 3, 2025, '2025-03-20')", "@P", product)
        Dim m25 As Integer = Insert("INSERT INTO cmnFutures (Ticker, FutureID, Month, Year, DeliveryDate) VALUES ('CLM25', @P, 6, 2025, '2025-06-20')", "@P", product)
        Dim broker As Integer = Insert("INSERT INTO cmnBrokers (AccountNumber, BrokerNameAr, InternationalBroker) VALUES (801, 'وسيط التقارير', 1)")
        Insert("INSERT INTO brkInternalBrokers (AccountNumber, IntBrokerNameAr) VALUES (31, 'وسيط داخلي')")
        Dim accounts As New List(Of Integer)
        For Each number As Integer In {5001, 5002}
            Dim customer As Integer = Insert("INSERT INTO brkCustomers (AccountNumber, CustomerNameAr, CustomerNameEn) VALUES (@N, @A, 'Customer')", "@N", number, "@A", If(number = 5001, "O'Brien", "D'Souza"))
            Dim link As Integer = Insert("INSERT INTO cmnInternationalMarketCustomers (Customer) VALUES (@C)", "@C", customer)
            Insert("INSERT INTO cmnFuturesCustomersLink (TradeNumber, CustomerID) VALUES (@T, @C)", "@T", "TR" & number, "@C", link)
            accounts.Add(Insert("INSERT INTO cmnInternationalMarketCustomersDetails (Customer, AccountType, InternalBroker) VALUES (@C, 1, @B)", "@C", link, "@B", If(number = 5001, 31, 0)))
            Insert("INSERT INTO cmnFuturesCustomerDetails (FutureID, CustomerCommissionID, ClosureType) VALUES (@P, @A, 1)", "@P", product, "@A", accounts.Last())
        Next
        Dim deal As Func(Of String, Integer, Integer, Integer, Integer, Double, Double, String, Integer, Integer) =
            Function(order, account, future, type, quantity, price, brokerPrice, day, status) Insert(
                "INSERT INTO prtFuturesPortfolioTransactions (OrderID, Date, TradeDate, DueDate, FutureID, OrderType, positionType, Quantity, Price, Account, Exchange, Commission, Amount, Status, Broker, BrokerCommission, BrokerPrice, BrokerAmount) " &
                "VALUES (@O, @D, @D, @D, @F, @T, 0, @Q, @P, @A, 'NYMEX-R', 20, @Q * @P, @S, @B, 10, @BP, @Q * @BP)",
                "@O", order, "@D", Date.Parse(day), "@F", future, "@T", type, "@Q", quantity, "@P", price, "@A", account, "@S", status, "@B", broker, "@BP", brokerPrice)
        Dim d1 As Integer = deal("R-1", accounts(0), h25, 0, 10, 70, 70, "2025-03-03", 2)
        Dim d2 As Integer = deal("R-2", accounts(0), h25, 1, 4, 72, 71.9, "2025-03-05", 2)
        Dim d3 As Integer = deal("R-3", accounts(1), m25, 0, 5, 71, 71, "2025-03-04", 2)
        Dim d4 As Integer = deal("R-4", accounts(1), m25, 1, 2, 73, 72.5, "2025-03-06", 0)
        Dim closure As Integer = Insert("INSERT INTO prtFuturesDealsClosure (date, status) VALUES ('2025-03-05', 2)")
        Dim virtualClosure As Integer = Insert("INSERT INTO prtFuturesDealsClosure (date, status) VALUES ('2025-03-06', 0)")
        Rows("INSERT INTO prtFuturesDealsClosureDetails (closureId, openDeal, openContracts, closeDeal, closeContracts) VALUES " &
             "(@C, @D1, 4, @D2, 4), (@C, @D1, 6, 0, 0), (@V, @D4, 2, @D3, 2), (@V, @D3, 3, 0, 0); SELECT 1",
             "@C", closure, "@V", virtualClosure, "@D1", d1, "@D2", d2, "@D3", d3, "@D4", d4)
        Rows("INSERT INTO prtFuturesClosingPrices (Future, Date, Price) VALUES (@H, '2025-03-05', 71.5), (@H, '2025-03-06', 72), (@M, '2025-03-06', 74); SELECT 1", "@H", h25, "@M", m25)
        Return New Integer() {d1, d2, d3, d4}
    End Function

    ''' <summary>Presses the report form's OK button; returns the messages it showed.</summary>
    Public Function RunReport(ByVal frm As Form) As List(Of String)
        Return Answering(Sub() Click(frm, "btnOk"), {})
    End Function

    ''' <summary>The report the form handed to its viewer.</summary>
    Private Function Report(ByVal frm As Form) As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Return CType(Part(Of CrystalDecisions.Windows.Forms.CrystalReportViewer)(frm, "CrystalReportViewer1").ReportSource, CrystalDecisions.CrystalReports.Engine.ReportDocument)
    End Function

    ''' <summary>The rows the form handed to its report under that table name.</summary>
    Public Function Reported(ByVal frm As Form, ByVal table As String) As DataTable
        Return Report(frm).Database.Tables(table).DataSource
    End Function

    ''' <summary>The text of one of the report's formulas.</summary>
    Public Function Formula(ByVal frm As Form, ByVal name As String) As String
        Return Report(frm).DataDefinition.FormulaFields(name).Text
    End Function

    ''' <summary>The values of one column, in row order.</summary>
    Public Function Column(ByVal table As DataTable, ByVal name As String) As Object()
        Return table.Rows.Cast(Of DataRow).Select(Function(r) r(name)).ToArray()
    End Function

End Module
