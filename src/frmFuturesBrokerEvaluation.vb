' Builds a futures broker evaluation report: a broker number and portfolio type are chosen, then
' the open futures positions up to a chosen date are shown in a Crystal report. On load, the form
' shares one connection with its helper classes and fills the portfolio-type lookup. BrokerId is
' set only when the broker box loses focus, and the OK click depends on that. The OK click finds
' each future and account pair with matching transactions. It asks the evaluation helper for one
' summary row per pair, keeps rows with non-zero quantity, and binds them to the report with
' header formulas.
Imports System.Data.SqlClient

Partial Public Class frmFuturesBrokerEvaluation
    Inherits Common.frmGeneralForm


    Private clsP As New clsFuturesPortfolioEvaluation
    Private clsCust As New Common.clsCustomers
    Private CommonUser As Common.clsSecurity
    ''' <summary>
    ''' Write-only. It must be set before OK is clicked, because the UserID formula reads CommonUser
    ''' and a Nothing value makes that click end in the caught exception's message box.
    ''' </summary>
    Public WriteOnly Property CurrentUser() As Common.clsSecurity
        Set(ByVal Value As Common.clsSecurity)
            CommonUser = Value
        End Set
    End Property

    Private clsReg As New Common.clsInternationalMarkets
    Private cls_Accounting As New Common.clsAccounting
    ''' <summary>
    ''' Holds the id resolved in txtBroker_Leave. It is 0 when the box is empty or the lookup
    ''' failed, and the OK query filters on it.
    ''' </summary>
    Private BrokerId As Integer

    Private clsF As New Common.clsFutures

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub frmFuturesBrokerEvaluation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Adds the password from system settings to the designer's connection string before
            ' any helper uses the connection.
            Me.cnPririnor.ConnectionString = Me.cnPririnor.ConnectionString & ";password=" & Common.clsCommon.SystemSettings.DataSourcePassword

            ' Every helper receives the same connection object, so all lookups and the report
            ' query run against one data source.
            clsP.Connection = Me.cnPririnor
            clsCust.Connection = Me.cnPririnor
            clsReg.Connection = Me.cnPririnor
            cls_Accounting.Connection = Me.cnPririnor

            clsF.Connection = Me.cnPririnor

            ' Loads the account types of markets that are neither brokerage nor reference markets
            ' and whose region matches the configured futures region. They go into the
            ' prtPortfolioTypes lookup table.
            Me.daPortfolioType.SelectCommand.CommandText = "SELECT cmnInternationalAccountTypes.AccountNumber, cmnInternationalAccountTypes.AccountNameAr, cmnInternationalAccountTypes.AccountNameEn,"
            Me.daPortfolioType.SelectCommand.CommandText &= "cmnInternationalAccountTypes.Node, cmnInternationalAccountTypes.ID, cmnInternationalAccountTypes.Marginable,cmnInternationalAccountTypes.ShortSelling, prtMarkets.Region "
            Me.daPortfolioType.SelectCommand.CommandText &= "FROM prtMarkets INNER JOIN cmnInternationalMarkets ON prtMarkets.market = cmnInternationalMarkets.Market INNER JOIN cmnInternationalAccountTypes ON cmnInternationalMarkets.ID = cmnInternationalAccountTypes.Market "
            Me.daPortfolioType.SelectCommand.CommandText &= "WHERE     (prtMarkets.BrokerageMarket = 0) AND (prtMarkets.ReferenceMarket = 0) AND (Region=" & Common.clsCommon.SystemSettings.FuturesMarkets & ") "
            Me.daPortfolioType.Fill(Me.dsLookup, "prtPortfolioTypes")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub



    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try

            ' A non-numeric broker entry stops here with a language-specific message, before any
            ' table is cleared.
            If Not IsNumeric(txtBroker.Text) Then
                If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                    MessageBox.Show("أدخل رقم الوسيط")
                Else
                    MessageBox.Show("Enter Portfolio Number")
                End If

                Exit Sub
            End If
            Dim row As DataRow, R As DataRow

            ' Empties the report table so each click shows only the rows from this run.
            Me.dsReports.rptFuturesPortfolioEvaluation.Clear()
            Dim dtBalance As New DataTable
            Dim cmd As New SqlCommand
            Dim daGet As New SqlDataAdapter
            cmd.Connection = Me.cnPririnor
            daGet.SelectCommand = cmd

            Dim strSql As String

            strSql = "SELECT cmnFutures.ID,cmnInternationalMarketCustomersDetails.ID as Account,brkCustomers.CustomerNameAr,brkCustomers.AccountNumber FROM prtFuturesPortfolioTransactions INNER JOIN cmnFutures ON prtFuturesPortfolioTransactions.FutureID = cmnFutures.ID INNER JOIN "
            strSql &= "cmnInternationalMarketCustomersDetails ON prtFuturesPortfolioTransactions.Account = cmnInternationalMarketCustomersDetails.ID INNER JOIN "
            strSql &= "cmnInternationalMarketCustomers ON cmnInternationalMarketCustomersDetails.Customer = cmnInternationalMarketCustomers.ID INNER JOIN "
            strSql &= "brkCustomers ON cmnInternationalMarketCustomers.Customer = brkCustomers.ID INNER JOIN cmnInternationalAccountTypes ON cmnInternationalMarketCustomersDetails.AccountType = cmnInternationalAccountTypes.ID "
            ' Grouping gives one row per future and customer account pair that has transactions
            ' for this broker and portfolio type dated on or before the chosen date. Each pair is
            ' then evaluated once below.
            strSql &= "WHERE (cmnInternationalAccountTypes.ID = @PortfolioType) AND (prtFuturesPortfolioTransactions.Broker = @Broker) AND (prtFuturesPortfolioTransactions.[Date] <= @Date) Group by cmnFutures.ID,cmnInternationalMarketCustomersDetails.ID,brkCustomers.CustomerNameAr,brkCustomers.AccountNumber "

            cmd.CommandText = strSql
            cmd.Parameters.Add("@Broker", BrokerId)
            cmd.Parameters.Add("@PortfolioType", Me.cmbPortfolioType.SelectedValue)
            cmd.Parameters.Add("@Date", Me.dtUpToDate.Value.Date)
            daGet.Fill(dtBalance)

            ' Each pair is passed to PrtBrokerEvaluation with the account, portfolio type, date,
            ' future id, broker, account number and virtual flag. A Nothing result adds no row.
            For Each row In dtBalance.Rows
                R = Me.clsP.PrtBrokerEvaluation(row("Account"), Me.cmbPortfolioType.SelectedValue, Me.dtUpToDate.Value.Date, row("ID"), BrokerId, row("AccountNumber"), Me.chkVirtual.Checked)
                If Not R Is Nothing Then

                    Dim row1 As DataRow

                    row1 = Me.dsReports.rptFuturesPortfolioEvaluation.NewRow

                    ' Copies the evaluation result into the report schema, mapping Name, Month,
                    ' Year, Price and Date to the report's own column names. Account number,
                    ' customer name and broker trading number come from the query row or the
                    ' futures helper.
                    row1("quantity") = R("quantity")
                    row1("FutureName") = R("Name")
                    row1("ContractSize") = R("ContractSize")
                    row1("NumberOfDigits") = R("NumberOfDigits")
                    row1("FutureMonth") = R("Month")
                    row1("FutureYear") = R("Year")
                    row1("DeliveryDate") = R("DeliveryDate")
                    row1("Ticker") = R("Ticker")
                    row1("ClosingPrice") = R("Price")
                    row1("ClosingDate") = R("Date")
                    row1("Commission") = R("Commission")
                    row1("BrokerCommission") = R("BrokerCommission")
                    row1("Cost") = R("Cost")
                    row1("RealizedPL") = R("RealizedPL")
                    row1("DefaultMargin") = R("DefaultMargin")
                    row1("Margin") = R("Margin")
                    row1("AccountNumber") = row("AccountNumber")
                    row1("CustomerNameAr") = row("CustomerNameAr")
                    row1("BrokerAccount") = clsF.GetFutureTradingNumber(row("Account"))

                    ' Only non-zero positions are added. A pair whose result quantity is 0 builds
                    ' row1 but leaves it unattached, so fully closed positions do not appear.
                    If R("quantity") <> 0 Then
                        Me.dsReports.rptFuturesPortfolioEvaluation.Rows.Add(row1)
                    End If

                End If
            Next


            Dim rep As CrystalDecisions.CrystalReports.Engine.ReportClass

            rep = New rptFuturesBrokerPortfolio
            rep.Database.Tables("rptFuturesPortfolioEvaluation").SetDataSource(Me.dsReports.rptFuturesPortfolioEvaluation)
            rep.DataDefinition.FormulaFields("Broker").Text = Me.txtBroker.Text
            ' Text formulas are wrapped in single quotes, and each embedded apostrophe is doubled
            ' so that the value stays one string literal; for example A'B becomes 'A''B'.
            rep.DataDefinition.FormulaFields("BrokerName").Text = "'" & Me.lblBrokerName.Text.Replace("'", "''") & "'"
            rep.DataDefinition.FormulaFields("PrfType").Text = "'" & Me.cmbPortfolioType.Text.Replace("'", "''") & "'"
            rep.DataDefinition.FormulaFields("UserID").Text = "'" & CommonUser.UserId & "'"
            rep.DataDefinition.FormulaFields("ReportTitle").Text = "'محفظة وسيط عقود المستقبلية " & Me.dtUpToDate.Value.Date & "'"
            ' The firm name follows the interface language, Arabic or English.
            If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                rep.DataDefinition.FormulaFields("Firm").Text = "'" & Common.clsCommon.SystemSettings.Firm & "'"
            Else
                rep.DataDefinition.FormulaFields("Firm").Text = "'" & Common.clsCommon.SystemSettings.FirmEn & "'"
            End If
            Me.CrystalReportViewer1.DisplayGroupTree = False
            ' Disposes the report from the previous click before replacing it, so repeated clicks
            ' do not leave old report objects attached to the viewer.
            If Me.CrystalReportViewer1.ReportSource IsNot Nothing Then Me.CrystalReportViewer1.ReportSource.Dispose()
            Me.CrystalReportViewer1.ReportSource = rep


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub


    Private Sub txtBroker_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBroker.Leave
        Try
            ' Reset first, so an empty box or an exception in the lookup leaves BrokerId at 0
            ' rather than keeping an earlier broker.
            Me.BrokerId = 0
            If Me.txtBroker.Text <> "" Then

                Dim clsB As New Common.clsBrokers
                clsB.Connection = Me.cnPririnor

                ' Cleared before the lookup so that a failed lookup shows no stale broker name.
                Me.lblBrokerName.Text = ""
                ' GetBrokerID is called twice for the same text, once for the name and once to
                ' store the id.
                Me.lblBrokerName.Text = clsB.GetBrokerName(clsB.GetBrokerID(Me.txtBroker.Text))

                Me.BrokerId = clsB.GetBrokerID(Me.txtBroker.Text)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    Private Sub txtBroker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBroker.KeyDown
        ' Ctrl+F opens the browser over international brokers only, with column headings in the
        ' current language.
        If e.Control Then
            If e.KeyCode = Windows.Forms.Keys.F Then

                Dim browseItem As New Common.clsBrowserItems

                Dim ColWidth() As Integer = {60, 200}

                browseItem.BrowserColumnsWidth = ColWidth
                Dim filter As String = ""
                If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.English Then
                    browseItem.BrowserDataSource = "SELECT  convert(nvarchar,AccountNumber) as [Number],BrokerNameEn as [Broker] FROM  cmnBrokers WHERE InternationalBroker=1"
                Else
                    browseItem.BrowserDataSource = "SELECT  convert(nvarchar,AccountNumber) as [رقم الوسيط],BrokerNameAr as [الوسيط] FROM  cmnBrokers WHERE InternationalBroker=1"
                End If
                browseItem.ComboItem = filter
                Dim SearchBroker As New Common.frmBrowser
                Dim Items(0) As Common.clsBrowserItems
                Items(0) = browseItem
                SearchBroker.Connection = Me.cnPririnor
                SearchBroker.BrowserItems = Items
                Dim row As DataRow = SearchBroker.Browse()
                If Not row Is Nothing Then
                    ' Column 0 is the broker number and column 1 the name. BrokerId is not set
                    ' here; it is updated when focus leaves the box and txtBroker_Leave runs.
                    Me.txtBroker.Text = row(0)
                    Me.lblBrokerName.Text = row(1)
                End If

            End If
        End If
    End Sub
End Class
