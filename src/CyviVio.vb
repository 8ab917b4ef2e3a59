' Windows service control constants as enums: control codes a service accepts, how startup errors
' are handled, start modes, and a filter for services by state.
Imports System.Security.Principal
Imports SelmeTo.Logging

#Region "structures, enums, consts, and API functions"

#Region "Start an executable as the logged on user on Vista+"
#Region "Constants"
''' <summary>
''' Each value is a single bit, so accepted controls combine with Or, e.g. STOP Or SHUTDOWN =
''' &amp;H5.
''' </summary>
Public Enum ServiceControlAccepted
    SERVICE_ACCEPT_STOP = &H1
    SERVICE_ACCEPT_PAUSE_CONTINUE = &H2
    SERVICE_ACCEPT_SHUTDOWN = &H4
    SERVICE_ACCEPT_PARAMCHANGE = &H8
    SERVICE_ACCEPT_NETBINDCHANGE = &H10
    SERVICE_ACCEPT_HARDWAREPROFILECHANGE = &H20
    SERVICE_ACCEPT_POWEREVENT = &H40
    SERVICE_ACCEPT_SESSIONCHANGE = &H80
End Enum
Public Enum ServiceErrorControl
    SERVICE_ERROR_IGNORE = &H0
    SERVICE_ERROR_NORMAL = &H1
    SERVICE_ERROR_SEVERE = &H2
    SERVICE_ERROR_CRITICAL = &H3
    ''' <summary>
    ''' &amp;HFFFFFFFF is an Integer literal in Visual Basic, so this member equals -1.
    ''' </summary>
    SERVICEERRORCONTROL_NO_CHANGE = &HFFFFFFFF
End Enum
Public Enum ServiceStartType
    SERVICE_BOOT_START = &H0
    SERVICE_SYSTEM_START = &H1
    SERVICE_AUTO_START = &H2
    SERVICE_DEMAND_START = &H3
    SERVICE_DISABLED = &H4
    SERVICESTARTTYPE_NO_CHANGE = &HFFFFFFFF
End Enum
Public Enum ServiceStateRequest
    SERVICE_ACTIVE = &H1
    SERVICE_INACTIVE = &H2
    ''' <summary>
    ''' This equals SERVICE_ACTIVE Or SERVICE_INACTIVE, which selects services in either state.
    ''' </summary>
    SERVICE_STATE_ALL = &H3
End Enum

#End Region

#End Region

#End Region
