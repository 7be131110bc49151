''' <summary>
''' Portfolio-side lookups; its TransactionsSystemTyps tells which system wrote a voucher.
''' </summary>
Public Class ClsPortfolio

    Public Enum TransactionsSystemTyps
        DealClosing = 1
    End Enum

End Class
