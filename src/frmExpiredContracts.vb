' Shows a Crystal report of the rows that the GetExpiredOpenContracts stored procedure returns for
' a cutoff date picked on the form. On load, the form adds the configured password to the
' designer-built connection. Clicking OK fills the typed dataset table and binds a new report
' instance to it. It then sets the firm, title and user formula fields and hands the report to the
' viewer. CurrentUser must be assigned before OK is clicked, because the user id is read from it;
' if it is not, the error is shown in a message box.
Imports System.Data.SqlClient
Imports Common
Imports CrystalDecisions.CrystalReports.Engine

Public Class frmExpiredContracts

    ''' <summary>
    ''' Holds the user supplied through CurrentUser; btnOk_Click reads it only for the UserID
    ''' formula field.
    ''' </summary>
    Private CommonUser As clsSecurity

    Public WriteOnly Property CurrentUser() As Common.clsSecurity
        Set(ByVal Value As Common.clsSecurity)
            CommonUser = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    Private Sub frmExpiredContracts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' The password is not in the designer connection string, so it is appended here,
            ' before any query runs on cnManaf.
            cnManaf.ConnectionString &= ";password=" & clsCommon.SystemSettings.DataSourcePassword
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            Dim cmdGet As New SqlCommand, daGet As New SqlDataAdapter
            cmdGet.Connection = cnManaf
            cmdGet.CommandType = CommandType.StoredProcedure
            cmdGet.CommandText = "GetExpiredOpenContracts"
            ' Only the date part is passed, so the time of day held by the picker never shifts the
            ' cutoff.
            cmdGet.Parameters.Add("@Date", dtUpToDate.Value.Date)
            ' The table is cleared before filling so that repeated clicks with different dates do
            ' not pile rows from earlier runs together.
            Me.dsReports.GetExpiredOpenContracts.Clear()
            daGet.SelectCommand = cmdGet
            daGet.Fill(Me.dsReports.GetExpiredOpenContracts)

            Dim rptDoc As ReportClass
            rptDoc = New FuturesLibrary.rptExpeiredFutursContracts
            ' An Arabic language setting uses Firm for the heading; any other language uses
            ' FirmEn.
            If clsCommon.SystemSettings.CurentLanguage = Utilities.clsLanguage.Language.Arabic Then
                ' The text is wrapped in single quotes so that the report formula treats it as a
                ' string literal.
                rptDoc.DataDefinition.FormulaFields("Firm").Text = "'" & clsCommon.SystemSettings.Firm & "'"
            Else
                rptDoc.DataDefinition.FormulaFields("Firm").Text = "'" & clsCommon.SystemSettings.FirmEn & "'"
            End If

            rptDoc.Database.Tables("GetExpiredOpenContracts").SetDataSource(Me.dsReports.GetExpiredOpenContracts)
            ' The title is a fixed text followed by the cutoff date, formatted as the current
            ' culture prints a date.
            rptDoc.DataDefinition.FormulaFields("ReportTitle").Text = "'" & "العقود المستقبلية المستحقة " & CStr(dtUpToDate.Value.Date) & "'"
            rptDoc.DataDefinition.FormulaFields("UserID").Text = "'" & CommonUser.UserId & "'"
            CrystalReportViewer1.DisplayGroupTree = False
            ' The report shown before is disposed before it is replaced, so repeated clicks do not
            ' leave earlier report documents open.
            If CrystalReportViewer1.ReportSource IsNot Nothing Then CrystalReportViewer1.ReportSource.Dispose()
            CrystalReportViewer1.ReportSource = rptDoc
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
