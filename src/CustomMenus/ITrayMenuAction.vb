' Tray menu actions report their action type and run as event handlers.
Imports SelmeTo.modEnums

Namespace CustomMenus
    Public Interface ITrayMenuAction
        Function GetActionType() As TrayMenuActionType
        Sub Execute(sender As Object, args As EventArgs)
    End Interface
End Namespace
