Imports System.Data.SqlClient

''' <summary>
''' The currencies.
''' </summary>
Public Class clsCurrencies
    Inherits DataAccess

    ''' <summary>The currency: its NumberOfDigits.</summary>
    Public Function GetCurrencyDetails(ByVal currencyId As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As DataTable
        ' Runs on the transaction's own connection when one is given, otherwise on the Connection
        ' set beforehand; an unknown currency returns an empty table, not an error.
        Return GetTable(Transaction, "SELECT NumberOfDigits FROM cmnCurrencies WHERE Currency = @Currency", "@Currency", currencyId)
    End Function

End Class
