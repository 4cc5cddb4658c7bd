''' <summary>
''' Builds and shows a daily livestock consumption report for one date, either in an embedded
''' Crystal Reports viewer, on the printer, or exported to disk. A caller uses ShowReport, which
''' stores the print, save and time values in fields before ShowDialog, because the Load handler
''' reads the time and immediately runs btnShow_Click, which reads the flags. btnShow_Click reloads
''' the report document and refills the shared ReportDataSet8 through the Insert methods: header
''' text, one row per SBM and per rice bran status record, then remarks. It then binds the dataset
''' and prints, exports or displays the result. The controller, dataset, repository and document
''' live in fields for the form's lifetime and are released in FormClosed, and most methods catch
''' exceptions and pass the message to AppState.HandleError.
''' </summary>
Public Class ReportForm

#Region "Variables in Class"
    ''' <summary>
    ''' Joined with VTC to identify this form in every HandleError call below.
    ''' </summary>
    Private pFormName As String = "frmDailyLivestockConsumption"
    ''' <summary>
    ''' These three helpers are created in Load, not here, so they stay Nothing until the form
    ''' loads, and btnShow_Click needs all three.
    ''' </summary>
    Private _reportController As ReportController
    Private _reportDataSet As ReportDataSet8
    Private _reportRepository As ReportRepository2
#End Region

#Region "CRPT Variables"
    '* ------------------------------------------- CRPT Variables -------------------------------------------
    Private _cReportDocument As CrystalDecisions.CrystalReports.Engine.ReportDocument
    ''' <summary>
    ''' One viewer serves every Show click; its ReportSource is cleared before the old document is
    ''' disposed.
    ''' </summary>
    Private _CRPTViewer As New CrystalDecisions.Windows.Forms.CrystalReportViewer '* CRPT
    ''' <summary>
    ''' When True, btnShow_Click prints one copy and closes the form instead of preparing the
    ''' viewer.
    ''' </summary>
    Private _blnPrintToPrinter As Boolean
    ''' <summary>
    ''' When True, the report is exported after binding, and the form closes unless printing was
    ''' also requested.
    ''' </summary>
    Dim _blnSaveToFile As Boolean
    ''' <summary>
    ''' Requested report date, read only by Load, which fits it into the picker's allowed range.
    ''' </summary>
    Dim _time As DateTime
    '* ------------------------------------------- CRPT Variables -------------------------------------------
#End Region

#Region "Load"
    ''' <summary>
    ''' Stores the flags and time before ShowDialog, since Load runs during ShowDialog and reads
    ''' them at once; showing the form any other way leaves both flags False and _time at its
    ''' default value.
    ''' </summary>
    Public Sub ShowReport(printToPrinter As Boolean, time As DateTime, Optional saveToFile As Boolean = False)
        Try
            _blnPrintToPrinter = printToPrinter
            _blnSaveToFile = saveToFile
            _time = time
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(pFormName & VTC, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Only the report document gets an explicit Close and Dispose; the Nothing check covers a load
    ''' that failed before any document was created.
    ''' </summary>
    Private Sub frmDailyLivestockConsumption_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        _reportController = Nothing
        _reportDataSet = Nothing
        _reportRepository = Nothing
        _CRPTViewer = Nothing
        If _cReportDocument IsNot Nothing Then
            _cReportDocument.Close()
            _cReportDocument.Dispose()
        End If
        _cReportDocument = Nothing
    End Sub

    ''' <summary>
    ''' Configures the date picker, creates the helpers and then runs btnShow_Click, so the report
    ''' appears without a click; the helpers must exist before that call.
    ''' </summary>
    Private Sub frmDailyLivestockConsumption_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            '* ********************* DateTimePicker ********************
            With dtpDate
                .CustomFormat = AppState.dateFormat
                .Format = DateTimePickerFormat.Custom
                .MinDate = AppState.LastClosedDate
                .MaxDate = AppState.ReferenceDate
                ' Setting Value outside MinDate and MaxDate throws, so a later requested date is
                ' pulled back to the reference date and an earlier one up to the last closed date.
                If _time.Date > AppState.ReferenceDate.Date Then
                    .Value = AppState.ReferenceDate.Date
                ElseIf _time.Date < AppState.LastClosedDate Then
                    .Value = AppState.LastClosedDate
                Else
                    .Value = _time.Date
                End If
            End With
            '* ********************* DateTimePicker ********************
            _reportController = New ReportController
            _reportDataSet = New ReportDataSet8
            _reportRepository = New ReportRepository2
            ' Reuses the click handler, passing on Load's sender and arguments.
            btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(pFormName & VTC, ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Buttons"
    '* ------------------- Show ------------------
    Private Sub btnShow_Click(sender As Object, e As EventArgs) Handles btnShow.Click
        Dim strReportpath As String = ""
        Try
            With _reportRepository
                ' The repository queries in the Insert methods use this date, so it has to be set
                ' before they run.
                .SetReportDate(dtpDate.Value.Date)
            End With
            '* --------------------------------------------------------- CRPT --------------------------------------------------------------
            strReportpath = AppState.LicenseKey & FilenameReportDailyLivestockConsumption
            'Load the report
            If _cReportDocument IsNot Nothing Then
                ' The viewer is detached first so it no longer points at the document that is
                ' about to be disposed.
                _CRPTViewer.ReportSource = Nothing
                _cReportDocument.Close()
                _cReportDocument.Dispose()
            End If
            ' Each click gets a fresh document loaded from the path built above.
            _cReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument()
            '* ------------ arguments --------------- 
            '1. Path of report
            _cReportDocument.Load(strReportpath)
            ' The dataset is created once in Load and reused by every click, so it is cleared
            ' first to keep rows from an earlier run out of this one.
            _reportDataSet.Clear()
            '* ------------------------------------------------------ Insert Report's Header --------------------------------------------------
            InsertDailyConsumptionDetailAnimals()
            '* ------------------------------------------------------ Insert Content about Feeds eg SBM / Rice Bran --------------------------------------------------
            InsertDailyConsumptionDetailSBM()
            ' SBM rows go into the table before rice bran rows.
            InsertDailyConsumptionDetailRiceBran()
            '* ------------------------------------------------------ Insert Content about signature --------------------------------------------------
            InsertRemarksSignature()
            '* --------- Set dataset ------------
            _cReportDocument.SetDataSource(_reportDataSet)
            ' Creates the AppState.ServerHost directory if it is absent, then exports the bound
            ' document.
            If _blnSaveToFile = True Then
                If Not System.IO.Directory.Exists(AppState.ServerHost) Then
                    System.IO.Directory.CreateDirectory(AppState.ServerHost)
                End If
                _reportController.ExportReportToDisk(_cReportDocument, AnimalM.LivestockDailyConsumption, "", "")
                '* We close anyway if we're exporting the file
                If _blnPrintToPrinter = False Then Me.Close()
            End If
            ' Prints one collated copy, with start and end page 0, and then closes the form.
            If _blnPrintToPrinter = True Then
                _cReportDocument.PrintToPrinter(1, True, 0, 0)
                Me.Close()
            Else
                '* --- screenprint ---
                With _CRPTViewer
                    .Dock = DockStyle.Fill
                    .DisplayGroupTree = False
                End With
            End If
            '* Add Viewer to Controls
            Me.Controls.Add(_CRPTViewer)
            ' The viewer is bound only after SetDataSource, so it renders the filled document.
            _CRPTViewer.ReportSource = _cReportDocument
            '* -----------------------------------------------------------------------------------------------------
            If AppSettings.ShowParameters Then
                With _reportController
                    .ReportName = ApplicationM.RptDailyLivestockConsumption
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True)
                    .ReportKind = 8
                    .ReportDocument = _cReportDocument
                    .ReplaceToolbarButtons(_CRPTViewer)
                End With
            End If
            '* ---------------------------------------------------------------------------------------------------------------------------------
            '* --------------------------------------------------------- CRPT --------------------------------------------------------------
        Catch w32Exception As System.ComponentModel.Win32Exception
            ' A Win32 error with native code 1223 closes the form without reporting; any other
            ' Win32 error is reported like other exceptions.
            If w32Exception.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(pFormName & VTC, w32Exception.Message, "")
            End If
        Catch ex As Exception
            AppState.HandleError(pFormName & VTC, ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Methods"
    '* ------------------------------------------------------ Insert Report's Header --------------------------------------------------
    Private Sub InsertDailyConsumptionDetailAnimals()
        ' Writes four AppState values into header text objects that FindTextObject finds by name;
        ' a failure is reported here, and btnShow_Click still goes on to the next steps.
        Try
            '* ---------------------------------------------------------- Report's Header ---------------------------------------------------------------
            _reportController.FindTextObject(ReportFields.CompanyName, _cReportDocument).Text = AppState.headerText1
            _reportController.FindTextObject(ReportFields.Address, _cReportDocument).Text = AppState.CurrentUser
            _reportController.FindTextObject(ReportFields.XtelNo, _cReportDocument).Text = AppState.ContactInfo
            _reportController.FindTextObject(ReportFields.FxNumber, _cReportDocument).Text = AppState.CurrentModule
        Catch ex As Exception
            AppState.HandleError(pFormName & VTC, ex.Message, "")
        End Try
    End Sub

    '* -------------------------------- SBM -------------------------------------
    Private Sub InsertDailyConsumptionDetailSBM()
        ' Adds one DailyLivestockConsumption row for each record of LoadStatusTable(True). For
        ' that record's Lvnm it sums FLNOH over LoadFilteredTable and FLMCNT over
        ' LoadFilteredSummary.
        Dim drdet As DataRow = Nothing
        ' Both totals are Double despite their names, so fractional field values are kept.
        Dim intQty, intmortality As Double
        '* --- initialize variables ----
        intQty = 0.0
        intmortality = 0.0
        '* --------- fill-up the dsDailyConsumptionDetails dataset ---------
        Dim dtHeadSBM, dtDetSBM, dtMortSBM As DataTable
        Dim intLvid As Integer = 0
        dtHeadSBM = Nothing
        dtDetSBM = Nothing
        dtMortSBM = Nothing
        Try
            dtHeadSBM = _reportRepository.LoadStatusTable(True)
            If Not IsNothing(dtHeadSBM) Then
                For k As Integer = 0 To dtHeadSBM.Rows.Count - 1
                    ' Lvnm from the head row is the key for both filtered queries that follow.
                    intLvid = dtHeadSBM.Rows(k)("Lvnm")
                    '* get total number of animals / livestock MALE / FEMALE
                    dtDetSBM = _reportRepository.LoadFilteredTable(True, intLvid)
                    If Not IsNothing(dtDetSBM) Then
                        For i As Integer = 0 To dtDetSBM.Rows.Count - 1
                            ' Val converts each field before it is added, and a Nothing table adds
                            ' nothing, leaving the total at zero.
                            intQty = Val(intQty + Val(dtDetSBM.Rows(i)("FLNOH")))
                        Next
                    End If
                    dtMortSBM = _reportRepository.LoadFilteredSummary(True, intLvid)
                    If Not IsNothing(dtMortSBM) Then
                        For i As Integer = 0 To dtMortSBM.Rows.Count - 1
                            intmortality = Val(intmortality + Val(dtMortSBM.Rows(i)("FLMCNT")))
                        Next
                    End If

                    '* --- insert to dsDailyConsumptionDetails ---
                    drdet = _reportDataSet.DailyLivestockConsumption.NewRow
                    drdet(TableFields.isFeed) = ReportKind.SBM
                    drdet(TableFields.FeedName) = FormulationM.FormulationSBM
                    drdet(TableFields.FormCode) = dtHeadSBM.Rows(k)("FRMCD")
                    ' FRMTQT goes through Val here and again for Remaining below.
                    drdet(TableFields.FormTred) = Val(dtHeadSBM.Rows(k)("FRMTQT"))
                    ' AppState.AmountFormat is used as the Format pattern for the Used, Dead and
                    ' Remaining text.
                    drdet(TableFields.Used) = Format(intQty, AppState.AmountFormat)
                    drdet(TableFields.Dead) = Format(intmortality, AppState.AmountFormat)
                    ' Remaining is FRMTQT plus Used minus Dead; for example FRMTQT 100, FLNOH
                    ' values 3 and 2, and one FLMCNT of 1 give Used 5, Dead 1 and Remaining 104.
                    drdet(TableFields.Remaining) = Format((Val(dtHeadSBM.Rows(k)("FRMTQT")) + intQty - intmortality), AppState.AmountFormat)
                    _reportDataSet.DailyLivestockConsumption.Rows.Add(drdet)
                    '* ----------------------------------------------------------------------
                    intLvid = 0
                    ' Resetting the totals gives each head row its own sums; without it, later
                    ' rows would include earlier records' quantities and deaths.
                    intQty = 0.0
                    intmortality = 0.0
                    drdet = Nothing
                    dtDetSBM = Nothing
                    dtMortSBM = Nothing
                Next
            End If
        Catch ex As Exception
            ' An exception ends the loop, but rows already added stay in the dataset, and the
            ' report still builds with them.
            AppState.HandleError(pFormName & VTC, ex.Message, "")
        Finally
            ' Drops local references on every exit path, whether the loop finished or failed.
            drdet = Nothing
            dtHeadSBM = Nothing
            dtDetSBM = Nothing
            dtMortSBM = Nothing
        End Try
    End Sub

    '* -------------------------------- Rice Bran -------------------------------------
    Private Sub InsertDailyConsumptionDetailRiceBran()
        ' Same as the SBM method, but passes False to all three repository calls and tags rows as
        ' rice bran.
        Dim drdet As DataRow = Nothing
        Dim intQty, intmortality As Double
        '* --- initialize variables ----
        intQty = 0.0
        intmortality = 0.0
        Dim dtHeadRICEBRAN, dtDetRICEBRAN, dtMortRICEBRAN As DataTable
        Dim intLvid As Integer = 0
        dtHeadRICEBRAN = Nothing
        dtDetRICEBRAN = Nothing
        dtMortRICEBRAN = Nothing
        Try
            dtHeadRICEBRAN = _reportRepository.LoadStatusTable(False)
            If Not IsNothing(dtHeadRICEBRAN) Then
                For k As Integer = 0 To dtHeadRICEBRAN.Rows.Count - 1
                    ' Lvnm keys the rice bran detail and mortality queries, as in the SBM loop.
                    intLvid = dtHeadRICEBRAN.Rows(k)("Lvnm")
                    '* get total number of animals / livestock MALE / FEMALE
                    dtDetRICEBRAN = _reportRepository.LoadFilteredTable(False, intLvid)
                    If Not IsNothing(dtDetRICEBRAN) Then
                        For i As Integer = 0 To dtDetRICEBRAN.Rows.Count - 1
                            ' Totals for one head row accumulate here and in the mortality loop,
                            ' starting from zero each time.
                            intQty = Val(intQty + Val(dtDetRICEBRAN.Rows(i)("FLNOH")))
                        Next
                    End If
                    dtMortRICEBRAN = _reportRepository.LoadFilteredSummary(False, intLvid)
                    If Not IsNothing(dtMortRICEBRAN) Then
                        For i As Integer = 0 To dtMortRICEBRAN.Rows.Count - 1
                            intmortality = Val(intmortality + Val(dtMortRICEBRAN.Rows(i)("FLMCNT")))
                        Next
                    End If

                    '* --- insert to dsDailyConsumptionDetails ---
                    drdet = _reportDataSet.DailyLivestockConsumption.NewRow
                    drdet(TableFields.isFeed) = ReportKind.ricebran
                    drdet(TableFields.FeedName) = Feed.ricebran_text
                    drdet(TableFields.FormCode) = dtHeadRICEBRAN.Rows(k)("FRMCD")
                    drdet(TableFields.FormTred) = dtHeadRICEBRAN.Rows(k)("FRMTQT")
                    drdet(TableFields.Used) = Format(intQty, AppState.AmountFormat)
                    drdet(TableFields.Dead) = Format(intmortality, AppState.AmountFormat)
                    ' Same arithmetic as SBM: FRMTQT plus Used minus Dead, each formatted with
                    ' AppState.AmountFormat.
                    drdet(TableFields.Remaining) = Format((Val(dtHeadRICEBRAN.Rows(k)("FRMTQT")) + intQty - intmortality), AppState.AmountFormat)
                    _reportDataSet.DailyLivestockConsumption.Rows.Add(drdet)
                    '* ----------------------------------------------------------------------
                    intLvid = 0
                    ' Reset so the next rice bran record starts from zero.
                    intQty = 0.0
                    intmortality = 0.0
                    drdet = Nothing
                    dtDetRICEBRAN = Nothing
                    dtMortRICEBRAN = Nothing
                Next
            End If
        Catch ex As Exception
            ' Rows added before a failure are kept; the error is reported and btnShow_Click
            ' continues.
            AppState.HandleError(pFormName & VTC, ex.Message, "")
        Finally
            drdet = Nothing
            dtHeadRICEBRAN = Nothing
            dtDetRICEBRAN = Nothing
            dtMortRICEBRAN = Nothing
        End Try
    End Sub

    '* ------------------------------------------------------ Insert Content about signature --------------------------------------------------
    '* --- Remarks and Signature ---
    Private Sub InsertRemarksSignature()
        ' Sets the Prepared and Time text objects and then hands the document to the controller
        ' for dates and footer. The Time text joins ReportNotedByName with the picker's full
        ' value, so it includes the time part as CStr renders it.
        Try
            '* ----------------------------------------------------------------------
            _reportController.FindTextObject(ReportFields.Prepared, _cReportDocument).Text = AppState.DisabledMessage
            _reportController.FindTextObject(ReportFields.Time, _cReportDocument).Text = ReportM.ReportNotedByName & ": " & CStr(dtpDate.Value)
            '* ----------------------------------------------------------------------
            _reportController.SetReportDates(_cReportDocument, ReportFields.Prepared, ReportFields.Prepared)
            '* ----------------------------------------------------------------------
            _reportController.SetReportFooter(_cReportDocument, ReportFields.CheckedImage)
        Catch ex As Exception
            ' Reported like the other Insert methods, so a failure here does not stop binding or
            ' display.
            AppState.HandleError(pFormName & VTC, ex.Message, "")
        End Try
    End Sub
#End Region

End Class
