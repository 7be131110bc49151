Imports System.Data.SqlClient

Partial Public Class clsFuturesPortfolioEvaluation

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
            mCommand.CommandText = "SELECT id FROM  prtFuturesDealsClosure WHERE (status = 0) AND ([date] = @Date)"
            mCommand.Parameters.Add("@Date", mDate)
            Dim mData As SqlDataReader = mCommand.ExecuteReader
            If mData.Read Then
                Id = mData.Item("ID")
            End If
            mData.Close()
            ' Id stays 0 when no open header exists for the date, so a header is created only when
            ' none is found.
            If Id = 0 Then
                ' @@IDENTITY returns the last identity value made in this session, which is the
                ' header just inserted.
                mCommand.CommandText = "INSERT INTO prtFuturesDealsClosure ([date], status) VALUES (@Date,0);SELECT id FROM prtFuturesDealsClosure accAccounts WHERE (ID = @@IDENTITY) "
                mData = mCommand.ExecuteReader
                If mData.Read Then
                    Id = mData.Item("ID")
                End If
                mData.Close()
            End If

            Return Id

        Catch ex As Exception
            Throw ex
        Finally
            If Close Then
                m_Connection.Close()
            End If
        End Try
    End Function

    Public Function CheckPosition(ByVal Id As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Dim Close As Boolean
        Try

            Dim mCommand As New SqlCommand
            mCommand.Transaction = Transaction
            mCommand.Connection = m_Connection

            ' Only detail rows with no matching close deal (closeDeal = 0) are removed. Rows
            ' already paired with a close deal are kept.
            mCommand.CommandText = "DELETE FROM prtFuturesDealsClosureDetails WHERE (openDeal = @ID) AND (closeDeal = 0)"
            mCommand.Parameters.Add("@ID", Id)

            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                Close = True
            End If

            mCommand.ExecuteNonQuery()

            ' The result is always True. Failures reach the caller as exceptions.
            Return True
        Catch ex As Exception
            Throw ex
        Finally
            If Close Then
                m_Connection.Close()
            End If
        End Try
    End Function

    Public Function GetClosedPositionDetails(ByVal Id As Integer, Optional ByVal Tranasction As SqlTransaction = Nothing) As DataTable
        Try
            Dim mCommand As New SqlCommand
            Dim mAdapter As New SqlDataAdapter
            Dim mTable As New DataTable

            mAdapter.SelectCommand = mCommand
            mCommand.Connection = m_Connection
            mCommand.Transaction = Tranasction
            ' This selects the same rows that CheckPosition deletes. Fill opens the connection
            ' itself if it is closed.
            mCommand.CommandText = "SELECT * FROM prtFuturesDealsClosureDetails WHERE (openDeal = @ID) AND (closeDeal = 0)"
            mCommand.Parameters.Add("@ID", Id)
            mAdapter.Fill(mTable)

            Return mTable

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function IsClosedDeal(ByVal Id As Integer, Optional ByVal Tranasction As SqlTransaction = Nothing, Optional ByRef RemDeals As Integer = 0) As Boolean
        Try

            Dim mCommand As New SqlCommand
            Dim mAdapter As New SqlDataAdapter
            Dim mTable As New DataTable
            mAdapter.SelectCommand = mCommand
            mCommand.Connection = m_Connection
            mCommand.Transaction = Tranasction
            Dim mEvaluatedDeals As Integer
            Dim mOpenDeals As Integer


            ' The Type column keeps the three result rows apart, so UNION never merges an
            ' aggregate row with the quantity row. Example: quantity 10, open side 4, close side 3
            ' gives RemDeals = 3 and returns False.
            mCommand.CommandText = "SELECT ISNULL(SUM(openContracts), 0) AS Cont, 0 AS Type FROM prtFuturesDealsClosureDetails WHERE (openDeal = @ID) AND (closeContracts <> 0)"
            mCommand.CommandText += "UNION "
            mCommand.CommandText += "SELECT ISNULL(SUM(closeContracts), 0) AS Cont, 1 AS Type FROM prtFuturesDealsClosureDetails WHERE (closeDeal = @ID) "
            mCommand.CommandText += "UNION "
            mCommand.CommandText += "SELECT Quantity AS Cont, 2 AS Type FROM prtFuturesPortfolioTransactions WHERE (ID = @ID) "
            mCommand.Parameters.Add("@ID", Id)
            mAdapter.Fill(mTable)

            For Each mrow As DataRow In mTable.Rows
                If mrow.Item("Type") = 0 Or mrow.Item("Type") = 1 Then
                    mEvaluatedDeals += mrow.Item("Cont")
                Else
                    mOpenDeals = mrow.Item("Cont")
                End If
            Next

            ' If no transaction row matches the ID, mOpenDeals stays 0 and RemDeals becomes
            ' negative whenever any contracts were evaluated.
            RemDeals = (mOpenDeals - mEvaluatedDeals)

            ' When the counts differ, execution falls out of the Try and the function returns the
            ' default False.
            If mOpenDeals = mEvaluatedDeals Then
                Return True
            End If


        Catch ex As Exception
            Throw ex
        End Try
    End Function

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
            ' Only the first matching row is read. The result is 0 when no unmatched detail row
            ' exists.
            If mData.Read Then
                RetID = mData.Item("id")
            End If
            mData.Close()

            Return RetID

        Catch ex As Exception
            Throw ex
        Finally
            If Closed Then
                m_Connection.Close()
            End If
        End Try
    End Function

    Public Function GetCommissionAccount(ByVal Broker As Integer, ByVal AccountType As Integer, ByVal Type As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As Integer
        Dim Closed As Boolean
        Try
            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                Closed = True
            End If

            Dim mCommand As New SqlCommand
            mCommand.CommandType = CommandType.Text

            mCommand.CommandText = "SELECT     CommissionAccount, SellingCommissionAccount FROM  cmnInternationalAccountTypes WHERE (ID = @ID)"
            mCommand.Connection = m_Connection
            mCommand.Parameters.Add("@ID", AccountType)
            mCommand.Transaction = Transaction

            Dim mID, mMarket As Integer

            Dim mData As SqlDataReader = mCommand.ExecuteReader
            If mData.Read Then
                ' Type 0 selects the commission account and any other value selects the selling
                ' commission account.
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

            ' An ID of 0 means the account type has no account of the requested kind, either NULL
            ' or 0. The account then comes from the broker and market pair.
            If mID = 0 Then
                mCommand.CommandText = "SELECT cmnInternationalAccountTypes.Market FROM cmnInternationalAccountTypes INNER JOIN "
                mCommand.CommandText += "cmnInternationalMarkets ON cmnInternationalAccountTypes.Market = cmnInternationalMarkets.ID "
                mCommand.CommandText += "WHERE (cmnInternationalAccountTypes.ID = @ID)"

                mData = mCommand.ExecuteReader
                If mData.Read Then
                    ' If the account type has no market, mMarket stays 0 and the broker lookup is
                    ' run with market 0.
                    mMarket = mData.Item("Market")
                End If
                mData.Close()

                mCommand.CommandText = "SELECT CommissionAccount, SellingCommissionAccount FROM cmnInterantionalMarketsBrokers WHERE (Market = @Market) AND (Broker = @Broker)"
                ' Parameters are cleared only after the market query, because that query still
                ' needs @ID. The broker query must not carry it.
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
            Return mID
        Catch ex As Exception
            Throw ex
        Finally
            If Closed Then
                m_Connection.Close()
            End If
        End Try
    End Function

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

            ' With no open header for the date, the function returns the default False.
            If mTable.Rows.Count > 0 Then Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function DeleteClosureDetails(ByVal mDate As Date, Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Dim Rollback, CloseConnection As Boolean
        Try
            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                CloseConnection = True
            End If

            Dim mcommand As New SqlCommand

            ' Rollback marks a transaction started here. Only that one is committed below; a
            ' caller's transaction is left for the caller to commit.
            If Transaction Is Nothing Then
                Transaction = m_Connection.BeginTransaction
                Rollback = True
            End If

            mcommand.Transaction = Transaction
            mcommand.Connection = m_Connection
            mcommand.Parameters.Add("@Date", mDate)
            mcommand.CommandText = "DELETE FROM prtFuturesDealsClosureDetails WHERE ID IN (SELECT prtFuturesDealsClosureDetails.ID FROM prtFuturesDealsClosureDetails INNER JOIN prtFuturesDealsClosure ON prtFuturesDealsClosureDetails.closureId = prtFuturesDealsClosure.id "
            mcommand.CommandText += " WHERE (prtFuturesDealsClosure.status = 0) AND (prtFuturesDealsClosure.Date=@Date))"
            mcommand.ExecuteNonQuery()
            ' This runs after the detail delete so that the header for this date is left with no
            ' details and is removed here. It removes every open header without details, not only
            ' the one for this date.
            mcommand.CommandText = "DELETE FROM prtFuturesDealsClosure WHERE (status = 0) AND (id NOT IN (SELECT closureId  FROM  prtFuturesDealsClosureDetails))"
            mcommand.ExecuteNonQuery()
            ' ReturnOldData runs inside the same transaction, so its changes commit or roll back
            ' together with both deletes.
            ReturnOldData(Transaction)
            If Rollback Then Transaction.Commit()
            Return True
        Catch ex As Exception
            ' The transaction is rolled back whether it was started here or passed in, so a
            ' caller's transaction is ended too.
            If Not Transaction Is Nothing Then Transaction.Rollback()
            Throw ex
        Finally
            If CloseConnection Then m_Connection.Close()
        End Try
    End Function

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
            mCommand.CommandText = "SELECT cmnFuturesCustomerDetails.ClosureType FROM cmnFuturesCustomerDetails INNER JOIN cmnFuturesProducts ON cmnFuturesCustomerDetails.FutureID = cmnFuturesProducts.ID INNER JOIN "
            mCommand.CommandText += " cmnFutures ON cmnFuturesProducts.ID = cmnFutures.FutureID WHERE (CustomerCommissionID = @Account) AND (cmnFutures.ID = @FutureID)"
            mCommand.Parameters.Add("@FutureID", FutureID)
            mCommand.Parameters.Add("@Account", Account)
            Dim mType As Integer

            Dim mData As SqlDataReader = mCommand.ExecuteReader
            ' The result is 0 when the customer has no closure type for this future and account.
            If mData.Read Then
                mType = mData.Item("ClosureType")
            End If
            mData.Close()

            Return mType

        Catch ex As Exception
            Throw ex
        Finally
            If Closed Then
                m_Connection.Close()
            End If
        End Try
    End Function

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
            ' The result is True when at least one transaction on the date has Status below 2.
            mCommand.CommandText = "SELECT ID FROM prtFuturesPortfolioTransactions WHERE (Status < 2) AND ([Date] = @Date)"
            mCommand.Parameters.Add("@date", mDate)
            Dim mID As Boolean

            Dim mData As SqlDataReader = mCommand.ExecuteReader
            If mData.Read Then
                mID = True
            End If
            mData.Close()
            Return mID
        Catch ex As Exception
            Throw ex
        Finally
            If Closed Then
                m_Connection.Close()
            End If
        End Try
    End Function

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

    Private Sub SetLastEvaluationDetails(ByVal dealId As Double, ByVal evaluationDate As Date, ByVal evaluationPrice As Double, ByVal evaluatedContracts As Integer, ByVal Margin As Double, _
  Optional ByVal Transaction As SqlTransaction = Nothing)
        Try
            Dim data As New SqlCommand
            Dim adapter As New SqlDataAdapter
            Dim Table As New DataTable

            ' Fill opens and closes a closed connection by itself, but ExecuteNonQuery below does
            ' not. The connection must already be open when this is called.
            adapter.SelectCommand = data
            data.Connection = m_Connection
            data.Transaction = Transaction
            data.CommandText = "SELECT * FROM prtFuturesDealsEvaluation WHERE DealId = @id"
            data.Parameters.Add("@id", dealId)

            adapter.Fill(Table)

            ' Add the deals evaluation detail if record does not exists
            If Table.Rows.Count = 0 Then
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
            ' These parameters are placeholders. Each one gets its value from the current row
            ' before every insert.
            dataCommand.Parameters.Add("@Account", GetType(Integer))
            dataCommand.Parameters.Add("@FuturesAccout", GetType(Integer))
            dataCommand.Parameters.Add("@VariationMargin", GetType(Double))
            dataCommand.Parameters.Add("@Margin", GetType(Double))

            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                Closed = True
            End If

            ' Each row is a separate insert. Without a transaction, a failure partway leaves the
            ' earlier rows stored. An empty table inserts nothing and still returns True.
            For Each drow As DataRow In dt.Rows
                ' The table must have the columns Account, FuturesAccout, VariationMargin and
                ' Margin, with those exact spellings.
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

End Class
