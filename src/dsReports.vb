' The parts of the report DataSet that dsReports.Designer.vb does not hold: the DataSet itself,
' the remaining tables, the column accessors and the row events.
Partial Public Class dsReports
	Inherits Global.System.Data.DataSet
	''' <summary>
	''' Typed table instances, created with the DataSet and added to Tables first by the
	''' constructor; the two typed properties hand back these same objects.
	''' </summary>
	Private ReadOnly tablerptFuturesPortfolioEvaluation As New rptFuturesPortfolioEvaluationDataTable
	Private ReadOnly tablerptFuturesPortfolioDetails As New rptFuturesPortfolioDetailsDataTable
	''' <summary>
	''' Every table is added once here, and a second table with the same name would make Tables.Add
	''' throw, so a new table needs a name not yet listed.
	''' </summary>
	Public Sub New()
		MyBase.New()
		' DataSetName is the name the DataSet goes by, for example as the root element when it is
		' written as XML.
		Me.DataSetName = "dsReports"
		Me.Tables.Add(Me.tablerptFuturesPortfolioEvaluation)
		Me.Tables.Add(Me.tablerptFuturesPortfolioDetails)
		' Tables added by name alone start with no columns, so whatever fills them must supply the
		' columns; the properties below find them only by that name.
		Me.Tables.Add("GetExpiredOpenContracts")
		Me.Tables.Add("prtFuturesInvoices")
		' prtFuturesInvoices starts with a single String column, BarCode, so that column exists
		' even before any fill.
		Me.Tables("prtFuturesInvoices").Columns.Add("BarCode", GetType(String))
		Me.Tables.Add("prtFuturesPortfolioTransactions")
		Me.Tables.Add("prtFuturesPortfolioTransactions_Evtedex")
		Me.Tables.Add("rptFuturesClosingPrices")
		Me.Tables.Add("rptFuturesOpenPosition")
		Me.Tables.Add("rptRequiredMargin")
		' rptRequiredMargin and rptRequiredMarginDetails share Portfolio, portfolioName and Margin
		' with the same types; the details table adds Ticker as a fourth column.
		Me.Tables("rptRequiredMargin").Columns.Add("Portfolio", GetType(String))
		Me.Tables("rptRequiredMargin").Columns.Add("portfolioName", GetType(String))
		' Margin is Double, while the two portfolio columns are String.
		Me.Tables("rptRequiredMargin").Columns.Add("Margin", GetType(Double))
		Me.Tables.Add("rptRequiredMarginDetails")
		Me.Tables("rptRequiredMarginDetails").Columns.Add("Portfolio", GetType(String))
		Me.Tables("rptRequiredMarginDetails").Columns.Add("portfolioName", GetType(String))
		Me.Tables("rptRequiredMarginDetails").Columns.Add("Margin", GetType(Double))
		Me.Tables("rptRequiredMarginDetails").Columns.Add("Ticker", GetType(String))
	End Sub

	''' <summary>
	''' Returns the field rather than looking the table up in Tables, so the typed table is at hand
	''' without a cast.
	''' </summary>
	Public ReadOnly Property rptFuturesPortfolioEvaluation() As rptFuturesPortfolioEvaluationDataTable
		Get
			Return Me.tablerptFuturesPortfolioEvaluation
		End Get
	End Property

	''' <summary>
	''' Like the accessor above, this returns the typed details table, whose columns are also kept
	''' in fields.
	''' </summary>
	Public ReadOnly Property rptFuturesPortfolioDetails() As rptFuturesPortfolioDetailsDataTable
		Get
			Return Me.tablerptFuturesPortfolioDetails
		End Get
	End Property

	''' <summary>
	''' Each plain-table property looks its table up in Tables by name on every read and returns it
	''' as a bare DataTable, so its columns are reached by name or index.
	''' </summary>
	Public ReadOnly Property GetExpiredOpenContracts() As Global.System.Data.DataTable
		Get
			Return Me.Tables("GetExpiredOpenContracts")
		End Get
	End Property

	Public ReadOnly Property prtFuturesInvoices() As Global.System.Data.DataTable
		Get
			Return Me.Tables("prtFuturesInvoices")
		End Get
	End Property

	''' <summary>
	''' Read by name each time; if the table were removed from Tables, this would return Nothing.
	''' </summary>
	Public ReadOnly Property prtFuturesPortfolioTransactions() As Global.System.Data.DataTable
		Get
			Return Me.Tables("prtFuturesPortfolioTransactions")
		End Get
	End Property

	''' <summary>
	''' A separate table from prtFuturesPortfolioTransactions, reached only by its full name.
	''' </summary>
	Public ReadOnly Property prtFuturesPortfolioTransactions_Evtedex() As Global.System.Data.DataTable
		Get
			Return Me.Tables("prtFuturesPortfolioTransactions_Evtedex")
		End Get
	End Property

	Public ReadOnly Property rptFuturesClosingPrices() As Global.System.Data.DataTable
		Get
			Return Me.Tables("rptFuturesClosingPrices")
		End Get
	End Property

	Public ReadOnly Property rptFuturesOpenPosition() As Global.System.Data.DataTable
		Get
			Return Me.Tables("rptFuturesOpenPosition")
		End Get
	End Property

	''' <summary>
	''' The constructor declares this table's three columns; any further columns come from whatever
	''' fills it.
	''' </summary>
	Public ReadOnly Property rptRequiredMargin() As Global.System.Data.DataTable
		Get
			Return Me.Tables("rptRequiredMargin")
		End Get
	End Property

	''' <summary>
	''' Has the same three columns as rptRequiredMargin, plus Ticker.
	''' </summary>
	Public ReadOnly Property rptRequiredMarginDetails() As Global.System.Data.DataTable
		Get
			Return Me.Tables("rptRequiredMarginDetails")
		End Get
	End Property

	Partial Public Class rptFuturesPortfolioEvaluationDataTable

		''' <summary>
		''' Four events, one for each stage of a row change (before and after a change, before and
		''' after a delete), all with one handler type.
		''' </summary>
		Public Event rptFuturesPortfolioEvaluationRowChanging As rptFuturesPortfolioEvaluationRowChangeEventHandler

		Public Event rptFuturesPortfolioEvaluationRowChanged As rptFuturesPortfolioEvaluationRowChangeEventHandler

		Public Event rptFuturesPortfolioEvaluationRowDeleting As rptFuturesPortfolioEvaluationRowChangeEventHandler

		Public Event rptFuturesPortfolioEvaluationRowDeleted As rptFuturesPortfolioEvaluationRowChangeEventHandler

		''' <summary>
		''' Friend, so only code in this assembly can create the table; the name passed to the base
		''' is the name dsReports' Tables knows it by.
		''' </summary>
		Friend Sub New()
			MyBase.New("rptFuturesPortfolioEvaluation")
			Me.InitClass
		End Sub

		''' <summary>
		''' Each column accessor returns the column object held in its field, for use where a
		''' DataColumn rather than a name is wanted; Friend keeps them inside the assembly.
		''' </summary>
		Friend ReadOnly Property quantityColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnquantity
			End Get
		End Property

		Friend ReadOnly Property FutureNameColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnFutureName
			End Get
		End Property

		Friend ReadOnly Property ContractSizeColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnContractSize
			End Get
		End Property

		Friend ReadOnly Property NumberOfDigitsColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnNumberOfDigits
			End Get
		End Property

		Friend ReadOnly Property FutureMonthColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnFutureMonth
			End Get
		End Property

		Friend ReadOnly Property FutureYearColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnFutureYear
			End Get
		End Property

		Friend ReadOnly Property DeliveryDateColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnDeliveryDate
			End Get
		End Property

		Friend ReadOnly Property TickerColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnTicker
			End Get
		End Property

		Friend ReadOnly Property ClosingPriceColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnClosingPrice
			End Get
		End Property

		Friend ReadOnly Property ClosingDateColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnClosingDate
			End Get
		End Property

		''' <summary>
		''' Commission and BrokerCommission are separate columns here, as they are in the details
		''' table.
		''' </summary>
		Friend ReadOnly Property CommissionColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnCommission
			End Get
		End Property

		Friend ReadOnly Property BrokerCommissionColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnBrokerCommission
			End Get
		End Property

		Friend ReadOnly Property CostColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnCost
			End Get
		End Property

		Friend ReadOnly Property RealizedPLColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnRealizedPL
			End Get
		End Property

		Friend ReadOnly Property DefaultMarginColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnDefaultMargin
			End Get
		End Property

		Friend ReadOnly Property MarginColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnMargin
			End Get
		End Property

		Friend ReadOnly Property CustomerNameArColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnCustomerNameAr
			End Get
		End Property

		Friend ReadOnly Property AccountNumberColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnAccountNumber
			End Get
		End Property

		Friend ReadOnly Property BrokerAccountColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnBrokerAccount
			End Get
		End Property

		''' <summary>
		''' Lets For Each walk the table's rows straight from the table, in the order they are held
		''' in Rows.
		''' </summary>
		Public Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
			Return Me.Rows.GetEnumerator
		End Function
	End Class

	Partial Public Class rptFuturesPortfolioDetailsDataTable

		''' <summary>
		''' Adds 27 columns, and the order they are added in is their ordinal order. Each is a
		''' stored column (the expression argument is Nothing) and is written as an XML element.
		''' </summary>
		Private Sub InitClass()
			' Each column is kept in a field as well as added to Columns, so code can reach it
			' without a name lookup.
			Me.columnOrderID = New Global.System.Data.DataColumn("OrderID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnOrderID)
			' The Integer columns are openDeal, openContracts, closeDeal, closeContracts, the two
			' order types, Quantity, ColseQuantity and CloseID. The amounts, prices and
			' commissions are Double, the four date columns are Date, and the rest are String.
			Me.columnopenDeal = New Global.System.Data.DataColumn("openDeal", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnopenDeal)
			Me.columnopenContracts = New Global.System.Data.DataColumn("openContracts", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnopenContracts)
			Me.columncloseDeal = New Global.System.Data.DataColumn("closeDeal", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columncloseDeal)
			Me.columncloseContracts = New Global.System.Data.DataColumn("closeContracts", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columncloseContracts)
			' Most opening values are followed by a close counterpart: Amount by CloseAmount,
			' OrderType by CloseOrderType, TradeDate by CloseTradeDate.
			Me.columnAmount = New Global.System.Data.DataColumn("Amount", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnAmount)
			Me.columnCloseAmount = New Global.System.Data.DataColumn("CloseAmount", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnCloseAmount)
			Me.columnOrderType = New Global.System.Data.DataColumn("OrderType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnOrderType)
			Me.columnCloseOrderType = New Global.System.Data.DataColumn("CloseOrderType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnCloseOrderType)
			Me.columnProductTicker = New Global.System.Data.DataColumn("ProductTicker", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnProductTicker)
			Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnName)
			Me.columnDeliveryDate = New Global.System.Data.DataColumn("DeliveryDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnDeliveryDate)
			Me.columnContractSize = New Global.System.Data.DataColumn("ContractSize", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnContractSize)
			Me.columnCommission = New Global.System.Data.DataColumn("Commission", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnCommission)
			Me.columnBrokerCommission = New Global.System.Data.DataColumn("BrokerCommission", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnBrokerCommission)
			Me.columnCloseCommission = New Global.System.Data.DataColumn("CloseCommission", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnCloseCommission)
			' Code that reaches this column by name must use "ColseBrokerCommission" exactly as
			' written here, as with "ColseQuantity" below.
			Me.columnColseBrokerCommission = New Global.System.Data.DataColumn("ColseBrokerCommission", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnColseBrokerCommission)
			Me.columnTradeDate = New Global.System.Data.DataColumn("TradeDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnTradeDate)
			Me.columnCloseTradeDate = New Global.System.Data.DataColumn("CloseTradeDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnCloseTradeDate)
			Me.column_date = New Global.System.Data.DataColumn("date", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.column_date)
			Me.columnDescriptionAr = New Global.System.Data.DataColumn("DescriptionAr", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnDescriptionAr)
			Me.columnClosedTypeDescription = New Global.System.Data.DataColumn("ClosedTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnClosedTypeDescription)
			Me.columnQuantity = New Global.System.Data.DataColumn("Quantity", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnQuantity)
			Me.columnColseQuantity = New Global.System.Data.DataColumn("ColseQuantity", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnColseQuantity)
			Me.columnPrice = New Global.System.Data.DataColumn("Price", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnPrice)
			Me.columnClosingPrice = New Global.System.Data.DataColumn("ClosingPrice", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnClosingPrice)
			' CloseID is the last column, at ordinal 26, since ordinals start at 0 and follow the
			' add order.
			Me.columnCloseID = New Global.System.Data.DataColumn("CloseID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnCloseID)
		End Sub

		''' <summary>
		''' As in the evaluation table, For Each over this table yields the rows held in Rows.
		''' </summary>
		Public Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
			Return Me.Rows.GetEnumerator
		End Function
	End Class

	' Only what the row class of dsReports.Designer.vb names; no report fills this table.
	Public Class rptFuturesBrokerEvaluationDataTable
		Inherits Global.System.Data.DataTable

		''' <summary>
		''' Looks AccountNumber up by name on each call; if the table has no such column, the
		''' collection's indexer returns Nothing.
		''' </summary>
		Friend ReadOnly Property AccountNumberColumn() As Global.System.Data.DataColumn
			Get
				Return Me.Columns("AccountNumber")
			End Get
		End Property
	End Class

	Partial Public Class rptFuturesBrokerEvaluationRow

		''' <summary>
		''' Friend: rows are built only from the builder a table passes in, which is handed straight
		''' to the base constructor.
		''' </summary>
		Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
			MyBase.New(rb)
		End Sub
	End Class

	''' <summary>
	''' Adds nothing to EventArgs, so a handler given one learns only which table's row event fired,
	''' from its type.
	''' </summary>
	Public Class GetExpiredOpenContractsRowChangeEvent
		Inherits Global.System.EventArgs
	End Class

	Public Class prtFuturesInvoicesRowChangeEvent
		Inherits Global.System.EventArgs
	End Class

	Public Class prtFuturesPortfolioTransactionsRowChangeEvent
		Inherits Global.System.EventArgs
	End Class

	Public Class prtFuturesPortfolioTransactions_EvtedexRowChangeEvent
		Inherits Global.System.EventArgs
	End Class

	Public Class rptFuturesClosingPricesRowChangeEvent
		Inherits Global.System.EventArgs
	End Class

	Public Class rptFuturesOpenPositionRowChangeEvent
		Inherits Global.System.EventArgs
	End Class

	''' <summary>
	''' One of nine such classes here, each named after a dsReports table.
	''' </summary>
	Public Class rptFuturesPortfolioDetailsRowChangeEvent
		Inherits Global.System.EventArgs
	End Class

	Public Class rptRequiredMarginDetailsRowChangeEvent
		Inherits Global.System.EventArgs
	End Class

	Public Class rptRequiredMarginRowChangeEvent
		Inherits Global.System.EventArgs
	End Class

End Class
