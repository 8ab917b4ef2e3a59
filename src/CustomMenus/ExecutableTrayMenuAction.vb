' Holds the tray-menu action that launches a program, plus the ScriptParameter value type. Execute
' joins Executable and Arguments with one space, passes the result through EvvaLinReplacements and
' hands it to the utility Shell call. Any exception is logged and swallowed, so a failed launch
' does not escape the menu click. GetActionType reports EXE, which the repository compares against
' MENU to decide whether to wire a click handler.
Imports SelmeTo.Logging

Namespace CustomMenus
Public Class ExecutableTrayMenuAction
    Implements ITrayMenuAction
    Private Const _actionType As modEnums.TrayMenuActionType = modEnums.TrayMenuActionType.EXE
    Public ReadOnly Executable As String
    Public ReadOnly Arguments As String
    Private _logger As ILoggingHelper
    Private _utilityFunctions As IUtilityFunctions

    Public Sub New(executable As String, arguments As String, logger As ILoggingHelper, utilityFunctionsWrapper As IUtilityFunctions)
        Me.Executable = executable
        Me.Arguments = arguments
        _logger = logger
        _utilityFunctions = utilityFunctionsWrapper
    End Sub

    Public Sub Execute(sender As Object, args As EventArgs) Implements ITrayMenuAction.Execute
        Try
            ' With empty Arguments the command still ends in a space, e.g. "tool.exe ".
            _utilityFunctions.Shell(_utilityFunctions.EvvaLinReplacements(String.Format("{0} {1}", Executable, Arguments)), AppWinStyle.NormalFocus, False, -1)
        Catch ex As Exception
            _logger.LogException(ex, "Error attempting to execute menu item")
        End Try
    End Sub


    Public Function GetActionType() As modEnums.TrayMenuActionType Implements ITrayMenuAction.GetActionType
        Return _actionType
    End Function
End Class

Public Class ScriptParameter
    Public ReadOnly Name As String
    Public ReadOnly Type As modEnums.ScriptParameterTypes
    Public ReadOnly Description As String
    Public ReadOnly IsReadOnly As Boolean
    Private _value As String

    Public Sub New(name As String, type As modEnums.ScriptParameterTypes, description As String, defaultValue As String, isReadOnly As Boolean)
        Me.Type = type
        Me.Name = name
        Me.Description = description
        _value = defaultValue
        Me.IsReadOnly = isReadOnly
    End Sub

    Public Property Value() As String
        Get
            Return _value
        End Get

        Set(value As String)
            ' Writes to a read-only parameter are ignored without error; only the constructor's
            ' default value can set it.
            If Not IsReadOnly Then
                _value = value
            End If
        End Set
    End Property
End Class

End Namespace
