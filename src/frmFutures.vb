' Edits the futures records of one future product, whose ID is given through CurrentFuture. Each
' navigation override builds a stored-procedure command keyed by that product ID, plus the current
' record ID for previous and next, and Reposition runs it. Reposition stores the returned record
' ID and passes it to Find. On load the form adds a password to the connection string, fills the
' month lookup for the product, assigns its data settings and shows the first record. Saving
' rejects a negative year, and Browser jumps to a record picked from a grid.
Imports System.Data.SqlClient

Partial Public Class frmFutures
    ''' <summary>
    ''' Product ID that filters every navigation query and the month lookup.
    ''' </summary>
    Private FutureID As Int32
    ''' <summary>
    ''' ID of the record now shown, or -1 when the last query returned no row.
    ''' </summary>
    Private currentPosition As Int32
    Private cm As New SqlCommand

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Set this before the form loads, because Load binds FutureID into the month query at that
    ''' moment.
    ''' </summary>
    Public WriteOnly Property CurrentFuture() As Int32
        Set(ByVal Value As Int32)
            Me.FutureID = Value
            Me.lblFutureID.Text = Value
        End Set
    End Property
    Public WriteOnly Property CurrentTicker() As String
        Set(ByVal Value As String)
            Me.lblFutureProductName.Text = Value
        End Set
    End Property
#Region " Code for positioning, updating and delete "
    Protected Overrides Sub MoveFirst()

        cm = New SqlCommand("cmnFutures_MoveFirst", cnPririnor)
        cm.CommandType = CommandType.StoredProcedure
        ' @IDD carries the product ID and is the only parameter for first and last.
        cm.Parameters.Add("@IDD", FutureID)
        Reposition(cm)
    End Sub
    Protected Overrides Sub MovePrevious()

        cm = New SqlCommand("cmnFutures_MovePrevious", cnPririnor)
        cm.CommandType = CommandType.StoredProcedure
        cm.Parameters.Add("@ID", CurrentPosition)
        cm.Parameters.Add("@IDD", FutureID)
        Reposition(cm)
        ' If there is no previous row, Reposition leaves the position at -1, so the form falls
        ' back to the first record.
        If CurrentPosition = -1 Then
            MoveFirst()
            Return
        End If
    End Sub
    Protected Overrides Sub MoveNext()

        cm = New SqlCommand("cmnFutures_MoveNext", cnPririnor)
        cm.CommandType = CommandType.StoredProcedure
        cm.Parameters.Add("@ID", currentPosition)
        cm.Parameters.Add("@IDD", FutureID)
        Reposition(cm)
        ' With no next row the position is -1, so the form falls back to the last record.
        If CurrentPosition = -1 Then
            MoveLast()
            Return
        End If

    End Sub
    Protected Overrides Sub MoveLast()

        cm = New SqlCommand("cmnFutures_MoveLast", cnPririnor)
        cm.CommandType = CommandType.StoredProcedure
        cm.Parameters.Add("@IDD", FutureID)
        Reposition(cm)
    End Sub
    ''' <summary>
    ''' Reads the first column of the first row as the record ID, or -1 if there are no rows, then
    ''' calls Find. Finally closes the connection on success and on error, and any exception is
    ''' shown in a message box.
    ''' </summary>
    Private Sub Reposition(ByVal cmd As SqlCommand)

        Dim dr As SqlDataReader

        Try
            cnPririnor.Open()
            dr = cmd.ExecuteReader

            If dr.Read Then
                currentPosition = CInt(dr.GetValue(0))
            Else
                currentPosition = -1
            End If

            dr.Close()
            Find(currentPosition)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            cnPririnor.Close()
        End Try

    End Sub
    Private Sub frmFutures_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            cnPririnor.ConnectionString = cnPririnor.ConnectionString & ";password=" & Common.clsCommon.SystemSettings.DataSourcePassword

            daMonths.SelectCommand.CommandText = "SELECT cmnMonthCalendar.[Month], cmnMonthCalendar.NameAr, " & _
                "cmnMonthCalendar.NameEn, cmnMonthCalendar.Code "
            daMonths.SelectCommand.CommandText = daMonths.SelectCommand.CommandText & _
                "FROM cmnMonthCalendar INNER JOIN cmnFuturesMonths ON " & _
                "cmnMonthCalendar.[Month] = cmnFuturesMonths.[Month] "
            daMonths.SelectCommand.CommandText = daMonths.SelectCommand.CommandText & _
                "WHERE  (cmnFuturesMonths.FutureProductID = @ID)"
            ' FutureID is read here, so only that product's months are loaded.
            daMonths.SelectCommand.Parameters.Add("@ID", FutureID)
            daMonths.Fill(dsLookup)

            TableName = "cmnFutures_select"
            DataAdapter = daFutures
            DataSet = dsFutures
            Connection = cnPririnor
            DataSourceTableName = "cmnFutures"
            IDFieldName = "ID"

            ' Runs only after the data settings above are assigned.
            MoveFirst()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    Private Sub frmFutures_NewRecord() Handles MyBase.NewRecord
        Me.lblFutureID.Text = Me.FutureID
        Me.dtExpiry.Text = ""

    End Sub
    Private Sub frmFutures_Saving(ByRef Cancel As Boolean) Handles MyBase.Saving
        Try
            ' Val reads the leading number, so non-numeric text gives 0 and passes. A value such
            ' as -5 sets an error on txtYear and sets Cancel to stop the save.
            If Val(txtYear.Text) < 0 Then
                Me.errP.SetError(Me.txtYear, "السنة خاطئة")
                Cancel = True
                Return
            Else
                Me.errP.SetError(Me.txtYear, "")
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub frmFutures_Browser() Handles MyBase.Browser

        Try
            ' Closes any open connection before the browser is given that same connection.
            If Me.cnPririnor.State = ConnectionState.Open Then
                Me.cnPririnor.Close()
            End If
            Dim brItems As Common.clsBrowserItems = New Common.clsBrowserItems
            Dim bi() As Common.clsBrowserItems
            Dim br As Common.frmBrowser
            br = New Common.frmBrowser
            ' Four widths for the four query columns, with 0 for the ID column.
            Dim bw() As Integer = {0, 60, 60, 60}
            Dim ci As String = ""

#Region " Code For Order Tab "
            brItems.BrowserDataSource = "SELECT cmnFutures.ID, cmnFutures.Ticker as [الرمز الحرفي], cmnMonthCalendar.NameAr as [الشهر], cmnFutures.[Year] as [السنة] "
            brItems.BrowserDataSource += "FROM cmnFutures INNER JOIN cmnMonthCalendar ON cmnFutures.[Month] = cmnMonthCalendar.[Month] "
            brItems.BrowserColumnsWidth = bw
            brItems.ComboItem = ci
            bi = New Common.clsBrowserItems() {brItems}
#End Region
            br.Connection = cnPririnor
            br.BrowserItems = bi
            Dim dr As DataRow
            dr = br.Browse() 'return the datarow of the selected product
            ' Nothing means no row was chosen, so the current record stays shown.
            If dr Is Nothing Then Return
            ' Column 0 is cmnFutures.ID.
            Me.Find(CInt(dr.Item(0)))
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

End Class
