' Tray-menu action that shows a message dialog through the utility functions, using the title,
' body, size and image URL given at construction. A failure while showing it is logged instead of
' raised, so a click never surfaces an exception.
Imports SelmeTo.Logging

Namespace CustomMenus
Public Class MessageTrayMenuAction
    Implements ITrayMenuAction
    Private Const _actionType As modEnums.TrayMenuActionType = modEnums.TrayMenuActionType.MESSAGE
    Public ReadOnly Title As String
    Public ReadOnly Body As String
    Public ReadOnly Width As Integer
    Public ReadOnly Height As Integer
    Public ReadOnly ImageURL As String
    Private _utilityFunctions As IUtilityFunctions
    Private _logger As ILoggingHelper

    Public Sub New(title As String, body As String, height As Integer, width As Integer, imageURL As String, utilityFunctionsWrapper As IUtilityFunctions, logger As ILoggingHelper)
        Me.Title = title
        Me.Body = body
        Me.Height = height
        Me.Width = width
        Me.ImageURL = imageURL
        _utilityFunctions = utilityFunctionsWrapper
        _logger = logger
    End Sub

    Public Sub Execute(sender As Object, args As EventArgs) Implements ITrayMenuAction.Execute
        Try
            ' The constructor takes height before width, but the dialog receives width before
            ' height; keep both orders in mind when changing either signature.
            _utilityFunctions.DisplayMessageDialog(Title, Body, Width, Height, ImageURL)
        Catch ex As Exception
            _logger.LogException(ex, "Error attempting to execute menu item")
        End Try
    End Sub

    Public Function GetActionType() As modEnums.TrayMenuActionType Implements ITrayMenuAction.GetActionType
        Return _actionType
    End Function
End Class
End Namespace
