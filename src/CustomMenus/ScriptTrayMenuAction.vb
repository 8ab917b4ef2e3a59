' Runs a remote script from a tray menu entry. A parameter block of name=value pairs is parsed
' into ScriptParameter objects at construction, or a ready list is taken as given. On Execute,
' editable parameters are first filled in by the user. Every parameter is then expanded and joined
' into one string, which is sent with the script ID to the remote service. Parse errors surface
' from the string constructor, while failures during Execute are logged and swallowed.
Namespace CustomMenus
    Public Class ScriptTrayMenuAction
        Implements SelmeTo.CustomMenus.ITrayMenuAction

        Private Const ActionType As modEnums.TrayMenuActionType = modEnums.TrayMenuActionType.SCRIPT

        Public ReadOnly ScriptID As String
        Public ReadOnly ScriptParameters As System.Collections.Generic.IEnumerable(Of ScriptParameter)

        Private _remoteAgentService As EvvaLin.Interfaces.IRemoteService2
        Private _utilityFunctionsWrapper As IUtilityFunctions
        Private _logger As SelmeTo.Logging.ILoggingHelper

        Public Sub New(ByVal scriptID As String, ByVal parameters As String, ByVal remoteAgentService As EvvaLin.Interfaces.IRemoteService2, ByVal utilityFunctions As IUtilityFunctions, ByVal logger As SelmeTo.Logging.ILoggingHelper)
            Me.ScriptID = scriptID
            ' Parsing happens here, so a malformed block throws ArgumentException out of the
            ' constructor, and a Nothing block throws as soon as Split is called on it.
            Me.ScriptParameters = BuildParametersCollection(parameters)
            Me._remoteAgentService = remoteAgentService
            Me._utilityFunctionsWrapper = utilityFunctions
            Me._logger = logger
        End Sub

        Public Sub New(ByVal scriptID As String, ByVal parameters As IEnumerable(Of ScriptParameter), ByVal remoteAgentService As EvvaLin.Interfaces.IRemoteService2, ByVal utilityFunctions As IUtilityFunctions, ByVal logger As SelmeTo.Logging.ILoggingHelper)
            Me.ScriptID = scriptID
            ' The sequence is stored as given and enumerated twice in Execute (once by Where, once
            ' by Select), so a lazily built sequence is evaluated again each time.
            Me.ScriptParameters = parameters
            Me._remoteAgentService = remoteAgentService
            Me._utilityFunctionsWrapper = utilityFunctions
            Me._logger = logger
        End Sub

        Public Sub Execute(ByVal sender As Object, ByVal args As System.EventArgs) Implements ITrayMenuAction.Execute
            Try
                Dim runScriptParamsStr As String = String.Empty
                ' Only editable parameters are offered to the user; ToList fixes that set so the
                ' Any check and the prompt see the same items, while the join below reads
                ' ScriptParameters again.
                Dim editScriptArgs As System.Collections.Generic.IEnumerable(Of ScriptParameter) = ScriptParameters.Where(Function(x) x.IsReadOnly = False).ToList()
                If editScriptArgs.Any Then
                    ' A False result means the user cancelled, so nothing is sent to the remote
                    ' service.
                    If _utilityFunctionsWrapper.PopulateScriptParametersValuesFromUser(editScriptArgs) = False Then
                        'user cancelled
                        Return
                    End If
                End If

                ' Each parameter becomes one formatted name/value entry joined by the separator
                ' resource; ToArray forces the Select to run inside the Try, so the
                ' ArgumentExceptions below are caught and logged here.
                runScriptParamsStr = String.Join(ResourceStrings.GetString(35794), ScriptParameters.Select(Function(x)
                                                                                                            Dim paramValue As String = _utilityFunctionsWrapper.EvvaLinReplacements(x.Value)
                                                                                                            ' A name or expanded value containing the separator
                                                                                                            ' would split into extra entries in the joined
                                                                                                            ' string, so either case aborts the whole send.
                                                                                                            If x.Name.Contains(ResourceStrings.GetString(35794)) Then
                                                                                                                Throw New ArgumentException(ResourceStrings.GetString(39140))
                                                                                                            End If
                                                                                                            If paramValue.Contains(ResourceStrings.GetString(35794)) Then
                                                                                                                Throw New ArgumentException(ResourceStrings.GetString(39116))
                                                                                                            End If
                                                                                                            ' Resource 39136 is stripped from the name here, the
                                                                                                            ' same stripping BuildParametersCollection applies
                                                                                                            ' to names it parses.
                                                                                                            Return String.Format(ResourceStrings.GetString(39125), x.Name.Replace(ResourceStrings.GetString(39136), ""), paramValue)
                                                                                                        End Function).ToArray())

                ' The payload is a two-element array: script ID first, joined parameter string
                ' second.
                _remoteAgentService.MessageFromTray(0, EvvaLin.Interfaces.Services.TrayMessageEventType.RunScript, {ScriptID, runScriptParamsStr})
            Catch ex As Exception
                ' Any failure, including the separator checks and the user prompt, is logged with
                ' context and not rethrown, so the menu click never raises.
                _logger.LogException(ex, ResourceStrings.GetString(39772))
            End Try
        End Sub

        Public Function GetActionType() As modEnums.TrayMenuActionType Implements ITrayMenuAction.GetActionType
            Return modEnums.TrayMenuActionType.SCRIPT
        End Function

        ''' <summary>
        ''' Converts the runScript data block of parameters into a collection of parameter objects
        ''' </summary>
        ''' <param name="data"></param>
        ''' <returns></returns>
        Public Shared Function BuildParametersCollection(ByVal data As String) As IEnumerable(Of ScriptParameter)
            Dim bldr As New List(Of ScriptParameter)
            ' Pieces are split on '|' with empty entries dropped, so "a=1||b=2" yields two
            ' parameters and an empty string yields an empty list.
            For Each param As String In data.Split(New Char() {"|"c}, System.StringSplitOptions.RemoveEmptyEntries)
                Dim delimIndex As Integer = param.IndexOf("="c)
                ' IndexOf returns -1 when there is no '=' and 0 when the name is empty; either
                ' case rejects the whole block.
                If delimIndex < 1 Then
                    Throw New ArgumentException(String.Format(ResourceStrings.GetString(39681), data))
                End If
                Dim paramName = param.Substring(0, delimIndex).Replace(ResourceStrings.GetString(39136), "")
                ' Only the first '=' splits, so "a=b=c" gives name "a" and value "b=c".
                Dim paramValue = param.Substring(delimIndex + 1)
                Dim displayName = paramName
                Dim _isReadOnly As Boolean = True
                ' Splitting on '@' gives one more piece than there are '@' characters, so this
                ' tests for exactly two: "@Label@" qualifies, while "x@y" and "@a@b@" do not.
                If (paramValue.Split(New Char() {"@"c}).Length - 1) = 2 Then
                    'The value carries the display name instead of a default value, so take the display name from it and clear the value so that it will accept a user entry.
                    displayName = paramValue.Replace(ResourceStrings.GetString(39138), "")
                    _isReadOnly = False
                    paramValue = String.Empty
                End If

                ' Parameters stay read-only with their parsed value as default unless the two-'@'
                ' case made them editable; the type is always UnknownType here.
                Dim p As New ScriptParameter(paramName, modEnums.ScriptParameterTypes.UnknownType, displayName, paramValue, _isReadOnly)
                bldr.Add(p)
            Next

            Return bldr
        End Function
    End Class
End Namespace
