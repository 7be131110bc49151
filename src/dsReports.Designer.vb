Option Strict Off
Option Explicit On
Partial Public Class dsReports
	Inherits Global.System.Data.DataSet
	
	Partial Public Class rptFuturesPortfolioEvaluationDataTable
		Inherits Global.System.Data.DataTable
		Implements Global.System.Collections.IEnumerable
		
		Private columnquantity As Global.System.Data.DataColumn
		
		Private columnFutureName As Global.System.Data.DataColumn
		
		Private columnContractSize As Global.System.Data.DataColumn
		
		Private columnNumberOfDigits As Global.System.Data.DataColumn
		
		Private columnFutureMonth As Global.System.Data.DataColumn
		
		Private columnFutureYear As Global.System.Data.DataColumn
		
		Private columnDeliveryDate As Global.System.Data.DataColumn
		
		Private columnTicker As Global.System.Data.DataColumn
		
		Private columnClosingPrice As Global.System.Data.DataColumn
		
		Private columnClosingDate As Global.System.Data.DataColumn
		
		Private columnCommission As Global.System.Data.DataColumn
		
		Private columnBrokerCommission As Global.System.Data.DataColumn
		
		Private columnCost As Global.System.Data.DataColumn
		
		Private columnRealizedPL As Global.System.Data.DataColumn
		
		Private columnDefaultMargin As Global.System.Data.DataColumn
		
		Private columnMargin As Global.System.Data.DataColumn
		
		Private columnCustomerNameAr As Global.System.Data.DataColumn
		
		Private columnAccountNumber As Global.System.Data.DataColumn
		
		Private columnBrokerAccount As Global.System.Data.DataColumn
		
		Private Sub InitClass()
			Me.columnquantity = New Global.System.Data.DataColumn("quantity", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnquantity)
			Me.columnFutureName = New Global.System.Data.DataColumn("FutureName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnFutureName)
			Me.columnContractSize = New Global.System.Data.DataColumn("ContractSize", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnContractSize)
			Me.columnNumberOfDigits = New Global.System.Data.DataColumn("NumberOfDigits", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnNumberOfDigits)
			Me.columnFutureMonth = New Global.System.Data.DataColumn("FutureMonth", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnFutureMonth)
			Me.columnFutureYear = New Global.System.Data.DataColumn("FutureYear", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnFutureYear)
			Me.columnDeliveryDate = New Global.System.Data.DataColumn("DeliveryDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnDeliveryDate)
			Me.columnTicker = New Global.System.Data.DataColumn("Ticker", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnTicker)
			Me.columnClosingPrice = New Global.System.Data.DataColumn("ClosingPrice", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnClosingPrice)
			Me.columnClosingDate = New Global.System.Data.DataColumn("ClosingDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnClosingDate)
			Me.columnCommission = New Global.System.Data.DataColumn("Commission", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnCommission)
			Me.columnBrokerCommission = New Global.System.Data.DataColumn("BrokerCommission", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnBrokerCommission)
			Me.columnCost = New Global.System.Data.DataColumn("Cost", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnCost)
			Me.columnRealizedPL = New Global.System.Data.DataColumn("RealizedPL", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnRealizedPL)
			Me.columnDefaultMargin = New Global.System.Data.DataColumn("DefaultMargin", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnDefaultMargin)
			Me.columnMargin = New Global.System.Data.DataColumn("Margin", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnMargin)
			Me.columnCustomerNameAr = New Global.System.Data.DataColumn("CustomerNameAr", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnCustomerNameAr)
			Me.columnAccountNumber = New Global.System.Data.DataColumn("AccountNumber", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnAccountNumber)
			Me.columnBrokerAccount = New Global.System.Data.DataColumn("BrokerAccount", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnBrokerAccount)
		End Sub
		
		Public Function NewrptFuturesPortfolioEvaluationRow() As rptFuturesPortfolioEvaluationRow
			Return CType(Me.NewRow,rptFuturesPortfolioEvaluationRow)
		End Function
		
		Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
			Return New rptFuturesPortfolioEvaluationRow(builder)
		End Function
		
		Protected Overrides Function GetRowType() As Global.System.Type
			Return GetType(rptFuturesPortfolioEvaluationRow)
		End Function
		
		Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
			RaiseEvent rptFuturesPortfolioEvaluationRowChanged(Me, New rptFuturesPortfolioEvaluationRowChangeEvent(CType(e.Row,rptFuturesPortfolioEvaluationRow), e.Action))
		End Sub
		
		Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
			RaiseEvent rptFuturesPortfolioEvaluationRowChanging(Me, New rptFuturesPortfolioEvaluationRowChangeEvent(CType(e.Row,rptFuturesPortfolioEvaluationRow), e.Action))
		End Sub
		
		Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			RaiseEvent rptFuturesPortfolioEvaluationRowDeleted(Me, New rptFuturesPortfolioEvaluationRowChangeEvent(CType(e.Row,rptFuturesPortfolioEvaluationRow), e.Action))
		End Sub
		
		Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			RaiseEvent rptFuturesPortfolioEvaluationRowDeleting(Me, New rptFuturesPortfolioEvaluationRowChangeEvent(CType(e.Row,rptFuturesPortfolioEvaluationRow), e.Action))
		End Sub
		
		Public Sub RemoverptFuturesPortfolioEvaluationRow(ByVal row As rptFuturesPortfolioEvaluationRow)
			Me.Rows.Remove(row)
		End Sub
	End Class
	
	<Global.System.Diagnostics.DebuggerStepThrough()>  _
	Public Class rptFuturesPortfolioEvaluationRow
		Inherits Global.System.Data.DataRow
		
		Private tablerptFuturesPortfolioEvaluation As rptFuturesPortfolioEvaluationDataTable
		
		Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
			MyBase.New(rb)
			Me.tablerptFuturesPortfolioEvaluation = CType(Me.Table,rptFuturesPortfolioEvaluationDataTable)
		End Sub
		
		Public Property quantity() As Integer
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.quantityColumn),Integer)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.quantityColumn) = value
			End Set
		End Property
		
		Public Property FutureName() As String
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.FutureNameColumn),String)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.FutureNameColumn) = value
			End Set
		End Property
		
		Public Property ContractSize() As Double
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.ContractSizeColumn),Double)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.ContractSizeColumn) = value
			End Set
		End Property
		
		Public Property NumberOfDigits() As Integer
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.NumberOfDigitsColumn),Integer)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.NumberOfDigitsColumn) = value
			End Set
		End Property
		
		Public Property FutureMonth() As Integer
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.FutureMonthColumn),Integer)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.FutureMonthColumn) = value
			End Set
		End Property
		
		Public Property FutureYear() As Integer
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.FutureYearColumn),Integer)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.FutureYearColumn) = value
			End Set
		End Property
		
		Public Property DeliveryDate() As Date
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.DeliveryDateColumn),Date)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.DeliveryDateColumn) = value
			End Set
		End Property
		
		Public Property Ticker() As String
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.TickerColumn),String)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.TickerColumn) = value
			End Set
		End Property
		
		Public Property ClosingPrice() As Double
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.ClosingPriceColumn),Double)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.ClosingPriceColumn) = value
			End Set
		End Property
		
		Public Property ClosingDate() As Date
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.ClosingDateColumn),Date)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.ClosingDateColumn) = value
			End Set
		End Property
		
		Public Property Commission() As Double
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.CommissionColumn),Double)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.CommissionColumn) = value
			End Set
		End Property
		
		Public Property BrokerCommission() As Double
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.BrokerCommissionColumn),Double)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.BrokerCommissionColumn) = value
			End Set
		End Property
		
		Public Property Cost() As Double
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.CostColumn),Double)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.CostColumn) = value
			End Set
		End Property
		
		Public Property RealizedPL() As Double
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.RealizedPLColumn),Double)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.RealizedPLColumn) = value
			End Set
		End Property
		
		Public Property DefaultMargin() As Double
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.DefaultMarginColumn),Double)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.DefaultMarginColumn) = value
			End Set
		End Property
		
		Public Property Margin() As Double
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.MarginColumn),Double)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.MarginColumn) = value
			End Set
		End Property
		
		Public Property CustomerNameAr() As String
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.CustomerNameArColumn),String)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.CustomerNameArColumn) = value
			End Set
		End Property
		
		Public Property AccountNumber() As Integer
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.AccountNumberColumn),Integer)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.AccountNumberColumn) = value
			End Set
		End Property
		
		Public Property BrokerAccount() As String
			Get
				Try 
					Return CType(Me(Me.tablerptFuturesPortfolioEvaluation.BrokerAccountColumn),String)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tablerptFuturesPortfolioEvaluation.BrokerAccountColumn) = value
			End Set
		End Property
		
		Public Function IsquantityNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.quantityColumn)
		End Function
		
		Public Sub SetquantityNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.quantityColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Function IsFutureNameNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.FutureNameColumn)
		End Function
		
		Public Sub SetFutureNameNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.FutureNameColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Function IsContractSizeNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.ContractSizeColumn)
		End Function
		
		Public Sub SetContractSizeNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.ContractSizeColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Function IsNumberOfDigitsNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.NumberOfDigitsColumn)
		End Function
		
		Public Sub SetNumberOfDigitsNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.NumberOfDigitsColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Function IsFutureMonthNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.FutureMonthColumn)
		End Function
		
		Public Sub SetFutureMonthNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.FutureMonthColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Function IsFutureYearNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.FutureYearColumn)
		End Function
		
		Public Sub SetFutureYearNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.FutureYearColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Function IsDeliveryDateNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.DeliveryDateColumn)
		End Function
		
		Public Sub SetDeliveryDateNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.DeliveryDateColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Function IsTickerNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.TickerColumn)
		End Function
		
		Public Sub SetTickerNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.TickerColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Function IsClosingPriceNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.ClosingPriceColumn)
		End Function
		
		Public Sub SetClosingPriceNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.ClosingPriceColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Function IsClosingDateNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.ClosingDateColumn)
		End Function
		
		Public Sub SetClosingDateNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.ClosingDateColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Function IsCommissionNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.CommissionColumn)
		End Function
		
		Public Sub SetCommissionNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.CommissionColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Function IsBrokerCommissionNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.BrokerCommissionColumn)
		End Function
		
		Public Sub SetBrokerCommissionNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.BrokerCommissionColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Function IsCostNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.CostColumn)
		End Function
		
		Public Sub SetCostNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.CostColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Function IsRealizedPLNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.RealizedPLColumn)
		End Function
		
		Public Sub SetRealizedPLNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.RealizedPLColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Function IsDefaultMarginNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.DefaultMarginColumn)
		End Function
		
		Public Sub SetDefaultMarginNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.DefaultMarginColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Function IsMarginNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.MarginColumn)
		End Function
		
		Public Sub SetMarginNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.MarginColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Function IsCustomerNameArNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.CustomerNameArColumn)
		End Function
		
		Public Sub SetCustomerNameArNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.CustomerNameArColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Function IsAccountNumberNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.AccountNumberColumn)
		End Function
		
		Public Sub SetAccountNumberNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.AccountNumberColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Function IsBrokerAccountNull() As Boolean
			Return Me.IsNull(Me.tablerptFuturesPortfolioEvaluation.BrokerAccountColumn)
		End Function
		
		Public Sub SetBrokerAccountNull()
			Me(Me.tablerptFuturesPortfolioEvaluation.BrokerAccountColumn) = Global.System.Convert.DBNull
		End Sub
	End Class
	
	<Global.System.Diagnostics.DebuggerStepThrough()>  _
	Public Class rptFuturesPortfolioEvaluationRowChangeEvent
		Inherits Global.System.EventArgs
		
		Private eventRow As rptFuturesPortfolioEvaluationRow
		
		Private eventAction As Global.System.Data.DataRowAction
		
		Public Sub New(ByVal row As rptFuturesPortfolioEvaluationRow, ByVal action As Global.System.Data.DataRowAction)
			MyBase.New
			Me.eventRow = row
			Me.eventAction = action
		End Sub
		
		Public ReadOnly Property Row() As rptFuturesPortfolioEvaluationRow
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
	
	<Global.System.Diagnostics.DebuggerStepThrough()>  _
	Partial Public Class rptFuturesPortfolioDetailsDataTable
		Inherits Global.System.Data.DataTable
		Implements Global.System.Collections.IEnumerable
		
		Public Event rptFuturesPortfolioDetailsRowChanging As rptFuturesPortfolioDetailsRowChangeEventHandler
		
		Public Event rptFuturesPortfolioDetailsRowDeleting As rptFuturesPortfolioDetailsRowChangeEventHandler
		
		Public Event rptFuturesPortfolioDetailsRowDeleted As rptFuturesPortfolioDetailsRowChangeEventHandler
		
		Public Event rptFuturesPortfolioDetailsRowChanged As rptFuturesPortfolioDetailsRowChangeEventHandler
		
		Private columnOrderID As Global.System.Data.DataColumn
		
		Private columnopenDeal As Global.System.Data.DataColumn
		
		Private columnopenContracts As Global.System.Data.DataColumn
		
		Private columncloseDeal As Global.System.Data.DataColumn
		
		Private columncloseContracts As Global.System.Data.DataColumn
		
		Private columnAmount As Global.System.Data.DataColumn
		
		Private columnCloseAmount As Global.System.Data.DataColumn
		
		Private columnOrderType As Global.System.Data.DataColumn
		
		Private columnCloseOrderType As Global.System.Data.DataColumn
		
		Private columnProductTicker As Global.System.Data.DataColumn
		
		Private columnName As Global.System.Data.DataColumn
		
		Private columnDeliveryDate As Global.System.Data.DataColumn
		
		Private columnContractSize As Global.System.Data.DataColumn
		
		Private columnCommission As Global.System.Data.DataColumn
		
		Private columnBrokerCommission As Global.System.Data.DataColumn
		
		Private columnCloseCommission As Global.System.Data.DataColumn
		
		Private columnColseBrokerCommission As Global.System.Data.DataColumn
		
		Private columnTradeDate As Global.System.Data.DataColumn
		
		Private columnCloseTradeDate As Global.System.Data.DataColumn
		
		Private column_date As Global.System.Data.DataColumn
		
		Private columnDescriptionAr As Global.System.Data.DataColumn
		
		Private columnClosedTypeDescription As Global.System.Data.DataColumn
		
		Private columnQuantity As Global.System.Data.DataColumn
		
		Private columnColseQuantity As Global.System.Data.DataColumn
		
		Private columnPrice As Global.System.Data.DataColumn
		
		Private columnClosingPrice As Global.System.Data.DataColumn
		
		Private columnCloseID As Global.System.Data.DataColumn
		
		Friend Sub New()
			MyBase.New("rptFuturesPortfolioDetails")
			Me.InitClass
		End Sub
		
	End Class
	
    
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
