''' <summary>
''' Builds a required-margin report for futures portfolios up to a chosen date and shows it in a
''' Crystal Reports viewer. Load points the helper objects at the shared connection and fills a
''' lookup of account types for the configured futures region. On OK, every customer with futures
''' transactions is listed. For each one, the distinct futures held in the selected account type up
''' to the date are found, and each is priced through clsP.PrtEvaluation. The results go either into
''' per-ticker detail rows or into one total row per customer. The chkDetails box decides both which
''' table is filled and which report class displays it.
''' </summary>
Public Class frmRequiredMarginReport
    Inherits Common.frmGeneralForm
    ''' <summary>
    ''' Evaluation helper whose PrtEvaluation returns, for one customer, account type, date and
    ''' future, a row carrying quantity, Margin and Ticker, or Nothing.
    ''' </summary>
    Dim clsP As New clsFuturesPortfolioEvaluation
    Dim clsCust As New Common.clsCustomers
    Dim CommonUser As Common.clsSecurity
    Dim clsReg As New Common.clsInternationalMarkets
    Dim cls_Accounting As New Common.clsAccounting
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Only a setter is exposed. btnOk reads CommonUser.UserId for the report, so this must be
    ''' assigned before OK is clicked.
    ''' </summary>
    Public WriteOnly Property CurrentUser() As Common.clsSecurity
        Set(ByVal Value As Common.clsSecurity)
            CommonUser = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region

    Private Sub frmRequiredMarginReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The data source password is appended to the designer connection string before the
            ' helpers below are given the same connection object.
            cnPririnor.ConnectionString &= ";password=" & Common.clsCommon.SystemSettings.DataSourcePassword
            clsP.Connection = cnPririnor
            clsCust.Connection = cnPririnor
            clsReg.Connection = cnPririnor
            cls_Accounting.Connection = cnPririnor
            ' The query selects account types whose market is neither a brokerage nor a reference
            ' market and whose region matches SystemSettings.FuturesMarkets. The result is loaded
            ' into dsLookup's prtPortfolioTypes table.
            daPortfolioType.SelectCommand.CommandText = "SELECT cmnInternationalAccountTypes.AccountNumber, cmnInternationalAccountTypes.AccountNameAr, cmnInternationalAccountTypes.AccountNameEn,"
            daPortfolioType.SelectCommand.CommandText &= "cmnInternationalAccountTypes.Node, cmnInternationalAccountTypes.ID, cmnInternationalAccountTypes.Marginable,cmnInternationalAccountTypes.ShortSelling, prtMarkets.Region "
            daPortfolioType.SelectCommand.CommandText &= "FROM prtMarkets INNER JOIN cmnInternationalMarkets ON prtMarkets.market = cmnInternationalMarkets.Market INNER JOIN cmnInternationalAccountTypes ON cmnInternationalMarkets.ID = cmnInternationalAccountTypes.Market "
            daPortfolioType.SelectCommand.CommandText &= "WHERE     (prtMarkets.BrokerageMarket = 0) AND (prtMarkets.ReferenceMarket = 0) AND (Region=@Region) "
            daPortfolioType.SelectCommand.Parameters.Clear()
            daPortfolioType.SelectCommand.Parameters.AddWithValue("@Region", Common.clsCommon.SystemSettings.FuturesMarkets)

            daPortfolioType.Fill(dsLookup, "prtPortfolioTypes")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' Both report tables are emptied first, because Fill and Rows.Add would otherwise
            ' stack results from an earlier click onto this run.
            dsReports.rptRequiredMargin.Clear()
            dsReports.rptRequiredMarginDetails.Clear()
            Dim dt As New DataTable

            Dim KnCommand As New SqlClient.SqlCommand
            Dim da As New SqlClient.SqlDataAdapter
            Dim Portfolios As New DataTable

            ' One command and adapter are reused for every query below, so each query replaces the
            ' command text and clears the parameters before filling.
            KnCommand.Connection = cnPririnor
            da.SelectCommand = KnCommand

            ' The customer list is built from transactions with no filter on date or account type.
            ' The grouping returns each customer once, so customers with nothing matching still
            ' produce a total row of 0 in summary mode.
            KnCommand.CommandText = "SELECT brkCustomers.AccountNumber, brkCustomers.CustomerNameAr FROM prtFuturesPortfolioTransactions INNER JOIN "
            KnCommand.CommandText &= "cmnInternationalMarketCustomersDetails ON prtFuturesPortfolioTransactions.Account = cmnInternationalMarketCustomersDetails.ID INNER JOIN "
            KnCommand.CommandText &= "cmnInternationalMarketCustomers ON cmnInternationalMarketCustomersDetails.Customer = cmnInternationalMarketCustomers.ID INNER JOIN "
            KnCommand.CommandText &= "brkCustomers ON cmnInternationalMarketCustomers.Customer = brkCustomers.ID GROUP BY brkCustomers.AccountNumber, brkCustomers.CustomerNameAr"

            da.Fill(Portfolios)
            Dim drPortfolio As DataRow
            Dim dr As DataRow
            Dim dr2 As DataRow
            Dim StrCommand As String
            For Each drPortfolio In Portfolios.Rows
                Dim TotalMargin As Double = 0
                ' dt is cleared for each customer because da.Fill appends rows, and leftover
                ' futures from the previous customer would be evaluated again.
                dt.Clear()
                ' This query lists each future, once per future thanks to GROUP BY, that the
                ' customer traded in the selected account type on or before the chosen date.
                StrCommand = "SELECT cmnFutures.ID AS FutureID FROM prtFuturesPortfolioTransactions INNER JOIN cmnFutures ON prtFuturesPortfolioTransactions.FutureID = cmnFutures.ID INNER JOIN "
                StrCommand &= "cmnInternationalMarketCustomersDetails ON prtFuturesPortfolioTransactions.Account = cmnInternationalMarketCustomersDetails.ID INNER JOIN "
                StrCommand &= "cmnInternationalMarketCustomers ON cmnInternationalMarketCustomersDetails.Customer = cmnInternationalMarketCustomers.ID INNER JOIN "
                StrCommand &= "brkCustomers ON cmnInternationalMarketCustomers.Customer = brkCustomers.ID INNER JOIN cmnInternationalAccountTypes ON cmnInternationalMarketCustomersDetails.AccountType = cmnInternationalAccountTypes.ID "
                StrCommand &= "WHERE (cmnInternationalAccountTypes.ID = @PortfolioType) AND (brkCustomers.AccountNumber = @Portfolio) AND (prtFuturesPortfolioTransactions.[Date] <= @Date) Group by cmnFutures.ID"
                KnCommand.CommandText = StrCommand
                KnCommand.Parameters.Clear()
                KnCommand.Parameters.Add("@Portfolio", drPortfolio.Item("AccountNumber"))
                KnCommand.Parameters.Add("@PortfolioType", cmbPortfolioType.SelectedValue)
                KnCommand.Parameters.Add("@Date", dtUpToDate.Value.Date)
                da.Fill(dt)

                For Each dr In dt.Rows
                    ' chkVirtual.Checked is passed through to the evaluation. A Nothing result
                    ' makes that future add no detail row and nothing to the total.
                    dr2 = clsP.PrtEvaluation(drPortfolio.Item("AccountNumber"), cmbPortfolioType.SelectedValue, dtUpToDate.Value.Date, dr("FutureID"), chkVirtual.Checked, Nothing)
                    If Not dr2 Is Nothing Then

                        If chkDetails.Checked Then
                            Dim MarginDetails As DataRow
                            MarginDetails = dsReports.rptRequiredMarginDetails.NewRow
                            MarginDetails("Portfolio") = drPortfolio.Item("AccountNumber")
                            MarginDetails("portfolioName") = drPortfolio.Item("CustomerNameAr")
                            ' Required margin is the position's size times per-contract margin,
                            ' e.g. 3 × 1,500 = 4,500, short or long.
                            MarginDetails("Margin") = Math.Abs(dr2("quantity")) * dr2("Margin")
                            MarginDetails("Ticker") = dr2("Ticker")
                            dsReports.rptRequiredMarginDetails.Rows.Add(MarginDetails)

                        Else
                            ' The summary total adds absolute quantity times margin. For example,
                            ' positions of 3 at 1,500 and -2 at 1,000 give 4,500 + 2,000 = 6,500.
                            TotalMargin = TotalMargin + Math.Abs(dr2("quantity")) * dr2("Margin")
                        End If
                    End If
                Next
                ' In summary mode one row is written per customer after all of that customer's
                ' futures have been summed.
                If chkDetails.Checked = False Then
                    Dim Margin As DataRow
                    Margin = dsReports.rptRequiredMargin.NewRow
                    Margin("Portfolio") = drPortfolio.Item("AccountNumber")
                    Margin("portfolioName") = drPortfolio.Item("CustomerNameAr")
                    Margin("Margin") = TotalMargin
                    dsReports.rptRequiredMargin.Rows.Add(Margin)
                End If
            Next

            ' The report class and its data table depend on chkDetails. The title formula is a
            ' quoted string literal that carries the selected date.
            Dim rptViewer As CrystalDecisions.CrystalReports.Engine.ReportClass
            If chkDetails.Checked Then
                rptViewer = New rptRequiredMarginDetialsReport
                rptViewer.Database.Tables.Item("rptRequiredMarginDetails").SetDataSource(dsReports.rptRequiredMarginDetails)
                rptViewer.DataDefinition.FormulaFields("ReportTitle").Text = "'الهامش المطلوب - تفصيلي -  " & dtUpToDate.Value.Date & "'"
            Else
                rptViewer = New rptRequiredMarginReport
                rptViewer.Database.Tables.Item("rptRequiredMargin").SetDataSource(dsReports.rptRequiredMargin)

                rptViewer.DataDefinition.FormulaFields("ReportTitle").Text = "'الهامش المطلوب -  " & dtUpToDate.Value.Date & "'"
            End If

            ' The user ID is wrapped in single quotes so the formula field reads it as a string
            ' constant. The firm fields below are handled the same way.
            rptViewer.DataDefinition.FormulaFields("UserID").Text = "'" & CommonUser.UserId & "'"
            ' Arabic uses Firm, and any other language uses FirmEn.
            If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                rptViewer.DataDefinition.FormulaFields("Firm").Text = "'" & Common.clsCommon.SystemSettings.Firm & "'"
            Else
                rptViewer.DataDefinition.FormulaFields("Firm").Text = "'" & Common.clsCommon.SystemSettings.FirmEn & "'"
            End If
            CrystalReportViewer1.DisplayGroupTree = False
            ' The previous report held by the viewer is disposed before the new one is assigned,
            ' so repeated clicks release the earlier report object.
            If CrystalReportViewer1.ReportSource IsNot Nothing Then CrystalReportViewer1.ReportSource.Dispose()
            CrystalReportViewer1.ReportSource = rptViewer

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
