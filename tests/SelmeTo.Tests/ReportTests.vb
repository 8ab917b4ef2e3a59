Imports Microsoft.Win32

''' <summary>
''' Each test drives the Report window opened from the tray menu. The constructor saves one HKLM
''' value and one HKCU value the tests change, and Dispose writes them back.
''' </summary>
Public Class ReportTests
    Implements IDisposable

    Private ReadOnly _service As New RecordingService()
    Private ReadOnly _settingsKey As String = RegistryPaths.BaseKey & "TraySettings"
    Private ReadOnly _emailKey As String = RegistryPaths.BaseKey & ResourceStrings.GetString(46864)
    Private ReadOnly _savedTicketMode As Object
    Private ReadOnly _savedEmail As Object

    Public Sub New()
        AppContext.RemoteService = _service
        ' CreateSubKey opens or creates the key; GetValue gives Nothing when the value is absent,
        ' and Restore then treats it as a value to delete.
        _savedTicketMode = Registry.LocalMachine.CreateSubKey(_settingsKey).GetValue("37")
        _savedEmail = Registry.CurrentUser.CreateSubKey(_emailKey).GetValue(ResourceStrings.GetString(46869))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Restore(Registry.LocalMachine.CreateSubKey(_settingsKey), "37", _savedTicketMode)
        Restore(Registry.CurrentUser.CreateSubKey(_emailKey), ResourceStrings.GetString(46869), _savedEmail)
    End Sub

    Private Shared Sub Restore(key As RegistryKey, name As String, value As Object)
        ' Passing False lets a value that was never there be deleted without an exception.
        If value Is Nothing Then key.DeleteValue(name, False) Else key.SetValue(name, value)
        key.Close()
    End Sub

    ''' <summary>
    ''' Opens Report from the tray menu's item and runs one step at each tick while it is shown;
    ''' a message box that a step raises is counted and closed first. Gives the count.
    ''' </summary>
    Private Shared Function Drive(ParamArray steps As Action(Of Report)()) As Integer
        Dim boxes As Integer = 0
        Dim index As Integer = 0
        Using driver As New Timer With {.Interval = 200}
            AddHandler driver.Tick, Sub()
                                        Dim report As Report = Application.OpenForms.OfType(Of Report)().FirstOrDefault()
                                        ' Any visible form other than Report is taken as a message
                                        ' box raised by the last step.
                                        Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) TypeOf f IsNot Report AndAlso f.Visible)
                                        ' A box is always closed before the next step runs, so
                                        ' each tick does at most one thing.
                                        If box IsNot Nothing Then
                                            boxes += 1
                                            box.Close()
                                        ElseIf report IsNot Nothing AndAlso index < steps.Length Then
                                            index += 1
                                            ' The index moves before the step runs, so a step that
                                            ' throws is not repeated on a later tick.
                                            steps(index - 1)(report)
                                        End If
                                    End Sub
            driver.Start()
            ' Drive relies on this call returning only once Report has closed, since the timer is
            ' disposed and the count returned right after.
            AppContext.MenuItem_Click(New ToolStripMenuItem("Check In Ticket", Nothing, Nothing, "Check In Ticket"), EventArgs.Empty)
        End Using
        Return boxes
    End Function

    Private Shared Function Fill(email As String, secondary As String, subject As String, Optional details As String = "") As Action(Of Report)
        Return Sub(report)
                   report.EmailTextBox.Text = email
                   report.SecondaryEmailTextBox.Text = secondary
                   report.SubjectTextBox.Text = subject
                   report.DetailsTextBox.Text = details
                   ' BeginInvoke lets this tick finish first, so a message box that Save raises is
                   ' seen and closed by a later tick.
                   report.BeginInvoke(New Action(AddressOf report.SaveButton.PerformClick))
               End Sub
    End Function

    Private Shared ReadOnly StaysOpenThenCancel As Action(Of Report) = Sub(report)
                                                                            Assert.True(report.Visible)
                                                                            ' The visibility check proves the step before it was
                                                                            ' refused; Cancel then ends Drive.
                                                                            report.BeginInvoke(New Action(AddressOf report.CancelButton.PerformClick))
                                                                        End Sub

    ''' <summary>How many handlers of Report forms the language tool's CultureInfoChanged holds.</summary>
    Private Shared Function ReportHandlerCount() As Integer
        ' The event's private backing field holds the combined delegate of all subscribers.
        Dim handlers As [Delegate] = DirectCast(GetType(LTLanguage).GetField("CultureInfoChangedEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(AppContext.LanguageTool), [Delegate])
        ' With no subscribers the field is Nothing, which counts as 0.
        Return If(handlers Is Nothing, 0, handlers.GetInvocationList().Count(Function(handler) TypeOf handler.Target Is Report))
    End Function

    <Fact>
    Public Sub RefusalsKeepTheWindowOpenAndSendNothing()
        ' An empty subject and then an invalid secondary address each raise one box. The window
        ' stays open, so the count is 2.
        Assert.Equal(2, Drive(Fill("jo@example.org", "", ""), Fill("jo@example.org", "not an address", "Printer"), StaysOpenThenCancel))
        Registry.LocalMachine.CreateSubKey(_settingsKey).SetValue("37", "True")
        ' With value "37" set to "True", "jo" is refused as an email; after the value is deleted,
        ' the same "jo" is accepted.
        Assert.Equal(1, Drive(Fill("jo", "", "Printer"), StaysOpenThenCancel))
        ' A refusal never reaches the service.
        Assert.Empty(_service.Calls)
        ' A closed report leaves no handler on the language tool.
        Assert.Equal(0, ReportHandlerCount())
    End Sub

    <Fact>
    Public Sub GoodFieldsSendOneRecordAndTheEmailIsRemembered()
        Registry.LocalMachine.CreateSubKey(_settingsKey).DeleteValue("37", False)
        Assert.Equal(0, Drive(Fill("jo", "jo@example.org", "Printer jams", "Floor 2")))
        Dim call1 As Tuple(Of Integer, Integer, Object) = _service.Calls.Single()
        Assert.Equal(-6, call1.Item2)
        ' Command -6 carries the email, the escaped secondary email, subject and details, then
        ' "Send" and the escaped user name, in a 13-entry array.
        Assert.Equal({Nothing, "jo", "jo%40example.org", "Printer%20jams", "Floor%202", Nothing, "Send", Uri.EscapeDataString(SystemInformation.UserName), Nothing, Nothing, Nothing, Nothing, Nothing}, call1.Item3)

        Dim offered As String = Nothing
        ' The second opening is cancelled at once; it only shows that the window pre-fills the
        ' email accepted before.
        Drive(Sub(report)
                  offered = report.EmailTextBox.Text
                  StaysOpenThenCancel(report)
              End Sub)
        Assert.Equal("jo", offered)
    End Sub
End Class
