''' <summary>
''' Plays the back-office program's part: fills the system settings from App.config, makes the
''' user and opens the form named by the first argument.
''' </summary>
Public Module Program

    <STAThread()>
    Public Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        If args.Length = 0 Then
            Console.Error.WriteLine("usage: FuturesExample.exe FORM")
            Environment.Exit(2)
        End If
        Application.Run(OpenForm(args(0)))
    End Sub

    ''' <summary>
    ''' Fills Common.clsCommon.SystemSettings from the appSettings key of each field's name.
    ''' An empty CurrentDate stays today's date.
    ''' </summary>
    Public Sub LoadSettings()
        Dim settings As Common.clsCommon.Settings = Common.clsCommon.SystemSettings
        For Each field As Reflection.FieldInfo In settings.GetType().GetFields()
            Dim value As String = Configuration.ConfigurationManager.AppSettings(field.Name)
            If String.IsNullOrEmpty(value) Then Continue For
            If field.FieldType.IsEnum Then
                field.SetValue(settings, [Enum].Parse(field.FieldType, value))
            Else
                field.SetValue(settings, Convert.ChangeType(value, field.FieldType, Globalization.CultureInfo.InvariantCulture))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates FuturesLibrary.NAME and hands it the user (on the forms' database) where the form
    ''' has CurrentUser, and the system's current date where it has CurrentDate.
    ''' </summary>
    Public Function OpenForm(ByVal name As String) As Form
        LoadSettings()
        Dim user As New Common.clsSecurity
        user.UserId = CInt(Configuration.ConfigurationManager.AppSettings("UserId"))
        user.Connection = New Data.SqlClient.SqlConnection(Configuration.ConfigurationManager.AppSettings("cnPririnor.ConnectionString") &
            ";password=" & Common.clsCommon.SystemSettings.DataSourcePassword)
        Dim formType As Type = Reflection.Assembly.Load("FuturesLibrary").GetType("FuturesLibrary." & name, True, True)
        Dim frm As Form = CType(Activator.CreateInstance(formType), Form)
        Dim userProperty As Reflection.PropertyInfo = formType.GetProperty("CurrentUser")
        If userProperty IsNot Nothing Then userProperty.SetValue(frm, user, Nothing)
        Dim dateProperty As Reflection.PropertyInfo = formType.GetProperty("CurrentDate")
        If dateProperty IsNot Nothing Then dateProperty.SetValue(frm, Common.clsCommon.SystemSettings.CurrentDate, Nothing)
        Return frm
    End Function

End Module
