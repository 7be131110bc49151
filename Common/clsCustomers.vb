Imports System.Data.SqlClient

''' <summary>
''' The brokerage's customers.
''' </summary>
Public Class clsCustomers
    Inherits DataAccess

    ''' <summary>The customer with that account number: ID, CustomerNameAr, CustomerNameEn.</summary>
    Public Function GetCustomerDetails(ByVal accountNumber As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As DataTable
        Return GetTable(Transaction, "SELECT ID, CustomerNameAr, CustomerNameEn FROM brkCustomers WHERE AccountNumber = @Number", "@Number", accountNumber)
    End Function

End Class
