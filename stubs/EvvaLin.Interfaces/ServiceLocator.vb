' Stand-in for the outside library EvvaLin.Interfaces (not available here): the service locator
' with which the tray registers its host for the plug-ins.
Namespace EvvaLin.Interfaces
    Public Class ServiceLocator
        Public Shared ReadOnly Property Locator As New ServiceLocator()

        Private ReadOnly _services As New Dictionary(Of Type, Object)()

        ''' <summary>Keeps the instance under each interface that its type implements.</summary>
        Public Sub RegisterInterfacesForSingletonService(instance As Object)
            SyncLock _services
                For Each t As Type In instance.GetType().GetInterfaces()
                    _services(t) = instance
                Next
            End SyncLock
        End Sub

        ''' <summary>The instance registered under T, Nothing when none is.</summary>
        Public Function GetService(Of T)() As T
            SyncLock _services
                Dim found As Object = Nothing
                If _services.TryGetValue(GetType(T), found) Then Return DirectCast(found, T)
                Return Nothing
            End SyncLock
        End Function
    End Class
End Namespace
