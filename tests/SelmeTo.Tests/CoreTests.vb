Imports SelmeTo.CustomMenus

''' <summary>
''' Each fact calls a shared helper of the program directly, with no form and no registry.
''' </summary>
Public Class CoreTests
    <Fact>
    Public Sub ScriptParametersFollowTheirRules()
        ' The empty segment between "||" yields no parameter, so five segments give four
        ' parameters.
        Dim parameters As List(Of ScriptParameter) = ScriptTrayMenuAction.BuildParametersCollection("Days=7||Query=a=b|Target=@Folder@|Mail=x@y").ToList()
        Assert.Equal({"Days", "Query", "Target", "Mail"}, parameters.Select(Function(p) p.Name))
        ' Only the first '=' splits.
        Assert.Equal("a=b", parameters(1).Value)
        ' Two '@' make an editable parameter with no value; one leaves a read-only default.
        Assert.False(parameters(2).IsReadOnly)
        Assert.Equal("", parameters(2).Value)
        Assert.True(parameters(3).IsReadOnly)
        ' A read-only parameter ignores an assigned value without throwing, so it keeps its
        ' default.
        parameters(3).Value = "changed"
        Assert.Equal("x@y", parameters(3).Value)
        ' A segment without '=' throws, and so does one whose name before '=' is empty.
        Assert.Throws(Of ArgumentException)(Function() ScriptTrayMenuAction.BuildParametersCollection("Days"))
        Assert.Throws(Of ArgumentException)(Function() ScriptTrayMenuAction.BuildParametersCollection("=7"))
    End Sub

    <Fact>
    Public Sub LanguageValuesFallBackToTheDefaultThenTheKey()
        Dim language As New LTLanguage()
        ' A key found in the resources wins over the default that is passed.
        Assert.Equal(Global.SelmeTo.My.Resources.DebugError, language.GetLanguageValue("DebugError", "other"))
        Assert.Equal("Inbox", language.GetLanguageValue("Resources.Inbox", "Inbox"))
        ' An unknown key with an empty default gives back the key itself.
        Assert.Equal("Resources.InboxTree.Sent", language.GetLanguageValue("Resources.InboxTree.Sent", ""))
        ' A key that names an image is no text.
        Assert.Equal("Logo", language.GetLanguageValue("LT_Logo", "Logo"))
    End Sub

    <Fact>
    Public Sub DataPathsGoUnderTheDataFolder()
        ' The backslash in a relative path is split into segments, so on any platform the result
        ' matches Path.Combine of the data folder, "a" and "b.txt".
        Assert.Equal(IO.Path.Combine(PathHelper.DataPath, "a", "b.txt"), PathHelper.ApplyDataPath("a\b.txt"))
        Dim rooted As String = IO.Path.Combine(IO.Path.GetTempPath(), "x.txt")
        ' A rooted path is returned unchanged.
        Assert.Equal(rooted, PathHelper.ApplyDataPath(rooted))
    End Sub

    <Fact>
    Public Sub ProcessRunnerGivesErrorTextBeforeOutput()
        Using runner As New ProcessRunner("/bin/sh", "-c ""echo out; echo err >&2""")
            ' The runner's result puts standard error before standard output, whatever order the
            ' process writes them in; the command needs /bin/sh.
            Assert.Equal("err" & vbLf & "out" & vbLf, runner.RunProcess())
        End Using
    End Sub

    <Fact>
    Public Sub WindowsUpdatesReportTheErrorWhereThereIsNoUpdateAgent()
        Dim reboot As Boolean = False
        ' With no update agent to create, the result still begins and ends with fixed texts; the
        ' two markers are five characters each, so a length over 10 proves that something lies
        ' between them.
        Dim result As String = WindowsUpdateInstaller.InstallWindowsUpdates(New ArrayList From {"id"}, reboot)
        Assert.StartsWith("48727", result)
        Assert.EndsWith("43510", result)
        Assert.True(result.Length > 10, result)
        Assert.False(reboot)
        Assert.Contains("48709", LogText())
    End Sub
End Class
