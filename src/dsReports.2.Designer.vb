Option Strict Off
Option Explicit On
Partial Public Class dsReports
    Inherits Global.System.Data.DataSet
    
    Partial Public Class rptFuturesBrokerEvaluationRow
        Inherits Global.System.Data.DataRow
        
        Private tablerptFuturesBrokerEvaluation As rptFuturesBrokerEvaluationDataTable
        
        Public Sub SetAccountNumberNull()
            Me(Me.tablerptFuturesBrokerEvaluation.AccountNumberColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Class rptFuturesBrokerEvaluationRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As rptFuturesBrokerEvaluationRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As rptFuturesBrokerEvaluationRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As rptFuturesBrokerEvaluationRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    Public Delegate Sub GetExpiredOpenContractsRowChangeEventHandler(ByVal sender As Object, ByVal e As GetExpiredOpenContractsRowChangeEvent)
    
    Public Delegate Sub prtFuturesInvoicesRowChangeEventHandler(ByVal sender As Object, ByVal e As prtFuturesInvoicesRowChangeEvent)
    
    Public Delegate Sub prtFuturesPortfolioTransactionsRowChangeEventHandler(ByVal sender As Object, ByVal e As prtFuturesPortfolioTransactionsRowChangeEvent)
    
    Public Delegate Sub prtFuturesPortfolioTransactions_EvtedexRowChangeEventHandler(ByVal sender As Object, ByVal e As prtFuturesPortfolioTransactions_EvtedexRowChangeEvent)
    
    Public Delegate Sub rptFuturesBrokerEvaluationRowChangeEventHandler(ByVal sender As Object, ByVal e As rptFuturesBrokerEvaluationRowChangeEvent)
    
    Public Delegate Sub rptFuturesClosingPricesRowChangeEventHandler(ByVal sender As Object, ByVal e As rptFuturesClosingPricesRowChangeEvent)
    
    Public Delegate Sub rptFuturesOpenPositionRowChangeEventHandler(ByVal sender As Object, ByVal e As rptFuturesOpenPositionRowChangeEvent)
    
    Public Delegate Sub rptFuturesPortfolioDetailsRowChangeEventHandler(ByVal sender As Object, ByVal e As rptFuturesPortfolioDetailsRowChangeEvent)
    
    Public Delegate Sub rptFuturesPortfolioEvaluationRowChangeEventHandler(ByVal sender As Object, ByVal e As rptFuturesPortfolioEvaluationRowChangeEvent)
    
    Public Delegate Sub rptRequiredMarginDetailsRowChangeEventHandler(ByVal sender As Object, ByVal e As rptRequiredMarginDetailsRowChangeEvent)
    
    Public Delegate Sub rptRequiredMarginRowChangeEventHandler(ByVal sender As Object, ByVal e As rptRequiredMarginRowChangeEvent)
End Class
