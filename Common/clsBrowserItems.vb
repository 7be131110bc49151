''' <summary>
''' What frmBrowser lists: the SELECT text, one column width per selected column (0 hides it)
''' and the combo item it is shown under.
''' </summary>
Public Class clsBrowserItems
    Public Property BrowserDataSource() As String = ""
    Public Property BrowserColumnsWidth() As Integer()
    Public Property ComboItem() As String = ""
End Class
