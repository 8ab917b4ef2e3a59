' Fills a two-column list with facts about the machine, then one block of rows per network
' adapter, and keeps the form's text translated. Load posts GetSysInfo with BeginInvoke, so the
' list is built on the UI thread after Load has returned. GetSysInfo then calls GetNicInfo and
' translates the form again. Rows are added in a fixed order, so later rows sit beneath the header
' row they belong to. Most failures are swallowed, which leaves whatever rows were added up to
' that point.
Imports System.IO
Imports System.Management
Imports System.Runtime.InteropServices

Public Class frmSysInfo

    Private Sub frmSysInfo_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing drops the reference AppContext holds to this form, so it no longer points at a
        ' closed form.
        AppContext.frmSysInfoForm = Nothing
    End Sub

    Private Sub frmSysInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The logo from the resources replaces the icon set in the designer. The tray's icon is
        ' that logo, made once, so each opening takes no new icon handle.
        Me.Icon = AppContext.TrayIcon
        Me.Cursor = Cursors.WaitCursor

        ' GetSysInfo runs later from the message queue, so Load finishes first and the translation
        ' below runs before the list is filled.
        BeginInvoke(CType(AddressOf GetSysInfo, MethodInvoker))

        'this form's text will be updated in GetSysInfo since it takes time to run.  anything in GetSysInfo cannot be translated by SmartReplaceAllObjectTextRecursively()

        Try
            AppContext.LanguageTool.SmartReplaceAllObjectTextRecursively(Me, True, False, True, True, True, True, True)
            AppContext.LanguageTool.RetranslateUntilDisposed(Me, Sub() AppContext.LanguageTool.SmartReplaceAllObjectTextRecursively(Me, True, False, True, True, True, True, True))

        Catch
            'no language loaded
        End Try


    End Sub

    ''' <summary>
    ''' Collect basic system information, used in the helpmenu
    ''' </summary>
    Public Sub GetSysInfo()


        ' GetSysInfo is Public, so it sets the wait cursor itself rather than relying on Load
        ' having done so.
        Me.Cursor = Cursors.WaitCursor


        Try

            With InfoList

                ' BeginUpdate pauses redrawing while rows are added; the matching EndUpdate sits
                ' outside the Try, so drawing resumes even when a step throws.
                .BeginUpdate()

                .Columns(0).Text = AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_INFO_TEXT, "Info")
                .Columns(1).Text = AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_DESCRIPTION_TEXT, "Description")

                ' Clearing first lets GetSysInfo run again without doubling the rows.
                .Items.Clear()
                .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_VERSION_INFO, "Version")).SubItems.Add(ConfigStore.ProgramVersion.ToString())
                .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_MACHINE_NAME_TEXT, "Machine Name")).SubItems.Add(Environment.MachineName)
                .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_DOMAIN_NAME_TEXT, "Domain")).SubItems.Add(Environment.UserDomainName)
                .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_USER_NAME, "User Name")).SubItems.Add(Environment.UserDomainName & "\" & Environment.UserName)
                .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_OS_VERSION_TEXT, "OS Version")).SubItems.Add(Environment.OSVersion.ToString())
                .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_SYSTEM_ROOT_TEXT, "System Root")).SubItems.Add(Environment.ExpandEnvironmentVariables("%WINDIR%"))
                .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_VM_VERSION_TEXT, ".NET Version")).SubItems.Add(Environment.Version.ToString())
                ' An empty row acts as a gap between groups.
                .Items.Add("")
                .Items.Add(AppContext.LanguageTool.GetLanguageValue("System", "System Uptime")).SubItems.Add("")

                'System Uptime
                Dim uptime As TimeSpan = Nothing
                ' The counter reports seconds since boot. When it cannot be read, the error is
                ' logged, the uptime shows zero and the rows below still follow.
                Try
                    Using counter As PerformanceCounter = New PerformanceCounter("System", "System Up Time")
                        If Not counter Is Nothing Then
                            counter.NextValue() 'Need to dump the first value
                            uptime = TimeSpan.FromSeconds(counter.NextValue())
                        End If
                    End Using
                Catch ex As Exception
                    Logger.Log(ex.Message, False)
                End Try

                ' Worked example: 1 day 5 h 3 m gives "1d 5h 3m ", and under a day gives "5h 3m ";
                ' seconds are dropped, and a zero uptime shows "0h 0m ".
                Dim Out As String = ""
                If uptime.Days = 0 Then
                    Out = uptime.Hours.ToString & "h " & uptime.Minutes.ToString & "m "
                Else
                    Out = uptime.Days.ToString & "d " & uptime.Hours.ToString & "h " & uptime.Minutes.ToString & "m "
                End If

                .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_SYS_UP_TIME, "System Uptime")).SubItems.Add(Out)

                Try
                    ' Only the first processor instance is listed, and the memory row is added
                    ' with it, so when the WMI query fails neither row appears.
                    Using s As New ManagementClass("Win32_Processor")

                        Using moC As ManagementObjectCollection = s.GetInstances
                            For Each mo As ManagementObject In moC
                                .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_PROCESSOR_TEXT, "Processor")).SubItems.Add(mo("Name").ToString)
                                ' Integer division by 1024 three times truncates to whole
                                ' gigabytes: 17179869184 bytes gives 16 GB, and 8.5 GB of memory
                                ' shows as 8.
                                .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_MEMORY_TEXT, "Memory")).SubItems.Add(CStr(New Devices.ComputerInfo().TotalPhysicalMemory \ 1024UL \ 1024UL \ 1024UL) & " GB")
                                mo.Dispose()
                                mo = Nothing
                                Exit For
                            Next
                        End Using

                    End Using


                Catch

                End Try


                ' Only fixed drives get a row. A drive that throws while being read, such as one
                ' that is not ready, is skipped and the loop goes on.
                Dim logicalDrives As DriveInfo() = DriveInfo.GetDrives()
                For Each drive As DriveInfo In logicalDrives
                    Try
                        If drive.DriveType = DriveType.Fixed Then


                            Dim val As String = ""
                            Dim free As Long = drive.AvailableFreeSpace
                            Dim total As Long = drive.TotalSize
                            ' Sizes become whole megabytes by integer division: 5,000,000 bytes
                            ' gives 4 MB, and anything under 1048576 bytes shows 0.
                            If free < 1048576 Then 'can we represent this in MB?
                                free = 0
                            Else
                                free = free \ 1048576 ' convert to MB
                            End If

                            If total < 1048576 Then 'can we represent this in MB?
                                total = 0
                            Else
                                total = total \ 1048576 ' convert to MB
                            End If

                            ' The row reads like "C:\ Total: 476 Free: 120 MB", with both figures
                            ' in megabytes.
                            val = drive.Name & " Total: " & total & " Free: " & free & " MB"
                            .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_DISK_STORAGE, "Storage")).SubItems.Add(val)
                        End If

                    Catch ex As Exception
                    End Try
                Next

                .Items.Add("")
                ' This header row is followed by the rows that GetNicInfo adds.
                .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_NETWORK_ADAPTERS, "Network Adapters"))
            End With


            ' GetNicInfo runs inside BeginUpdate, so its rows are drawn together with the rest at
            ' EndUpdate.
            GetNicInfo()
        Catch
        End Try


        With InfoList
            .EndUpdate()
        End With

        Try
            ' Translation runs again now that the rows exist, because the call in Load ran before
            ' the list was filled.
            AppContext.LanguageTool.SmartReplaceAllObjectTextRecursively(Me, True, False, True, True, True, True, True)
        Catch
            'no language loaded
        End Try

        Me.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Get detailed information about the computers nics
    ''' </summary>
    Public Sub GetNicInfo()

        Try
            Dim lBuflen As Integer = 0

            ' Adapter rows are added only when the WinNT compatibility check passes; otherwise the
            ' list ends at its Network Adapters header row.
            If CompatibilityHelper.IsCompatible(modEnums.Compatiblity.WinNT) Then
                Dim adapter As ProcessDescriptor
                Dim lStatus As Integer

                ' The first call passes no buffer so that lBuflen receives the size needed; any
                ' status other than 0 or 111 ends the method with no rows added.
                lStatus = NativeMethods.GetAdaptersInfo(Nothing, lBuflen)
                If lStatus <> 0 And lStatus <> 111 Then Exit Sub

                Dim valueText As String
                ' VB array bounds are inclusive, so this buffer holds lBuflen + 1 bytes, one more
                ' than the size asked for.
                Dim bBytes(lBuflen) As Byte
                adapter = New ProcessDescriptor
                lStatus = NativeMethods.GetAdaptersInfo(bBytes, lBuflen)
                If lStatus <> 0 Then Exit Sub
                ' The first structure is copied out of the byte buffer into adapter; its
                ' NextAdapter and NextAddress pointers lead to further structures.
                NativeMethods.RtlMoveMemory(adapter, bBytes, Marshal.SizeOf(adapter))

                Dim pEnum, pEnumNext As IntPtr
                Dim pValue As IntPtr = Nothing

                ' Each pass lists one structure, then moves on through NextAdapter until that is
                ' zero.
                Do
                    ' Type values outside the listed cases show as Unknown, and 6 and 23 both give
                    ' Hybrid.
                    Select Case adapter.Type
                        Case 6
                            valueText = "Hybrid"
                        Case 9
                            valueText = "Mixed"
                        Case 15
                            valueText = "Broadcast"
                        Case 23
                            valueText = "Hybrid"
                        Case 24
                            valueText = "P2P"
                        Case 28
                            valueText = "Smart"
                        Case Else
                            valueText = "Unknown"
                    End Select

                    With InfoList
                        .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_NODE_TYPE, "Node Type")).SubItems.Add(valueText)
                        .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_HOST_NAME, "Host Name")).SubItems.Add(adapter.AdapterName)

                        valueText = ""
                        ' AddressLength gives how many bytes of Address to show, as two-digit hex
                        ' joined by dashes: bytes 10 and 1 give "0A-01".
                        For i As Integer = 0 To adapter.AddressLength - 1
                            If i = adapter.AddressLength - 1 Then
                                valueText &= Hex(adapter.Address(i)).PadLeft(2, "0"c)
                            Else
                                valueText &= Hex(adapter.Address(i)).PadLeft(2, "0"c) & "-"
                            End If
                        Next

                        .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_SCOPE_INFO, "Scope ID")).SubItems.Add(valueText)
                        valueText = ""

                        ' The first address entry is held inside the adapter structure itself;
                        ' only the entries after it are reached by pointer.
                        .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_DNS_LIST, "DNS List")).SubItems.Add(adapter.IpAddressList.IpAddress)
                        .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_DNS_END, "DNS End")).SubItems.Add(adapter.IpAddressList.IpMask)

                        pEnum = IntPtr.Zero
                        pEnum = adapter.IpAddressList.NextAddress
                        Dim ipAddress As ServiceStatusEntry = Nothing
                        ' The entries form a linked list through NextAddress; a zero pointer ends it.
                        Do Until pEnum.ToInt64 = 0 'Need to make sure there are no blank values
                            ' Each entry is copied out of the memory it points to into ipAddress
                            ' before its fields are read.
                            NativeMethods.RtlMoveMemory(ipAddress, pEnum, Marshal.SizeOf(ipAddress))

                            .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_DNS_LIST, "DNS List")).SubItems.Add(ipAddress.IpAddress)
                            .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_DNS_END, "DNS End")).SubItems.Add(ipAddress.IpMask)
                            pEnum = ipAddress.NextAddress
                        Loop
                        ipAddress = Nothing

                        'Yes lets take the first WinsServer stuff.
                        .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_WIN_LIST, "WINS List")).SubItems.Add(adapter.PrimaryWinsServer.IpAddress)

                        pEnumNext = Nothing
                        ' WINS entries after the primary one are walked the same way as the
                        ' address list.
                        pEnumNext = adapter.PrimaryWinsServer.NextAddress
                        Dim winsServer As ServiceStatusEntry = Nothing
                        Do Until pEnumNext.ToInt64 = 0 'Need to make sure there are no blank values
                            NativeMethods.RtlMoveMemory(winsServer, pEnumNext, Marshal.SizeOf(winsServer))

                            .Items.Add(AppContext.LanguageTool.GetLanguageValue(LTLanguage.LANGUAGE_WIN_LIST, "WINS List")).SubItems.Add(winsServer.IpAddress)
                            pEnumNext = winsServer.NextAddress
                        Loop

                        .Items.Add("")

                        ' pValue is set on every pass and decides when the outer loop ends, so the
                        ' last adapter's zero pointer stops it after that adapter's rows are
                        ' added.
                        pValue = adapter.NextAdapter
                        If pValue.ToInt64 <> 0 Then
                            ' The next structure is copied over adapter, so the fields read above
                            ' are gone after this line.
                            NativeMethods.RtlMoveMemory(adapter, pValue, Marshal.SizeOf(adapter))
                        End If
                        winsServer = Nothing
                    End With
                Loop Until pValue.ToInt64 = 0

                adapter = Nothing
            End If

        Catch ex As Exception
        End Try

    End Sub
End Class
