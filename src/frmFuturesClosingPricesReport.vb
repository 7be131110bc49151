' Builds a futures closing-price report for a chosen date and shows it in a Crystal Reports
' viewer. On load, the form adds the data source password to its connection and gives that
' connection to the international-markets helper. A ticker typed into the box, or picked from a
' browse dialog opened with Ctrl+F, is resolved into the shared FutureID field and a description
' label. The OK button reads FutureID when the ticker filter is ticked, queries each future's
' latest price on or before the date, fills the report table in the dataset and binds it to a new
' report. Load must run before any query, because that is where the connection gets its password.
Imports System.Data.SqlClient
Imports Common
Public Class frmFuturesClosingPricesReport
    ''' <summary>
    ''' ID of the selected future, set by the browse dialog and passed to the ticker lookup. The
    ''' query uses it only when the ticker filter is ticked; it is zero until something sets it.
    ''' </summary>
    Dim FutureID As Integer
    ''' <summary>
    ''' Resolves a typed ticker to a future name; it gets its connection in the Load handler.
    ''' </summary>
    Dim clsInt As New Common.clsInternationalMarkets

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Its UserId is printed in the report's UserID formula, so CurrentUser must be set before OK
    ''' is pressed.
    ''' </summary>
    Private CommonUser As clsSecurity
    Public WriteOnly Property CurrentUser() As clsSecurity
        Set(ByVal Value As clsSecurity)
            CommonUser = Value
        End Set
    End Property

    Private Sub frmFuturesClosingPricesReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            With cnPririnor
                ' The password is appended to the designer's connection string rather than stored
                ' in it, so this must run before the connection is opened.
                .ConnectionString &= ";password=" & clsCommon.SystemSettings.DataSourcePassword
            End With
            clsInt.Connection = cnPririnor

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' An empty label means no ticker was resolved, so the filter has nothing to match. The
            ' message language follows the system setting.
            If chkTiker.Checked AndAlso lblSecName.Text = "" Then
                If clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                    MessageBox.Show("أدخل الرمز الحرفي")
                    Exit Sub
                Else
                    MessageBox.Show("Enter The Ticker")
                    Exit Sub
                End If
            End If
            Dim cmCommand As New SqlCommand
            Dim daAdapter As New SqlDataAdapter
            Dim strSQL As String
            ' Derived table a picks, per future, the latest date on or before @Date, and b carries
            ' prices with contract and product details. Joining on both date and future gives one
            ' row per future. Example: prices exist on the 1st and 5th and the report date is the
            ' 3rd, so a yields the 1st and that day's price is returned.
            strSQL = "SELECT a.LastDate, b.Price, b.Ticker, b.Name, b.ProductTicker "
            strSQL += "FROM (SELECT MAX([Date]) AS LastDate, Future "
            strSQL += "FROM prtFuturesClosingPrices WHERE date <= @Date  "
            'chk Ticker
            If chkTiker.Checked Then
                ' The filter sits inside subquery a, so only the chosen future gets a LastDate and
                ' the inner join drops every other future.
                strSQL += "AND Future=@Future "
                cmCommand.Parameters.Add("@Future", FutureID)
            End If
            strSQL += "GROUP BY Future) a INNER JOIN "
            strSQL += "(SELECT prtFuturesClosingPrices.Future, prtFuturesClosingPrices.[Date], prtFuturesClosingPrices.Price, cmnFutures.Ticker, "
            strSQL += "cmnFuturesProducts.Name, cmnFuturesProducts.Ticker AS ProductTicker FROM prtFuturesClosingPrices INNER JOIN "
            strSQL += "cmnFutures ON prtFuturesClosingPrices.Future = cmnFutures.ID INNER JOIN "
            strSQL += "cmnFuturesProducts ON cmnFutures.FutureID = cmnFuturesProducts.ID "
            If Not chkAll.Checked Then
                ' This condition joins the ON clause of the products join, so contracts whose
                ' DeliveryDate is on or before the chosen report date drop out.
                strSQL += "AND DeliveryDate>@DeliveryDate "
                cmCommand.Parameters.Add("@DeliveryDate", dtDate.Value.Date)
            End If
            strSQL += ") b ON a.LastDate = b.[Date] AND a.Future = b.Future"

            cmCommand.CommandText = strSQL
            cmCommand.Parameters.Add("@Date", dtDate.Value.Date)
            daAdapter.SelectCommand = cmCommand

            cmCommand.Connection = cnPririnor
            ' Cleared before filling so rows from a previous run do not pile up in the shared
            ' dataset table.
            Me.dsReports.rptFuturesClosingPrices.Clear()
            daAdapter.Fill(Me.dsReports.rptFuturesClosingPrices)

            'Report Source 
            Dim myReportClass As CrystalDecisions.CrystalReports.Engine.ReportClass
            myReportClass = New rptFuturesClosingPrices
            myReportClass.Database.Tables("rptFuturesClosingPrices").SetDataSource(Me.dsReports.rptFuturesClosingPrices)
            ' Crystal formula text must be a quoted string literal, hence the single quotes. The
            ' date uses default string conversion, and this title does not depend on the language
            ' setting.
            myReportClass.DataDefinition.FormulaFields("ReportTitle").Text = "'اسعار اغلاق العقود المستقبلية بتاريخ " & dtDate.Value.Date & "'"

            If clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                myReportClass.DataDefinition.FormulaFields("Firm").Text = "'" & clsCommon.SystemSettings.Firm & "'"
            Else
                myReportClass.DataDefinition.FormulaFields("Firm").Text = "'" & clsCommon.SystemSettings.FirmEn & "'"
            End If

            myReportClass.DataDefinition.FormulaFields("UserID").Text = "'" & CommonUser.UserId & "'"
            'Display
            CrystalReportViewer1.DisplayGroupTree = False
            ' The previous report is disposed before it is replaced, so repeated runs do not keep
            ' old report objects alive.
            If CrystalReportViewer1.ReportSource IsNot Nothing Then CrystalReportViewer1.ReportSource.Dispose()
            CrystalReportViewer1.ReportSource = myReportClass

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub txtTicker_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTicker.Leave
        Try
            ' Cleared first so an empty box leaves the label blank, which OK treats as no ticker
            ' chosen.
            lblSecName.Text = ""
            If txtTicker.Text <> "" Then
                lblSecName.Text = clsInt.GetFutureName(txtTicker.Text, FutureID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub txtTicker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTicker.KeyDown
        Try
            'Open Frm Browse
            If e.Control AndAlso e.KeyCode = Keys.F Then
                Dim objItem As New clsBrowserItems
                Dim frmBrowse As New frmBrowser
                ' One width per query column in select order: ID, ticker, month, year, product
                ' name. The zero width hides the ID. This order matches the RowData indexes read
                ' below.
                Dim colswidth() As Integer = {0, 60, 60, 60, 200}
                Dim ComboItems As String = ""
                objItem.BrowserDataSource = "SELECT cmnFutures.ID, cmnFutures.Ticker as [الرمز الحرفي], " & _
                "cmnMonthCalendar.NameAr as [الشهر], Convert(nvarchar,cmnFutures.[Year]) as [السنة], cmnFuturesProducts.Name as [الاسم] "
                objItem.BrowserDataSource += "FROM cmnFutures INNER JOIN cmnMonthCalendar ON cmnFutures.[Month] = cmnMonthCalendar.[Month] INNER JOIN " & _
                "cmnFuturesProducts ON cmnFutures.FutureID = cmnFuturesProducts.ID"
                objItem.BrowserColumnsWidth = colswidth
                objItem.ComboItem = ComboItems
                Dim objItems(0) As clsBrowserItems
                objItems(0) = objItem
                frmBrowse.Connection = cnPririnor
                frmBrowse.BrowserItems = objItems

                Dim RowData As DataRow
                RowData = frmBrowse.Browse

                ' Nothing means the dialog closed without a selection, so the field, box and label
                ' keep their values.
                If (Not RowData Is Nothing) Then
                    FutureID = RowData(0)
                    txtTicker.Text = RowData(1)
                    lblSecName.Text = RowData(4) & " - " & RowData(2) & " - " & RowData(3)
                End If
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub chkTiker_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTiker.CheckedChanged
        If chkTiker.Checked Then
            txtTicker.Enabled = True
        Else
            ' Unticking clears the box and label. FutureID keeps its value, but OK ignores it
            ' while the box is unticked.
            txtTicker.Enabled = False
            txtTicker.Text = ""
            lblSecName.Text = ""
        End If
    End Sub


End Class
