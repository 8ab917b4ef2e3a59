Imports Microsoft.Win32

''' <summary>The tray's settings that the agent keeps in the registry.</summary>
Public Class ConfigStore
    ''' <summary>The string value named i under LocalMachine\(base key)TraySettings, Nothing when absent.</summary>
    Public Shared Function CustomStringSettings(i As Integer) As String
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(RegistryPaths.BaseKey & "TraySettings")
            If key Is Nothing Then Return Nothing
            Dim value As Object = key.GetValue(i.ToString())
            If value Is Nothing Then Return Nothing
            Return value.ToString()
        End Using
    End Function

    Public Shared ReadOnly Property ProgramVersion As Version
        Get
            Return GetType(ConfigStore).Assembly.GetName().Version
        End Get
    End Property
End Class

Public Class RegistryPaths
    ''' <summary>The agent's base key, from the program's settings; it ends with a backslash.</summary>
    Public Shared ReadOnly Property BaseKey As String
        Get
            Return My.Settings.AgentBaseKey
        End Get
    End Property
End Class

Public Class PathHelper
    ''' <summary>The program's data folder.</summary>
    Public Shared ReadOnly Property DataPath As String
        Get
            Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "SelmeTo")
        End Get
    End Property

    ''' <summary>
    ''' Puts a relative path under the data folder; "\" becomes the platform's separator, since
    ''' the callers build their paths with "\".
    ''' </summary>
    Public Shared Function ApplyDataPath(path As String) As String
        path = path.Replace("\"c, IO.Path.DirectorySeparatorChar)
        If IO.Path.IsPathRooted(path) Then Return path
        Return IO.Path.Combine(DataPath, path)
    End Function
End Class

Public Class CompatibilityHelper
    Public Shared Function IsCompatible(platform As modEnums.Compatiblity) As Boolean
        Select Case platform
            Case modEnums.Compatiblity.WinNT
                Return Environment.OSVersion.Platform = PlatformID.Win32NT
        End Select
        Return False
    End Function
End Class
