' Stand-in for the software-update client of ZALDETIA.Libraries. Its update server is the
' maker's and is not reached here: no update is ever found and nothing is downloaded.
Namespace Global.ZALDETIA.Libraries

    Public Class SoftwareUpdate

        Public Property ModuleName As String
        Public Property ApplicationTitle As String
        Public Property FrontEndVersion As String
        Public Property BackEndVersion As String
        Public Property AMCExpire As String

        ''' <summary>
        ''' The update file's name, or "" when there is none.
        ''' </summary>
        Public Function IsUpdateAvailable(ByVal message As String, ByVal showMessage As Boolean) As String
            Return ""
        End Function

        Public Function UpdateFileSize(ByVal fileName As String) As String
            Return ""
        End Function

        Public Sub DownloadUpdate(ByVal message As String, ByVal fileName As String)
        End Sub

    End Class

End Namespace
