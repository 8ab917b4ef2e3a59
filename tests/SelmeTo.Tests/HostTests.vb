Imports EvvaLin.Interfaces

''' <summary>
''' Each test assigns shared AppContext state (the remote service, the base folder, the about form)
''' before building the objects under test, because those objects read it while they are being built
''' or used.
''' </summary>
Public Class HostTests
    <Fact>
    Public Sub PluginsLoadGetTheHostAndAreDecommissioned()
        Dim service As New RecordingService()
        AppContext.RemoteService = service
        ' The base folder is saved so that the Finally block can put it back even when an
        ' assertion fails.
        Dim savedBaseDir As String = AppContext.BaseDir
        ' A fresh GUID folder keeps runs apart. The trailing separator is needed because the
        ' plugin path is built by plain concatenation with "Plugins".
        AppContext.BaseDir = IO.Path.Combine(IO.Path.GetTempPath(), "selmeto-plugins-" & Guid.NewGuid().ToString("N")) & IO.Path.DirectorySeparatorChar
        Dim pluginDir As String = AppContext.BaseDir & "Plugins"
        IO.Directory.CreateDirectory(pluginDir)
        IO.File.Copy(GetType(SelmeTo.TestPlugin.TestPlugin).Assembly.Location, IO.Path.Combine(pluginDir, "SelmeTo.TestPlugin.dll"))
        ' A file that is not an assembly makes the loader log its load error while the real plugin
        ' still loads.
        IO.File.WriteAllText(IO.Path.Combine(pluginDir, "notes.txt"), "not an assembly")
        Try
            Dim plugins As New clsPlugin()
            ' Building clsPlugin is enough to load the folder. Only the copied test plugin is
            ' kept, under key 4711, and the text file adds no entry.
            Assert.Equal({4711}, plugins._plugins.Keys.Cast(Of Integer)())
            Assert.Contains(Global.SelmeTo.My.Resources.DebugLoadError, LogText())

            plugins.Initialize()
            Assert.Same(plugins._trayHost, ServiceLocator.Locator.GetService(Of ITrayHost2)())
            ' Initialize sends exactly one call: the console number, the plugin key, and a text
            ' naming the current user.
            Assert.Equal(Tuple.Create(AppContext.ConsoleNumber, 4711, CObj("Initialize " & AppContext.UserName)), service.Calls.Single())

            plugins.DecommissionPlugins()
            Assert.Equal("Decommision", service.Calls.Last().Item3)
        Finally
            AppContext.BaseDir = savedBaseDir
            ' Cutting 8 characters drops "Plugins" (7) and the separator before it. For example,
            ' "…/selmeto-plugins-ab12/Plugins" becomes "…/selmeto-plugins-ab12", so the whole temp
            ' folder goes.
            IO.Directory.Delete(pluginDir.Substring(0, pluginDir.Length - 8), True)
        End Try
    End Sub

    <Fact>
    Public Sub CallServicePluginReturnsTheReplyOrNothingWhenTheServiceFails()
        Dim service As New RecordingService With {.Reply = Function(command, param) "reply to " & param.ToString()}
        AppContext.RemoteService = service
        Dim host As New TrayHost()
        Assert.Equal("reply to x", host.CallServicePlugin(1, 5, "x"))

        service.Reply = Function(command, param)
                            Throw New InvalidOperationException("service down")
                        End Function
        ' A throwing service gives Nothing instead of an exception, and the log gets the error
        ' text followed by the exception's message.
        Assert.Null(host.CallServicePlugin(1, 5, "x"))
        Assert.Contains(Global.SelmeTo.My.Resources.DebugCallError & "service down", LogText())
    End Sub

    <Fact>
    Public Sub DelayInevitableEndsWithTrueAfterTheDeadlinePrompt()
        AppContext.AboutForm = New frmAbout()
        ' Reading Handle creates the about form's window before either prompt is requested.
        Dim handle As IntPtr = AppContext.AboutForm.Handle
        Dim results As New Concurrent.ConcurrentQueue(Of String)()
        Dim shown As New HashSet(Of String)()
        Dim host As New TrayHost()
        ' The texts go in URL-escaped; the prompts show them decoded.
        host.DelayInevitable(Sub(accepted) results.Enqueue("first " & accepted.ToString()), "Please%20restart", "Restarting%20now", 1, 0, 1, "Restart")
        ' A second request while the first one waits keeps its own texts and end action.
        host.DelayInevitable(Sub(accepted) results.Enqueue("second " & accepted.ToString()), "Please%20restart", "Second%20restart", 1, 0, 1, "Restart")
        ' The prompt is modal, so a timer looks at it from inside its message loop.
        Using watcher As New Timer With {.Interval = 100}
            AddHandler watcher.Tick, Sub()
                                         For Each form As Form In Application.OpenForms
                                             Dim message As Control() = form.Controls.Find("Message", False)
                                             If message.Length > 0 Then shown.Add(message(0).Text)
                                         Next
                                     End Sub
            watcher.Start()
            ' The test fails unless both end actions have reported before PumpUntil stops waiting.
            Assert.True(PumpUntil(Function() results.Count >= 2))
        End Using
        ' Sorting removes any dependence on which request ends first; both must end with True.
        Assert.Equal({"first True", "second True"}, results.OrderBy(Function(r) r))
        ' Only each request's second text ever appears in a Message control during the run.
        Assert.Equal({"Restarting now", "Second restart"}, shown.OrderBy(Function(t) t))
    End Sub
End Class
