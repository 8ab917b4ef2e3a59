' Routes each log level to the shared Logger.LogMessage, always passing 0 as the first argument.
' The exception overloads build the message from a format resource with the exception's message
' and stack trace.
Namespace Logging
    Public Class LoggingHelper
        Implements ILoggingHelper

#Region "Methods"
        Public Sub LogInformational(ByVal message As String) Implements ILoggingHelper.LogInformational
            Logger.LogMessage(0, modEnums.LogType.Info, message)
        End Sub

        Public Sub LogWarning(ByVal message As String) Implements ILoggingHelper.LogWarning
            Logger.LogMessage(0, modEnums.LogType.Warning, message)
        End Sub

        Public Sub LogError(ByVal message As String) Implements ILoggingHelper.LogError
            ' Only the error level passes the extra True argument to LogMessage.
            Logger.LogMessage(0, modEnums.LogType.LTError, message, True)
        End Sub

        Public Sub LogException(ByVal ex As System.Exception) Implements ILoggingHelper.LogException
            ' Only ex.Message and ex.StackTrace are formatted, so inner exceptions are not
            ' written.
            Logger.LogMessage(0, modEnums.LogType.LTError, String.Format(ResourceStrings.GetString(38981), ex.Message, ex.StackTrace))
        End Sub

        Public Sub LogException(ByVal ex As System.Exception, ByVal additionalInfo As String) Implements ILoggingHelper.LogException
            ' additionalInfo fills the first format slot, ahead of the message and the stack
            ' trace.
            Logger.LogMessage(0, modEnums.LogType.LTError, String.Format(ResourceStrings.GetString(38958), additionalInfo, ex.Message, ex.StackTrace))
        End Sub
#End Region

    End Class
End Namespace
