' Stand-in for the Topaz signature pad control. No pad is attached here: the control is a blank
' signature area, the pad commands do nothing, and no signature is ever captured (no points).
Namespace Topaz
    Public Class SigPlusNET
        Inherits Control

        Public Sub New()
            BackColor = Color.White
        End Sub

        ''' <summary>Points captured from the pad: none.</summary>
        Public Function NumberOfTabletPoints() As Integer
            Return 0
        End Function

        ''' <summary>The captured signature as an image: blank, the size of the control.</summary>
        Public Function GetSigImage() As Image
            Dim image As New Bitmap(Math.Max(Width, 1), Math.Max(Height, 1))
            Using g As Graphics = Graphics.FromImage(image)
                g.Clear(Color.White)
            End Using
            Return image
        End Function

        Public Sub ClearSigWindow(ByVal inside As Integer)
        End Sub

        Public Sub ClearTablet()
        End Sub

        Public Sub SetTabletState(ByVal state As Integer)
        End Sub

        Public Sub SetLCDCaptureMode(ByVal mode As Integer)
        End Sub

        Public Sub SetSigWindow(ByVal coords As Integer, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer)
        End Sub

        Public Sub LCDWriteString(ByVal dest As Integer, ByVal mode As Integer, ByVal x As Integer, ByVal y As Integer, ByVal font As Font, ByVal text As String)
        End Sub
    End Class
End Namespace
