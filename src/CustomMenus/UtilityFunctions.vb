Namespace CustomMenus
    ''' <summary>What the tray menu actions do on the user's desktop.</summary>
    Public Interface IUtilityFunctions
        Function Shell(command As String, style As AppWinStyle, wait As Boolean, timeout As Integer) As Integer
        ''' <summary>Expands the environment-variable placeholders (%NAME%) in text.</summary>
        Function EvvaLinReplacements(text As String) As String
        Sub DisplayMessageDialog(title As String, body As String, width As Integer, height As Integer, imageURL As String)
        Sub BrowseURL(url As String)
        ''' <summary>The image at a URL or file path, Nothing when it cannot be loaded.</summary>
        Function LoadImageFromURL(url As String) As Image
        ''' <summary>Asks the user for each parameter's value: True with the values set, False when cancelled.</summary>
        Function PopulateScriptParametersValuesFromUser(parameters As IEnumerable(Of ScriptParameter)) As Boolean
    End Interface

    ''' <summary>
    ''' Implements the tray actions with WinForms dialogs, the shell, WebClient and
    ''' Interaction.Shell; the dialogs are built in code and are disposed when they close.
    ''' </summary>
    Public Class UtilityFunctions
        Implements IUtilityFunctions

        Public Function Shell(command As String, style As AppWinStyle, wait As Boolean, timeout As Integer) As Integer Implements IUtilityFunctions.Shell
            ' With wait True, Interaction.Shell returns 0 if the program ends within timeout
            ' milliseconds, else its process id; with wait False it returns the process id at
            ' once.
            Return Interaction.Shell(command, style, wait, timeout)
        End Function

        Public Function EvvaLinReplacements(text As String) As String Implements IUtilityFunctions.EvvaLinReplacements
            ' A Nothing text gives "" instead of an exception; a %NAME% with no such variable is
            ' left as it is.
            Return Environment.ExpandEnvironmentVariables(If(text, ""))
        End Function

        Public Sub DisplayMessageDialog(title As String, body As String, width As Integer, height As Integer, imageURL As String) Implements IUtilityFunctions.DisplayMessageDialog
            Using dialog As New Form With {.Text = title, .ClientSize = New Size(width, height), .StartPosition = FormStartPosition.CenterScreen, .ShowInTaskbar = False}
                Dim text As New TextBox With {.Text = body, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}
                dialog.Controls.Add(text)
                ' The image is fetched only when a URL is given; a failed load gives Nothing, and
                ' the dialog then shows the text alone.
                Dim picture As Image = If(String.IsNullOrEmpty(imageURL), Nothing, LoadImageFromURL(imageURL))
                If picture IsNot Nothing Then
                    ' The picture box is as tall as the image, and Zoom scales the image to the
                    ' dialog's width without distortion.
                    dialog.Controls.Add(New PictureBox With {.Image = picture, .Dock = DockStyle.Top, .Height = picture.Height, .SizeMode = PictureBoxSizeMode.Zoom})
                End If
                ' The empty default makes GetLanguageValue fall back to the key, so "OK" shows
                ' when there is no translation.
                dialog.Controls.Add(NewDialogButton(dialog, AppContext.LanguageTool.GetLanguageValue("OK", ""), DialogResult.OK))
                dialog.ShowDialog()
            End Using
        End Sub

        ''' <summary>Opens url with the system's handler: the shell on Windows, xdg-open elsewhere.</summary>
        Public Sub BrowseURL(url As String) Implements IUtilityFunctions.BrowseURL
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                ' The URL is quoted so that one with spaces reaches xdg-open as a single argument.
                Process.Start("xdg-open", """" & url & """")
            Else
                ' On .NET Framework, Process.Start with a lone string uses shell execute, so a URL
                ' opens in the default browser.
                Process.Start(url)
            End If
        End Sub

        Public Function LoadImageFromURL(url As String) As Image Implements IUtilityFunctions.LoadImageFromURL
            Try
                Dim data As Byte()
                ' A path to an existing local file is read directly; anything else goes to
                ' WebClient, which handles http, https and file URIs.
                If IO.File.Exists(url) Then
                    data = IO.File.ReadAllBytes(url)
                Else
                    Using client As New Net.WebClient()
                        data = client.DownloadData(url)
                    End Using
                End If
                ' The MemoryStream is not disposed because Image.FromStream needs its stream for
                ' as long as the image lives.
                Return Image.FromStream(New IO.MemoryStream(data))
            Catch ex As Exception
                ' Any failure, whether a missing file, a network error or bytes that are not an
                ' image, gives Nothing instead of an exception.
                Return Nothing
            End Try
        End Function

        Public Function PopulateScriptParametersValuesFromUser(parameters As IEnumerable(Of ScriptParameter)) As Boolean Implements IUtilityFunctions.PopulateScriptParametersValuesFromUser
            ' GrowAndShrink sizes the dialog to the table, so it grows with each parameter row.
            Using dialog As New Form With {.Text = AppContext.LanguageTool.GetLanguageValue("Script parameters", ""), .StartPosition = FormStartPosition.CenterScreen, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .ShowInTaskbar = False}
                Dim table As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True, .Dock = DockStyle.Fill}
                Dim boxes As New Dictionary(Of ScriptParameter, TextBox)()
                For Each parameter As ScriptParameter In parameters
                    table.Controls.Add(New Label With {.Text = parameter.Description, .AutoSize = True, .Anchor = AnchorStyles.Left})
                    ' Each box starts with the parameter's current Value, so an existing value
                    ' shows as the default.
                    boxes(parameter) = New TextBox With {.Text = parameter.Value, .Width = 200, .Name = parameter.Name}
                    table.Controls.Add(boxes(parameter))
                Next
                dialog.Controls.Add(table)
                Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True, .FlowDirection = FlowDirection.RightToLeft}
                buttons.Controls.Add(NewDialogButton(dialog, AppContext.LanguageTool.GetLanguageValue("Cancel", ""), DialogResult.Cancel))
                buttons.Controls.Add(NewDialogButton(dialog, AppContext.LanguageTool.GetLanguageValue("OK", ""), DialogResult.OK))
                dialog.Controls.Add(buttons)
                ' Cancel, Escape or closing the window gives False and leaves every Value
                ' unchanged.
                If dialog.ShowDialog() <> DialogResult.OK Then Return False
                For Each entry As KeyValuePair(Of ScriptParameter, TextBox) In boxes
                    ' Results go back through the caller's own ScriptParameter objects, and only
                    ' after OK.
                    entry.Key.Value = entry.Value.Text
                Next
                Return True
            End Using
        End Function

        ''' <summary>A button that closes the dialog with result; OK answers Enter and Cancel answers Escape.</summary>
        Private Shared Function NewDialogButton(dialog As Form, text As String, result As DialogResult) As Button
            ' A button with a DialogResult closes its modal dialog with that result when clicked,
            ' so no Click handler is needed.
            Dim button As New Button With {.Text = text, .DialogResult = result, .Dock = DockStyle.Bottom}
            ' Any result other than OK makes the button the CancelButton. A dialog with only an OK
            ' button, such as DisplayMessageDialog's, has no CancelButton, so Escape does not
            ' close it.
            If result = DialogResult.OK Then dialog.AcceptButton = button Else dialog.CancelButton = button
            Return button
        End Function
    End Class
End Namespace
