Public Module modEnums
    Public Enum LogType
        Info
        Warning
        LTError
    End Enum

    ''' <summary>A tray menu's action, parsed from its upper-cased ActionType setting.</summary>
    Public Enum TrayMenuActionType
        URL
        SVCEXE
        EXE
        SCRIPT
        MESSAGE
        MENU
    End Enum

    Public Enum ScriptParameterTypes
        UnknownType
    End Enum

    Public Enum Compatiblity
        WinNT
    End Enum
End Module
