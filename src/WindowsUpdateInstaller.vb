' Looks up the updates whose IDs the caller passes, downloads and installs the ones not yet
' installed, and returns a report built by appending resource strings after update titles. One
' UpdateSession supplies the searcher, the downloader and the installer. The UpdateCollection
' filled from the search goes to the download and then to the install, so the steps must run in
' that order: search, download, install. rebootRequired is only ever set to True here, so the
' caller's starting value stands when no reboot is reported.
Imports WUApiLib

Module WindowsUpdateInstaller

    Friend Function InstallWindowsUpdates(ByVal updateIds As ArrayList, ByRef rebootRequired As Boolean) As String
        Dim result As String = ""
        Try
            ' Titles are added in step with updatesToInstall, so the per-title report lines follow
            ' the order of the queued updates.
            Dim titles As ArrayList = New ArrayList()
            Dim updatesToInstall As UpdateCollection = CType(CreateObject(ResourceStrings.GetString(47588)), UpdateCollection)
            Dim session As UpdateSession = CType(CreateObject(ResourceStrings.GetString(47552)), UpdateSession)
            session.ClientApplicationID = ResourceStrings.GetString(37517)

            If session IsNot Nothing Then
                Dim searcher As IUpdateSearcher = session.CreateUpdateSearcher()
                searcher.ClientApplicationID = ResourceStrings.GetString(37517)
                searcher.Online = True
                Dim searchResult As ISearchResult = searcher.Search(ResourceStrings.GetString(47529))
                If searchResult.ResultCode = OperationResultCode.orcSucceeded Then
                    For Each update As IUpdate In searchResult.Updates
                        ' Matching uses ArrayList.Contains, so an ID must equal the UpdateID
                        ' string exactly; found updates outside updateIds are ignored.
                        If updateIds.Contains(update.Identity.UpdateID) Then
                            If Not update.IsInstalled Then
                                ' A failed EULA acceptance is ignored and the update is still
                                ' queued.
                                Try
                                    update.AcceptEula()
                                Catch
                                End Try
                                titles.Add(update.Title)
                                updatesToInstall.Add(update)
                            Else
                                ' Updates that are already installed are only reported, never
                                ' queued.
                                result = result & update.Title & ResourceStrings.GetString(47496)
                            End If
                        End If
                    Next
                End If
                searchResult = Nothing
            Else
                result &= ResourceStrings.GetString(47505)
            End If

            ' With nothing queued, whether from no matches, a failed search or every match already
            ' installed, one message is appended and nothing is downloaded.
            If updatesToInstall.Count > 0 Then
                Try
                    Dim downloader As UpdateDownloader = session.CreateUpdateDownloader()
                    downloader.ClientApplicationID = ResourceStrings.GetString(37517)
                    downloader.Priority = DownloadPriority.dpLow
                    downloader.Updates = updatesToInstall
                    If downloader.Download().ResultCode = OperationResultCode.orcSucceeded Then
                        Dim installer As IUpdateInstaller = session.CreateUpdateInstaller()
                        installer.ClientApplicationID = ResourceStrings.GetString(37517)
                        installer.Updates = updatesToInstall
                        ' When a reboot is needed first, nothing is installed and one message is
                        ' appended instead of per-title lines.
                        If Not installer.RebootRequiredBeforeInstallation Then
                            Dim installResult As IInstallationResult = installer.Install()
                            If installResult.ResultCode = OperationResultCode.orcSucceeded Then
                                If installResult.RebootRequired Then
                                    rebootRequired = True
                                End If
                                For Each title As String In titles
                                    result = result & title & ResourceStrings.GetString(47440)
                                Next
                            Else
                                For Each title As String In titles
                                    result = result & title & ResourceStrings.GetString(47370)
                                Next
                            End If
                        Else
                            result &= ResourceStrings.GetString(48868)
                        End If
                    Else
                        For Each title As String In titles
                            result = result & title & ResourceStrings.GetString(48849)
                        Next
                    End If
                Catch ex As Exception
                    ' Any failure during download or install adds one message and leaves
                    ' rebootRequired untouched.
                    result &= ResourceStrings.GetString(48829)
                End Try
            Else
                result &= ResourceStrings.GetString(48764)
            End If

            session = Nothing
            titles = Nothing
        Catch ex As Exception
            ' Report text built before the failure is kept, and the exception message is appended
            ' to it.
            Logger.WriteEntry(ResourceStrings.GetString(48709) & ex.Message, True)
            result = result & ResourceStrings.GetString(48727) & ex.Message & ResourceStrings.GetString(43510)
        End Try
        Return result
    End Function

End Module
