''' <summary>
''' Captures the screen for the exception reporter's screen-capture attachment.
''' </summary>
Public Class ScreenCapture

    ''' <summary>
    ''' Returns an image of the whole desktop (all screens).
    ''' </summary>
    Public Function CaptureScreen() As Image
        Dim bounds As Rectangle = SystemInformation.VirtualScreen
        Dim bmp As New Bitmap(bounds.Width, bounds.Height)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.CopyFromScreen(bounds.Location, Point.Empty, bounds.Size)
        End Using
        Return bmp
    End Function
End Class
