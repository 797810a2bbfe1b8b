' What the tests against the stand-ins set up first: the texts of W() (Const_Load) and GarlaVex's web-service URLs.
Friend Module StandIn

    ''' <summary>
    ''' Mono's settings provider reads the config of the entry assembly, which the xunit runner's test domain lacks, so the
    ''' URLs of the test dll's .config (section GarlaVex.My.MySettings) are handed to GarlaVex's settings here.
    ''' </summary>
    Sub Prepare()
        Const_Load()
        Dim settings As Object = GetType(COMDB).Assembly.GetType("GarlaVex.My.MySettings").GetProperty("Default").GetValue(Nothing)
        For Each s As Configuration.SettingElement In CType(Configuration.ConfigurationManager.OpenExeConfiguration(Configuration.ConfigurationUserLevel.None).GetSection("applicationSettings/GarlaVex.My.MySettings"), Configuration.ClientSettingsSection).Settings
            settings(s.Name) = s.Value.ValueXml.InnerText
        Next
    End Sub

End Module
