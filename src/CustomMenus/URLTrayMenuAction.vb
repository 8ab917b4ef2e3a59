' Opens a stored address through BrowseURL when a tray menu entry is triggered. Unlike the script
' and service actions, it never contacts the remote service, and any failure is logged instead of
' reaching the caller.
Namespace CustomMenus
    Public Class URLTrayMenuAction
        Implements ITrayMenuAction

        Private Const ActionType As modEnums.TrayMenuActionType = modEnums.TrayMenuActionType.URL

        Public ReadOnly Url As String
        Private _utilityFunctionsWrapper As IUtilityFunctions
        Private _logger As SelmeTo.Logging.ILoggingHelper

        Public Sub New(ByVal url As String, ByVal utilityFunctionsWrapper As IUtilityFunctions, ByVal logger As SelmeTo.Logging.ILoggingHelper)
            Me.Url = url
            Me._utilityFunctionsWrapper = utilityFunctionsWrapper
            Me._logger = logger
        End Sub

        Public Sub Execute(ByVal sender As Object, ByVal args As System.EventArgs) Implements ITrayMenuAction.Execute
            Try
                ' The Url is passed as stored, without the EvvaLinReplacements step that the
                ' script and service actions apply.
                _utilityFunctionsWrapper.BrowseURL(Url)
            Catch ex As Exception
                ' Errors from BrowseURL are logged with context and swallowed, so the
                ' event-handler caller sees no exception.
                _logger.LogException(ex, ResourceStrings.GetString(39059))
            End Try
        End Sub

        Public Function GetActionType() As modEnums.TrayMenuActionType Implements ITrayMenuAction.GetActionType
            Return modEnums.TrayMenuActionType.URL
        End Function
    End Class
End Namespace
