' Shows a Crystal report of futures portfolio transactions whose broker price differs from the
' recorded price within a chosen date range. The form's Load adds the data-source password to the
' connection string. btnOk_Click then builds and runs the query, fills a dataset table, binds it
' to the report, sets its formula fields and displays it in the viewer. The two closure check
' boxes keep each other exclusive, and CurrentUser must be set before the report is run.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports Common
Public Class frmEvtedexReport
    Inherits Common.frmGeneralForm

    ''' <summary>
    ''' Set only through CurrentUser and read when the report is built. If it was never assigned,
    ''' reading UserId throws, and btnOk_Click rethrows that error.
    ''' </summary>
    Private CommonUser As clsSecurity
    Public WriteOnly Property CurrentUser() As clsSecurity
        Set(ByVal Value As clsSecurity)
            CommonUser = Value
        End Set
    End Property

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region " Methods "

    Private Sub frmEvtedexReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Runs once per form instance and must complete before any query opens cnPririnor.
            cnPririnor.ConnectionString += ";password=" & clsCommon.SystemSettings.DataSourcePassword
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the SQL from the filter controls, fills dsReports, then hands a new report instance
    ''' to the viewer. Every click replaces the previous report.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Try
            Dim Adp As New SqlDataAdapter
            Dim Cmd As New SqlCommand
            Cmd.Connection = cnPririnor

            Cmd.CommandText = "SELECT prtFuturesPortfolioTransactions.OrderID, prtFuturesPortfolioTransactions.TradeDate, prtFuturesPortfolioTransactions.OrderType,"
            Cmd.CommandText += "prtFuturesPortfolioTransactions.Quantity, prtFuturesPortfolioTransactions.Price, cmnFutures.Ticker, cmnFuturesProducts.Name, brkCustomers.AccountNumber,"
            Cmd.CommandText += "brkCustomers.CustomerNameAr, prtFuturesPortfolioTransactions.BrokerPrice, cmnInternationalAccountTypes.AccountNameAr FROM prtFuturesPortfolioTransactions INNER JOIN "
            Cmd.CommandText += "cmnFutures ON prtFuturesPortfolioTransactions.FutureID = cmnFutures.ID INNER JOIN cmnBrokers ON prtFuturesPortfolioTransactions.Broker = cmnBrokers.Broker INNER JOIN "
            Cmd.CommandText += "cmnInternationalMarketCustomersDetails ON prtFuturesPortfolioTransactions.Account = cmnInternationalMarketCustomersDetails.ID INNER JOIN "
            Cmd.CommandText += "cmnInternationalMarketCustomers ON cmnInternationalMarketCustomersDetails.Customer = cmnInternationalMarketCustomers.ID INNER JOIN "
            Cmd.CommandText += "brkCustomers ON cmnInternationalMarketCustomers.Customer = brkCustomers.ID INNER JOIN cmnFuturesProducts ON cmnFutures.FutureID = cmnFuturesProducts.ID "
            Cmd.CommandText += "INNER JOIN cmnInternationalAccountTypes ON cmnInternationalMarketCustomersDetails.AccountType = cmnInternationalAccountTypes.ID "
            ' BETWEEN includes both ends, so trades dated on either chosen date are kept. Only
            ' rows whose BrokerPrice differs from Price are returned.
            Cmd.CommandText += "WHERE (prtFuturesPortfolioTransactions.Status = @Status) AND (prtFuturesPortfolioTransactions.BrokerPrice <> prtFuturesPortfolioTransactions.Price) AND(prtFuturesPortfolioTransactions.TradeDate BETWEEN @FromDate AND @ToDate) "
            ' A transaction counts as closed when its ID appears as either openDeal or closeDeal
            ' in a closure row with a nonzero closeDeal. If neither box is checked, no closure
            ' filter is added and both kinds are listed.
            If chkClosed.Checked Then
                Cmd.CommandText += "AND (prtFuturesPortfolioTransactions.ID IN "
                Cmd.CommandText += "(SELECT openDeal FROM prtFuturesDealsClosureDetails AS prtFuturesDealsClosureDetails WHERE (closeDeal <> 0) "
                Cmd.CommandText += "UNION "
                Cmd.CommandText += "SELECT closeDeal FROM prtFuturesDealsClosureDetails AS prtFuturesDealsClosureDetails WHERE     (closeDeal <> 0)))"
            ElseIf chkNotClosed.Checked Then
                Cmd.CommandText += "AND (prtFuturesPortfolioTransactions.ID NOT IN "
                Cmd.CommandText += "(SELECT openDeal FROM prtFuturesDealsClosureDetails AS prtFuturesDealsClosureDetails WHERE (closeDeal <> 0) "
                Cmd.CommandText += "UNION "
                Cmd.CommandText += "SELECT closeDeal FROM prtFuturesDealsClosureDetails AS prtFuturesDealsClosureDetails WHERE     (closeDeal <> 0)))"
            End If
            ' A checked chkVirtual selects status 0, and any other case selects status 2.
            Dim Status As Short
            If chkVirtual.Checked Then
                Status = 0
            Else
                Status = 2
            End If
            ' The status and dates are bound as parameters, not joined into the SQL text. The
            ' dates use .Date, which sends midnight of each chosen day.
            Cmd.Parameters.Add("@Status", Status)
            Cmd.Parameters.Add("@FromDate", dtFromDate.Value.Date)
            Cmd.Parameters.Add("@ToDate", dtToDate.Value.Date)
            ' Fill appends to an existing table, so clearing it first stops rows from an earlier
            ' click from showing again.
            dsReports.prtFuturesPortfolioTransactions_Evtedex.Clear()
            Adp.SelectCommand = Cmd
            Adp.Fill(dsReports.prtFuturesPortfolioTransactions_Evtedex)
            Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportClass
            rpt = New rptEvtedexReport

            ' Crystal formula text must be a string literal, so the firm name in the current
            ' language is wrapped in single quotes.
            If clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                rpt.DataDefinition.FormulaFields.Item("Firm").Text = "'" & clsCommon.SystemSettings.Firm & "'"
            Else
                rpt.DataDefinition.FormulaFields.Item("Firm").Text = "'" & clsCommon.SystemSettings.FirmEn & "'"

            End If

            ' The table name must match the one defined in rptEvtedexReport.
            rpt.Database.Tables("prtFuturesPortfolioTransactions_Evtedex").SetDataSource(dsReports.prtFuturesPortfolioTransactions_Evtedex)

            ' The dates in the title are turned into text by the current culture's default date
            ' format.
            rpt.DataDefinition.FormulaFields.Item("ReportTitle").Text = "'Pip Hunts From " & dtFromDate.Value.Date & " To " & dtToDate.Value.Date & "'"
            rpt.DataDefinition.FormulaFields.Item("UserID").Text = "'" & CommonUser.UserId & "'"

            CrystalReportViewer1.DisplayGroupTree = False
            ' Disposing the old report before swapping it out keeps repeated clicks from leaving
            ' earlier report documents open.
            If CrystalReportViewer1.ReportSource IsNot Nothing Then CrystalReportViewer1.ReportSource.Dispose()
            CrystalReportViewer1.ReportSource = rpt

        Catch ex1 As Exception
            Throw ex1
        End Try


    End Sub

    ''' <summary>
    ''' This handler and the next keep at most one closure filter checked, but both boxes may be
    ''' unchecked together.
    ''' </summary>
    Private Sub chkNotClosed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotClosed.CheckedChanged
        If chkNotClosed.Checked Then chkClosed.Checked = False
    End Sub
    Private Sub chkClosed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkClosed.CheckedChanged
        If chkClosed.Checked Then chkNotClosed.Checked = False
    End Sub
#End Region

End Class
