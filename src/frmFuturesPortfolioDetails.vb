''' <summary>
''' Lets the user choose a portfolio type, a date range, a portfolio number and a futures ticker,
''' then fills and shows a Crystal report of that portfolio's futures details. On load, the shared
''' connection gets the password appended and is handed to the helper objects, and the
''' portfolio-type lookup is filled. Leaving the portfolio or ticker box looks up a display name,
''' and Ctrl+F in either box opens a search browser on the same connection. The ticker browser also
''' sets FutureID, which the report button passes to the stored procedure along with the other
''' criteria.
''' </summary>
Public Class frmFuturesPortfolioDetails

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private clsP As New clsFuturesPortfolioEvaluation
    Private clsCust As New Common.clsCustomers
    Private FutureID As Integer
    Private clsInt As New Common.clsInternationalMarkets
    Private CommonUser As Common.clsSecurity
    ''' <summary>
    ''' This must be set before the report runs, because its UserId is printed in the report header.
    ''' </summary>
    Public WriteOnly Property CurrentUser() As Common.clsSecurity
        Set(ByVal Value As Common.clsSecurity)
            CommonUser = Value
        End Set
    End Property
    Private Sub frmFuturesPortfolioDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The password is kept out of the designer string and added here, before the
            ' connection is given to the helpers, so every later query uses the completed string.
            cnPririnor.ConnectionString = cnPririnor.ConnectionString & ";password=" & Common.clsCommon.SystemSettings.DataSourcePassword
            clsP.Connection = cnPririnor
            clsCust.Connection = cnPririnor
            clsInt.Connection = cnPririnor

            ' Builds the account-type lookup from three joined tables, so each account type comes
            ' with its market's region.
            daPortfolioType.SelectCommand.CommandText = "SELECT cmnInternationalAccountTypes.AccountNumber, cmnInternationalAccountTypes.AccountNameAr, cmnInternationalAccountTypes.AccountNameEn,"
            daPortfolioType.SelectCommand.CommandText &= "cmnInternationalAccountTypes.Node, cmnInternationalAccountTypes.ID, cmnInternationalAccountTypes.Marginable,cmnInternationalAccountTypes.ShortSelling, prtMarkets.Region "
            daPortfolioType.SelectCommand.CommandText &= "FROM prtMarkets INNER JOIN cmnInternationalMarkets ON prtMarkets.market = cmnInternationalMarkets.Market INNER JOIN cmnInternationalAccountTypes ON cmnInternationalMarkets.ID = cmnInternationalAccountTypes.Market "
            ' Only non-brokerage, non-reference markets whose region equals the configured futures
            ' region are kept; the setting is concatenated directly into the SQL text.
            daPortfolioType.SelectCommand.CommandText &= "WHERE (prtMarkets.BrokerageMarket = 0) AND (prtMarkets.ReferenceMarket = 0) AND (Region=" & Common.clsCommon.SystemSettings.FuturesMarkets & ") "


            ' Fills the "prtPortfolioTypes" table of dsLookup; a failure here is caught below and
            ' shown as a message box, and the form stays open.
            daPortfolioType.Fill(dsLookup, "prtPortfolioTypes")

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            Dim cr As CrystalDecisions.CrystalReports.Engine.ReportClass

            ' Validation stops at the first failed check and shows the message in the current
            ' language; the portfolio must be numeric because it is later placed unquoted in a
            ' report formula.
            If IsNumeric(txtPortfolio.Text) = False Then
                If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Ar Then
                    MessageBox.Show("أدخل رقم المحفظة")
                Else
                    MessageBox.Show("Enter Portfolio Number")
                End If
                Exit Sub
            End If
            If txtTicker.Text = "" Then
                If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Ar Then
                    MessageBox.Show("أدخل الرمز الحرفي")
                Else
                    MessageBox.Show("Enter The Ticker")
                End If
                Exit Sub
            End If
            ' The stored procedure gets five criteria; @Future is FutureID as last set by the
            ' ticker browser or the ticker Leave handler, and it is 0 if neither has set it.
            Dim da As New SqlClient.SqlDataAdapter
            Dim cm As New SqlClient.SqlCommand
            cm.Connection = cnPririnor
            cm.CommandType = CommandType.StoredProcedure
            cm.CommandText = "rptFuturesPortfolioDetails"
            cm.Parameters.Add("@PortfolioType", cmbPortfolioType.SelectedValue)
            ' Only the date parts are sent, so both bounds are at midnight of the chosen days.
            cm.Parameters.Add("@Date", dtFromDate.Value.Date)
            cm.Parameters.Add("@ToDate", dtUpToDate.Value.Date)
            cm.Parameters.Add("@Future", FutureID)
            cm.Parameters.Add("@Portfolio", txtPortfolio.Text)
            da.SelectCommand = cm
            ' The typed table is cleared first so rows from an earlier run don't stay in the
            ' report data.
            dsReports.rptFuturesPortfolioDetails.Clear()
            da.Fill(dsReports.rptFuturesPortfolioDetails)
            cr = New rptFuturesPortfolioDetails
            ' The report reads from the filled in-memory table rather than querying the database
            ' itself.
            cr.Database.Tables("rptFuturesPortfolioDetails").SetDataSource(dsReports.rptFuturesPortfolioDetails)
            ' Portfolio is left unquoted so Crystal reads it as a number. The other formulas are
            ' wrapped in single quotes to make them string literals; a quote inside a name is doubled.
            cr.DataDefinition.FormulaFields.Item("Portfolio").Text = txtPortfolio.Text
            cr.DataDefinition.FormulaFields.Item("PortfolioName").Text = "'" & lblPrfName.Text.Replace("'", "''") & "'"
            cr.DataDefinition.FormulaFields.Item("PrfType").Text = "'" & cmbPortfolioType.Text.Replace("'", "''") & "'"
            ' UserId is quoted but not escaped, unlike the two name formulas above.
            cr.DataDefinition.FormulaFields.Item("UserID").Text = "'" & CommonUser.UserId & "'"
            ' The Arabic title embeds both dates as converted by the current culture, whatever the
            ' chosen language.
            cr.DataDefinition.FormulaFields("ReportTitle").Text = "'" & "كشف تفصيلي من تاريخ " & dtFromDate.Value.Date & " الى تاريخ " & dtUpToDate.Value.Date & "'"
            If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Ar Then
                ' The firm name follows the current language: the Arabic setting uses Firm, any
                ' other language uses FirmEn.
                cr.DataDefinition.FormulaFields.Item("Firm").Text = "'" & Common.clsCommon.SystemSettings.Firm & "'"
            Else
                cr.DataDefinition.FormulaFields.Item("Firm").Text = "'" & Common.clsCommon.SystemSettings.FirmEn & "'"
            End If
            CrystalReportViewer1.DisplayGroupTree = False
            ' The report already in the viewer is disposed before the new one replaces it, so each
            ' run releases the previous report object.
            If CrystalReportViewer1.ReportSource IsNot Nothing Then CrystalReportViewer1.ReportSource.Dispose()
            CrystalReportViewer1.ReportSource = cr

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub txtPortfolio_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPortfolio.Leave
        Try
            ' An empty box does nothing and leaves the name label as it was.
            If txtPortfolio.Text = "" Then

            Else
                Dim dtCust As DataTable

                ' CInt throws on non-numeric text; the exception is caught below and its message
                ' shown, and the label is left unchanged.
                dtCust = clsCust.GetCustomerDetails(CInt(txtPortfolio.Text), Nothing)
                If dtCust.Rows.Count = 0 Then
                    If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Ar Then
                        MessageBox.Show("رقم العميل خاطئ")
                    Else
                        MessageBox.Show("Invalid Customer")
                    End If

                    ' An unknown number clears the label, so a name from an earlier portfolio
                    ' doesn't stay on screen.
                    lblPrfName.Text = ""
                Else
                    If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Ar Then
                        ' The name column is chosen by the current language; CStr would throw on a
                        ' null name, which the Catch reports.
                        lblPrfName.Text = CStr(dtCust.Rows(0).Item("CustomerNameAr"))
                    Else
                        lblPrfName.Text = CStr(dtCust.Rows(0).Item("CustomerNameEn"))
                    End If

                End If

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub txtPortfolio_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPortfolio.KeyDown
        ' Ctrl+F opens a two-column portfolio browser: number at width 60 and name at width 200.
        If e.Control = True AndAlso e.KeyCode = Keys.F Then
            Dim Browse As New Common.clsBrowserItems
            Dim BrowserItemArr(0) As Common.clsBrowserItems
            Dim ColWidth() As Integer = {60, 200}
            Dim CommandCombo As String = ""
            Dim br As New Common.frmBrowser
            Dim row As DataRow
            If Common.clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.En Then
                ' The number is converted to nvarchar in SQL, so CStr on the returned cell gets
                ' text directly.
                Browse.BrowserDataSource = "SELECT convert(nvarchar,Portfolio) as [Number], PortfolioNameEn As [Portfolio Name] FROM  prtPortfolios"
            Else
                Browse.BrowserDataSource = "SELECT convert(nvarchar,Portfolio) as [رقم المحفظة], PortfolioNameAr As [اسم المحفظة] FROM  prtPortfolios"
            End If
            Browse.BrowserColumnsWidth = ColWidth
            Browse.ComboItem = CommandCombo
            BrowserItemArr(0) = Browse
            br.Connection = cnPririnor
            br.BrowserItems = BrowserItemArr
            row = br.Browse()
            If Not row Is Nothing Then
                ' The picked number and name are written straight into the controls; the Leave
                ' lookup still runs when focus later leaves the box.
                txtPortfolio.Text = CStr(row.Item(0))
                lblPrfName.Text = CStr(row.Item(1))
            End If

        End If
    End Sub

    Private Sub txtTicker_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTicker.Leave
        Try
            ' The label is cleared first so an empty or failed lookup never leaves an earlier
            ' future's name showing.
            lblSecName.Text = ""
            If txtTicker.Text = "" Then
                Exit Sub
            Else
                ' FutureID is passed with the ticker, which is the same ID that a browser pick sets.
                lblSecName.Text = clsInt.GetFutureName(txtTicker.Text, FutureID, Nothing)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub txtTicker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTicker.KeyDown
        Try
            Dim Browse As Common.clsBrowserItems
            Dim BrowserItemArr() As Common.clsBrowserItems
            Dim br As Common.frmBrowser
            Dim row As DataRow
            Dim ColWidth() As Integer
            Dim CommandCombo As String = ""

            ' Ctrl+F opens a futures browser; any other key falls through and typing is
            ' unaffected.
            If e.Control = True AndAlso e.KeyCode = Keys.F Then
                Browse = New Common.clsBrowserItems
                br = New Common.frmBrowser
                ' A width of 0 hides the ID column, which is still read back below.
                ColWidth = New Integer() {0, 60, 60, 60, 200}

                ' Column order matters: the ID, ticker, Arabic month name, year and product name
                ' are read back by position, 0 to 4, after a pick.
                Browse.BrowserDataSource = "SELECT cmnFutures.ID, cmnFutures.Ticker as [الرمز الحرفي], cmnMonthCalendar.NameAr as [الشهر], Convert(nvarchar,cmnFutures.[Year]) as [السنة], cmnFuturesProducts.Name as [الاسم] " & _
                "FROM cmnFutures INNER JOIN cmnMonthCalendar ON cmnFutures.[Month] = cmnMonthCalendar.[Month] INNER JOIN cmnFuturesProducts ON cmnFutures.FutureID = cmnFuturesProducts.ID"

                Browse.BrowserColumnsWidth = ColWidth
                Browse.ComboItem = CommandCombo
                BrowserItemArr = New Common.clsBrowserItems() {Browse}
                br.Connection = cnPririnor
                br.BrowserItems = BrowserItemArr
                row = br.Browse()
                If Not row Is Nothing Then
                    ' The hidden ID becomes FutureID, which the report passes as @Future.
                    FutureID = CInt(row.Item(0))
                    txtTicker.Text = CStr(row.Item(1))
                    ' The label reads product - month - year; for example, a product name, a month
                    ' name and 2024 give "name - month - 2024".
                    lblSecName.Text = row.Item(4) & " - " & row.Item(2) & " - " & row.Item(3)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
