Imports System.Data.SqlClient

''' <summary>
''' The brokers, international and internal.
''' </summary>
Public Class clsBrokers
    Inherits DataAccess

    ''' <summary>The id of the broker with that account number, 0 when there is none.</summary>
    Public Function GetBrokerID(ByVal accountNumber As String) As Integer
        Return CInt(If(GetValue(Nothing, "SELECT Broker FROM cmnBrokers WHERE AccountNumber = @Number", "@Number", accountNumber), 0))
    End Function

    Public Function GetBrokerName(ByVal brokerId As Integer) As String
        Return CStr(If(GetValue(Nothing, "SELECT BrokerNameAr FROM cmnBrokers WHERE Broker = @Broker", "@Broker", brokerId), ""))
    End Function

    ''' <summary>The name of the internal broker with that number, "" when there is none.</summary>
    Public Function GetInternalBrokerName(ByVal number As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As String
        Return CStr(If(GetValue(Transaction, "SELECT IntBrokerNameAr FROM brkInternalBrokers WHERE AccountNumber = @Number", "@Number", number), ""))
    End Function

End Class
