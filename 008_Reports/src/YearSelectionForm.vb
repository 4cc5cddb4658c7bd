
''' <summary>
''' Lets the user pick a working year, saves it to AppState and to a KeyValueStore under c20, then
''' closes and refreshes TapeChartForm. Load fills cboYear and preselects AppState.WorkingYear; OK
''' rebuilds the chart's tree and sets its date picker from the chosen year.
''' </summary>
Public Class YearSelectionForm

    Private srNotAvailable As String = "None"
    Private cboYearList As ComboBoxFiller
    Private gWeather As BillingRepository
    Public Sub New()
        InitializeComponent()
    End Sub
    Private Sub ShowInFrontActivated(ByVal o As Object, ByVal e As EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub
    Private Sub Dialog_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.Icon = My.Forms.TapeChartForm.Icon
        Me.AllowFormChrome = AppState.allowFormChrome
        cboYearList = New ComboBoxFiller
        gWeather = New BillingRepository
        cboYearList.FillComboBox(cboYear)
        If cboYear.Items.Count > 0 Then cboYear.SelectedItem = AppState.WorkingYear
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim repository As BillingRepository

        ' With no year chosen, OK leaves the dialog open and changes nothing.
        If String.IsNullOrEmpty(cboYear.Text) Then Exit Sub
        ' CInt throws if the text is not a whole number.
        AppState.WorkingYear = CInt(cboYear.Text)
        Dim store As KeyValueStore = New KeyValueStore
        store.SetValue(c20, AppState.WorkingYear)
        store = Nothing
        Me.Close()

        repository = New BillingRepository
        repository.LoadCategoryTree(My.Forms.TapeChartForm.trDisplayDays, My.Forms.TapeChartForm.IconTreeView)
        ' The date string is the year text followed by hm1, passed through FormatDate before
        ' conversion.
        My.Forms.TapeChartForm.dtpStay.Value = CDate(DateFormatting.FormatDate(cboYear.Text & hm1, True, True, True))
    End Sub


End Class
