' Lets the user pick one date between GlobalState.EndDate and GlobalState.StartDate in a modal
' dialog. The Load handler configures the picker from GlobalState, SelectDate reads it after the
' dialog closes, and the close button saves the checkbox state first.
Imports System.Reflection
Imports App.Localization

Public Class DateSelectDialog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region " Overriden Variables "

#End Region

#Region " Overriden Functions "

    ''' <summary>
    ''' Blocks until btnClose closes the form, then formats the value with DateFormat and parses it
    ''' back, so only the parts DateFormat shows survive. Any failure is logged and yields
    ''' StartDate.
    ''' </summary>
    Public Function SelectDate() As Date

        Try

            Me.ShowDialog()

            Return CDate(Format(dtpSelectDate.Value, GlobalState.DateFormat))

        Catch err As Exception

            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(58384) & MethodInfo.GetCurrentMethod().Name.ToString, err.Message, "")

            Return GlobalState.StartDate

        End Try

    End Function

#End Region

#Region " Private Functions "

    Private Sub bashmSplash_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated

        Me.BringToFront()

    End Sub

    Private Sub bashmSplash_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            Me.Icon = My.Forms.FloorPlanForm.Icon

            Me.AllowFormChrome = GlobalState.IsInitialized

            With Me.dtpSelectDate

                .Format = Windows.Forms.DateTimePickerFormat.Custom
                .CustomFormat = GlobalState.DateFormat

                ' StartDate is the upper bound and EndDate the lower, so EndDate must not be later
                ' than StartDate; otherwise the picker rejects the bounds and the error is logged.
                .MaxDate = GlobalState.StartDate
                .MinDate = GlobalState.EndDate

                .Value = GlobalState.StartDate
                .CalendarTodayDate = GlobalState.StartDate

            End With

        Catch err As Exception

            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(58388) & MethodInfo.GetCurrentMethod().Name.ToString, err.Message, "")

        End Try

    End Sub

#End Region

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Saved before Close so it is set by the time ShowDialog returns in SelectDate.
        GlobalState.IsTrialMode = chkDoNotAskAgain.Checked
        Me.Close()
    End Sub

End Class
