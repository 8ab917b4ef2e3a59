' Discovers plugins in the Plugins folder under AppContext.BaseDir when constructed, creating one
' instance of each public, non-abstract type that implements ITray and keying it by its
' CommandNumber. Initialize must follow construction: it creates the TrayHost, registers it with
' the service locator and passes it to each plugin. DecommissionPlugins later calls Decommision on
' each. Every plugin call has its own Try, so one failing plugin does not stop the rest.
Imports EvvaLin.Interfaces

Public Class clsPlugin
    ''' <summary>
    ''' All the plugins
    ''' </summary>
    Friend _plugins As New Hashtable

    Friend _trayHost As TrayHost

    ''' <summary>
    ''' Load all the plugins, keyed by their command numbers
    ''' </summary>
    Sub New()
        ' Loading here means _plugins is already filled when Initialize runs.
        LoadPlugins()
    End Sub

    Public Sub Initialize()
        Try
            ' Each call to Initialize creates and registers a new host.
            _trayHost = New TrayHost()

            ' Register the tray host as the singleton
            EvvaLin.Interfaces.ServiceLocator.Locator.RegisterInterfacesForSingletonService(_trayHost)

            For Each p As EvvaLin.Interfaces.ITray In _plugins.Values
                Try
                    p.Initialize(_trayHost)
                Catch ex As Exception
                    Logger.ConsoleWriteLine(My.Resources.DebugError & ex.Message, False)
                End Try
            Next
        Catch ex As Exception
            Logger.ConsoleWriteLine(My.Resources.DebugStartingError & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Remove all the plugins
    ''' </summary>
    Public Sub DecommissionPlugins()
        Try
            For Each p As EvvaLin.Interfaces.ITray In _plugins.Values
                Try
                    p.Decommision()
                Catch ex As Exception
                    Logger.ConsoleWriteLine(My.Resources.DebugError & ex.Message, False)
                End Try
            Next
        Catch ex As Exception
            Logger.ConsoleWriteLine(My.Resources.DebugClosingError & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' load all the plugins
    ''' </summary>
    Public Sub LoadPlugins()
        Try
            ' Environment variables in BaseDir are expanded; BaseDir is joined to Plugins without
            ' a separator, so it must end in one. A missing folder leaves no plugins.
            If Not IO.Directory.Exists(Environment.ExpandEnvironmentVariables(AppContext.BaseDir + "Plugins")) Then Return

            ' The * pattern also returns subdirectories; opening one as a file throws, and the
            ' per-entry catch logs it and moves on.
            For Each f As String In IO.Directory.GetFileSystemEntries(Environment.ExpandEnvironmentVariables(AppContext.BaseDir + "Plugins"), "*")
                Try
                    ' Entries whose name ends in this suffix are never loaded.
                    If f.EndsWith("_CALDATIX.dll") Then

                        Continue For
                    End If

                    Dim assembly As Reflection.Assembly

                    'This method creates a single instance of the assembly and releases the file lock immediately.
                    Using fi As New IO.FileStream(f, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                        Dim data As Byte() = New Byte(CInt(fi.Length) - 1) {}
                        fi.Read(data, 0, CInt(fi.Length))
                        fi.Close()
                        assembly = Reflection.Assembly.Load(data)
                    End Using


                    Logger.ConsoleWriteLine(My.Resources.DebugAssemblyLoad & f, False)
                    For Each t As Type In assembly.GetTypes()
                        ' Only public, non-abstract types that implement ITray (matched by full
                        ' name, ignoring case) are created.
                        If t.IsPublic AndAlso ((t.Attributes And Reflection.TypeAttributes.Abstract) <> Reflection.TypeAttributes.Abstract) AndAlso t.GetInterface(GetType(ITray).FullName, True) IsNot Nothing Then
                            ' CreateInstance uses the type's public parameterless constructor.
                            Dim tp As ITray = DirectCast(assembly.CreateInstance(t.FullName), ITray)

                            ' The first plugin with a given command number wins; a later one with
                            ' the same number is created but discarded.
                            If Not _plugins.ContainsKey(tp.CommandNumber) Then _plugins.Add(tp.CommandNumber, tp)
                        End If
                    Next
                Catch ex As Reflection.ReflectionTypeLoadException
                    ' A type load failure from GetTypes is logged with each loader exception, and
                    ' the loop moves to the next file.
                    Logger.ConsoleWriteLine(0, 1, My.Resources.DebugTypeLoadError & f & ": " & ex.Message)
                    If ex.LoaderExceptions IsNot Nothing Then
                        For Each le As Exception In ex.LoaderExceptions
                            Logger.ConsoleWriteLine(0, 1, My.Resources.DebugLoaderError & le.Message)
                        Next
                    End If
                Catch ex As Exception
                    Logger.ConsoleWriteLine(My.Resources.DebugLoadError & ex.Message, False)
                End Try
            Next
        Catch ex As Exception
            Logger.ConsoleWriteLine(My.Resources.DebugFindError & ex.Message, False)
        End Try
    End Sub

End Class
