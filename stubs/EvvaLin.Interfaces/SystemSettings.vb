' Stand-in for the outside library EvvaLin.Interfaces (not available here): the agent's settings
' that the tray reads.
Namespace EvvaLin.Interfaces
    Public Class SystemSettings
        Implements ISystemSettings

        Private ReadOnly _baseKeyPath As String

        ''' <param name="baseKeyPath">The agent's base key under LocalMachine.</param>
        Public Sub New(baseKeyPath As String)
            _baseKeyPath = baseKeyPath
        End Sub

        Public Function GetProcessBaseRegistryKeyPath() As String Implements ISystemSettings.GetProcessBaseRegistryKeyPath
            Return _baseKeyPath
        End Function

        Public Function IsUserInteractive() As Boolean Implements ISystemSettings.IsUserInteractive
            Return Environment.UserInteractive
        End Function
    End Class
End Namespace
