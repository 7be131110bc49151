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

    ''' <summary>The id of the customer with that account number, 0 when there is none.</summary>
    Public Function GetCustomerIDByAccountNumber(ByVal accountNumber As Integer, Optional ByVal Transaction As SqlTransaction = Nothing, Optional ByVal active As Boolean = False,
                                                 Optional ByVal withClosed As Boolean = False, Optional ByVal withSuspended As Boolean = False) As Integer
        Return CInt(If(GetValue(Transaction, "SELECT ID FROM brkCustomers WHERE AccountNumber = @Number", "@Number", accountNumber), 0))
    End Function

    ''' <summary>The customer's Arabic name, "" when there is none.</summary>
    Public Function GetCustomerName(ByVal customerId As Integer, Optional ByVal Transaction As SqlTransaction = Nothing, Optional ByVal english As Boolean = False) As String
        Return CStr(If(GetValue(Transaction, "SELECT CustomerNameAr FROM brkCustomers WHERE ID = @ID", "@ID", customerId), ""))
    End Function

End Class
