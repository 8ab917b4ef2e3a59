' Holds the display data for one tray menu entry together with the ITrayMenuAction it carries;
' every field is read-only and set once in the constructor.
Namespace CustomMenus
    Public Class TrayMenu
        Public ReadOnly IsRootOnly As Boolean
        Public ReadOnly Description As String
        Public ReadOnly ImageURL As String
        Public ReadOnly Text As String
        Public ReadOnly Action As ITrayMenuAction

        Public Sub New(ByVal isRootOnly As Boolean, ByVal description As String, ByVal imageURL As String, ByVal text As String, ByVal action As ITrayMenuAction)
            Me.IsRootOnly = isRootOnly
            Me.Description = description
            Me.ImageURL = imageURL
            Me.Text = text
            Me.Action = action
        End Sub
    End Class
End Namespace
