Imports System.Runtime.InteropServices

''' <summary>
''' Windows API calls of System Info; off Windows System Info does not reach them.
''' </summary>
Friend Class NativeMethods
    ''' <summary>Fills buffer with the IP_ADAPTER_INFO list; with no buffer it gives the size needed.</summary>
    Friend Declare Function GetNetworkParams Lib "iphlpapi.dll" Alias "GetAdaptersInfo" (ByVal buffer As Byte(), ByRef length As Integer) As Integer
    Friend Declare Sub RtlMoveMemory Lib "kernel32.dll" (ByRef destination As ProcessDescriptor, ByVal source As Byte(), ByVal length As Integer)
    Friend Declare Sub RtlMoveMemory Lib "kernel32.dll" (ByRef destination As ProcessDescriptor, ByVal source As IntPtr, ByVal length As Integer)
    Friend Declare Sub RtlMoveMemory Lib "kernel32.dll" (ByRef destination As ServiceStatusEntry, ByVal source As IntPtr, ByVal length As Integer)
End Class

''' <summary>IP_ADAPTER_INFO: one network adapter, linked to the next through ParentHandle.</summary>
<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
Public Structure ProcessDescriptor
    Public ParentHandle As IntPtr
    Public ComboIndex As Integer
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public Title As String
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=132)> Public Description As String
    Public Flags As Integer
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Public Reserved As Byte()
    Public Index As Integer
    Public Priority As Integer
    Public DhcpEnabled As Integer
    Public CurrentIpAddress As IntPtr
    Public Primary As ServiceStatusEntry
    Public GatewayList As ServiceStatusEntry
    Public DhcpServer As ServiceStatusEntry
    Public HaveWins As Integer
    Public Secondary As ServiceStatusEntry
    Public SecondaryWinsServer As ServiceStatusEntry
    Public LeaseObtained As Long
    Public LeaseExpires As Long
End Structure

''' <summary>IP_ADDR_STRING: an address and its mask, linked to the next through Handle.</summary>
<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
Public Structure ServiceStatusEntry
    Public Handle As IntPtr
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=16)> Public Name As String
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=16)> Public Group As String
    Public Context As Integer
End Structure

''' <summary>SID_AND_ATTRIBUTES.</summary>
<StructLayout(LayoutKind.Sequential)>
Public Structure PackedHandle
    Public Sid As IntPtr
    Public Attributes As Integer
End Structure
