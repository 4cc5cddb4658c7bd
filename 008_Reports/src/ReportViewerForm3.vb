' Builds one Crystal Reports document for a record picked by one of three integer ids, then
' exports it, prints it or shows it in an embedded viewer. ShowReport stores the ids and output
' mode and opens the form modally. The Load handler loads the report file, runs LoadReportData,
' binds the typed dataset and picks the output path. LoadReportData calls the section loaders in a
' fixed order; they share state through row 0 of the dataset's tables, the singleName and nameList
' fields, and text objects that later steps read back. Amounts become text in the
' AppState.AmountFormat pattern, and the AppState.PlaceholderText marker stands for an amount that
' has none.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports Resources2

Public Class ReportViewerForm3

    ''' <summary>
    ''' Prefix for the error titles passed to AppState.HandleError, with each handler appending its
    ''' own string-table text. The two total functions use Me.ToString() instead.
    ''' </summary>
    Private Title As String = StringTable.GetString2(324812)
    ''' <summary>
    ''' Record ids set by ShowReport. Most branches test them in the order first, second, third and
    ''' act on the first one above zero, so when several are positive the later ones are ignored.
    ''' Controller calls get kind code 1, 2 or 3 in that same order.
    ''' </summary>
    Private firstIdx As Integer
    Private secondIdx As Integer
    Private thirdIdx As Integer
    ''' <summary>
    ''' Set from controller.LoadRecordStatus in LoadReportData, and only when secondIdx is positive.
    ''' For the other ids it keeps its default of 0.
    ''' </summary>
    Private recordStatus As Integer
    ''' <summary>
    ''' Created in the Load handler, then closed and disposed in FormClosed. Every section loader
    ''' writes objects of this document, so they can run only after rptReport.Load has succeeded.
    ''' </summary>
    Private rptReport As ReportDocument
    ''' <summary>
    ''' Created together with the form, but added to Controls only on the interactive path in Load.
    ''' FormClosed clears its ReportSource.
    ''' </summary>
    Private crvViewer As CrystalDecisions.Windows.Forms.CrystalReportViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
    ''' <summary>
    ''' Typed dataset created in Load. The loaders fill it and rewrite row 0 of its tables before
    ''' SetDataSource binds it.
    ''' </summary>
    Private reportData As ReportDataSet2
    Private printDirect As Boolean
    ''' <summary>
    ''' Load checks exportOnly before printDirect, so when both are set the report is only exported.
    ''' </summary>
    Private exportOnly As Boolean = False
    ''' <summary>
    ''' Longest nameList, in characters, that LoadTransactions prints whole. A longer list is cut
    ''' down before it goes into the message text.
    ''' </summary>
    Private maxNameLength As Integer = 27
    ''' <summary>
    ''' Both are filled while LoadTransactions reads its rows. singleName holds the one name that
    ''' all charge rows share, or stays empty once two names differ. nameList collects the distinct
    ''' credit-row names, each followed by a fixed string-table text.
    ''' </summary>
    Private singleName As String = ""
    Private nameList As String = ""
    Private controller As ReportController
    ''' <summary>
    ''' Number of copies passed to PrintToPrinter on the direct-print path. ShowReport always sets
    ''' it, and its parameter defaults to 1 even though the field starts at 0.
    ''' </summary>
    Private copies As Integer = 0

#Region " creates the components for this form "
    ''' <summary>
    ''' Builds only the designer controls. The report document, dataset and controller are created
    ''' later, in the Load handler.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region "shows the form"
    ''' <summary>
    ''' Stores the ids and output choice in fields, then opens the form modally. ShowDialog raises
    ''' Load, which reads these fields, so they must be set first. The call returns only after the
    ''' form closes, and that includes the export and print paths, which close the form from inside
    ''' Load. Errors that escape the dialog are reported under the Title prefix.
    ''' </summary>
    Public Sub ShowReport(ByVal firstId As Integer, ByVal secondId As Integer, ByVal thirdId As Integer, ByVal printNow As Boolean, Optional ByVal export As Boolean = False, Optional ByVal copyCount As Integer = 1)
        Try
            firstIdx = firstId
            secondIdx = secondId
            thirdIdx = thirdId
            printDirect = printNow
            exportOnly = export
            copies = copyCount
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(Title & StringTable.GetString2(324824), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "handles FormClosed event"
    ''' <summary>
    ''' Releases what Load created. The viewer's ReportSource is cleared before the document is
    ''' closed and disposed, so the viewer never holds a closed report. The Nothing check covers a
    ''' Load that failed before the document was created, for example while setting the icon.
    ''' </summary>
    Private Sub ReportViewerForm3_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        reportData = Nothing
        crvViewer.ReportSource = Nothing
        If rptReport IsNot Nothing Then
            rptReport.Close()
            rptReport.Dispose()
        End If
        rptReport = Nothing
        controller = Nothing
    End Sub
#End Region

#Region "reads data from database and sets up crystal report"
    ''' <summary>
    ''' Does all the work of the form, in a fixed order. It creates the dataset, document and
    ''' controller, loads the report file, fills and formats data through LoadReportData, and only
    ''' then binds the dataset with SetDataSource. This way the bound data already holds the
    ''' formatted text and the markers. The output path is chosen after binding.
    ''' </summary>
    Private Sub ReportViewerForm3_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim reportPath As String
        Try
            ' Borrows the icon of another form of the application.
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            AllowFormChrome = AppState.allowFormChrome
            reportData = New ReportDataSet2()
            rptReport = New ReportDocument()
            controller = New ReportController()
            ' The report path is AppState.LicenseKey followed by a string-table text. If
            ' rptReport.Load throws, the general handler reports it and the form stays open with
            ' no viewer added.
            reportPath = AppState.LicenseKey & StringTable.GetString2(324828)
            rptReport.Load(reportPath)
            LoadReportData()
            rptReport.SetDataSource(reportData)
            ' Export runs before print, so export wins when both flags are set. Me.Close inside
            ' Load ends the modal dialog before it appears, and Exit Sub skips the viewer setup.
            If exportOnly Then
                controller.ExportReportFile(rptReport, firstIdx, secondIdx, thirdIdx)
                Me.Close()
                Exit Sub
            End If
            If printDirect Then
                ' Prints the stored number of copies with collation on. Zero as both the start and
                ' end page makes the engine print the whole report.
                rptReport.PrintToPrinter(copies, True, 0, 0)
                Me.Close()
                Exit Sub
            End If
            ' Interactive path: the viewer fills the form with its group tree pane hidden, and the
            ' document becomes its source.
            With crvViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With
            ' The viewer is added only here, so the export and print paths never show it.
            Me.Controls.Add(crvViewer)
            crvViewer.ReportSource = rptReport
            ' With ShowParameters on, the controller gets file and date details and then replaces
            ' the viewer's toolbar buttons. FileSuffix reads row 0 of ReportTable, so a table with
            ' no rows throws here and the general handler reports it. ReportKind is 12, 11 or 10
            ' for the first, second or third id. With no positive id it is left unset.
            If AppSettings.ShowParameters Then
                With controller
                    .FileSuffix = CStr(reportData.ReportTable.Rows(0)(StringTable.GetString2(324832)))
                    .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                    .ReportName = StringTable.GetString2(324836)
                    If firstIdx > 0 Then
                        .ReportKind = 12
                    ElseIf secondIdx > 0 Then
                        .ReportKind = 11
                    ElseIf thirdIdx > 0 Then
                        .ReportKind = 10
                    End If
                    ' The controller gets the document itself before ReplaceToolbarButtons works
                    ' on the viewer.
                    .ReportDocument = rptReport
                    .ReplaceToolbarButtons(crvViewer)
                End With
            End If
        Catch ex As System.ComponentModel.Win32Exception
            ' A Win32Exception whose native code is 1223 closes the form with no message. Any
            ' other native code is reported.
            If ex.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(Title & StringTable.GetString2(324840), ex.Message, "")
            End If
        Catch ex As Exception
            AppState.HandleError(Title & StringTable.GetString2(324844), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "report sections"
    ''' <summary>
    ''' Fills the sections of the report in a fixed order and ends by setting the captions. The
    ''' header comes first. Errors in ApplyVisibility, SetNoticeTexts and SetCaptions, which have no
    ''' handler of their own, land in the catch below together with the header-layout checks, and
    ''' the remaining steps are skipped.
    ''' </summary>
    Private Sub LoadReportData()
        Dim lookupText As String
        Try
            LoadHeader()
            ' A value in row 0 of the tested column chooses the full header. The controller sets
            ' four headers, hides four texts, one picture and one line, and shows a second picture
            ' stretched to 11520 by 1270 at the left edge. A DBNull value suppresses a whole
            ' section and one picture instead. A table with no rows throws on Rows(0) and the
            ' outer catch skips every later section.
            If Not IsDBNull(reportData.Tables(StringTable.GetString2(324848)).Rows(0)(StringTable.GetString2(324852))) Then
                controller.SetReportHeaders(rptReport, StringTable.GetString2(324856), StringTable.GetString2(324860), StringTable.GetString2(324864), StringTable.GetString2(324868))
                controller.FindTextObject(StringTable.GetString2(324872), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindTextObject(StringTable.GetString2(324876), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindTextObject(StringTable.GetString2(324880), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindTextObject(StringTable.GetString2(324884), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindBlobFieldObject(StringTable.GetString2(324888), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindLineObject(StringTable.GetString2(324892), rptReport).ObjectFormat.EnableSuppress = True
                With controller.FindBlobFieldObject(StringTable.GetString2(324896), rptReport)
                    .ObjectFormat.EnableSuppress = False
                    .Height = 1270
                    .Width = 11520
                    .Left = 0
                End With
            Else
                rptReport.ReportDefinition.Sections(StringTable.GetString2(324900)).SectionFormat.EnableSuppress = True
                controller.FindBlobFieldObject(StringTable.GetString2(324904), rptReport).ObjectFormat.EnableSuppress = True
            End If
            ' Record status is loaded only for the second id. For the other ids two text objects
            ' are hidden instead.
            If secondIdx > 0 Then
                recordStatus = controller.LoadRecordStatus(secondIdx, rptReport)
            Else
                controller.FindTextObject(StringTable.GetString2(324908), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindTextObject(StringTable.GetString2(324912), rptReport).ObjectFormat.EnableSuppress = True
            End If
            ' The order matters. LoadBalances clears and refills the table whose row 0
            ' LoadTotals and LoadTransactions read, and both test for the PlaceholderText
            ' markers it writes. Each step catches its own errors, so one failing section does
            ' not stop the next.
            LoadDetails()
            LoadBalances()
            LoadTotals()
            LoadTransactions()
            LoadAddress()
            LoadSignature()
            ApplyVisibility()
            SetNoticeTexts()
            ' With AppState.ShowPlanType on, one text shows AppState.ContactEmail, a fixed
            ' string-table text, and a lookup value for the first positive id with kind 1, 2 or 3.
            ' With no positive id the lookup part is empty. With the flag off, the text is
            ' suppressed.
            If AppState.ShowPlanType Then
                lookupText = ""
                If firstIdx > 0 Then
                    lookupText = controller.GetLookupValue(1, firstIdx)
                ElseIf secondIdx > 0 Then
                    lookupText = controller.GetLookupValue(2, secondIdx)
                ElseIf thirdIdx > 0 Then
                    lookupText = controller.GetLookupValue(3, thirdIdx)
                End If
                controller.FindTextObject(StringTable.GetString2(324916), rptReport).Text = AppState.ContactEmail & StringTable.GetString2(324920) & lookupText
                controller.FindTextObject(StringTable.GetString2(324924), rptReport).ObjectFormat.EnableSuppress = False
            Else
                controller.FindTextObject(StringTable.GetString2(324928), rptReport).ObjectFormat.EnableSuppress = True
            End If
            ' Captions are written after every section loader has run.
            SetCaptions()
        Catch ex As Exception
            AppState.HandleError(Title & StringTable.GetString2(324932), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes four header texts from AppState, places the logo and sets the font of one field.
    ''' LoadLogo has its own handler, so a logo failure still lets SetFieldFont run. A failure in
    ''' one of the four text lookups skips both the logo and the font.
    ''' </summary>
    Private Sub LoadHeader()
        Try
            controller.FindTextObject(StringTable.GetString2(324936), rptReport).Text = AppState.headerText1
            controller.FindTextObject(StringTable.GetString2(324940), rptReport).Text = AppState.CurrentUser
            controller.FindTextObject(StringTable.GetString2(324944), rptReport).Text = AppState.ContactInfo
            controller.FindTextObject(StringTable.GetString2(324948), rptReport).Text = AppState.CurrentModule
            LoadLogo()
            controller.SetFieldFont(StringTable.GetString2(324952), rptReport)
        Catch ex As Exception
            AppState.HandleError(Title & StringTable.GetString2(324956), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the detail texts for the first positive id. The three locals start empty and are
    ''' passed to the controller with kind code 1, 2 or 3, and whatever they hold afterwards goes
    ''' into four text objects. With no positive id those objects get empty text. The id is tested
    ''' three times, for totals, labels, and the payment and customer blocks, always in the same
    ''' order.
    ''' </summary>
    Private Sub LoadDetails()
        Dim text1 As String = ""
        Dim text2 As String = ""
        Dim paymentText As String = ""
        Try
            If firstIdx > 0 Then
                controller.LoadInvoiceTotals(firstIdx, 1, text1, text2, False)
                controller.LoadPaymentAmount(firstIdx, 1, paymentText, False)
            ElseIf secondIdx > 0 Then
                controller.LoadInvoiceTotals(secondIdx, 2, text1, text2, False)
                controller.LoadPaymentAmount(secondIdx, 2, paymentText, False)
            ElseIf thirdIdx > 0 Then
                controller.LoadInvoiceTotals(thirdIdx, 3, text1, text2, False)
                controller.LoadPaymentAmount(thirdIdx, 3, paymentText, False)
            End If
            controller.FindTextObject(StringTable.GetString2(324960), rptReport).Text = text1
            controller.FindTextObject(StringTable.GetString2(324964), rptReport).Text = text2
            controller.FindTextObject(StringTable.GetString2(324968), rptReport).Text = AppState.AppName
            controller.FindTextObject(StringTable.GetString2(324972), rptReport).Text = paymentText
            If firstIdx > 0 Then
                ' Label text per id comes from catalog messages with fallback text. The third id
                ' shares the second id's message number but has its own fallback. Its second text
                ' substitutes AppState.AppName into catalog message 4 instead of using the name
                ' directly.
                controller.FindTextObject(StringTable.GetString2(324976), rptReport).Text = MessageCatalog.GetMessage(62, StringTable.GetString2(324980))
                controller.FindTextObject(StringTable.GetString2(324984), rptReport).Text = AppState.AppName
            ElseIf secondIdx > 0 Then
                controller.FindTextObject(StringTable.GetString2(324988), rptReport).Text = MessageCatalog.GetMessage(2286, StringTable.GetString2(324992))
                controller.FindTextObject(StringTable.GetString2(324996), rptReport).Text = AppState.AppName
            ElseIf thirdIdx > 0 Then
                controller.FindTextObject(StringTable.GetString2(325000), rptReport).Text = MessageCatalog.GetMessage(2286, StringTable.GetString2(325004))
                controller.FindTextObject(StringTable.GetString2(325008), rptReport).Text = Replace(MessageCatalog.GetMessage(4, StringTable.GetString2(325012)), StringTable.GetString2(325016), AppState.AppName)
            End If
            ' The payment and customer blocks use the same kind code as the totals above. Each
            ' call names its own set of report objects.
            If firstIdx > 0 Then
                controller.ShowPaymentDetails(1, firstIdx, rptReport, StringTable.GetString2(325020), StringTable.GetString2(325024), StringTable.GetString2(325028), StringTable.GetString2(325032), StringTable.GetString2(325036))
                controller.ShowCustomerDetails(1, firstIdx, rptReport, StringTable.GetString2(325040), StringTable.GetString2(325044), StringTable.GetString2(325048))
            ElseIf secondIdx > 0 Then
                controller.ShowPaymentDetails(2, secondIdx, rptReport, StringTable.GetString2(325052), StringTable.GetString2(325056), StringTable.GetString2(325060), StringTable.GetString2(325064), StringTable.GetString2(325068))
                controller.ShowCustomerDetails(2, secondIdx, rptReport, StringTable.GetString2(325072), StringTable.GetString2(325076), StringTable.GetString2(325080))
            ElseIf thirdIdx > 0 Then
                controller.ShowPaymentDetails(3, thirdIdx, rptReport, StringTable.GetString2(325084), StringTable.GetString2(325088), StringTable.GetString2(325092), StringTable.GetString2(325096), StringTable.GetString2(325100))
                controller.ShowCustomerDetails(3, thirdIdx, rptReport, StringTable.GetString2(325104), StringTable.GetString2(325108), StringTable.GetString2(325112))
            End If
        Catch ex As Exception
            AppState.HandleError(Title & StringTable.GetString2(325116), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets one title text from AppState.ReportName for the first id, or from AppState.ReportType
    ''' for the other two. Address lines are then loaded with mode 1 for the first id and mode 4 in
    ''' every other case, including when no id is positive.
    ''' </summary>
    Private Sub LoadAddress()
        Try
            If firstIdx > 0 Then
                controller.FindTextObject(StringTable.GetString2(325120), rptReport).Text = AppState.ReportName
            ElseIf secondIdx > 0 Then
                controller.FindTextObject(StringTable.GetString2(325124), rptReport).Text = AppState.ReportType
            ElseIf thirdIdx > 0 Then
                controller.FindTextObject(StringTable.GetString2(325128), rptReport).Text = AppState.ReportType
            End If
            If firstIdx > 0 Then
                controller.LoadAddressLines(rptReport, 1)
            Else
                controller.LoadAddressLines(rptReport, 4)
            End If
        Catch ex As Exception
            AppState.HandleError(Title & StringTable.GetString2(325132), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the balance table from one query, formats its amounts and shows or hides each pair
    ''' by value. It also writes the PlaceholderText markers that later steps test.
    ''' </summary>
    Private Sub LoadBalances()
        ' amount1 to amount3 are Double locals and start at 0. If QueryAmounts finds no row or
        ' fails, they stay 0 and their label pairs are hidden at the end.
        Dim amount1, amount2, amount3, chargeTotal, paymentTotal As Double
        Dim fromDate, toDate As String
        Dim sql As String = ""
        fromDate = ""
        toDate = ""
        chargeTotal = 0
        paymentTotal = 0
        Dim openCount As Integer
        Dim total As Double
        Try
            ' Both totals are computed first because their values are pasted into the query text
            ' below. Each returns 0 on error, so the query still runs, with zeros.
            chargeTotal = GetChargeTotal()
            paymentTotal = GetPaymentTotal()
            If firstIdx > 0 Then
                ' CodeFlags 0 builds the plain query for the first id. Any other value builds a
                ' version that also embeds AppState.ReferenceDate, formatted the same way, at five
                ' places. The second and third ids always use their plain form.
                If AppState.CodeFlags = 0 Then
                    sql = StringTable.GetString2(325136) & firstIdx & StringTable.GetString2(325140) & firstIdx & StringTable.GetString2(325144) & firstIdx & StringTable.GetString2(325148) & 4 & StringTable.GetString2(325152) & chargeTotal & StringTable.GetString2(325156) & paymentTotal & StringTable.GetString2(325160) & firstIdx & StringTable.GetString2(325164) & firstIdx & StringTable.GetString2(325168) & firstIdx & StringTable.GetString2(325172)
                Else
                    sql = StringTable.GetString2(325176) & firstIdx & StringTable.GetString2(325180) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(325184) & firstIdx & StringTable.GetString2(325188) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(325192) & firstIdx & StringTable.GetString2(325196) & 4 & StringTable.GetString2(325200) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(325204) & chargeTotal & StringTable.GetString2(325208) & paymentTotal & StringTable.GetString2(325212) & firstIdx & StringTable.GetString2(325216) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(325220) & firstIdx & StringTable.GetString2(325224) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(325228) & firstIdx & StringTable.GetString2(325232)
                End If
            ElseIf secondIdx > 0 Then
                sql = StringTable.GetString2(325236) & secondIdx & StringTable.GetString2(325240) & secondIdx & StringTable.GetString2(325244) & secondIdx & StringTable.GetString2(325248) & 4 & StringTable.GetString2(325252) & chargeTotal & StringTable.GetString2(325256) & paymentTotal & StringTable.GetString2(325260) & secondIdx & StringTable.GetString2(325264) & secondIdx & StringTable.GetString2(325268) & secondIdx & StringTable.GetString2(325272)
            ElseIf thirdIdx > 0 Then
                sql = StringTable.GetString2(325276) & thirdIdx & StringTable.GetString2(325280) & thirdIdx & StringTable.GetString2(325284) & thirdIdx & StringTable.GetString2(325288) & 4 & StringTable.GetString2(325292) & chargeTotal & StringTable.GetString2(325296) & paymentTotal & StringTable.GetString2(325300) & thirdIdx & StringTable.GetString2(325304) & thirdIdx & StringTable.GetString2(325308) & thirdIdx & StringTable.GetString2(325312)
            End If
            ' Fill appends rows, so the table is cleared first and row 0 is then the row this
            ' query returned. The adapter sits in the shared AppState.SqlAdapter field until the
            ' formatting is done. If the query returns no row, the first Rows(0) below throws and
            ' the rest of the step is skipped.
            reportData.Tables(StringTable.GetString2(325316)).Rows.Clear()
            AppState.SqlAdapter = New SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(reportData, StringTable.GetString2(325320))
            ' These lines overwrite each numeric column with its text in the AppState.AmountFormat
            ' pattern. CDbl throws on a DBNull value, so each of these columns must come back
            ' non-null, or the whole step is reported and the rest is skipped.
            reportData.Tables(StringTable.GetString2(325324)).Rows(0)(StringTable.GetString2(325328)) = Format(CDbl(reportData.Tables(StringTable.GetString2(325332)).Rows(0)(StringTable.GetString2(325336))), AppState.AmountFormat)
            reportData.Tables(StringTable.GetString2(325340)).Rows(0)(StringTable.GetString2(325344)) = Format(CDbl(reportData.Tables(StringTable.GetString2(325348)).Rows(0)(StringTable.GetString2(325352))), AppState.AmountFormat)
            reportData.Tables(StringTable.GetString2(325356)).Rows(0)(StringTable.GetString2(325360)) = Format(CDbl(reportData.Tables(StringTable.GetString2(325364)).Rows(0)(StringTable.GetString2(325368))), AppState.AmountFormat)
            reportData.Tables(StringTable.GetString2(325372)).Rows(0)(StringTable.GetString2(325376)) = Format(CDbl(reportData.Tables(StringTable.GetString2(325380)).Rows(0)(StringTable.GetString2(325384))), AppState.AmountFormat)
            reportData.Tables(StringTable.GetString2(325388)).Rows(0)(StringTable.GetString2(325392)) = Format(CDbl(reportData.Tables(StringTable.GetString2(325396)).Rows(0)(StringTable.GetString2(325400))), AppState.AmountFormat)
            reportData.Tables(StringTable.GetString2(325404)).Rows(0)(StringTable.GetString2(325408)) = Format(CDbl(reportData.Tables(StringTable.GetString2(325412)).Rows(0)(StringTable.GetString2(325416))), AppState.AmountFormat)
            reportData.Tables(StringTable.GetString2(325420)).Rows(0)(StringTable.GetString2(325424)) = Format(CDbl(reportData.Tables(StringTable.GetString2(325428)).Rows(0)(StringTable.GetString2(325432))), AppState.AmountFormat)
            ' This column is set to zero in the amount pattern, whatever the query returned.
            reportData.Tables(StringTable.GetString2(325436)).Rows(0)(StringTable.GetString2(325440)) = Format(0, AppState.AmountFormat)
            ' The shared adapter is disposed once the formatting has used the filled table. From
            ' here on, the step reads only the dataset and the report.
            AppState.SqlAdapter.Dispose()
            ' The amount uses the AppState.ReportDateFormat pattern, and the date part needs a
            ' column that CDate can read.
            controller.FindTextObject(StringTable.GetString2(325444), rptReport).Text = Format(reportData.Tables(StringTable.GetString2(325448)).Rows(0)(StringTable.GetString2(325452)), AppState.ReportDateFormat) & StringTable.GetString2(325456) & DateFormatting.FormatDateTime(CDate(reportData.Tables(StringTable.GetString2(325460)).Rows(0)(StringTable.GetString2(325464))), True)
            controller.FindTextObject(StringTable.GetString2(325468), rptReport).Text = Format(reportData.Tables(StringTable.GetString2(325472)).Rows(0)(StringTable.GetString2(325476)), AppState.ReportDateFormat) & StringTable.GetString2(325480) & DateFormatting.FormatDateTime(CDate(reportData.Tables(StringTable.GetString2(325484)).Rows(0)(StringTable.GetString2(325488))), True)
            ' An empty column leaves one text empty. Otherwise that text shows
            ' AppState.PrinterQueue.
            If reportData.Tables(StringTable.GetString2(325492)).Rows(0)(StringTable.GetString2(325496)) = "" Then
                controller.FindTextObject(StringTable.GetString2(325500), rptReport).Text = ""
            Else
                controller.FindTextObject(StringTable.GetString2(325504), rptReport).Text = AppState.PrinterQueue
            End If
            ' Each block below pairs a label text with its data field. The pair is hidden when its
            ' column is not above zero and shown otherwise, so zero and negative amounts print
            ' nothing.
            If reportData.Tables(StringTable.GetString2(325508)).Rows(0)(StringTable.GetString2(325512)) <= 0 Then
                controller.FindTextObject(StringTable.GetString2(325516), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindFieldObject(StringTable.GetString2(325520), rptReport).ObjectFormat.EnableSuppress = True
            Else
                controller.FindTextObject(StringTable.GetString2(325524), rptReport).ObjectFormat.EnableSuppress = False
                controller.FindFieldObject(StringTable.GetString2(325528), rptReport).ObjectFormat.EnableSuppress = False
            End If
            If reportData.Tables(StringTable.GetString2(325532)).Rows(0)(StringTable.GetString2(325536)) <= 0 Then
                controller.FindTextObject(StringTable.GetString2(325540), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindFieldObject(StringTable.GetString2(325544), rptReport).ObjectFormat.EnableSuppress = True
            Else
                controller.FindTextObject(StringTable.GetString2(325548), rptReport).ObjectFormat.EnableSuppress = False
                controller.FindFieldObject(StringTable.GetString2(325552), rptReport).ObjectFormat.EnableSuppress = False
            End If
            If reportData.Tables(StringTable.GetString2(325556)).Rows(0)(StringTable.GetString2(325560)) <= 0 Then
                controller.FindTextObject(StringTable.GetString2(325564), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindFieldObject(StringTable.GetString2(325568), rptReport).ObjectFormat.EnableSuppress = True
            Else
                controller.FindTextObject(StringTable.GetString2(325572), rptReport).ObjectFormat.EnableSuppress = False
                controller.FindFieldObject(StringTable.GetString2(325576), rptReport).ObjectFormat.EnableSuppress = False
            End If
            ' This pair tests for exactly zero, so unlike its neighbours it shows a negative
            ' value.
            If reportData.Tables(StringTable.GetString2(325580)).Rows(0)(StringTable.GetString2(325584)) = 0 Then
                controller.FindTextObject(StringTable.GetString2(325588), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindFieldObject(StringTable.GetString2(325592), rptReport).ObjectFormat.EnableSuppress = True
            Else
                controller.FindTextObject(StringTable.GetString2(325596), rptReport).ObjectFormat.EnableSuppress = False
                controller.FindFieldObject(StringTable.GetString2(325600), rptReport).ObjectFormat.EnableSuppress = False
            End If
            ' Four texts filled straight from AppState values.
            controller.FindTextObject(StringTable.GetString2(325604), rptReport).Text = AppState.ExportFileName
            controller.FindTextObject(StringTable.GetString2(325608), rptReport).Text = AppState.ImportFileName
            controller.FindTextObject(StringTable.GetString2(325612), rptReport).Text = AppState.CodeTitle
            controller.FindTextObject(StringTable.GetString2(325616), rptReport).Text = AppState.CodeKey
            If reportData.Tables(StringTable.GetString2(325620)).Rows(0)(StringTable.GetString2(325624)) <= 0 Then
                controller.FindTextObject(StringTable.GetString2(325628), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindFieldObject(StringTable.GetString2(325632), rptReport).ObjectFormat.EnableSuppress = True
            Else
                controller.FindTextObject(StringTable.GetString2(325636), rptReport).ObjectFormat.EnableSuppress = False
                controller.FindFieldObject(StringTable.GetString2(325640), rptReport).ObjectFormat.EnableSuppress = False
            End If
            If firstIdx > 0 Then
                ' A count query for the chosen id. Val turns an empty or non-numeric result into
                ' 0, so a query that returns nothing counts as zero.
                sql = StringTable.GetString2(325644) & firstIdx
            ElseIf secondIdx > 0 Then
                sql = StringTable.GetString2(325648) & secondIdx
            ElseIf thirdIdx > 0 Then
                sql = StringTable.GetString2(325652) & thirdIdx
            End If
            openCount = CInt(Val(DatabaseModule.QueryString(sql)))
            ' When this column is zero and the count query returns nothing, the amount columns
            ' and their text are replaced by the PlaceholderText marker instead of a number.
            ' LoadTotals and LoadTransactions later test for this marker to tell "no amount"
            ' from zero.
            If reportData.ReportTable.Rows(0)(StringTable.GetString2(325656)) = 0 And openCount = 0 Then
                reportData.ReportTable.Rows(0)(StringTable.GetString2(325660)) = AppState.PlaceholderText
                reportData.ReportTable.Rows(0)(StringTable.GetString2(325664)) = AppState.PlaceholderText
                controller.FindTextObject(StringTable.GetString2(325668), rptReport).Text = AppState.PlaceholderText
                controller.FindTextObject(StringTable.GetString2(325672), rptReport).ObjectFormat.EnableSuppress = False
                controller.FindFieldObject(StringTable.GetString2(325676), rptReport).ObjectFormat.EnableSuppress = False
                reportData.ReportTable.Rows(0)(StringTable.GetString2(325680)) = AppState.PlaceholderText
                controller.FindTextObject(StringTable.GetString2(325684), rptReport).ObjectFormat.EnableSuppress = False
                controller.FindFieldObject(StringTable.GetString2(325688), rptReport).ObjectFormat.EnableSuppress = False
                reportData.ReportTable.Rows(0)(StringTable.GetString2(325692)) = AppState.PlaceholderText
                controller.FindTextObject(StringTable.GetString2(325696), rptReport).ObjectFormat.EnableSuppress = False
                controller.FindFieldObject(StringTable.GetString2(325700), rptReport).ObjectFormat.EnableSuppress = False
            Else
                ' Otherwise the four amount columns are added and printed: 10, 20, 0 and 5 print
                ' as 35 in the amount pattern. CDbl requires each of them to hold a number.
                total = 0
                total = CDbl(reportData.Tables(StringTable.GetString2(325704)).Rows(0)(StringTable.GetString2(325708)))
                total += CDbl(reportData.Tables(StringTable.GetString2(325712)).Rows(0)(StringTable.GetString2(325716)))
                total += CDbl(reportData.Tables(StringTable.GetString2(325720)).Rows(0)(StringTable.GetString2(325724)))
                total += CDbl(reportData.Tables(StringTable.GetString2(325728)).Rows(0)(StringTable.GetString2(325732)))
                controller.FindTextObject(StringTable.GetString2(325736), rptReport).Text = Format(total, AppState.AmountFormat)
            End If
            ' The date range comes from row 0 of ReportTable and is formatted before the call.
            ' QueryAmounts writes its three amounts back through ByRef arguments, and each amount
            ' not above zero hides its label and field.
            fromDate = DateFormatting.FormatDate(CStr(reportData.ReportTable.Rows(0)(StringTable.GetString2(325740))), False, True, True)
            toDate = DateFormatting.FormatDate(CStr(reportData.ReportTable.Rows(0)(StringTable.GetString2(325744))), False, True, True)
            QueryAmounts(fromDate, toDate, amount1, amount2, amount3)
            If amount1 <= 0 Then
                controller.FindTextObject(StringTable.GetString2(325748), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindFieldObject(StringTable.GetString2(325752), rptReport).ObjectFormat.EnableSuppress = True
            End If
            If amount2 <= 0 Then
                controller.FindTextObject(StringTable.GetString2(325756), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindFieldObject(StringTable.GetString2(325760), rptReport).ObjectFormat.EnableSuppress = True
            End If
            If amount3 <= 0 Then
                controller.FindTextObject(StringTable.GetString2(325764), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindFieldObject(StringTable.GetString2(325768), rptReport).ObjectFormat.EnableSuppress = True
            End If
        Catch ex As SqlException
            ' SQL errors and other errors get different titles. Either way the rest of this step
            ' is skipped, but LoadTotals and the later steps still run.
            AppState.HandleError(Title & StringTable.GetString2(325772), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(Title & StringTable.GetString2(325776), ex.Message, "")
        End Try
    End Sub

    Private Sub LoadTransactions()
        ' chargeSum and creditSum add up over the reader rows. Together with the count queries,
        ' they later decide whether the charge and credit amounts become the PlaceholderText
        ' marker.
        Dim chargeSum, creditSum As Double
        Dim sql As String = ""
        Dim sql2 As String = ""
        chargeSum = 0
        creditSum = 0
        Dim shortList As String = ""
        Dim balance, refund As Double
        Dim count1, count2, count3, count4, count5, count6 As Integer
        Dim message1, message2, message3 As String
        Dim creditAmount As Double
        ' Tells the handlers whether AppState.ActiveReader was opened by this call, so they close
        ' only a reader this step owns.
        Dim readerOpened As Boolean = False
        Dim namesDiffer As Boolean = False
        Try
            ' The query text depends on the id, on AppState.CodeFlags for the first id, and on
            ' AppState.ShowCredits, which adds a clause using the value 3 twice. The non-zero
            ' CodeFlags path for the first id does not consult ShowCredits.
            If firstIdx > 0 Then
                If AppState.CodeFlags = 0 Then
                    sql = StringTable.GetString2(325780) & firstIdx & StringTable.GetString2(325784) & 4 & StringTable.GetString2(325788)
                    If AppState.ShowCredits Then
                        sql = sql & StringTable.GetString2(325792) & 3 & StringTable.GetString2(325796) & 3 & StringTable.GetString2(325800)
                    Else
                        sql &= StringTable.GetString2(325804)
                    End If
                    sql &= StringTable.GetString2(325808)
                    sql = sql & StringTable.GetString2(325812) & firstIdx & StringTable.GetString2(325816) & firstIdx & StringTable.GetString2(325820)
                Else
                    sql = StringTable.GetString2(325824) & firstIdx & StringTable.GetString2(325828) & 4 & StringTable.GetString2(325832)
                    sql &= StringTable.GetString2(325836)
                    sql = sql & StringTable.GetString2(325840) & firstIdx & StringTable.GetString2(325844)
                    sql &= StringTable.GetString2(325848)
                    sql = sql & StringTable.GetString2(325852) & firstIdx & StringTable.GetString2(325856)
                End If
            ElseIf secondIdx > 0 Then
                sql = StringTable.GetString2(325860) & secondIdx & StringTable.GetString2(325864) & 4 & StringTable.GetString2(325868)
                If AppState.ShowCredits Then
                    sql = sql & StringTable.GetString2(325872) & 3 & StringTable.GetString2(325876) & 3 & StringTable.GetString2(325880)
                Else
                    sql &= StringTable.GetString2(325884)
                End If
                sql &= StringTable.GetString2(325888)
                sql &= StringTable.GetString2(325892)
                sql = sql & StringTable.GetString2(325896) & secondIdx & StringTable.GetString2(325900)
            ElseIf thirdIdx > 0 Then
                sql = StringTable.GetString2(325904) & thirdIdx & StringTable.GetString2(325908) & 4 & StringTable.GetString2(325912)
                If AppState.ShowCredits Then
                    sql = sql & StringTable.GetString2(325916) & 3 & StringTable.GetString2(325920) & 3 & StringTable.GetString2(325924)
                Else
                    sql &= StringTable.GetString2(325928)
                End If
                sql &= StringTable.GetString2(325932)
                sql &= StringTable.GetString2(325936)
                sql = sql & StringTable.GetString2(325940) & thirdIdx & StringTable.GetString2(325944)
            End If
            ' The command and reader are shared through AppState.CurrentCommand and
            ' AppState.ActiveReader. A connection normally allows only one open reader, so this
            ' reader is closed after the loop, and the handlers close it on failure, before any
            ' later query here runs.
            With AppState.CurrentCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                AppState.ActiveReader = .ExecuteReader()
                readerOpened = True
                Dim rowType As Object
                If AppState.ActiveReader.HasRows Then
                    Do While AppState.ActiveReader.Read()
                        ' A type column in each row sends the row to one of three handlers. Rows
                        ' of any other type are skipped.
                        rowType = AppState.ActiveReader(StringTable.GetString2(325948))
                        If rowType = StringTable.GetString2(325952) Then
                            ' For the first row type, a status of 0 or 2 adds the reader amount to
                            ' the column's current value. Otherwise a non-null amount replaces
                            ' that value, and if two other columns pass the test, a column is
                            ' overwritten with the difference of two more. Over several such rows
                            ' the adding branch accumulates, while the replacing branch keeps only
                            ' the last row.
                            If AppState.ActiveReader(StringTable.GetString2(325956)) = 0 Or AppState.ActiveReader(StringTable.GetString2(325960)) = 2 Then
                                reportData.Tables(StringTable.GetString2(325964)).Rows(0)(StringTable.GetString2(325968)) = Format(CDbl(reportData.Tables(StringTable.GetString2(325972)).Rows(0)(StringTable.GetString2(325976))) + CDbl(AppState.ActiveReader(StringTable.GetString2(325980))), AppState.AmountFormat)
                            ElseIf Not IsDBNull(AppState.ActiveReader(StringTable.GetString2(325984))) Then
                                reportData.Tables(StringTable.GetString2(325988)).Rows(0)(StringTable.GetString2(325992)) = Format(CDbl(AppState.ActiveReader(StringTable.GetString2(325996))), AppState.AmountFormat)
                                If Val(reportData.Tables(StringTable.GetString2(326000)).Rows(0)(StringTable.GetString2(326004))) > 0 And Val(reportData.Tables(StringTable.GetString2(326008)).Rows(0)(StringTable.GetString2(326012))) > reportData.Tables(StringTable.GetString2(326016)).Rows(0)(StringTable.GetString2(326020)) Then
                                    reportData.Tables(StringTable.GetString2(326024)).Rows(0)(StringTable.GetString2(326028)) = Format(reportData.Tables(StringTable.GetString2(326032)).Rows(0)(StringTable.GetString2(326036)) - reportData.Tables(StringTable.GetString2(326040)).Rows(0)(StringTable.GetString2(326044)), AppState.AmountFormat)
                                End If
                            End If
                        ElseIf rowType = StringTable.GetString2(326048) Then
                            ' Charge rows add to chargeSum, and the running sum is written back
                            ' after each row, so the column ends with the total: amounts 40 and 15
                            ' leave 55.
                            chargeSum = chargeSum + AppState.ActiveReader(StringTable.GetString2(326052))
                            reportData.Tables(StringTable.GetString2(326056)).Rows(0)(StringTable.GetString2(326060)) = Format(chargeSum, AppState.AmountFormat)
                            ' singleName holds a name only while the rows agree with it. A row
                            ' with a different name clears it for good, and a cleared value makes
                            ' the message below fall back to the generic text.
                            If Not namesDiffer AndAlso singleName = "" Then
                                singleName = CStr(AppState.ActiveReader(StringTable.GetString2(326064)))
                            ElseIf singleName <> AppState.ActiveReader(StringTable.GetString2(326068)) Then
                                singleName = ""
                                namesDiffer = True
                            End If
                        ElseIf rowType = StringTable.GetString2(326072) Then
                            ' Credit row amounts are negated before they are added, so amounts of
                            ' -25 and -10 give a creditSum of 35.
                            creditSum = creditSum + AppState.ActiveReader(StringTable.GetString2(326076)) * -1
                            reportData.Tables(StringTable.GetString2(326080)).Rows(0)(StringTable.GetString2(326084)) = Format(creditSum, AppState.AmountFormat)
                            ' nameList gathers distinct names, each followed by a fixed text. The
                            ' duplicate test is Contains on the whole list, so a name that already
                            ' appears inside a longer listed name is skipped as well.
                            If nameList = "" Then
                                nameList = AppState.ActiveReader(StringTable.GetString2(326088)) & StringTable.GetString2(326092)
                            ElseIf Not nameList.Contains(CStr(AppState.ActiveReader(StringTable.GetString2(326096)))) Then
                                nameList = nameList & AppState.ActiveReader(StringTable.GetString2(326100)) & StringTable.GetString2(326104)
                            End If
                        End If
                    Loop
                    ' Keeps Len(Trim(nameList)) - 1 characters from the start, which drops the
                    ' trailing spaces and the one character before them. A 10-character list with
                    ' one trailing space and no leading space keeps 8 characters. An empty list is
                    ' left alone.
                    If Len(nameList) <> 0 Then
                        nameList = Mid(nameList, 1, Len(Trim(nameList)) - 1)
                    End If
                End If
                AppState.ActiveReader.Close()
            End With
            ' The next four blocks show or hide label and field pairs according to whether their
            ' row-0 column is DBNull. The third block also hides its pair when the value is zero.
            If IsDBNull(reportData.Tables(StringTable.GetString2(326108)).Rows(0)(StringTable.GetString2(326112))) Then
                controller.FindTextObject(StringTable.GetString2(326116), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindFieldObject(StringTable.GetString2(326120), rptReport).ObjectFormat.EnableSuppress = True
            Else
                controller.FindTextObject(StringTable.GetString2(326124), rptReport).ObjectFormat.EnableSuppress = False
                controller.FindFieldObject(StringTable.GetString2(326128), rptReport).ObjectFormat.EnableSuppress = False
            End If
            If IsDBNull(reportData.Tables(StringTable.GetString2(326132)).Rows(0)(StringTable.GetString2(326136))) Then
                controller.FindTextObject(StringTable.GetString2(326140), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindFieldObject(StringTable.GetString2(326144), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindTextObject(StringTable.GetString2(326148), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindTextObject(StringTable.GetString2(326152), rptReport).ObjectFormat.EnableSuppress = True
            Else
                controller.FindTextObject(StringTable.GetString2(326156), rptReport).ObjectFormat.EnableSuppress = False
                controller.FindFieldObject(StringTable.GetString2(326160), rptReport).ObjectFormat.EnableSuppress = False
                controller.FindTextObject(StringTable.GetString2(326164), rptReport).ObjectFormat.EnableSuppress = False
                controller.FindTextObject(StringTable.GetString2(326168), rptReport).ObjectFormat.EnableSuppress = False
            End If
            If IsDBNull(reportData.Tables(StringTable.GetString2(326172)).Rows(0)(StringTable.GetString2(326176))) Or Val(reportData.Tables(StringTable.GetString2(326180)).Rows(0)(StringTable.GetString2(326184))) = 0 Then
                controller.FindTextObject(StringTable.GetString2(326188), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindFieldObject(StringTable.GetString2(326192), rptReport).ObjectFormat.EnableSuppress = True
            Else
                controller.FindTextObject(StringTable.GetString2(326196), rptReport).ObjectFormat.EnableSuppress = False
                controller.FindFieldObject(StringTable.GetString2(326200), rptReport).ObjectFormat.EnableSuppress = False
            End If
            If IsDBNull(reportData.Tables(StringTable.GetString2(326204)).Rows(0)(StringTable.GetString2(326208))) Then
                controller.FindTextObject(StringTable.GetString2(326212), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindFieldObject(StringTable.GetString2(326216), rptReport).ObjectFormat.EnableSuppress = True
            Else
                controller.FindTextObject(StringTable.GetString2(326220), rptReport).ObjectFormat.EnableSuppress = False
                controller.FindFieldObject(StringTable.GetString2(326224), rptReport).ObjectFormat.EnableSuppress = False
            End If
            ' Two counts for the chosen id. If the column is zero, the first count finds nothing
            ' and the second finds rows, the column gets the PlaceholderText marker, and the
            ' balance below leaves it out.
            If firstIdx > 0 Then
                sql = StringTable.GetString2(326228) & firstIdx
                sql2 = StringTable.GetString2(326232) & firstIdx
            ElseIf secondIdx > 0 Then
                sql = StringTable.GetString2(326236) & secondIdx
                sql2 = StringTable.GetString2(326240) & secondIdx
            ElseIf thirdIdx > 0 Then
                sql = StringTable.GetString2(326244) & thirdIdx
                sql2 = StringTable.GetString2(326248) & thirdIdx
            End If
            count1 = CInt(Val(DatabaseModule.QueryString(sql)))
            count2 = CInt(Val(DatabaseModule.QueryString(sql2)))
            If reportData.Tables(StringTable.GetString2(326252)).Rows(0)(StringTable.GetString2(326256)) = 0 And count1 = 0 And count2 > 0 Then
                reportData.Tables(StringTable.GetString2(326260)).Rows(0)(StringTable.GetString2(326264)) = AppState.PlaceholderText
            End If
            If firstIdx > 0 Then
                sql = StringTable.GetString2(326268) & firstIdx
                sql2 = StringTable.GetString2(326272) & firstIdx
            ElseIf secondIdx > 0 Then
                sql = StringTable.GetString2(326276) & secondIdx
                sql2 = StringTable.GetString2(326280) & secondIdx
            ElseIf thirdIdx > 0 Then
                sql = StringTable.GetString2(326284) & thirdIdx
                sql2 = StringTable.GetString2(326288) & thirdIdx
            End If
            count3 = CInt(Val(DatabaseModule.QueryString(sql)))
            count4 = CInt(Val(DatabaseModule.QueryString(sql2)))
            ' The same rule for charges, keyed on chargeSum. The marked charge pair is made
            ' visible so that the marker prints.
            If chargeSum = 0 And count3 = 0 And count4 > 0 Then
                reportData.Tables(StringTable.GetString2(326292)).Rows(0)(StringTable.GetString2(326296)) = AppState.PlaceholderText
                controller.FindTextObject(StringTable.GetString2(326300), rptReport).ObjectFormat.EnableSuppress = False
                controller.FindFieldObject(StringTable.GetString2(326304), rptReport).ObjectFormat.EnableSuppress = False
            End If
            ' Credits get this rule only for the first id. When it applies, the label pair shown
            ' depends on one column: DBNull (then on whether a further query returns rows),
            ' positive, or neither. The credit column and one text then get the marker.
            If firstIdx > 0 Then
                sql = StringTable.GetString2(326308) & firstIdx
                sql2 = StringTable.GetString2(326312) & firstIdx
                count5 = CInt(Val(DatabaseModule.QueryString(sql)))
                count6 = CInt(Val(DatabaseModule.QueryString(sql2)))
                If creditSum = 0 And count5 = 0 And count6 > 0 Then
                    If IsDBNull(reportData.ReportTable.Rows(0)(StringTable.GetString2(326316))) Then
                        sql = StringTable.GetString2(326320) & firstIdx
                        If DatabaseModule.QueryHasRows(sql) Then
                            controller.FindTextObject(StringTable.GetString2(326324), rptReport).ObjectFormat.EnableSuppress = False
                            controller.FindTextObject(StringTable.GetString2(326328), rptReport).ObjectFormat.EnableSuppress = False
                        Else
                            controller.FindTextObject(StringTable.GetString2(326332), rptReport).ObjectFormat.EnableSuppress = False
                            controller.FindFieldObject(StringTable.GetString2(326336), rptReport).ObjectFormat.EnableSuppress = False
                        End If
                    ElseIf Val(reportData.ReportTable.Rows(0)(StringTable.GetString2(326340))) > 0 Then
                        controller.FindTextObject(StringTable.GetString2(326344), rptReport).ObjectFormat.EnableSuppress = False
                        controller.FindTextObject(StringTable.GetString2(326348), rptReport).ObjectFormat.EnableSuppress = False
                    Else
                        controller.FindTextObject(StringTable.GetString2(326352), rptReport).ObjectFormat.EnableSuppress = False
                        controller.FindFieldObject(StringTable.GetString2(326356), rptReport).ObjectFormat.EnableSuppress = False
                    End If
                    reportData.Tables(StringTable.GetString2(326360)).Rows(0)(StringTable.GetString2(326364)) = AppState.PlaceholderText
                    controller.FindTextObject(StringTable.GetString2(326368), rptReport).Text = AppState.PlaceholderText
                End If
            End If
            ' refund starts at 0. It grows from the subtracted amounts and, further on, from a
            ' negated non-positive amount.
            balance = 0
            refund = 0
            ' The balance is built only from columns that do not hold the PlaceholderText
            ' marker. A marked column means "no amount", and CDbl on the marker text would
            ' throw. Six columns are added and two are subtracted, and the subtracted amounts
            ' also seed refund.
            If reportData.ReportTable.Rows(0)(StringTable.GetString2(326372)).ToString() <> AppState.PlaceholderText Then
                balance = CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326376)))
            End If
            If reportData.ReportTable.Rows(0)(StringTable.GetString2(326380)).ToString() <> AppState.PlaceholderText Then
                balance += CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326384)))
            End If
            If reportData.ReportTable.Rows(0)(StringTable.GetString2(326388)).ToString() <> AppState.PlaceholderText Then
                balance += CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326392)))
            End If
            If reportData.ReportTable.Rows(0)(StringTable.GetString2(326396)).ToString() <> AppState.PlaceholderText Then
                balance += CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326400)))
            End If
            If reportData.ReportTable.Rows(0)(StringTable.GetString2(326404)).ToString() <> AppState.PlaceholderText Then
                balance += CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326408)))
            End If
            If reportData.ReportTable.Rows(0)(StringTable.GetString2(326412)).ToString() <> AppState.PlaceholderText Then
                balance += CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326416)))
            End If
            If reportData.ReportTable.Rows(0)(StringTable.GetString2(326420)).ToString() <> AppState.PlaceholderText Then
                balance -= CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326424)))
            End If
            If reportData.ReportTable.Rows(0)(StringTable.GetString2(326428)).ToString() <> AppState.PlaceholderText Then
                balance -= CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326432)))
                refund = CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326436)))
            End If
            ' This column is checked for DBNull before the marker test, so a DBNull value is left
            ' out of both the balance and the refund.
            If Not IsDBNull(reportData.ReportTable.Rows(0)(StringTable.GetString2(326440))) AndAlso reportData.ReportTable.Rows(0)(StringTable.GetString2(326444)) <> AppState.PlaceholderText Then
                balance -= CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326448)))
                refund += CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326452)))
            End If
            ' The last column is added to the balance. A positive value shows one layout.
            ' Otherwise its negation is added to refund and printed, so -12 adds 12 to refund and
            ' prints as 12, and the other layout is shown.
            If Not IsDBNull(reportData.ReportTable.Rows(0)(StringTable.GetString2(326456))) AndAlso reportData.ReportTable.Rows(0)(StringTable.GetString2(326460)).ToString() <> AppState.PlaceholderText Then
                balance += CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326464)))
                If Val(reportData.ReportTable.Rows(0)(StringTable.GetString2(326468))) > 0 Then
                    controller.FindTextObject(StringTable.GetString2(326472), rptReport).ObjectFormat.EnableSuppress = True
                    controller.FindTextObject(StringTable.GetString2(326476), rptReport).ObjectFormat.EnableSuppress = True
                    controller.FindTextObject(StringTable.GetString2(326480), rptReport).ObjectFormat.EnableSuppress = False
                    controller.FindFieldObject(StringTable.GetString2(326484), rptReport).ObjectFormat.EnableSuppress = False
                Else
                    refund += CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326488))) * -1
                    controller.FindTextObject(StringTable.GetString2(326492), rptReport).Text = Format(CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326496))) * -1, AppState.AmountFormat)
                    controller.FindTextObject(StringTable.GetString2(326500), rptReport).ObjectFormat.EnableSuppress = False
                    controller.FindTextObject(StringTable.GetString2(326504), rptReport).ObjectFormat.EnableSuppress = False
                    controller.FindTextObject(StringTable.GetString2(326508), rptReport).ObjectFormat.EnableSuppress = True
                    controller.FindFieldObject(StringTable.GetString2(326512), rptReport).ObjectFormat.EnableSuppress = True
                End If
            End If
            ' The refund text gets the refund when it is above zero. Otherwise three columns are
            ' tried in turn: the first that is not marked (and, for the later two, not DBNull)
            ' prints a fixed text when it is zero and leaves the text unchanged when it is not. A
            ' marked later column, or all three failing, prints the marker.
            If refund > 0 Then
                controller.FindTextObject(StringTable.GetString2(326516), rptReport).Text = Format(refund, AppState.AmountFormat)
            ElseIf reportData.ReportTable.Rows(0)(StringTable.GetString2(326520)) <> AppState.PlaceholderText Then
                If CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326524))) = 0 Then
                    controller.FindTextObject(StringTable.GetString2(326528), rptReport).Text = StringTable.GetString2(326532)
                End If
            ElseIf Not IsDBNull(reportData.ReportTable.Rows(0)(StringTable.GetString2(326536))) Then
                If reportData.ReportTable.Rows(0)(StringTable.GetString2(326540)) <> AppState.PlaceholderText Then
                    If CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326544))) = 0 Then
                        controller.FindTextObject(StringTable.GetString2(326548), rptReport).Text = StringTable.GetString2(326552)
                    End If
                Else
                    controller.FindTextObject(StringTable.GetString2(326556), rptReport).Text = AppState.PlaceholderText
                End If
            ElseIf Not IsDBNull(reportData.ReportTable.Rows(0)(StringTable.GetString2(326560))) Then
                If reportData.ReportTable.Rows(0)(StringTable.GetString2(326564)) <> AppState.PlaceholderText Then
                    If CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326568))) = 0 Then
                        controller.FindTextObject(StringTable.GetString2(326572), rptReport).Text = StringTable.GetString2(326576)
                    End If
                Else
                    controller.FindTextObject(StringTable.GetString2(326580), rptReport).Text = AppState.PlaceholderText
                End If
            Else
                controller.FindTextObject(StringTable.GetString2(326584), rptReport).Text = AppState.PlaceholderText
            End If
            ' For the first id a field is widened to 1485 and the message texts are built. For the
            ' other ids the field is collapsed to width 0 and one text is emptied.
            If firstIdx > 0 Then
                controller.FindFieldObject(StringTable.GetString2(326588), rptReport).Width = 1485
                ' A single shared charge name is substituted into message 2289. When the names
                ' differ or none were read, message 2288 is used.
                If singleName <> "" Then
                    controller.FindTextObject(StringTable.GetString2(326592), rptReport).Text = MessageCatalog.GetMessage(2289, StringTable.GetString2(326596)).Replace(StringTable.GetString2(326600), singleName)
                Else
                    controller.FindTextObject(StringTable.GetString2(326604), rptReport).Text = MessageCatalog.GetMessage(2288, StringTable.GetString2(326608))
                End If
                If nameList <> "" Then
                    ' Lists of up to maxNameLength (27) characters go into message 2290 whole. A
                    ' longer list is cut to 27 characters, then cut back to just after the last
                    ' occurrence of a string-table text, and a suffix is appended. If that
                    ' occurrence is at zero-based index 20, 21 characters are kept. With no
                    ' occurrence, LastIndexOf gives -1 and only the suffix remains.
                    If Len(nameList) <= maxNameLength Then
                        message1 = ""
                        message1 = MessageCatalog.GetMessage(2290, StringTable.GetString2(326612))
                        message1 = message1.Replace(StringTable.GetString2(326616), AppState.AppName)
                        message1 = message1.Replace(StringTable.GetString2(326620), AppState.MessageTokenOne)
                        message1 = message1.Replace(StringTable.GetString2(326624), nameList)
                        controller.FindTextObject(StringTable.GetString2(326628), rptReport).Text = message1
                        controller.FindTextObject(StringTable.GetString2(326632), rptReport).Text = message1
                    Else
                        shortList = Mid(nameList, 1, maxNameLength)
                        shortList = Mid(shortList, 1, shortList.LastIndexOf(StringTable.GetString2(326636)) + 1) & StringTable.GetString2(326640)
                        message2 = ""
                        message2 = MessageCatalog.GetMessage(2291, StringTable.GetString2(326644))
                        message2 = message2.Replace(StringTable.GetString2(326648), AppState.AppName)
                        message2 = message2.Replace(StringTable.GetString2(326652), AppState.MessageTokenOne)
                        message2 = message2.Replace(StringTable.GetString2(326656), shortList)
                        controller.FindTextObject(StringTable.GetString2(326660), rptReport).Text = message2
                        controller.FindTextObject(StringTable.GetString2(326664), rptReport).Text = message2
                    End If
                Else
                    ' With no credit names, message 2292 is used and only one text is set.
                    message3 = ""
                    message3 = MessageCatalog.GetMessage(2292, StringTable.GetString2(326668))
                    message3 = message3.Replace(StringTable.GetString2(326672), AppState.AppName)
                    message3 = message3.Replace(StringTable.GetString2(326676), AppState.MessageTokenOne)
                    controller.FindTextObject(StringTable.GetString2(326680), rptReport).Text = message3
                End If
            ElseIf secondIdx > 0 Then
                controller.FindFieldObject(StringTable.GetString2(326684), rptReport).Width = 0
                controller.FindTextObject(StringTable.GetString2(326688), rptReport).Text = ""
            ElseIf thirdIdx > 0 Then
                controller.FindFieldObject(StringTable.GetString2(326692), rptReport).Width = 0
                controller.FindTextObject(StringTable.GetString2(326696), rptReport).Text = ""
            End If
            ' The balance prints as the marker only when one text and two columns all hold the
            ' marker. Otherwise the computed balance prints, even when some of its parts were left
            ' out.
            If controller.FindTextObject(StringTable.GetString2(326700), rptReport).Text = AppState.PlaceholderText And reportData.ReportTable.Rows(0)(StringTable.GetString2(326704)) = AppState.PlaceholderText And reportData.ReportTable.Rows(0)(StringTable.GetString2(326708)) = AppState.PlaceholderText Then
                controller.FindTextObject(StringTable.GetString2(326712), rptReport).Text = AppState.PlaceholderText
            Else
                controller.FindTextObject(StringTable.GetString2(326716), rptReport).Text = Format(balance, AppState.AmountFormat)
            End If
            ' With AppState.ShowCredits on, a credit amount is queried, and Val makes an empty
            ' result 0. A credit that is not above zero hides two texts, and so does ShowCredits
            ' being off.
            If AppState.ShowCredits Then
                If firstIdx > 0 Then
                    sql = StringTable.GetString2(326720) & firstIdx & StringTable.GetString2(326724) & 3 & StringTable.GetString2(326728)
                ElseIf secondIdx > 0 Then
                    sql = StringTable.GetString2(326732) & secondIdx & StringTable.GetString2(326736) & 3 & StringTable.GetString2(326740)
                ElseIf thirdIdx > 0 Then
                    sql = StringTable.GetString2(326744) & thirdIdx & StringTable.GetString2(326748) & 3 & StringTable.GetString2(326752)
                End If
                ' Val gives 0 for an empty or non-numeric query result, so a missing credit takes
                ' the hiding branch.
                creditAmount = Val(DatabaseModule.QueryString(sql))
                If creditAmount > 0 Then
                    ' The queried credit is positive and is printed negated, so a credit of 30
                    ' is shown as -30 in the AppState.AmountFormat pattern.
                    controller.FindTextObject(StringTable.GetString2(326756), rptReport).Text = Format(-creditAmount, AppState.AmountFormat)
                    If controller.FindTextObject(StringTable.GetString2(326760), rptReport).Text <> AppState.PlaceholderText Then
                        ' Refund less credit: a refund of 50 and a credit of 30 print as 20.
                        ' This is written only when the target text is not the PlaceholderText
                        ' marker.
                        controller.FindTextObject(StringTable.GetString2(326764), rptReport).Text = Format(refund - creditAmount, AppState.AmountFormat)
                    End If
                    ' Layout: if the first tested object is visible, nothing moves. Otherwise two
                    ' credit texts take the Top of the first visible object among the next two, or
                    ' of a fixed object when both are hidden.
                    If Not controller.FindTextObject(StringTable.GetString2(326768), rptReport).ObjectFormat.EnableSuppress Then
                    ElseIf Not controller.FindTextObject(StringTable.GetString2(326772), rptReport).ObjectFormat.EnableSuppress Then
                        controller.FindTextObject(StringTable.GetString2(326776), rptReport).Top = controller.FindTextObject(StringTable.GetString2(326780), rptReport).Top
                        controller.FindTextObject(StringTable.GetString2(326784), rptReport).Top = controller.FindTextObject(StringTable.GetString2(326788), rptReport).Top
                    ElseIf Not controller.FindTextObject(StringTable.GetString2(326792), rptReport).ObjectFormat.EnableSuppress Then
                        controller.FindTextObject(StringTable.GetString2(326796), rptReport).Top = controller.FindTextObject(StringTable.GetString2(326800), rptReport).Top
                        controller.FindTextObject(StringTable.GetString2(326804), rptReport).Top = controller.FindTextObject(StringTable.GetString2(326808), rptReport).Top
                    Else
                        controller.FindTextObject(StringTable.GetString2(326812), rptReport).Top = controller.FindTextObject(StringTable.GetString2(326816), rptReport).Top
                        controller.FindTextObject(StringTable.GetString2(326820), rptReport).Top = controller.FindTextObject(StringTable.GetString2(326824), rptReport).Top
                    End If
                    If controller.FindTextObject(StringTable.GetString2(326828), rptReport).Text <> AppState.PlaceholderText Then
                        ' Subtracting the negated credit adds it: a balance of 100 and a
                        ' credit of 30 print as 130. This is skipped when the balance text
                        ' holds the PlaceholderText marker, so a marked balance stays marked.
                        controller.FindTextObject(StringTable.GetString2(326832), rptReport).Text = Format(balance - -creditAmount, AppState.AmountFormat)
                    End If
                Else
                    controller.FindTextObject(StringTable.GetString2(326836), rptReport).ObjectFormat.EnableSuppress = True
                    controller.FindTextObject(StringTable.GetString2(326840), rptReport).ObjectFormat.EnableSuppress = True
                End If
            Else
                controller.FindTextObject(StringTable.GetString2(326844), rptReport).ObjectFormat.EnableSuppress = True
                controller.FindTextObject(StringTable.GetString2(326848), rptReport).ObjectFormat.EnableSuppress = True
            End If
            ' These two texts end up hidden whatever happened above.
            controller.FindTextObject(StringTable.GetString2(326852), rptReport).ObjectFormat.EnableSuppress = True
            controller.FindTextObject(StringTable.GetString2(326856), rptReport).ObjectFormat.EnableSuppress = True
        Catch ex As SqlException
            ' The reader is closed only if this call opened it and it is still open, so the next
            ' query on the shared connection can run.
            If readerOpened AndAlso Not AppState.ActiveReader.IsClosed Then AppState.ActiveReader.Close()
            AppState.HandleError(Title & StringTable.GetString2(326860), ex.Message, "")
        Catch ex As Exception
            If readerOpened AndAlso Not AppState.ActiveReader.IsClosed Then AppState.ActiveReader.Close()
            AppState.HandleError(Title & StringTable.GetString2(326864), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Works out one total from two amount columns, or the marker, and then combines two text
    ''' objects into a further total. It runs after LoadBalances, which filled row 0 and wrote the
    ''' markers tested here.
    ''' </summary>
    Private Sub LoadTotals()
        Dim count1, count2 As Integer
        Dim sql As String = ""
        Dim sql2 As String = ""
        Try
            If firstIdx > 0 Then
                sql = StringTable.GetString2(326868) & firstIdx
                sql2 = StringTable.GetString2(326872) & firstIdx
            ElseIf secondIdx > 0 Then
                sql = StringTable.GetString2(326876) & secondIdx
                sql2 = StringTable.GetString2(326880) & secondIdx
            ElseIf thirdIdx > 0 Then
                sql = StringTable.GetString2(326884) & thirdIdx
                sql2 = StringTable.GetString2(326888) & thirdIdx
            End If
            ' Val turns an empty result into 0, so a query with no rows and one that returns zero
            ' count the same.
            count1 = CInt(Val(DatabaseModule.QueryString(sql)))
            count2 = CInt(Val(DatabaseModule.QueryString(sql2)))
            ' This is the same marker rule as in LoadBalances: a zero value with no rows in
            ' the first count but rows in the second becomes the PlaceholderText marker instead
            ' of a sum.
            If reportData.ReportTable.Rows(0)(StringTable.GetString2(326892)) = 0 And count1 = 0 And count2 > 0 Then
                reportData.ReportTable.Rows(0)(StringTable.GetString2(326896)) = AppState.PlaceholderText
                reportData.ReportTable.Rows(0)(StringTable.GetString2(326900)) = AppState.PlaceholderText
                controller.FindTextObject(StringTable.GetString2(326904), rptReport).Text = AppState.PlaceholderText
                controller.FindTextObject(StringTable.GetString2(326908), rptReport).ObjectFormat.EnableSuppress = False
                controller.FindFieldObject(StringTable.GetString2(326912), rptReport).ObjectFormat.EnableSuppress = False
            Else
                ' Adds two amount columns, so a row of 40 and 60 prints as 100 in the
                ' AppState.AmountFormat pattern.
                controller.FindTextObject(StringTable.GetString2(326916), rptReport).Text = Format(CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326920))) + CDbl(reportData.ReportTable.Rows(0)(StringTable.GetString2(326924))), AppState.AmountFormat)
            End If
            ' When neither column is marked, the two texts are parsed back with CDbl and added, so
            ' both must hold numbers CDbl can read: 100 and 25 print as 125. When both are marked,
            ' the marker prints. When only one is marked, the other text is copied.
            If reportData.ReportTable.Rows(0)(StringTable.GetString2(326928)) <> AppState.PlaceholderText And reportData.ReportTable.Rows(0)(StringTable.GetString2(326932)) <> AppState.PlaceholderText Then
                controller.FindTextObject(StringTable.GetString2(326936), rptReport).Text = Format(CDbl(controller.FindTextObject(StringTable.GetString2(326940), rptReport).Text) + CDbl(controller.FindTextObject(StringTable.GetString2(326944), rptReport).Text), AppState.AmountFormat)
            ElseIf reportData.ReportTable.Rows(0)(StringTable.GetString2(326948)) = AppState.PlaceholderText And reportData.ReportTable.Rows(0)(StringTable.GetString2(326952)) = AppState.PlaceholderText Then
                controller.FindTextObject(StringTable.GetString2(326956), rptReport).Text = AppState.PlaceholderText
            ElseIf reportData.ReportTable.Rows(0)(StringTable.GetString2(326960)) <> AppState.PlaceholderText Then
                controller.FindTextObject(StringTable.GetString2(326964), rptReport).Text = controller.FindTextObject(StringTable.GetString2(326968), rptReport).Text
            ElseIf reportData.ReportTable.Rows(0)(StringTable.GetString2(326972)) <> AppState.PlaceholderText Then
                controller.FindTextObject(StringTable.GetString2(326976), rptReport).Text = controller.FindTextObject(StringTable.GetString2(326980), rptReport).Text
            End If
        Catch ex As SqlException
            AppState.HandleError(Title & StringTable.GetString2(326984), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(Title & StringTable.GetString2(326988), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the logo row and sizes the picture. The picture is collapsed first and four header
    ''' texts moved to 60, so any failure after that leaves a layout with no logo gap. Only a
    ''' non-empty logo column in row 0 gives the picture 1440 by 1215 and moves the texts to 1560,
    ''' next to it. A table with no rows throws on Rows(0), and the handler reports it.
    ''' </summary>
    Private Sub LoadLogo()
        Dim sql As String = ""
        Try
            sql = StringTable.GetString2(326992)
            reportData.Tables(StringTable.GetString2(326996)).Rows.Clear()
            AppState.SqlAdapter = New SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(reportData, StringTable.GetString2(327000))
            AppState.SqlAdapter.Dispose()
            controller.FindBlobFieldObject(StringTable.GetString2(327004), rptReport).Width = 0
            controller.FindBlobFieldObject(StringTable.GetString2(327008), rptReport).Height = 0
            controller.FindTextObject(StringTable.GetString2(327012), rptReport).Left = 60
            controller.FindTextObject(StringTable.GetString2(327016), rptReport).Left = 60
            controller.FindTextObject(StringTable.GetString2(327020), rptReport).Left = 60
            controller.FindTextObject(StringTable.GetString2(327024), rptReport).Left = 60
            ' ToString turns a DBNull value into an empty string, so a missing logo counts as
            ' length zero.
            If Len(reportData.Tables(StringTable.GetString2(327028)).Rows(0)(StringTable.GetString2(327032)).ToString()) > 0 Then
                controller.FindBlobFieldObject(StringTable.GetString2(327036), rptReport).Width = 1440
                controller.FindBlobFieldObject(StringTable.GetString2(327040), rptReport).Height = 1215
                controller.FindTextObject(StringTable.GetString2(327044), rptReport).Left = 1560
                controller.FindTextObject(StringTable.GetString2(327048), rptReport).Left = 1560
                controller.FindTextObject(StringTable.GetString2(327052), rptReport).Left = 1560
                controller.FindTextObject(StringTable.GetString2(327056), rptReport).Left = 1560
            End If
        Catch ex As SqlException
            AppState.HandleError(Title & StringTable.GetString2(327060), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(Title & StringTable.GetString2(327064), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Hides optional parts according to three AppState flags, and only a value of 0 hides. Hiding
    ''' blanks the dataset column as well as setting the object width to 0. With no handler here, an
    ''' error skips the rest of LoadReportData.
    ''' </summary>
    Private Sub ApplyVisibility()
        If AppState.ShowFolioNumber = 0 Then
            reportData.Tables(StringTable.GetString2(327068)).Rows(0)(StringTable.GetString2(327072)) = ""
            controller.FindTextObject(StringTable.GetString2(327076), rptReport).Width = 0
        End If
        If AppState.ShowGuestSignature = 0 Then
            ' Zero width alone still leaves the border drawn, so the border color is made
            ' transparent too.
            controller.FindTextObject(StringTable.GetString2(327080), rptReport).Width = 0
            ' A zero ShowGuestSignature also hides this object's border by making it transparent.
            rptReport.ReportDefinition.ReportObjects(StringTable.GetString2(327084)).Border.BorderColor = Color.Transparent
        End If
        If AppState.ShowDeskClerk = 0 Then
            reportData.Tables(StringTable.GetString2(327088)).Rows(0)(StringTable.GetString2(327092)) = ""
            reportData.Tables(StringTable.GetString2(327096)).Rows(0)(StringTable.GetString2(327100)) = ""
            controller.FindTextObject(StringTable.GetString2(327104), rptReport).Width = 0
            controller.FindTextObject(StringTable.GetString2(327108), rptReport).Width = 0
            controller.FindFieldObject(StringTable.GetString2(327112), rptReport).Width = 0
            controller.FindFieldObject(StringTable.GetString2(327116), rptReport).Width = 0
        End If
    End Sub

    ''' <summary>
    ''' Writes three notice texts from catalog messages, with AppState.MessageTokenOne substituted
    ''' for a token. Like ApplyVisibility, it has no handler of its own.
    ''' </summary>
    Private Sub SetNoticeTexts()
        controller.FindTextObject(StringTable.GetString2(327120), rptReport).Text = MessageCatalog.GetMessage(1162, StringTable.GetString2(327124)).Replace(StringTable.GetString2(327128), AppState.MessageTokenOne)
        controller.FindTextObject(StringTable.GetString2(327132), rptReport).Text = MessageCatalog.GetMessage(2293, StringTable.GetString2(327136)).Replace(StringTable.GetString2(327140), AppState.MessageTokenOne)
        controller.FindTextObject(StringTable.GetString2(327144), rptReport).Text = MessageCatalog.GetMessage(775, StringTable.GetString2(327148)).Replace(StringTable.GetString2(327152), AppState.MessageTokenOne)
    End Sub

    ''' <summary>
    ''' Shows a signature picture read from a file only when the configuration is loaded and
    ''' AppState.IsAlertSticky is set. The picture is collapsed first, so every other outcome prints
    ''' none.
    ''' </summary>
    Private Sub LoadSignature()
        Dim folder As String = AppState.ConfigFile
        Try
            controller.FindBlobFieldObject(StringTable.GetString2(327156), rptReport).Width = 0
            controller.FindBlobFieldObject(StringTable.GetString2(327160), rptReport).Height = 0
            If AppState.IsConfigLoaded And AppState.IsAlertSticky Then
                ' Appends a string-table text to AppState.ConfigFile when the path does not
                ' already end with it, so the file name can follow directly.
                If Mid(AppState.ConfigFile, Len(AppState.ConfigFile), 1) <> StringTable.GetString2(327164) Then
                    folder = AppState.ConfigFile & StringTable.GetString2(327168)
                End If
                ' The file name is built from firstIdx alone, whichever id chose the report. The
                ' file's bytes go into row 0 of a table, and the picture is sized 2880 by 1008.
                If IO.File.Exists(folder & StringTable.GetString2(327172) & firstIdx & StringTable.GetString2(327176)) Then
                    reportData.Tables(StringTable.GetString2(327180)).Rows(0)(StringTable.GetString2(327184)) = AppState.ReadFileBytes(folder & StringTable.GetString2(327188) & firstIdx & StringTable.GetString2(327192))
                    controller.FindBlobFieldObject(StringTable.GetString2(327196), rptReport).Width = 2880
                    controller.FindBlobFieldObject(StringTable.GetString2(327200), rptReport).Height = 1008
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(Title & StringTable.GetString2(327204), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Data-Link Layer Services"
    ''' <summary>
    ''' Reads three amounts from the first row of a query for the chosen id and returns them through
    ''' ByRef arguments. With no row, or when an error is reported, the arguments keep the values
    ''' the caller passed. The reader is closed in Finally on every path, and the query text goes to
    ''' HandleError for diagnosis.
    ''' </summary>
    Public Sub QueryAmounts(ByVal fromDate As String, ByVal toDate As String, ByRef amount1 As Double, ByRef amount2 As Double, ByRef amount3 As Double)
        Dim cmd As SqlCommand
        Dim reader As SqlDataReader
        Dim sql As String = ""
        cmd = Nothing
        reader = Nothing
        Try
            If firstIdx > 0 Then
                sql = StringTable.GetString2(327208) & firstIdx
            ElseIf secondIdx > 0 Then
                sql = StringTable.GetString2(327212) & secondIdx
            ElseIf thirdIdx > 0 Then
                sql = StringTable.GetString2(327216) & thirdIdx
            End If
            cmd = New SqlCommand()
            With cmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = sql
                reader = .ExecuteReader()
            End With
            ' Only the first row is read. Any further rows are ignored.
            If reader.HasRows Then
                reader.Read()
                amount1 = Val(reader(StringTable.GetString2(327220)))
                amount2 = Val(reader(StringTable.GetString2(327224)))
                amount3 = Val(reader(StringTable.GetString2(327228)))
            End If
        Catch ex As Exception
            AppState.HandleError(Title & StringTable.GetString2(327232), ex.Message, sql)
        Finally
            If Not IsNothing(reader) AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
            cmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reads two texts from the first row of a query for the chosen id. They are joined with a
    ''' fixed text into one text object, but only when the first text is not empty. CStr on a DBNull
    ''' value throws, and the handler closes the reader before reporting.
    ''' </summary>
    Public Sub LoadSummaryText()
        Dim cmd As SqlCommand
        Dim reader As SqlDataReader
        Dim firstText, secondText As String
        Dim sql As String = ""
        firstText = ""
        secondText = ""
        reader = Nothing
        Try
            If firstIdx > 0 Then
                sql = StringTable.GetString2(327236) & firstIdx & StringTable.GetString2(327240)
            ElseIf secondIdx > 0 Then
                sql = StringTable.GetString2(327244) & secondIdx & StringTable.GetString2(327248)
            ElseIf thirdIdx > 0 Then
                sql = StringTable.GetString2(327252) & thirdIdx & StringTable.GetString2(327256)
            End If
            cmd = New SqlCommand(sql, AppState.DbConnection)
            With cmd
                .CommandType = CommandType.Text
                reader = .ExecuteReader()
            End With
            If reader.HasRows Then
                reader.Read()
                firstText = CStr(reader(StringTable.GetString2(327260)))
                secondText = CStr(reader(StringTable.GetString2(327264)))
            End If
            reader.Close()
            If firstText <> "" Then
                controller.FindTextObject(StringTable.GetString2(327268), rptReport).Text = firstText & StringTable.GetString2(327272) & secondText
            End If
        Catch ex As Exception
            If Not IsNothing(reader) AndAlso Not reader.IsClosed Then reader.Close()
            AppState.HandleError(Title & StringTable.GetString2(327276), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sums one amount column for the record's charge rows. Each value is formatted with the
    ''' AppState.AmountFormat pattern and read back with Val before it is added.
    ''' </summary>
    Private Function GetChargeTotal() As Double
        ' The format round trip rounds each row: with a two-decimal pattern, 10.456 and 5.004 add
        ' up as 10.46 + 5 = 15.46. Only the first id adds a date clause, and only when
        ' AppState.CodeFlags is 1. The last branch is Else, so with no positive id the query uses
        ' thirdIdx as it stands. On error the function reports and returns 0.
        Dim adapter As SqlDataAdapter
        Dim total As Double
        Dim table As DataTable
        Dim sql As String = ""
        table = New DataTable()
        total = 0
        Try
            Dim rowIndex As Integer
            If firstIdx > 0 Then
                sql = StringTable.GetString2(327280) & firstIdx & StringTable.GetString2(327284)
                If AppState.CodeFlags = 1 Then
                    sql = sql & StringTable.GetString2(327288) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(327292)
                End If
            ElseIf secondIdx > 0 Then
                sql = StringTable.GetString2(327296) & secondIdx & StringTable.GetString2(327300)
            Else
                sql = StringTable.GetString2(327304) & thirdIdx & StringTable.GetString2(327308)
            End If
            adapter = New SqlDataAdapter(sql, AppState.DbConnection)
            adapter.Fill(table)
            For rowIndex = 0 To table.Rows.Count - 1
                total += Val(Format(Convert.ToDouble(table.Rows(rowIndex)(StringTable.GetString2(327312))), AppState.AmountFormat))
            Next
            Return Val(total)
        Catch ex As Exception
            AppState.HandleError(Me.ToString() & StringTable.GetString2(327316), ex.ToString(), "")
            Return 0
        Finally
            adapter.Dispose()
            table.Dispose()
            adapter = Nothing
            table = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same shape as GetChargeTotal, on another query and column. Each row amount goes through the
    ''' AppState.AmountFormat pattern and Val, the sum is returned, and an error returns 0. The date
    ''' clause for CodeFlags 1 again applies only to the first id.
    ''' </summary>
    Private Function GetPaymentTotal() As Double
        Dim adapter As SqlDataAdapter
        Dim total As Double
        Dim table As DataTable
        Dim sql As String = ""
        adapter = Nothing
        table = New DataTable()
        total = 0
        Try
            Dim rowIndex As Integer
            If firstIdx > 0 Then
                sql = StringTable.GetString2(327320) & firstIdx & StringTable.GetString2(327324)
                If AppState.CodeFlags = 1 Then
                    sql = sql & StringTable.GetString2(327328) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(327332)
                End If
            ElseIf secondIdx > 0 Then
                sql = StringTable.GetString2(327336) & secondIdx & StringTable.GetString2(327340)
            Else
                sql = StringTable.GetString2(327344) & thirdIdx & StringTable.GetString2(327348)
            End If
            adapter = New SqlDataAdapter(sql, AppState.DbConnection)
            adapter.Fill(table)
            For rowIndex = 0 To table.Rows.Count - 1
                total += Val(Format(Convert.ToDouble(table.Rows(rowIndex)(StringTable.GetString2(327352))), AppState.AmountFormat))
            Next
            Return total
        Catch ex As Exception
            AppState.HandleError(Me.ToString() & StringTable.GetString2(327356), ex.ToString(), "")
            Return 0
        Finally
            adapter.Dispose()
            table.Dispose()
            adapter = Nothing
            table = Nothing
        End Try
    End Function
#End Region

#Region "captions"
    ''' <summary>
    ''' Sets thirty fixed captions from catalog messages, each with its fallback text, and one
    ''' substitutes AppState.MessageTokenOne. There is no handler here, so a missing object stops
    ''' the remaining captions through LoadReportData's catch.
    ''' </summary>
    Private Sub SetCaptions()
        controller.FindTextObject(StringTable.GetString2(327360), rptReport).Text = MessageCatalog.GetMessage(315, StringTable.GetString2(327364))
        controller.FindTextObject(StringTable.GetString2(327368), rptReport).Text = MessageCatalog.GetMessage(375, StringTable.GetString2(327372))
        controller.FindTextObject(StringTable.GetString2(327376), rptReport).Text = MessageCatalog.GetMessage(55, StringTable.GetString2(327380))
        controller.FindTextObject(StringTable.GetString2(327384), rptReport).Text = MessageCatalog.GetMessage(2294, StringTable.GetString2(327388))
        controller.FindTextObject(StringTable.GetString2(327392), rptReport).Text = MessageCatalog.GetMessage(2295, StringTable.GetString2(327396))
        controller.FindTextObject(StringTable.GetString2(327400), rptReport).Text = MessageCatalog.GetMessage(2296, StringTable.GetString2(327404))
        controller.FindTextObject(StringTable.GetString2(327408), rptReport).Text = MessageCatalog.GetMessage(2297, StringTable.GetString2(327412))
        controller.FindTextObject(StringTable.GetString2(327416), rptReport).Text = MessageCatalog.GetMessage(2298, StringTable.GetString2(327420))
        controller.FindTextObject(StringTable.GetString2(327424), rptReport).Text = MessageCatalog.GetMessage(2299, StringTable.GetString2(327428))
        controller.FindTextObject(StringTable.GetString2(327432), rptReport).Text = MessageCatalog.GetMessage(636, StringTable.GetString2(327436))
        controller.FindTextObject(StringTable.GetString2(327440), rptReport).Text = MessageCatalog.GetMessage(656, StringTable.GetString2(327444))
        controller.FindTextObject(StringTable.GetString2(327448), rptReport).Text = MessageCatalog.GetMessage(2305, StringTable.GetString2(327452))
        controller.FindTextObject(StringTable.GetString2(327456), rptReport).Text = MessageCatalog.GetMessage(2306, StringTable.GetString2(327460)).Replace(StringTable.GetString2(327464), AppState.MessageTokenOne)
        controller.FindTextObject(StringTable.GetString2(327468), rptReport).Text = MessageCatalog.GetMessage(60, StringTable.GetString2(327472))
        controller.FindTextObject(StringTable.GetString2(327476), rptReport).Text = MessageCatalog.GetMessage(61, StringTable.GetString2(327480))
        controller.FindTextObject(StringTable.GetString2(327484), rptReport).Text = MessageCatalog.GetMessage(899, StringTable.GetString2(327488))
        controller.FindTextObject(StringTable.GetString2(327492), rptReport).Text = MessageCatalog.GetMessage(2300, StringTable.GetString2(327496))
        controller.FindTextObject(StringTable.GetString2(327500), rptReport).Text = MessageCatalog.GetMessage(31, StringTable.GetString2(327504))
        controller.FindTextObject(StringTable.GetString2(327508), rptReport).Text = MessageCatalog.GetMessage(14, StringTable.GetString2(327512))
        controller.FindTextObject(StringTable.GetString2(327516), rptReport).Text = MessageCatalog.GetMessage(2301, StringTable.GetString2(327520))
        controller.FindTextObject(StringTable.GetString2(327524), rptReport).Text = MessageCatalog.GetMessage(84, StringTable.GetString2(327528))
        controller.FindTextObject(StringTable.GetString2(327532), rptReport).Text = MessageCatalog.GetMessage(526, StringTable.GetString2(327536))
        controller.FindTextObject(StringTable.GetString2(327540), rptReport).Text = MessageCatalog.GetMessage(2307, StringTable.GetString2(327544))
        controller.FindTextObject(StringTable.GetString2(327548), rptReport).Text = MessageCatalog.GetMessage(2302, StringTable.GetString2(327552))
        controller.FindTextObject(StringTable.GetString2(327556), rptReport).Text = MessageCatalog.GetMessage(2308, StringTable.GetString2(327560))
        controller.FindTextObject(StringTable.GetString2(327564), rptReport).Text = MessageCatalog.GetMessage(466, StringTable.GetString2(327568))
        controller.FindTextObject(StringTable.GetString2(327572), rptReport).Text = MessageCatalog.GetMessage(2311, StringTable.GetString2(327576))
        controller.FindTextObject(StringTable.GetString2(327580), rptReport).Text = MessageCatalog.GetMessage(5, StringTable.GetString2(327584))
        controller.FindTextObject(StringTable.GetString2(327588), rptReport).Text = MessageCatalog.GetMessage(2303, StringTable.GetString2(327592))
        controller.FindTextObject(StringTable.GetString2(327596), rptReport).Text = MessageCatalog.GetMessage(2304, StringTable.GetString2(327600))
    End Sub
#End Region

End Class
