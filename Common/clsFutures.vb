Imports System.Data.SqlClient

''' <summary>
''' Futures contracts and products, and the customers' and brokers' futures commission files.
''' </summary>
Public Class clsFutures
    Inherits DataAccess

    Public Enum PositionType
        Open = 0
        Close = 1
    End Enum

    ''' <summary>The currency of the contract's product, 0 when there is none.</summary>
    Public Function GetFutureCurrency(ByVal futureId As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As Integer
        Return CInt(If(GetValue(Transaction, "SELECT p.Currency FROM cmnFutures f INNER JOIN cmnFuturesProducts p ON f.FutureID = p.ID WHERE f.ID = @ID", "@ID", futureId), 0))
    End Function

    ''' <summary>The ticker of the product with that id (its callers hold a product id), "" when there is none.</summary>
    Public Function GetFutureProductTickerByFutureID(ByVal productId As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As String
        Return CStr(If(GetValue(Transaction, "SELECT Ticker FROM cmnFuturesProducts WHERE ID = @ID", "@ID", productId), ""))
    End Function

    ''' <summary>The divisor of the product's statement prices (0 when it has none).</summary>
    Public Function GetFutureProductPriceFactor(ByVal productTicker As String, Optional ByVal Transaction As SqlTransaction = Nothing) As Double
        Return CDbl(If(GetValue(Transaction, "SELECT PriceFactor FROM cmnFuturesProducts WHERE Ticker = @Ticker", "@Ticker", productTicker), 0))
    End Function

    ''' <summary>
    ''' The contract ticker of a product and a statement's contract month ("MAR25", "Mar-25" with
    ''' separator "-", or a month number): the product ticker, the month's code and the year's last
    ''' two digits, e.g. CL + H + 25.
    ''' </summary>
    Public Function GetFutureSymbolByProductAndMonth(ByVal product As String, ByVal contract As String, ByVal calendar As DataTable, Optional ByVal Transaction As SqlTransaction = Nothing, Optional ByVal separator As String = "") As String
        Dim parts As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(contract.Trim(), "^([A-Za-z]+|\d{1,2})" & Text.RegularExpressions.Regex.Escape(separator) & "\s*(\d{2,4})$")
        If Not parts.Success Then Return ""
        Dim month As String = parts.Groups(1).Value
        For Each row As DataRow In calendar.Rows
            If month = CStr(row("Month")) OrElse CStr(row("NameEn")).StartsWith(month, StringComparison.OrdinalIgnoreCase) Then
                Return product & CStr(row("Code")) & parts.Groups(2).Value.Substring(parts.Groups(2).Value.Length - 2)
            End If
        Next
        Return ""
    End Function

    ''' <summary>The contract's id, 0 when no contract has the ticker.</summary>
    Public Function GetFutureID(ByVal ticker As String, Optional ByVal Transaction As SqlTransaction = Nothing) As Integer
        Return CInt(If(GetValue(Transaction, "SELECT ID FROM cmnFutures WHERE Ticker = @Ticker", "@Ticker", ticker), 0))
    End Function

    ''' <summary>The name of the contract's product, "" when no contract has the ticker.</summary>
    Public Function GetFutureName(ByVal ticker As String, Optional ByVal Transaction As SqlTransaction = Nothing) As String
        Return CStr(If(GetValue(Transaction, "SELECT p.Name FROM cmnFutures f INNER JOIN cmnFuturesProducts p ON f.FutureID = p.ID WHERE f.Ticker = @Ticker", "@Ticker", ticker), ""))
    End Function

    Public Function GetFutureTicker(ByVal futureId As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As String
        Return CStr(If(GetValue(Transaction, "SELECT Ticker FROM cmnFutures WHERE ID = @ID", "@ID", futureId), ""))
    End Function

    Public Function GetFutureProductIDByFutureID(ByVal futureId As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As Integer
        Return CInt(If(GetValue(Transaction, "SELECT FutureID FROM cmnFutures WHERE ID = @ID", "@ID", futureId), 0))
    End Function

    ''' <summary>The product of the contract: its ContractSize.</summary>
    Public Function GetFutureProductDetails(ByVal futureId As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As DataTable
        Return GetTable(Transaction, "SELECT p.ContractSize FROM cmnFutures f " &
            "INNER JOIN cmnFuturesProducts p ON f.FutureID = p.ID WHERE f.ID = @ID", "@ID", futureId)
    End Function

    ''' <summary>The trade number linked to the account's customer, "" when there is none.</summary>
    Public Function GetFutureTradingNumber(ByVal account As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As String
        Return CStr(If(GetValue(Transaction, "SELECT l.TradeNumber FROM cmnInternationalMarketCustomersDetails d INNER JOIN cmnFuturesCustomersLink l ON l.CustomerID = d.Customer WHERE d.ID = @Account",
            "@Account", account), ""))
    End Function

    ''' <summary>
    ''' The name of the customer with that account number, and in account the id of the customer's
    ''' account of the given account type (0 when there is none).
    ''' </summary>
    Public Function GetFurureCustomerName(ByVal customerNumber As Integer, ByVal accountType As Integer, ByRef account As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As String
        Dim customer As DataTable = GetTable(Transaction, "SELECT b.CustomerNameAr, d.ID FROM brkCustomers b " &
            "INNER JOIN cmnInternationalMarketCustomers c ON c.Customer = b.ID " &
            "INNER JOIN cmnInternationalMarketCustomersDetails d ON d.Customer = c.ID AND d.AccountType = @AccountType " &
            "WHERE b.AccountNumber = @Number", "@Number", customerNumber, "@AccountType", accountType)
        If customer.Rows.Count = 0 Then Return ""
        account = CInt(customer.Rows(0)("ID"))
        Return CStr(customer.Rows(0)("CustomerNameAr"))
    End Function

    ''' <summary>The customer number, name and account type of an account.</summary>
    Public Function GetFurureCustomerDetails(ByVal account As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As DataTable
        Return GetTable(Transaction, "SELECT b.AccountNumber, b.CustomerNameAr, d.AccountType FROM cmnInternationalMarketCustomersDetails d " &
            "INNER JOIN cmnInternationalMarketCustomers c ON d.Customer = c.ID INNER JOIN brkCustomers b ON c.Customer = b.ID " &
            "WHERE d.ID = @Account", "@Account", account)
    End Function

    ''' <summary>
    ''' The commission file for the product: Commission (per lot), AdditionalCommission, MinCommission,
    ''' the account as ID and its type as AccType; no row when there is none. The owner is an account,
    ''' or, when neither byAccountType nor accountType is given, a customer whose account in the
    ''' market is meant.
    ''' </summary>
    Public Function CheckCustomerCommission(ByVal owner As Integer, ByVal productId As Integer, ByVal market As Integer, ByVal accountType As Integer, ByVal byAccountType As Boolean) As DataTable
        Return GetTable(Nothing, "SELECT c.Commission, c.AdditionalCommission, c.MinCommission, c.CustomerCommissionID AS ID, d.AccountType AS AccType " &
            "FROM cmnFuturesCustomerDetails c INNER JOIN cmnInternationalMarketCustomersDetails d ON c.CustomerCommissionID = d.ID " &
            "INNER JOIN cmnInternationalAccountTypes t ON d.AccountType = t.ID INNER JOIN cmnInternationalMarkets m ON t.Market = m.ID " &
            "WHERE c.FutureID = @Product AND ((@ByCustomer = 0 AND d.ID = @Owner) OR (@ByCustomer = 1 AND d.Customer = @Owner AND m.Market = @Market))",
            "@Product", productId, "@Owner", owner, "@Market", market, "@ByCustomer", If(Not byAccountType AndAlso accountType = 0, 1, 0))
    End Function

    ''' <summary>
    ''' Futures customers (all, or the one with that account number when it is not 0) that have no
    ''' trade number linked to them: AccountNumber, CustomerNameAr.
    ''' </summary>
    Public Function GetUndefinedCustomerLink(ByVal futuresCustomers As Boolean, ByVal accountNumber As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As DataTable
        Return GetTable(Transaction, "SELECT DISTINCT b.AccountNumber, b.CustomerNameAr FROM brkCustomers b " &
            "INNER JOIN cmnInternationalMarketCustomers c ON c.Customer = b.ID INNER JOIN cmnInternationalMarketCustomersDetails d ON d.Customer = c.ID " &
            "WHERE c.ID NOT IN (SELECT CustomerID FROM cmnFuturesCustomersLink) AND (@Number = 0 OR b.AccountNumber = @Number)", "@Number", accountNumber)
    End Function

    ''' <summary>The broker's commission per lot for the product, -1 when it has no file; minCommission gets its minimum.</summary>
    Public Function GetFutureBrokerCommission(ByVal accountType As Integer, ByRef minCommission As Double, ByVal brokerId As Integer, ByVal productId As Integer, Optional ByVal Transaction As SqlTransaction = Nothing, Optional ByVal market As Integer = 0) As Double
        Dim file As DataTable = GetTable(Transaction, "SELECT Commission, MinCommission FROM cmnFuturesBrokerDetails WHERE Broker = @Broker AND FutureID = @Product",
            "@Broker", brokerId, "@Product", productId)
        If file.Rows.Count = 0 Then Return -1
        minCommission = CDbl(file.Rows(0)("MinCommission"))
        Return CDbl(file.Rows(0)("Commission"))
    End Function

End Class
