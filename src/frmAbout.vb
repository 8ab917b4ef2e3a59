''' <summary>
''' The About window. It lives as long as the program, with its window handle made at start, and
''' shows TrayHost's delay-until-accepted prompts on the UI thread.
''' </summary>
Public Class frmAbout
    Inherits Form

    Public Delegate Function ShowDelayInevitable_Delegate(promptMessage As String, deadlineMessage As String, promptIntervalMinutes As Integer, deadlineHours As Integer, deadlinePromptDurationSeconds As Integer, acceptButtonText As String, timeRemaining As TimeSpan, keepOnTop As Boolean) As Boolean

    Public Sub New()
        Text = AppContext.LanguageTool.GetLanguageValue("About", "")
        Icon = AppContext.TrayIcon
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(300, 110)
        Dim info As New Label With {.Text = "SelmeTo" & vbCrLf & AppContext.LanguageTool.GetLanguageValue("Version", "") & " " & ConfigStore.ProgramVersion.ToString(), .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
        Dim ok As New Button With {.Text = AppContext.LanguageTool.GetLanguageValue("OK", ""), .Dock = DockStyle.Bottom}
        AddHandler ok.Click, Sub() Hide()
        Controls.Add(info)
        Controls.Add(ok)
        AcceptButton = ok
    End Sub

    ''' <summary>Closing by the user only hides the window, so that its handle stays for the prompts.</summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub

    ''' <summary>
    ''' While time remains: promptMessage, the time left and the accept button; True when that
    ''' button is pressed, False when the window closes otherwise or the time runs out. With no
    ''' time left: deadlineMessage, closed after deadlinePromptDurationSeconds. keepOnTop keeps the
    ''' window above the others.
    ''' </summary>
    Public Function ShowDelayInevitableDialog(promptMessage As String, deadlineMessage As String, promptIntervalMinutes As Integer, deadlineHours As Integer, deadlinePromptDurationSeconds As Integer, acceptButtonText As String, timeRemaining As TimeSpan, keepOnTop As Boolean) As Boolean
        Dim deadline As Date = Now + timeRemaining
        Using prompt As New Form With {.Text = "SelmeTo", .Icon = AppContext.TrayIcon, .ClientSize = New Size(360, 140), .StartPosition = FormStartPosition.CenterScreen, .FormBorderStyle = FormBorderStyle.FixedDialog, .MaximizeBox = False, .MinimizeBox = False, .TopMost = keepOnTop}
            Dim message As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .Name = "Message"}
            Dim clock As New Timer With {.Interval = 1000}
            prompt.Controls.Add(message)
            If timeRemaining > TimeSpan.Zero Then
                Dim accept As New Button With {.Text = acceptButtonText, .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom, .Name = "Accept"}
                prompt.Controls.Add(accept)
                prompt.AcceptButton = accept
                Dim showTimeLeft As Action = Sub()
                                                 Dim left As TimeSpan = deadline - Now
                                                 If left <= TimeSpan.Zero Then prompt.Close()
                                                 message.Text = promptMessage & vbCrLf & vbCrLf & AppContext.LanguageTool.GetLanguageValue("Time left", "") & ": " & New TimeSpan(left.Days, left.Hours, left.Minutes, left.Seconds).ToString()
                                             End Sub
                showTimeLeft()
                AddHandler clock.Tick, Sub() showTimeLeft()
            Else
                message.Text = deadlineMessage
                clock.Interval = Math.Max(1, deadlinePromptDurationSeconds) * 1000
                AddHandler clock.Tick, Sub() prompt.Close()
            End If
            clock.Start()
            Dim accepted As Boolean = prompt.ShowDialog() = DialogResult.OK
            clock.Dispose()
            Return accepted
        End Using
    End Function
End Class
