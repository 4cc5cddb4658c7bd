Public Class ExpireDateDialog
    Dim mstrModule As String = msModule
    Dim mdtStartDate As DateTime
    Dim mdtEndDate As DateTime
    Dim mblnIsOKClicked As Boolean
    Dim mdtToday As DateTime
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' <summary>
    ''' The main routine of this class.
    ''' It first initialize some necessary global variables
    ''' Then, it shows dialog
    ''' Finally, it returns the date input by user
    ''' </summary>
    ''' <param name="pdtEndDate">The latest date that may be chosen</param>
    ''' <param name="pdtOriExpireDate">The current expiry date</param>
    ''' <param name="pdtToday">The earliest date that may be chosen</param>
    ''' <returns>The chosen date, or Date.MinValue when no date is specified</returns>
    Public Function ShowExpireDate(ByVal pdtEndDate As DateTime, _
                             ByVal pdtOriExpireDate As DateTime, _
                             ByVal pdtToday As DateTime) As DateTime

        ' These fields must be set before ShowDialog, because the Load handler reads them to set
        ' the picker's range and its first value.
        mdtStartDate = pdtOriExpireDate
        mdtEndDate = pdtEndDate
        mdtToday = pdtToday
        ShowDialog()

        ' An unchecked picker always gives Date.MinValue, whether the user pressed OK or
        ' cancelled.
        If dtpExpireDate.Checked Then
            ' Only the OK button sets this flag. Closing by Esc, the Close button or the title bar
            ' leaves it False, so the clamped preset date is returned.
            If mblnIsOKClicked = True Then
                Return dtpExpireDate.Value
            Else
                '---now the date value will be modified---
                If mdtStartDate > mdtEndDate Then
                    ' The end date is tested before today, so it wins when both limits are
                    ' crossed. A preset of Date.MinValue that the user ticked and then cancelled
                    ' falls below today and returns today.
                    Return mdtEndDate
                ElseIf mdtStartDate < mdtToday Then
                    Return mdtToday
                ElseIf mdtStartDate <= mdtEndDate And mdtStartDate >= mdtToday Then
                    Return mdtStartDate
                End If
            End If

        Else
            '---return date.minvalue to indicate no date specified---
            Return DateTime.MinValue
        End If

    End Function


    ''' <summary>
    ''' This routine will be triggered when user activates the form
    ''' It just bring the form to front.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ExpireDateDialog_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' When closing the form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ExpireDateDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub


    Private Sub ExpireDateDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            With dtpExpireDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat

                ' Date drops the time part, so the whole last day can be picked.
                .MaxDate = mdtEndDate.Date
                .MinDate = mdtToday.Date
            End With

            ' Date.MinValue means no preset date, so the picker starts on today, unticked.
            If mdtStartDate = DateTime.MinValue Then
                dtpExpireDate.Value = mdtToday.Date
                dtpExpireDate.Checked = False

            Else
                dtpExpireDate.Checked = True
                '---now the date value will be modified---
                If mdtStartDate > mdtEndDate Then
                    ' This clamp matches the one in ShowExpireDate, so keep the two in step.
                    dtpExpireDate.Value = mdtEndDate.Date
                ElseIf mdtStartDate < mdtToday Then
                    dtpExpireDate.Value = mdtToday
                ElseIf mdtStartDate <= mdtEndDate And mdtStartDate >= mdtToday Then
                    dtpExpireDate.Value = If(mdtStartDate > dtpExpireDate.MaxDate, dtpExpireDate.MaxDate, mdtStartDate)
                End If
            End If

        Catch ex As Exception
            ' The error is reported and not rethrown, so the dialog still opens.
            AppState.HandleError(mstrModule & "frmValidityDate.frmValidityDate_Load", ex.Message, "")

        End Try

    End Sub


    Private Sub btn_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        mblnIsOKClicked = True

        Me.Close()

    End Sub

    Private Sub btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        mblnIsOKClicked = False

        Me.Close()
    End Sub

    Private Sub dtpToExpire_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpExpireDate.ValueChanged

    End Sub

End Class
