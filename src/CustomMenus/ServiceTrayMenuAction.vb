' Starts an executable through the remote service when a tray menu entry is triggered. Executable
' and Arguments are kept as given and expanded by EvvaLinReplacements only at Execute time. The
' expanded pair is sent as a RunService message, and any failure is logged rather than rethrown.
Namespace CustomMenus
    Public Class ServiceTrayMenuAction
        Implements ITrayMenuAction

        Private Const ActionType As modEnums.TrayMenuActionType = modEnums.TrayMenuActionType.SVCEXE

        Public ReadOnly Executable As String
        Public ReadOnly Arguments As String

        Private _remoteAgentService As EvvaLin.Interfaces.IRemoteService2
        Private _logger As SelmeTo.Logging.ILoggingHelper
        Private _utilityFunctionsWrapper As IUtilityFunctions

        ''' <summary>
        ''' The argument order here (logger, utility wrapper, remote service) differs from
        ''' ScriptTrayMenuAction's, so callers must match it by position.
        ''' </summary>
        Public Sub New(ByVal executable As String, ByVal arguments As String, ByVal logger As SelmeTo.Logging.ILoggingHelper, ByVal utilityFunctionsWrapper As IUtilityFunctions, ByVal remoteAgentService As EvvaLin.Interfaces.IRemoteService2)
            Me.Executable = executable
            Me.Arguments = arguments
            Me._remoteAgentService = remoteAgentService
            Me._logger = logger
            Me._utilityFunctionsWrapper = utilityFunctionsWrapper
        End Sub

        Public Sub Execute(ByVal sender As Object, ByVal args As System.EventArgs) Implements ITrayMenuAction.Execute
            Try
                ' Expansion runs on every click, so the values sent can change between clicks; the
                ' payload is executable first, arguments second.
                _remoteAgentService.MessageFromTray(0, EvvaLin.Interfaces.Services.TrayMessageEventType.RunService, {_utilityFunctionsWrapper.EvvaLinReplacements(Executable), _utilityFunctionsWrapper.EvvaLinReplacements(Arguments)})
            Catch ex As Exception
                ' The caught exception is logged with context and swallowed, so the click handler
                ' never raises.
                _logger.LogException(ex, ResourceStrings.GetString(39085))
            End Try
        End Sub

        Public Function GetActionType() As modEnums.TrayMenuActionType Implements ITrayMenuAction.GetActionType
            Return modEnums.TrayMenuActionType.SVCEXE
        End Function
    End Class
End Namespace
