' Lets the user choose a date range, fills a FlexCell grid with a StatementReport for that range,
' and exports the grid to Excel through a ReportController. Load sets up both date pickers with
' the same format and bounds from AppState. It then calls the Show handler directly, so the grid
' is filled once before the user does anything. Pressing Show rebuilds the grid. The export always
' uses the from-date as the report date, whatever the to-date is.
Imports FlexCell


Imports ComponentFactory.Krypton.Toolkit

Public Class ComplimentarySheetForm

#Region " Class Member Declarations "
    Private mstrModuleName As String = "ComplimentarySheetForm"
#End Region

#Region " Constructors "
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
    End Sub
#End Region

#Region " Public Interfaces "
    ''' <summary>
    ''' Purpose : Show the form.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShowReport()
        ' Modal. Load runs inside this call, so the grid is rendered before the form appears, and
        ' the call returns only when the form is closed.
        Me.ShowDialog()
    End Sub
#End Region

#Region " Form Events "

    Private Sub frmFlexcellgridExportShowSheet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strProcedureName As String = String.Concat(mstrModuleName, "frmFlexcellgridExportShowSheet_Load")

        Try
            'To show Icon in the caption of the screens to provide visual support to the user
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome

            ' Replaces every occurrence of "Presentation" in the designer caption with
            ' AppState.MessageTokenOne.
            Me.Text = Replace(Me.Text, "Presentation", AppState.MessageTokenOne)

            ' DateTimePicker throws if Value falls outside MinDate..MaxDate. Such an exception
            ' goes to the Catch below and skips the rest of setup, including the initial render.
            With dtpFromDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MinDate = AppState.LastClosedDate
                .MaxDate = AppState.LastBackupDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With
            With dtpToDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MinDate = AppState.LastClosedDate
                .MaxDate = AppState.LastBackupDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With

            ' Renders straight away with the default dates, so the grid is not empty when the form
            ' opens.
            Show_Button_Clicked(sender, e)
        Catch ex As Exception
            AppState.HandleError(strProcedureName, ex.Message, "")
        End Try
    End Sub
#End Region

    Private Sub Show_Button_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim strProcedureName As String = String.Concat(mstrModuleName, "Show_Button_Clicked")
        Dim objRent As StatementReport = Nothing

        Try

            ' A new report object is built on every click. The from and to dates are passed
            ' without checking their order.
            objRent = New StatementReport
            objRent.StartDate = dtpFromDate.Value
            objRent.EndDate = dtpToDate.Value
            objRent.Render(flxComplimentarySheet)

        Catch ex As Exception
            AppState.HandleError(strProcedureName, ex.Message, "")
        Finally
            If objRent IsNot Nothing Then
                objRent = Nothing
            End If
        End Try
    End Sub

    Private Sub ExportToExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExportToExcel.Click
        Dim strProcedureName As String = String.Concat(mstrModuleName, "ExportToExcel_Click")
        Dim objCommon As ReportController = Nothing

        Try
            objCommon = New ReportController()
            With objCommon
                ' Only the from-date is used. It goes through CStr and then FormatDate with the
                ' flags as given.
                .ReportDate = DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True)
                ' The token is wrapped in underscores to form the report name used for the export.
                .ReportName = String.Concat("_", AppState.MessageTokenOne, "_")
                .ReportKind = 7
                .ExportGridToExcel(flxComplimentarySheet)
            End With

        Catch ex As Exception
            AppState.HandleError(strProcedureName, ex.Message, "")
        Finally
            objCommon = Nothing
        End Try

    End Sub

End Class
