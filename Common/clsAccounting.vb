Imports System.Data.SqlClient

''' <summary>
''' The accounts and their vouchers.
''' </summary>
Public Class clsAccounting
    Inherits DataAccess

    Public Enum DueDate
        Trading = 0
        Settlement = 1
    End Enum

    ''' <summary>
    ''' The account's balance (debit less credit) up to the date, by the vouchers' own date
    ''' (Trading) or their due date (Settlement); posted vouchers only, unless virtual.
    ''' </summary>
    Public Function GetAccountBalance(ByVal accountId As Integer, ByVal asOf As Date, ByVal virtual As Boolean, ByVal dateType As DueDate, Optional ByVal Transaction As SqlTransaction = Nothing,
                                      Optional ByVal openingOnly As Boolean = False, Optional ByVal costCenter As Integer = 0, Optional ByVal currency As Integer = 0,
                                      Optional ByVal addTrading As clsCommon.AddingTradingBalanceType = clsCommon.AddingTradingBalanceType.None, Optional ByVal branch As Integer = 0) As Double
        Return CDbl(If(GetValue(Transaction, "SELECT SUM(d.Debit - d.Credit) FROM accTransactionDetails d INNER JOIN accTransactionHeader h ON d.transId = h.transId " &
            "WHERE d.AccountID = @Account AND (h.Status = 2 OR @Virtual = 1) AND " &
            If(dateType = DueDate.Trading, "h.VoucherDate", "h.DueDate") & " <= @Date",
            "@Account", accountId, "@Virtual", If(virtual, 1, 0), "@Date", asOf.Date), 0))
    End Function

End Class
