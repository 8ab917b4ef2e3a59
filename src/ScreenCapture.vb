''' <summary>
''' Copies the virtual screen, spanning every monitor, into a bitmap of the same size, then saves it
''' as a PNG after creating the target folder.
''' </summary>
Public Class ScreenCapture
    ''' <summary>Captures the whole screen into file, as PNG.</summary>
    Public Shared Sub TakeScreenShot(file As String)
        Dim bounds As Rectangle = SystemInformation.VirtualScreen
        Using shot As New Bitmap(bounds.Width, bounds.Height)
            Using g As Graphics = Graphics.FromImage(shot)
                g.CopyFromScreen(bounds.Location, Point.Empty, bounds.Size)
            End Using
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(file))
            shot.Save(file, Imaging.ImageFormat.Png)
        End Using
    End Sub
End Class
