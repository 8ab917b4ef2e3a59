' Logging contract with three severity levels and exception logging, optionally with extra
' context.
Namespace Logging
	Public Interface ILoggingHelper
		Sub LogInformational(message As String)
		Sub LogWarning(message As String)
		Sub LogError(message As String)
		Sub LogException(ex As Exception)
		Sub LogException(ex As Exception, additionalInfo As String)
	End Interface
End Namespace
