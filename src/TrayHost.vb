' Gives plugins their view of the tray process: plugin calls, the remote service object, console
' numbers and user name all come straight from AppContext. DelayInevitable stores a request in
' fields, takes a shallow clone and starts a background thread on that clone. The thread keeps
' showing a dialog on the about form's UI thread through Invoke, sleeping between prompts, until
' the user accepts or the deadline hours pass. It then runs the end action.
Imports System.Web
Imports EvvaLin.Interfaces

''' <summary>
''' This class provides a container class for the data service as well as the agent and tray
''' </summary>
Friend Class TrayHost
    Implements ITrayHost2


    ''' <summary>
    ''' Forwards to the remote service; on an exception the message is logged and Nothing is
    ''' returned to the plugin.
    ''' </summary>
    Public Function CallServicePlugin(ConsoleNumber As Integer, CommandNumber As Integer, Param As Object) As Object Implements ITrayHost.CallServicePlugin
        Dim obFn As Object = Nothing

        Try
            obFn = AppContext.RemoteService.MessageFromTray(ConsoleNumber, CommandNumber, Param)
        Catch ex As Exception
            Logger.ConsoleWriteLine(My.Resources.DebugCallError & ex.Message, False)
        End Try

        Return obFn
    End Function

    ' Provide this for temporary backwards compatibility
    Public ReadOnly Property ServiceObject As Object Implements ITrayHost.ServiceObject
        Get
            Return AppContext.RemoteService
        End Get
    End Property

    Public ReadOnly Property ConsoleNumber As Integer Implements ITrayHost.ConsoleNumber
        Get
            Return AppContext.ConsoleNumber
        End Get
    End Property

    Public ReadOnly Property DesktopConsole As Integer Implements ITrayHost.DesktopConsole
        Get
            Return AppContext.DesktopConsole
        End Get
    End Property

    Public ReadOnly Property UserName As String Implements ITrayHost.UserName
        Get
            Return AppContext.UserName
        End Get
    End Property

    ''' <summary>
    ''' These fields hold the latest DelayInevitable request. Each wait thread runs on its own copy,
    ''' so a second call while a wait is running leaves that wait's values alone.
    ''' </summary>
    Private _callback As Action(Of Boolean)
    Private _promptMessage As String
    Private _deadlineMessage As String
    Private _promptDurationMinutes As Integer
    Private _deadlineHours As Integer
    Private _deadlinePromptDurationSeconds As Integer
    Private _acceptButtonText As String

    ''' <summary>
    ''' Prompts the user until they accept or the deadline passes, then runs the end action
    ''' </summary>
    Public Sub DelayInevitable(endAction As Action(Of Boolean), promptMessage As String, deadlineMessage As String, promptIntervalMinutes As Integer, deadlineHours As Integer, deadlinePromptDurationSeconds As Integer, acceptButtonText As String) Implements ITrayHost2.DelayInevitable
        Try
            Me._promptMessage = promptMessage
            Me._deadlineMessage = deadlineMessage
            Me._promptDurationMinutes = promptIntervalMinutes
            Me._deadlineHours = deadlineHours
            Me._deadlinePromptDurationSeconds = deadlinePromptDurationSeconds
            Me._acceptButtonText = acceptButtonText
            Me._callback = endAction
            ' The clone is taken after every field is set, so the thread's copy carries exactly
            ' this request.
            Dim request As TrayHost = DirectCast(MemberwiseClone(), TrayHost)
            ' As a background thread it does not keep the process alive when the application
            ' exits.
            Dim delayThread As Threading.Thread = New Threading.Thread(AddressOf request.DelayInevitableThread) With {.IsBackground = True}
            delayThread.Start()
        Catch ex As Exception
            Logger.ConsoleWriteLine(My.Resources.DebugDelayError & ex.Message, False)
        End Try
    End Sub

    Private Sub DelayInevitableThread()
        Try
            Dim startTime As Date = Now
            ' Full deadline as a span, e.g. 4 hours; the remaining time shown each round is this
            ' minus the elapsed time.
            Dim timeRemaining As TimeSpan = New TimeSpan(_deadlineHours, 0, 0)
            Dim callBack As frmAbout.ShowDelayInevitable_Delegate = New frmAbout.ShowDelayInevitable_Delegate(AddressOf AppContext.AboutForm.ShowDelayInevitableDialog)
            Dim parameters As Object() = New Object(7) {}
            ' Loops until the elapsed hours reach the deadline; a deadline of 0 skips the loop and
            ' goes straight to the final prompt.
            While (Now - startTime).TotalHours < _deadlineHours
                callBack = New frmAbout.ShowDelayInevitable_Delegate(AddressOf AppContext.AboutForm.ShowDelayInevitableDialog)
                parameters = New Object(7) {HttpUtility.UrlDecode(_promptMessage), HttpUtility.UrlDecode(_deadlineMessage), _promptDurationMinutes, _deadlineHours, _deadlinePromptDurationSeconds, HttpUtility.UrlDecode(_acceptButtonText), (timeRemaining - (Now - startTime)), False}

                ' Invoke runs the dialog on the form's thread and blocks until it returns; a True
                ' result runs the end action at once and stops prompting.
                If Convert.ToBoolean(AppContext.AboutForm.Invoke(callBack, parameters)) Then
                    _callback(True)
                    Return
                Else
                    'Need to wait until the user clicks accept or the timer expires
                    If (timeRemaining.TotalMinutes - (Now - startTime).TotalMinutes) > _promptDurationMinutes Then
                        ' Sleep thread
                        Threading.Thread.Sleep(_promptDurationMinutes * 60 * 1000)
                    Else
                        ' Last stretch: with a 2 hour deadline and 30 minute interval, prompts
                        ' come at about 0, 30, 60 and 90 minutes, and at 90 no more than 30
                        ' minutes remain, so it sleeps just the remainder.
                        Dim timeLeft As Integer = Convert.ToInt32(((timeRemaining - (Now - startTime)).TotalMilliseconds))
                        ' Non-positive values are skipped, since Sleep rejects negatives other
                        ' than -1 and -1 would wait forever.
                        If timeLeft > 0 Then Threading.Thread.Sleep(timeLeft)
                    End If
                End If
            End While
            ' After the deadline one more dialog is shown, with a remaining time of zero or less.
            callBack = New frmAbout.ShowDelayInevitable_Delegate(AddressOf AppContext.AboutForm.ShowDelayInevitableDialog)
            parameters = New Object() {HttpUtility.UrlDecode(_promptMessage), HttpUtility.UrlDecode(_deadlineMessage), _promptDurationMinutes, _deadlineHours, _deadlinePromptDurationSeconds, HttpUtility.UrlDecode(_acceptButtonText), (timeRemaining - (Now - startTime)), False}

            ' The end action receives True whichever result the dialog returns.
            If Convert.ToBoolean(AppContext.AboutForm.Invoke(callBack, parameters)) Then
                _callback(True)
            Else
                _callback(True)
            End If
        Catch ex As Exception
            ' Exceptions from the dialog or the end action are logged here and end the thread.
            Logger.ConsoleWriteLine(My.Resources.DebugDelayThreadError & ex.Message, False)
        End Try
    End Sub
End Class
