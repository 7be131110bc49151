Imports System.Data.SqlClient

Public Class clsCommon
    Inherits DataAccess

    ''' <summary>The settings of a system and market in a category: their Value.</summary>
    Public Function GetSettings(ByVal systemId As Integer, ByVal marketId As Integer, ByVal settingsCategory As Category) As DataTable
        Return GetTable(Nothing, "SELECT Value FROM cmnSettings WHERE SystemID = @System AND MarketID = @Market AND Category = @Category",
            "@System", systemId, "@Market", marketId, "@Category", CInt(settingsCategory))
    End Function

    ''' <summary>Whether a key may go into a number box: digits and editing keys.</summary>
    Public Function CheckNumbersKey(ByVal key As Char, ByVal allowDecimal As Boolean, ByVal text As String) As Boolean
        Return Char.IsDigit(key) OrElse Char.IsControl(key)
    End Function

    ''' <summary>The status of the system on that day (0 open, 2 read only).</summary>
    Public Function GetSystemCurrentStatus(ByVal day As Date, Optional ByVal Transaction As SqlTransaction = Nothing) As SystemStatus
        Return CType(If(GetValue(Transaction, "SELECT Status FROM cmnSystemStatus WHERE Date = @Date", "@Date", day.Date), 0), SystemStatus)
    End Function

    ''' <summary>
    ''' The settings of the running system, filled once by the program that opens the forms.
    ''' </summary>
    Public Shared SystemSettings As New Settings

    Public Class Settings
        Public DataSourcePassword As String = ""
        Public CurentLanguage As Utilities.clsLanguage.Language = Utilities.clsLanguage.Language.Arabic
        Public Firm As String = ""
        Public FirmEn As String = ""
        Public CurrentDate As Date = Today
        Public FuturesMarkets As Integer
        Public FutureClosureByBroker As Boolean
        Public CanOpenClosedDay As Boolean
        Public HasVirtualFuturePosting As Boolean
        Public DefaultMarketID As Integer
        Public FuturesSystemType As FuturesSystemTypes
        Public Broker_Num As Integer
        Public GroupInternationalInvoices As Boolean
        Public CurrentMarketSettings As CurrentMarket
        Public FollowUpChqsAndInvoices As InvoicesDeliveryStatus
        Public FuturesImportingMode As FututesImportfingMode
        Public FutureClosingPriceChangePercent As Double
    End Class

    Public Enum FuturesSystemTypes
        PaperTrade = 0
        Acceptance = 1
    End Enum

    Public Enum FututesImportfingMode
        Mode1 = 1
        Mode2 = 2
        Mode3 = 3
    End Enum

    Public Enum AddingTradingBalanceType
        None = 0
    End Enum

    Public Enum SystemStatus
        [ReadOnly] = 2
    End Enum

    Public Enum Category
        FutursPostingType = 1
    End Enum

    Public Enum InvoicesDeliveryStatus
        TrackByDays = 1
    End Enum

    Public Enum CurrentMarket
        RegularMarket = 0
    End Enum

End Class
