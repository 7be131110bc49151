''' <summary>
''' A Windows form that builds a futures portfolio evaluation report for one customer portfolio
''' number and account type, up to a chosen date. Load gives the shared connection to four helper
''' objects and fills the account-type lookup for the futures region. OK finds each future the
''' portfolio traded and asks the evaluation helper for one summary row per future. It copies those
''' rows into the report table, computes the account balance, picks a Crystal report by futures
''' system type and shows it. Leaving the portfolio box, or pressing Ctrl+F in it, fills the
''' customer name label that the report prints.
''' </summary>
Public Class frmFuturesPortfolioEvaluation
    Inherits Common.frmGeneralForm

    ''' <summary>
    ''' These helpers are created with the form but get cnPririnor only in Load, so none of them may
    ''' be used before Load has run.
    ''' </summary>
    Dim clsP As New clsFuturesPortfolioEvaluation
    Dim clsCust As New Common.clsCustomers
    ''' <summary>
    ''' Filled only through CurrentUser; btnOk reads UserId from it for the report, so the caller
    ''' must set it before OK is pressed or that step throws and ends in the message box.
    ''' </summary>
    Private CommonUser As Common.clsSecurity
    Dim clsReg As New Common.clsInternationalMarkets
    Dim cls_Accounting As New Common.clsAccounting

    Public WriteOnly Property CurrentUser() As Common.clsSecurity
        Set(ByVal Value As Common.clsSecurity)
            CommonUser = Value
        End Set
    End Property

#Region "Form Code"

    Private Sub frmFuturesPortfolioEvaluation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' The password is appended here instead of being kept in the configured connection
            ' string. This must run before any adapter or helper class uses cnPririnor.
            cnPririnor.ConnectionString = cnPririnor.ConnectionString & ";password=" & Common.clsCommon.SystemSettings.DataSourcePassword

            ' Every helper shares the one connection object, which by now includes the appended
            ' password.
            clsP.Connection = cnPririnor

            clsCust.Connection = cnPririnor

            clsReg.Connection = cnPririnor

            cls_Accounting.Connection = cnPririnor

            ' The query joins markets to international markets to account types. It keeps only
            ' markets that are neither brokerage nor reference markets and whose Region equals the
            ' configured futures region.
            daPortfolioType.SelectCommand.CommandText = "SELECT cmnInternationalAccountTypes.AccountNumber, cmnInternationalAccountTypes.AccountNameAr, cmnInternationalAccountTypes.AccountNameEn,"
            daPortfolioType.SelectCommand.CommandText &= "cmnInternationalAccountTypes.Node, cmnInternationalAccountTypes.ID, cmnInternationalAccountTypes.Marginable,"
            daPortfolioType.SelectCommand.CommandText &= "cmnInternationalAccountTypes.ShortSelling, prtMarkets.Region "
            daPortfolioType.SelectCommand.CommandText &= "FROM prtMarkets INNER JOIN cmnInternationalMarkets "
            daPortfolioType.SelectCommand.CommandText &= "ON prtMarkets.market = cmnInternationalMarkets.Market INNER JOIN cmnInternationalAccountTypes "
            daPortfolioType.SelectCommand.CommandText &= "ON cmnInternationalMarkets.ID = cmnInternationalAccountTypes.Market "
            daPortfolioType.SelectCommand.CommandText &= "WHERE     (prtMarkets.BrokerageMarket = 0) AND (prtMarkets.ReferenceMarket = 0) AND (Region=" & Common.clsCommon.SystemSettings.FuturesMarkets & ") "

            ' btnOk later searches this table by ID to read the Node of the selected type, so the
            ' table name must stay in step with that lookup.
            daPortfolioType.Fill(dsLookup, "prtPortfolioTypes")

            ' Only the Acceptance branch of btnOk reads this checkbox, so it is hidden for every
            ' other system type.
            If Common.clsCommon.SystemSettings.FuturesSystemType <> Common.clsCommon.FuturesSystemTypes.Acceptance Then
                chkDontShowPL.Visible = False
            End If

        Catch ex As Exception
            ' Any failure here is only shown; the form stays open and the lookup table may be
            ' empty.
            MessageBox.Show(ex.Message)

        End Try

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Try

            Dim Balance As Double
            Dim AccountID As Integer

            ' Only numeric text gets past this check; later steps convert it with CType to
            ' Integer.
            If Not IsNumeric(txtPortfolio.Text) Then
                If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                    MessageBox.Show("أدخل رقم المحفظة")
                Else
                    MessageBox.Show("Enter Portfolio Number")
                End If

                Exit Sub
            End If

            ' Cleared first so rows from an earlier run don't pile up in the report table.
            dsReports.rptFuturesPortfolioEvaluation.Clear()

            Dim dt As New DataTable
            Dim cm As New SqlClient.SqlCommand
            Dim da As New SqlClient.SqlDataAdapter
            cm.Connection = cnPririnor
            da.SelectCommand = cm
            Dim strSql As String

            ' Group by gives each future ID once, for every future that has at least one
            ' transaction in this customer account number and account type on or before the date.
            strSql = "SELECT cmnFutures.ID FROM prtFuturesPortfolioTransactions INNER JOIN cmnFutures ON prtFuturesPortfolioTransactions.FutureID = cmnFutures.ID INNER JOIN "
            strSql &= "cmnInternationalMarketCustomersDetails ON prtFuturesPortfolioTransactions.Account = cmnInternationalMarketCustomersDetails.ID INNER JOIN "
            strSql &= "cmnInternationalMarketCustomers ON cmnInternationalMarketCustomersDetails.Customer = cmnInternationalMarketCustomers.ID INNER JOIN "
            strSql &= "brkCustomers ON cmnInternationalMarketCustomers.Customer = brkCustomers.ID INNER JOIN cmnInternationalAccountTypes ON cmnInternationalMarketCustomersDetails.AccountType = cmnInternationalAccountTypes.ID "
            strSql &= "WHERE (cmnInternationalAccountTypes.ID = @PortfolioType) AND (brkCustomers.AccountNumber = @Portfolio) AND (prtFuturesPortfolioTransactions.[Date] <= @Date) Group by cmnFutures.ID"

            cm.CommandText = strSql

            cm.Parameters.Add("@Portfolio", txtPortfolio.Text)
            cm.Parameters.Add("@PortfolioType", cmbPortfolioType.SelectedValue)
            ' The time part is dropped, so transactions are compared against midnight of the
            ' chosen day.
            cm.Parameters.Add("@Date", dtUpToDate.Value.Date)

            da.Fill(dt)

            Dim row, row2, row3 As DataRow

            For Each row In dt.Rows

                ' One evaluation per future, using the same portfolio, type, date and virtual
                ' flag. A Nothing result leaves that future out of the report.
                row3 = clsP.PrtEvaluation(CType(txtPortfolio.Text, Integer), CType(cmbPortfolioType.SelectedValue, Integer), dtUpToDate.Value.Date, CType(row("ID"), Integer), chkVirtual.Checked, Nothing)

                If Not row3 Is Nothing Then

                    ' Most columns keep their names; Name, Month, Year, Price and Date become
                    ' FutureName, FutureMonth, FutureYear, ClosingPrice and ClosingDate in the
                    ' report table.
                    row2 = dsReports.rptFuturesPortfolioEvaluation.NewRow
                    row2("quantity") = row3("quantity")
                    row2("FutureName") = row3("Name")
                    row2("ContractSize") = row3("ContractSize")
                    row2("NumberOfDigits") = row3("NumberOfDigits")
                    row2("FutureMonth") = row3("Month")
                    row2("FutureYear") = row3("Year")
                    row2("DeliveryDate") = row3("DeliveryDate")
                    row2("Ticker") = row3("Ticker")
                    row2("ClosingPrice") = row3("Price")
                    row2("ClosingDate") = row3("Date")
                    row2("Commission") = row3("Commission")
                    row2("BrokerCommission") = row3("BrokerCommission")
                    row2("Cost") = row3("Cost")
                    row2("RealizedPL") = row3("RealizedPL")
                    row2("DefaultMargin") = row3("DefaultMargin")
                    row2("Margin") = row3("Margin")
                    dsReports.rptFuturesPortfolioEvaluation.Rows.Add(row2)

                End If

            Next

            ' Region stays 0 unless the selected type is found in the lookup; then it takes that
            ' row's Node value, not the market Region column.
            Dim Region As Integer
            If dsLookup.Tables("prtPortfolioTypes").Select("ID=" & cmbPortfolioType.SelectedValue).GetUpperBound(0) > -1 Then
                Region = dsLookup.Tables("prtPortfolioTypes").Select("ID=" & cmbPortfolioType.SelectedValue)(0).Item("node")
            End If

            ' The ledger account is resolved from that node and the portfolio number, and the
            ' Balance formula below uses it.
            AccountID = clsReg.GetAccoutID(Region, txtPortfolio.Text, Nothing)

            ' Checked means the balance by trading due date, otherwise by settlement date. Both
            ' use the full dtUpToDate value rather than only its date part.
            If chkBalanceType.Checked Then
                Balance = cls_Accounting.GetAccountBalance(AccountID, dtUpToDate.Value, chkVirtual.Checked, Common.clsAccounting.DueDate.Trading, Nothing, False, 0, 0, Common.clsCommon.AddingTradingBalanceType.None, 0)
            Else
                Balance = cls_Accounting.GetAccountBalance(AccountID, dtUpToDate.Value, chkVirtual.Checked, Common.clsAccounting.DueDate.Settlement, Nothing, False, 0, 0, Common.clsCommon.AddingTradingBalanceType.None, 0)
            End If

            ' This bare ReportClass is replaced in the PaperTrade and Acceptance branches; for any
            ' other system type it goes to the viewer as is.
            Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportClass

            If Common.clsCommon.SystemSettings.FuturesSystemType = Common.clsCommon.FuturesSystemTypes.PaperTrade Then

                ' In PaperTrade mode this one configured broker number gets its own report layout.
                If Common.clsCommon.SystemSettings.Broker_Num = 43 Then
                    rpt = New rptFuturesPortfolioWelnora
                Else
                    rpt = New rptFuturesPortfolio
                End If

            ElseIf Common.clsCommon.SystemSettings.FuturesSystemType = Common.clsCommon.FuturesSystemTypes.Acceptance Then


                ' In Acceptance mode the checkbox chooses the layout without profit and loss.
                If chkDontShowPL.Checked Then
                    rpt = New rptFuturesPortfolioAccWithouPL
                Else
                    rpt = New rptFuturesPortfolioAcc
                End If

                ' The customer's details for this portfolio number and account type; the four
                ' account numbers below are all looked up from them.
                Dim CustomerDetailsID As Integer = clsReg.GetCustomerDetailsID(CType(txtPortfolio.Text, Integer), CType(cmbPortfolioType.SelectedValue, Integer), Nothing, False)
                Dim Marginsint As Integer = clsReg.GetFutureCustomerAccount(CustomerDetailsID, Nothing)
                Dim Marginsmargin As Integer = clsReg.GetFutureCustomerMarginAccount(CustomerDetailsID, Nothing)
                Dim Marginsvm As Integer = clsReg.GetFutureCustomerVariationMarginAccount(CustomerDetailsID, Nothing)
                Dim Marginsvmloss As Integer = clsReg.GetFutureCustomerVariationMarginAccountLoss(CustomerDetailsID, Nothing)

                Dim dm As Double
                Dim im As Double
                Dim mm As Double
                Dim vm As Double
                Dim vml As Double
                Dim eq As Double
                Dim dep As Double
                Dim diff As Double
                Dim par As Double
                Dim ten As Double

                ' dm reads the same account as im but as of the day before. The previous-day and
                ' current balances are both passed to the parameter calculations.
                dm = cls_Accounting.GetAccountBalance(Marginsint, dtUpToDate.Value.Date.AddDays(-1), chkVirtual.Checked, Common.clsAccounting.DueDate.Settlement, Nothing, False, 0, 0, Common.clsCommon.AddingTradingBalanceType.None, 0)
                im = cls_Accounting.GetAccountBalance(Marginsint, dtUpToDate.Value.Date, chkVirtual.Checked, Common.clsAccounting.DueDate.Settlement, Nothing, False, 0, 0, Common.clsCommon.AddingTradingBalanceType.None, 0)
                mm = cls_Accounting.GetAccountBalance(Marginsmargin, dtUpToDate.Value.Date, chkVirtual.Checked, Common.clsAccounting.DueDate.Settlement, Nothing, False, 0, 0, Common.clsCommon.AddingTradingBalanceType.None, 0)
                vm = cls_Accounting.GetAccountBalance(Marginsvm, dtUpToDate.Value.Date, chkVirtual.Checked, Common.clsAccounting.DueDate.Settlement, Nothing, False, 0, 0, Common.clsCommon.AddingTradingBalanceType.None, 0)
                vml = cls_Accounting.GetAccountBalance(Marginsvmloss, dtUpToDate.Value.Date, chkVirtual.Checked, Common.clsAccounting.DueDate.Settlement, Nothing, False, 0, 0, Common.clsCommon.AddingTradingBalanceType.None, 0)

                ' Each of these calls gets the same five balances and differs only in which
                ' portfolio parameter it asks for.
                ten = clsReg.GetFuturesPortfolioParameters(im, dm, mm, vm, vml, Common.clsInternationalMarkets.PortfolioParameters.TenVariation)
                diff = clsReg.GetFuturesPortfolioParameters(im, dm, mm, vm, vml, Common.clsInternationalMarkets.PortfolioParameters.VariationMargin)
                dep = clsReg.GetFuturesPortfolioParameters(im, dm, mm, vm, vml, Common.clsInternationalMarkets.PortfolioParameters.VariationMarginReports)
                par = clsReg.GetFuturesPortfolioParameters(im, dm, mm, vm, vml, Common.clsInternationalMarkets.PortfolioParameters.MarginDepositsReport)
                eq = clsReg.GetFuturesPortfolioParameters(im, dm, mm, vm, vml, Common.clsInternationalMarkets.PortfolioParameters.Equity)

                ' In this report, spot equity is the customer account balance plus the margin
                ' account balance.
                rpt.DataDefinition.FormulaFields.Item("SpotEquity").Text = im + mm
                ' With mm = 0 the ratio is set to 0 rather than divided. For example, im = -2000
                ' and mm = 10000 give ((8000) / 10000) * 100 = 80.
                If mm = 0 Then
                    rpt.DataDefinition.FormulaFields.Item("SpotEquityRatio").Text = 0
                Else
                    rpt.DataDefinition.FormulaFields.Item("SpotEquityRatio").Text = ((im + mm) / mm) * 100
                End If
                rpt.DataDefinition.FormulaFields.Item("ClientBalance").Text = im
            End If

            ' The data source is bound only after the layout is chosen, because each branch
            ' creates a new report object.
            rpt.Database.Tables("rptFuturesPortfolioEvaluation").SetDataSource(dsReports.rptFuturesPortfolioEvaluation)

            If chkZeroShares.Checked Then
                ' SusZero is set only when the box is checked; otherwise the report keeps its own
                ' formula for that field.
                rpt.DataDefinition.FormulaFields.Item("SusZero").Text = 0
            End If

            rpt.DataDefinition.FormulaFields.Item("Balance").Text = Balance
            ' The portfolio number is set bare, so the formula reads it as a number; the IsNumeric
            ' check above keeps it numeric.
            rpt.DataDefinition.FormulaFields.Item("Portfolio").Text = txtPortfolio.Text
            ' String values are wrapped in single quotes so the report formula reads them as text
            ' literals, with a quote inside a name doubled. Numeric fields such as Balance are set bare.
            rpt.DataDefinition.FormulaFields.Item("PortfolioName").Text = "'" & lblPrfName.Text.Replace("'", "''") & "'"
            rpt.DataDefinition.FormulaFields.Item("PrfType").Text = "'" & cmbPortfolioType.Text.Replace("'", "''") & "'"
            rpt.DataDefinition.FormulaFields.Item("UserID").Text = "'" & CommonUser.UserId & "'"
            ' The title text is Arabic in both languages. The date is joined as a string, so its
            ' format follows the current culture.
            rpt.DataDefinition.FormulaFields.Item("ReportTitle").Text = "'" & "محفظة العقود المستقبلية " & dtUpToDate.Value.Date & "'"

            If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                ' The firm name shown depends on the interface language, Arabic or English.
                rpt.DataDefinition.FormulaFields.Item("Firm").Text = "'" & Common.clsCommon.SystemSettings.Firm & "'"
            Else
                rpt.DataDefinition.FormulaFields.Item("Firm").Text = "'" & Common.clsCommon.SystemSettings.FirmEn & "'"
            End If

            CrystalReportViewer1.DisplayGroupTree = False
            ' The previous report is disposed before the new one replaces it, so repeated OK
            ' clicks don't keep old report objects open in the viewer.
            If CrystalReportViewer1.ReportSource IsNot Nothing Then CrystalReportViewer1.ReportSource.Dispose()
            CrystalReportViewer1.ReportSource = rpt

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub txtPortfolio_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPortfolio.Leave

        Try
            ' Empty text skips the lookup and leaves the label unchanged. Text that won't convert
            ' to Integer throws and is shown by the Catch.
            If Not txtPortfolio.Text = "" Then

                Dim dt As DataTable
                dt = clsCust.GetCustomerDetails(CType(txtPortfolio.Text, Integer), Nothing)

                ' An unknown customer clears the name label, so an old name isn't kept for a new
                ' number.
                If dt.Rows.Count = 0 Then
                    If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                        MessageBox.Show("رقم العميل خاطئ")
                    Else
                        MessageBox.Show("Invalid Customer")
                    End If
                    lblPrfName.Text = ""
                    Exit Sub
                End If

                If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                    ' The name column is chosen by the interface language; btnOk later passes this
                    ' label to the report as PortfolioName.
                    lblPrfName.Text = dt.Rows(0).Item("CustomerNameAr")
                Else
                    lblPrfName.Text = dt.Rows(0).Item("CustomerNameEn")
                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub txtPortfolio_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPortfolio.KeyDown

        ' Only Ctrl+F opens the browser; other keys pass through untouched.
        If e.Control = True Then

            If e.KeyCode = Windows.Forms.Keys.F Then

                Dim Browser As New Common.clsBrowserItems
                Dim aBrowserItem() As Common.clsBrowserItems
                Dim ColWidth() As Integer
                Dim Browse As New Common.frmBrowser
                Dim ComboChoice As String = ""
                ' ReDim ColWidth(1) makes two elements, one width for each of the two selected
                ' columns.
                ReDim ColWidth(1)
                Dim row As DataRow

                ColWidth(0) = 60
                ColWidth(1) = 200

                If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.English Then
                    ' Column 0 is the portfolio number and column 1 the name; the code after
                    ' Browse reads the returned row by those positions.
                    Browser.BrowserDataSource = "SELECT convert(nvarchar,Portfolio) as [Number], PortfolioNameEn As [Portfolio Name] FROM  prtPortfolios"
                Else
                    Browser.BrowserDataSource = "SELECT convert(nvarchar,Portfolio) as [رقم المحفظة], PortfolioNameAr As [اسم المحفظة] FROM  prtPortfolios"
                End If

                Browser.BrowserColumnsWidth = ColWidth
                Browser.ComboItem = ComboChoice
                ' The browser takes an array of items; here it holds a single query definition.
                ReDim aBrowserItem(0)
                aBrowserItem(0) = Browser
                Browse.Connection = cnPririnor
                Browse.BrowserItems = aBrowserItem
                row = Browse.Browse
                ' The text box and label change only when Browse returns a row; the Leave handler
                ' runs its own lookup again when focus later leaves the box.
                If Not row Is Nothing Then
                    txtPortfolio.Text = row(0)
                    lblPrfName.Text = row(1)
                End If
            End If
        End If
    End Sub

#End Region

End Class
