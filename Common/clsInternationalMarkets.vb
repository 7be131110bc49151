Imports System.Data.SqlClient

''' <summary>
''' The international markets: their customers' and brokers' futures commission files.
''' </summary>
Public Class clsInternationalMarkets
    Inherits DataAccess

    Public Enum PortfolioParameters
        TenVariation = 0
        VariationMargin = 1
        VariationMarginReports = 2
        MarginDepositsReport = 3
        Equity = 4
    End Enum

#Region "Portfolios"

    ''' <summary>The id of the customer's account of that portfolio type, 0 when there is none.</summary>
    Public Function GetCustomerDetailsID(ByVal portfolio As Integer, ByVal portfolioType As Integer, Optional ByVal Transaction As SqlTransaction = Nothing, Optional ByVal byAccountNumber As Boolean = False) As Integer
        Return CInt(If(GetValue(Transaction, "SELECT d.ID FROM cmnInternationalMarketCustomersDetails d INNER JOIN cmnInternationalMarketCustomers c ON d.Customer = c.ID " &
            "INNER JOIN brkCustomers b ON c.Customer = b.ID WHERE b.AccountNumber = @Portfolio AND d.AccountType = @Type", "@Portfolio", portfolio, "@Type", portfolioType), 0))
    End Function

    ''' <summary>The customer account's account in the ledger (column FuturesAccount, MarginAccount …), 0 when it has none.</summary>
    Private Function GetLedgerAccount(ByVal customerDetailsId As Integer, ByVal column As String, ByVal Transaction As SqlTransaction) As Integer
        Return CInt(If(GetValue(Transaction, "SELECT " & column & " FROM cmnInternationalMarketCustomersDetails WHERE ID = @ID", "@ID", customerDetailsId), 0))
    End Function

    Public Function GetFutureCustomerAccount(ByVal customerDetailsId As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As Integer
        Return GetLedgerAccount(customerDetailsId, "FuturesAccount", Transaction)
    End Function

    Public Function GetFutureCustomerMarginAccount(ByVal customerDetailsId As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As Integer
        Return GetLedgerAccount(customerDetailsId, "MarginAccount", Transaction)
    End Function

    Public Function GetFutureCustomerVariationMarginAccount(ByVal customerDetailsId As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As Integer
        Return GetLedgerAccount(customerDetailsId, "VariationMarginAccount", Transaction)
    End Function

    Public Function GetFutureCustomerVariationMarginAccountLoss(ByVal customerDetailsId As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As Integer
        Return GetLedgerAccount(customerDetailsId, "VariationMarginAccountLoss", Transaction)
    End Function

    ''' <summary>The ledger account of the portfolio under the node, 0 when there is none.</summary>
    Public Function GetAccoutID(ByVal node As Integer, ByVal portfolio As String, Optional ByVal Transaction As SqlTransaction = Nothing) As Integer
        Return CInt(If(GetValue(Transaction, "SELECT ID FROM accAccounts WHERE Node = @Node AND AccountNumber = @Portfolio", "@Node", node, "@Portfolio", portfolio), 0))
    End Function

    ''' <summary>
    ''' A figure of the portfolio from the balances of its accounts: the customer's balance (im) and
    ''' the day before (dm), the margin (mm), variation margin gains (vm) and losses (vml).
    ''' </summary>
    Public Function GetFuturesPortfolioParameters(ByVal im As Double, ByVal dm As Double, ByVal mm As Double, ByVal vm As Double, ByVal vml As Double, ByVal parameter As PortfolioParameters) As Double
        Select Case parameter
            Case PortfolioParameters.TenVariation : Return mm * 0.1
            Case PortfolioParameters.VariationMargin : Return im - dm
            Case PortfolioParameters.VariationMarginReports : Return vm - vml
            Case PortfolioParameters.MarginDepositsReport : Return mm
            Case Else : Return im + mm + vm - vml
        End Select
    End Function

#End Region

#Region "Futures"

    ''' <summary>The name of the contract's product; futureId gets the contract's id (0 when there is none).</summary>
    Public Function GetFutureName(ByVal ticker As String, ByRef futureId As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As String
        Dim future As DataTable = GetTable(Transaction, "SELECT f.ID, p.Name FROM cmnFutures f INNER JOIN cmnFuturesProducts p ON f.FutureID = p.ID WHERE f.Ticker = @Ticker", "@Ticker", ticker)
        futureId = If(future.Rows.Count = 0, 0, CInt(future.Rows(0)("ID")))
        Return If(future.Rows.Count = 0, "", CStr(future.Rows(0)("Name")))
    End Function

    ''' <summary>The name of the product with that ticker; productId gets its id (0 when there is none).</summary>
    Public Function GetFutureProductName(ByVal ticker As String, ByRef productId As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As String
        Dim product As DataTable = GetTable(Transaction, "SELECT ID, Name FROM cmnFuturesProducts WHERE Ticker = @Ticker", "@Ticker", ticker)
        productId = If(product.Rows.Count = 0, 0, CInt(product.Rows(0)("ID")))
        Return If(product.Rows.Count = 0, "", CStr(product.Rows(0)("Name")))
    End Function

#End Region

#Region "Brokers"

    ''' <summary>The id of the international broker with that account number, 0 when there is none.</summary>
    Public Function GetInternationalBrokerID(ByVal accountNumber As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As Integer
        Return CInt(If(GetValue(Transaction, "SELECT Broker FROM cmnBrokers WHERE AccountNumber = @Number AND InternationalBroker = 1", "@Number", accountNumber), 0))
    End Function

    Public Function GetInternationalBrokerName(ByVal brokerId As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As String
        Return CStr(If(GetValue(Transaction, "SELECT BrokerNameAr FROM cmnBrokers WHERE Broker = @Broker", "@Broker", brokerId), ""))
    End Function

    Public Function GetInternationalBrokerAcountNumber(ByVal brokerId As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As String
        Return CStr(If(GetValue(Transaction, "SELECT AccountNumber FROM cmnBrokers WHERE Broker = @Broker", "@Broker", brokerId), ""))
    End Function

#End Region

#Region "Commission ranges"

    Public Enum OwnerType
        Broker = 1
    End Enum

    Public Enum TransactionType
        Buy = 0
    End Enum

    Public Enum CommissionType
        Unknown = 0
        Percentage = 1
        AddAmount = 2
        TieredByPercentage = 3
    End Enum

    ''' <summary>The id of the broker's link to the market, 0 when there is none.</summary>
    Public Function GetBrokerMarketID(ByVal brokerId As Integer, ByVal market As Integer, ByVal name As String, Optional ByVal Transaction As SqlTransaction = Nothing, Optional ByVal currency As Integer = 0) As Integer
        Return CInt(If(GetValue(Transaction, "SELECT ID FROM cmnInterantionalMarketsBrokers WHERE Broker = @Broker AND Market = @Market", "@Broker", brokerId, "@Market", market), 0))
    End Function

    ''' <summary>The broker's smallest minimum commission on futures, 0 when it has no file.</summary>
    Public Function GetBrokerMinCommission(ByVal brokerMarketId As Integer, ByVal brokerId As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As Double
        Return CDbl(If(GetValue(Transaction, "SELECT MIN(MinCommission) FROM cmnFuturesBrokerDetails WHERE Broker = @Broker", "@Broker", brokerId), 0))
    End Function

    ''' <summary>The commission account of the broker's link to the market, 0 when it has none.</summary>
    Public Function GetBrokerAccount(ByVal brokerId As Integer, ByVal brokerMarketId As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As Integer
        Return CInt(If(GetValue(Transaction, "SELECT CommissionAccount FROM cmnInterantionalMarketsBrokers WHERE ID = @ID AND Broker = @Broker", "@ID", brokerMarketId, "@Broker", brokerId), 0))
    End Function

    ''' <summary>
    ''' The account's commission ranges for the side, lowest first: CommissionType, UseSlices,
    ''' OnPrincipalAmount, Commission, Amount, AdditionalCommission.
    ''' </summary>
    Public Function GetCommissionRange(ByVal owner As OwnerType, ByVal account As Integer, ByVal principal As Double, ByRef commission As Double, ByVal side As TransactionType,
                                       ByVal currency As Integer, Optional ByVal Transaction As SqlTransaction = Nothing, Optional ByVal all As Boolean = False) As DataTable
        Return GetTable(Transaction, "SELECT CommissionType, UseSlices, OnPrincipalAmount, Commission, Amount, AdditionalCommission FROM cmnCommissionRanges " &
            "WHERE OwnerType = @Owner AND Account = @Account AND TransactionType = @Side ORDER BY Amount", "@Owner", CInt(owner), "@Account", account, "@Side", CInt(side))
    End Function

#End Region

#Region "Product commission files"

    ''' <summary>Gives every broker linked to the exchange's market a commission file for the new product.</summary>
    Public Function AddFuturesPoductBrokerCommission(ByVal productId As Integer, ByVal exchange As Integer, ByVal currency As Integer, ByVal brokerCommission As Double, Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Return Run(Transaction, "INSERT INTO cmnFuturesBrokerDetails (Broker, FutureID, Commission, MinCommission) " &
            "SELECT DISTINCT b.Broker, @Product, @Commission, 0 FROM cmnInterantionalMarketsBrokers b INNER JOIN cmnInternationalMarkets m ON b.Market = m.ID " &
            "INNER JOIN cmnFuturesExchanges e ON e.Market = m.Market WHERE e.ID = @Exchange",
            "@Product", productId, "@Exchange", exchange, "@Commission", brokerCommission)
    End Function

    ''' <summary>
    ''' Gives every customer account of the exchange's market a margin and commission file for
    ''' the new product, with the product's minimum commission.
    ''' </summary>
    Public Function AddFuturesPoductCommission(ByVal productId As Integer, ByVal exchange As Integer, ByVal currency As Integer, ByVal margin As Double, ByVal commission As Double, Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Return Run(Transaction, "INSERT INTO cmnFuturesCustomerDetails (FutureID, CustomerCommissionID, Margin, Commission, AdditionalCommission, MinCommission, ClosureType) " &
            "SELECT p.ID, d.ID, @Margin, @Commission, 0, p.MinCommssion, 1 " &
            "FROM cmnInternationalMarketCustomersDetails d INNER JOIN cmnInternationalAccountTypes t ON d.AccountType = t.ID " &
            "INNER JOIN cmnInternationalMarkets m ON t.Market = m.ID INNER JOIN cmnFuturesExchanges e ON e.Market = m.Market " &
            "INNER JOIN cmnFuturesProducts p ON p.ID = @Product WHERE e.ID = @Exchange",
            "@Product", productId, "@Exchange", exchange, "@Margin", margin, "@Commission", commission)
    End Function

    Public Function UpdateCustomerFuturesMargin(ByVal productId As Integer, ByVal margin As Double, Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Return Run(Transaction, "UPDATE cmnFuturesCustomerDetails SET Margin = @Margin WHERE FutureID = @Product", "@Product", productId, "@Margin", margin)
    End Function

    Public Function UpdateCustomerFuturesCommission(ByVal productId As Integer, ByVal commission As Double, Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Return Run(Transaction, "UPDATE cmnFuturesCustomerDetails SET Commission = @Commission WHERE FutureID = @Product", "@Product", productId, "@Commission", commission)
    End Function

    Public Function UpdateBrokerFuturesCommission(ByVal productId As Integer, ByVal commission As Double, Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Return Run(Transaction, "UPDATE cmnFuturesBrokerDetails SET Commission = @Commission WHERE FutureID = @Product", "@Product", productId, "@Commission", commission)
    End Function

    Private Function Run(ByVal Transaction As SqlTransaction, ByVal sql As String, ByVal ParamArray values() As Object) As Boolean
        Try
            Execute(Transaction, sql, values)
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return False
        End Try
    End Function

#End Region

End Class
