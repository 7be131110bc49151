''' <summary>
''' The look-up lists behind the forms' combo boxes.
''' </summary>
Public Class dsLookup
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        DataSetName = "dsLookup"
        ' Built through ds.AddTable, so untyped names such as "Node" and "Region" become Integer
        ' columns, while typed ones such as "Marginable:Boolean" take that System type.
        ds.AddTable(Me, "prtPortfolioTypes", "AccountNumber", "AccountNameAr:String", "AccountNameEn:String", "Node", "ID",
            "Marginable:Boolean", "ShortSelling:Boolean", "Region")
        ds.AddTable(Me, "cmnMonthCalendar", "Month", "NameAr:String", "NameEn:String", "Code:String")
        ds.AddTable(Me, "cmnInternationalAccountTypes", "ID", "AccountNumber", "AccountNameAr:String", "AccountNameEn:String")
        ds.AddTable(Me, "cmnFuturesExchanges", "ID", "Exchange:String")
        ds.AddTable(Me, "cmnTransactionTypes", "Item", "DescriptionAr:String", "DescriptionEn:String")
        ds.AddTable(Me, "cmnOptionsPositionTypes", "ID", "NameAr:String", "NameEn:String")
        ds.AddTable(Me, "prtMarkets", "market", "marketAr:String", "marketEn:String", "Region")
        ' Currency carries no type here, so it is an Integer column.
        ds.AddTable(Me, "cmnCurrencies", "Currency", "NameEn:String", "NameAr:String")
    End Sub

    ''' <summary>
    ''' Looks the table up by name on each read; the other lists have no property and are reached
    ''' through Tables by their names.
    ''' </summary>
    Public ReadOnly Property prtPortfolioTypes() As DataTable
        Get
            Return Tables("prtPortfolioTypes")
        End Get
    End Property

End Class
