' On load, fills a region-filtered market lookup, gives the inherited data-entry form its adapter,
' dataset, table, key and navigation procedure names, then navigates to the first record.
Option Explicit On 

Public Class frmFuturesExchanges
    Inherits Common.frmDataEntry

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmFuturesExchanges_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The password comes from system settings and is appended before any fill or
            ' navigation in this handler.
            cnPririnor.ConnectionString &= ";password=" & Common.clsCommon.SystemSettings.DataSourcePassword
            daMarkets.SelectCommand.Parameters("@Region").Value = Common.clsCommon.SystemSettings.FuturesMarkets
            daMarkets.Fill(Me.dsLookup)
            Me.TableName = "cmnFuturesExchanges_select"
            DataAdapter = daFuturesExchanges
            Me.DataSet = dsFuturesExchanes
            Connection = cnPririnor
            MoveFirstProcedure = "cmnFuturesExchanges_MoveFirst"
            MoveNextProcedure = "cmnFuturesExchanges_MoveNext"
            MovePreviousProcedure = "cmnFuturesExchanges_MovePrevious"
            MoveLastProcedure = "cmnFuturesExchanges_MoveLast"
            DataSourceTableName = "cmnFuturesExchanges"
            IdFieldName = "ID"
            ' Called last so every setting above is already in place.
            MoveFirst()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
