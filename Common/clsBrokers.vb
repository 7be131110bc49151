Imports System.Data.SqlClient

''' <summary>
''' The brokers, international and internal.
''' </summary>
Public Class clsBrokers
    Inherits DataAccess

    ''' <summary>The name of the internal broker with that number, "" when there is none.</summary>
    Public Function GetInternalBrokerName(ByVal number As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As String
        Return CStr(If(GetValue(Transaction, "SELECT IntBrokerNameAr FROM brkInternalBrokers WHERE AccountNumber = @Number", "@Number", number), ""))
    End Function

End Class
