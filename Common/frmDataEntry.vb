Imports System.Data.SqlClient

''' <summary>
''' The data-entry base: one record at a time from DataSet.Tables(TableName), filled through
''' DataAdapter with @ID. Its toolbar moves with the Move*Procedure stored procedures (each
''' returns the neighbouring id), adds, saves, deletes, browses and closes.
''' </summary>
Public Class frmDataEntry
    Inherits frmGeneralForm

    Public Enum UpdateMode
        Insert = 0
        Update = 1
        Delete = 2
    End Enum

    Public Enum RecordState
        Added = 0
        Modified = 1
    End Enum

    Public Event NewRecord()
    Public Event PositionChanged(ByVal currentPosition As Integer)
    Public Event Saving(ByRef Cancel As Boolean)
    Public Event BeforeSave(ByRef Cancel As Boolean, ByVal Status As RecordState, ByRef mode As UpdateMode)
    Public Event Browser()
    Public Event RecordUpdatedWithTransaction(ByVal id As Integer, ByVal mode As UpdateMode, ByRef Transaction As SqlTransaction, ByRef Cancel As Boolean)

    Public Property TableName() As String
    Public Property DataAdapter() As SqlDataAdapter
    Public Property DataSet() As DataSet
    Public Property Connection() As SqlConnection
    Public Property DataSourceTableName() As String
    Public Property IdFieldName() As String = "ID"
    Public Property MoveFirstProcedure() As String
    Public Property MoveNextProcedure() As String
    Public Property MovePreviousProcedure() As String
    Public Property MoveLastProcedure() As String
    Public Property AfterSaveTransaction() As Boolean
    Public Property CurrentUser() As clsSecurity

    Private m_CurrentId As Integer = -1
    Private ReadOnly pnlToolbar As New FlowLayoutPanel

    Public Sub New()
        MyBase.New()
        pnlToolbar.Name = "pnlToolbar"
        pnlToolbar.Dock = DockStyle.Bottom
        pnlToolbar.Height = 32
        AddButton("btnFirst", "الأول", AddressOf MoveFirst)
        AddButton("btnPrevious", "السابق", AddressOf MovePrevious)
        AddButton("btnNext", "التالي", AddressOf MoveNext)
        AddButton("btnLast", "الأخير", AddressOf MoveLast)
        AddButton("btnNew", "جديد", AddressOf StartNewRecord)
        AddButton("btnSave", "حفظ", AddressOf SaveData)
        AddButton("btnDelete", "حذف", AddressOf DeleteData)
        AddButton("btnBrowse", "بحث", Sub() RaiseEvent Browser())
        AddButton("btnClose", "اغلاق", AddressOf Close)
        Controls.Add(pnlToolbar)
    End Sub

    Private Sub AddButton(ByVal name As String, ByVal text As String, ByVal action As Action)
        Dim button As New Button With {.Name = name, .Text = text, .Width = 52}
        AddHandler button.Click, Sub() action()
        pnlToolbar.Controls.Add(button)
    End Sub

    ''' <summary>The derived designers size the form for their own controls; the toolbar goes below them.</summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Dim toolbarWidth As Integer = 0
        For Each button As Control In pnlToolbar.Controls
            toolbarWidth += button.Width + button.Margin.Horizontal
        Next
        ClientSize = New Size(Math.Max(ClientSize.Width, toolbarWidth), ClientSize.Height + pnlToolbar.Height)
        MyBase.OnLoad(e)
    End Sub

    Private ReadOnly Property Table() As DataTable
        Get
            Return DataSet.Tables(TableName)
        End Get
    End Property

#Region "Moving"

    Protected Overridable Sub MoveFirst()
        Reposition(MoveFirstProcedure, False)
    End Sub

    Protected Overridable Sub MovePrevious()
        If Not Reposition(MovePreviousProcedure, True) Then MoveFirst()
    End Sub

    Protected Overridable Sub MoveNext()
        If Not Reposition(MoveNextProcedure, True) Then MoveLast()
    End Sub

    Protected Overridable Sub MoveLast()
        Reposition(MoveLastProcedure, False)
    End Sub

    ''' <summary>Runs a Move procedure and finds the id it returns; False when it returns none.</summary>
    Private Function Reposition(ByVal procedure As String, ByVal withCurrentId As Boolean) As Boolean
        Dim opened As Boolean
        Try
            Dim cmd As New SqlCommand(procedure, Connection)
            cmd.CommandType = CommandType.StoredProcedure
            If withCurrentId Then cmd.Parameters.AddWithValue("@ID", m_CurrentId)
            opened = OpenConnection()
            Dim result As Object = cmd.ExecuteScalar()
            If result Is Nothing OrElse IsDBNull(result) Then
                If Not withCurrentId Then Find(-1)
                Return False
            End If
            Find(CInt(result))
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return True
        Finally
            If opened Then Connection.Close()
        End Try
    End Function

    Private Function OpenConnection() As Boolean
        If Connection.State = ConnectionState.Open Then Return False
        Connection.Open()
        Return True
    End Function

    ''' <summary>
    ''' Shows record id; -1 (or an id that is not there) leaves the form on a new, empty record.
    ''' </summary>
    Public Sub Find(ByVal id As Integer)
        Try
            ClearTable()
            DataAdapter.SelectCommand.Parameters("@ID").Value = id
            DataAdapter.Fill(DataSet)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        If Table.Rows.Count = 0 Then
            StartNewRecord()
        Else
            m_CurrentId = id
            RaiseEvent PositionChanged(id)
        End If
    End Sub

    ''' <summary>
    ''' Removes the shown row. Under Mono, bindings stay on a row removed by Clear, or on a row
    ''' added to the table directly after a Fill, so rows go one by one and come through AddNew.
    ''' </summary>
    Private Sub ClearTable()
        Dim manager As BindingManagerBase = BindingContext(DataSet, Table.TableName)
        manager.SuspendBinding()
        manager.CancelCurrentEdit()
        While Table.Rows.Count > 0
            Table.Rows.RemoveAt(0)
        End While
        manager.ResumeBinding()
    End Sub

    Private Sub StartNewRecord()
        ClearTable()
        BindingContext(DataSet, Table.TableName).AddNew()
        m_CurrentId = -1
        RaiseEvent NewRecord()
        AddNew()
    End Sub

''' <summary>Called after a new record is laid out, for forms that fill it further.</summary>
    Protected Overridable Sub AddNew()
    End Sub

#End Region

#Region "Saving"

    Public Sub SaveData()
        Dim manager As BindingManagerBase = BindingContext(DataSet, Table.TableName)
        ' Each box is written to its field as on leaving it; a text the field's type cannot take
        ' (an empty number box) leaves the field as it was.
        For Each binding As Binding In manager.Bindings
            Try
                binding.WriteValue()
            Catch ex As ArgumentException
            End Try
        Next
        manager.EndCurrentEdit()
        Dim cancel As Boolean
        RaiseEvent Saving(cancel)
        If cancel Then Return
        Dim row As DataRow = Table.Rows(0)
        Dim mode As UpdateMode = If(row.RowState = DataRowState.Added, UpdateMode.Insert, UpdateMode.Update)
        RaiseEvent BeforeSave(cancel, If(mode = UpdateMode.Insert, RecordState.Added, RecordState.Modified), mode)
        If cancel Then Return
        ' A new record is the last by id: reaching it through MoveLast lets a form that keeps its
        ' own position step on from it.
        If Store(mode) AndAlso mode = UpdateMode.Insert Then MoveLast()
    End Sub

    Private Sub DeleteData()
        If m_CurrentId = -1 Then Return
        Dim cancel As Boolean
        Dim mode As UpdateMode = UpdateMode.Delete
        RaiseEvent BeforeSave(cancel, RecordState.Modified, mode)
        If cancel Then Return
        Table.Rows(0).Delete()
        If Store(mode) Then MoveNext()
    End Sub

    ''' <summary>
    ''' Writes the pending change through DataAdapter. With AfterSaveTransaction the change runs in
    ''' a transaction that RecordUpdatedWithTransaction commits or rolls back.
    ''' </summary>
    Private Function Store(ByVal mode As UpdateMode) As Boolean
        Dim previousId As Integer = m_CurrentId
        Dim opened As Boolean, transaction As SqlTransaction = Nothing
        Dim cancel As Boolean
        Try
            opened = OpenConnection()
            If AfterSaveTransaction Then transaction = Connection.BeginTransaction()
            For Each cmd As SqlCommand In New SqlCommand() {DataAdapter.InsertCommand, DataAdapter.UpdateCommand, DataAdapter.DeleteCommand}
                If cmd IsNot Nothing Then cmd.Transaction = transaction
            Next
            DataAdapter.Update(Table)
            Dim id As Integer = If(mode = UpdateMode.Delete, previousId, CInt(Table.Rows(0)(IdFieldName)))
            If transaction IsNot Nothing Then RaiseEvent RecordUpdatedWithTransaction(id, mode, transaction, cancel)
            If cancel Then
                Find(previousId)
                Return False
            End If
            If mode = UpdateMode.Update Then Find(id)
            Return True
        Catch ex As Exception
            If transaction IsNot Nothing AndAlso transaction.Connection IsNot Nothing Then transaction.Rollback()
            MessageBox.Show(ex.Message)
            If mode = UpdateMode.Delete Then Table.RejectChanges()
            Return False
        Finally
            If opened Then Connection.Close()
        End Try
    End Function

#End Region

End Class
