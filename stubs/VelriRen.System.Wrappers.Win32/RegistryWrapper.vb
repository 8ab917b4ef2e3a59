' Wraps Microsoft.Win32 registry keys behind interfaces: LocalMachine starts each walk, OpenSubKey
' gives a new wrapper or Nothing for a missing subkey, and the other members pass straight to the
' wrapped RegistryKey.
Imports Microsoft.Win32

' Stand-in for the outside library VelriRen.System.Wrappers.Win32 (not available here): a
' wrapper over Microsoft.Win32.Registry, with only the members that SelmeTo calls.
Namespace VelriRen.System.Wrappers.Win32
    Public Interface IRegistryKeyWrapper
        Function OpenSubKey(name As String) As IRegistryKeyWrapper
        Function GetSubKeyNames() As String()
        Function GetValue(name As String) As Object
        Sub Close()
        ''' <summary>The key's full path, as RegistryKey.ToString gives it.</summary>
        Function ToString() As String
    End Interface

    Public Interface IRegistryWrapper
        ReadOnly Property LocalMachine As IRegistryKeyWrapper
    End Interface

    Public Class RegistryWrapper
        Implements IRegistryWrapper

        Public ReadOnly Property LocalMachine As IRegistryKeyWrapper Implements IRegistryWrapper.LocalMachine
            Get
                Return New RegistryKeyWrapper(Registry.LocalMachine)
            End Get
        End Property
    End Class

    Public Class RegistryKeyWrapper
        Implements IRegistryKeyWrapper

        Private ReadOnly _key As RegistryKey

        Public Sub New(key As RegistryKey)
            _key = key
        End Sub

        ''' <summary>Nothing when the subkey does not exist.</summary>
        Public Function OpenSubKey(name As String) As IRegistryKeyWrapper Implements IRegistryKeyWrapper.OpenSubKey
            Dim subKey As RegistryKey = _key.OpenSubKey(name)
            If subKey Is Nothing Then Return Nothing
            Return New RegistryKeyWrapper(subKey)
        End Function

        Public Function GetSubKeyNames() As String() Implements IRegistryKeyWrapper.GetSubKeyNames
            Return _key.GetSubKeyNames()
        End Function

        Public Function GetValue(name As String) As Object Implements IRegistryKeyWrapper.GetValue
            Return _key.GetValue(name)
        End Function

        Public Sub Close() Implements IRegistryKeyWrapper.Close
            _key.Close()
        End Sub

        Public Overrides Function ToString() As String Implements IRegistryKeyWrapper.ToString
            Return _key.ToString()
        End Function
    End Class
End Namespace
