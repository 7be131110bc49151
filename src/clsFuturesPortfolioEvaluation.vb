Imports System.Data.SqlClient
Imports System.Windows.Forms

Partial Public Class clsFuturesPortfolioEvaluation
    Private m_Connection As New SqlClient.SqlConnection

    ''' <summary>
    ''' Replaces the working connection with a new one built from the given string.
    ''' </summary>
    WriteOnly Property ConnectionString() As Object
        Set(ByVal Value As Object)
            m_Connection = New SqlClient.SqlConnection(Value)
        End Set
    End Property

    ''' <summary>
    ''' Uses the caller's connection object, so opening and closing it here affects the caller too.
    ''' </summary>
    WriteOnly Property Connection() As Object
        Set(ByVal Value As Object)
            m_Connection = Value
        End Set
    End Property

    ''' <summary>
    ''' PrtEvaluation returns the first valuation row for one future in one portfolio as of ToDate.
    ''' Virtual selects the _Virtual procedures.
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
            ' Maps portfolio and portfolio type to the account ID the procedures expect.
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

            ' Only the date part is sent, so any time of day is ignored.
            Cmd.Parameters.Add("@Date", ToDate.Date)
            Da.SelectCommand = Cmd
            Da.Fill(dt)
            If dt.Rows.Count > 0 Then
                dtRow = dt.Rows(0)
                ' Cost and RealizedPL from the procedure are replaced by values scaled by contract
                ' size.
                dtRow.Item("Cost") = FutureCost(Portfolio, PortfolioType, ToDate.Date, Future, Virtual, Transaction)
                dtRow.Item("RealizedPL") = FutureRealizedPL(Portfolio, PortfolioType, ToDate.Date, Future, Virtual, Transaction)
                ' A missing price defaults to 1.
                If (dtRow.Item("Price") Is DBNull.Value) Then dtRow.Item("Price") = 1
                If (dtRow.Item("Date") Is DBNull.Value) Then dtRow.Item("Date") = Common.clsCommon.SystemSettings.CurrentDate
            End If
            ' Returns Nothing when the procedure gives no rows.
            Return dtRow
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' PrtBrokerEvaluation is the broker-filtered variant of PrtEvaluation. It fills Cost and Date
    ''' but leaves RealizedPL and Price as the procedure returns them.
    ''' </summary>
    Public Function PrtBrokerEvaluation(ByVal Portfolio As Integer, ByVal PortfolioType As Integer, ByVal ToDate As Date, ByVal Future As Integer, ByVal Broker As Integer, ByVal AccountNumber As Integer, ByVal Virtual As Boolean, Optional ByVal Transaction As SqlTransaction = Nothing) As DataRow
        Dim Da As New SqlDataAdapter
        Dim Cmd As New SqlCommand
        Dim dt As New DataTable
        Dim dtRow As DataRow
        ' This must be read before Portfolio is overwritten two lines below. It is passed to the
        ' procedure as @account as-is, without the GetCustomerDetailsID lookup used in
        ' PrtEvaluation.
        Dim account As Integer = Portfolio
        Dim objDeals As New Common.clsInternationalMarkets
        Try
            objDeals.Connection = m_Connection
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
            Cmd.Parameters.Add("@Broker", Broker)
            Da.SelectCommand = Cmd
            Da.Fill(dt)
            If dt.Rows.Count > 0 Then
                dtRow = dt.Rows(0)
                dtRow.Item("Cost") = FutureCost(Portfolio, PortfolioType, ToDate.Date, Future, Virtual, Transaction)
                If (dtRow.Item("Date") Is DBNull.Value) Then dtRow.Item("Date") = Common.clsCommon.SystemSettings.CurrentDate
            End If
            Return dtRow
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function FutureCost(ByVal Portfolio As Integer, ByVal PortfolioType As Integer, ByVal ToDate As Date, ByVal Future As Integer, ByVal Virtual As Boolean, Optional ByVal Transaction As SqlTransaction = Nothing) As Double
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
                ' If the product lookup fails or returns no rows, contractSize stays 0 and the
                ' cost returned is 0.
                contractSize = objFuture.GetFutureProductDetails(Future, Transaction).Rows(0).Item("ContractSize")
            Catch ex As Exception
            End Try
            If Virtual Then
                Cmd.CommandText = "rptFutureCost_Virtual"
            Else
                Cmd.CommandText = "rptFutureCost"
            End If
            objDeals.Connection = m_Connection
            account = objDeals.GetCustomerDetailsID(Portfolio, PortfolioType, Transaction, False)
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.Connection = m_Connection
            Cmd.Transaction = Transaction
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.Parameters.Add("@future", Future)
            Cmd.Parameters.Add("@account", account)
            Cmd.Parameters.Add("@date", ToDate)
            Da.SelectCommand = Cmd
            Da.Fill(dt)
            If dt.Rows.Count > 0 Then
                ' The procedure's per-contract total is scaled by contract size. For example,
                ' TotalCost 1500 with ContractSize 50 gives 75000. With no rows the function
                ' returns 0.
                Return dt.Rows(0).Item("TotalCost") * contractSize
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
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
                ' If the product lookup fails or returns no rows, contractSize stays 0 and the
                ' profit or loss returned is 0.
                contractSize = objFuture.GetFutureProductDetails(Future, Transaction).Rows(0).Item("ContractSize")
            Catch ex As Exception
            End Try
            If Virtual Then
                Cmd.CommandText = "rptFutureRealizedPL_Virtual"
            Else
                Cmd.CommandText = "rptFutureRealizedPL"
            End If

            objDeals.Connection = m_Connection
            account = objDeals.GetCustomerDetailsID(Portfolio, PortfolioType, Transaction, False)
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.Connection = m_Connection
            Cmd.Transaction = Transaction
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.Parameters.Add("@future", Future)
            Cmd.Parameters.Add("@account", account)
            Cmd.Parameters.Add("@date", ToDate)
            Da.SelectCommand = Cmd
            Da.Fill(dt)
            If dt.Rows.Count > 0 Then
                ' For example, PL 20 with ContractSize 50 gives 1000. With no rows the function
                ' returns 0.
                Return dt.Rows(0).Item("PL") * contractSize
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' CloseDeals matches each open futures deal against opposite-side deals of the same future and
    ''' account, in FIFO or LIFO order per the customer's closure type. Closed and remaining
    ''' contracts are recorded under closureID.
    ''' </summary>
    Public Function CloseDeals(ByVal closureID As Integer, Optional ByVal Transaction As SqlTransaction = Nothing, Optional ByVal DontClose As Boolean = False) As Boolean
        Dim closeOpen As Boolean
        Dim closeType As ClosureType
        Try
            ' DontClose skips all matching and reports success without touching the database.
            If DontClose Then Return True
            Dim cmd As New SqlCommand
            Dim da As New SqlDataAdapter

            Dim dt As New DataTable
            Dim dtClose As New DataTable

            cmd.Transaction = Transaction


            ' Get Open deals
            cmd.CommandText = "GetFuturesOpenDeals"
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Connection = m_Connection
            cmd.Transaction = Transaction
            da.SelectCommand = cmd
            da.Fill(dt)
            ' Open Connection
            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                closeOpen = True
            End If

            Dim frm As New Common.frmGridShow
            Dim positionTable As New DataTable
            For Each dr As DataRow In dt.Rows
                ' Loop on the deals that we know if it is open or close
                positionTable.Clear()
                ' Deals already marked closed are skipped. Only deals still open go through
                ' matching.
                If Not IsClosedDeal(dr("ID"), Transaction) Then
                    ' Select the closing type of the customer
                    closeType = GetCustomerClosureType(dr("futureID"), dr("account"), Transaction)
                    ' prepare the sql command for the deals transaction for that future and account
                    cmd.Parameters.Clear()
                    cmd.Parameters.Add("@future", dr("futureID"))
                    cmd.Parameters.Add("@account", dr("account"))
                    ' With closure by broker enabled, matching is also restricted to the deal's
                    ' broker, taken from RefID.
                    If Common.clsCommon.SystemSettings.FutureClosureByBroker Then
                        ' Select the deals that we need to close according to the closing method to the order of closing the deals transaction
                        If closeType = ClosureType.FIFO Then
                            cmd.CommandText = "GetFuturesDealsToClose_ByBroker"
                        ElseIf closeType = ClosureType.LIFO Then
                            cmd.CommandText = "GetFuturesDealsToClose_LIFO_ByBroker"
                        End If
                        cmd.Parameters.Add("@Broker", dr("RefID"))
                    Else
                        ' Select the deals that we need to close according to the closing method to the order of closing the deals transaction
                        If closeType = ClosureType.FIFO Then
                            cmd.CommandText = "GetFuturesDealsToClose"
                        ElseIf closeType = ClosureType.LIFO Then
                            cmd.CommandText = "GetFuturesDealsToClose_LIFO"
                        End If
                    End If

                    Dim st As Integer
                    ' loop on the deals that we need to close it
                    Dim CloseDt As New DataTable
                    ' Open deals are matched against the opposite side: an orderType 0 deal looks
                    ' for type 1 deals, and any other value looks for type 0.
                    If dr("orderType") = 0 Then
                        cmd.Parameters.Add("@orderType", 1)
                    Else
                        cmd.Parameters.Add("@orderType", 0)
                    End If
                    ' da.SelectCommand is this same cmd object, so Fill runs whatever CommandText
                    ' and parameters were just set on it.
                    da.Fill(CloseDt)

                    frm.DataTable = CloseDt
                    IsClosedDeal(dr("ID"), Transaction, st)

                    Dim remainNumber As Integer
                    ' An openContracts of 0 means no position has been recorded for this deal yet,
                    ' so the whole Quantity is still to be matched. For example, Quantity 10 with
                    ' openContracts 0 gives 10, while openContracts 4 gives 4.
                    If dr("openContracts") = 0 Then
                        remainNumber = dr("Quantity")
                    Else
                        remainNumber = dr("openContracts")
                    End If
                    ' When st differs from the count worked out above, st is used instead.
                    If st <> remainNumber Then remainNumber = st


                    For Each drClose As DataRow In CloseDt.Rows
                        ' Test on the the remain qty the will be closed for the deal (byt the deals transaction)
                        If remainNumber = drClose("OpenContracts") Then
                            ' if equal then close all the remain from the deal transaction (Close and quantity Zero)
                            cmd.Parameters.Clear()
                            cmd.CommandText = "CloseFuturesPosition"
                            cmd.Parameters.Add("@ID", drClose("closureId"))
                            cmd.Parameters.Add("@closeDeal", dr("ID"))
                            cmd.Parameters.Add("@closeContracts", remainNumber)
                            cmd.ExecuteNonQuery()
                            remainNumber = 0
                        ElseIf remainNumber < drClose("OpenContracts") Then
                            ' if less then close the given qty from the deal transaction (close and update qty)
                            If Not CheckPosition(dr("ID"), Transaction) Then
                                MessageBox.Show("Error In Closing")
                                ' Leaves with the default result False. The Finally block still
                                ' releases the connection.
                                Exit Function
                            End If
                            cmd.Parameters.Clear()
                            cmd.CommandText = "CloseFuturesPosition"
                            cmd.Parameters.Add("@ID", drClose("closureId"))
                            cmd.Parameters.Add("@closeDeal", dr("ID"))
                            cmd.Parameters.Add("@closeContracts", remainNumber)
                            cmd.ExecuteNonQuery()
                            cmd.Parameters.Clear()
                            If GetClosedPositionDetails(drClose("dealId"), Transaction).Rows.Count = 0 Then
                                ' Open if the open deal isn't exist
                                cmd.CommandText = "OpenFuturesPosition"
                                cmd.Parameters.Add("@closureId", closureID)
                                cmd.Parameters.Add("@openDeal", drClose("dealId"))
                                cmd.Parameters.Add("@openContracts", drClose("OpenContracts") - remainNumber)
                                cmd.ExecuteNonQuery()
                            End If
                            remainNumber = 0
                        ElseIf remainNumber > drClose("OpenContracts") Then
                            ' if Greater then:
                            ' if the open deal wasn't close select the sum of the open deal that was closed to get the total closed deals
                            If drClose("closureId") = 0 Then
                                cmd.Parameters.Clear()
                                Dim openCloseTotal As Integer
                                If closeType = ClosureType.LIFO Then
                                    Dim openCloseDeal As Integer = GetOpenDealID(dr("ID"), Transaction)
                                    If openCloseDeal = 0 Then
                                        ' The opposite deal is fully consumed. For example, remain
                                        ' 7 against Quantity 4 opens 4, closes 4 and leaves 3 to
                                        ' match.
                                        If remainNumber >= drClose("Quantity") Then
                                            openCloseTotal = 0
                                            cmd.CommandText = "OpenFuturesPosition"
                                            cmd.Parameters.Add("@closureId", closureID)
                                            cmd.Parameters.Add("@openDeal", drClose("ID"))
                                            cmd.Parameters.Add("@openContracts", drClose("Quantity"))
                                            ' OpenFuturesPosition returns the new position ID in
                                            ' the first column of its first row. If no row comes
                                            ' back, the close below uses ID 0.
                                            Dim drShow As SqlDataReader = cmd.ExecuteReader
                                            If drShow.Read Then
                                                openCloseTotal = drShow(0)
                                            End If
                                            ' The reader must be closed before the next command
                                            ' runs on this connection, because a connection allows
                                            ' only one open reader at a time.
                                            drShow.Close()
                                            cmd.Parameters.Clear()

                                            cmd.CommandText = "CloseFuturesPosition"
                                            cmd.Parameters.Add("@ID", openCloseTotal)
                                            cmd.Parameters.Add("@closeDeal", dr("ID"))
                                            cmd.Parameters.Add("@closeContracts", drClose("Quantity"))
                                            cmd.ExecuteNonQuery()
                                            remainNumber = remainNumber - drClose("Quantity")
                                        Else
                                            openCloseTotal = 0
                                            cmd.CommandText = "OpenFuturesPosition"
                                            cmd.Parameters.Add("@closureId", closureID)
                                            cmd.Parameters.Add("@openDeal", drClose("ID"))
                                            cmd.Parameters.Add("@openContracts", remainNumber)
                                            Dim drShow As SqlDataReader = cmd.ExecuteReader
                                            If drShow.Read Then
                                                openCloseTotal = drShow(0)
                                            End If
                                            drShow.Close()
                                            cmd.Parameters.Clear()

                                            cmd.CommandText = "CloseFuturesPosition"
                                            cmd.Parameters.Add("@ID", openCloseTotal)
                                            cmd.Parameters.Add("@closeDeal", dr("ID"))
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
                                    Else
                                        ' Here the current deal already has an open position
                                        ' (openCloseDeal), and the opposite deal closes against
                                        ' it.
                                        If remainNumber >= drClose("Quantity") Then
                                            cmd.Parameters.Clear()
                                            cmd.CommandText = "CloseFuturesPosition"
                                            cmd.Parameters.Add("@ID", openCloseDeal)
                                            cmd.Parameters.Add("@closeDeal", drClose("ID"))
                                            cmd.Parameters.Add("@closeContracts", drClose("Quantity"))
                                            cmd.ExecuteNonQuery()
                                            remainNumber = remainNumber - drClose("Quantity")
                                        Else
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
                                    ' FIFO: the opposite deal has no position, so the whole
                                    ' remainder is recorded as open for the current deal and
                                    ' matching stops.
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
                                ' The opposite deal has a position with fewer open contracts than
                                ' needed, so all of them are closed and matching continues. For
                                ' example, remain 10 against OpenContracts 4 leaves 6.
                                If Not CheckPosition(dr("ID"), Transaction) Then
                                    MessageBox.Show("Error In Closing")
                                    Return False
                                End If
                                cmd.Parameters.Clear()
                                cmd.CommandText = "CloseFuturesPosition"
                                cmd.Parameters.Add("@ID", drClose("closureId"))
                                cmd.Parameters.Add("@closeDeal", dr("ID"))
                                cmd.Parameters.Add("@closeContracts", drClose("OpenContracts"))
                                cmd.ExecuteNonQuery()
                                remainNumber = remainNumber - drClose("OpenContracts")
                            End If
                        End If
                        ' LIFO keeps the current deal's own open-position row in step after every
                        ' opposite row. It passes False when nothing remains, and updates the row
                        ' only when its count differs from remainNumber.
                        If closeType = ClosureType.LIFO Then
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
                        ' Stop scanning opposite deals once this deal is fully matched.
                        If remainNumber = 0 Then Exit For
                    Next
                    ' Whatever is left after every opposite deal has been tried stays open for
                    ' this deal.
                    If remainNumber > 0 Then
                        cmd.Parameters.Clear()
                        ' And does not short-circuit, so both lookups always run.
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
            ' The connection is closed only if this method opened it and no caller transaction is
            ' using it.
            If closeOpen And Transaction Is Nothing Then
                m_Connection.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' CloseTransactions runs the closing for closureDate. It reuses that date's closure record if
    ''' one exists, or inserts a new one, and does nothing when no deal is open.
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
                cmd.Parameters.Clear()
                cmd.Parameters.Add("@date", closureDate.Date)
                ' When no closure exists for the date, ExecuteScalar returns Nothing, which
                ' converts to 0 and leads to the insert.
                closureID = cmd.ExecuteScalar
                If closureID > 0 Then
                    ' If there is update of transaction with the status flag
                    CloseDeals(closureID, Transaction)
                Else
                    ' if isn't create and update of transactions with the status flag
                    cmd.CommandText = "prtFuturesDealsClosure_Insert"
                    cmd.Parameters.Clear()
                    cmd.Parameters.Add("@date", closureDate.Date)
                    ' A new closure starts with status 0.
                    cmd.Parameters.Add("@status", 0)
                    closureID = cmd.ExecuteScalar
                    ' Matching runs only when the insert returned a positive closure ID.
                    If closureID > 0 Then
                        CloseDeals(closureID, Transaction)
                    End If
                End If
            End If
            ' Cose the conection to the DB if the it's only the function
        Catch ex As Exception
            Throw ex
        Finally
            If closeOpen And Transaction Is Nothing Then
                m_Connection.Close()
            End If
        End Try
    End Sub
End Class
