Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports EvvaLin.Interfaces
Imports VelriRen.System.Wrappers.Win32
Imports SelmeTo.CustomMenus
Imports SelmeTo.Logging

''' <summary>
''' The start: the tray icon and its menu, the plug-ins, and the proxy of the agent service.
''' </summary>
Public Class AppContext
    Inherits ApplicationContext

    ''' <summary>The program's folder, ending with a separator; plug-ins come from its Plugins folder.</summary>
    Public Shared BaseDir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
    Public Shared UserName As String = Environment.UserName
    Public Shared ConsoleNumber As Integer = Process.GetCurrentProcess().SessionId
    Public Shared DesktopConsole As Integer = ConsoleNumber
    ''' <summary>The agent service, a .NET Remoting proxy.</summary>
    Public Shared RemoteService As IRemoteService2
    Public Shared LanguageTool As New LTLanguage()
    ''' <summary>Created at start with its window handle, so that TrayHost's thread can Invoke on it.</summary>
    Public Shared AboutForm As frmAbout
    Public Shared ScreenFile As String = PathHelper.ApplyDataPath("ScreenShot.png")
    Public Shared frmSysInfoForm As frmSysInfo
    ''' <summary>The open Inbox window, Nothing when none is open.</summary>
    Public Shared InboxForm As frmInbox

    Private Shared _trayIcon As Icon
    Private Shared _current As AppContext

    Private ReadOnly _notifyIcon As NotifyIcon
    Private WithEvents _menu As ContextMenuStrip
    Private ReadOnly _builtInItems As ToolStripItem()
    Private ReadOnly _customMenus As CustomMenusRepository
    Private ReadOnly _plugins As clsPlugin

    Public Shared ReadOnly Property TrayIcon As Icon
        Get
            If _trayIcon Is Nothing Then _trayIcon = Icon.FromHandle(My.Resources.LT_Logo.GetHicon())
            Return _trayIcon
        End Get
    End Property

    <STAThread()>
    Public Shared Sub Main()
        ResourceAssemblyResolver.Initialize(Sub(message) Logger.Log(message, False))
        Application.EnableVisualStyles()
        Application.Run(New AppContext())
    End Sub

    Public Sub New()
        _current = Me
        ChannelServices.RegisterChannel(New TcpClientChannel(), False)
        RemoteService = CType(Activator.GetObject(GetType(IRemoteService2), My.Settings.ServiceUrl), IRemoteService2)
        AboutForm = New frmAbout()
        ' Reading Handle makes the window handle that TrayHost's thread invokes on.
        Dim handle As IntPtr = AboutForm.Handle
        _customMenus = New CustomMenusRepository(New RegistryWrapper(), New SystemSettings(RegistryPaths.BaseKey), RemoteService, New UtilityFunctions(), New ClientCryptoFactory(), New LoggingHelper())
        _menu = New ContextMenuStrip()
        _builtInItems = {New ToolStripSeparator(), NewMenuItem("Check In Ticket"), NewMenuItem("Inbox"), NewMenuItem("System Info"), NewMenuItem("About"), New ToolStripSeparator(), NewMenuItem("Exit")}
        ShowMenuItems()
        _notifyIcon = New NotifyIcon() With {.Icon = TrayIcon, .Text = "SelmeTo", .ContextMenuStrip = _menu, .Visible = True}
        _plugins = New clsPlugin()
        _plugins.Initialize()
    End Sub

    Private Shared Function NewMenuItem(name As String) As ToolStripMenuItem
        Return New ToolStripMenuItem(LanguageTool.GetLanguageValue(name, name), Nothing, AddressOf MenuItem_Click, name)
    End Function

    ''' <summary>The custom menus, read again each time the menu opens, above the built-in items.</summary>
    Private Sub _menu_Opening(sender As Object, e As ComponentModel.CancelEventArgs) Handles _menu.Opening
        Try
            _customMenus.RefreshCustomMenus()
        Catch ex As Exception
            Logger.Log("Error reading the custom menus: " & ex.Message, True)
        End Try
        ShowMenuItems()
    End Sub

    Private Sub ShowMenuItems()
        _menu.Items.Clear()
        For Each item As ToolStripMenuItem In _customMenus.GetCustomMenus()
            _menu.Items.Add(item)
        Next
        _menu.Items.AddRange(_builtInItems)
        _builtInItems(0).Visible = _customMenus.GetCustomMenus().Count > 0
    End Sub

    ''' <summary>The built-in menu items' Click: acts on the item's Name.</summary>
    Public Shared Sub MenuItem_Click(sender As Object, e As EventArgs)
        Select Case DirectCast(sender, ToolStripItem).Name
            Case "Check In Ticket"
                SubmitReport()
            Case "Inbox"
                If InboxForm Is Nothing Then InboxForm = New frmInbox()
                ShowWindow(InboxForm)
            Case "System Info"
                If frmSysInfoForm Is Nothing Then frmSysInfoForm = New frmSysInfo()
                ShowWindow(frmSysInfoForm)
            Case "About"
                ShowWindow(AboutForm)
            Case "Exit"
                _current.ExitProgram()
        End Select
    End Sub

    Private Shared Sub ShowWindow(window As Form)
        window.Show()
        window.Activate()
    End Sub

    ''' <summary>Shows Report; on OK hands the report to the agent service as a -6 record.</summary>
    Friend Shared Sub SubmitReport()
        Using form As New Report()
            If form.ShowDialog() <> DialogResult.OK Then Return
            Dim record(12) As String
            record(1) = Uri.EscapeDataString(form.EmailTextBox.Text)
            record(2) = Uri.EscapeDataString(form.SecondaryEmailTextBox.Text)
            record(3) = Uri.EscapeDataString(form.SubjectTextBox.Text)
            record(4) = Uri.EscapeDataString(form.DetailsTextBox.Text)
            record(6) = "Send"
            record(7) = Uri.EscapeDataString(SystemInformation.UserName)
            Try
                RemoteService.MessageFromTray(ConsoleNumber, -6, record)
            Catch ex As Exception
                Logger.Log("Error sending the report: " & ex.Message, True)
            End Try
        End Using
    End Sub

    Private Sub ExitProgram()
        _plugins.DecommissionPlugins()
        _notifyIcon.Visible = False
        _notifyIcon.Dispose()
        ExitThread()
    End Sub
End Class
