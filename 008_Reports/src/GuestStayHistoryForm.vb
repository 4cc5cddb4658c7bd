' Shows a modal dialog that keeps a start and end time handed to ShowHistory and, when Report is
' clicked, opens a report preview for that range with the spinner's count. ShowHistory must set
' the fields before ShowDialog, because the report handler reads them later. Each handler sends
' failures to AppState.HandleError.
Imports Resources2

Public Class GuestStayHistoryForm

    ''' <summary>
    ''' Both stay zero unless ShowHistory runs before the dialog opens.
    ''' </summary>
    Private affEndTime As Integer = 0
    Private affStartTime As Integer = 0
    Private gvcMeg As String = StringTable.GetString2(165084)

    Public Sub New()

        InitializeComponent()

    End Sub

#Region " Windows メソッド "

    Public Sub ShowHistory(ByVal startTime As Integer, ByVal endTime As Integer)
        Try
            ' Stored before ShowDialog, which blocks until the dialog closes.
            Me.affStartTime = startTime
            Me.affEndTime = endTime
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(gvcMeg & StringTable.GetString2(165088), ex.Message, "")
        End Try

    End Sub

#End Region

#Region " イベント処理メソッド "

    Private Sub frmGuestStayHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            ' Swaps a token in the designer title for AppState.MessageTokenOne.
            Me.Text = Me.Text.Replace(StringTable.GetString2(165092), AppState.MessageTokenOne)
            With Me.nduNoOfStay
                .Minimum = 1
                .Maximum = 100
                .Value = 5
                ' ReadOnly blocks typing, but the arrows still change the value within 1 to 100.
                .ReadOnly = True
                .TabStop = False
            End With

        Catch ex As Exception
            AppState.HandleError(gvcMeg & StringTable.GetString2(165096), ex.Message, "")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReport.Click
        Try
            Dim reportPreview As New ReportPreviewForm6
            'Report Flow
            reportPreview.ShowReport(Me.affStartTime, Me.affEndTime, CInt(Me.nduNoOfStay.Value))
            reportPreview = Nothing
        Catch ex As Exception
            AppState.HandleError(gvcMeg & StringTable.GetString2(165100), ex.Message, "")
        End Try
    End Sub

#End Region

End Class
