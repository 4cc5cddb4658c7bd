''' <summary>
''' Lets the user pick one date and returns it. The load handler limits the picker to the range from
''' AppState.LastClosedDate up to AppState.ReferenceDate and starts it on the reference date.
''' PickDate shows the form modally and reads the picker only after it closes. The close button
''' copies the "do not ask again" checkbox into AppState.sMessageBoxShowAgain. Errors go to
''' AppState.HandleError.
''' </summary>
Public Class DatePickerForm
#Region "Property"
    Private sFunctionName As String = "Date Select"


#End Region

#Region "Display"
    Public Function PickDate() As Date
        Try
            Me.ShowDialog()
            ' The picker value is formatted to a string with AppState.dateFormat, and that string
            ' is converted back to the Date return type.
            Return Format(dtpSelectDate.Value, AppState.dateFormat)
        Catch ex As Exception
            Call AppState.HandleError(sFunctionName & "ShowForm", ex.Message, "")
            ' On any failure the caller gets AppState.ReferenceDate, the same value the picker
            ' starts on.
            Return AppState.ReferenceDate
        End Try
    End Function
#End Region

#Region "Event Form"
    Private Sub DatePickerForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            With dtpSelectDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                ' Value is set after both bounds, so the start value sits at the top of the
                ' allowed range.
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With
        Catch ex As Exception
            Call AppState.HandleError(sFunctionName & "pd_Load", ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Event btnClose"
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        AppState.sMessageBoxShowAgain = chkDoNotAskAgain.Checked
        Me.Close()
    End Sub
#End Region
End Class
