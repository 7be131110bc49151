Imports Common.clsExchangeCurrency
Imports Common.ClsMaster.Models
Imports Common.ClsPortfolio
Imports System.Data.SqlClient

Partial Public Class clsFuturesPortfolioEvaluation
#Region "Declarations"

    Enum AccountSideTyps
        Customer = 0
        Broker = 1
        Commission = 2
    End Enum
#End Region

#Region "Closing Methods"

    ''' <summary>
    ''' Copies the closure matching rows from prtFuturesDealsClosureDetailsTemp back into
    ''' prtFuturesDealsClosureDetails. Existing ids are updated first, then missing ones are
    ''' inserted. Returns True or throws.
    ''' </summary>
    Function ReturnOldData(Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Dim Change As Boolean
        Try
            Dim DT As New DataTable
            Dim Command As New SqlClient.SqlCommand
            Dim Adapter As New SqlClient.SqlDataAdapter

            ' The connection is opened only when closed, and closed in Finally only if opened
            ' here. A caller that already holds it open, for example with a transaction, keeps it
            ' open.
            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                Change = True
            End If


            Command.Transaction = Transaction
            Command.Connection = m_Connection
            Command.CommandText = "SELECT * FROM prtFuturesDealsClosureDetailsTemp"
            Adapter.SelectCommand = Command
            Adapter.Fill(DT)

            Dim CmdUpdTrans As New SqlClient.SqlCommand
            CmdUpdTrans.Connection = m_Connection
            CmdUpdTrans.Transaction = Transaction
            ' Temp rows whose id already exists in the main table overwrite every matching column
            ' there, and the match is by id only.
            CmdUpdTrans.CommandText = "UPDATE prtFuturesDealsClosureDetails SET closureId = @closureId, openDeal = @openDeal, openContracts = @openContracts, closeDeal = @closeDeal, closeContracts = @closeContracts WHERE (id = @ID)"
            CmdUpdTrans.Parameters.Add("@id", GetType(Integer))
            CmdUpdTrans.Parameters.Add("@closureId", GetType(Integer))
            CmdUpdTrans.Parameters.Add("@openDeal", GetType(Integer))
            CmdUpdTrans.Parameters.Add("@openContracts", GetType(Integer))
            CmdUpdTrans.Parameters.Add("@closeDeal", GetType(Integer))
            CmdUpdTrans.Parameters.Add("@closeContracts", GetType(Integer))

            For Each DRow As DataRow In DT.Rows
                CmdUpdTrans.Parameters("@id").Value = DRow("id")
                CmdUpdTrans.Parameters("@closureId").Value = DRow("closureId")
                CmdUpdTrans.Parameters("@openDeal").Value = DRow("openDeal")
                CmdUpdTrans.Parameters("@openContracts").Value = DRow("openContracts")
                CmdUpdTrans.Parameters("@closeDeal").Value = DRow("closeDeal")
                CmdUpdTrans.Parameters("@closeContracts").Value = DRow("closeContracts")
                CmdUpdTrans.ExecuteNonQuery()
            Next

            ' The insert has no @id parameter, so the update's parameter set is dropped and
            ' rebuilt without it.
            CmdUpdTrans.Parameters.Clear()

            CmdUpdTrans.CommandText = "INSERT INTO prtFuturesDealsClosureDetails (closureId, openDeal, openContracts, closeDeal, closeContracts) "
            CmdUpdTrans.CommandText += "VALUES  (@closureId, @openDeal, @openContracts, @closeDeal, @closeContracts);"
            CmdUpdTrans.CommandText += "Select ID From prtFuturesDealsClosureDetails Where ID=@@IDENTITY"

            CmdUpdTrans.Parameters.Add("@closureId", GetType(Integer))
            CmdUpdTrans.Parameters.Add("@openDeal", GetType(Integer))
            CmdUpdTrans.Parameters.Add("@openContracts", GetType(Integer))
            CmdUpdTrans.Parameters.Add("@closeDeal", GetType(Integer))
            CmdUpdTrans.Parameters.Add("@closeContracts", GetType(Integer))

            ' Fill appends to the rows already in DT. Clearing first keeps the rows just updated
            ' from being inserted a second time.
            DT.Clear()

            ' Only temp rows with no counterpart in the main table remain, so inserting them
            ' cannot duplicate a row from the update pass.
            Command.CommandText = "SELECT * FROM prtFuturesDealsClosureDetailsTemp WHERE (id NOT IN " _
             & " (SELECT id FROM prtFuturesDealsClosureDetails))"
            Adapter.SelectCommand = Command
            Adapter.Fill(DT)

            ' ID holds the identity the insert just created. If the reader returns no row, it
            ' keeps the value from the previous row.
            Dim ID As Integer
            ' Command is reused with the same transaction. Each copied temp row is renumbered to
            ' its new main-table id, so the temp row and the main row share an id afterwards. A
            ' later run then updates that row instead of inserting it again.
            Command.CommandText = "UPDATE prtFuturesDealsClosureDetailsTemp SET id = @ID2 WHERE (id = @ID)"
            Command.Parameters.Add("@ID", GetType(Integer))
            Command.Parameters.Add("@ID2", GetType(Integer))

            For Each DRow As DataRow In DT.Rows

                CmdUpdTrans.Parameters("@closureId").Value = DRow("closureId")
                CmdUpdTrans.Parameters("@openDeal").Value = DRow("openDeal")
                CmdUpdTrans.Parameters("@openContracts").Value = DRow("openContracts")
                CmdUpdTrans.Parameters("@closeDeal").Value = DRow("closeDeal")
                CmdUpdTrans.Parameters("@closeContracts").Value = DRow("closeContracts")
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
    ''' Returns 0 when the account type has no row. If there are several rows, the first one read
    ''' wins.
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
    ''' Rows with Status 4 are ignored. The filter is on [Date], but the value returned is the
    ''' largest TradeDate.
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
                ' MAX over no rows yields NULL. In that case mDate itself is returned.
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
    ''' A type of 0 maps to Buy and every other value to Sell.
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
    ''' Removes only unposted (Status &lt; 2) DealClosing vouchers for the exact VoucherDate.
    ''' Without a caller transaction, the two deletes commit separately.
    ''' </summary>
    Function DeleteFutureVouchers(ByVal mDate As Date, Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Dim Change As Boolean
        Try
            Dim Cmd1 As New SqlClient.SqlCommand
            Cmd1.Connection = m_Connection
            Cmd1.Transaction = Transaction
            ' Detail lines go first because they are selected through their header. Once the
            ' headers are removed, the join would find nothing.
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
            ' The @Date and @SysID parameters from the detail delete are reused, so both
            ' statements hit the same set of headers.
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
    ''' Uses the same filter as DeleteFutureVouchers. Returns True when at least one matching header
    ''' exists.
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
    ''' Here ID is an opening deal number, and closeDeal = 0 marks a position not yet closed. Fill
    ''' opens and closes a closed connection itself.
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
    ''' Here ID is the row id, not the deal number. Only rows still open (closeDeal = 0) are
    ''' touched. With Update, openContracts is set to RemDeals; otherwise the row is deleted.
    ''' </summary>
    Function ChangeDealOpenPosition(ByVal ID As Integer, Optional ByVal Transaction As SqlTransaction = Nothing, Optional ByVal Update As Boolean = False, Optional ByVal RemDeals As Integer = 0) As Boolean
        Dim Change As Boolean
        Try
            Dim Cmd As New SqlClient.SqlCommand
            Cmd.Connection = m_Connection
            Cmd.Transaction = Transaction
            If Update Then
                Cmd.CommandText = "UPDATE prtFuturesDealsClosureDetails SET openContracts=@openContracts WHERE (ID = @ID) AND (closeDeal = 0)"
                Cmd.Parameters.Add("@openContracts", RemDeals)
            Else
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

    Enum ClosureType
        FIFO = 1
        LIFO = 2
    End Enum

#End Region

#Region "Posting Methods"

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

    Enum FututrsPostingType
        Normal = 0
        OneVoucherForCustomer = 1
        OneVoucherForCustomerAndFuture = 2
    End Enum

#End Region

End Class
