Imports System.Runtime.InteropServices

''' <summary>
''' Windows API calls of System Info; off Windows System Info does not reach them.
''' </summary>
Friend Class NativeMethods
    ''' <summary>Fills buffer with the IP_ADAPTER_INFO list; with no buffer it gives the size needed.</summary>
    Friend Declare Function GetAdaptersInfo Lib "iphlpapi.dll" (ByVal buffer As Byte(), ByRef length As Integer) As Integer
    Friend Declare Sub RtlMoveMemory Lib "kernel32.dll" (ByRef destination As ProcessDescriptor, ByVal source As Byte(), ByVal length As Integer)
    Friend Declare Sub RtlMoveMemory Lib "kernel32.dll" (ByRef destination As ProcessDescriptor, ByVal source As IntPtr, ByVal length As Integer)
    Friend Declare Sub RtlMoveMemory Lib "kernel32.dll" (ByRef destination As ServiceStatusEntry, ByVal source As IntPtr, ByVal length As Integer)
End Class

''' <summary>IP_ADAPTER_INFO: one network adapter, linked to the next through NextAdapter.</summary>
<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
Public Structure ProcessDescriptor
    Public NextAdapter As IntPtr
    Public ComboIndex As Integer
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public AdapterName As String
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=132)> Public Description As String
    Public AddressLength As Integer
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Public Address As Byte()
    Public Index As Integer
    Public Type As Integer
    Public DhcpEnabled As Integer
    Public CurrentIpAddress As IntPtr
    Public IpAddressList As ServiceStatusEntry
    Public GatewayList As ServiceStatusEntry
    Public DhcpServer As ServiceStatusEntry
    Public HaveWins As Integer
    Public PrimaryWinsServer As ServiceStatusEntry
    Public SecondaryWinsServer As ServiceStatusEntry
    Public LeaseObtained As Long
    Public LeaseExpires As Long
End Structure

''' <summary>IP_ADDR_STRING: an address and its mask, linked to the next through NextAddress.</summary>
<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
Public Structure ServiceStatusEntry
    Public NextAddress As IntPtr
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=16)> Public IpAddress As String
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=16)> Public IpMask As String
    Public Context As Integer
End Structure

''' <summary>SID_AND_ATTRIBUTES.</summary>
<StructLayout(LayoutKind.Sequential)>
Public Structure PackedHandle
    Public Sid As IntPtr
    Public Attributes As Integer
End Structure
