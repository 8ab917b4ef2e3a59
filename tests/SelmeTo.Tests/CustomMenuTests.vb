Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports EvvaLin.Interfaces
Imports VelriRen.System.Wrappers.Win32
Imports SelmeTo.CustomMenus
Imports SelmeTo.Logging

''' <summary>
''' Each instance writes menus under a fresh key below LocalMachine and deletes it in Dispose; xUnit
''' makes a new instance for each fact, so facts never see one another's menus, and the process
''' needs write access to that hive.
''' </summary>
Public Class CustomMenuTests
    Implements IDisposable

    ''' <summary>
    ''' The "N" format gives 32 hex digits with no dashes; the trailing backslash lets subpaths be
    ''' appended directly.
    ''' </summary>
    Private ReadOnly _baseKey As String = "SOFTWARE\SelmeToTests" & Guid.NewGuid().ToString("N") & "\"
    Private ReadOnly _service As New RecordingService()
    Private ReadOnly _utilities As New RecordingUtilities()

    Public Sub Dispose() Implements IDisposable.Dispose
        ' TrimEnd drops the trailing backslash, and False means no exception is thrown when the
        ' key was never created.
        Registry.LocalMachine.DeleteSubKeyTree(_baseKey.TrimEnd("\"c), False)
    End Sub

    ''' <summary>Writes a menu's Action and Settings as the agent does, encrypted for the key's name.</summary>
    Private Sub WriteMenu(path As String, action As String, settings As String)
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(_baseKey & "TraySettings\Tray\" & path)
            ' The key is derived from the last path segment, lower-cased: for "Tools\Exe" it is
            ' "exe", the same name from which ClientCryptoFactory's decryptor hashes its key.
            Dim name As String = path.Substring(path.LastIndexOf("\") + 1).ToLowerInvariant()
            key.SetValue("Action", Encrypt(name, action))
            key.SetValue("Settings", Encrypt(name, settings))
        End Using
    End Sub

    Private Shared Function Encrypt(name As String, text As String) As String
        ' Aes.Create defaults to CBC mode with PKCS7 padding, so with this SHA-256 key and a
        ' 16-byte zero IV the ciphertext is what the decrypting side expects.
        Using aes As Aes = Aes.Create(), sha As SHA256 = SHA256.Create()
            aes.Key = sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(name))
            aes.IV = New Byte(15) {}
            Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(text)
            Return Convert.ToBase64String(aes.CreateEncryptor().TransformFinalBlock(data, 0, data.Length))
        End Using
    End Function

    Private Shared Function Settings(text As String, Optional rootOnly As String = "0") As String
        ' Settings("Help") gives "IsRootOnly":"0","MenuText":"Help","Description":"Help
        ' tip","Image":"", which is JSON members with no braces; the tooltip check below relies on
        ' the " tip" suffix.
        Return String.Format("""IsRootOnly"":""{0}"",""MenuText"":""{1}"",""Description"":""{1} tip"",""Image"":""""", rootOnly, text)
    End Function

    Private Function LoadMenus(Optional systemSettings As ISystemSettings = Nothing) As List(Of ToolStripMenuItem)
        ' Without systemSettings, the repository reads the test's own base key, and interactivity
        ' comes from Environment.UserInteractive; the menus are refreshed from the registry before
        ' they are read.
        Dim repository As New CustomMenusRepository(New RegistryWrapper(), If(systemSettings, New SystemSettings(_baseKey)), _service, _utilities, New ClientCryptoFactory(), New LoggingHelper())
        repository.RefreshCustomMenus()
        Return repository.GetCustomMenus().ToList()
    End Function

    Private Shared Function Find(items As IEnumerable(Of ToolStripMenuItem), text As String) As ToolStripMenuItem
        Return items.Single(Function(item) item.Text = text)
    End Function

    <Fact>
    Public Sub EachActionTypeRunsItsAction()
        WriteMenu("Help", """ActionType"":""url"",""URL"":""http%3A//localhost/help""", Settings("Help"))
        WriteMenu("Tools", """ActionType"":""MENU""", Settings("Tools"))
        ' %HOME% is expanded through EvvaLinReplacements, so the expected shell command ends in
        ' the home folder.
        WriteMenu("Tools\Exe", """ActionType"":""EXE"",""Executable"":""/bin/echo"",""Arguments"":""%HOME%""", Settings("Exe"))
        WriteMenu("Tools\Svc", """ActionType"":""SVCEXE"",""Executable"":""/bin/touch"",""Arguments"":""%HOME%/x""", Settings("Svc"))
        WriteMenu("Tools\Script", """ActionType"":""SCRIPT"",""ScriptID"":""12"",""Parameters"":""Days=7|Target=@Folder@""", Settings("Script"))
        WriteMenu("Tools\Note", """ActionType"":""MESSAGE"",""Title"":""Notice"",""Body"":""Tonight"",""Height"":""150"",""Width"":""300"",""Description"":""""", Settings("Note"))
        Dim home As String = Environment.GetEnvironmentVariable("HOME")

        Dim menus As List(Of ToolStripMenuItem) = LoadMenus()
        Dim help As ToolStripMenuItem = Find(menus, "Help")
        Assert.Equal("Help tip", help.ToolTipText)
        help.PerformClick()
        Dim tools As List(Of ToolStripMenuItem) = Find(menus, "Tools").DropDownItems.Cast(Of ToolStripMenuItem)().ToList()
        ' The four children are the Exe, Svc, Script and Note menus written under Tools.
        Assert.Equal(4, tools.Count)
        Find(tools, "Exe").PerformClick()
        Find(tools, "Note").PerformClick()
        ' Only the URL, EXE and MESSAGE actions reach the utilities, in click order; the message
        ' line shows width 300 before height 150, followed by an empty image URL.
        Assert.Equal({"Browse http://localhost/help", "Shell /bin/echo " & home, "Message Notice|Tonight|300x150|"}, _utilities.Calls)

        Find(tools, "Svc").PerformClick()
        ' With ParameterValue still Nothing, the parameter prompt cancels, so this click sends
        ' nothing and the service records only Svc and the second Script click.
        Find(tools, "Script").PerformClick()
        _utilities.ParameterValue = "/tmp"
        Find(tools, "Script").PerformClick()
        Assert.Equal({CInt(Services.TrayMessageEventType.RunService), CInt(Services.TrayMessageEventType.RunScript)}, _service.Calls.Select(Function(c) c.Item2))
        ' The SVCEXE action passes the executable and its expanded arguments as a two-element
        ' array.
        Assert.Equal({"/bin/touch", home & "/x"}, _service.Calls(0).Item3)
        ' Each parameter is formatted with the hidden string 39125 and joined with 35794.
        Assert.Equal({"12", "39125" & "35794" & "39125"}, _service.Calls(1).Item3)
    End Sub

    ''' <summary>
    ''' Lets a fact choose interactivity independently of how the test process runs.
    ''' </summary>
    Private Class FixedSettings
        Implements ISystemSettings
        Public BaseKey As String
        Public Interactive As Boolean
        Public Function GetProcessBaseRegistryKeyPath() As String Implements ISystemSettings.GetProcessBaseRegistryKeyPath
            Return BaseKey
        End Function
        Public Function IsUserInteractive() As Boolean Implements ISystemSettings.IsUserInteractive
            Return Interactive
        End Function
    End Class

    <Fact>
    Public Sub RootOnlyAndBadMenusAreDroppedAndTheOthersStay()
        WriteMenu("Good", """ActionType"":""URL"",""URL"":""x""", Settings("Good"))
        WriteMenu("Root", """ActionType"":""URL"",""URL"":""x""", Settings("Root", "1"))
        ' This menu has no MenuText, so loading it fails and is logged while the others load.
        WriteMenu("Bad", """ActionType"":""URL"",""URL"":""x""", """IsRootOnly"":""0"",""Description"":""no text"",""Image"":""""")
        ' The log's current length is saved so that only entries written by this load are
        ' searched.
        Dim logLength As Integer = LogText().Length

        ' The order of loaded menus is not fixed, so the texts are sorted before comparing.
        Assert.Equal({"Good", "Root"}, LoadMenus(New FixedSettings With {.BaseKey = _baseKey, .Interactive = True}).Select(Function(m) m.Text).OrderBy(Function(t) t))
        Assert.Contains("[LTError] 0: 38958", LogText().Substring(logLength))
        ' When the session is not interactive, the root-only menu is dropped as well.
        Assert.Equal({"Good"}, LoadMenus(New FixedSettings With {.BaseKey = _baseKey, .Interactive = False}).Select(Function(m) m.Text))
    End Sub
End Class
