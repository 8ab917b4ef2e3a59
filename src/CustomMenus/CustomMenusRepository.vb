' Builds the tray's custom menu items from registry subkeys under the process base key's
' TraySettings\Tray path. RefreshCustomMenus calls ReloadMenuItems, which detaches the old click
' handlers, empties both collections, then turns each subkey into a ToolStripMenuItem through
' CreateTrayMenuFromRegistryKey. Each key holds encrypted Action and Settings values. These are
' decrypted with a cryptor created for the subkey's name and parsed into key/value pairs, from
' which a TrayMenu and its ITrayMenuAction are built. _menus holds the top-level items that
' GetCustomMenus hands out, and _actionMenuMap pairs each clickable item with its TrayMenu so the
' next reload can remove its handler.
Imports System.Web
Imports VelriRen.System.Wrappers.Win32
Imports EvvaLin.Interfaces
Imports SelmeTo.Logging

Namespace CustomMenus
Public Class CustomMenusRepository
    Private _menus As ICollection(Of ToolStripMenuItem)
    Private _actionMenuMap As IDictionary(Of ToolStripMenuItem, TrayMenu)
    Private _registryWrapper As IRegistryWrapper
    Private _systemSettings As ISystemSettings
    Private _remoteAgentService As IRemoteService2
    Private _utilityFunctions As IUtilityFunctions
    Private _clientCryptoFactory As IClientCryptoFactory
    Private _logger As ILoggingHelper

    Public Sub New(registryWrapper As IRegistryWrapper, systemSettings As ISystemSettings, remoteAgentService As IRemoteService2, utilityFunctionsWrapper As IUtilityFunctions, clientCryptoFactory As IClientCryptoFactory, logger As ILoggingHelper)
        _registryWrapper = registryWrapper
        _systemSettings = systemSettings
        _menus = New List(Of ToolStripMenuItem)()
        _actionMenuMap = New Dictionary(Of ToolStripMenuItem, TrayMenu)()
        _remoteAgentService = remoteAgentService
        _utilityFunctions = utilityFunctionsWrapper
        _clientCryptoFactory = clientCryptoFactory
        _logger = logger
    End Sub

    Public Sub RefreshCustomMenus()
        _logger.LogInformational("Refreshing custom menus")
        ReloadMenuItems()
    End Sub

    Private Sub ClearCurrentMenuItems()
        'Unlink the menu actions
        For Each actionMenu As KeyValuePair(Of ToolStripMenuItem, TrayMenu) In _actionMenuMap
            ' RemoveHandler needs a delegate equal to the one added at creation, so it is rebuilt
            ' from the same action's Execute, which the map keeps alive.
            RemoveHandler actionMenu.Key.Click, AddressOf actionMenu.Value.Action.Execute
        Next
        'Clear the collections
        _menus.Clear()
        _actionMenuMap.Clear()
    End Sub

    Public Function GetCustomMenus() As ICollection(Of ToolStripMenuItem)
        ' Returns the live list rather than a copy, so a later refresh clears and refills the same
        ' collection the caller holds.
        Return _menus
    End Function

    Private Sub ReloadMenuItems()
        ' Trailing backslashes are trimmed so a base path like SOFTWARE\App\ still yields
        ' SOFTWARE\App\TraySettings\Tray with a single separator.
        Dim settingsKey As IRegistryKeyWrapper = _registryWrapper.LocalMachine.OpenSubKey(String.Format("{0}\TraySettings\Tray", _systemSettings.GetProcessBaseRegistryKeyPath().TrimEnd(New Char() {"\"c})))
        ' If the Tray key cannot be opened, the current menus stay as they are; they are cleared
        ' only once the key is open.
        If settingsKey IsNot Nothing Then
            ClearCurrentMenuItems()
            For Each name As String In settingsKey.GetSubKeyNames()
                If String.IsNullOrEmpty(name) Then
                    Continue For
                End If
                Dim key As IRegistryKeyWrapper = settingsKey.OpenSubKey(name)
                If key Is Nothing Then
                    Continue For
                End If
                Try
                    Dim item As ToolStripMenuItem = CreateTrayMenuFromRegistryKey(key)
                    ' Continue For inside the Try still runs the Finally, so a skipped key is
                    ' closed as well.
                    If item Is Nothing Then Continue For
                    _menus.Add(item)
                Catch ex As Exception
                    _logger.LogException(ex, String.Format("Error parsing a tray menu from registry key {0}", key.ToString()))
                Finally
                    key.Close()
                End Try
            Next
            settingsKey.Close()
        End If
    End Sub

    Private Function ParseMenuFromRegistryKey(key As IRegistryKeyWrapper) As TrayMenu
        Dim keyLocation As String = key.ToString()
        ' The last path segment is the subkey name, e.g. ...\Tray\Help gives Help; it also selects
        ' the cryptor that decrypts this key's values.
        Dim keyName As String = keyLocation.Substring(keyLocation.LastIndexOf("\") + 1)
        Dim action As ITrayMenuAction = GetMenuActionFromSettings(GetMenuSettingsFromRegistryKey(key, "Action", keyName))

        Dim settings As IDictionary(Of String, String) = GetMenuSettingsFromRegistryKey(key, "Settings", keyName)
        ' IsRootOnly must parse as an integer and only 1 means true; a missing setting or
        ' non-numeric text throws, and the caller then logs the error and skips this menu.
        Dim isRootOnly As Boolean = (Int32.Parse(settings("IsRootOnly")) = 1)
        Return New TrayMenu(isRootOnly, settings("Description"), settings("Image"), settings("MenuText"), action)
    End Function

    Private Function GetMenuActionFromSettings(actionSetting As IDictionary(Of String, String)) As ITrayMenuAction
        ' The type text is uppercased before the case-sensitive Enum.Parse, so url or Url both
        ' match URL; an unknown name throws, which drops the menu.
        Select Case CType([Enum].Parse(GetType(modEnums.TrayMenuActionType), actionSetting("ActionType").ToUpperInvariant()), modEnums.TrayMenuActionType)
            Case modEnums.TrayMenuActionType.URL
                Return New URLTrayMenuAction(actionSetting("URL"), _utilityFunctions, _logger)
            Case modEnums.TrayMenuActionType.SVCEXE
                Return New ServiceTrayMenuAction(actionSetting("Executable"), actionSetting("Arguments"), _logger, _utilityFunctions, _remoteAgentService)
            Case modEnums.TrayMenuActionType.EXE
                Return New ExecutableTrayMenuAction(actionSetting("Executable"), actionSetting("Arguments"), _logger, _utilityFunctions)
            Case modEnums.TrayMenuActionType.SCRIPT
                Return New ScriptTrayMenuAction(actionSetting("ScriptID"), actionSetting("Parameters"), _remoteAgentService, _utilityFunctions, _logger)
            Case modEnums.TrayMenuActionType.MESSAGE
                Return New MessageTrayMenuAction(actionSetting("Title"), actionSetting("Body"), Convert.ToInt32(actionSetting("Height")), Convert.ToInt32(actionSetting("Width")), actionSetting("Description"), _utilityFunctions, _logger)
            Case modEnums.TrayMenuActionType.MENU
                Return New MenuTrayMenuAction()
            Case Else
                Return Nothing
        End Select
    End Function

    Private Function CreateTrayMenuFromRegistryKey(key As IRegistryKeyWrapper) As ToolStripMenuItem
        Dim trayMenu As TrayMenu = Nothing
        Try
            trayMenu = ParseMenuFromRegistryKey(key)
        Catch ex As Exception
            _logger.LogException(ex, String.Format("Error parsing a tray menu from registry key {0}", key.ToString()))
            Return Nothing
        End Try
        ' An action type with no action, such as an undefined number, leaves this menu out.
        If trayMenu.Action Is Nothing Then Return Nothing
        ' Menus marked root-only are left out when the process is not running user-interactive.
        If trayMenu.IsRootOnly AndAlso (Not _systemSettings.IsUserInteractive()) Then Return Nothing
        Dim menuItem As ToolStripMenuItem = New ToolStripMenuItem(trayMenu.Text)
        menuItem.ToolTipText = trayMenu.Description
        ' An image is loaded only for a non-empty URL, and a load that returns Nothing leaves the
        ' item without an image rather than rejecting it.
        If Not String.IsNullOrEmpty(trayMenu.ImageURL) Then
            Dim menuImage As Image = _utilityFunctions.LoadImageFromURL(trayMenu.ImageURL)
            If menuImage IsNot Nothing Then
                menuItem.Image = menuImage
                menuItem.ImageScaling = ToolStripItemImageScaling.SizeToFit
            End If
        End If
        ' A MENU item acts as a container: it gets no click handler and no map entry, and its own
        ' subkeys become its drop-down items through recursion, so menus can nest.
        If trayMenu.Action.GetActionType() = modEnums.TrayMenuActionType.MENU Then
            ' Add all the items to the sub menu
            For Each s As String In key.GetSubKeyNames()
                If Not String.IsNullOrEmpty(s) Then
                    Dim subKey As IRegistryKeyWrapper = key.OpenSubKey(s)
                    If subKey IsNot Nothing Then
                        ' A child that fails to parse or is filtered out returns Nothing and is
                        ' skipped; this loop closes each child key, while the top-level key is
                        ' closed by ReloadMenuItems.
                        Dim subMenu As ToolStripMenuItem = CreateTrayMenuFromRegistryKey(subKey)
                        If subMenu IsNot Nothing Then menuItem.DropDownItems.Add(subMenu)
                        subKey.Close()
                    End If
                End If
            Next
        Else
            AddHandler menuItem.Click, AddressOf trayMenu.Action.Execute
            ' Nested items are recorded here as well as top-level ones, so ClearCurrentMenuItems
            ' can detach every click handler.
            _actionMenuMap.Add(menuItem, trayMenu)
        End If
        Return menuItem
    End Function

    Private Function GetMenuSettingsFromRegistryKey(key As IRegistryKeyWrapper, name As String, keyName As String) As IDictionary(Of String, String)
        Dim settings As String = String.Empty
        Using clientCrypto As IClientCrypto = _clientCryptoFactory.CreateClientCryptor(keyName)
            ' The value named by name (Action or Settings) is decrypted, then braces at either end
            ' are removed, so {"A":"1"} reaches the parser as "A":"1".
            settings = clientCrypto.Decrypt(key.GetValue(name).ToString()).Trim(New [Char]() {"{"c, "}"c})
        End Using
        Return GetMenuSettingsFromMenuString(settings)
    End Function

    ''' <summary>
    ''' Parses "Url":"a%20b","X":"1" into URL = "a b" and X = "1". Keys are uppercased and read
    ''' without regard to case; values are URL-decoded. The text is split on every comma and
    ''' colon, so a value holding either one must be encoded as %2C or %3A. A duplicate key throws,
    ''' and a pair with no colon throws IndexOutOfRangeException.
    ''' </summary>
    Private Function GetMenuSettingsFromMenuString(menuString As String) As IDictionary(Of String, String)
        Dim settings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim keyPairs As [String]() = menuString.Split(New [Char]() {","c})
        For i As Integer = 0 To keyPairs.Length - 1
            ' Only the first two parts are used, so text after a second colon is lost: "A":"b:c"
            ' stores A = b.
            Dim values As [String]() = keyPairs(i).Split(New [Char]() {":"c})
            settings.Add(values(0).Trim(""""c).ToUpperInvariant(), HttpUtility.UrlDecode(values(1).Trim(""""c)))
        Next
        Return settings
    End Function
End Class
End Namespace
