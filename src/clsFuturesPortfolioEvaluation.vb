' Reads futures valuations from stored procedures, matches opening deals against opposite-side
' deals into closure detail rows, computes customer margin, and posts the day's mark-to-market
' vouchers. Every method works through the one m_Connection field, which callers set through
' ConnectionString or Connection. Most methods open the connection only when it is closed and
' close it in Finally only when they opened it, so a caller that holds it open with a transaction
' keeps it open. Each command takes the optional SqlTransaction, so a caller can enlist all the
' work in one transaction. SaveOldFuturePosition snapshots open position rows into a temp table so
' that DeleteClosureDetails can restore them through ReturnOldData; CloseTransactions finds or
' creates the day's closure header before it calls CloseDeals.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Common
Imports Utilities
Imports Common.clsExchangeCurrency
Imports Common.ClsMaster.Models
Imports Common.ClsPortfolio

Partial Public Class clsFuturesPortfolioEvaluation
    ''' <summary>
    ''' Shared by every method of the class. It starts as a connection with no connection string, so
    ''' one of the two setters below must run before any query.
    ''' </summary>
    Private m_Connection As New SqlClient.SqlConnection

    ''' <summary>
    ''' Replaces the shared connection with a new one built from the given value. The value is typed
    ''' Object and is passed straight to the SqlConnection constructor. A connection assigned
    ''' earlier is dropped without being closed.
    ''' </summary>
    WriteOnly Property ConnectionString() As Object
        Set(ByVal Value As Object)
            m_Connection = New SqlClient.SqlConnection(Value)
        End Set
    End Property

    ''' <summary>
    ''' Lets a caller hand in an existing SqlConnection, for example one that already has an open
    ''' transaction, so that this class's commands run on it. The value must be a SqlConnection at
    ''' run time, or the assignment fails with a cast error.
    ''' </summary>
    WriteOnly Property Connection() As Object
        Set(ByVal Value As Object)
            m_Connection = Value
        End Set
    End Property

    ''' <summary>
    ''' Resolves the portfolio to an account ID through GetCustomerDetailsID and runs the evaluation
    ''' procedure (the _Virtual one when Virtual is set) for that account, future and day. It takes
    ''' the first result row and overwrites its Cost and RealizedPL with values from FutureCost and
    ''' FutureRealizedPL, which are already scaled by contract size. When the procedure returns no
    ''' rows, dtRow is never assigned and the function returns Nothing.
    ''' </summary>
    Public Function PrtEvaluation(ByVal Portfolio As Integer, ByVal PortfolioType As Integer, ByVal ToDate As Date, ByVal Future As Integer, ByVal Virtual As Boolean, Optional ByVal Transaction As SqlTransaction = Nothing) As DataRow
        Dim Da As New SqlDataAdapter
        Dim Cmd As New SqlCommand
        Dim dt As New DataTable
        Dim dtRow As DataRow
        Dim objDeals As New Common.clsInternationalMarkets
        Dim account As Integer
        Try
            objDeals.Connection = m_Connection
            ' The same account lookup runs again inside FutureCost and FutureRealizedPL, so one
            ' evaluation resolves the portfolio three times.
            account = objDeals.GetCustomerDetailsID(Portfolio, PortfolioType, Transaction, False)
            If Virtual Then
                Cmd.CommandText = "rptFuturesPortfolioEvaluation_Virtual"
            Else
                Cmd.CommandText = "rptFuturesPortfolioEvaluation"
            End If
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.Connection = m_Connection
            Cmd.Transaction = Transaction

            Cmd.Parameters.Add("@account", account)
            Cmd.Parameters.Add("@future", Future)

            ' Only the date part is sent, so a ToDate that carries a time of day still selects
            ' that whole day.
            Cmd.Parameters.Add("@Date", ToDate.Date)
            Da.SelectCommand = Cmd
            ' Fill opens the connection itself when it is closed and closes it again afterwards,
            ' so this method never has to manage the connection state.
            Da.Fill(dt)
            If dt.Rows.Count > 0 Then
                dtRow = dt.Rows(0)
                ' Each of these calls runs its own product lookup and procedure. If the future has
                ' no product details row, the exception from either call propagates out of this
                ' method and no row is returned.
                dtRow.Item("Cost") = FutureCost(Portfolio, PortfolioType, ToDate.Date, Future, Virtual, Transaction)
                dtRow.Item("RealizedPL") = FutureRealizedPL(Portfolio, PortfolioType, ToDate.Date, Future, Virtual, Transaction)
                ' A missing price becomes 1 and a missing date becomes the system's current date,
                ' so code that reads the row later does not meet DBNull in these two columns.
                If (dtRow.Item("Price") Is DBNull.Value) Then dtRow.Item("Price") = 1
                If (dtRow.Item("Date") Is DBNull.Value) Then dtRow.Item("Date") = Common.clsCommon.SystemSettings.CurrentDate
            End If
            ' The row still belongs to the local DataTable dt. Callers get the row's values and
            ' its Table, and nothing is written back to the database.
            Return dtRow
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function PrtBrokerEvaluation(ByVal Portfolio As Integer, ByVal PortfolioType As Integer, ByVal ToDate As Date, ByVal Future As Integer, ByVal Broker As Integer, ByVal AccountNumber As Integer, ByVal Virtual As Boolean, Optional ByVal Transaction As SqlTransaction = Nothing) As DataRow
        Dim Da As New SqlDataAdapter
        Dim Cmd As New SqlCommand
        Dim dt As New DataTable
        Dim dtRow As DataRow
        ' Keeps the caller's Portfolio value for @account before Portfolio is overwritten further
        ' down.
        Dim account As Integer = Portfolio
        Dim objDeals As New Common.clsInternationalMarkets
        Try
            objDeals.Connection = m_Connection
            ' From here on, Portfolio holds AccountNumber. That value, together with
            ' PortfolioType, is what FutureCost turns into an account.
            Portfolio = AccountNumber
            If Virtual Then
                Cmd.CommandText = "rptFuturesBrokerPortfolioEvaluation_Virtual"
            Else
                Cmd.CommandText = "rptFuturesBrokerPortfolioEvaluation"
            End If
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.Connection = m_Connection
            Cmd.Transaction = Transaction

            Cmd.Parameters.Add("@account", account)
            Cmd.Parameters.Add("@future", Future)
            Cmd.Parameters.Add("@Date", ToDate.Date)
            ' @Broker is passed to the procedure; the account and future parameters are the same
            ' ones PrtEvaluation sends.
            Cmd.Parameters.Add("@Broker", Broker)
            Da.SelectCommand = Cmd
            Da.Fill(dt)
            If dt.Rows.Count > 0 Then
                dtRow = dt.Rows(0)
                ' Only Cost is recomputed here. There is no realized P&L call and no Price
                ' default, unlike PrtEvaluation.
                dtRow.Item("Cost") = FutureCost(Portfolio, PortfolioType, ToDate.Date, Future, Virtual, Transaction)
                If (dtRow.Item("Date") Is DBNull.Value) Then dtRow.Item("Date") = Common.clsCommon.SystemSettings.CurrentDate
            End If
            ' Returns Nothing when the broker procedure returns no rows, because dtRow is then
            ' never assigned.
            Return dtRow
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Reads ContractSize from the first product details row and resolves the account. It then runs
    ''' rptFutureCost (or its _Virtual variant) and returns TotalCost times the contract size. When
    ''' the procedure returns no rows, control leaves the Try block without a Return, and the
    ''' function gives the Double default of 0.
    ''' </summary>
    Public Function FutureCost(ByVal Portfolio As Integer, ByVal PortfolioType As Integer, ByVal ToDate As Date, ByVal Future As Integer, ByVal Virtual As Boolean, Optional ByVal Transaction As SqlTransaction = Nothing) As Double
        Try
            Dim Da As New SqlDataAdapter
            Dim Cmd As New SqlCommand
            Dim dt As New DataTable
            Dim account As Integer
            Dim objDeals As New Common.clsInternationalMarkets
            Dim objFuture As New Common.clsFutures
            Dim contractSize As Double
            ' The product lookup runs before the account lookup, so a future with no product
            ' details fails before any cost query is sent.
            objFuture.Connection = m_Connection
            Try
                ' A failed product lookup, or one with no rows, is passed on to the caller, so
                ' nothing is valued with a contract size of 0.
                contractSize = objFuture.GetFutureProductDetails(Future, Transaction).Rows(0).Item("ContractSize")
            Catch ex As Exception
                Throw ex
            End Try
            If Virtual Then
                Cmd.CommandText = "rptFutureCost_Virtual"
            Else
                Cmd.CommandText = "rptFutureCost"
            End If
            objDeals.Connection = m_Connection
            ' Both helper objects share m_Connection and the caller's transaction, so their reads
            ' can see rows that are not yet committed in that transaction.
            account = objDeals.GetCustomerDetailsID(Portfolio, PortfolioType, Transaction, False)
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.Connection = m_Connection
            Cmd.Transaction = Transaction
            Cmd.Parameters.Add("@future", Future)
            Cmd.Parameters.Add("@account", account)
            ' ToDate goes to the procedure unchanged, time included. Both evaluation methods above
            ' pass ToDate.Date, so in those paths the time is already zero.
            Cmd.Parameters.Add("@date", ToDate)
            Da.SelectCommand = Cmd
            Da.Fill(dt)
            If dt.Rows.Count > 0 Then
                ' Example: TotalCost 2,500 with a ContractSize of 50 returns 125,000.
                Return dt.Rows(0).Item("TotalCost") * contractSize
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Has the same shape as FutureCost but runs rptFutureRealizedPL (or its _Virtual variant) and
    ''' scales the PL column by contract size. It returns 0 when the procedure gives no rows.
    ''' </summary>
    Public Function FutureRealizedPL(ByVal Portfolio As Integer, ByVal PortfolioType As Integer, ByVal ToDate As Date, ByVal Future As Integer, ByVal Virtual As Boolean, Optional ByVal Transaction As SqlTransaction = Nothing) As Double
        Try
            Dim Da As New SqlDataAdapter
            Dim Cmd As New SqlCommand
            Dim dt As New DataTable
            Dim account As Integer
            Dim objDeals As New Common.clsInternationalMarkets
            Dim objFuture As New Common.clsFutures
            Dim contractSize As Double
            objFuture.Connection = m_Connection
            Try
                ' A failed product lookup, or one with no rows, is passed on to the caller, so
                ' nothing is valued with a contract size of 0.
                contractSize = objFuture.GetFutureProductDetails(Future, Transaction).Rows(0).Item("ContractSize")
            Catch ex As Exception
                Throw ex
            End Try
            If Virtual Then
                Cmd.CommandText = "rptFutureRealizedPL_Virtual"
            Else
                Cmd.CommandText = "rptFutureRealizedPL"
            End If

            objDeals.Connection = m_Connection
            ' The account is resolved after the product lookup, so a failed product lookup stops
            ' the method before this query runs.
            account = objDeals.GetCustomerDetailsID(Portfolio, PortfolioType, Transaction, False)
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.Connection = m_Connection
            Cmd.Transaction = Transaction
            Cmd.Parameters.Add("@future", Future)
            Cmd.Parameters.Add("@account", account)
            Cmd.Parameters.Add("@date", ToDate)
            Da.SelectCommand = Cmd
            Da.Fill(dt)
            If dt.Rows.Count > 0 Then
                ' Example: PL of -12.5 on a contract size of 100 returns -1,250. The sign comes
                ' from the procedure unchanged.
                Return dt.Rows(0).Item("PL") * contractSize
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Matches every open deal that is not yet fully matched against opposite-side deals of the
    ''' same future and account. The order comes from GetFuturesDealsToClose (FIFO) or its _LIFO
    ''' variant, and the match is limited to one broker when FutureClosureByBroker is set. The
    ''' deal's remaining contracts are used up through CloseFuturesPosition and OpenFuturesPosition
    ''' calls, and any contracts left over are recorded as an open position under closureID.
    ''' DontClose returns True without touching anything. After a failed CheckPosition the method
    ''' shows a message box and returns False.
    ''' </summary>
    Public Function CloseDeals(ByVal closureID As Integer, Optional ByVal Transaction As SqlTransaction = Nothing, Optional ByVal DontClose As Boolean = False) As Boolean
        Dim closeOpen As Boolean
        Dim closeType As ClosureType
        Try
            ' The early return comes before any command is built, so callers can turn closing off
            ' without a database round trip.
            If DontClose Then Return True
            Dim cmd As New SqlCommand
            Dim da As New SqlDataAdapter

            Dim dt As New DataTable

            cmd.Transaction = Transaction


            ' Get Open deals
            cmd.CommandText = "GetFuturesOpenDeals"
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Connection = m_Connection
            cmd.Transaction = Transaction
            da.SelectCommand = cmd
            ' The list of open deals is read once, before any closing. A deal that an earlier
            ' iteration fully matches is still in this table, and the IsClosedDeal check inside
            ' the loop skips it.
            da.Fill(dt)
            ' Open Connection
            If m_Connection.State = ConnectionState.Closed Then
                ' The connection is opened here and stays open for the whole loop, because
                ' ExecuteNonQuery and ExecuteReader need an open connection, unlike Fill.
                m_Connection.Open()
                closeOpen = True
            End If

            Dim positionTable As New DataTable
            ' cmd is reused for every procedure in the loop. Each step clears its parameters
            ' before setting new command text, and da.SelectCommand stays pointed at cmd.
            For Each dr As DataRow In dt.Rows
                ' Loop on the deals that we know if it is open or close
                positionTable.Clear()
                ' IsClosedDeal reads the current detail rows, so it sees what earlier iterations
                ' of this loop wrote in the same transaction.
                If Not IsClosedDeal(dr("ID"), Transaction) Then
                    ' Select the closing type of the customer
                    closeType = GetCustomerClosureType(dr("futureID"), dr("account"), Transaction)
                    ' prepare the sql command for the deals transaction for that future and account
                    cmd.Parameters.Clear()
                    ' The future and account come from the open deal, so only deals of the same
                    ' future and account are fetched as candidates.
                    cmd.Parameters.Add("@future", dr("futureID"))
                    cmd.Parameters.Add("@account", dr("account"))
                    ' When the system setting is on, the _ByBroker procedures are used and the
                    ' open deal's RefID is passed as @Broker. When GetCustomerClosureType returns
                    ' a value that is neither FIFO nor LIFO, no text is set and cmd keeps the text
                    ' it last held.
                    If Common.clsCommon.SystemSettings.FutureClosureByBroker Then
                        ' Select the deals that we need to close according to the closing method to the order of closing the deals transaction
                        If closeType = ClosureType.FIFO Then
                            cmd.CommandText = "GetFuturesDealsToClose_ByBroker"
                        ElseIf closeType = ClosureType.LIFO Then
                            cmd.CommandText = "GetFuturesDealsToClose_LIFO_ByBroker"
                        End If
                        ' RefID of the open deal is the broker filter, so a deal is only matched
                        ' against deals at the same broker.
                        cmd.Parameters.Add("@Broker", dr("RefID"))
                    Else
                        ' Select the deals that we need to close according to the closing method to the order of closing the deals transaction
                        If closeType = ClosureType.FIFO Then
                            cmd.CommandText = "GetFuturesDealsToClose"
                        ElseIf closeType = ClosureType.LIFO Then
                            cmd.CommandText = "GetFuturesDealsToClose_LIFO"
                        End If
                    End If

                    ' st receives the deal's remaining contracts from the ByRef call to
                    ' IsClosedDeal below.
                    Dim st As Integer
                    ' loop on the deals that we need to close it
                    Dim CloseDt As New DataTable
                    ' Opposite side: a deal with order type 0 is matched against deals with order
                    ' type 1, and a deal with any other order type is matched against deals with
                    ' order type 0.
                    If dr("orderType") = 0 Then
                        cmd.Parameters.Add("@orderType", 1)
                    Else
                        cmd.Parameters.Add("@orderType", 0)
                    End If
                    ' Runs the closing procedure chosen above with its future, account, optional
                    ' broker and order type parameters. The rows come back in the order the
                    ' procedure gives them.
                    da.Fill(CloseDt)

                    ' Called here only for its ByRef output: st becomes Quantity minus the
                    ' contracts already recorded for this deal in detail rows. Example: a quantity
                    ' of 10 with 4 already recorded gives st = 6.
                    IsClosedDeal(dr("ID"), Transaction, st)

                    Dim remainNumber As Integer
                    If dr("openContracts") = 0 Then
                        remainNumber = dr("Quantity")
                    Else
                        remainNumber = dr("openContracts")
                    End If
                    If st <> remainNumber Then remainNumber = st


                    ' Each candidate is compared with what is left of the current deal. Equal or
                    ' smaller amounts end the match. A larger remainder uses up the whole
                    ' candidate and moves on to the next one.
                    For Each drClose As DataRow In CloseDt.Rows
                        ' Test on the the remain qty the will be closed for the deal (byt the deals transaction)
                        If remainNumber = drClose("OpenContracts") Then
                            ' if equal then close all the remain from the deal transaction (Close and quantity Zero)
                            cmd.Parameters.Clear()
                            ' The candidate's closureId is sent as @ID, so the close works on the
                            ' candidate's existing position row. remainNumber then drops to 0, and
                            ' the loop exits at the check below.
                            cmd.CommandText = "CloseFuturesPosition"
                            cmd.Parameters.Add("@ID", drClose("closureId"))
                            cmd.Parameters.Add("@closeDeal", dr("ID"))
                            cmd.Parameters.Add("@closeContracts", remainNumber)
                            cmd.ExecuteNonQuery()
                            remainNumber = 0
                        ElseIf remainNumber < drClose("OpenContracts") Then
                            ' if less then close the given qty from the deal transaction (close and update qty)
                            If Not CheckPosition(dr("ID"), Transaction) Then
                                ' This message box is shown from data-access code, so a UI thread
                                ' must be available when this path runs.
                                MessageBox.Show("Error In Closing")
                                Exit Function
                            End If
                            ' Partial close. Example: 3 remaining against a candidate with 8 open
                            ' contracts closes 3 of them. Then, if the candidate deal has no open
                            ' position row left, a new one is opened with 8 - 3 = 5 contracts.
                            cmd.Parameters.Clear()
                            cmd.CommandText = "CloseFuturesPosition"
                            cmd.Parameters.Add("@ID", drClose("closureId"))
                            cmd.Parameters.Add("@closeDeal", dr("ID"))
                            cmd.Parameters.Add("@closeContracts", remainNumber)
                            cmd.ExecuteNonQuery()
                            cmd.Parameters.Clear()
                            ' An empty result means the candidate deal has no row with closeDeal
                            ' 0, so its leftover contracts must be recorded again under this
                            ' closureID.
                            If GetClosedPositionDetails(drClose("dealId"), Transaction).Rows.Count = 0 Then
                                ' Open if the open deal isn't exist
                                cmd.CommandText = "OpenFuturesPosition"
                                cmd.Parameters.Add("@closureId", closureID)
                                cmd.Parameters.Add("@openDeal", drClose("dealId"))
                                cmd.Parameters.Add("@openContracts", drClose("OpenContracts") - remainNumber)
                                cmd.ExecuteNonQuery()
                            End If
                            ' The current deal is fully matched against this candidate, so no open
                            ' position is recorded for it at the end.
                            remainNumber = 0
                        ElseIf remainNumber > drClose("OpenContracts") Then
                            ' if Greater then:
                            ' if the open deal wasn't close select the sum of the open deal that was closed to get the total closed deals
                            If drClose("closureId") = 0 Then
                                ' A candidate row with closureId 0 has no position row to close
                                ' against. The LIFO path below creates one first; the other path
                                ' records the current deal as open instead.
                                cmd.Parameters.Clear()
                                Dim openPositionID As Integer
                                ' Under LIFO, the current deal's own open position row decides the
                                ' direction: without one, the candidate is opened and then closed
                                ' by the current deal; with one, that row is closed by the
                                ' candidate.
                                If closeType = ClosureType.LIFO Then
                                    ' Returns 0 when the current deal has no row with closeDeal 0.
                                    Dim openCloseDeal As Integer = GetOpenDealID(dr("ID"), Transaction)
                                    If openCloseDeal = 0 Then
                                        ' The remainder covers the candidate's whole quantity.
                                        ' Example: 7 remaining and a candidate quantity of 4 open
                                        ' and close 4 contracts, leaving 3 for the next candidate.
                                        If remainNumber >= drClose("Quantity") Then
                                            openPositionID = 0
                                            cmd.CommandText = "OpenFuturesPosition"
                                            cmd.Parameters.Add("@closureId", closureID)
                                            cmd.Parameters.Add("@openDeal", drClose("ID"))
                                            cmd.Parameters.Add("@openContracts", drClose("Quantity"))
                                            ' The first column of the first row that
                                            ' OpenFuturesPosition returns is taken as the new
                                            ' position's ID. openPositionID stays 0 when no row
                                            ' comes back.
                                            Dim drShow As SqlDataReader = cmd.ExecuteReader
                                            If drShow.Read Then
                                                openPositionID = drShow(0)
                                            End If
                                            drShow.Close()
                                            cmd.Parameters.Clear()

                                            ' Closes the position just opened, with the current
                                            ' deal as the closing deal, for the candidate's full
                                            ' quantity.
                                            cmd.CommandText = "CloseFuturesPosition"
                                            cmd.Parameters.Add("@ID", openPositionID)
                                            cmd.Parameters.Add("@closeDeal", dr("ID"))
                                            cmd.Parameters.Add("@closeContracts", drClose("Quantity"))
                                            cmd.ExecuteNonQuery()
                                            remainNumber = remainNumber - drClose("Quantity")
                                        Else
                                            ' The remainder is smaller than the candidate's
                                            ' quantity. Example: 3 remaining and a quantity of 5
                                            ' open and close 3 contracts, then open a further
                                            ' position of 2 for the candidate.
                                            openPositionID = 0
                                            cmd.CommandText = "OpenFuturesPosition"
                                            cmd.Parameters.Add("@closureId", closureID)
                                            cmd.Parameters.Add("@openDeal", drClose("ID"))
                                            cmd.Parameters.Add("@openContracts", remainNumber)
                                            Dim drShow As SqlDataReader = cmd.ExecuteReader
                                            If drShow.Read Then
                                                openPositionID = drShow(0)
                                            End If
                                            drShow.Close()
                                            cmd.Parameters.Clear()

                                            cmd.CommandText = "CloseFuturesPosition"
                                            cmd.Parameters.Add("@ID", openPositionID)
                                            cmd.Parameters.Add("@closeDeal", dr("ID"))
                                            cmd.Parameters.Add("@closeContracts", remainNumber)
                                            cmd.ExecuteNonQuery()
                                            ' A further position is opened only for a positive
                                            ' leftover, so no zero-contract row is written.
                                            If (drClose("Quantity") - remainNumber > 0) Then
                                                cmd.Parameters.Clear()
                                                cmd.CommandText = "OpenFuturesPosition"
                                                cmd.Parameters.Add("@closureId", closureID)
                                                cmd.Parameters.Add("@openDeal", drClose("ID"))
                                                cmd.Parameters.Add("@openContracts", drClose("Quantity") - remainNumber)
                                                cmd.ExecuteNonQuery()
                                            End If
                                            remainNumber = 0
                                        End If
                                    Else
                                        ' Here the current deal already has an open position row,
                                        ' openCloseDeal. That row is closed with the candidate's
                                        ' ID as @closeDeal, for the candidate's quantity or for
                                        ' the remainder, whichever is smaller.
                                        If remainNumber >= drClose("Quantity") Then
                                            cmd.Parameters.Clear()
                                            cmd.CommandText = "CloseFuturesPosition"
                                            cmd.Parameters.Add("@ID", openCloseDeal)
                                            ' The candidate's ID is the closing deal in this
                                            ' branch, the reverse of the other branches, where
                                            ' dr("ID") closes.
                                            cmd.Parameters.Add("@closeDeal", drClose("ID"))
                                            cmd.Parameters.Add("@closeContracts", drClose("Quantity"))
                                            cmd.ExecuteNonQuery()
                                            remainNumber = remainNumber - drClose("Quantity")
                                        Else
                                            ' Example: 2 remaining and a candidate quantity of 5
                                            ' close 2 against openCloseDeal and open the
                                            ' candidate's other 3 as a new position.
                                            cmd.Parameters.Clear()
                                            cmd.CommandText = "CloseFuturesPosition"
                                            cmd.Parameters.Add("@ID", openCloseDeal)
                                            cmd.Parameters.Add("@closeDeal", drClose("ID"))
                                            cmd.Parameters.Add("@closeContracts", remainNumber)
                                            cmd.ExecuteNonQuery()
                                            If (drClose("Quantity") - remainNumber > 0) Then
                                                cmd.Parameters.Clear()
                                                cmd.CommandText = "OpenFuturesPosition"
                                                cmd.Parameters.Add("@closureId", closureID)
                                                cmd.Parameters.Add("@openDeal", drClose("ID"))
                                                cmd.Parameters.Add("@openContracts", drClose("Quantity") - remainNumber)
                                                cmd.ExecuteNonQuery()
                                            End If
                                            remainNumber = 0
                                        End If
                                    End If
                                Else
                                    ' Outside LIFO, a candidate with closureId 0 ends the match:
                                    ' the current deal's whole remainder is recorded as open,
                                    ' unless it already has an open row, and nothing more is
                                    ' matched.
                                    If GetClosedPositionDetails(dr("ID"), Transaction).Rows.Count = 0 Then
                                        cmd.CommandText = "OpenFuturesPosition"
                                        cmd.Parameters.Add("@closureId", closureID)
                                        cmd.Parameters.Add("@openDeal", dr("ID"))
                                        cmd.Parameters.Add("@openContracts", remainNumber)
                                        cmd.ExecuteNonQuery()
                                    End If
                                    remainNumber = 0
                                End If
                            Else
                                ' Removes the current deal's own open rows before it closes part
                                ' of a candidate's position, so the deal does not stay listed as
                                ' open while it closes.
                                If Not CheckPosition(dr("ID"), Transaction) Then
                                    MessageBox.Show("Error In Closing")
                                    Return False
                                End If
                                cmd.Parameters.Clear()
                                ' Closes the candidate's full open contracts and carries the rest
                                ' forward. Example: 9 remaining against 4 open leaves 5 for the
                                ' next candidate.
                                cmd.CommandText = "CloseFuturesPosition"
                                cmd.Parameters.Add("@ID", drClose("closureId"))
                                cmd.Parameters.Add("@closeDeal", dr("ID"))
                                cmd.Parameters.Add("@closeContracts", drClose("OpenContracts"))
                                cmd.ExecuteNonQuery()
                                remainNumber = remainNumber - drClose("OpenContracts")
                            End If
                        End If
                        ' After each candidate under LIFO, the current deal's open row is brought
                        ' into line: it is deleted when nothing remains, or its openContracts is
                        ' set to the remainder when the two differ. Example: a row that holds 6 is
                        ' updated to 2 when 2 contracts remain.
                        If closeType = ClosureType.LIFO Then
                            ' Only the first open row (Rows(0)) is changed, even when the query
                            ' returns more than one.
                            positionTable = CheckDealOpenPosition(dr("ID"), Transaction)
                            If positionTable.Rows.Count > 0 Then
                                If remainNumber = 0 Then
                                    ChangeDealOpenPosition(positionTable.Rows(0)("ID"), Transaction, False, remainNumber)
                                Else
                                    If positionTable.Rows(0)("openContracts") <> remainNumber Then
                                        ChangeDealOpenPosition(positionTable.Rows(0)("ID"), Transaction, True, remainNumber)
                                    End If
                                End If
                            End If
                        End If
                        ' Stops reading candidates as soon as the deal is fully matched; the
                        ' remaining candidates are left untouched.
                        If remainNumber = 0 Then Exit For
                    Next
                    ' Contracts still unmatched after all candidates become an open position for
                    ' the current deal under this closureID.
                    If remainNumber > 0 Then
                        cmd.Parameters.Clear()
                        ' Uses And, not AndAlso, so both queries run even when the first test is
                        ' already False. The insert needs the deal to have no open row and still
                        ' to count as not fully closed.
                        If GetClosedPositionDetails(dr("ID"), Transaction).Rows.Count = 0 And (Not IsClosedDeal(dr("ID"), Transaction)) Then
                            cmd.CommandText = "OpenFuturesPosition"
                            cmd.Parameters.Add("@closureId", closureID)
                            cmd.Parameters.Add("@openDeal", dr("ID"))
                            cmd.Parameters.Add("@openContracts", remainNumber)
                            cmd.ExecuteNonQuery()
                        End If
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
            Throw ex
        Finally
            ' Closes only a connection this method opened itself and only when no transaction was
            ' passed; with a transaction the connection is left as the caller set it.
            If closeOpen And Transaction Is Nothing Then
                m_Connection.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' When open deals exist, finds the day's closure header through prtFuturesDealsClosure_select
    ''' or inserts one through prtFuturesDealsClosure_Insert with status 0, then calls CloseDeals
    ''' with its ID. With no open deals, no header is created and nothing is closed.
    ''' </summary>
    Public Sub CloseTransactions(ByVal closureDate As Date, Optional ByVal Transaction As SqlTransaction = Nothing)
        Dim closureID As Integer
        Dim closeOpen As Boolean
        Try
            ' Check if there any transaction that is need to be close on the current date
            Dim da As New SqlDataAdapter
            Dim cmd As New SqlCommand
            Dim dt As New DataTable
            ' Get Open deals
            cmd.CommandText = "GetFuturesOpenDeals"
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Connection = m_Connection
            cmd.Transaction = Transaction
            da.SelectCommand = cmd
            ' This open-deals read only decides whether any closing is needed; CloseDeals reads
            ' the same list again itself.
            da.Fill(dt)
            ' Open Connection
            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                closeOpen = True
            End If
            ' check if there any open deals
            If dt.Rows.Count > 0 Then
                'Select from the DB
                cmd.CommandText = "prtFuturesDealsClosure_select"
                ' CommandType is still StoredProcedure from the first query, so both header calls
                ' below also run as procedures.
                cmd.Parameters.Clear()
                cmd.Parameters.Add("@date", closureDate.Date)
                ' A returned ID above 0 means a header already exists for the date, and CloseDeals
                ' adds to that header instead of a new one.
                closureID = cmd.ExecuteScalar
                If closureID > 0 Then
                    ' If there is update of transaction with the status flag
                    CloseDeals(closureID, Transaction)
                Else
                    ' if isn't create and update of transactions with the status flag
                    cmd.CommandText = "prtFuturesDealsClosure_Insert"
                    ' The insert procedure's scalar result is taken as the new header ID.
                    ' CloseDeals runs only when that ID is above 0.
                    cmd.Parameters.Clear()
                    cmd.Parameters.Add("@date", closureDate.Date)
                    cmd.Parameters.Add("@status", 0)
                    closureID = cmd.ExecuteScalar
                    If closureID > 0 Then
                        CloseDeals(closureID, Transaction)
                    End If
                End If
            End If
            ' Cose the conection to the DB if the it's only the function
        Catch ex As Exception
            Throw ex
        Finally
            ' As in CloseDeals, the connection is closed only when this method opened it and no
            ' transaction was supplied.
            If closeOpen And Transaction Is Nothing Then
                m_Connection.Close()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Returns the ID of the unposted (status 0) closure header for mDate, inserting one first when
    ''' none exists. Unlike the other methods, it closes a connection it opened even when a
    ''' transaction was passed in.
    ''' </summary>
    Public Function AddClosureHeader(ByVal mDate As Date, Optional ByVal Transaction As SqlTransaction = Nothing) As Integer
        Dim Close As Boolean, Id As Integer
        Try
            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                Close = True
            End If

            Dim mCommand As New SqlCommand
            mCommand.Transaction = Transaction
            mCommand.Connection = m_Connection
            ' Status 0 limits the lookup to headers that are not yet posted, so a posted header on
            ' the same date is not reused.
            mCommand.CommandText = "SELECT id FROM  prtFuturesDealsClosure WHERE (status = 0) AND ([date] = @Date)"
            mCommand.Parameters.Add("@Date", mDate)
            Dim mData As SqlDataReader = mCommand.ExecuteReader
            If mData.Read Then
                Id = mData.Item("ID")
            End If
            mData.Close()
            ' Id stays 0 when the select found no row, which leads to the insert. The @Date
            ' parameter from the select is reused unchanged.
            If Id = 0 Then
                ' The batch inserts the header and then selects the row whose ID equals
                ' @@IDENTITY, the last identity value generated in the session.
                mCommand.CommandText = "INSERT INTO prtFuturesDealsClosure ([date], status) VALUES (@Date,0);SELECT id FROM prtFuturesDealsClosure accAccounts WHERE (ID = @@IDENTITY) "
                mData = mCommand.ExecuteReader
                If mData.Read Then
                    Id = mData.Item("ID")
                End If
                mData.Close()
            End If

            ' Returns 0 only when both the lookup and the insert return no row.
            Return Id

        Catch ex As Exception
            Throw ex
        Finally
            If Close Then
                m_Connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deletes every still-open row (closeDeal = 0) where the given deal is the opening deal. It
    ''' returns True when the delete completes; any exception is rethrown.
    ''' </summary>
    Public Function CheckPosition(ByVal Id As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Dim Close As Boolean
        Try

            Dim mCommand As New SqlCommand
            mCommand.Transaction = Transaction
            mCommand.Connection = m_Connection

            ' The delete has no closure header filter, so it removes the deal's open rows from all
            ' closures.
            mCommand.CommandText = "DELETE FROM prtFuturesDealsClosureDetails WHERE (openDeal = @ID) AND (closeDeal = 0)"
            mCommand.Parameters.Add("@ID", Id)

            ' The connection is opened after the command is built, because only ExecuteNonQuery
            ' needs it open.
            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                Close = True
            End If

            mCommand.ExecuteNonQuery()

            Return True
        Catch ex As Exception
            Throw ex
        Finally
            If Close Then
                m_Connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the deal's rows that are still open, that is, rows where it is openDeal and
    ''' closeDeal is 0. CloseDeals takes an empty table to mean that no open position is recorded
    ''' for the deal yet.
    ''' </summary>
    Public Function GetClosedPositionDetails(ByVal Id As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As DataTable
        Try
            Dim mCommand As New SqlCommand
            Dim mAdapter As New SqlDataAdapter
            Dim mTable As New DataTable

            mAdapter.SelectCommand = mCommand
            mCommand.Connection = m_Connection
            mCommand.Transaction = Transaction
            ' Uses the same filter as CheckDealOpenPosition and GetOpenDealID, so all three agree
            ' on what counts as an open position row.
            mCommand.CommandText = "SELECT * FROM prtFuturesDealsClosureDetails WHERE (openDeal = @ID) AND (closeDeal = 0)"
            mCommand.Parameters.Add("@ID", Id)
            mAdapter.Fill(mTable)

            Return mTable

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the deal's Quantity equals the contracts already recorded for it. RemDeals
    ''' gets Quantity minus that sum. Example: Quantity 10, with 4 recorded as opened-and-closed and
    ''' 2 as closed by it, gives RemDeals 4 and False. When no condition is met, the function falls
    ''' through and returns the Boolean default, False.
    ''' </summary>
    Public Function IsClosedDeal(ByVal Id As Integer, Optional ByVal Transaction As SqlTransaction = Nothing, Optional ByRef RemDeals As Integer = 0) As Boolean
        Try

            Dim mCommand As New SqlCommand
            Dim mAdapter As New SqlDataAdapter
            Dim mTable As New DataTable
            mAdapter.SelectCommand = mCommand
            mCommand.Connection = m_Connection
            mCommand.Transaction = Transaction
            Dim mEvaluatedDeals As Integer
            Dim mOpenDeals As Integer


            ' Type 0 sums the deal's open contracts on rows that also carry closed contracts. Type
            ' 1 sums the contracts this deal closed, and Type 2 is its own quantity. The Type
            ' column keeps the three rows distinct, so UNION does not merge two rows that happen
            ' to hold the same amount.
            mCommand.CommandText = "SELECT ISNULL(SUM(openContracts), 0) AS Cont, 0 AS Type FROM prtFuturesDealsClosureDetails WHERE (openDeal = @ID) AND (closeContracts <> 0)"
            mCommand.CommandText += "UNION "
            mCommand.CommandText += "SELECT ISNULL(SUM(closeContracts), 0) AS Cont, 1 AS Type FROM prtFuturesDealsClosureDetails WHERE (closeDeal = @ID) "
            mCommand.CommandText += "UNION "
            ' For an ID with no transaction row, this part returns nothing and mOpenDeals stays 0.
            ' With no detail rows either, the sum is 0, so the method returns True and RemDeals is
            ' 0.
            mCommand.CommandText += "SELECT Quantity AS Cont, 2 AS Type FROM prtFuturesPortfolioTransactions WHERE (ID = @ID) "
            mCommand.Parameters.Add("@ID", Id)
            mAdapter.Fill(mTable)

            ' Types 0 and 1 add up to the recorded amount; type 2 is the quantity.
            For Each mrow As DataRow In mTable.Rows
                If mrow.Item("Type") = 0 Or mrow.Item("Type") = 1 Then
                    mEvaluatedDeals += mrow.Item("Cont")
                Else
                    mOpenDeals = mrow.Item("Cont")
                End If
            Next

            ' Set before the comparison, so callers get the remainder on both the True and False
            ' paths.
            RemDeals = (mOpenDeals - mEvaluatedDeals)

            If mOpenDeals = mEvaluatedDeals Then
                Return True
            End If


        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the ID of the first open row where the deal is openDeal, or 0 when there is none.
    ''' CloseDeals treats 0 as "the current deal has no open position".
    ''' </summary>
    Public Function GetOpenDealID(ByVal ID As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As Integer
        Dim Closed As Boolean
        Dim RetID As Integer
        Try
            Dim mCommand As New SqlCommand
            mCommand.CommandText = "SELECT id FROM prtFuturesDealsClosureDetails WHERE (openDeal = @ID) AND (closeDeal = 0)"
            mCommand.Parameters.Add("@ID", ID)
            mCommand.Connection = m_Connection
            mCommand.Transaction = Transaction

            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                Closed = True
            End If
            Dim mData As SqlDataReader = mCommand.ExecuteReader
            If mData.Read Then
                RetID = mData.Item("id")
            End If
            mData.Close()

            ' When the query matches more than one open row, only the first row read is returned.
            Return RetID

        Catch ex As Exception
            Throw ex
        Finally
            If Closed Then
                m_Connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Finds the commission account for an account type: CommissionAccount when Type is 0,
    ''' SellingCommissionAccount for any other Type. When the account type has none, it falls back
    ''' to the row in cmnInterantionalMarketsBrokers for the account type's market and the given
    ''' broker. Returns 0 when neither source has a value.
    ''' </summary>
    Public Function GetCommissionAccount(ByVal Broker As Integer, ByVal AccountType As Integer, ByVal Type As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As Integer
        Dim Closed As Boolean
        Try
            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                Closed = True
            End If

            Dim mCommand As New SqlCommand
            mCommand.CommandType = CommandType.Text

            ' A DBNull column leaves mID at 0, which sends the lookup to the market and broker
            ' fallback below.
            mCommand.CommandText = "SELECT     CommissionAccount, SellingCommissionAccount FROM  cmnInternationalAccountTypes WHERE (ID = @ID)"
            mCommand.Connection = m_Connection
            mCommand.Parameters.Add("@ID", AccountType)
            mCommand.Transaction = Transaction

            Dim mID, mMarket As Integer

            Dim mData As SqlDataReader = mCommand.ExecuteReader
            If mData.Read Then
                ' Item(0) and Item(1) follow the column order of this select, CommissionAccount
                ' first.
                If Type = 0 Then
                    If Not mData.Item("CommissionAccount") Is DBNull.Value Then
                        mID = mData.Item(0)
                    End If
                Else
                    If Not mData.Item("SellingCommissionAccount") Is DBNull.Value Then
                        mID = mData.Item(1)
                    End If
                End If
            End If
            mData.Close()

            ' The fallback reuses the @ID parameter (the account type) that is already on the
            ' command to find the account type's market.
            If mID = 0 Then
                ' The inner join returns a row only when the market exists, so mMarket stays 0
                ' otherwise and the broker lookup then searches for market 0.
                mCommand.CommandText = "SELECT cmnInternationalAccountTypes.Market FROM cmnInternationalAccountTypes INNER JOIN "
                mCommand.CommandText += "cmnInternationalMarkets ON cmnInternationalAccountTypes.Market = cmnInternationalMarkets.ID "
                mCommand.CommandText += "WHERE (cmnInternationalAccountTypes.ID = @ID)"

                mData = mCommand.ExecuteReader
                If mData.Read Then
                    mMarket = mData.Item("Market")
                End If
                mData.Close()

                ' The parameters are replaced here, because this query filters by market and
                ' broker, not by account type.
                mCommand.CommandText = "SELECT CommissionAccount, SellingCommissionAccount FROM cmnInterantionalMarketsBrokers WHERE (Market = @Market) AND (Broker = @Broker)"
                mCommand.Parameters.Clear()
                mCommand.Parameters.Add("@Market", mMarket)
                mCommand.Parameters.Add("@Broker", Broker)

                mData = mCommand.ExecuteReader
                If mData.Read Then
                    If Type = 0 Then
                        mID = mData.Item("CommissionAccount")
                    Else
                        mID = mData.Item("SellingCommissionAccount")
                    End If

                End If
                mData.Close()
            End If
            ' Returns the account type's own account when it has one, otherwise the market and
            ' broker account, otherwise 0.
            Return mID
        Catch ex As Exception
            Throw ex
        Finally
            If Closed Then
                m_Connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns True when an unposted (status 0) closure header exists for the date. Otherwise it
    ''' returns the Boolean default, False.
    ''' </summary>
    Public Function GetCurrentClosureHeader(ByVal mDate As Date, Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Try
            Dim mCommand As New SqlCommand
            Dim mTable As New DataTable
            Dim mAdapter As New SqlDataAdapter

            mCommand.Transaction = Transaction
            mCommand.Connection = m_Connection
            mCommand.Parameters.Add("@Date", mDate)
            mCommand.CommandText = "SELECT id FROM prtFuturesDealsClosure WHERE (prtFuturesDealsClosure.status = 0) AND (prtFuturesDealsClosure.Date=@Date) "
            mAdapter.SelectCommand = mCommand
            mAdapter.Fill(mTable)

            ' Any number of matching headers gives True; their IDs are not returned.
            If mTable.Rows.Count > 0 Then Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Removes the closure detail rows of unposted headers on mDate, then every unposted header
    ''' that has no detail rows left, and restores the open positions saved by SaveOldFuturePosition
    ''' through ReturnOldData. When no transaction is passed, it begins one and commits it, so the
    ''' deletes and the restore succeed or fail together.
    ''' </summary>
    Public Function DeleteClosureDetails(ByVal mDate As Date, Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Dim Rollback, CloseConnection As Boolean
        Try
            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                CloseConnection = True
            End If

            Dim mcommand As New SqlCommand

            ' BeginTransaction needs an open connection, which is why the connection is opened
            ' first.
            If Transaction Is Nothing Then
                Transaction = m_Connection.BeginTransaction
                Rollback = True
            End If

            mcommand.Transaction = Transaction
            mcommand.Connection = m_Connection
            mcommand.Parameters.Add("@Date", mDate)
            ' The delete works through the header join, so only details of status 0 headers dated
            ' mDate are removed.
            mcommand.CommandText = "DELETE FROM prtFuturesDealsClosureDetails WHERE ID IN (SELECT prtFuturesDealsClosureDetails.ID FROM prtFuturesDealsClosureDetails INNER JOIN prtFuturesDealsClosure ON prtFuturesDealsClosureDetails.closureId = prtFuturesDealsClosure.id "
            mcommand.CommandText += " WHERE (prtFuturesDealsClosure.status = 0) AND (prtFuturesDealsClosure.Date=@Date))"
            mcommand.ExecuteNonQuery()
            ' This second delete has no date filter: any unposted header on any date without
            ' detail rows is removed.
            mcommand.CommandText = "DELETE FROM prtFuturesDealsClosure WHERE (status = 0) AND (id NOT IN (SELECT closureId  FROM  prtFuturesDealsClosureDetails))"
            mcommand.ExecuteNonQuery()
            ' Runs inside the same transaction, after the deletes, so the restored rows replace
            ' the ones just removed.
            ReturnOldData(Transaction)
            ' Rollback only marks that this method began the transaction; when it is True, the
            ' transaction is committed here.
            If Rollback Then Transaction.Commit()
            Return True
        Catch ex As Exception
            ' Any exception rolls back the transaction in use, whether it was begun here or passed
            ' in, before the exception is rethrown.
            If Not Transaction Is Nothing Then Transaction.Rollback()
            Throw ex
        Finally
            If CloseConnection Then m_Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Reads the ClosureType stored for the account (matched on CustomerCommissionID) on the
    ''' product that the futures ID belongs to. Returns 0 when there is no row; CloseDeals compares
    ''' the result with ClosureType.FIFO (1) and LIFO (2).
    ''' </summary>
    Public Function GetCustomerClosureType(ByVal FutureID As Integer, ByVal Account As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As Integer
        Dim Closed As Boolean
        Try
            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                Closed = True
            End If

            Dim mCommand As New SqlCommand
            mCommand.Transaction = Transaction
            mCommand.Connection = m_Connection
            ' The join runs from the futures ID through cmnFutures.FutureID to the product, and
            ' then to the customer's settings for that product.
            mCommand.CommandText = "SELECT cmnFuturesCustomerDetails.ClosureType FROM cmnFuturesCustomerDetails INNER JOIN cmnFuturesProducts ON cmnFuturesCustomerDetails.FutureID = cmnFuturesProducts.ID INNER JOIN "
            mCommand.CommandText += " cmnFutures ON cmnFuturesProducts.ID = cmnFutures.FutureID WHERE (CustomerCommissionID = @Account) AND (cmnFutures.ID = @FutureID)"
            mCommand.Parameters.Add("@FutureID", FutureID)
            mCommand.Parameters.Add("@Account", Account)
            Dim mType As Integer

            Dim mData As SqlDataReader = mCommand.ExecuteReader
            If mData.Read Then
                mType = mData.Item("ClosureType")
            End If
            mData.Close()

            ' Returned as Integer, not as ClosureType, so a value outside the enum passes through
            ' unchanged.
            Return mType

        Catch ex As Exception
            Throw ex
        Finally
            If Closed Then
                m_Connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns True when at least one futures transaction dated mDate has a Status below 2.
    ''' </summary>
    Public Function CheckTransactions(ByVal mDate As Date, Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Dim Closed As Boolean
        Try
            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                Closed = True
            End If

            Dim mCommand As New SqlCommand
            mCommand.Transaction = Transaction
            mCommand.Connection = m_Connection
            ' Only existence is checked; the first row read is enough.
            mCommand.CommandText = "SELECT ID FROM prtFuturesPortfolioTransactions WHERE (Status < 2) AND ([Date] = @Date)"
            mCommand.Parameters.Add("@date", mDate)
            Dim mFound As Boolean

            Dim mData As SqlDataReader = mCommand.ExecuteReader
            If mData.Read Then
                mFound = True
            End If
            mData.Close()
            Return mFound
        Catch ex As Exception
            Throw ex
        Finally
            If Closed Then
                m_Connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the saved evaluation rows for a deal. PostFuturesTransaction uses the first row's
    ''' lastClosingPrice and LastMargin as the starting point for the deal's next evaluation.
    ''' </summary>
    Private Function GetLastEvaluationDetails(ByVal dealId As Double, Optional ByVal Transaction As SqlTransaction = Nothing) As DataTable
        Dim data As New SqlCommand
        Dim adapter As New SqlDataAdapter
        Dim Table As New DataTable

        adapter.SelectCommand = data
        data.Connection = m_Connection
        data.Transaction = Transaction
        data.CommandText = "SELECT * FROM prtFuturesDealsEvaluation WHERE DealId = @id"
        data.Parameters.Add("@id", dealId)

        adapter.Fill(Table)

        Return Table
    End Function

    ''' <summary>
    ''' Returns the whole prtFuturesDealsEvaluation table with no filter.
    ''' </summary>
    Private Function GetALLLastEvaluationDetails(Optional ByVal Transaction As SqlTransaction = Nothing) As DataTable
        Dim data As New SqlCommand
        Dim adapter As New SqlDataAdapter
        Dim Table As New DataTable

        adapter.SelectCommand = data
        data.Connection = m_Connection
        data.Transaction = Transaction
        data.CommandText = "SELECT * FROM prtFuturesDealsEvaluation"
        adapter.Fill(Table)
        Return Table
    End Function

    ''' <summary>
    ''' Saves a deal's last evaluated contracts, date, price and margin: it inserts a row when the
    ''' deal has none, and updates the existing row otherwise. PostFuturesTransaction calls it only
    ''' on a final post.
    ''' </summary>
    Private Sub SetLastEvaluationDetails(ByVal dealId As Double, ByVal evaluationDate As Date, ByVal evaluationPrice As Double, ByVal evaluatedContracts As Integer, ByVal Margin As Double, _
  Optional ByVal Transaction As SqlTransaction = Nothing)
        Try
            Dim data As New SqlCommand
            Dim adapter As New SqlDataAdapter
            Dim Table As New DataTable

            adapter.SelectCommand = data
            data.Connection = m_Connection
            data.Transaction = Transaction
            data.CommandText = "SELECT * FROM prtFuturesDealsEvaluation WHERE DealId = @id"
            data.Parameters.Add("@id", dealId)

            ' The existence check and the write are separate statements, so the insert or update
            ' choice depends on what this select saw.
            adapter.Fill(Table)

            ' Add the deals evaluation detail if record does not exists
            If Table.Rows.Count = 0 Then
                ' Both branches clear the select's parameters and bind the same five values, so
                ' both write identical data.
                data.Parameters.Clear()
                data.CommandText = "INSERT INTO prtFuturesDealsEvaluation (dealId, contracts, lastClosingDate, lastClosingPrice,LastMargin) VALUES (@dealId, @contracts, @lastClosingDate, @lastClosingPrice,@LastMargin)"
                data.Parameters.Add("@dealId", dealId)
                data.Parameters.Add("@contracts", evaluatedContracts)
                data.Parameters.Add("@lastClosingDate", evaluationDate)
                data.Parameters.Add("@lastClosingPrice", evaluationPrice)
                data.Parameters.Add("@LastMargin", Margin)
                data.ExecuteNonQuery()
            Else
                data.Parameters.Clear()
                data.CommandText = "UPDATE prtFuturesDealsEvaluation SET contracts = @contracts, lastClosingDate = @lastClosingDate, lastClosingPrice = @lastClosingPrice,LastMargin=@LastMargin WHERE dealId = @dealId"
                data.Parameters.Add("@dealId", dealId)
                data.Parameters.Add("@contracts", evaluatedContracts)
                data.Parameters.Add("@lastClosingDate", evaluationDate)
                data.Parameters.Add("@lastClosingPrice", evaluationPrice)
                data.Parameters.Add("@LastMargin", Margin)
                data.ExecuteNonQuery()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one prtFuturesEvaluation row per row of dt, with the same Date and DueDate on all of
    ''' them. dt must have Account, FuturesAccout, VariationMargin and Margin columns. Returns True
    ''' once every row is written.
    ''' </summary>
    Public Function AddFutureEvaluation(ByVal dt As DataTable, ByVal m_Date As Date, ByVal DueDate As Date, Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Dim Closed As Boolean
        Try
            Dim dataCommand As New SqlCommand
            dataCommand.Connection = m_Connection
            dataCommand.Transaction = Transaction
            dataCommand.CommandText = "INSERT INTO prtFuturesEvaluation ([Date],DueDate, Account, FuturesAccout, VariationMargin, Margin) "
            dataCommand.CommandText += "Values(@Date,@DueDate, @Account, @FuturesAccout, @VariationMargin, @Margin) "
            dataCommand.Parameters.Add("@Date", m_Date)
            dataCommand.Parameters.Add("@DueDate", DueDate)
            ' The GetType values are only placeholder values; each parameter's Value is set from
            ' the current row before every insert.
            dataCommand.Parameters.Add("@Account", GetType(Integer))
            dataCommand.Parameters.Add("@FuturesAccout", GetType(Integer))
            dataCommand.Parameters.Add("@VariationMargin", GetType(Double))
            dataCommand.Parameters.Add("@Margin", GetType(Double))

            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                Closed = True
            End If

            ' One prepared command is reused for all rows, and only the four per-row values change
            ' between executions.
            For Each drow As DataRow In dt.Rows
                dataCommand.Parameters("@Account").Value = drow.Item("Account")
                dataCommand.Parameters("@FuturesAccout").Value = drow.Item("FuturesAccout")
                dataCommand.Parameters("@VariationMargin").Value = drow.Item("VariationMargin")
                dataCommand.Parameters("@Margin").Value = drow.Item("Margin")
                dataCommand.ExecuteNonQuery()
            Next

            Return True
        Catch ex As Exception
            Throw ex
        Finally
            If Closed Then
                m_Connection.Close()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Nets each account's open contracts per future as of dtAsOf and builds dtW: amounts of net
    ''' contracts times margin, totalled per customer futures account. Each such account's latest
    ''' evaluation row on that date then gets a margin derived from that amount and the account's
    ''' earlier margins. After that, each futures account with a nonzero margin total that does not
    ''' appear as a deal account among the open deals has its latest row adjusted against that
    ''' total. Returns True when the updates complete.
    ''' </summary>
    Public Function GetNetPositionMargin(ByVal dtAsOf As Date, ByVal dtBefore As DataTable, ByVal dtLastB As DataTable, Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Dim drs() As DataRow, drs2() As DataRow
        Dim drNew, drNew1, drNew3, dr As DataRow
        Dim L As Integer, CloseMargin As Double

        Dim R As Integer, Z As Integer


        Dim flagCon As Boolean
        Dim intCustomerAccount As Integer
        Try

            Dim adp As New SqlDataAdapter
            Dim sqlcmd As New SqlCommand
            Dim dtLast As New DataTable
            Dim dt1 As New DataTable
            Dim dtW As New DataTable

            Dim objInternational As New clsInternationalMarkets
            objInternational.Connection = m_Connection

            sqlcmd.Connection = m_Connection
            sqlcmd.Transaction = Transaction
            sqlcmd.CommandType = CommandType.StoredProcedure
            ' The result rows carry Account, FutureID, OrderType, OpenContracts, margin and
            ' defaultMargin, which the grouping below reads.
            sqlcmd.CommandText = "GetFuturesOpenDealsForEvaluation"
            sqlcmd.Parameters.Add("@Date", dtAsOf)
            adp.SelectCommand = sqlcmd
            adp.Fill(dtLast)


            Dim dt As New DataTable

            Dim sqlcmd1 As New SqlCommand
            Dim adp1 As New SqlDataAdapter
            sqlcmd1.Connection = m_Connection
            sqlcmd1.Transaction = Transaction

            ' Totals margin per futures account over the whole table and keeps only nonzero
            ' totals; this query runs at the end, after the updates above it.
            sqlcmd1.CommandText = "SELECT isnull(SUM(Margin),0) AS Margin, FuturesAccout as Account FROM prtFuturesEvaluation GROUP BY FuturesAccout HAVING (isnull(SUM(Margin),0) <> 0)"
            adp1.SelectCommand = sqlcmd1


            Dim dtMargin As New DataTable
            dtMargin.Columns.Add("Account", GetType(System.Int32))
            dtMargin.Columns.Add("Margin", GetType(System.Double))

            Dim dt2 As New DataTable

            dt2.Columns.Add("Account", GetType(System.Int32))
            dt2.Columns.Add("FutureID", GetType(System.Int32))


            dtW.Columns.Add("Account", GetType(System.Int32))
            dtW.Columns.Add("Amount", GetType(System.Double))

            ' The schema is cloned and OrderType is retyped to Int32 while the table is still
            ' empty, so the imported rows can hold the signed value -1.
            dt1 = dtLast.Clone
            dt1.Columns("OrderType").DataType = GetType(System.Int32)
            For Each dr In dtLast.Rows
                dt1.ImportRow(dr)

            Next
            For Each dr In dt1.Rows
                ' Order type 0 becomes -1 and any other order type keeps its value. Example: 5
                ' contracts of type 1 and 3 of type 0 net to L = 5 - 3 = 2.
                If dr("OrderType") = 0 Then
                    dr("OrderType") = -1
                End If
                ' dt2 collects each distinct Account and FutureID pair once, for the netting loop
                ' that follows.
                drs = dt2.Select("Account=" & dr("Account") & " AND  FutureID=" & dr("FutureID"))
                If drs.GetUpperBound(0) = -1 Then
                    drNew = dt2.NewRow
                    drNew("Account") = dr("Account")
                    drNew("FutureID") = dr("FutureID")
                    dt2.Rows.Add(drNew)
                End If

            Next
            ' For each pair, L accumulates the signed open contracts.
            For Each dr In dt2.Rows
                drs = dt1.Select("Account=" & dr("Account") & " AND  FutureID=" & dr("FutureID"))
                R = 1
                L = 0
                Z = 0
                CloseMargin = 0

                If drs.GetUpperBound(0) > -1 Then

                    ' CloseMargin ends as the margin of the last row in the pair, or its
                    ' defaultMargin when that margin is DBNull. It is not averaged over the rows.
                    For Each drNew1 In drs
                        R = R * drNew1("OrderType")
                        L = L + (drNew1("OrderType") * drNew1("OpenContracts"))
                        Z = Z + drNew1("OpenContracts")
                        If Not drNew1("margin") Is DBNull.Value Then
                            CloseMargin = drNew1("margin")
                        Else
                            CloseMargin = drNew1("defaultMargin")
                        End If

                    Next
                    ' Several deal accounts can map to the same customer futures account, and
                    ' their amounts are added into one dtW row.
                    intCustomerAccount = objInternational.GetFutureCustomerAccount(dr("account"), Transaction)
                    drs2 = dtW.Select("Account=" & intCustomerAccount)
                    If drs2.GetUpperBound(0) = -1 Then


                        drNew3 = dtW.NewRow
                        drNew3("Account") = intCustomerAccount
                        ' The amount keeps L's sign. Example: L = -2 with a margin of 1,500 gives
                        ' -3,000; later steps use its absolute value.
                        drNew3("Amount") = (L) * CloseMargin
                        dtW.Rows.Add(drNew3)
                    Else
                        drs2(0)("Amount") = drs2(0)("Amount") + ((L) * CloseMargin)
                    End If

                End If

            Next
            Dim dtEval As New DataTable

            sqlcmd.Parameters.Clear()
            sqlcmd.CommandType = CommandType.Text
            ' Totals the margins of the account's rows that are older than its latest row. An
            ' aggregate with no GROUP BY returns one row, and ISNULL turns an empty total into 0.
            sqlcmd.CommandText = "SELECT isnull(Sum(Margin),0) as Margin FROM prtFuturesEvaluation WHERE (Account = @Account) AND (ID <(SELECT  MAX(ID)  FROM prtFuturesEvaluation WHERE (Account = @Account)))"
            sqlcmd.Parameters.Add("@Account", GetType(System.Int32))


            Dim sqlcmd4 As New SqlCommand
            sqlcmd4.CommandText = "UPDATE prtFuturesEvaluation SET Margin = @Margin WHERE (ID = @ID)"
            sqlcmd4.Connection = m_Connection
            sqlcmd4.Transaction = Transaction
            sqlcmd4.Parameters.Add("@ID", GetType(System.Int32))
            sqlcmd4.Parameters.Add("@Margin", GetType(System.Double))

            Dim sqlcmd2 As New SqlCommand
            Dim dtr As SqlDataReader

            sqlcmd2.Connection = m_Connection
            sqlcmd2.Transaction = Transaction
            sqlcmd2.CommandType = CommandType.Text
            ' ISNULL(MAX(ID),0) always yields one row, so MaxId is set for every account, to 0
            ' when the account has no row on that date; the update then matches no row.
            sqlcmd2.CommandText = "SELECT ISNULL(MAX(ID),0) as ID FROM prtFuturesEvaluation WHERE ([Date]=@Date) AND (Account = @Account) "
            sqlcmd2.Parameters.Add("@Date", dtAsOf)
            sqlcmd2.Parameters.Add("@Account", GetType(System.Int32))
            Dim MaxId As Integer
            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                flagCon = True
            End If
            ' Each dtW account gets its own latest row ID and earlier margin total before its
            ' update.
            For Each dr In dtW.Rows
                dtEval.Clear()
                sqlcmd2.Parameters("@Account").Value = dr("Account")
                dtr = sqlcmd2.ExecuteReader
                If dtr.Read Then
                    MaxId = dtr("ID")
                End If
                dtr.Close()
                sqlcmd.Parameters("@Account").Value = dr("Account")
                ' adp's SelectCommand is sqlcmd, now a text command with @Account, so this Fill
                ' runs the earlier-margins query.
                adp.Fill(dtEval)
                sqlcmd4.Parameters("@ID").Value = MaxId
                If dtEval.Rows.Count > 0 Then
                    If Not dtEval.Rows(0)("Margin") Is DBNull.Value Then
                        If dtEval.Rows(0)("Margin") > 0 Then
                            ' Example: earlier margins of 4,000 and an amount of -3,000 give
                            ' -(4,000 - 3,000) = -1,000.
                            sqlcmd4.Parameters("@Margin").Value = -1 * (dtEval.Rows(0)("Margin") - Math.Abs(dr("Amount")))
                        Else
                            ' Example: earlier margins of -2,500 and an amount of 3,000 give
                            ' -(3,000 - 2,500) = -500.
                            sqlcmd4.Parameters("@Margin").Value = -1 * (Math.Abs(dr("Amount")) - Math.Abs(dtEval.Rows(0)("Margin")))
                        End If

                        sqlcmd4.ExecuteNonQuery()


                    End If
                Else
                    sqlcmd4.Parameters("@Margin").Value = -1 * (Math.Abs(dr("Amount")))
                    sqlcmd4.ExecuteNonQuery()
                End If
            Next

            adp1.Fill(dt)


            For Each dr In dt.Rows
                ' Keeps only those futures accounts from the margin totals whose number does not
                ' appear as an Account in dt2, the deal accounts that have open deals.
                drs = dt2.Select("Account=" & dr("Account"))
                If drs.GetUpperBound(0) = -1 Then

                    drNew = dtMargin.NewRow
                    drNew("Account") = dr("Account")
                    drNew("Margin") = dr("Margin")
                    dtMargin.Rows.Add(drNew)
                End If
            Next

            If dtMargin.Rows.Count > 0 Then
                sqlcmd2.Parameters.Clear()
                ' Reads the latest row of the futures account; MaxId = -1 marks an account with no
                ' row, and such accounts are skipped.
                sqlcmd2.CommandText = "SELECT ID, Margin FROM prtFuturesEvaluation WHERE (FuturesAccout = @Account) AND (ID = (SELECT MAX(id) FROM prtFuturesEvaluation Where (FuturesAccout = @Account)))"
                sqlcmd2.Parameters.Add("@Account", GetType(System.Int32))
                For Each dr In dtMargin.Rows
                    sqlcmd2.Parameters("@Account").Value = dr("Account")
                    dtr = sqlcmd2.ExecuteReader
                    If dtr.Read Then
                        MaxId = dtr("ID")
                        CloseMargin = dtr("Margin")
                    Else
                        MaxId = -1
                    End If
                    dtr.Close()
                    If MaxId <> -1 Then
                        sqlcmd4.Parameters("@ID").Value = MaxId
                        ' Both branches give the latest margin minus the absolute total. Example:
                        ' rows of 1,500 and 500 total 2,000, so the latest row becomes 500 - 2,000
                        ' = -1,500 and the account's total becomes 0.
                        If dr("Margin") > 0 Then
                            sqlcmd4.Parameters("@Margin").Value = CloseMargin - dr("Margin")
                        Else
                            sqlcmd4.Parameters("@Margin").Value = CloseMargin + dr("Margin")
                        End If


                        sqlcmd4.ExecuteNonQuery()
                    End If

                Next
            End If
            Return True
        Catch ex As Exception
            Throw ex
        Finally
            If flagCon Then
                m_Connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Groups the rows of dt1 by account and future like GetNetPositionMargin, but counts only
    ''' pairs with more than one row where the product of the signed order types is -1. Each counted
    ''' pair adds its offset contracts, total minus absolute net, times its margin to the customer's
    ''' dtW row. The margin is taken first from the deal's LastMargin in dtLast.
    ''' </summary>
    Private Function GetDtBefore(ByVal dtAsOf As Date, ByVal dt1 As DataTable, ByVal dtLast As DataTable, Optional ByVal Transaction As SqlTransaction = Nothing) As DataTable
        Dim drs() As DataRow, drs2() As DataRow
        Dim drNew, drNew1, drNew2, dr As DataRow

        Dim Z As Integer


        Dim flagCon As Boolean
        Dim intCustomerAccount As Integer
        Try


            Dim adp As New SqlDataAdapter
            Dim sqlcmd As New SqlCommand
            Dim dtLast1 As New DataTable
            Dim dtW As New DataTable

            Dim objInternational As New clsInternationalMarkets
            objInternational.Connection = m_Connection

            sqlcmd.Connection = m_Connection
            sqlcmd.Transaction = Transaction
            sqlcmd.CommandType = CommandType.StoredProcedure


            Dim dt2 As New DataTable

            dt2.Columns.Add("Account", GetType(System.Int32))
            dt2.Columns.Add("FutureID", GetType(System.Int32))


            dtW.Columns.Add("Account", GetType(System.Int32))
            dtW.Columns.Add("Amount", GetType(System.Double))
            Dim L As Integer, CloseMargin As Double

            ' The clone is retyped before the rows are imported, as in GetNetPositionMargin, so
            ' order type 0 can be stored as -1.
            dtLast1 = dt1.Clone
            dtLast1.Columns("OrderType").DataType = GetType(System.Int32)
            For Each dr In dt1.Rows
                dtLast1.ImportRow(dr)

            Next
            Dim drAdd() As DataRow

            ' Adds each distinct Account and FutureID pair to dt2 once.
            For Each dr In dtLast1.Rows
                If dr("OrderType") = 0 Then
                    dr("OrderType") = -1
                End If
                drs = dt2.Select("Account=" & dr("Account") & " AND  FutureID=" & dr("FutureID"))
                If drs.GetUpperBound(0) = -1 Then
                    drNew = dt2.NewRow
                    drNew("Account") = dr("Account")
                    drNew("FutureID") = dr("FutureID")
                    dt2.Rows.Add(drNew)
                End If

            Next
            For Each dr In dt2.Rows
                Dim R As Integer
                ' GetUpperBound(0) > 0 below means at least two rows, so a single deal never
                ' counts here.
                drs = dtLast1.Select("Account=" & dr("Account") & " AND  FutureID=" & dr("FutureID"))
                R = 1
                L = 0
                Z = 0
                CloseMargin = 0

                If drs.GetUpperBound(0) > 0 Then

                    For Each drNew1 In drs
                        R = R * drNew1("OrderType")
                        L = L + (drNew1("OrderType") * drNew1("OpenContracts"))
                        Z = Z + drNew1("OpenContracts")

                        ' A saved LastMargin for the deal takes precedence; only after that come
                        ' the row's margin and then defaultMargin. As in GetNetPositionMargin, the
                        ' last row in the group decides.
                        drAdd = dtLast.Select("DealId=" & drNew1("dealId"))
                        If drAdd.GetUpperBound(0) > -1 Then


                            CloseMargin = drAdd(0)("LastMargin")

                        ElseIf Not drNew1("margin") Is DBNull.Value Then
                            CloseMargin = drNew1("margin")
                        Else
                            CloseMargin = drNew1("defaultMargin")
                        End If

                    Next
                    ' R is the product of the signed order types. Example: rows of +1 and -1 give
                    ' -1 and are counted; three rows of +1, -1 and -1 give +1 and are skipped.
                    If R = -1 Then
                        intCustomerAccount = objInternational.GetFutureCustomerAccount(dr("account"), Transaction)
                        drs2 = dtW.Select("Account=" & intCustomerAccount)
                        If drs2.GetUpperBound(0) = -1 Then


                            drNew2 = dtW.NewRow
                            drNew2("Account") = intCustomerAccount
                            ' Example: +5 and -3 contracts give Z = 8 and L = 2, so 8 - 2 = 6
                            ' offset contracts times the margin.
                            drNew2("Amount") = (Z - Math.Abs(L)) * CloseMargin
                            dtW.Rows.Add(drNew2)
                        Else
                            drs2(0)("Amount") = drs2(0)("Amount") + ((Z - Math.Abs(L)) * CloseMargin)
                        End If
                    End If

                End If

            Next
            ' Returns amounts per customer futures account; nothing is written to the database.
            Return dtW


        Catch ex As Exception
            Throw ex
        Finally
            If flagCon Then
                m_Connection.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Loads all of prtFuturesEvaluation, shows it in a modal grid, and returns the table after the
    ''' dialog closes.
    ''' </summary>
    Public Function TEST(Optional ByVal Transaction As SqlTransaction = Nothing) As DataTable
        Try
            Dim dt1 As New DataTable
            Dim sqlcmd1 As New SqlCommand
            Dim adp1 As New SqlDataAdapter
            sqlcmd1.CommandType = CommandType.Text
            sqlcmd1.Connection = m_Connection
            sqlcmd1.Transaction = Transaction

            sqlcmd1.CommandText = "SELECT * FROM prtFuturesEvaluation"
            adp1.SelectCommand = sqlcmd1
            adp1.Fill(dt1)
            ' ShowDialog blocks until the user closes the grid, so this method needs a UI thread.
            Dim g As New Common.frmGridShow
            g.DataTable = dt1
            g.ShowDialog()
            Return dt1
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Replaces the contents of prtFuturesDealsClosureDetailsTemp with a copy of every row that has
    ''' closeDeal 0, ids included. ReturnOldData later restores the open positions from this copy.
    ''' </summary>
    Public Function SaveOldFuturePosition(Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Dim flagCon As Boolean

        Try
            Dim dt As New DataTable
            Dim sqlcmd As New SqlCommand
            Dim adp As New SqlDataAdapter

            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                flagCon = True
            End If

            Dim sqlcmd2 As New SqlCommand

            sqlcmd2.Connection = m_Connection
            sqlcmd2.CommandText = "INSERT INTO prtFuturesDealsClosureDetailsTemp  (id, closureId, openDeal, openContracts, closeDeal, closeContracts) "
            sqlcmd2.CommandText += "VALUES (@id, @closureId, @openDeal, @openContracts, @closeDeal, @closeContracts)"

            sqlcmd2.Parameters.Add("@id", GetType(System.Int32))
            sqlcmd2.Parameters.Add("@closureId", GetType(System.Int32))
            sqlcmd2.Parameters.Add("@openDeal", GetType(System.Int32))
            sqlcmd2.Parameters.Add("@openContracts", GetType(System.Int32))
            sqlcmd2.Parameters.Add("@closeDeal", GetType(System.Int32))
            sqlcmd2.Parameters.Add("@closeContracts", GetType(System.Int32))

            Dim sqlcmd3 As New SqlCommand
            sqlcmd3.Connection = m_Connection
            sqlcmd3.CommandText = "Delete From prtFuturesDealsClosureDetailsTemp"

            sqlcmd.CommandType = CommandType.Text
            sqlcmd.Connection = m_Connection
            sqlcmd.Transaction = Transaction
            sqlcmd2.Transaction = Transaction
            sqlcmd3.Transaction = Transaction

            ' The temp table is emptied first, so the snapshot holds only the rows copied below.
            sqlcmd3.ExecuteNonQuery()

            ' Only rows with closeDeal 0 are saved; rows that record closed contracts are not part
            ' of the snapshot.
            sqlcmd.CommandText = "SELECT * FROM prtFuturesDealsClosureDetails WHERE (closeDeal = 0)"
            adp.SelectCommand = sqlcmd
            adp.Fill(dt)

            ' Each row is copied with its original id, so ReturnOldData can match it to the live
            ' row by id.
            For Each dr As DataRow In dt.Rows
                sqlcmd2.Parameters("@id").Value = dr("id")
                sqlcmd2.Parameters("@closureId").Value = dr("closureId")
                sqlcmd2.Parameters("@openDeal").Value = dr("openDeal")
                sqlcmd2.Parameters("@openContracts").Value = dr("openContracts")
                sqlcmd2.Parameters("@closeDeal").Value = dr("closeDeal")
                sqlcmd2.Parameters("@closeContracts").Value = dr("closeContracts")
                sqlcmd2.ExecuteNonQuery()
            Next

            Return True
        Catch ex As Exception
            Throw ex
        Finally
            If flagCon Then
                m_Connection.Close()
            End If
        End Try
    End Function



#Region "Declarations"

    Enum AccountSideTyps
        Customer = 0
        Broker = 1
        Commission = 2
    End Enum
#End Region

#Region "Closing Methods"

    ''' <summary>
    ''' Restores the snapshot from prtFuturesDealsClosureDetailsTemp. It first writes the saved
    ''' values back over the live rows with the same ids, then re-inserts saved rows whose ids no
    ''' longer exist and changes the snapshot's id to the new identity. Example: saved row 40 was
    ''' deleted, so it is inserted again as row 57, and the temp row's id becomes 57.
    ''' </summary>
    Function ReturnOldData(Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Dim Change As Boolean
        Try
            Dim DT As New DataTable
            Dim Command As New SqlClient.SqlCommand
            Dim Adapter As New SqlClient.SqlDataAdapter

            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                Change = True
            End If


            Command.Transaction = Transaction
            Command.Connection = m_Connection
            ' Reads the whole snapshot for the update pass.
            Command.CommandText = "SELECT * FROM prtFuturesDealsClosureDetailsTemp"
            Adapter.SelectCommand = Command
            Adapter.Fill(DT)

            Dim CmdUpdTrans As New SqlClient.SqlCommand
            CmdUpdTrans.Connection = m_Connection
            CmdUpdTrans.Transaction = Transaction
            ' Rows that still exist get every saved column back, which undoes later changes to
            ' their counts or closing deal.
            CmdUpdTrans.CommandText = "UPDATE prtFuturesDealsClosureDetails SET closureId = @closureId, openDeal = @openDeal, openContracts = @openContracts, closeDeal = @closeDeal, closeContracts = @closeContracts WHERE (id = @ID)"
            CmdUpdTrans.Parameters.Add("@id", GetType(Integer))
            CmdUpdTrans.Parameters.Add("@closureId", GetType(Integer))
            CmdUpdTrans.Parameters.Add("@openDeal", GetType(Integer))
            CmdUpdTrans.Parameters.Add("@openContracts", GetType(Integer))
            CmdUpdTrans.Parameters.Add("@closeDeal", GetType(Integer))
            CmdUpdTrans.Parameters.Add("@closeContracts", GetType(Integer))

            ' Snapshot rows whose id no longer exists update nothing here; the insert pass below
            ' handles them.
            For Each DRow As DataRow In DT.Rows
                CmdUpdTrans.Parameters("@id").Value = DRow("id")
                CmdUpdTrans.Parameters("@closureId").Value = DRow("closureId")
                CmdUpdTrans.Parameters("@openDeal").Value = DRow("openDeal")
                CmdUpdTrans.Parameters("@openContracts").Value = DRow("openContracts")
                CmdUpdTrans.Parameters("@closeDeal").Value = DRow("closeDeal")
                CmdUpdTrans.Parameters("@closeContracts").Value = DRow("closeContracts")
                CmdUpdTrans.ExecuteNonQuery()
            Next

            ' The update parameters are cleared and rebuilt, because the insert has no @id
            ' parameter.
            CmdUpdTrans.Parameters.Clear()

            ' The identity returned by the batch's SELECT becomes the row's new id.
            CmdUpdTrans.CommandText = "INSERT INTO prtFuturesDealsClosureDetails (closureId, openDeal, openContracts, closeDeal, closeContracts) "
            CmdUpdTrans.CommandText += "VALUES  (@closureId, @openDeal, @openContracts, @closeDeal, @closeContracts);"
            CmdUpdTrans.CommandText += "Select ID From prtFuturesDealsClosureDetails Where ID=@@IDENTITY"

            CmdUpdTrans.Parameters.Add("@closureId", GetType(Integer))
            CmdUpdTrans.Parameters.Add("@openDeal", GetType(Integer))
            CmdUpdTrans.Parameters.Add("@openContracts", GetType(Integer))
            CmdUpdTrans.Parameters.Add("@closeDeal", GetType(Integer))
            CmdUpdTrans.Parameters.Add("@closeContracts", GetType(Integer))

            DT.Clear()

            ' This runs after the update pass and picks only the snapshot rows that are missing
            ' from the live table.
            Command.CommandText = "SELECT * FROM prtFuturesDealsClosureDetailsTemp WHERE (id NOT IN " _
             & " (SELECT id FROM prtFuturesDealsClosureDetails))"
            Adapter.SelectCommand = Command
            Adapter.Fill(DT)

            Dim ID As Integer
            ' Command is switched to an update of the temp table, so a later restore finds the
            ' re-inserted row under its new id.
            Command.CommandText = "UPDATE prtFuturesDealsClosureDetailsTemp SET id = @ID2 WHERE (id = @ID)"
            Command.Parameters.Add("@ID", GetType(Integer))
            Command.Parameters.Add("@ID2", GetType(Integer))

            For Each DRow As DataRow In DT.Rows

                CmdUpdTrans.Parameters("@closureId").Value = DRow("closureId")
                CmdUpdTrans.Parameters("@openDeal").Value = DRow("openDeal")
                CmdUpdTrans.Parameters("@openContracts").Value = DRow("openContracts")
                CmdUpdTrans.Parameters("@closeDeal").Value = DRow("closeDeal")
                CmdUpdTrans.Parameters("@closeContracts").Value = DRow("closeContracts")
                ' ID keeps its value from the previous row if the reader returns no row.
                Dim DR As SqlClient.SqlDataReader = CmdUpdTrans.ExecuteReader()
                If DR.Read Then
                    ID = DR(0)
                End If
                DR.Close()
                Command.Parameters("@ID").Value = DRow("ID")
                Command.Parameters("@ID2").Value = ID
                Command.ExecuteNonQuery()
            Next

            Return True
        Catch ex As Exception
            Throw ex
        Finally
            If Change Then
                m_Connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the PipAccount configured for an account type in cmnFuturesAccountDetails, or 0 when
    ''' there is none. PostFuturesTransaction uses it as the other side of each variation entry.
    ''' </summary>
    Function GetPipAccount(ByVal AccountType As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As Integer
        Dim Change As Boolean
        Dim AccountIDApp As Integer
        Try
            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                Change = True
            End If
            Dim Cmd1 As New SqlClient.SqlCommand
            Cmd1.CommandType = CommandType.Text
            Cmd1.CommandText = "SELECT     PipAccount FROM  cmnFuturesAccountDetails " _
             & " WHERE (AccountType = @ID)"
            Cmd1.Connection = m_Connection
            Cmd1.Transaction = Transaction
            Cmd1.Parameters.Add(New SqlClient.SqlParameter("@ID", AccountType))
            Dim DR As SqlClient.SqlDataReader
            DR = Cmd1.ExecuteReader
            If DR.Read Then
                AccountIDApp = DR(0)
            End If
            DR.Close()
            ' When several rows match, the first one read is used.
            Return AccountIDApp
        Catch ex As Exception
            Throw ex
        Finally
            If Change Then
                m_Connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the latest TradeDate among transactions dated on or before mDate whose Status is not
    ''' 4. When none exist, MAX returns NULL and mDate itself is returned. Example: trades on the
    ''' 3rd and the 5th with mDate the 6th return the 5th.
    ''' </summary>
    Function GetMaxTransactionDate(ByVal mDate As Date, Optional ByVal Transaction As SqlTransaction = Nothing) As Date
        Dim Change As Boolean
        Dim TraDate As Date
        Try
            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                Change = True
            End If
            Dim Cmd1 As New SqlClient.SqlCommand
            Cmd1.CommandType = CommandType.Text
            Cmd1.CommandText = "SELECT MAX(TradeDate) AS MaxDate FROM prtFuturesPortfolioTransactions" _
             & " WHERE (Status <> 4) AND ([Date] <= @Date)"
            Cmd1.Connection = m_Connection
            Cmd1.Transaction = Transaction
            Cmd1.Parameters.Add("@Date", mDate)
            Dim DR As SqlClient.SqlDataReader
            DR = Cmd1.ExecuteReader
            If DR.Read Then
                ' TraDate would stay at the Date default only if the reader had no row; an
                ' aggregate query still returns one row.
                If DR(0) Is DBNull.Value Then
                    TraDate = mDate
                Else
                    TraDate = DR(0)
                End If
            End If
            DR.Close()
            Return TraDate
        Catch ex As Exception
            Throw ex
        Finally
            If Change Then
                m_Connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Maps 0 to "Buy" and any other value to "Sell".
    ''' </summary>
    Private Function GetTransactionType(ByVal Type As Integer) As String
        Try
            If Type = 0 Then
                Return "Buy"
            Else
                Return "Sell"
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Removes the deal-closing vouchers of mDate whose Status is below 2. Detail lines are removed
    ''' first and their headers afterwards. Vouchers written with Status 2 by a final post are kept.
    ''' Returns True once both deletes finish.
    ''' </summary>
    Function DeleteFutureVouchers(ByVal mDate As Date, Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Dim Change As Boolean
        Try
            Dim Cmd1 As New SqlClient.SqlCommand
            Cmd1.Connection = m_Connection
            Cmd1.Transaction = Transaction
            ' Detail lines are found through their header, so only lines of the matching headers
            ' are removed.
            Cmd1.CommandText = "DELETE FROM accTransactionDetails WHERE (id IN (SELECT accTransactionDetails.id FROM accTransactionDetails INNER JOIN "
            Cmd1.CommandText += "accTransactionHeader ON accTransactionDetails.transId = accTransactionHeader.transId "
            Cmd1.CommandText += "WHERE (accTransactionHeader.VoucherDate = @Date) AND (accTransactionHeader.Status < 2) AND (accTransactionHeader.SysID = @SysID)))"

            Cmd1.Parameters.Add("@Date", mDate)
            Cmd1.Parameters.Add("@SysID", TransactionsSystemTyps.DealClosing)
            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                Change = True
            End If
            Cmd1.ExecuteNonQuery()
            ' Uses the same filter as the detail delete, so headers and their lines go together.
            Cmd1.CommandText = "Delete FROM accTransactionHeader WHERE (accTransactionHeader.VoucherDate = @Date) " _
             & "AND (accTransactionHeader.Status < 2) AND (accTransactionHeader.SysID = @SysID)"
            Cmd1.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Throw ex
        Finally
            If Change Then
                m_Connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns True when at least one deal-closing voucher dated mDate with Status below 2 exists,
    ''' which is what DeleteFutureVouchers would remove.
    ''' </summary>
    Function CheckFutureVouchers(ByVal mDate As Date, Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Dim Change As Boolean
        Try
            Dim Cmd1 As New SqlClient.SqlCommand
            Cmd1.Connection = m_Connection
            Cmd1.Transaction = Transaction
            Cmd1.CommandText = "SELECT accTransactionHeader.TransID FROM accTransactionHeader "
            Cmd1.CommandText += "WHERE (accTransactionHeader.VoucherDate = @Date) AND (accTransactionHeader.Status < 2) AND (accTransactionHeader.SysID = @SysID)"

            Cmd1.Parameters.Add("@Date", mDate)
            Cmd1.Parameters.Add("@SysID", TransactionsSystemTyps.DealClosing)

            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                Change = True
            End If
            Dim dr As SqlClient.SqlDataReader
            Dim flg As Boolean
            dr = Cmd1.ExecuteReader
            If dr.Read Then
                flg = True
            End If
            dr.Close()
            ' Only existence is reported; no IDs are returned.
            Return flg
        Catch ex As Exception
            Throw ex
        Finally
            If Change Then
                m_Connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the deal's open position rows, where it is openDeal with closeDeal 0. CloseDeals
    ''' reads the ID and openContracts of the first row.
    ''' </summary>
    Function CheckDealOpenPosition(ByVal ID As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As DataTable
        Try
            Dim Adapter As New SqlClient.SqlDataAdapter
            Dim Cmd As New SqlClient.SqlCommand
            Dim DT As New DataTable
            Cmd.Connection = m_Connection
            Cmd.Transaction = Transaction
            Cmd.CommandText = "SELECT * FROM prtFuturesDealsClosureDetails WHERE (openDeal = @ID) AND (closeDeal = 0)"
            Cmd.Parameters.Add("@ID", ID)
            Adapter.SelectCommand = Cmd
            Adapter.Fill(DT)
            Return DT
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' With Update True, sets the row's openContracts to RemDeals; with False, deletes the row.
    ''' Both statements match only rows with closeDeal 0, so a row that records a close is never
    ''' changed here.
    ''' </summary>
    Function ChangeDealOpenPosition(ByVal ID As Integer, Optional ByVal Transaction As SqlTransaction = Nothing, Optional ByVal Update As Boolean = False, Optional ByVal RemDeals As Integer = 0) As Boolean
        Dim Change As Boolean
        Try
            Dim Cmd As New SqlClient.SqlCommand
            Cmd.Connection = m_Connection
            Cmd.Transaction = Transaction
            ' CloseDeals passes True with a nonzero remainder and False when nothing remains.
            If Update Then
                Cmd.CommandText = "UPDATE prtFuturesDealsClosureDetails SET openContracts=@openContracts WHERE (ID = @ID) AND (closeDeal = 0)"
                Cmd.Parameters.Add("@openContracts", RemDeals)
            Else
                ' A delete needs only @ID; RemDeals is ignored on this path.
                Cmd.CommandText = "Delete FROM prtFuturesDealsClosureDetails WHERE (ID = @ID) AND (closeDeal = 0)"
            End If
            Cmd.Parameters.Add("@ID", ID)
            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                Change = True
            End If
            Cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Throw ex
        Finally
            If Change Then
                m_Connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The values match the integers that GetCustomerClosureType returns; a customer with no
    ''' setting returns 0, which matches neither.
    ''' </summary>
    Enum ClosureType
        FIFO = 1
        LIFO = 2
    End Enum

#End Region

#Region "Posting Methods"

    ''' <summary>
    ''' PostFuturesTransaction picks Status 2 for vouchers on FinalPost and 0 otherwise;
    ''' DeleteVirtual removes the day's unposted vouchers and closures instead of posting.
    ''' </summary>
    Enum PostType
        FinalPost = 1
        VirtualPost = 2
        DeleteVirtual = 3
    End Enum

    Enum FuturesAccounType
        Margin = 0
        Profit = 1
        Loss = 2
    End Enum

    ''' <summary>
    ''' WriteFuturesVouchers builds its voucher key from this value: one voucher per day, per
    ''' customer account, or per customer account and future.
    ''' </summary>
    Enum FututrsPostingType
        Normal = 0
        OneVoucherForCustomer = 1
        OneVoucherForCustomerAndFuture = 2
    End Enum

#End Region

#Region "Posting"

    ''' <summary>
    ''' Posts the day: marks to market every deal open after yesterday's posting (openDeals) and
    ''' every deal not posted yet, at the day's closing prices. A deal's variation is its open
    ''' contracts from the last evaluated price (its own price when new) to the closing price,
    ''' plus the contracts closed in this posting to the closing deal's price, by the contract
    ''' size (sells count the other way). Its margin is its open contracts by the customer's margin
    ''' per contract (the product's default when the customer has none).
    ''' Vouchers: a gain debits the account type's pip account and credits the customer's futures
    ''' account (a loss the other way); a higher margin debits the futures account and credits the
    ''' margin account (a lower one the other way). One voucher for the day (Normal), per customer
    ''' account or per customer account and future, as postingType says; a final post writes them
    ''' posted (Status 2) and keeps the evaluation for the next day, a virtual post writes them
    ''' unposted (Status 0), and DeleteVirtual removes the day's unposted vouchers and closures.
    ''' show lists the evaluation first; dontPost evaluates without writing vouchers.
    ''' Returns False when there is nothing to post.
    ''' </summary>
    Public Function PostFuturesTransaction(ByVal postDate As Date, ByVal user As Common.clsSecurity, ByVal openDeals As DataTable, ByVal show As Boolean, ByVal dontPost As Boolean,
                                           ByVal postingType As FututrsPostingType, Optional ByVal Transaction As SqlTransaction = Nothing, Optional ByVal post As PostType = PostType.FinalPost) As Boolean
        ' AndAlso skips the closure delete if the voucher delete returns False; as shown, that
        ' delete returns True or throws.
        If post = PostType.DeleteVirtual Then
            Return DeleteFutureVouchers(postDate, Transaction) AndAlso DeleteClosureDetails(postDate, Transaction)
        End If
        ' Deal IDs from openDeals and from the query below are merged without duplicates, so each
        ' deal is evaluated once.
        Dim deals As New List(Of Integer)
        For Each row As DataRow In openDeals.Rows
            If Not deals.Contains(CInt(row("dealId"))) Then deals.Add(CInt(row("dealId")))
        Next
        ' cmd and da are reused: first for this select of unposted deals up to postDate, then for
        ' the per-deal procedure further down.
        Dim cmd As New SqlCommand("SELECT ID FROM prtFuturesPortfolioTransactions WHERE Status = 0 AND [Date] <= @Date", m_Connection, Transaction)
        cmd.Parameters.Add("@Date", postDate)
        Dim newDeals As New DataTable
        Dim da As New SqlDataAdapter(cmd)
        da.Fill(newDeals)
        For Each row As DataRow In newDeals.Rows
            If Not deals.Contains(CInt(row("ID"))) Then deals.Add(CInt(row("ID")))
        Next
        ' Nothing is written when there are no deals, and the caller gets False.
        If deals.Count = 0 Then Return False

        ' One line per Account and FutureID pair, holding the accounts that the vouchers need and
        ' the summed variation and margin change.
        Dim lines As New DataTable
        lines.Columns.Add("Account", GetType(Integer))
        lines.Columns.Add("FutureID", GetType(Integer))
        lines.Columns.Add("FuturesAccout", GetType(Integer))
        lines.Columns.Add("MarginAccount", GetType(Integer))
        lines.Columns.Add("PipAccount", GetType(Integer))
        lines.Columns.Add("VariationMargin", GetType(Double))
        lines.Columns.Add("Margin", GetType(Double))
        Dim objInternational As New Common.clsInternationalMarkets
        objInternational.Connection = m_Connection
        ' The command is switched to a stored procedure, and each deal's ID is bound through @ID
        ' in the loop below.
        cmd.CommandText = "GetFuturesDealForPosting"
        cmd.CommandType = CommandType.StoredProcedure
        cmd.Parameters.Add("@ID", SqlDbType.Int)
        Dim evaluations As New List(Of Object())
        For Each id As Integer In deals
            Dim deal As New DataTable
            cmd.Parameters("@ID").Value = id
            ' A fresh table per deal; Rows(0) throws if the procedure returns no row for that ID.
            da.Fill(deal)
            Dim d As DataRow = deal.Rows(0)
            Dim last As DataTable = GetLastEvaluationDetails(id, Transaction)
            ' Example: a deal first evaluated yesterday at 100 uses 100 as its reference; a new
            ' deal uses its own price, and its lastMargin is 0.
            Dim reference As Double = If(last.Rows.Count > 0, CDbl(last.Rows(0)("lastClosingPrice")), CDbl(d("Price")))
            Dim lastMargin As Double = If(last.Rows.Count > 0, CDbl(last.Rows(0)("LastMargin")), 0)
            ' When there is no closing price, the price equals the reference, so the open
            ' contracts add no variation.
            Dim price As Double = If(IsDBNull(d("ClosingPrice")), reference, CDbl(d("ClosingPrice")))
            Dim open As Integer = CInt(d("OpenContracts"))
            ' Example: order type 0, contract size 50, 2 open contracts from 100 to 103, and 1
            ' contract closed at 105 (ClosedValue 105) give 50 × (2 × 3 + 105 - 100) = 550. Any
            ' other order type gives -550.
            Dim variation As Double = If(CInt(d("OrderType")) = 0, 1, -1) * CDbl(d("ContractSize")) *
                (open * (price - reference) + CDbl(d("ClosedValue")) - CDbl(d("ClosedContracts")) * reference)
            ' Example: 2 open contracts at a ContractMargin of 1,200 give a margin of 2,400.
            Dim margin As Double = open * CDbl(d("ContractMargin"))
            ' Finds the existing line for the deal's account and future, so deals of the same pair
            ' add into one line.
            Dim line As DataRow = lines.Select("Account = " & d("Account") & " AND FutureID = " & d("FutureID")).FirstOrDefault()
            If line Is Nothing Then
                ' The customer futures account, margin account and pip account are looked up once,
                ' when a line is first created.
                line = lines.Rows.Add(d("Account"), d("FutureID"), objInternational.GetFutureCustomerAccount(CInt(d("Account")), Transaction),
                    objInternational.GetFutureCustomerMarginAccount(CInt(d("Account")), Transaction), GetPipAccount(CInt(d("AccountType")), Transaction), 0, 0)
            End If
            ' Variation is summed across all deals on the line.
            line("VariationMargin") = CDbl(line("VariationMargin")) + variation
            ' Only the change is posted: a margin of 2,400 against yesterday's 3,600 adds -1,200
            ' to the line.
            line("Margin") = CDbl(line("Margin")) + margin - lastMargin
            ' The evaluation details are kept aside and written only on a final post, after the
            ' vouchers.
            evaluations.Add(New Object() {id, price, open, margin})
        Next
        ' The grid shows the lines before any voucher is written and blocks until it is closed.
        If show Then
            Dim frm As New Common.frmGridShow
            frm.DataTable = lines
            frm.ShowDialog()
        End If
        ' dontPost skips only the vouchers; on FinalPost the evaluations and account totals below
        ' are still saved.
        If Not dontPost Then WriteFuturesVouchers(postDate, lines, postingType, If(post = PostType.FinalPost, 2, 0), Transaction)
        ' Saving last prices and margins only on FinalPost lets a virtual post be repeated from
        ' the same starting point.
        If post = PostType.FinalPost Then
            For Each evaluation As Object() In evaluations
                SetLastEvaluationDetails(CInt(evaluation(0)), postDate, CDbl(evaluation(1)), CInt(evaluation(2)), CDbl(evaluation(3)), Transaction)
            Next
            ' Distinct pairs of customer account and futures account; the totals below add each
            ' account's lines across all its futures.
            Dim accounts As DataTable = lines.DefaultView.ToTable(True, "Account", "FuturesAccout")
            accounts.Columns.Add("VariationMargin", GetType(Double))
            accounts.Columns.Add("Margin", GetType(Double))
            For Each account As DataRow In accounts.Rows
                account("VariationMargin") = lines.Compute("Sum(VariationMargin)", "Account = " & account("Account"))
                account("Margin") = lines.Compute("Sum(Margin)", "Account = " & account("Account"))
            Next
            ' The evaluation rows take postDate as both their date and their due date.
            AddFutureEvaluation(accounts, postDate, postDate, Transaction)
        End If
        Return True
    End Function

    ''' <summary>Writes the evaluation lines as balanced vouchers of the day, grouped as postingType says.</summary>
    Private Sub WriteFuturesVouchers(ByVal postDate As Date, ByVal lines As DataTable, ByVal postingType As FututrsPostingType, ByVal status As Integer, ByVal Transaction As SqlTransaction)
        ' Inserts one voucher header and returns its new identity through SELECT @@IDENTITY;
        ' ExecuteScalar's result is converted to Integer further down.
        Dim header As New SqlCommand("INSERT INTO accTransactionHeader (VoucherDate, DueDate, Status, SysID) VALUES (@Date, @Date, @Status, @SysID); SELECT @@IDENTITY", m_Connection, Transaction)
        header.Parameters.Add("@Date", postDate)
        header.Parameters.Add("@Status", status)
        header.Parameters.Add("@SysID", TransactionsSystemTyps.DealClosing)
        ' Each call writes one side of an entry: an account with either a debit or a credit
        ' amount.
        Dim detail As New SqlCommand("INSERT INTO accTransactionDetails (transId, AccountID, Debit, Credit) VALUES (@TransID, @Account, @Debit, @Credit)", m_Connection, Transaction)
        detail.Parameters.Add("@TransID", SqlDbType.Int)
        detail.Parameters.Add("@Account", SqlDbType.Int)
        detail.Parameters.Add("@Debit", SqlDbType.Float)
        detail.Parameters.Add("@Credit", SqlDbType.Float)
        ' Maps a grouping key to the header already created for it, so lines with the same key
        ' share one voucher.
        Dim vouchers As New Dictionary(Of String, Integer)
        For Each line As DataRow In lines.Rows
            Dim entries As New List(Of Object())
            Dim variation As Double = CDbl(line("VariationMargin"))
            Dim margin As Double = CDbl(line("Margin"))
            ' Each entry is {debit account, credit account, amount}. Example: a variation of -300
            ' debits the futures account 300 and credits the pip account 300.
            If variation > 0 Then entries.Add(New Object() {line("PipAccount"), line("FuturesAccout"), variation})
            If variation < 0 Then entries.Add(New Object() {line("FuturesAccout"), line("PipAccount"), -variation})
            If margin > 0 Then entries.Add(New Object() {line("FuturesAccout"), line("MarginAccount"), margin})
            If margin < 0 Then entries.Add(New Object() {line("MarginAccount"), line("FuturesAccout"), -margin})
            ' A line with no variation and no margin change creates no voucher.
            If entries.Count = 0 Then Continue For
            ' Example keys: Normal gives "" (one voucher for the day), per customer gives "17",
            ' and per customer and future gives "17/4".
            Dim key As String = If(postingType = FututrsPostingType.Normal, "", CStr(line("Account")) & If(postingType = FututrsPostingType.OneVoucherForCustomerAndFuture, "/" & CStr(line("FutureID")), ""))
            ' A header is created only when its first non-empty line arrives, so no voucher is
            ' left without detail lines.
            If Not vouchers.ContainsKey(key) Then vouchers(key) = CInt(header.ExecuteScalar())
            detail.Parameters("@TransID").Value = vouchers(key)
            For Each entry As Object() In entries
                ' Each entry becomes a debit line and a credit line of the same amount, so every
                ' voucher balances.
                For side As Integer = 0 To 1
                    detail.Parameters("@Account").Value = entry(side)
                    detail.Parameters("@Debit").Value = If(side = 0, entry(2), 0)
                    detail.Parameters("@Credit").Value = If(side = 1, entry(2), 0)
                    detail.ExecuteNonQuery()
                Next
            Next
        Next
    End Sub

#End Region

End Class
