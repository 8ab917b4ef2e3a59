' Placeholder action for container menus: Execute does nothing, and reporting MENU makes the
' repository fill the item's drop-down from its subkeys instead of wiring a click.
Namespace CustomMenus
Public Class MenuTrayMenuAction
    Implements ITrayMenuAction
    Private Const _actionType As modEnums.TrayMenuActionType = modEnums.TrayMenuActionType.MENU

    Public Sub Execute(sender As Object, args As EventArgs) Implements ITrayMenuAction.Execute
        ' Nothing needs to happen here
    End Sub


    Public Function GetActionType() As modEnums.TrayMenuActionType Implements ITrayMenuAction.GetActionType
        Return _actionType
    End Function
End Class
End Namespace
