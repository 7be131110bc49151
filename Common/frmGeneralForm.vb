''' <summary>
''' The base of the back office's plain forms (reports and processing forms).
''' </summary>
Public Class frmGeneralForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        RightToLeft = System.Windows.Forms.RightToLeft.Yes
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        AdaptForMono(Controls)
        MyBase.OnLoad(e)
    End Sub

    ''' <summary>
    ''' Mono refuses to close a form while a bound number box is empty; the form closes as it does
    ''' on .NET, unless a FormClosing handler cancels.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        e.Cancel = False
        MyBase.OnFormClosing(e)
    End Sub

    ''' <summary>
    ''' The designers list a DataSet with "Table.Column" members in their combo boxes; Mono's combo
    ''' cannot find a value through such a path, so each one is pointed at its table. Mono's date
    ''' picker takes only text in the form it shows itself, so bound dates reach it in that form.
    ''' </summary>
    Private Shared Sub AdaptForMono(ByVal children As Control.ControlCollection)
        For Each child As Control In children
            Dim list As ListControl = TryCast(child, ListControl)
            Dim source As DataSet = If(list Is Nothing, Nothing, TryCast(list.DataSource, DataSet))
            If source IsNot Nothing AndAlso list.DisplayMember.Contains(".") Then
                Dim display() As String = list.DisplayMember.Split("."c)
                Dim value As String = list.ValueMember.Substring(list.ValueMember.IndexOf("."c) + 1)
                list.DataSource = source.Tables(display(0))
                list.DisplayMember = display(1)
                list.ValueMember = value
            End If
            Dim picker As DateTimePicker = TryCast(child, DateTimePicker)
            If picker IsNot Nothing Then
                Dim pattern As String = If(picker.Format = DateTimePickerFormat.Custom, picker.CustomFormat, If(picker.Format = DateTimePickerFormat.Short, "d", If(picker.Format = DateTimePickerFormat.Time, "T", "D")))
                For Each binding As Binding In child.DataBindings
                    AddHandler binding.Format, Sub(sender As Object, args As ConvertEventArgs)
                                                   If TypeOf args.Value Is Date Then
                                                       args.Value = CDate(args.Value).ToString(pattern)
                                                   ElseIf IsDBNull(args.Value) Then
                                                       args.Value = ""
                                                   End If
                                               End Sub
                Next
            End If
            AdaptForMono(child.Controls)
        Next
    End Sub

End Class
