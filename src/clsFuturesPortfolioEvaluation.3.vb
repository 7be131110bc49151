Imports System.Data.SqlClient
Imports Common
Imports Utilities
Partial Public Class clsFuturesPortfolioEvaluation
    ''' <summary>
    ''' Nets each futures account's open contracts per future, totals the signed margin per customer
    ''' account and writes it into that account's evaluation row for dtAsOf. It then lowers the
    ''' latest row of futures accounts that no longer have open deals. The connection is closed at
    ''' the end only if this method opened it.
    ''' </summary>
    Public Function GetNetPositionMargin(ByVal dtAsOf As Date, ByVal dtBefore As DataTable, ByVal dtLastB As DataTable, Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Dim drs() As DataRow, drs2() As DataRow
        Dim drNew, drNew1, drNew2, drNew3, dr As DataRow
        Dim L, fromL, LO As Integer, CloseMargin As Double

        Dim R As Integer, Z As Integer, i As Integer


        Dim flagCon As Boolean
        Dim intCustomerAccount As Integer
        Try

            Dim dtLastA As New DataTable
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
            sqlcmd.CommandText = "GetFuturesOpenDealsForEvaluation"
            sqlcmd.Parameters.Add("@Date", dtAsOf)
            adp.SelectCommand = sqlcmd
            ' Fill opens and closes a closed connection by itself. The explicit open further down
            ' is still needed for the readers and non-query commands.
            adp.Fill(dtLast)


            Dim dt As New DataTable

            Dim sqlcmd1 As New SqlCommand
            Dim adp1 As New SqlDataAdapter
            sqlcmd1.Connection = m_Connection
            sqlcmd1.Transaction = Transaction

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

            ' A column's DataType can only be changed while the table holds no rows, so it is
            ' retyped on the empty clone before any rows are imported.
            dt1 = dtLast.Clone
            dt1.Columns("OrderType").DataType = GetType(System.Int32)
            For Each dr In dtLast.Rows
                dt1.ImportRow(dr)

            Next
            For Each dr In dt1.Rows
                ' 0 becomes -1 so that OrderType acts as a sign when it is multiplied into L and
                ' R.
                If dr("OrderType") = 0 Then
                    dr("OrderType") = -1
                End If
                ' dt2 ends up holding each distinct Account/FutureID pair once.
                drs = dt2.Select("Account=" & dr("Account") & " AND  FutureID=" & dr("FutureID"))
                If drs.GetUpperBound(0) = -1 Then
                    drNew = dt2.NewRow
                    drNew("Account") = dr("Account")
                    drNew("FutureID") = dr("FutureID")
                    dt2.Rows.Add(drNew)
                End If

            Next
            For Each dr In dt2.Rows
                drs = dt1.Select("Account=" & dr("Account") & " AND  FutureID=" & dr("FutureID"))
                R = 1
                L = 0
                Z = 0
                CloseMargin = 0

                If drs.GetUpperBound(0) > -1 Then

                    ' L is the signed net contract count and Z the gross count. CloseMargin keeps
                    ' the value of the last row in the group, using defaultMargin where margin is
                    ' null.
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
                    ' Totals are keyed by customer account, so several futures accounts of one
                    ' customer add into one row.
                    intCustomerAccount = objInternational.GetFutureCustomerAccount(dr("account"), Transaction)
                    drs2 = dtW.Select("Account=" & intCustomerAccount)
                    If drs2.GetUpperBound(0) = -1 Then


                        drNew3 = dtW.NewRow
                        drNew3("Account") = intCustomerAccount
                        ' Rows of +3 and -5 contracts at margin 1000 give L = -2, so -2000 is
                        ' added.
                        drNew3("Amount") = (L) * CloseMargin
                        dtW.Rows.Add(drNew3)
                    Else
                        drs2(0)("Amount") = drs2(0)("Amount") + ((L) * CloseMargin)
                    End If

                End If

            Next
            Dim dtEval As New DataTable

            ' adp still has sqlcmd as its SelectCommand, so changing the text and parameters here
            ' makes adp.Fill below run this sum query.
            sqlcmd.Parameters.Clear()
            sqlcmd.CommandType = CommandType.Text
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
            sqlcmd2.CommandText = "SELECT ISNULL(MAX(ID),0) as ID FROM prtFuturesEvaluation WHERE ([Date]=@Date) AND (Account = @Account) "
            sqlcmd2.Parameters.Add("@Date", dtAsOf)
            sqlcmd2.Parameters.Add("@Account", GetType(System.Int32))
            Dim MaxId As Integer
            ' From here on the connection must be open, because ExecuteReader and ExecuteNonQuery
            ' do not open it themselves.
            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
                flagCon = True
            End If
            For Each dr In dtW.Rows
                dtEval.Clear()
                sqlcmd2.Parameters("@Account").Value = dr("Account")
                ' MAX wrapped in ISNULL always returns one row, giving ID 0 when the account has
                ' no row on dtAsOf.
                dtr = sqlcmd2.ExecuteReader
                If dtr.Read Then
                    MaxId = dtr("ID")
                End If
                ' The reader must be closed before adp.Fill, since a connection without multiple
                ' active result sets allows only one open reader.
                dtr.Close()
                sqlcmd.Parameters("@Account").Value = dr("Account")
                adp.Fill(dtEval)
                sqlcmd4.Parameters("@ID").Value = MaxId
                If dtEval.Rows.Count > 0 Then
                    If Not dtEval.Rows(0)("Margin") Is DBNull.Value Then
                        If dtEval.Rows(0)("Margin") > 0 Then
                            ' A prior sum of 300 with amount -500 gives 500 - 300 = 200. A prior
                            ' sum of -300 with amount 500 gives 300 - 500 = -200.
                            sqlcmd4.Parameters("@Margin").Value = -1 * (dtEval.Rows(0)("Margin") - Math.Abs(dr("Amount")))
                        Else
                            sqlcmd4.Parameters("@Margin").Value = -1 * (Math.Abs(dr("Amount")) - Math.Abs(dtEval.Rows(0)("Margin")))
                        End If

                        sqlcmd4.ExecuteNonQuery()


                    End If
                Else
                    sqlcmd4.Parameters("@Margin").Value = -1 * (Math.Abs(dr("Amount")))
                    sqlcmd4.ExecuteNonQuery()
                End If
            Next

            ' This runs after the updates above, so the per-account sums already include the
            ' margins just written.
            adp1.Fill(dt)


            For Each dr In dt.Rows
                ' Only futures accounts with no open deal in dt2 are kept. The match is on the
                ' futures account, not the customer account.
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
                        ' Both branches subtract the absolute sum. A latest margin of 100 with a
                        ' sum of 400 or -400 gives -300.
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
    ''' Does the same netting as GetNetPositionMargin over the rows of dt1, but prefers LastMargin
    ''' from dtLast for a deal and returns per-customer amounts instead of writing them.
    ''' </summary>
    Private Function GetDtBefore(ByVal dtAsOf As Date, ByVal dt1 As DataTable, ByVal dtLast As DataTable, Optional ByVal Transaction As SqlTransaction = Nothing) As DataTable
        Dim drs() As DataRow, drs2() As DataRow
        Dim drNew, drNew1, drNew2, dr As DataRow

        Dim Z As Integer, i As Integer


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
            Dim L, fromL As Integer, LO As Integer, CloseMargin As Double

            dtLast1 = dt1.Clone
            dtLast1.Columns("OrderType").DataType = GetType(System.Int32)
            For Each dr In dt1.Rows
                dtLast1.ImportRow(dr)

            Next
            Dim LastD, LastM, LastA As Double
            Dim drAdd() As DataRow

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
                drs = dtLast1.Select("Account=" & dr("Account") & " AND  FutureID=" & dr("FutureID"))
                R = 1
                L = 0
                Z = 0
                CloseMargin = 0

                ' > 0 means only pairs with two or more deals are counted, unlike the > -1 test in
                ' GetNetPositionMargin.
                If drs.GetUpperBound(0) > 0 Then

                    For Each drNew1 In drs
                        R = R * drNew1("OrderType")
                        L = L + (drNew1("OrderType") * drNew1("OpenContracts"))
                        Z = Z + drNew1("OpenContracts")

                        ' The first dtLast row with the same DealId supplies the margin. Only when
                        ' there is none are margin and then defaultMargin used.
                        drAdd = dtLast.Select("DealId=" & drNew1("dealId"))
                        If drAdd.GetUpperBound(0) > -1 Then


                            CloseMargin = drAdd(0)("LastMargin")

                        ElseIf Not drNew1("margin") Is DBNull.Value Then
                            CloseMargin = drNew1("margin")
                        Else
                            CloseMargin = drNew1("defaultMargin")
                        End If

                    Next
                    ' R is the product of the OrderType values. For example, one +1 row and one -1
                    ' row give -1.
                    If R = -1 Then
                        intCustomerAccount = objInternational.GetFutureCustomerAccount(dr("account"), Transaction)
                        drs2 = dtW.Select("Account=" & intCustomerAccount)
                        If drs2.GetUpperBound(0) = -1 Then


                            drNew2 = dtW.NewRow
                            drNew2("Account") = intCustomerAccount
                            ' Z - |L| counts the contracts that offset within the pair. Rows of +5
                            ' and -3 give Z = 8 and L = 2, so 6 contracts are charged CloseMargin.
                            drNew2("Amount") = (Z - Math.Abs(L)) * CloseMargin
                            dtW.Rows.Add(drNew2)
                        Else
                            drs2(0)("Amount") = drs2(0)("Amount") + ((Z - Math.Abs(L)) * CloseMargin)
                        End If
                    End If

                End If

            Next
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
    ''' Loads all of prtFuturesEvaluation and shows it in a modal grid. It returns the table only
    ''' after the dialog is closed.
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
            Dim g As New Common.frmGridShow
            g.DataTable = dt1
            g.ShowDialog()
            Return dt1
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Replaces the contents of prtFuturesDealsClosureDetailsTemp with the closure detail rows
    ''' whose closeDeal is 0.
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
            ' All three commands take the caller's transaction before any of them runs. SqlCommand
            ' refuses to execute on a connection with a pending transaction unless that
            ' transaction is assigned, and a rollback then undoes the delete and the inserts
            ' together.
            sqlcmd.Transaction = Transaction
            sqlcmd2.Transaction = Transaction
            sqlcmd3.Transaction = Transaction

            ' The delete runs first so the temp table holds only this snapshot, not rows left over
            ' from earlier calls.
            sqlcmd3.ExecuteNonQuery()

            sqlcmd.CommandText = "SELECT * FROM prtFuturesDealsClosureDetails WHERE (closeDeal = 0)"
            adp.SelectCommand = sqlcmd
            adp.Fill(dt)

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


End Class
