Namespace My
    ''' <summary>The program's settings, read from SelmeTo.exe.config (src\App.config).</summary>
    Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Friend Shared ReadOnly Property [Default] As MySettings = CType(Synchronized(New MySettings()), MySettings)

        ''' <summary>The agent service's .NET Remoting address.</summary>
        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.DefaultSettingValue("tcp://localhost:8737/AgentService")>
        Public ReadOnly Property ServiceUrl As String
            Get
                Return CStr(Me("ServiceUrl"))
            End Get
        End Property

        ''' <summary>The agent's base key under LocalMachine, ending with a backslash.</summary>
        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.DefaultSettingValue("SOFTWARE\SelmeTo\")>
        Public ReadOnly Property AgentBaseKey As String
            Get
                Return CStr(Me("AgentBaseKey"))
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module
End Namespace
