' Missing pieces of small groups of files: names that their callers use and that exist
' nowhere in the repo, in the plainest form the callers imply.

Partial Public Class BookingChart
    ' Columns of the booking-control grid: column 1 holds a row's day count (its merge count), column 2
    ' the booking type of the row (FillBooking* writes them).
    Private Enum GridAxis
        ItemColumn = 1
        ResourceColumn = 2
    End Enum
End Class

Partial Public Class SettingsForm
    ' The four switches of the tax base that ReportPreviewForm4 reads, one character each (amount,
    ' freight, charges, other). No setting of this program holds them, so the string is empty.
    Public Function GetTaxBaseFlags() As String
        Return ""
    End Function
End Class

' SchedulerHost.SubmitItemWithFlag's built-in report form; no form of this name is in the repo. It
' takes the same id and kind as ReportPreviewForm4 (SubmitSingleItem) and shows that report.
Public Class BusinessSourceReportForm2
    Inherits ReportPreviewForm4

    Public Overloads Sub ShowReport(ByVal id As Integer, ByVal kind As Integer, ByVal isInitial As Boolean, ByVal isReactive As Boolean, ByVal jobCountId As Integer, ByVal flag As Boolean)
        ShowReport(id, kind, isInitial, isReactive)
    End Sub
End Class

' Sends a backup file to the support upload page (SupportForm.UploadBackup); no class of this name
' is in the repo. The file goes up as an HTTPS form upload.
Public Class BackupUpload
    Public Property ModuleName As String
    Public Property ApplicationTitle As String
    Public Property PropertyName As String
    Public Property ClientID As String
    Public Property FileName As String

    Public Sub uploadFile(ByVal url As String)
        Using client As New System.Net.WebClient()
            client.UploadFile(url, FileName)
        End Using
    End Sub
End Class
