' Lets a user pair an open futures deal with a closing deal by hand and save that pairing to the
' database. Loading the form fills the upper list with open deals, either for all customers or for
' one account number. Checking a row there queries the matching candidate deals into the lower
' list. Saving walks the checked rows of both lists and writes a closure header dated with the
' value given through CurrentDate, then either records detail rows or updates existing ones,
' reopening any leftover contracts, all inside one transaction. Every query runs on the shared
' cnPririnor connection, which the load handler completes and hands to the helper objects.
Imports Common.clsCommon

Partial Public Class frmManualClosing

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' dtH holds the open deals behind the upper list and dtD the candidate closing deals behind
    ''' the lower list; both are cleared and refilled on each query rather than replaced.
    ''' </summary>
    Private dtH, dtD As New DataTable
    ''' <summary>
    ''' Re-entry guard for the ItemCheck handlers: unchecking other items inside a handler raises
    ''' ItemCheck again, and this flag makes those nested calls return at once.
    ''' </summary>
    Private Checking As Boolean
    Private clsF As New clsFuturesPortfolioEvaluation
    Private cls_Cust As New Common.clsCustomers
    Private clsCom As New Common.clsCommon
    Private CustomerID As Integer
    ''' <summary>
    ''' Write-only; the value is stored in m_Date and used only as the date of the closure header
    ''' written on save, so the caller must set it before saving.
    ''' </summary>
    Public WriteOnly Property CurrentDate() As Date
        Set(ByVal Value As Date)
            m_Date = Value
        End Set
    End Property
    Private m_Date As Date
    ''' <summary>
    ''' Snapshot of the last upper-list load, kept apart from dtH so the export button works on its
    ''' own copy of the rows.
    ''' </summary>
    Private dtE As New DataTable

    Private Sub frmManualClosing_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Completes the connection string at run time; this must happen before the connection
            ' is given to the helpers below or used by any query.
            cnPririnor.ConnectionString &= ";password=" & SystemSettings.DataSourcePassword
            lstH.View = View.Details
            lstH.AllowColumnReorder = True
            lstH.CheckBoxes = True
            lstH.FullRowSelect = True
            lstH.GridLines = True
            lstD.View = View.Details
            lstD.AllowColumnReorder = True
            lstD.CheckBoxes = True
            lstD.FullRowSelect = True
            lstD.GridLines = True
            clsF.Connection = cnPririnor
            cls_Cust.Connection = cnPririnor
            clsCom.Connection = cnPririnor
            ' In broker mode the Broker column is given a width and an Arabic caption so it shows;
            ' otherwise it keeps its designer width.
            If SystemSettings.FutureClosureByBroker = True Then
                Broker.Text = "الوسيط"
                Broker.Width = 100
            End If
            FillListView()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the upper list and clears the lower one, because any earlier detail rows belonged to
    ''' a header selection that may no longer exist.
    ''' </summary>
    Private Sub FillListView()
        Try
            Dim cmd As New SqlClient.SqlCommand
            Dim da As New SqlClient.SqlDataAdapter

            lstD.Items.Clear()
            lstH.Items.Clear()
            dtH.Clear()
            cmd.CommandType = CommandType.StoredProcedure
            ' With the customer filter on, the account number typed in txtCustomer goes to the
            ' stored procedure as @Customer; it is validated only in btnFill_Click, not here.
            If chkCustomer.Checked Then
                cmd.CommandText = "GetFuturesOpenDeals_Manual_ForCustomer"
                cmd.Parameters.Add("@Customer", txtCustomer.Text)
            Else
                cmd.CommandText = "GetFuturesOpenDeals_Manual"
            End If

            cmd.Connection = cnPririnor
            da.SelectCommand = cmd
            da.Fill(dtH)
            dtE = dtH.Copy()
            Dim row As DataRow
            Dim item As ListViewItem
            ' The subitem order built here is a contract with lstH_ItemCheck and btnSave_Click,
            ' which read cells by index (index 0 is the item text): 6 quantity, 9 deal ID, 10
            ' account, 11 side flag, 12 future, 13 open contracts, 14 RefID.
            For Each row In dtH.Rows
                item = New ListViewItem(row("OrderID").ToString)
                item.SubItems.Add(Format(row("TradeDate"), "Short Date"))
                item.SubItems.Add(row("AccountNumber").ToString)
                item.SubItems.Add(row("CustomerNameAr").ToString)
                item.SubItems.Add(row("Ticker").ToString)
                ' OrderType 0 is labelled as a buy and any other value as a sell; the same test
                ' below stores the side flag as "1" for a buy and "0" for a sell.
                If row("OrderType") = 0 Then
                    item.SubItems.Add("شراء")
                Else
                    item.SubItems.Add("بيع")
                End If
                item.SubItems.Add(row("Quantity").ToString)
                item.SubItems.Add(row("Price").ToString)
                item.SubItems.Add(row("AccountNameAr").ToString)
                item.SubItems.Add(row("ID").ToString)
                item.SubItems.Add(row("Account").ToString)
                If row("OrderType") = 0 Then
                    item.SubItems.Add("1")
                Else
                    item.SubItems.Add("0")
                End If
                item.SubItems.Add(row("FutureID").ToString)
                ' A zero openContracts count is treated as nothing closed yet, so the full
                ' quantity is shown; for example, quantity 10 with openContracts 0 shows 10, while
                ' openContracts 4 shows 4.
                If row("openContracts") = 0 Then
                    item.SubItems.Add(row("Quantity").ToString)
                Else
                    item.SubItems.Add(row("openContracts").ToString)
                End If
                item.SubItems.Add(row("RefID").ToString)
                lstH.Items.Add(item)

            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the lower list with the deals that can close the selected open deal; the Broker
    ''' argument is sent only in broker mode and is ignored otherwise.
    ''' </summary>
    Private Sub FillListViewDetails(ByVal Account As Integer, ByVal Type As Integer, ByVal Future As Integer, ByVal ID As Integer, ByVal Broker As String)
        Try
            Dim cmd As New SqlClient.SqlCommand
            Dim da As New SqlClient.SqlDataAdapter

            lstD.Items.Clear()
            dtD.Clear()
            cmd.CommandType = CommandType.StoredProcedure
            If SystemSettings.FutureClosureByBroker = True Then
                cmd.CommandText = "GetFuturesDealsToClose_Manual_ByBroker"
            Else
                cmd.CommandText = "GetFuturesDealsToClose_Manual"
            End If
            cmd.Parameters.Add("@account", Account)
            cmd.Parameters.Add("@orderType", Type)
            cmd.Parameters.Add("@future", Future)
            cmd.Parameters.Add("@id", ID)
            If SystemSettings.FutureClosureByBroker = True Then
                cmd.Parameters.Add("@Broker", Broker)
            End If
            cmd.Connection = cnPririnor
            da.SelectCommand = cmd
            da.Fill(dtD)
            Dim row As DataRow
            Dim item As ListViewItem
            ' Lower-list subitems are read by index on save: 5 is the deal ID and 7 the open
            ' contract count; the constant "0" at index 6 is not read by this form.
            For Each row In dtD.Rows
                item = New ListViewItem(row("OrderID").ToString)
                item.SubItems.Add(Format(row("TradeDate"), "Short Date"))
                item.SubItems.Add(row("Ticker").ToString)
                item.SubItems.Add(row("Quantity").ToString)
                item.SubItems.Add(row("Price").ToString)
                item.SubItems.Add(row("ID").ToString)
                item.SubItems.Add("0")
                ' Same rule as the upper list: a zero openContracts count falls back to the full
                ' quantity.
                If row("openContracts") = 0 Then
                    item.SubItems.Add(row("Quantity").ToString)
                Else
                    item.SubItems.Add(row("openContracts").ToString)
                End If
                item.SubItems.Add(row("closureId").ToString)
                item.SubItems.Add(row("dealId").ToString)
                lstD.Items.Add(item)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the check state changes, so the clicked item's Checked property still
    ''' holds its old value while this runs.
    ''' </summary>
    Private Sub lstH_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstH.ItemCheck
        Try
            If Checking Then Exit Sub
            Checking = True
            Dim x As ListViewItem
            'uncheck the previous checked items
            For Each x In lstH.CheckedItems
                If x.Checked Then
                    x.ForeColor = Color.Black
                    x.Checked = False
                End If
            Next

            ' Not checked yet means the click is checking it, so the row is coloured as the
            ' current selection.
            If Not lstH.Items.Item(e.Index).Checked Then
                lstH.Items.Item(e.Index).ForeColor = Color.DarkSalmon
            Else
                lstH.Items.Item(e.Index).ForeColor = Color.Black
            End If
            'Fill ListView Details
            Dim Account As Integer
            Dim Type As Integer
            Dim Future As Integer
            Dim ID As Integer
            Dim Broker As String
            ' These cells are converted to Integer implicitly, so a non-numeric cell raises an
            ' error that the Catch reports. The broker argument comes from the RefID cell at index
            ' 14.
            Account = lstH.Items.Item(e.Index).SubItems(10).Text
            ID = lstH.Items.Item(e.Index).SubItems(9).Text
            Future = lstH.Items.Item(e.Index).SubItems(12).Text
            Type = lstH.Items.Item(e.Index).SubItems(11).Text
            Broker = lstH.Items.Item(e.Index).SubItems(14).Text
            FillListViewDetails(Account, Type, Future, ID, Broker)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Checking = False
        End Try
    End Sub


    ''' <summary>
    ''' Keeps the lower list to a single checked row in the same way as the upper list, but loads
    ''' nothing further.
    ''' </summary>
    Private Sub lstD_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstD.ItemCheck
        Try
            If Checking Then Exit Sub
            Checking = True
            Dim x As ListViewItem
            'uncheck the previous checked items
            For Each x In lstD.CheckedItems
                If x.Checked Then
                    x.ForeColor = Color.Black
                    x.Checked = False
                End If
            Next

            If Not lstD.Items.Item(e.Index).Checked Then
                lstD.Items.Item(e.Index).ForeColor = Color.DarkSalmon
            Else
                lstD.Items.Item(e.Index).ForeColor = Color.Black
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Checking = False
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Declared outside the Try so the Finally block can still see it; it stays Nothing if
        ' opening the connection fails, and then no rollback is tried.
        Dim trans As SqlClient.SqlTransaction
        Try
            Dim closureId As Integer
            ' Nothing is stored unless an open deal and a closing deal are checked.
            If lstH.CheckedItems.Count = 0 Or lstD.CheckedItems.Count = 0 Then Exit Sub
            ' The closure header, dated with m_Date, and every detail row are written in one
            ' transaction, so a save that fails partway leaves nothing behind. The Finally block
            ' rolls back what is not committed and closes the connection on every exit path.
            cnPririnor.Open()
            trans = cnPririnor.BeginTransaction
            ' The header is written first because every detail row and reopened remainder below is
            ' tied to its closureId.
            closureId = clsF.AddClosureHeader(m_Date, trans)
            Dim cmdH, cmd As New SqlClient.SqlCommand
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Connection = cnPririnor
            cmd.CommandText = "CloseFuturesPosition"
            ' These parameters are created once and only their values are replaced for each pair,
            ' while cmdH is cleared and rebuilt on every pass because it switches between inline
            ' SQL and a stored procedure.
            cmd.Parameters.Add("@Id", GetType(Integer))
            cmd.Parameters.Add("@closeDeal", GetType(Integer))
            cmd.Parameters.Add("@closeContracts", GetType(Integer))
            cmdH.CommandText = "INSERT INTO prtFuturesDealsClosureDetails (closureId, openDeal, openContracts, closeDeal, closeContracts) VALUES (@closureId, @openDeal, @openContracts, @closeDeal, @closeContracts)"
            cmdH.Connection = cnPririnor
            cmd.Transaction = trans
            cmdH.Transaction = trans
            Dim dt As DataTable
            Dim x, y As ListViewItem
            Dim Quant As Integer
            ' Contracts still to close for the open deal: the open count from index 13, or the
            ' full quantity when that count is zero.
            For Each x In lstH.CheckedItems
                If CDbl(x.SubItems(13).Text) = 0 Then
                    Quant = x.SubItems(6).Text
                Else
                    Quant = x.SubItems(13).Text
                End If
                For Each y In lstD.CheckedItems
                    cmdH.Parameters.Clear()
                    cmdH.CommandType = CommandType.Text
                    ' The open deal's remaining contracts fit inside the closing deal. For
                    ' example, Quant 3 against a closing deal with 5 open closes 3 contracts and
                    ' reopens the closing deal with the other 2.
                    If Quant <= CInt(y.SubItems(7).Text) Then
                        ' The closing deal's position is checked before anything is written for
                        ' it; a failed check ends the save.
                        If clsF.CheckPosition(y.SubItems(5).Text, trans) = False Then
                            MessageBox.Show("Error In Closing")
                            ' The Finally block rolls back the header and any earlier rows; the
                            ' list is not refreshed.
                            Exit Sub
                        End If
                        ' If earlier closure details exist for the open deal, the stored procedure
                        ' updates that record instead of inserting a new detail row.
                        dt = clsF.GetClosedPositionDetails(x.SubItems(9).Text, trans)
                        If dt.Rows.Count > 0 Then
                            cmd.Parameters.Item("@id").Value = dt.Rows(0).Item("ID")
                            cmd.Parameters.Item("@closeDeal").Value = CInt(y.SubItems(5).Text)
                            cmd.Parameters.Item("@closeContracts").Value = Quant
                            cmd.ExecuteNonQuery()
                        Else
                            cmdH.Parameters.Add("@closureId", closureId)
                            cmdH.Parameters.Add("@openDeal", CInt(x.SubItems(9).Text))
                            cmdH.Parameters.Add("@openContracts", Quant)
                            cmdH.Parameters.Add("@closeDeal", CInt(y.SubItems(5).Text))
                            cmdH.Parameters.Add("@closeContracts", Quant)
                            cmdH.ExecuteNonQuery()
                        End If
                        If CInt(y.SubItems(7).Text) - Quant > 0 Then
                            cmdH.CommandType = CommandType.StoredProcedure
                            cmdH.Parameters.Clear()
                            cmdH.CommandText = "OpenFuturesPosition"
                            cmdH.Parameters.Add("@closureId", closureId)
                            cmdH.Parameters.Add("@openDeal", CInt(y.SubItems(5).Text))
                            cmdH.Parameters.Add("@openContracts", CInt(y.SubItems(7).Text) - Quant)
                            cmdH.ExecuteNonQuery()
                        End If
                        ' Quant is reset after each pairing, so any later checked closing row in
                        ' this loop would be paired with zero contracts.
                        Quant = 0
                    Else
                        ' The closing deal is smaller than what remains open, so the open deal's
                        ' position is checked instead. For example, Quant 5 against a closing deal
                        ' with 2 closes 2 and reopens the open deal with 3.
                        If clsF.CheckPosition(x.SubItems(9).Text, trans) = False Then
                            MessageBox.Show("Error In Closing")
                            Exit Sub
                        End If
                        ' Here the lookup uses the closing deal, and an existing record is closed
                        ' with that record's own openContracts value rather than with Quant.
                        dt = clsF.GetClosedPositionDetails(y.SubItems(5).Text, trans)
                        If dt.Rows.Count > 0 Then
                            cmd.Parameters.Item("@id").Value = dt.Rows(0).Item("ID")
                            cmd.Parameters.Item("@closeDeal").Value = CInt(x.SubItems(9).Text)
                            cmd.Parameters.Item("@closeContracts").Value = dt.Rows(0).Item("openContracts")
                            cmd.ExecuteNonQuery()
                        Else
                            cmdH.Parameters.Add("@closureId", closureId)
                            cmdH.Parameters.Add("@openDeal", CInt(x.SubItems(9).Text))
                            cmdH.Parameters.Add("@openContracts", CInt(y.SubItems(7).Text))
                            cmdH.Parameters.Add("@closeDeal", CInt(y.SubItems(5).Text))
                            cmdH.Parameters.Add("@closeContracts", CInt(y.SubItems(7).Text))
                            cmdH.ExecuteNonQuery()
                        End If
                        ' Whatever the closing deal could not absorb stays open on the original
                        ' deal under the same closureId.
                        If Quant - CInt(y.SubItems(7).Text) > 0 Then
                            cmdH.CommandType = CommandType.StoredProcedure
                            cmdH.Parameters.Clear()
                            cmdH.CommandText = "OpenFuturesPosition"
                            cmdH.Parameters.Add("@closureId", closureId)
                            cmdH.Parameters.Add("@openDeal", CInt(x.SubItems(9).Text))
                            cmdH.Parameters.Add("@openContracts", Quant - CInt(y.SubItems(7).Text))
                            cmdH.ExecuteNonQuery()
                        End If
                        Quant = 0
                    End If
                Next
            Next
            ' Commit must come before the reload: FillListView runs its own queries, and after
            ' Commit the transaction's Connection is Nothing, so the Finally block does not roll
            ' back.
            trans.Commit()
            FillListView()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            ' Covers the early exits after a failed position check and any exception. A committed
            ' transaction has no Connection, so only unfinished work is rolled back.
            If Not trans Is Nothing AndAlso Not trans.Connection Is Nothing Then trans.Rollback()
            cnPririnor.Close()
        End Try
    End Sub

    Private Sub txtCustomer_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustomer.Leave
        Try
            ' Closes the shared connection if it was left open, so the customer helpers below
            ' start from a closed connection.
            If cnPririnor.State = ConnectionState.Open Then
                cnPririnor.Close()
            End If
            If txtCustomer.Text <> "" Then
                If (IsNumeric(txtCustomer.Text)) Then
                    ' Resolves the typed account number to a customer ID and then to a name; an
                    ' empty name is the only sign used for an unknown account, and btnFill_Click
                    ' relies on that label later.
                    CustomerID = cls_Cust.GetCustomerIDByAccountNumber(CInt(txtCustomer.Text), Nothing, False, False, False)
                    lblCustomerName.Text = cls_Cust.GetCustomerName(CustomerID, Nothing, False)
                    If lblCustomerName.Text = "" Then
                        If SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                            err.SetError(txtCustomer, "رقم العميل خاطئ")
                            lblCustomerName.Text = ""
                        Else
                            err.SetError(txtCustomer, "Invalid Customer Number")
                        End If
                    Else
                        err.SetError(txtCustomer, "")
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub txtCustomer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCustomer.KeyDown

        ' Ctrl+F opens a lookup browser over brkCustomers; the other keys are left to the KeyPress
        ' filter.
        If e.Control AndAlso e.KeyCode = Keys.F Then
            If cnPririnor.State = ConnectionState.Open Then
                cnPririnor.Close()
            End If

            Dim browserItem As New Common.clsBrowserItems
            Dim dr As DataRow
            Dim Browser As New Common.frmBrowser
            Dim ComboItem As String = ""
            Dim strSQL As String
            Dim browserItems(0) As Common.clsBrowserItems
            ' A read-only box uses a query joined to cmnInternationalMarketCustomers with a fourth
            ' column. Width 0 hides the ID columns, so only the account number and name are shown.
            If txtCustomer.ReadOnly = True Then
                Dim columnsWd() As Integer = {0, 60, 250, 0}
                If SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                    strSQL = "SELECT  convert(nvarchar,brkCustomers.ID) AS I_D,convert(nvarchar,AccountNumber) as [رقم العميل], "
                    strSQL &= "CustomerNameAr as [اسم العميل], CONVERT(nvarchar, cmnInternationalMarketCustomers.ID) AS Customer FROM  brkCustomers "
                    strSQL &= "INNER JOIN cmnInternationalMarketCustomers ON brkCustomers.ID = cmnInternationalMarketCustomers.Customer"
                Else
                    strSQL = "SELECT  convert(nvarchar,brkCustomers.ID) AS I_D,convert(nvarchar,AccountNumber) as [Account Number], "
                    strSQL &= "CustomerNameEn as [Customer Name], CONVERT(nvarchar, cmnInternationalMarketCustomers.ID) AS Customer FROM  brkCustomers "
                    strSQL &= "INNER JOIN cmnInternationalMarketCustomers ON brkCustomers.ID = cmnInternationalMarketCustomers.Customer"
                End If
                browserItem.BrowserColumnsWidth = columnsWd
            Else
                Dim columnsWd() As Integer = {0, 60, 250}
                If SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                    strSQL = "SELECT  convert(nvarchar,ID), convert(nvarchar,AccountNumber) as [رقم العميل], CustomerNameAr as [اسم العميل] FROM  brkCustomers"
                Else
                    strSQL = "SELECT  convert(nvarchar,ID), convert(nvarchar,AccountNumber) as [Account Number], CustomerNameEn as [Customer Name] FROM  brkCustomers"
                End If
                browserItem.BrowserColumnsWidth = columnsWd
            End If
            browserItem.BrowserDataSource = strSQL
            browserItem.ComboItem = ComboItem
            browserItems(0) = browserItem
            Browser.Connection = cnPririnor
            Browser.BrowserItems = browserItems
            ' Browse returns the chosen row or Nothing when cancelled. Column 1 is the account
            ' number and column 2 the name, which also fills the label that btnFill_Click checks.
            dr = Browser.Browse
            If Not (dr Is Nothing) Then
                txtCustomer.Text = dr(1)
                lblCustomerName.Text = dr(2)
            End If
        End If
    End Sub

    Private Sub txtCustomer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCustomer.KeyPress
        ' Whether a key is accepted is decided entirely by CheckNumbersKey; rejected keys are
        ' marked handled so they never reach the text box.
        If clsCom.CheckNumbersKey(e.KeyChar, False, "") Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

    Private Sub chkCustomer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustomer.CheckedChanged
        ' Turning the filter off also clears the account and name, so a stale customer cannot pass
        ' validation when the filter is turned on again.
        If chkCustomer.Checked Then
            txtCustomer.Enabled = True
        Else
            txtCustomer.Enabled = False
            txtCustomer.Text = ""
            lblCustomerName.Text = ""
        End If
    End Sub

    Private Sub btnFill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFill.Click
        Try
            ' A filtered load needs a numeric account and a name already found by the Leave
            ' handler; without it the stored procedure would run with an account that was never
            ' checked.
            If chkCustomer.Checked Then
                If Not IsNumeric(txtCustomer.Text) Then
                    MessageBox.Show("ادخل رقم العميل")
                    Exit Sub
                Else
                    If lblCustomerName.Text = "" Then
                        MessageBox.Show("رقم العميل خاطئ")
                        Exit Sub
                    End If
                End If
            End If
            FillListView()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Try
            ' Exports the snapshot from the last load; an empty result exports nothing and shows
            ' no message.
            If dtE.Rows.Count > 0 Then
                Dim cls As New Utilities.clsCommon
                cls.ExportTableToExcel(dtE, "Futures Transactions")
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
End Class
