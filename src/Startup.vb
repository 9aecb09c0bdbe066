Imports System.Configuration

''' <summary>The start: fills the session values and opens the Import Purchase screen.</summary>
Public Module Startup

    ''' <summary>The first argument, when given, is the number of a voucher to open.</summary>
    Public Sub Main(ByVal args As String())
        LoadSettings(args)
        Application.Run(New POUpdtIMP)
    End Sub

    ''' <summary>
    ''' Reads GlobalModule's values from App.config's appSettings, each under its own name;
    ''' sComponentPath is the program's folder and sLinkDoc the first argument, if any.
    ''' </summary>
    Public Sub LoadSettings(ByVal args As String())
        Dim settings As KeyValueConfigurationCollection = ConfigurationManager.OpenExeConfiguration(GetType(Startup).Assembly.Location).AppSettings.Settings
        For Each field As Reflection.FieldInfo In GetType(GlobalModule).GetFields()
            If settings(field.Name) IsNot Nothing Then field.SetValue(Nothing, Convert.ChangeType(settings(field.Name).Value, field.FieldType))
        Next
        sComponentPath = My.Application.Info.DirectoryPath
        sLinkDoc = If(args.Length > 0, args(0), "")
    End Sub

End Module
