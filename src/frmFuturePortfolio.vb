' Windows form that produces a futures portfolio evaluation report. On load it completes the
' connection string, gives the connection to the helper objects, and fills the portfolio-type
' lookup for the futures region. The user picks a future either by typing a ticker, which is
' resolved when the box loses focus, or through a Ctrl+F browser. Both paths set FutureID and the
' name label, and a non-empty label is what allows the report to run. On OK, every customer with
' transactions in that future up to the chosen date is evaluated, and the results are copied into
' the report table that the Crystal viewer shows.
Imports System.Data.SqlClient
Imports Common
Public Class frmFuturePortfolio

    ''' <summary>
    ''' Must be set before OK is clicked, because the report's UserID formula reads
    ''' CommonUser.UserId.
    ''' </summary>
    Public WriteOnly Property CurrentUser() As clsSecurity
        Set(ByVal Value As clsSecurity)
            CommonUser = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private clsP As New clsFuturesPortfolioEvaluation
    Private CommonUser As clsSecurity
    Private clsReg As New clsInternationalMarkets
    Private FutureID As Integer
    Private clsInt As New clsInternationalMarkets

    Private Sub frmFuturePortfolio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The password is kept out of the designer connection string and appended here, before
            ' any helper uses the connection.
            cnPririnor.ConnectionString &= ";password=" & clsCommon.SystemSettings.DataSourcePassword
            clsP.Connection = cnPririnor
            clsReg.Connection = cnPririnor
            clsInt.Connection = cnPririnor
            ' Lists account types only from markets that are neither brokerage nor reference
            ' markets, and only those in the configured futures region. The region value is
            ' concatenated into the SQL rather than passed as a parameter.
            daPortfolioType.SelectCommand.CommandText = "SELECT cmnInternationalAccountTypes.AccountNumber, cmnInternationalAccountTypes.AccountNameAr, cmnInternationalAccountTypes.AccountNameEn,"
            daPortfolioType.SelectCommand.CommandText &= "cmnInternationalAccountTypes.Node, cmnInternationalAccountTypes.ID, cmnInternationalAccountTypes.Marginable,cmnInternationalAccountTypes.ShortSelling, prtMarkets.Region "
            daPortfolioType.SelectCommand.CommandText &= "FROM prtMarkets INNER JOIN cmnInternationalMarkets ON prtMarkets.market = cmnInternationalMarkets.Market INNER JOIN cmnInternationalAccountTypes ON cmnInternationalMarkets.ID = cmnInternationalAccountTypes.Market "
            daPortfolioType.SelectCommand.CommandText &= "WHERE     (prtMarkets.BrokerageMarket = 0) AND (prtMarkets.ReferenceMarket = 0) AND (Region=" & clsCommon.SystemSettings.FuturesMarkets & ") "
            daPortfolioType.Fill(dsLookup, "prtPortfolioTypes")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' An empty label means no future has been resolved, so there is no FutureID to report
            ' on.
            If lblSecName.Text = "" Then
                ' Arabic gets the Arabic message; any other language falls through to the
                ' English one.
                If clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                    MessageBox.Show("أدخل الرمز الحرفي")
                    Exit Sub
                End If

                MessageBox.Show("Enter The Ticker")
                Exit Sub
            End If
            ' Clearing the table first stops rows from an earlier click from building up in the
            ' report.
            dsReports.rptFuturesPortfolioEvaluation.Clear()
            Dim rowTR As DataRow
            Dim rowT As DataRow
            Dim rowU As DataRow
            Dim dtTemp As New DataTable
            Dim SqlTempCustomers As New SqlCommand
            Dim SqlDAUnion As New SqlDataAdapter
            Dim sqlstr As String
            Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportClass
            SqlTempCustomers.Connection = cnPririnor
            SqlDAUnion.SelectCommand = SqlTempCustomers

            ' The GROUP BY gives one row per future and customer account, however many
            ' transactions that customer has. The date test is inclusive, and because the value
            ' passed is .Date, any transaction on the chosen day is counted.
            sqlstr = "SELECT cmnFutures.ID, brkCustomers.AccountNumber, brkCustomers.CustomerNameAr "
            sqlstr &= "FROM prtFuturesPortfolioTransactions INNER JOIN cmnFutures ON prtFuturesPortfolioTransactions.FutureID = cmnFutures.ID INNER JOIN "
            sqlstr &= "cmnInternationalMarketCustomersDetails ON prtFuturesPortfolioTransactions.Account = cmnInternationalMarketCustomersDetails.ID INNER JOIN "
            sqlstr &= "cmnInternationalMarketCustomers ON cmnInternationalMarketCustomersDetails.Customer = cmnInternationalMarketCustomers.ID INNER JOIN "
            sqlstr &= "brkCustomers ON cmnInternationalMarketCustomers.Customer = brkCustomers.ID INNER JOIN cmnInternationalAccountTypes ON cmnInternationalMarketCustomersDetails.AccountType = cmnInternationalAccountTypes.ID "
            sqlstr &= "WHERE (cmnInternationalAccountTypes.ID = @PortfolioType) AND (cmnFutures.ID = @ID) AND (prtFuturesPortfolioTransactions.[Date] <= @Date) Group by cmnFutures.ID, brkCustomers.AccountNumber, brkCustomers.CustomerNameAr"
            SqlTempCustomers.CommandText = sqlstr
            SqlTempCustomers.Parameters.Add("@ID", FutureID)
            SqlTempCustomers.Parameters.Add("@PortfolioType", cmbPortfolioType.SelectedValue)
            SqlTempCustomers.Parameters.Add("@Date", dtUpToDate.Value.Date)
            SqlDAUnion.Fill(dtTemp)

            ' Each customer row is evaluated on its own, using the selected portfolio type, the
            ' date and the virtual flag. When PrtEvaluation returns Nothing, that customer adds no
            ' report row.
            For Each rowT In dtTemp.Rows
                rowU = clsP.PrtEvaluation(rowT("AccountNumber"), cmbPortfolioType.SelectedValue, dtUpToDate.Value.Date, rowT("ID"), chkVirtual.Checked, Nothing)
                If Not rowU Is Nothing Then
                    rowTR = dsReports.rptFuturesPortfolioEvaluation.NewRow
                    rowTR("quantity") = rowU("quantity")
                    rowTR("FutureName") = rowU("Name")
                    rowTR("ContractSize") = rowU("ContractSize")
                    rowTR("NumberOfDigits") = rowU("NumberOfDigits")
                    rowTR("FutureMonth") = rowU("Month")
                    rowTR("FutureYear") = rowU("Year")
                    rowTR("DeliveryDate") = rowU("DeliveryDate")
                    rowTR("Ticker") = rowU("Ticker")
                    rowTR("ClosingPrice") = rowU("Price")
                    rowTR("ClosingDate") = rowU("Date")
                    rowTR("Commission") = rowU("Commission")
                    rowTR("BrokerCommission") = rowU("BrokerCommission")
                    rowTR("Cost") = rowU("Cost")
                    rowTR("RealizedPL") = rowU("RealizedPL")
                    rowTR("DefaultMargin") = rowU("DefaultMargin")
                    rowTR("Margin") = rowU("Margin")
                    ' The account number and Arabic name come from the grouping row, not from the
                    ' evaluation result.
                    rowTR("AccountNumber") = rowT("AccountNumber")
                    rowTR("CustomerNameAr") = rowT("CustomerNameAr")
                    dsReports.rptFuturesPortfolioEvaluation.Rows.Add(rowTR)
                End If
            Next

            rpt = New rptFuturePortfolio

            rpt.Database.Tables("rptFuturesPortfolioEvaluation").SetDataSource(dsReports.rptFuturesPortfolioEvaluation)
            ' Crystal formula text is a formula expression, so string values are wrapped in single
            ' quotes. Balance is always set to the literal 0.
            rpt.DataDefinition.FormulaFields("Balance").Text = "0"
            ' Apostrophes are doubled so the name stays one Crystal string literal. For example,
            ' A'B becomes 'A''B'.
            rpt.DataDefinition.FormulaFields("PrfType").Text = "'" & cmbPortfolioType.Text.Replace("'", "''") & "'"
            rpt.DataDefinition.FormulaFields("UserID").Text = "'" & CommonUser.UserId & "'"
            ' The date is concatenated with the default conversion, so its format follows the
            ' current culture.
            rpt.DataDefinition.FormulaFields("ReportTitle").Text = "'محفظة عقد مستقبلي " & dtUpToDate.Value.Date & "'"


            ' The firm name follows the UI language. Any language other than Arabic gets the
            ' English name.
            If clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                rpt.DataDefinition.FormulaFields("Firm").Text = "'" & clsCommon.SystemSettings.Firm & "'"
            Else
                rpt.DataDefinition.FormulaFields("Firm").Text = "'" & clsCommon.SystemSettings.FirmEn & "'"
            End If
            CrystalReportViewer1.DisplayGroupTree = False
            ' The previous report is disposed before it is replaced, so repeated runs do not keep
            ' old report objects alive. On the first run ReportSource is Nothing and this step is
            ' skipped.
            If CrystalReportViewer1.ReportSource IsNot Nothing Then CrystalReportViewer1.ReportSource.Dispose()
            CrystalReportViewer1.ReportSource = rpt
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub txtTicker_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTicker.Leave
        Try
            ' The label is cleared first, so an empty ticker or a failed lookup leaves it empty
            ' and OK refuses to run.
            lblSecName.Text = ""
            If txtTicker.Text <> "" Then
                lblSecName.Text = clsInt.GetFutureName(txtTicker.Text, FutureID, Nothing)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub txtTicker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTicker.KeyDown
        Try
            ' Ctrl+F opens a lookup browser over every future instead of making the user type a
            ' ticker.
            If e.Control = True AndAlso e.KeyCode = Keys.F Then
                Dim BrowserItems(0) As clsBrowserItems
                Dim clsT As New clsBrowserItems
                Dim frmG As New frmBrowser
                ' There is one width for each of the five query columns. The zero width keeps the
                ' ID column out of view while leaving it in the returned row.
                Dim ColumnsWidth() As Integer = {0, 60, 60, 60, 200}
                Dim ComboItem As String = ""
                clsT.BrowserDataSource = "SELECT cmnFutures.ID, cmnFutures.Ticker as [الرمز الحرفي], cmnMonthCalendar.NameAr as [الشهر], Convert(nvarchar,cmnFutures.[Year]) as [السنة], cmnFuturesProducts.Name as [الاسم] "
                With clsT
                    .BrowserDataSource += "FROM cmnFutures INNER JOIN cmnMonthCalendar ON cmnFutures.[Month] = cmnMonthCalendar.[Month] INNER JOIN cmnFuturesProducts ON cmnFutures.FutureID = cmnFuturesProducts.ID"
                    .BrowserColumnsWidth = ColumnsWidth
                    .ComboItem = ComboItem
                End With
                BrowserItems(0) = clsT
                frmG.Connection = cnPririnor
                frmG.BrowserItems = BrowserItems
                Dim rowG As DataRow
                ' Browse returns the chosen row, or Nothing when nothing is picked, in which case
                ' the current selection is left unchanged.
                rowG = frmG.Browse
                If Not rowG Is Nothing Then
                    ' The indices follow the query's column order: 0 ID, 1 ticker, 2 Arabic month
                    ' name, 3 year, 4 product name. The label reads, for example, "Name - Month -
                    ' Year".
                    FutureID = rowG(0)
                    txtTicker.Text = rowG(1)
                    lblSecName.Text = rowG(4) & " - " & rowG(2) & " - " & rowG(3)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
