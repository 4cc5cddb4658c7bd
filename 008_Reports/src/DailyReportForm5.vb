' Builds a guest report for one chosen date and either shows it in an embedded viewer, prints it
' straight away, or exports it to disk, depending on the flags passed to ShowReport. The Load
' handler picks the date, creates the report document and its controller, and then calls
' ShowCustomerReport. That method loads the report file, fills the header text, fills the dataset
' through ReportBuilder2, sets the layout from the guest-date checkbox and binds the data. Other
' routines sort guest rows into three groups with summary rows, write totals and database figures
' into named text objects, apply a font, and print through a dialog. Closing the form releases the
' report document.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports Resources2
Public Class DailyReportForm5

#Region " Degiskenler "

    ''' <summary>
    ''' Prefix for every message this form passes to AppState.HandleError; each handler appends its
    ''' own routine name to it, so the logged text shows which step failed.
    ''' </summary>
    Private FormErrStr As String = StringTable.GetString2(310708)
    ''' <summary>
    ''' Set from ShowReport's first argument. When True, ShowCustomerReport prints one copy and
    ''' closes the form. It also decides whether an export run closes the form straight away or goes
    ''' on to print.
    ''' </summary>
    Private _smwd As Boolean = False
    ''' <summary>
    ''' Report document created in Load, loaded from file by every ShowCustomerReport run, and
    ''' closed and disposed in FormClosed. Every routine that writes text objects, fonts or print
    ''' options goes through this instance, so they only work between Load and FormClosed.
    ''' </summary>
    Private rptSpDate As ReportDocument
    ''' <summary>
    ''' Replaced with a fresh instance on every ShowCustomerReport run, so clicking the show button
    ''' again starts from empty tables instead of appending to the previous rows.
    ''' </summary>
    Private dsReport As ReportDataSet10
    ''' <summary>
    ''' Viewer created together with the form. ShowCustomerReport docks it and adds it to the form's
    ''' controls, and PrintReport reads its current page number.
    ''' </summary>
    Private WithEvents rViewer As New CrystalReportViewer
    ''' <summary>
    ''' Source rows that FilteringTableAndSummaryAmounts reads by index. That routine needs it
    ''' filled before it runs; if it is Nothing, the loop throws and the exception goes to the
    ''' routine's own error handler.
    ''' </summary>
    Private GuestTable As DataTable
    ''' <summary>
    ''' Holds the checkbox state as it was when the report was last built, and chooses between the
    ''' two layout branches in ShowCustomerReport.
    ''' </summary>
    Private guestDateIn As Boolean = False
    ''' <summary>
    ''' Created in Load. It finds report objects by name, sets dates and footers, exports the report
    ''' and can replace the viewer's toolbar buttons, so nearly every step of the report build
    ''' depends on it.
    ''' </summary>
    Private _eSpr As ReportController

    ' EkRapor
    Private _isEkRapor As Boolean
    Private _ekRaporDate As String = ""
    ''' <summary>
    ''' Date passed to ShowReport. Load clamps it to AppState.ReferenceDate before putting it into
    ''' the date picker.
    ''' </summary>
    Private _ekRaporTime As DateTime
#End Region

    ' EkRapor
    Public Sub ShowReport(ByVal d As Boolean, ByVal t As DateTime, Optional ByVal isEkra As Boolean = False)
        Try
            ' All three fields must be set before ShowDialog. The Load handler raised during
            ' ShowDialog reads _ekRaporTime and then runs ShowCustomerReport, which reads _smwd
            ' and _isEkRapor, so setting them later would have no effect on the first build.
            _smwd = d
            _isEkRapor = isEkra
            _ekRaporTime = t
            ' ShowDialog is modal and blocks the caller until the form closes, so ShowReport
            ' returns only after the report has been viewed, printed or exported.
            Me.ShowDialog()
        Catch ex As Exception
            ' Exceptions are reported with the "StartReport" suffix and swallowed here, so the
            ' caller never sees a failure from opening the form.
            AppState.HandleError(FormErrStr + "StartReport", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs once from Load and again on each show-button click, and reloads the report file every
    ''' time. The order is fixed: the dataset is created, then the header text is set, the dataset
    ''' is filled, the layout is chosen and the fonts are applied, and only after that is the data
    ''' source bound and the output chosen.
    ''' </summary>
    Private Sub ShowCustomerReport(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShow.Click
        ' The report file path is AppState.LicenseKey followed by a fixed relative folder and file
        ' name. A missing file makes Load throw, and the general handler at the end reports it.
        Dim repPath As String = AppState.LicenseKey & "\RaporDosyalari\GuestCored.rpt"
        Try
            rptSpDate.Load(repPath)

            ' Writes the checkbox back into AppState.IsInitialized. Load reads that value the next
            ' time the form opens, so the user's last choice is restored.
            AppState.IsInitialized = chkGuestDateIn.Checked
            ' A fresh dataset is needed before GuestTableYaz, which writes into one of its tables
            ' by name.
            dsReport = New ReportDataSet10

            ' Each FindTextObject call looks up a named text object in rptSpDate and overwrites
            ' its text with an AppState value. A name that is not in the report file fails inside
            ' the controller and is reported by the catch below.
            _eSpr.FindTextObject("lblRalratiaHotelAdi", rptSpDate).Text = AppState.headerText1

            _eSpr.FindTextObject("lblDate", rptSpDate).Text = AppState.CurrentUser

            _eSpr.FindTextObject("lblRalratiaAdresLine1", rptSpDate).Text = AppState.ContactInfo
            _eSpr.FindTextObject("lblRalratiaAdresLine2", rptSpDate).Text = AppState.CurrentModule

            _eSpr.FindTextObject("lblUserName", rptSpDate).Text = AppState.AppName
            _eSpr.FindTextObject(StringTable.GetString2(310792), rptSpDate).Text = AppState.DisabledMessage

            ' The controller receives rptSpDate and two object names from the string table for the
            ' date display.
            _eSpr.SetReportDates(rptSpDate, StringTable.GetString2(310796), StringTable.GetString2(310800))

            ' Fills the dataset for the picker's date. This must come after dsReport is recreated
            ' and before SetDataSource binds it.
            Call GuestTableYaz()

            ' The label text is a fixed prefix joined to CStr of the picker value, so it shows the
            ' full date and time in the current culture's default format.
            _eSpr.FindTextObject(StringTable.GetString2(310804), rptSpDate).Text = StringTable.GetString2(310808) & CStr(dtpDate.Value)

            ' This tests the guestDateIn field, which is copied from chkGuestDateIn here.
            guestDateIn = chkGuestDateIn.Checked
            ' The checked layout collapses two date objects to zero width and makes sure four line
            ' objects are shown. The unchecked layout collapses six objects, widens the two
            ' departure objects to 1995 each so they take the freed space, and suppresses the same
            ' four lines.
            If guestDateIn = True Then
                _eSpr.FindTextObject("lblDate", rptSpDate).Width = 0
                _eSpr.FindFieldObject("lblDateFalan", rptSpDate).Width = 0
                _eSpr.FindLineObject("txtFolioDocument2LastPrintDate", rptSpDate).ObjectFormat.EnableSuppress = False
                _eSpr.FindLineObject("txtFolioDocument3LastPrintDate", rptSpDate).ObjectFormat.EnableSuppress = False
                _eSpr.FindLineObject("txtFolioDocument4LastPrintDate", rptSpDate).ObjectFormat.EnableSuppress = False
                _eSpr.FindLineObject("txtFolioDocument5LastPrintDate", rptSpDate).ObjectFormat.EnableSuppress = False
            Else
                _eSpr.FindFieldObject("lblDateFalan", rptSpDate).Width = 0
                _eSpr.FindTextObject("lblDate", rptSpDate).Width = 0
                _eSpr.FindFieldObject("lblTime", rptSpDate).Width = 0
                _eSpr.FindTextObject("txtUserName", rptSpDate).Width = 0
                _eSpr.FindFieldObject("txtGuestHistoryArrivalDate", rptSpDate).Width = 0
                _eSpr.FindTextObject("txtGuestHistoryArrivalTime", rptSpDate).Width = 0
                ' A width of 0 hides an object without removing it, and 1995 is set in the
                ' report's own size units.
                _eSpr.FindTextObject("txtGuestHistoryDepartureDate", rptSpDate).Width = 1995
                _eSpr.FindFieldObject("lblGuestHistoryDepartureTime", rptSpDate).Width = 1995
                _eSpr.FindLineObject("txtFolioDocument2LastPrintDate", rptSpDate).ObjectFormat.EnableSuppress = True
                _eSpr.FindLineObject("txtFolioDocument3LastPrintDate", rptSpDate).ObjectFormat.EnableSuppress = True
                _eSpr.FindLineObject("txtFolioDocument4LastPrintDate", rptSpDate).ObjectFormat.EnableSuppress = True
                _eSpr.FindLineObject("txtFolioDocument5LastPrintDate", rptSpDate).ObjectFormat.EnableSuppress = True
            End If
            ' The footer is set up for the table named "GuestTable".
            _eSpr.SetReportFooter(rptSpDate, "GuestTable")

            ' TableFontAyarla has its own error handler, so a missing field there is reported but
            ' does not stop this report from being bound and shown.
            Call TableFontAyarla()

            ' Binding happens only after all layout and text changes, so the report renders with
            ' the filled dataset.
            rptSpDate.SetDataSource(dsReport)

            ' EkRapor
            If _isEkRapor = True Then
                ' CreateDirectory also creates any missing parent folders, so the export target
                ' path exists before ExportReportToDisk writes to it.
                If (Not IO.Directory.Exists(AppState.ServerHost)) Then
                    IO.Directory.CreateDirectory(AppState.ServerHost)
                End If
                ' After exporting, the form closes at once unless _smwd is also set; in that case
                ' the code goes on and prints as well.
                _eSpr.ExportReportToDisk(rptSpDate, "Guest", "", "")
                If _smwd = False Then
                    Me.Close()
                End If
            End If

            If _smwd = True Then
                ' The arguments ask for one copy, collated, with start and end pages 0, which in
                ' this print API means all pages.
                rptSpDate.PrintToPrinter(1, True, 0, 0)
                Me.Close()
            End If

            ' The viewer fills the whole form, and its group tree panel is hidden.
            With rViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            ' The controller only gets a report name, a formatted date, kind 1 and the document,
            ' and replaces the viewer's toolbar buttons, when AppSettings.ShowParameters is True;
            ' otherwise the viewer keeps its standard toolbar.
            If AppSettings.ShowParameters = True Then
                With _eSpr
                    .ReportName = "Müşteri Raporu"
                    ' FormatDate receives the picker value as a string together with three flags,
                    ' the same call used for the date comparisons and query parameters elsewhere
                    ' in this form.
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True)
                    .ReportKind = 1
                    .ReportDocument = rptSpDate
                    .ReplaceToolbarButtons(rViewer)
                End With
            End If

            ' The viewer is added to the form only after it has been configured, then given the
            ' document, zoomed and refreshed so the first page draws.
            Me.Controls.Add(rViewer)
            rViewer.ReportSource = rptSpDate
            rViewer.Zoom(1)
            rViewer.Refresh()

            ' Searches the viewer's direct children for a PageView and that PageView's direct
            ' children for a TabControl, one level each. An item size of 0 by 1 in fixed mode
            ' squeezes the tab headers to one pixel, which hides the page tab strip.
            For Each ctl As Control In rViewer.Controls
                If ctl.GetType Is GetType(PageView) Then
                    Dim pgwTest As PageView = DirectCast(ctl, PageView)
                    For Each pgWintCtl As Control In pgwTest.Controls
                        If pgWintCtl.GetType Is GetType(TabControl) Then
                            Dim TabCtl As TabControl = DirectCast(pgWintCtl, TabControl)
                            TabCtl.ItemSize = New Size(0, 1)
                            TabCtl.SizeMode = TabSizeMode.Fixed
                        End If
                    Next
                End If
            Next
        Catch ex As Win32Exception
            ' A Win32Exception with native code 1223 simply closes the form. Any other native code
            ' is reported with the load-failure text and leaves the form open.
            If ex.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(FormErrStr + "ShowCustomerReport Raporun Yüklenmesi sırasında hata", ex.Message, "")
                Exit Sub
            End If
        Catch ex As Exception
            ' Any other failure is reported, and the form stays open without a bound viewer.
            AppState.HandleError(FormErrStr + "ShowCustomerReport", ex.Message, "")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' The report document is closed and disposed, and references are cleared. The viewer is
    ''' detached from the report first so it no longer points at the document.
    ''' </summary>
    Private Sub rGuestCored_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        dsReport = Nothing
        rViewer.ReportSource = Nothing
        ' Load can throw before it creates rptSpDate, for example while copying the icon, so this
        ' check keeps closing the form from raising an exception on a Nothing document.
        If rptSpDate IsNot Nothing Then
            rptSpDate.Close()
            rptSpDate.Dispose()
        End If
        rptSpDate = Nothing
        _eSpr = Nothing
        _eSpr = Nothing
    End Sub

    Private Sub rGuestCored_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Reading My.Forms.TapeChartForm gives that form's default instance, creating it if it
            ' does not exist yet, and its icon is reused for this window.
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            ' Clamps the passed date to the reference day. If the value passed in is two days
            ' after AppState.ReferenceDate, the picker shows the reference date at midnight. If it
            ' is on or before the reference day, it is used as it is, time included.
            If _ekRaporTime.Date > AppState.ReferenceDate.Date Then
                dtpDate.Value = AppState.ReferenceDate.Date
            Else
                dtpDate.Value = _ekRaporTime
            End If
            ' The document and controller must exist before ShowCustomerReport runs on the next
            ' line, because that method uses both at once.
            rptSpDate = New ReportDocument
            _eSpr = New ReportController
            ' Restores the checkbox from the value that ShowCustomerReport stored on an earlier
            ' run.
            chkGuestDateIn.Checked = AppState.IsInitialized
            ' Builds the report at once, so the form opens with the report already shown or, under
            ' the print and export flags, already sent out.
            ShowCustomerReport(sender, e)
        Catch ex As Exception
            AppState.HandleError(FormErrStr + "Form_Load", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' ReportBuilder2 fills one dsReport table, chosen by a string-table name, for the date part of
    ''' the picker value, with 'D' as its mode character. This needs dsReport to have been created
    ''' first.
    ''' </summary>
    Private Sub GuestTableYaz()
        Dim guestTableCore As New ReportBuilder2
        guestTableCore.GenerateReport(dsReport.Tables(StringTable.GetString2(310908)), dtpDate.Value.Date, "D"c)
    End Sub

    ''' <summary>
    ''' Sorts GuestTable rows into three groups. The first holds rows whose IsCheckOut is "Edildi"
    ''' and whose date is on or before the report date. The second holds other rows dated on the
    ''' report date. The third holds all the rest. Each non-empty group gets a caption row, one row
    ''' per guest, and a summary row of eleven sums, and is then copied into dsReport. Combined
    ''' totals, three database figures and their difference go into text objects.
    ''' </summary>
    Private Sub FilteringTableAndSummaryAmounts()
        Dim parameterList As Dictionary(Of String, String)
        ' Eleven running sums per group; VB starts them at zero, so a group with no rows adds
        ' nothing to the combined totals.
        Dim checkOutSum1, checkOutSum2, checkOutSum3, checkOutSum4, checkOutSum5, checkOutSum6, checkOutSum7, checkOutSum8, checkOutSum9, checkOutSum10, checkOutSum11 As Double
        Dim currentSum1, currentSum2, currentSum3, currentSum4, currentSum5, currentSum6, currentSum7, currentSum8, currentSum9, currentSum10, currentSum11 As Double
        Dim cancelSum1, cancelSum2, cancelSum3, cancelSum4, cancelSum5, cancelSum6, cancelSum7, cancelSum8, cancelSum9, cancelSum10, cancelSum11 As Double
        Try
            parameterList = New Dictionary(Of String, String)
            ' Template for the three group tables: seventeen columns added by name only, so each
            ' is a String column and the Double sums stored later become text.
            Dim checkOutTable As DataTable = New DataTable
            With checkOutTable.Columns
                .Add(StringTable.GetString2(310912))
                .Add(StringTable.GetString2(310916))
                .Add(StringTable.GetString2(310920))
                .Add(StringTable.GetString2(310924))
                .Add(StringTable.GetString2(310928))
                .Add(StringTable.GetString2(310932))
                .Add(StringTable.GetString2(310936))
                .Add(StringTable.GetString2(310940))
                .Add(StringTable.GetString2(310944))
                .Add(StringTable.GetString2(310948))
                .Add(StringTable.GetString2(310952))
                .Add(StringTable.GetString2(310956))
                .Add(StringTable.GetString2(310960))
                .Add(StringTable.GetString2(310964))
                .Add(StringTable.GetString2(310968))
                .Add(StringTable.GetString2(310972))
                .Add(StringTable.GetString2(310976))
            End With

            Dim currentTable As DataTable = New DataTable
            Dim cancelTable As DataTable = New DataTable
            ' Copy gives each group table the same seventeen columns as the template. The template
            ' has no rows yet, so all three tables start empty.
            currentTable = checkOutTable.Copy
            cancelTable = checkOutTable.Copy

            For IDX As Integer = 0 To GuestTable.Rows.Count - 1
                ' Both dates are turned into FormatDate strings and compared as text, so the "on
                ' or before" test follows the ordering of the formatted text. And evaluates both
                ' operands, so a row whose date cannot be formatted throws even when IsCheckOut
                ' does not match.
                If GuestTable.Rows(IDX)("IsCheckOut").ToString = "Edildi" And DateFormatting.FormatDate(CStr(GuestTable.Rows(IDX)(StringTable.GetString2(310988))), False, True, True) <= DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True) Then
                    ' The caption row is added only when the table is still empty, so it always
                    ' sits in front of the group's first guest row and appears only once.
                    If checkOutTable.Rows.Count = 0 Then
                        Dim dr As DataRow = checkOutTable.NewRow
                        dr(StringTable.GetString2(310992)) = "Check Edilen Guest=:"
                        checkOutTable.Rows.Add(dr)
                    End If
                    Dim checkOutContainer As DataRow = checkOutTable.NewRow
                    checkOutContainer(StringTable.GetString2(311000)) = GuestTable.Rows(IDX)(StringTable.GetString2(311004))
                    checkOutContainer(StringTable.GetString2(311008)) = GuestTable.Rows(IDX)(StringTable.GetString2(311012))
                    checkOutContainer(StringTable.GetString2(311016)) = GuestTable.Rows(IDX)(StringTable.GetString2(311020))
                    checkOutContainer(StringTable.GetString2(311024)) = GuestTable.Rows(IDX)(StringTable.GetString2(311028))
                    checkOutContainer(StringTable.GetString2(311032)) = GuestTable.Rows(IDX)(StringTable.GetString2(311036))
                    checkOutContainer(StringTable.GetString2(311040)) = GuestTable.Rows(IDX)(StringTable.GetString2(311044))
                    checkOutContainer(StringTable.GetString2(311048)) = GuestTable.Rows(IDX)(StringTable.GetString2(311052))
                    checkOutContainer(StringTable.GetString2(311056)) = GuestTable.Rows(IDX)(StringTable.GetString2(311060))
                    checkOutContainer(StringTable.GetString2(311064)) = GuestTable.Rows(IDX)(StringTable.GetString2(311068))
                    checkOutContainer(StringTable.GetString2(311072)) = GuestTable.Rows(IDX)(StringTable.GetString2(311076))
                    checkOutContainer(StringTable.GetString2(311080)) = GuestTable.Rows(IDX)(StringTable.GetString2(311084))
                    checkOutContainer(StringTable.GetString2(311088)) = GuestTable.Rows(IDX)(StringTable.GetString2(311092))
                    checkOutContainer(StringTable.GetString2(311096)) = GuestTable.Rows(IDX)(StringTable.GetString2(311100))
                    checkOutContainer(StringTable.GetString2(311104)) = GuestTable.Rows(IDX)(StringTable.GetString2(311108))
                    checkOutContainer(StringTable.GetString2(311112)) = GuestTable.Rows(IDX)(StringTable.GetString2(311116))
                    checkOutContainer(StringTable.GetString2(311120)) = GuestTable.Rows(IDX)(StringTable.GetString2(311124))
                    checkOutContainer(StringTable.GetString2(311128)) = GuestTable.Rows(IDX)(StringTable.GetString2(311132))
                    checkOutTable.Rows.Add(checkOutContainer)

                    ' Val reads the leading number from the value's text, so "12.5abc" adds 12.5
                    ' and text with no leading digits adds 0. Only the eleven summed positions add
                    ' up; the other copied columns are carried over for display only.
                    checkOutSum1 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311136)))
                    checkOutSum2 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311140)))
                    checkOutSum3 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311144)))
                    checkOutSum4 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311148)))
                    checkOutSum5 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311152)))
                    checkOutSum6 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311156)))
                    checkOutSum7 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311160)))
                    checkOutSum8 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311164)))
                    checkOutSum9 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311168)))
                    checkOutSum10 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311172)))
                    checkOutSum11 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311176)))
                ElseIf DateFormatting.FormatDate(CStr(GuestTable.Rows(IDX)(StringTable.GetString2(311180))), False, True, True) = DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True) Then
                    If currentTable.Rows.Count = 0 Then
                        Dim dr As DataRow = currentTable.NewRow
                        dr(StringTable.GetString2(311184)) = "Guest Nu=:"
                        currentTable.Rows.Add(dr)
                    End If
                    Dim currentContainer As DataRow = currentTable.NewRow
                    currentContainer(StringTable.GetString2(311192)) = GuestTable.Rows(IDX)(StringTable.GetString2(311196))
                    currentContainer(StringTable.GetString2(311200)) = GuestTable.Rows(IDX)(StringTable.GetString2(311204))
                    currentContainer(StringTable.GetString2(311208)) = GuestTable.Rows(IDX)(StringTable.GetString2(311212))
                    currentContainer(StringTable.GetString2(311216)) = GuestTable.Rows(IDX)(StringTable.GetString2(311220))
                    currentContainer(StringTable.GetString2(311224)) = GuestTable.Rows(IDX)(StringTable.GetString2(311228))
                    currentContainer(StringTable.GetString2(311232)) = GuestTable.Rows(IDX)(StringTable.GetString2(311236))
                    currentContainer(StringTable.GetString2(311240)) = GuestTable.Rows(IDX)(StringTable.GetString2(311244))
                    currentContainer(StringTable.GetString2(311248)) = GuestTable.Rows(IDX)(StringTable.GetString2(311252))
                    currentContainer(StringTable.GetString2(311256)) = GuestTable.Rows(IDX)(StringTable.GetString2(311260))
                    currentContainer(StringTable.GetString2(311264)) = GuestTable.Rows(IDX)(StringTable.GetString2(311268))
                    currentContainer(StringTable.GetString2(311272)) = GuestTable.Rows(IDX)(StringTable.GetString2(311276))
                    currentContainer(StringTable.GetString2(311280)) = GuestTable.Rows(IDX)(StringTable.GetString2(311284))
                    currentContainer(StringTable.GetString2(311288)) = GuestTable.Rows(IDX)(StringTable.GetString2(311292))
                    currentContainer(StringTable.GetString2(311296)) = GuestTable.Rows(IDX)(StringTable.GetString2(311300))
                    currentContainer(StringTable.GetString2(311304)) = GuestTable.Rows(IDX)(StringTable.GetString2(311308))
                    currentContainer(StringTable.GetString2(311312)) = GuestTable.Rows(IDX)(StringTable.GetString2(311316))
                    currentContainer(StringTable.GetString2(311320)) = GuestTable.Rows(IDX)(StringTable.GetString2(311324))
                    currentTable.Rows.Add(currentContainer)

                    currentSum1 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311328)))
                    currentSum2 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311332)))
                    currentSum3 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311336)))
                    currentSum4 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311340)))
                    currentSum5 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311344)))
                    currentSum6 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311348)))
                    currentSum7 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311352)))
                    currentSum8 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311356)))
                    currentSum9 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311360)))
                    currentSum10 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311364)))
                    currentSum11 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311368)))
                Else
                    ' Every remaining row lands in this group, including rows that are neither
                    ' checked out nor dated on the report day.
                    If cancelTable.Rows.Count = 0 Then
                        Dim dr As DataRow = cancelTable.NewRow
                        dr(StringTable.GetString2(311372)) = "Rez. Crld. Guest=:"
                        cancelTable.Rows.Add(dr)
                    End If
                    Dim cancelContainer As DataRow = cancelTable.NewRow
                    cancelContainer(StringTable.GetString2(311380)) = GuestTable.Rows(IDX)(StringTable.GetString2(311384))
                    cancelContainer(StringTable.GetString2(311388)) = GuestTable.Rows(IDX)(StringTable.GetString2(311392))
                    cancelContainer(StringTable.GetString2(311396)) = GuestTable.Rows(IDX)(StringTable.GetString2(311400))
                    cancelContainer(StringTable.GetString2(311404)) = GuestTable.Rows(IDX)(StringTable.GetString2(311408))
                    cancelContainer(StringTable.GetString2(311412)) = GuestTable.Rows(IDX)(StringTable.GetString2(311416))
                    cancelContainer(StringTable.GetString2(311420)) = GuestTable.Rows(IDX)(StringTable.GetString2(311424))
                    cancelContainer(StringTable.GetString2(311428)) = GuestTable.Rows(IDX)(StringTable.GetString2(311432))
                    cancelContainer(StringTable.GetString2(311436)) = GuestTable.Rows(IDX)(StringTable.GetString2(311440))
                    cancelContainer(StringTable.GetString2(311444)) = GuestTable.Rows(IDX)(StringTable.GetString2(311448))
                    cancelContainer(StringTable.GetString2(311452)) = GuestTable.Rows(IDX)(StringTable.GetString2(311456))
                    cancelContainer(StringTable.GetString2(311460)) = GuestTable.Rows(IDX)(StringTable.GetString2(311464))
                    cancelContainer(StringTable.GetString2(311468)) = GuestTable.Rows(IDX)(StringTable.GetString2(311472))
                    cancelContainer(StringTable.GetString2(311476)) = GuestTable.Rows(IDX)(StringTable.GetString2(311480))
                    cancelContainer(StringTable.GetString2(311484)) = GuestTable.Rows(IDX)(StringTable.GetString2(311488))
                    cancelContainer(StringTable.GetString2(311492)) = GuestTable.Rows(IDX)(StringTable.GetString2(311496))
                    cancelContainer(StringTable.GetString2(311500)) = GuestTable.Rows(IDX)(StringTable.GetString2(311504))
                    cancelContainer(StringTable.GetString2(311508)) = GuestTable.Rows(IDX)(StringTable.GetString2(311512))
                    cancelTable.Rows.Add(cancelContainer)
                    cancelContainer = Nothing

                    cancelSum1 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311516)))
                    cancelSum2 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311520)))
                    cancelSum3 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311524)))
                    cancelSum4 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311528)))
                    cancelSum5 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311532)))
                    cancelSum6 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311536)).ToString)
                    cancelSum7 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311540)))
                    cancelSum8 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311544)))
                    cancelSum9 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311548)))
                    cancelSum10 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311552)))
                    cancelSum11 += Val(GuestTable.Rows(IDX)(StringTable.GetString2(311556)))
                End If
            Next

            ' The row comes from checkOutTable because a row can only be added to the table that
            ' created it. The other two groups therefore make a new row from their own tables
            ' before filling it.
            Dim summaryConteiner As DataRow = checkOutTable.NewRow
            ' A non-empty table already has its caption and at least one guest, so the summary is
            ' added only then. With two checked-out guests, checkOutTable ends with four rows:
            ' caption, two guests and the summary. An empty group gets no caption and no summary.
            If checkOutTable.Rows.Count > 0 Then
                summaryConteiner(StringTable.GetString2(311560)) = "Check Gst ToPlam"
                summaryConteiner(StringTable.GetString2(311568)) = checkOutSum1
                summaryConteiner(StringTable.GetString2(311572)) = checkOutSum2
                summaryConteiner(StringTable.GetString2(311576)) = checkOutSum3
                summaryConteiner(StringTable.GetString2(311580)) = checkOutSum4
                summaryConteiner(StringTable.GetString2(311584)) = checkOutSum5
                summaryConteiner(StringTable.GetString2(311588)) = checkOutSum6
                summaryConteiner(StringTable.GetString2(311592)) = checkOutSum7
                summaryConteiner(StringTable.GetString2(311596)) = checkOutSum8
                summaryConteiner(StringTable.GetString2(311600)) = checkOutSum9
                summaryConteiner(StringTable.GetString2(311604)) = checkOutSum10
                summaryConteiner(StringTable.GetString2(311608)) = checkOutSum11
                checkOutTable.Rows.Add(summaryConteiner)
                summaryConteiner = Nothing
            End If
            If currentTable.Rows.Count > 0 Then
                summaryConteiner = currentTable.NewRow
                summaryConteiner(StringTable.GetString2(311612)) = "Güncel Gst ToPlam "
                summaryConteiner(StringTable.GetString2(311620)) = currentSum1
                summaryConteiner(StringTable.GetString2(311624)) = currentSum2
                summaryConteiner(StringTable.GetString2(311628)) = currentSum3
                summaryConteiner(StringTable.GetString2(311632)) = currentSum4
                summaryConteiner(StringTable.GetString2(311636)) = currentSum5
                summaryConteiner(StringTable.GetString2(311640)) = currentSum6
                summaryConteiner(StringTable.GetString2(311644)) = currentSum7
                summaryConteiner(StringTable.GetString2(311648)) = currentSum8
                summaryConteiner(StringTable.GetString2(311652)) = currentSum9
                summaryConteiner(StringTable.GetString2(311656)) = currentSum10
                summaryConteiner(StringTable.GetString2(311660)) = currentSum11
                currentTable.Rows.Add(summaryConteiner)
                summaryConteiner = Nothing
            End If
            If cancelTable.Rows.Count > 0 Then
                summaryConteiner = cancelTable.NewRow
                summaryConteiner(StringTable.GetString2(311664)) = "Rez.Crld Gst ToPlam"
                summaryConteiner(StringTable.GetString2(311672)) = cancelSum1
                summaryConteiner(StringTable.GetString2(311676)) = cancelSum2
                summaryConteiner(StringTable.GetString2(311680)) = cancelSum3
                summaryConteiner(StringTable.GetString2(311684)) = cancelSum4
                summaryConteiner(StringTable.GetString2(311688)) = cancelSum5
                summaryConteiner(StringTable.GetString2(311692)) = cancelSum6
                summaryConteiner(StringTable.GetString2(311696)) = cancelSum7
                summaryConteiner(StringTable.GetString2(311700)) = cancelSum8
                summaryConteiner(StringTable.GetString2(311704)) = cancelSum9
                summaryConteiner(StringTable.GetString2(311708)) = cancelSum10
                summaryConteiner(StringTable.GetString2(311712)) = cancelSum11
                cancelTable.Rows.Add(summaryConteiner)
                summaryConteiner = Nothing
            End If

            ' Each group's rows, caption and summary included, are copied into the dataset table
            ' in order, sixteen column pairs per row, so the report lists caption, guests and
            ' total for each group in turn.
            For IDX As Integer = 0 To checkOutTable.Rows.Count - 1
                Dim drCustomer As DataRow = dsReport.Tables(StringTable.GetString2(311716)).NewRow
                drCustomer(StringTable.GetString2(311720)) = checkOutTable.Rows(IDX)(StringTable.GetString2(311724))
                drCustomer(StringTable.GetString2(311728)) = checkOutTable.Rows(IDX)(StringTable.GetString2(311732))
                drCustomer(StringTable.GetString2(311736)) = checkOutTable.Rows(IDX)(StringTable.GetString2(311740))
                drCustomer(StringTable.GetString2(311744)) = checkOutTable.Rows(IDX)(StringTable.GetString2(311748))
                drCustomer(StringTable.GetString2(311752)) = checkOutTable.Rows(IDX)(StringTable.GetString2(311756))
                drCustomer(StringTable.GetString2(311760)) = checkOutTable.Rows(IDX)(StringTable.GetString2(311764))
                drCustomer(StringTable.GetString2(311768)) = checkOutTable.Rows(IDX)(StringTable.GetString2(311772))
                drCustomer(StringTable.GetString2(311776)) = checkOutTable.Rows(IDX)(StringTable.GetString2(311780))
                drCustomer(StringTable.GetString2(311784)) = checkOutTable.Rows(IDX)(StringTable.GetString2(311788))
                drCustomer(StringTable.GetString2(311792)) = checkOutTable.Rows(IDX)(StringTable.GetString2(311796))
                drCustomer(StringTable.GetString2(311800)) = checkOutTable.Rows(IDX)(StringTable.GetString2(311804))
                drCustomer(StringTable.GetString2(311808)) = checkOutTable.Rows(IDX)(StringTable.GetString2(311812))
                drCustomer(StringTable.GetString2(311816)) = checkOutTable.Rows(IDX)(StringTable.GetString2(311820))
                drCustomer(StringTable.GetString2(311824)) = checkOutTable.Rows(IDX)(StringTable.GetString2(311828))
                drCustomer(StringTable.GetString2(311832)) = checkOutTable.Rows(IDX)(StringTable.GetString2(311836))
                drCustomer(StringTable.GetString2(311840)) = checkOutTable.Rows(IDX)(StringTable.GetString2(311844))
                dsReport.Tables(StringTable.GetString2(311848)).Rows.Add(drCustomer)
            Next
            For IDX As Integer = 0 To currentTable.Rows.Count - 1
                Dim drCustomer As DataRow = dsReport.Tables(StringTable.GetString2(311852)).NewRow
                drCustomer(StringTable.GetString2(311856)) = currentTable.Rows(IDX)(StringTable.GetString2(311860))
                drCustomer(StringTable.GetString2(311864)) = currentTable.Rows(IDX)(StringTable.GetString2(311868))
                drCustomer(StringTable.GetString2(311872)) = currentTable.Rows(IDX)(StringTable.GetString2(311876))
                drCustomer(StringTable.GetString2(311880)) = currentTable.Rows(IDX)(StringTable.GetString2(311884))
                drCustomer(StringTable.GetString2(311888)) = currentTable.Rows(IDX)(StringTable.GetString2(311892))
                drCustomer(StringTable.GetString2(311896)) = currentTable.Rows(IDX)(StringTable.GetString2(311900))
                drCustomer(StringTable.GetString2(311904)) = currentTable.Rows(IDX)(StringTable.GetString2(311908))
                drCustomer(StringTable.GetString2(311912)) = currentTable.Rows(IDX)(StringTable.GetString2(311916))
                drCustomer(StringTable.GetString2(311920)) = currentTable.Rows(IDX)(StringTable.GetString2(311924))
                drCustomer(StringTable.GetString2(311928)) = currentTable.Rows(IDX)(StringTable.GetString2(311932))
                drCustomer(StringTable.GetString2(311936)) = currentTable.Rows(IDX)(StringTable.GetString2(311940))
                drCustomer(StringTable.GetString2(311944)) = currentTable.Rows(IDX)(StringTable.GetString2(311948))
                drCustomer(StringTable.GetString2(311952)) = currentTable.Rows(IDX)(StringTable.GetString2(311956))
                drCustomer(StringTable.GetString2(311960)) = currentTable.Rows(IDX)(StringTable.GetString2(311964))
                drCustomer(StringTable.GetString2(311968)) = currentTable.Rows(IDX)(StringTable.GetString2(311972))
                drCustomer(StringTable.GetString2(311976)) = currentTable.Rows(IDX)(StringTable.GetString2(311980))
                dsReport.Tables(StringTable.GetString2(311984)).Rows.Add(drCustomer)
            Next
            For IDX As Integer = 0 To cancelTable.Rows.Count - 1
                Dim drCustomer As DataRow = dsReport.Tables(StringTable.GetString2(311988)).NewRow
                drCustomer(StringTable.GetString2(311992)) = cancelTable.Rows(IDX)(StringTable.GetString2(311996))
                drCustomer(StringTable.GetString2(312000)) = cancelTable.Rows(IDX)(StringTable.GetString2(312004))
                drCustomer(StringTable.GetString2(312008)) = cancelTable.Rows(IDX)(StringTable.GetString2(312012))
                drCustomer(StringTable.GetString2(312016)) = cancelTable.Rows(IDX)(StringTable.GetString2(312020))
                drCustomer(StringTable.GetString2(312024)) = cancelTable.Rows(IDX)(StringTable.GetString2(312028))
                drCustomer(StringTable.GetString2(312032)) = cancelTable.Rows(IDX)(StringTable.GetString2(312036))
                drCustomer(StringTable.GetString2(312040)) = cancelTable.Rows(IDX)(StringTable.GetString2(312044))
                drCustomer(StringTable.GetString2(312048)) = cancelTable.Rows(IDX)(StringTable.GetString2(312052))
                drCustomer(StringTable.GetString2(312056)) = cancelTable.Rows(IDX)(StringTable.GetString2(312060))
                drCustomer(StringTable.GetString2(312064)) = cancelTable.Rows(IDX)(StringTable.GetString2(312068))
                drCustomer(StringTable.GetString2(312072)) = cancelTable.Rows(IDX)(StringTable.GetString2(312076))
                drCustomer(StringTable.GetString2(312080)) = cancelTable.Rows(IDX)(StringTable.GetString2(312084))
                drCustomer(StringTable.GetString2(312088)) = cancelTable.Rows(IDX)(StringTable.GetString2(312092))
                drCustomer(StringTable.GetString2(312096)) = cancelTable.Rows(IDX)(StringTable.GetString2(312100))
                drCustomer(StringTable.GetString2(312104)) = cancelTable.Rows(IDX)(StringTable.GetString2(312108))
                drCustomer(StringTable.GetString2(312112)) = cancelTable.Rows(IDX)(StringTable.GetString2(312116))
                dsReport.Tables(StringTable.GetString2(312120)).Rows.Add(drCustomer)
            Next

            ' Each combined total adds up the same position across the three groups; total7 to
            ' total11 are written out on their own just below.
            Dim total1 As Double = checkOutSum1 + currentSum1 + cancelSum1
            Dim total2 As Double = checkOutSum2 + currentSum2 + cancelSum2
            Dim total3 As Double = checkOutSum3 + currentSum3 + cancelSum3
            Dim total4 As Double = checkOutSum4 + currentSum4 + cancelSum4
            Dim total5 As Double = checkOutSum5 + currentSum5 + cancelSum5
            Dim total6 As Double = checkOutSum6 + currentSum6 + cancelSum6
            Dim total7 As Double = checkOutSum7 + currentSum7 + cancelSum7
            Dim total8 As Double = checkOutSum8 + currentSum8 + cancelSum8
            Dim total9 As Double = checkOutSum9 + currentSum9 + cancelSum9
            Dim total10 As Double = checkOutSum10 + currentSum10 + cancelSum10
            Dim total11 As Double = checkOutSum11 + currentSum11 + cancelSum11

            ' AppState.AmountFormat is passed as the format string for every amount written to the
            ' report.
            _eSpr.FindTextObject(StringTable.GetString2(312124), rptSpDate).Text = Format(total7, AppState.AmountFormat)
            _eSpr.FindTextObject(StringTable.GetString2(312128), rptSpDate).Text = Format(total8, AppState.AmountFormat)
            _eSpr.FindTextObject(StringTable.GetString2(312132), rptSpDate).Text = Format(total9, AppState.AmountFormat)
            _eSpr.FindTextObject(StringTable.GetString2(312136), rptSpDate).Text = Format(total10, AppState.AmountFormat)
            _eSpr.FindTextObject(StringTable.GetString2(312140), rptSpDate).Text = Format(total11, AppState.AmountFormat)

            ' The grand total uses positions 1, 2, 4 and 5 only. With totals of 100, 50, 30, 20
            ' and 10 for positions 1 to 5, the grand total is 180, because the 30 at position 3 is
            ' left out. Position 6 is not written anywhere.
            Dim grandTotal As Double = total1 + total2 + total4 + total5

            _eSpr.FindTextObject(StringTable.GetString2(312144), rptSpDate).Text = Format(total1, AppState.AmountFormat)
            _eSpr.FindTextObject(StringTable.GetString2(312148), rptSpDate).Text = Format(total2, AppState.AmountFormat)
            _eSpr.FindTextObject(StringTable.GetString2(312152), rptSpDate).Text = Format(total4, AppState.AmountFormat)
            _eSpr.FindTextObject(StringTable.GetString2(312156), rptSpDate).Text = Format(total5, AppState.AmountFormat)
            _eSpr.FindTextObject(StringTable.GetString2(312160), rptSpDate).Text = Format(grandTotal, AppState.AmountFormat)
            ' total11 is written into a second text object as well, besides the one set a few
            ' lines above.
            _eSpr.FindTextObject(StringTable.GetString2(312164), rptSpDate).Text = Format(total11, AppState.AmountFormat)

            ' The query text is joined from string-table pieces with the literal numbers 1 to 5
            ' between them. The only value passed as a parameter is the formatted report date.
            Dim sqlText As String = StringTable.GetString2(312168) & 1 & StringTable.GetString2(312172) & 2 & StringTable.GetString2(312176) & 3 & StringTable.GetString2(312180) & 4 & StringTable.GetString2(312184) & 5 & StringTable.GetString2(312188)

            parameterList.Clear()
            parameterList.Add(StringTable.GetString2(312192), DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True))

            ' CDbl converts the scalar's text result. A result that is not numeric throws, the
            ' catch reports it, and the text objects after this point keep their design values.
            Dim scalar1 As Double = CDbl(DatabaseModule.ExecuteScalarString(sqlText, parameterList))
            _eSpr.FindTextObject(StringTable.GetString2(312196), rptSpDate).Text = Format(scalar1, AppState.AmountFormat)

            sqlText = StringTable.GetString2(312200) & 3 & StringTable.GetString2(312204)
            parameterList.Clear()
            parameterList.Add(StringTable.GetString2(312208), DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True))

            Dim scalar2 As Double = CDbl(DatabaseModule.ExecuteScalarString(sqlText, parameterList))
            _eSpr.FindTextObject(StringTable.GetString2(312212), rptSpDate).Text = Format(scalar2, AppState.AmountFormat)

            sqlText = StringTable.GetString2(312216) & 3 & StringTable.GetString2(312220)
            parameterList.Clear()
            parameterList.Add(StringTable.GetString2(312224), DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True))

            Dim scalar3 As Double = CDbl(DatabaseModule.ExecuteScalarString(sqlText, parameterList))
            _eSpr.FindTextObject(StringTable.GetString2(312228), rptSpDate).Text = Format(scalar3, AppState.AmountFormat)

            ' The difference is total11 plus the second and third figures minus the first. With
            ' total11 500, scalar2 40, scalar3 10 and scalar1 520, the text object shows 30.
            Dim difference As Double = total11 + scalar2 + scalar3 - scalar1
            _eSpr.FindTextObject(StringTable.GetString2(312232), rptSpDate).Text = Format(difference, AppState.AmountFormat)

        Catch ex As Exception
            AppState.HandleError(FormErrStr + "FilteringTableAndSummaryAmounts", ex.Message, "")
        Finally
            ' Runs whether or not the queries succeeded and releases the parameter dictionary.
            parameterList = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Writes the same three database figures and the same difference as
    ''' FilteringTableAndSummaryAmounts. Here the first term is the sum of one column over the rows
    ''' already in a dsReport table, so that table must be filled before this runs. With a column
    ''' sum of 500, scalar2 40, scalar3 10 and scalar1 520, the difference is 30.
    ''' </summary>
    Private Sub FilteringTableAndSummaryAmounts2()
        Dim scalar2, scalar1 As Double
        Dim rowSum As Double = 0.0
        Dim parameterList As Dictionary(Of String, String)
        Dim scalar3 As Double
        Dim sqlText As String
        Dim difference As Double = 0.0
        Try
            parameterList = New Dictionary(Of String, String)
            sqlText = StringTable.GetString2(312240) & 1 & StringTable.GetString2(312244) & 2 & StringTable.GetString2(312248) & 3 & StringTable.GetString2(312252) & 4 & StringTable.GetString2(312256) & 5 & StringTable.GetString2(312260)
            parameterList.Clear()
            ' Each query gets a freshly cleared dictionary with the report date as its only
            ' parameter, so values from the previous query never carry over.
            parameterList.Add(StringTable.GetString2(312264), DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True))
            scalar1 = CDbl(DatabaseModule.ExecuteScalarString(sqlText, parameterList))
            _eSpr.FindTextObject(StringTable.GetString2(312268), rptSpDate).Text = Format(scalar1, AppState.AmountFormat)

            sqlText = StringTable.GetString2(312272) & 3 & StringTable.GetString2(312276)
            parameterList.Clear()
            parameterList.Add(StringTable.GetString2(312280), DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True))
            scalar2 = CDbl(DatabaseModule.ExecuteScalarString(sqlText, parameterList))
            _eSpr.FindTextObject(StringTable.GetString2(312284), rptSpDate).Text = Format(scalar2, AppState.AmountFormat)

            sqlText = StringTable.GetString2(312288) & 3 & StringTable.GetString2(312292)
            parameterList.Clear()
            parameterList.Add(StringTable.GetString2(312296), DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True))
            scalar3 = CDbl(DatabaseModule.ExecuteScalarString(sqlText, parameterList))
            _eSpr.FindTextObject(StringTable.GetString2(312300), rptSpDate).Text = Format(scalar3, AppState.AmountFormat)

            For IDX As Integer = 0 To dsReport.Tables(StringTable.GetString2(312304)).Rows.Count - 1
                With dsReport.Tables(StringTable.GetString2(312308)).Rows(IDX)
                    ' Val turns each cell's leading number into a Double, so an empty or
                    ' non-numeric cell adds 0 to the sum.
                    rowSum += Val(.Item(StringTable.GetString2(312312)))
                End With
            Next
            _eSpr.FindTextObject(StringTable.GetString2(312316), rptSpDate).Text = Format(rowSum, AppState.AmountFormat)

            difference = rowSum + scalar2 + scalar3 - scalar1
            _eSpr.FindTextObject(StringTable.GetString2(312320), rptSpDate).Text = Format(difference, AppState.AmountFormat)

        Catch ex As Exception
            ' The routine name used in the error message comes from the string table, not a
            ' literal.
            AppState.HandleError(FormErrStr + StringTable.GetString2(312324), ex.Message, "")
        Finally
            parameterList = Nothing
        End Try
    End Sub

#Region "CrystalReportCore"
    ''' <summary>
    ''' Walks the whole control tree depth-first. Every ToolStrip item whose tooltip matches the
    ''' string-table text gets PrintButton_Click attached. Calling this twice attaches the handler
    ''' twice, so it then runs twice per click; since it only sets fixed values, the result is the
    ''' same.
    ''' </summary>
    Private Sub HookPrintButtons(ByVal ctlCollection As Control.ControlCollection)
        For Each ctl As Control In ctlCollection
            If TypeOf ctl Is ToolStrip Then
                Dim strip As ToolStrip = DirectCast(ctl, ToolStrip)
                For Each item As ToolStripItem In strip.Items
                    If item.ToolTipText = StringTable.GetString2(312328) Then
                        AddHandler item.Click, AddressOf PrintButton_Click
                    End If
                Next
            End If
            ' Recursing into every control's children reaches toolstrips nested at any depth
            ' inside the viewer, not only those directly on the form.
            If ctl.Controls IsNot Nothing Then
                HookPrintButtons(ctl.Controls)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets letter paper, landscape orientation and page margins of 200, 100, 0 and 100 for left,
    ''' top, right and bottom, in the order the PageMargins constructor takes them. These are the
    ''' values the report prints with after the hook has run.
    ''' </summary>
    Private Sub SetPrintOptions()
        rptSpDate.PrintOptions.PaperSize = CrystalDecisions.Shared.PaperSize.PaperLetter
        rptSpDate.PrintOptions.PaperOrientation = CrystalDecisions.Shared.PaperOrientation.Landscape
        Dim margins As New PageMargins(200, 100, 0, 100)
        rptSpDate.PrintOptions.ApplyPageMargins(margins)
    End Sub

    Private Sub PrintReport(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim dlg As PrintDialog
        Try
            ' The margins are set through the controller before the dialog opens, so they apply
            ' even when the user then cancels.
            _eSpr.SetPageMargins(rptSpDate, 2, 200, 250, 144, 250)
            dlg = New PrintDialog
            With dlg
                .AllowCurrentPage = True
                .AllowPrintToFile = True
                .AllowSelection = False
                .AllowSomePages = True
            End With
            If dlg.ShowDialog() = DialogResult.OK Then
                rptSpDate.PrintOptions.PrinterName = dlg.PrinterSettings.PrinterName
                Dim fromPage As Integer = dlg.PrinterSettings.FromPage
                Dim toPage As Integer = dlg.PrinterSettings.ToPage
                ' A current-page choice turns into a one-page range from the viewer. If the viewer
                ' shows page 3, the report prints from page 3 to page 3; otherwise the dialog's
                ' own From and To values are passed on.
                If dlg.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.CurrentPage Then
                    fromPage = rViewer.GetCurrentPageNumber()
                    toPage = fromPage
                End If
                ' Copies and collation come from the dialog, and the printer name was copied onto
                ' the document just above, so the chosen printer is the one used.
                rptSpDate.PrintToPrinter(dlg.PrinterSettings.Copies, dlg.PrinterSettings.Collate, fromPage, toPage)
            End If
        Catch ex As Win32Exception
            ' Native code 1223 is ignored quietly; any other native error is reported.
            If ex.NativeErrorCode <> 1223 Then
                AppState.HandleError(FormErrStr + StringTable.GetString2(312332), ex.Message, "")
            End If
        Catch ex As Exception
            AppState.HandleError(FormErrStr + StringTable.GetString2(312336), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies AppState.PrimaryFont to 36 field objects looked up by string-table name, one after
    ''' another. The first missing name throws and stops the rest, so later fields keep the font
    ''' from the report design.
    ''' </summary>
    Private Sub TableFontAyarla()
        Try
            _eSpr.FindFieldObject(StringTable.GetString2(312340), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312344), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312348), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312352), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312356), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312360), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312364), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312368), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312372), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312376), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312380), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312384), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312388), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312392), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312396), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312400), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312404), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312408), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312412), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312416), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312420), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312424), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312428), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312432), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312436), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312440), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312444), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312448), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312452), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312456), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312460), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312464), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312468), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312472), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312476), rptSpDate).ApplyFont(AppState.PrimaryFont)
            _eSpr.FindFieldObject(StringTable.GetString2(312480), rptSpDate).ApplyFont(AppState.PrimaryFont)
        Catch ex As Exception
            AppState.HandleError(FormErrStr + StringTable.GetString2(312484), ex.Message, "")
        End Try
    End Sub

    Private Sub PrintButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Only changes paper size, orientation and margins on rptSpDate; it does not start
        ' printing itself.
        SetPrintOptions()
    End Sub
#End Region

End Class
