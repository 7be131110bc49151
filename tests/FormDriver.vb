''' <summary>
''' Drives the forms as a user does: opens them through the start, types, clicks, answers the
''' dialogs they open, and reads the database through the SQL Server stand-in.
''' </summary>
Friend Module FormDriver

    ''' <summary>Opens the form as the start does; a message box while it loads fails the test.</summary>
    Public Function Open(ByVal name As String) As Form
        Dim frm As Form = FuturesExample.Program.OpenForm(name)
        Dim shown As List(Of String) = Answering(AddressOf frm.Show, {})
        Assert.True(shown.Count = 0, String.Join(vbLf, shown))
        Return frm
    End Function

    ''' <summary>A control or component of the form, by its field or control name.</summary>
    Public Function Part(Of T)(ByVal frm As Object, ByVal name As String) As T
        Dim type As Type = frm.GetType()
        Do
            Dim field As Reflection.FieldInfo = type.GetField("_" & name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            If field Is Nothing Then field = type.GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
            If field IsNot Nothing Then Return CType(field.GetValue(frm), T)
            type = type.BaseType
        Loop Until type Is Nothing
        Return CType(CObj(CType(frm, Control).Controls.Find(name, True)(0)), T)
    End Function

    ''' <summary>Clicks the button; like the mouse, the click takes the focus to it first.</summary>
    Public Sub Click(ByVal frm As Form, ByVal name As String)
        Part(Of Button)(frm, name).Focus()
        Part(Of Button)(frm, name).PerformClick()
        Application.DoEvents()
    End Sub

    Public Sub Type(ByVal frm As Form, ByVal name As String, ByVal text As String)
        Dim box As Control = Part(Of Control)(frm, name)
        box.Focus()
        box.Text = text
    End Sub

    ''' <summary>Types into the box and leaves it for the next one, as the Tab key does.</summary>
    Public Sub Enter(ByVal frm As Form, ByVal name As String, ByVal text As String)
        Type(frm, name, text)
        Dim shown As List(Of String) = Leaving(frm, name)
        Assert.True(shown.Count = 0, String.Join(vbLf, shown))
    End Sub

    ''' <summary>Leaves the box for the next one, as the Tab key does; returns the messages shown.</summary>
    Public Function Leaving(ByVal frm As Form, ByVal name As String) As List(Of String)
        Return Answering(Sub() frm.SelectNextControl(Part(Of Control)(frm, name), True, True, True, True), {})
    End Function

    ''' <summary>
    ''' Runs the action; each message box it shows is answered by answer, or with the next of answers
    ''' (OK when none is left), and each dialog form of a type in dialogs is handed to its handler. Returns the
    ''' texts of the message boxes.
    ''' </summary>
    Public Function Answering(ByVal action As Action, ByVal answers() As DialogResult, Optional ByVal dialogs As Dictionary(Of Type, Action(Of Form)) = Nothing, Optional ByVal pump As Boolean = True,
                              Optional ByVal answer As Func(Of String, DialogResult) = Nothing) As List(Of String)
        Dim shown As New List(Of String)
        Dim queue As New Queue(Of DialogResult)(answers)
        Dim handled As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   handled.RemoveWhere(Function(f) Not f.Visible)
                                   For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If handled.Contains(frm) OrElse Not frm.Visible Then Continue For
                                       If frm.GetType().Name = "MessageBoxForm" Then
                                           handled.Add(frm)
                                           Dim text As String = CStr(frm.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(frm))
                                           shown.Add(text)
                                           frm.DialogResult = If(answer IsNot Nothing, answer(text), If(queue.Count > 0, queue.Dequeue(), DialogResult.OK))
                                       ElseIf dialogs IsNot Nothing AndAlso dialogs.ContainsKey(frm.GetType()) Then
                                           handled.Add(frm)
                                           Dim dialog As Form = frm
                                           shown.AddRange(Answering(Sub() dialogs(dialog.GetType())(dialog), {}, Nothing, False))
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
            If pump Then Application.DoEvents()
        Finally
            timer.Stop()
        End Try
        Return shown
    End Function

    ''' <summary>For Answering: the handler that chooses, in frmBrowser, the row whose second column holds text.</summary>
    Public Function Picking(ByVal text As String) As Dictionary(Of Type, Action(Of Form))
        Return New Dictionary(Of Type, Action(Of Form)) From {{GetType(Common.frmBrowser),
            Sub(browser)
                Dim grid As DataGridView = Part(Of DataGridView)(browser, "grdRows")
                grid.CurrentCell = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(1).Value.Equals(text)).Cells(1)
                Click(browser, "btnOK")
            End Sub}}
    End Function

    Private ReadOnly ConnectionString As String = Configuration.ConfigurationManager.AppSettings("cnPririnor.ConnectionString") &
        ";password=" & Configuration.ConfigurationManager.AppSettings("DataSourcePassword")

    ''' <summary>Runs an INSERT and returns the id it gave.</summary>
    Public Function Insert(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Return CInt(Rows(sql & "; SELECT @@IDENTITY", values).Rows(0)(0))
    End Function

    ''' <summary>The rows of a query on the database the forms use.</summary>
    Public Function Rows(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        Using cn As New System.Data.SqlClient.SqlConnection(ConnectionString)
            Dim da As New System.Data.SqlClient.SqlDataAdapter(sql, cn)
            For i As Integer = 0 To values.Length - 1 Step 2
                da.SelectCommand.Parameters.AddWithValue(CStr(values(i)), values(i + 1))
            Next
            Dim table As New DataTable
            da.Fill(table)
            Return table
        End Using
    End Function

End Module
