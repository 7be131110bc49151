''' <summary>
''' The import of a broker's statement (importing mode 1, as the settings give) and of closing
''' prices, from the workbooks in tests/data dated 2026-01-15: I-1 buys 4 ZCH26 at 450.25 for
''' trade number TR6001 and I-2 sells 6 at 455.5 for TR6002, through broker 901.
''' </summary>
Public Class TransactionImportTests
    Implements IDisposable

    ''' <summary>
    ''' The mode is read when the test class is constructed, before any test changes it, so Dispose
    ''' can put it back; xUnit builds a new instance for each test, so each test's change is undone
    ''' after that test.
    ''' </summary>
    Private ReadOnly m_Mode As Common.clsCommon.FututesImportfingMode = Common.clsCommon.SystemSettings.FuturesImportingMode

    ''' <summary>Puts back the importing mode that a test set.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The shared setting goes back to what it was before the test, so a Mode2 or Mode3 test
        ' leaves nothing behind for whatever runs next.
        Common.clsCommon.SystemSettings.FuturesImportingMode = m_Mode
    End Sub

    Private Shared Function DataFile(ByVal name As String) As String
        ' Workbooks are looked up in a data folder under the test run's base directory, so they
        ' must be present there at run time.
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
    End Function

    ''' <summary>
    ''' Product ZC (statement prices in hundredths) in a currency of id 17 with 2 digits; the broker charges 2.1 a lot (at least 12),
    ''' the customers 2.5 a lot plus 1 (at least 10).
    ''' </summary>
    Private Shared Sub Setup()
        ' Several tests call Setup, and the ZC check makes repeat calls do nothing, so the rows
        ' are inserted once per database and reused after that.
        If Rows("SELECT ID FROM cmnFuturesProducts WHERE Ticker = 'ZC'").Rows.Count > 0 Then Return
        Insert("INSERT INTO cmnCurrencies (Currency, NameAr, NameEn, NumberOfDigits) VALUES (17, 'عملة', 'Currency', 2)")
        ' Each Insert result is used as the key of the new row for the rows that refer to it, here
        ' the product's key for the contract and the broker details.
        Dim product As Integer = Insert("INSERT INTO cmnFuturesProducts (Name, Ticker, ContractSize, DefaultMargin, Currency, PriceFactor) VALUES ('Corn', 'ZC', 50, 800, 17, 100)")
        Insert("INSERT INTO cmnFutures (Ticker, FutureID, Month, Year, DeliveryDate) VALUES ('ZCH26', @P, 3, 2026, '2026-03-13')", "@P", product)
        Dim broker As Integer = Insert("INSERT INTO cmnBrokers (AccountNumber, BrokerNameAr, InternationalBroker) VALUES (901, 'وسيط الاستيراد', 1)")
        ' With these rates the broker commission stays at the minimum of 12 up to 5 lots (5 × 2.1
        ' = 10.5) and rises above it from 6 lots (12.6), as the asserted values show.
        Insert("INSERT INTO cmnFuturesBrokerDetails (Broker, FutureID, Commission, MinCommission) VALUES (@B, @P, 2.1, 12)", "@B", broker, "@P", product)
        For Each number As Integer In {6001, 6002}
            ' Each trade number gets its own chain of rows: a brkCustomers account, an
            ' international market customer, a link from the trade number, an account of type 1
            ' and a commission row.
            Dim customer As Integer = Insert("INSERT INTO cmnInternationalMarketCustomers (Customer) VALUES (@C)", "@C", Insert("INSERT INTO brkCustomers (AccountNumber, CustomerNameAr) VALUES (@N, 'مستورد')", "@N", number))
            Insert("INSERT INTO cmnFuturesCustomersLink (TradeNumber, CustomerID) VALUES (@T, @C)", "@T", "TR" & number, "@C", customer)
            Dim account As Integer = Insert("INSERT INTO cmnInternationalMarketCustomersDetails (Customer, AccountType) VALUES (@C, 1)", "@C", customer)
            ' With 2.5 a lot plus 1, the minimum of 10 applies below 4 lots, for example 3 × 2.5 +
            ' 1 = 8.5, which becomes 10.
            Insert("INSERT INTO cmnFuturesCustomerDetails (FutureID, CustomerCommissionID, Commission, AdditionalCommission, MinCommission, ClosureType) VALUES (@P, @A, 2.5, 1, 10, 1)", "@P", product, "@A", account)
        Next
    End Sub

    Private Shared Function OpenImport(ByVal workbook As String, Optional ByVal mode As Common.clsCommon.FututesImportfingMode = Common.clsCommon.FututesImportfingMode.Mode1) As Form
        Setup()
        Dim frm As Form = Open("frmImportFuturesTransactions")
        Common.clsCommon.SystemSettings.FuturesImportingMode = mode
        Enter(frm, "txtBroker", "901")
        Part(Of ComboBox)(frm, "cmbMarket").SelectedValue = 1
        ' The path is written straight into the text box rather than chosen through a file dialog.
        Part(Of TextBox)(frm, "txtBrowse").Text = DataFile(workbook)
        Return frm
    End Function

    ''' <summary>
    ''' Clicks btnImport through Answering, which passes each message's text to answer. A
    ''' frmPrintToDefine or frmGridShow that opens goes to the list action instead. The tests read
    ''' the returned list as the texts shown during the import, with DONE last when the import
    ''' completes.
    ''' </summary>
    Private Shared Function Import(ByVal frm As Form, ByVal answer As Func(Of String, DialogResult), Optional ByVal listed As List(Of DataTable) = Nothing) As List(Of String)
        Dim list As Action(Of Form) = Sub(dialog)
                                          ' Copy keeps the rows readable after the dialog is
                                          ' cancelled and closed, and only tests that pass a list
                                          ' collect them.
                                          If listed IsNot Nothing Then listed.Add(CType(Part(Of DataGridView)(dialog, "grdRows").DataSource, DataTable).Copy())
                                          dialog.DialogResult = DialogResult.Cancel
                                      End Sub
        Dim lists As New Dictionary(Of System.Type, Action(Of Form)) From {{GetType(Common.frmPrintToDefine), list}, {GetType(Common.frmGridShow), list}}
        Return Answering(Sub() Click(frm, "btnImport"), {}, lists, True, answer)
    End Function

    Private Shared Function Imported() As DataTable
        ' Ordered by OrderID, so row 0 is always I-1 and row 1 is always I-2.
        Return Rows("SELECT OrderID, OrderType, Quantity, Price, Amount, Commission, BrokerCommission, Status FROM prtFuturesPortfolioTransactions WHERE OrderID IN ('I-1', 'I-2') ORDER BY OrderID")
    End Function

    <Fact>
    Public Sub StatementIsImportedWithCommissionsOnceAndAgainAfterItsDeletion()
        Dim frm As Form = OpenImport("statement.xls")
        Assert.Equal("DONE", Import(frm, Function(text) DialogResult.No).Last())
        ' Amount is quantity times price, without the contract size of 50: 4 × 450.25 = 1801 and 6
        ' × 455.5 = 2733. OrderType 0 is I-1's buy and 1 is I-2's sell.
        Dim deals As DataTable = Imported()
        ' I-1: 4 × 2.5 + 1 = 11, broker 4 × 2.1 = 8.4 → 12; I-2: 6 × 2.5 + 1 = 16, broker 12.6.
        Assert.Equal(New Object() {"I-1", 0, 4, 450.25, 1801.0, 11.0, 12.0, 0}, deals.Rows(0).ItemArray)
        Assert.Equal(New Object() {"I-2", 1, 6, 455.5, 2733.0, 16.0, 12.6, 0}, deals.Rows(1).ItemArray)
        Dim listed As New List(Of DataTable)
        ' A second import of the same file, with every question answered No, does not reach DONE,
        ' and both already-imported orders appear together in a single listing.
        Assert.DoesNotContain("DONE", Import(frm, Function(text) DialogResult.No, listed))
        Assert.Equal(New Object() {"I-1", "I-2"}, Column(listed.Single(), "OrderID"))
        Dim first As Object() = Column(Rows("SELECT ID FROM prtFuturesPortfolioTransactions WHERE OrderID = 'I-1'"), "ID")
        ' Only the message that starts with this prefix is answered Yes; every other message gets
        ' No.
        Assert.Equal("DONE", Import(frm, Function(text) If(text.StartsWith("يوجد حركات مسحوبة"), DialogResult.Yes, DialogResult.No)).Last())
        Assert.NotEqual(first, Column(Rows("SELECT ID FROM prtFuturesPortfolioTransactions WHERE OrderID = 'I-1'"), "ID"))
        ' Still two rows after the reimport, so the old rows did not remain next to the new ones.
        Assert.Equal(2, Imported().Rows.Count)
        frm.Close()
    End Sub

    <Fact>
    Public Sub UndefinedProductsContractsAndCustomersAreListedInsteadOfImported()
        Dim frm As Form = OpenImport("undefined.xls")
        Dim listed As New List(Of DataTable)
        Dim shown As List(Of String) = Import(frm, Function(text) DialogResult.No, listed)
        Assert.Contains("يوجد انواع عقود غير معرفة", shown)
        Assert.Contains("يوجد عملاء غير معرفين ", shown)
        ' Listings arrive in order: unknown product, then unknown contracts (ZCK26 because Setup
        ' defines only ZCH26), then unknown trade numbers.
        Assert.Equal(New Object() {"XX"}, Column(listed(0), "FieldToPrint"))
        Assert.Equal(New Object() {"XXH26", "ZCK26"}, Column(listed(1), "FieldToPrint"))
        Assert.Equal(New Object() {"TR9999"}, Column(listed(2), "FieldToPrint"))
        Assert.Empty(Rows("SELECT ID FROM prtFuturesPortfolioTransactions WHERE OrderID IN ('U-1', 'U-2')").Rows)
        frm.Close()
        ' A customer's commission file without a rate is listed too.
        Dim noRate As String = "UPDATE cmnFuturesCustomerDetails SET Commission = @R WHERE CustomerCommissionID IN " &
            "(SELECT d.ID FROM cmnInternationalMarketCustomersDetails d INNER JOIN cmnFuturesCustomersLink l ON l.CustomerID = d.Customer WHERE l.TradeNumber = 'TR6002'); SELECT 1"
        ' The batch ends in SELECT 1 so that running it through Rows yields a result table. A NULL
        ' rate removes only TR6002's commission.
        Rows(noRate, "@R", DBNull.Value)
        Try
            frm = OpenImport("statement.xls")
            listed.Clear()
            Assert.Contains("يوجد عملاء غير معرفة عمولاتهم", Import(frm, Function(text) DialogResult.No, listed))
            ' Each entry joins the trade number and the product ticker.
            Assert.Equal(New Object() {"TR6002 - ZC"}, Column(listed.Last(), "TradeNo"))
            frm.Close()
        Finally
            ' Restored in Finally, so the 2.5 rate returns even if an assertion fails, and later
            ' tests keep the commissions that Setup defined.
            Rows(noRate, "@R", 2.5)
        End Try
    End Sub

    <Fact>
    Public Sub ClosingPricesAreImportedAnUnknownTickerDroppedAndAChangeBeyondTheAllowedPercentShown()
        Setup()
        Dim future As Integer = CInt(Rows("SELECT ID FROM cmnFutures WHERE Ticker = 'ZCH26'").Rows(0)(0))
        ' The price for the day before is what the imported price is measured against.
        Insert("INSERT INTO prtFuturesClosingPrices (Future, Date, Price) VALUES (@F, '2026-01-14', 420)", "@F", future)
        Dim frm As Form = OpenImport("prices.xls")
        Part(Of CheckBox)(frm, "chkClosingPrices").Checked = True
        Dim listed As New List(Of DataTable)
        Dim shown As List(Of String) = Import(frm, Function(text) DialogResult.Yes, listed)
        Assert.Contains("يوجد عقود غير معرفة", shown)
        Assert.Contains("يوجد اسعار خارج الحد المسموح", shown)
        Assert.Equal("DONE", shown.Last())
        Assert.Equal(New Object() {"ZCZ99"}, Column(listed(0), "FieldToPrint"))
        ' The row holds the ticker, the new price and the previous price. The change is (470 −
        ' 420) / 420, about 11.9%, and this case is flagged.
        Assert.Equal(New Object() {"ZCH26", 470.0, 420.0}, listed(1).Rows(0).ItemArray)
        Assert.Equal(470.0, Rows("SELECT Price FROM prtFuturesClosingPrices WHERE Future = @F AND Date = '2026-01-15'", "@F", future).Rows(0)(0))
        frm.Close()
    End Sub

    <Fact>
    Public Sub ABrokersOrderFileIsKeptAndItsFilledOrdersImported()
        ' The order file's rows are kept in PrtFuturesTransactionsTemp with integer OrderIDs,
        ' while the portfolio holds OrderID as text.
        Dim frm As Form = OpenImport("statement-mode2.xls", Common.clsCommon.FututesImportfingMode.Mode2)
        Assert.Equal("DONE", Import(frm, Function(text) DialogResult.No).Last())
        Assert.Equal(New Object() {2001, 2002}, Column(Rows("SELECT OrderID FROM PrtFuturesTransactionsTemp WHERE OrderID IN (2001, 2002) ORDER BY OrderID"), "OrderID"))
        ' 3 lots: 3 × 2.5 + 1 = 8.5 → at least 10; the broker 6.3 → 12. The unfilled order is left out.
        Assert.Equal(New Object() {"2001", 0, 3, 451.0, 1353.0, 10.0, 12.0, 0}, Rows("SELECT OrderID, OrderType, Quantity, Price, Amount, Commission, BrokerCommission, Status " &
            "FROM prtFuturesPortfolioTransactions WHERE OrderID IN ('2001', '2002')").Rows.Cast(Of DataRow).Single().ItemArray)
        frm.Close()
    End Sub

    <Fact>
    Public Sub AFillsFileIsImportedWithPricesByTheProductsFactor()
        Dim frm As Form = OpenImport("statement-mode3.xls", Common.clsCommon.FututesImportfingMode.Mode3)
        Assert.Equal("DONE", Import(frm, Function(text) DialogResult.No).Last())
        ' 45200 / 100 = 452; 2 lots: 2 × 2.5 + 1 = 6 → at least 10; the broker 4.2 → 12.
        Assert.Equal(New Object() {1, 2, 452.0, 904.0, 10.0, 12.0}, Rows("SELECT OrderType, Quantity, Price, Amount, Commission, BrokerCommission " &
            "FROM prtFuturesPortfolioTransactions WHERE OrderID = 'M3-1'").Rows(0).ItemArray)
        frm.Close()
    End Sub

End Class
