' Browses the month records of one future, one record at a time, through the navigation methods
' this form overrides. The caller sets CurrentFuture, and CurrentTicker for display, before the
' form loads. Load ends with MoveFirst, and every move sends FutureID as @IDD to the stored
' procedure. Each move puts a fresh command in the shared cm field and hands it to Reposition,
' which reads the returned ID into currentPosition and passes it to Find. MovePrevious and
' MoveNext also send currentPosition as @ID.
Option Strict On
Option Explicit On 
Public Class frmFutureMonths

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Dim FutureID As Integer
    ''' <summary>
    ''' ID of the record shown, or -1 when the last procedure returned no row.
    ''' </summary>
    Dim currentPosition As Integer

    Dim cm As New SqlClient.SqlCommand

#Region "Properties"
    Public WriteOnly Property CurrentFuture() As Integer
        Set(ByVal Value As Integer)
            FutureID = Value
            lblFutureID.Text = CStr(Value)
        End Set
    End Property

    Public WriteOnly Property CurrentTicker() As String
        Set(ByVal Value As String)
            lblFutureProductName.Text = Value
        End Set
    End Property
#End Region

#Region "Move Methods"
    Protected Overrides Sub MoveFirst()
        cm = New SqlClient.SqlCommand("cmnFuturesMonths_MoveFirst", cnPririnor)
        cm.CommandType = CommandType.StoredProcedure
        cm.Parameters.Add("@IDD", FutureID)

        Reposition(cm)

    End Sub

    Protected Overrides Sub MovePrevious()
        cm = New SqlClient.SqlCommand("cmnFuturesMonths_MovePrevious", cnPririnor)
        cm.CommandType = CommandType.StoredProcedure
        cm.Parameters.Add("@ID", currentPosition)
        cm.Parameters.Add("@IDD", FutureID)

        Reposition(cm)

        ' When the previous-move procedure returns no row, falling back to MoveFirst replaces the
        ' -1 with a real record ID.
        If currentPosition = -1 Then
            MoveFirst()
        End If

    End Sub

    Protected Overrides Sub MoveNext()
        cm = New SqlClient.SqlCommand("cmnFuturesMonths_MoveNext", cnPririnor)
        cm.CommandType = CommandType.StoredProcedure
        cm.Parameters.Add("@ID", currentPosition)
        cm.Parameters.Add("@IDD", FutureID)

        Reposition(cm)

        ' Likewise, a move with no next row falls back to MoveLast.
        If currentPosition = -1 Then
            MoveLast()
        End If

    End Sub

    Protected Overrides Sub MoveLast()
        cm = New SqlClient.SqlCommand("cmnFuturesMonths_MoveLast", cnPririnor)
        cm.CommandType = CommandType.StoredProcedure
        cm.Parameters.Add("@IDD", FutureID)

        Reposition(cm)

    End Sub

    Private Sub Reposition(ByVal cmd As SqlClient.SqlCommand)
        Dim dr As SqlClient.SqlDataReader

        Try
            cnPririnor.Open()

            dr = cmd.ExecuteReader

            If dr.Read() Then
                ' Only the first column of the first row becomes the new position.
                currentPosition = CType(dr.GetValue(0), Integer)
            Else
                currentPosition = -1
            End If

            dr.Close()

            Me.Find(currentPosition)

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        Finally
            ' Runs even after an error, so the connection is closed before the next move opens it
            ' again.
            cnPririnor.Close()
        End Try

    End Sub

#End Region

    Private Sub frmFutureMonths_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The stored connection string has no password, so it is appended from system settings
            ' before any query runs.
            cnPririnor.ConnectionString = cnPririnor.ConnectionString & ";password=" & Common.clsCommon.SystemSettings.DataSourcePassword
            daMonths.Fill(dsLookup)

            Me.TableName = "cmnFuturesMonths_select"
            Me.DataAdapter = daFutureMonths
            Me.DataSet = dsFutureMonths
            Me.Connection = cnPririnor
            Me.DataSourceTableName = "cmnFuturesMonths"
            Me.IdFieldName = "ID"

            MoveFirst()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub frmFutureMonths_NewRecord() Handles MyBase.NewRecord
        ' A new record shows the current future's ID on the label.
        lblFutureID.Text = CStr(FutureID)
    End Sub
End Class
