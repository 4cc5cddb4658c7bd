' A modal confirmation dialog that shows a source and a destination side by side (unit, check-in
' and check-out dates, floor) and returns whether the user chose Yes. ShowConfirmation stores its
' arguments in fields and calls ShowDialog. Load then copies those fields into labels and turns a
' destination label red wherever its text differs from the source. The Yes and No buttons set
' bIsDialogYes and close the form, and ShowConfirmation returns that flag once ShowDialog ends.
' The fields must be set before ShowDialog runs, because Load reads them.
Partial Public Class TransferConfirmForm

    Dim sTitle As String = "Driving Directions"

    Dim sFromUnit As String = ""
    Dim sToUnit As String = ""
    Dim dFromDateOut As Date
    Dim dFromDateIn As Date
    Dim dToDateOut As Date
    Dim dToDateIn As Date
    Dim dFromDateOutDay As String
    Dim dFromDateInDay As String
    ''' <summary>
    ''' Closing the window without either button leaves this unchanged, so a fresh instance returns
    ''' False.
    ''' </summary>
    Dim bIsDialogYes As Boolean = False
    Dim sFromFloor As String = ""
    Dim sToFloor As String = ""

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Function ShowConfirmation(ByVal sNewFromUnit As String, ByVal sNewToUnit As String, ByVal sNewNewFromDateIn As DateTime, ByVal sNewNewToDateOut As DateTime, ByVal sNewNewFromDateOut As DateTime, ByVal sNewNewToDateIn As DateTime, ByVal sNewNewFromFloor As String, ByVal sNewNewToFloor As String) As Boolean

        sFromUnit = sNewFromUnit

        sToUnit = sNewToUnit

        ' The date is formatted with AppState.dateFormat and parsed back by CDate, so only the
        ' parts that format writes survive. Text that CDate cannot parse throws here.
        dFromDateIn = CDate(Format(sNewNewFromDateIn, AppState.dateFormat))

        dToDateOut = CDate(Format(sNewNewToDateOut, AppState.dateFormat))

        dFromDateOut = CDate(Format(sNewNewFromDateOut, AppState.dateFormat))

        dToDateIn = CDate(Format(sNewNewToDateIn, AppState.dateFormat))

        sFromFloor = sNewNewFromFloor

        sToFloor = sNewNewToFloor

        ' Blocks until the form closes, and Load fills the labels from the fields set above.
        ShowDialog()
        Return bIsDialogYes

    End Function

    Private Sub HandleSpecialCase()
        ' Replaces only the first "&" in the designer text, because the count argument is 1.
        lblUnit.Text = Replace(lblUnit.Text, "&", AppState.AppName, 1)
        If AppState.IsPrinterReady Then lblUnit.Text &= " in Floor " & AppState.PrinterQueue
    End Sub

    ''' <summary>
    ''' Resets every label to blue first, so a second call leaves no stale red.
    ''' </summary>
    Private Sub ToFromDiffrense()
        Me.lblFromUnit.StateCommon.ShortText.Color1 = Color.Blue
        Me.lblSourceDateIn.StateCommon.ShortText.Color1 = Color.Blue
        Me.lblSourceDateOut.StateCommon.ShortText.Color1 = Color.Blue
        Me.lblToUnit.StateCommon.ShortText.Color1 = Color.Blue
        Me.lblDestinationDateIn.StateCommon.ShortText.Color1 = Color.Blue
        Me.lblDestinationDateOut.StateCommon.ShortText.Color1 = Color.Blue
        Me.lblFromFloor.StateCommon.ShortText.Color1 = Color.Blue
        Me.lblToFloor.StateCommon.ShortText.Color1 = Color.Blue
        ' Compares the trimmed display text, so it must run after Load fills the labels. Dates
        ' therefore count as equal only when their text and day names match.
        If Trim(lblFromUnit.Text) <> Trim(lblToUnit.Text) Then Me.lblToUnit.StateCommon.ShortText.Color1 = Color.Red
        If Trim(lblSourceDateIn.Text) <> Trim(lblDestinationDateIn.Text) Then Me.lblDestinationDateIn.StateCommon.ShortText.Color1 = Color.Red
        If Trim(lblSourceDateOut.Text) <> Trim(lblDestinationDateOut.Text) Then Me.lblDestinationDateOut.StateCommon.ShortText.Color1 = Color.Red
        If Trim(lblFromFloor.Text) <> Trim(lblToFloor.Text) Then Me.lblToFloor.StateCommon.ShortText.Color1 = Color.Red
    End Sub

    Private Sub COMRates_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub

    Private Sub COMRates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            Call HandleSpecialCase()
            lblFromUnit.Text = sFromUnit
            lblToUnit.Text = sToUnit
            ' CStr uses the current culture, and Mid keeps the first three letters of the
            ' localized day name.
            lblSourceDateIn.Text = CStr(dFromDateIn) & vbCrLf & Mid(System.Globalization.DateTimeFormatInfo.CurrentInfo.DayNames(dFromDateIn.DayOfWeek), 1, 3) & vbCrLf
            lblSourceDateOut.Text = CStr(dFromDateOut) & vbCrLf & Mid(System.Globalization.DateTimeFormatInfo.CurrentInfo.DayNames(dFromDateOut.DayOfWeek), 1, 3) & vbCrLf
            lblDestinationDateIn.Text = CStr(dToDateIn) & vbCrLf & Mid(System.Globalization.DateTimeFormatInfo.CurrentInfo.DayNames(dToDateIn.DayOfWeek), 1, 3) & vbCrLf
            lblDestinationDateOut.Text = CStr(dToDateOut) & vbCrLf & Mid(System.Globalization.DateTimeFormatInfo.CurrentInfo.DayNames(dToDateOut.DayOfWeek), 1, 3) & vbCrLf
            lblFromFloor.Text = sFromFloor
            lblToFloor.Text = sToFloor
            ToFromDiffrense()
        Catch myError As Exception
            ' A failure here is reported but not rethrown, so the dialog still opens with whatever
            ' labels were already set.
            AppState.HandleError("Error Occured at " & myError.Source, myError.Message, "")
        End Try
    End Sub

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        bIsDialogYes = True
        Me.Close()
    End Sub

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        bIsDialogYes = False
        Me.Close()
    End Sub

End Class
