' The report classes of the forms whose .rpt layouts are not in the repository; each is fed its
' tables and formula texts by its form.
Public Class rptEvtedexReport
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class

Public Class rptExpeiredFutursContracts
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class

Public Class rptFuturePortfolio
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class

Public Class rptFutureTransactionsReport
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class

Public Class rptFuturesBrokerPortfolio
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class

Public Class rptFuturesClosingPrices
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class

''' <summary>
''' Apart from their names, this class and the two after it are identical. None of them overrides
''' ResourceName or anything else, so they behave the same in code.
''' </summary>
Public Class rptFuturesInvoices_All
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class

Public Class rptFuturesInvoicesWithBarCode
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class

Public Class rptFuturesInvoices
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class

Public Class rptFuturesOpenPosition
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class

Public Class rptFuturesPortfolioDetails
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class

Public Class rptFuturesPortfolioWelnora
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class

Public Class rptFuturesPortfolio
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class

Public Class rptFuturesPortfolioAccWithouPL
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class

Public Class rptFuturesPortfolioAcc
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class
