' Stand-in for the outside library EvvaLin.Interfaces (not available here): the interfaces that
' SelmeTo and its tray plug-ins use, with only the members that they call.
Namespace EvvaLin.Interfaces
    ''' <summary>A tray plug-in, created from an assembly in the Plugins folder.</summary>
    Public Interface ITray
        ReadOnly Property CommandNumber As Integer
        Sub Initialize(host As ITrayHost)
        Sub Decommision()
    End Interface

    ''' <summary>What the tray hands to each plug-in.</summary>
    Public Interface ITrayHost
        Function CallServicePlugin(ConsoleNumber As Integer, CommandNumber As Integer, Param As Object) As Object
        ReadOnly Property ServiceObject As Object
        ReadOnly Property ConsoleNumber As Integer
        ReadOnly Property DesktopConsole As Integer
        ReadOnly Property UserName As String
    End Interface

    Public Interface ITrayHost2
        Inherits ITrayHost
        Sub DelayInevitable(endAction As Action(Of Boolean), promptMessage As String, deadlineMessage As String, promptIntervalMinutes As Integer, deadlineHours As Integer, deadlinePromptDurationSeconds As Integer, acceptButtonText As String)
    End Interface

    ''' <summary>The agent service as the tray reaches it.</summary>
    Public Interface IRemoteService
        Function MessageFromTray(ConsoleNumber As Integer, CommandNumber As Integer, Param As Object) As Object
        Sub SendScreenShot(text As String)
    End Interface

    Public Interface IRemoteService2
        Inherits IRemoteService
    End Interface

    Public Interface ISystemSettings
        Function GetProcessBaseRegistryKeyPath() As String
        Function IsUserInteractive() As Boolean
    End Interface

    Public Interface IClientCrypto
        Inherits IDisposable
        Function Decrypt(text As String) As String
    End Interface

    Public Interface IClientCryptoFactory
        Function CreateClientCryptor(name As String) As IClientCrypto
    End Interface

    Namespace Services
        ''' <summary>Command numbers of the agent service's own tray requests.</summary>
        Public Enum TrayMessageEventType
            RunService = -8
            RunScript = -9
        End Enum
    End Namespace
End Namespace
