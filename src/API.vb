Imports System.Runtime.InteropServices

' ReSharper disable InconsistentNaming
#Region "structures, enums, consts, and API functions"

#Region "structures"

<StructLayout(LayoutKind.Sequential)>
Public Structure TOKEN_USER2
    Friend User As PackedHandle
    ' Variable length array to store the SID in
    Public SID As Byte()
End Structure

''' <summary>
''' Int32 matches the four-byte native field; nonzero means the token is elevated.
''' </summary>
<StructLayout(LayoutKind.Sequential)>
Public Structure TOKEN_ELEVATION
    Public TokenIsElevated As Int32
End Structure

#End Region

#End Region
