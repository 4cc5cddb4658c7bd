' Draws one of this process's controls, found by its window handle, into a bitmap of the same size
' and saves it to a file in the given image format.
Imports System.Drawing.Imaging

Namespace Global.ZALDETIA.Libraries

    ''' <summary>
    ''' Saves a picture of one of this program's windows.
    ''' </summary>
    Public Class ScreenCapture

        Public Sub CaptureWindowToFile(ByVal handle As IntPtr, ByVal fileName As String, ByVal format As ImageFormat)
            Dim window As Control = Control.FromHandle(handle)
            Using picture As New Bitmap(window.Width, window.Height)
                ' The rectangle starts at the bitmap's origin and matches its size, so the whole
                ' control fills the picture.
                window.DrawToBitmap(picture, New Rectangle(0, 0, window.Width, window.Height))
                picture.Save(fileName, format)
            End Using
        End Sub

    End Class

End Namespace
