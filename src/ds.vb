''' <summary>
''' The data-entry DataSet: one table for each data-entry form's Select procedure.
''' </summary>
Public Class ds
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        DataSetName = "ds"
        ' Columns keep the order given, so "ID" is column 0 of each table here.
        AddTable(Me, "cmnFuturesExchanges_Select", "ID", "Market", "Exchange:String")
        AddTable(Me, "cmnFuturesProducts_Select", "ID", "Name:String", "Ticker:String", "PIP:Double", "ContractSize:Double",
            "DefaultMargin:Double", "DefaultCommission:Double", "MinCommssion:Double", "MaxCommission:Double",
            "DefaultBrokerCommission:Double", "Currency", "Exchange", "PriceFactor:Double")
        AddTable(Me, "cmnFuturesMonths_Select", "ID", "FutureProductID", "Month")
        AddTable(Me, "cmnFutures_Select", "ID", "Ticker:String", "FutureID", "Month", "Year", "DeliveryDate:DateTime")
        AddTable(Me, "prtFuturesPortfolioTransactions_Select", "ID", "OrderID:String", "Date:DateTime", "TradeDate:DateTime",
            "DueDate:DateTime", "FutureID", "OrderType", "positionType", "Quantity", "Price:Double", "Account",
            "Exchange:String", "Commission:Double", "Amount:Double", "Status", "Broker", "BrokerCommission:Double",
            "BrokerPrice:Double", "BrokerAmount:Double")
    End Sub

    ''' <summary>Adds a table whose columns are given as "Name" (an Integer) or "Name:Type" (a System type).</summary>
    Friend Shared Sub AddTable(ByVal target As DataSet, ByVal name As String, ByVal ParamArray columns() As String)
        ' Friend and Shared so that dsLookup builds its tables the same way; a name already in the
        ' target makes Tables.Add throw.
        Dim table As DataTable = target.Tables.Add(name)
        For Each column As String In columns
            ' Only the first two parts count: the column name and, if present, its type.
            Dim parts() As String = column.Split(":"c)
            ' With no type the column is an Integer. Otherwise the type is looked up as "System."
            ' plus the given name, so "DeliveryDate:DateTime" gives a System.DateTime column and
            ' "PIP:Double" gives a System.Double one.
            table.Columns.Add(parts(0), If(parts.Length = 1, GetType(Integer), Type.GetType("System." & parts(1))))
        Next
    End Sub

End Class
