''' <summary>
''' Modal confirmation dialog that, on Yes, processes one stored date in one of two modes selected
''' by a mode string. A caller first sets the mode with SetReportMode, then calls ShowReport with a
''' date, which stores it, fills the message and date labels, and blocks in ShowDialog. The Yes
''' handler then reads the stored mode and date. In the run mode it refuses January 1, may back up
''' data, posts the inventory date and processes the previous day through the date. Otherwise it
''' refreshes that date and processes just that date. Both paths recalculate commissions and close;
''' No only closes.
''' </summary>
Public Class ReportPromptForm
    Private msNameSpace As String = Resources2.StringTable.GetString2(129896)
    Private mdStartDate As Date
    Private msFormAction As String
    Sub New()
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

#Region "Interface Properties"


    ''' <summary>
    ''' The mode must already be set, because the message text here and the Yes behaviour both
    ''' depend on it. Failures go to AppState.HandleError instead of propagating to the caller.
    ''' </summary>
    Public Sub ShowReport(ByVal startDate As Date)
        Try

            If msFormAction = Resources2.StringTable.GetString2(129984) Then
                Me.lblMsg.Text = Localizer.GetMessage(304, Resources2.StringTable.GetString2(129988))
            Else
                Me.lblMsg.Text = Localizer.GetMessage(305, Resources2.StringTable.GetString2(129992))
            End If
            mdStartDate = startDate
            lblDate.Text = Format(mdStartDate, Resources2.StringTable.GetString2(129996))
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(msNameSpace + Resources2.StringTable.GetString2(130000), ex.Message, "")
        End Try
    End Sub
#End Region


#Region "FormMethods"
    Private Sub Dialog_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            ' In this mode the caption keeps its designer value, but the icon and chrome setting
            ' above are still applied.
            If msFormAction = Resources2.StringTable.GetString2(130004) Then Exit Sub
            Me.Text = Localizer.GetMessage(306, Resources2.StringTable.GetString2(130008))
        Catch ex As Exception
            AppState.HandleError(msNameSpace + Resources2.StringTable.GetString2(130012), ex.Message, "")
        End Try
    End Sub

    'Option Yes selected
    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        Dim dpd As New ReportService

        Try
            'Run option selected
            If msFormAction = Resources2.StringTable.GetString2(130016) Then
                'Check for January 1, This is a yearly report
                If mdStartDate.Day = 1 And mdStartDate.Month = 1 Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(130020), AppState.AppTitle, MessageBoxIcon.Information)
                    Me.Close()
                    dpd = Nothing
                    ' The Finally block still runs after this Exit Sub.
                    Exit Sub
                End If
                ' The backup runs only when both settings are off. The backup form is locked while
                ' its click handler runs and unlocked afterwards.
                If AppSettings.ShowParameters = False And AppSettings.ShowDetails = False Then
                    Dim oReport As BackupForm = My.Forms.BackupForm
                    oReport.SetIsLocked(True)
                    oReport.txtPath.Text = AppState.AppDataFolder & Resources2.StringTable.GetString2(130024)
                    oReport.OnBackupClick(sender, e)
                    oReport.SetIsLocked(False)
                    oReport = Nothing
                End If
                My.Forms.TapeChartForm.TryPostInventoryDate(mdStartDate)
                ' For a start date of 5 March, this passes 4 March, 5 March and 4 March.
                dpd.ProcessDateRange(mdStartDate.AddDays(-1), mdStartDate, mdStartDate.AddDays(-1))
                dpd.LogUserAction(mdStartDate)
            Else
                My.Forms.TapeChartForm.TryRefreshInventoryDate(mdStartDate)
                dpd.ProcessDateRange(mdStartDate, mdStartDate, mdStartDate)
            End If
            ' This is skipped if an earlier step throws, and the dialog then stays open.
            SalesHelpers.RecalculateCommissions()
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(msNameSpace + Resources2.StringTable.GetString2(130028), ex.Message, "")
        Finally
            dpd = Nothing
        End Try

    End Sub
    Public Function GetReportMode() As String
        Return Me.msFormAction
    End Function
    Public Sub SetReportMode(ByVal Value As String)
        msFormAction = Value
    End Sub
    'Option NO selected
    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        Me.Close()
    End Sub


#End Region

End Class
