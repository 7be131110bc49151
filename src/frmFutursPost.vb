''' <summary>
''' Runs the daily futures posting for the system date. On load it passes the form's connection to
''' both helper objects. On Post it checks the day's status and the date, picks a posting mode, and
''' opens the manual closing dialog. It then closes deals and posts futures transactions inside one
''' SQL transaction. CurrentUser must be set before Post is clicked, because its rights are checked
''' and it receives the connection. The check box handlers keep virtual posting and deleting virtual
''' posting from being ticked together.
''' </summary>
Public Class frmFutursPost

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Both helpers get cnPririnor in the Load handler, so their calls depend on Load having run
    ''' first.
    ''' </summary>
    Private clsF As New clsFuturesPortfolioEvaluation
    Private clsCom As New Common.clsCommon
    Private CommonUser As Common.clsSecurity

    Public Overloads Property CurrentUser() As Common.clsSecurity
        Get
            Return CommonUser
        End Get
        Set(ByVal Value As Common.clsSecurity)
            CommonUser = Value
        End Set
    End Property

    Private Sub frmFutursPost_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            With cnPririnor
                ' The password from system settings is appended to the designer's connection
                ' string before the connection is handed to the helpers.
                .ConnectionString &= ";password=" & Common.clsCommon.SystemSettings.DataSourcePassword
            End With
            clsF.Connection = cnPririnor
            clsCom.Connection = cnPririnor

            dtDate.Value = Common.clsCommon.SystemSettings.CurrentDate
            chkDeleteVPost.Visible = Common.clsCommon.SystemSettings.HasVirtualFuturePosting
            chkVirtualPost.Visible = Common.clsCommon.SystemSettings.HasVirtualFuturePosting
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnPost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPost.Click
        Dim Trans As SqlClient.SqlTransaction
        Try
            ' A read-only day blocks posting unless settings allow opening closed days and the
            ' user also has Add rights for posting in a closed day. Both failing paths show the
            ' same message.
            If clsCom.GetSystemCurrentStatus(Common.clsCommon.SystemSettings.CurrentDate) = Common.clsCommon.SystemStatus.[ReadOnly] Then
                If Common.clsCommon.SystemSettings.CanOpenClosedDay Then
                    If Not CurrentUser.PassLevel(Common.clsSecurity.Rights.CanPostInClosedDay, Common.clsSecurity.RightsType.Add) Then
                        MessageBox.Show("The System Is Read Only")
                        Exit Sub
                    End If
                Else
                    MessageBox.Show("The System Is Read Only")
                    Exit Sub
                End If
            End If
            ' Posting is allowed only for the system's current date. Only the picker's date part
            ' is compared, so its time of day does not matter.
            If dtDate.Value.Date <> Common.clsCommon.SystemSettings.CurrentDate Then
                If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                    MessageBox.Show("تاريخ الترحيل لا يساوي تاريخ اليوم")
                    Exit Sub
                Else
                    MessageBox.Show("Posting date is not the same as system date")
                    Exit Sub
                End If
            End If
            ' Blocks repeated clicks while posting runs. The Finally block re-enables the button
            ' on every exit path, including the early Exit Subs.
            btnPost.Enabled = False
            Dim PType As clsFuturesPortfolioEvaluation.FututrsPostingType
            ' Takes the Value column of the first settings row for the default market and converts
            ' it with CInt to the posting-type enum. An empty result throws, and the outer handler
            ' shows the error.
            PType = CType(CInt(clsCom.GetSettings(1, Common.clsCommon.SystemSettings.DefaultMarketID, Common.clsCommon.Category.FutursPostingType).Rows(0).Item("Value")), clsFuturesPortfolioEvaluation.FututrsPostingType)
            ' If a closure header already exists for the date, the user may delete its details. A
            ' failed delete stops posting, while answering No continues with the existing closures
            ' left in place.
            If clsF.GetCurrentClosureHeader(dtDate.Value.Date) Then
                If MessageBox.Show("يوجد حركات مقفلة مسبقأ هل تريد الغائها؟", "", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    If Not clsF.DeleteClosureDetails(dtDate.Value.Date) Then Exit Sub
                End If
            End If

            Dim CommandAll As New SqlClient.SqlCommand, TableAll As New DataTable
            Dim Dapt As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter()
            CommandAll.Connection = cnPririnor
            CommandAll.CommandType = CommandType.StoredProcedure
            CommandAll.CommandText = "GetFuturesOpenDealsForEvaluation"
            ' Open deals are loaded as of the day before the picked value. For example, posting
            ' for day D passes D minus one day, with the picker's time part kept.
            CommandAll.Parameters.Add("@date", dtDate.Value.AddDays(-1))
            Dapt.SelectCommand = CommandAll
            Dapt.Fill(TableAll)
            Dim PostType As clsFuturesPortfolioEvaluation.PostType
            PostType = clsFuturesPortfolioEvaluation.PostType.FinalPost
            ' If both boxes are ticked, DeleteVirtual wins over VirtualPost. If neither is ticked,
            ' the mode stays FinalPost.
            If Not chkVirtualPost.Checked And Not chkDeleteVPost.Checked Then
                PostType = clsFuturesPortfolioEvaluation.PostType.FinalPost
            ElseIf chkDeleteVPost.Checked Then
                PostType = clsFuturesPortfolioEvaluation.PostType.DeleteVirtual
            ElseIf chkVirtualPost.Checked Then
                PostType = clsFuturesPortfolioEvaluation.PostType.VirtualPost
            End If
            ' The manual closing dialog is modal. It must be closed before the closure header is
            ' created and deals are closed.
            Dim MClosing As New frmManualClosing
            MClosing.Text = ""
            MClosing.CurrentDate = dtDate.Value.Date
            MClosing.ShowDialog()
            MClosing.Dispose()
            Dim ClosureCode As Integer
            ClosureCode = clsF.AddClosureHeader(dtDate.Value.Date)
            Dim CheckFutureVouchers As Boolean = False
            ' When virtual posting is enabled and vouchers are found for the date, the mode is
            ' forced to DeleteVirtual whatever the boxes say. The box is also ticked so the screen
            ' matches.
            If Common.clsCommon.SystemSettings.HasVirtualFuturePosting Then
                CheckFutureVouchers = clsF.CheckFutureVouchers(dtDate.Value.Date)
            End If
            If CheckFutureVouchers Then
                MessageBox.Show("سيتم الغاء الترحيل الافتراضي")
                chkDeleteVPost.Checked = True
                chkDeleteVPost.Refresh()
                PostType = clsFuturesPortfolioEvaluation.PostType.DeleteVirtual
            End If
            ' The header and voucher check run outside the transaction. From here on, closing,
            ' posting and status updates share Trans, so they commit or roll back together.
            cnPririnor.Open()
            Trans = cnPririnor.BeginTransaction
            If clsF.CloseDeals(ClosureCode, Trans) Then
                ' The user object is given the open connection before it is passed to
                ' PostFuturesTransaction along with Trans.
                CommonUser.Connection = cnPririnor
                If clsF.PostFuturesTransaction(dtDate.Value.Date, CommonUser, TableAll, chkShow.Checked, chkDontPost.Checked, PType, Trans, PostType) Then
                    ' Only a final post moves status 0 transactions and closures to status 2 and
                    ' saves old positions. Virtual modes leave statuses untouched.
                    If PostType = clsFuturesPortfolioEvaluation.PostType.FinalPost Then
                        Dim UpdateComm As New SqlClient.SqlCommand
                        UpdateComm.CommandText = "UPDATE prtFuturesPortfolioTransactions SET Status = 2 WHERE (Status = 0)"
                        UpdateComm.Connection = cnPririnor
                        UpdateComm.Transaction = Trans
                        UpdateComm.ExecuteNonQuery()
                        UpdateComm.CommandText = "UPDATE prtFuturesDealsClosure SET status = 2 WHERE (status = 0)"
                        UpdateComm.ExecuteNonQuery()
                        clsF.SaveOldFuturePosition(Trans)
                    End If

                    Trans.Commit()
                    MessageBox.Show("Done")
                Else
                    ' A false result from posting also rolls back the deal closing done under the
                    ' same transaction.
                    Trans.Rollback()
                    MessageBox.Show("لا يوجد حركات للترحيل")
                End If
            End If
        Catch ex As Exception
            ' Trans is Nothing when the failure happened before BeginTransaction, so there is
            ' nothing to roll back.
            If Not Trans Is Nothing Then
                Trans.Rollback()
            End If
            MessageBox.Show(ex.Message)
        Finally
            cnPririnor.Close()
            btnPost.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when at least one portfolio transaction has status 0. It opens the connection
    ''' only if it is closed, and it closes only a connection it opened itself.
    ''' </summary>
    Private Function CheckTransactions() As Boolean
        Dim IsClosed As Boolean
        Dim HasOpenTrans As Boolean
        Try
            If cnPririnor.State = ConnectionState.Closed Then
                cnPririnor.Open()
                IsClosed = True
            End If
            Dim Comm As New SqlClient.SqlCommand
            Comm.Connection = cnPririnor
            Comm.CommandText = "SELECT id FROM prtFuturesPortfolioTransactions WHERE (Status = 0)"
            Dim Reader As SqlClient.SqlDataReader = Comm.ExecuteReader
            If Reader.Read Then
                HasOpenTrans = True
            End If
            Reader.Close()
            Return HasOpenTrans
        Catch ex As Exception
            Throw ex
        Finally
            If IsClosed Then
                cnPririnor.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Together with the handler below, this makes ticking one virtual box untick the other.
    ''' Unticking a box leaves the other unchanged.
    ''' </summary>
    Private Sub chkVirtualPost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVirtualPost.CheckedChanged
        If chkVirtualPost.Checked Then
            chkDeleteVPost.Checked = False
        End If
    End Sub

    Private Sub chkDeleteVPost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDeleteVPost.CheckedChanged
        If chkDeleteVPost.Checked Then
            chkVirtualPost.Checked = False
        End If
    End Sub
End Class
