' Builds a Crystal Reports document for one record and either shows it, prints it or exports it to
' PDF. ShowReport stores the id in EditID, ChallanlID or SupplierId according to the caller code
' (1, 2 or 3) and opens the form modally. The Load handler binds the business-source combo and
' then calls ShowReportInternal, which reloads the template, fills the ReportDataSet2 work area,
' runs the section helpers that set text and hide unused objects, and binds the data. The report
' document, section controller and dataset are form fields shared by every helper, so
' ShowReportInternal creates them before any helper runs. Changing the combo after loading
' rebuilds the whole report, because the selected value is a parameter of the company and charges
' queries.
Imports Resources2

Public Class ReportPreviewForm4
#Region "Variable"

    ''' <summary>
    ''' Prefix passed to AppState.HandleError in each catch block, joined with a per-method string
    ''' so the logged errors can be told apart.
    ''' </summary>
    Dim MODULE_NAME As String = StringTable.GetString2(339488)

    ''' <summary>
    ''' ShowReport resets EditID, ChallanlID and SupplierId to -1 and sets at most one of them. The
    ''' helpers test them in different orders (EditID first in most, SupplierId first in
    ''' BindBusinessSourceCombo), so they agree only while just one is positive.
    ''' </summary>
    Dim EditID As Integer
    Dim ChallanlID As Integer
    Dim SupplierId As Integer
    ''' <summary>
    ''' Caller code from ShowReport. FillChargesSection runs its queries only when this matches the
    ''' positive id, and ChallanHeaderSection uses 3 to pick a different title text.
    ''' </summary>
    Dim FormCaller As Integer
    ''' <summary>
    ''' Typed dataset the report binds to. It is recreated on every ShowReportInternal run, so rows
    ''' from an earlier combo selection don't carry over.
    ''' </summary>
    Dim dsWorkArea As ReportDataSet2
    ''' <summary>
    ''' Current report document. It is closed and disposed before each rebuild and again when the
    ''' form closes.
    ''' </summary>
    Dim rptDoc As CrystalDecisions.CrystalReports.Engine.ReportDocument
    ''' <summary>
    ''' One viewer instance is created with the form and reused on every rebuild. ShowReportInternal
    ''' clears its ReportSource before disposing the old document.
    ''' </summary>
    Dim crViewer As CrystalDecisions.Windows.Forms.CrystalReportViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer
    ''' <summary>
    ''' Finds report objects by name and fills shared parts. It is replaced on each rebuild together
    ''' with the dataset.
    ''' </summary>
    Dim crSection As ReportController
    ''' <summary>
    ''' Stays False while Load binds the combo, so the SelectedIndexChanged raised during binding
    ''' doesn't start a second render.
    ''' </summary>
    Dim isFormLoaded As Boolean
    ''' <summary>
    ''' Set by FillChargesSection from one master column and read later in the same render by
    ''' ChallanDetailSection. This is why the call order in ShowReportInternal matters.
    ''' </summary>
    Dim isFilterChanged As Boolean = False
    ''' <summary>
    ''' _IsPrintPreview is checked first and closes the form after exporting, so when both flags are
    ''' True the report is never sent to the printer.
    ''' </summary>
    Dim _IsPrintDirect As Boolean = False
    Dim _IsPrintPreview As Boolean = False
#End Region

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Designer constructor only. The ids and output flags are set later by ShowReport, before
    ''' ShowDialog raises Load.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' Entry point. It resets all three ids to -1, stores intEditDcId in the one chosen by
    ''' intFormCaller (3 supplier, 1 edit, 2 challan; any other value leaves all three at -1), saves
    ''' the output flags, and then blocks in ShowDialog until the form closes. Example:
    ''' ShowReport(42, 2) leaves EditID = -1 and SupplierId = -1, and sets ChallanlID = 42.
    ''' </summary>
    Public Sub ShowReport(ByVal intEditDcId As Integer, ByVal intFormCaller As Integer, Optional ByVal blnIsPrintDirect As Boolean = False, Optional ByVal blnIsPrintPreview As Boolean = False)
        Try
            Me.EditID = -1
            Me.ChallanlID = -1
            Me.SupplierId = -1
            Me.FormCaller = intFormCaller

            If Me.FormCaller = 3 Then
                Me.SupplierId = intEditDcId
            ElseIf Me.FormCaller = 1 Then
                Me.EditID = intEditDcId
            ElseIf Me.FormCaller = 2 Then
                Me.ChallanlID = intEditDcId
            End If

            Me._IsPrintDirect = blnIsPrintDirect
            Me._IsPrintPreview = blnIsPrintPreview

            ' All rendering happens in the Load handler that ShowDialog raises, so the fields
            ' above must be assigned first.
            Me.ShowDialog()

        Catch exp As Exception
            ' Errors go to AppState.HandleError and are not rethrown, so the caller gets no
            ' failure signal.
            AppState.HandleError(MODULE_NAME & StringTable.GetString2(339492), exp.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies four AppState values into text objects and applies a field font. There is no catch
    ''' here, so a text object missing from the template raises an exception that
    ''' ShowReportInternal's general catch reports. It runs after FillCrystalReport and before the
    ''' header layout is chosen.
    ''' </summary>
    Private Sub ApplySectionFatmating()
        crSection.FindTextObject(StringTable.GetString2(339496), rptDoc).Text = AppState.headerText1
        crSection.FindTextObject(StringTable.GetString2(339500), rptDoc).Text = AppState.CurrentUser
        crSection.FindTextObject(StringTable.GetString2(339504), rptDoc).Text = AppState.ContactInfo
        crSection.FindTextObject(StringTable.GetString2(339508), rptDoc).Text = AppState.CurrentModule
        crSection.SetFieldFont(StringTable.GetString2(339512), rptDoc)
    End Sub 'ApplySectionFatmating

    ''' <summary>
    ''' Binds the combo before rendering because ShowReportInternal's queries read
    ''' cboBusinessSource.SelectedValue. isFormLoaded is held False around both steps, so the index
    ''' change raised during binding is ignored.
    ''' </summary>
    Private Sub frmViewDeliveryChallan_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.AllowFormChrome = AppState.allowFormChrome
            Me.Icon = My.Forms.TapeChartForm.Icon               'Setting Default Icon Common for all Form

            isFormLoaded = False

            BindBusinessSourceCombo()
            ShowReportInternal()

            isFormLoaded = True

        Catch exp As Exception
            AppState.HandleError(MODULE_NAME & StringTable.GetString2(339516), exp.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Releases the report document on any close, including the Me.Close calls made inside
    ''' ShowReportInternal after export or printing.
    ''' </summary>
    Private Sub ReportPreviewForm4_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If rptDoc IsNot Nothing Then
            rptDoc.Close()
            rptDoc.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the report from scratch. It is called from Load and from the combo handler. The
    ''' template must be loaded and crSection and dsWorkArea created before FillCrystalReport fills
    ''' the work area. The header test reads that data. FillChargesSection must run before
    ''' ChallanDetailSection because it sets isFilterChanged. SetDataSource comes last so every
    ''' added row is bound.
    ''' </summary>
    Private Sub ShowReportInternal()
        ' The template path is AppState.LicenseKey with a fixed suffix. If no file is there,
        ' rptDoc.Load throws and the general catch below reports it.
        Dim strReportPath As String = AppState.LicenseKey & StringTable.GetString2(339520)
        ' Both strings are filled ByRef by CompanyHeaderSection and written to text objects
        ' afterwards. They stay empty when the company query returns no row.
        Dim strAddress As String = ""
        Dim strReportSubTitle2 As String = ""

        Try
            ' The viewer is detached before the old document is closed, so it never holds a
            ' disposed report during a rebuild.
            If rptDoc IsNot Nothing Then
                crViewer.ReportSource = Nothing
                rptDoc.Close()
                rptDoc.Dispose()
            End If
            rptDoc = New CrystalDecisions.CrystalReports.Engine.ReportDocument

            rptDoc.Load(strReportPath)

            ' A fresh helper and dataset for each render keep the charges row from being added a
            ' second time after a combo change.
            crSection = New ReportController
            dsWorkArea = New ReportDataSet2

            FillCrystalReport()

            ApplySectionFatmating()

            ' Rows(0) is read without a row check, so an empty table throws into the general
            ' catch. A non-null value switches to the alternate header: four text objects, one
            ' blob field and one line are hidden, and another blob is shown with a fixed size at
            ' Left 0. Otherwise a whole section and one blob field are suppressed.
            If Not IsDBNull(dsWorkArea.Tables(StringTable.GetString2(339524)).Rows(0)(StringTable.GetString2(339528))) Then
                crSection.SetReportHeaders(rptDoc, StringTable.GetString2(339532), StringTable.GetString2(339536), StringTable.GetString2(339540), StringTable.GetString2(339544))
                crSection.FindTextObject(StringTable.GetString2(339548), rptDoc).ObjectFormat.EnableSuppress = True
                crSection.FindTextObject(StringTable.GetString2(339552), rptDoc).ObjectFormat.EnableSuppress = True
                crSection.FindTextObject(StringTable.GetString2(339556), rptDoc).ObjectFormat.EnableSuppress = True
                crSection.FindTextObject(StringTable.GetString2(339560), rptDoc).ObjectFormat.EnableSuppress = True
                crSection.FindBlobFieldObject(StringTable.GetString2(339564), rptDoc).ObjectFormat.EnableSuppress = True
                crSection.FindLineObject(StringTable.GetString2(339568), rptDoc).ObjectFormat.EnableSuppress = True
                With crSection.FindBlobFieldObject(StringTable.GetString2(339572), rptDoc)
                    .ObjectFormat.EnableSuppress = False
                    .Height = 1270
                    .Width = 11520
                    .Left = 0
                End With
            Else
                rptDoc.ReportDefinition.Sections(StringTable.GetString2(339576)).SectionFormat.EnableSuppress = True
                crSection.FindBlobFieldObject(StringTable.GetString2(339580), rptDoc).ObjectFormat.EnableSuppress = True
            End If

            ' ChallanHeaderSection and FillChargesSection pick their record by id, and
            ' FillChargesSection also needs the bound combo value. CompanyHeaderSection returns
            ' its two strings ByRef.
            ChallanHeaderSection()
            FillChargesSection()
            CompanyHeaderSection(strAddress, strReportSubTitle2)
            PartyAddressSection()

            ' These are written after CompanyHeaderSection returns. If its query failed, the
            ' objects get empty text.
            crSection.FindTextObject(StringTable.GetString2(339584), rptDoc).Text = strAddress
            crSection.FindTextObject(StringTable.GetString2(339588), rptDoc).Text = strReportSubTitle2

            ' Must follow FillChargesSection, which sets isFilterChanged and adds the data this
            ' step reads.
            ChallanDetailSection()

            rptDoc.SetDataSource(dsWorkArea)

            ' Preview mode never shows the viewer. It makes sure the AppState.ServerHost folder
            ' exists and exports a PDF named from the positive id, with the branch name added when
            ' AppSettings.ShowParameters is on. It then closes the form. If no id is positive,
            ' nothing is exported but the form still closes.
            If _IsPrintPreview Then
                If Not System.IO.Directory.Exists(AppState.ServerHost) Then
                    System.IO.Directory.CreateDirectory(AppState.ServerHost)
                End If

                If AppSettings.ShowParameters Then
                    If EditID > 0 Then
                        ' The ids are tested in EditID, ChallanlID, SupplierId order. ShowReport
                        ' sets only one, so only one export branch can match.
                        rptDoc.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost & StringTable.GetString2(339592) & AppState.BranchName & StringTable.GetString2(339596) & EditID & StringTable.GetString2(339600))
                    ElseIf ChallanlID > 0 Then
                        rptDoc.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost & StringTable.GetString2(339604) & AppState.BranchName & StringTable.GetString2(339608) & ChallanlID & StringTable.GetString2(339612))
                    ElseIf SupplierId > 0 Then
                        rptDoc.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost & StringTable.GetString2(339616) & AppState.BranchName & StringTable.GetString2(339620) & SupplierId & StringTable.GetString2(339624))
                    End If
                ElseIf EditID > 0 Then
                    rptDoc.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost & StringTable.GetString2(339628) & EditID & StringTable.GetString2(339632))
                ElseIf ChallanlID > 0 Then
                    rptDoc.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost & StringTable.GetString2(339636) & ChallanlID & StringTable.GetString2(339640))
                ElseIf SupplierId > 0 Then
                    rptDoc.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost & StringTable.GetString2(339644) & SupplierId & StringTable.GetString2(339648))
                End If

                ' Closing inside Load ends the ShowDialog call in ShowReport. Exit Sub keeps the
                ' viewer setup from running on a form that is closing.
                Me.Close()
                Exit Sub
            End If

            If _IsPrintDirect Then
                ' One collated copy. A start and end page of 0 prints every page, and the form
                ' closes without showing the viewer.
                rptDoc.PrintToPrinter(1, True, 0, 0)
                Me.Close()
                Exit Sub
            End If

            ' The viewer fills the form with the group tree hidden. The same control instance is
            ' added on every rebuild.
            With crViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            Me.Controls.Add(crViewer)
            crViewer.ReportSource = rptDoc

            ' With ShowParameters on, the helper receives a file suffix from CompanyInfo.Rows(0),
            ' a formatted reference date, a name and a kind chosen by id (12 edit, 11 challan, 10
            ' supplier). The viewer is then passed to ReplaceToolbarButtons. If no id is positive,
            ' ReportKind keeps the fresh helper's default.
            If AppSettings.ShowParameters Then
                With crSection
                    .FileSuffix = CStr(dsWorkArea.CompanyInfo.Rows(0)(StringTable.GetString2(339652)))
                    .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                    .ReportName = StringTable.GetString2(339656)
                    If EditID > 0 Then
                        .ReportKind = 12
                    ElseIf ChallanlID > 0 Then
                        .ReportKind = 11
                    ElseIf SupplierId > 0 Then
                        .ReportKind = 10
                    End If
                    .ReportDocument = rptDoc
                    .ReplaceToolbarButtons(crViewer)
                End With
            End If

        Catch w32Exp As System.ComponentModel.Win32Exception
            ' A Win32Exception with native code 1223 just closes the form with no message. Any
            ' other native code is reported.
            If w32Exp.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(MODULE_NAME & StringTable.GetString2(339660), w32Exp.Message, "")
            End If
        Catch exp As Exception
            AppState.HandleError(MODULE_NAME & StringTable.GetString2(339664), exp.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides text and field objects using values from the first row of work-area tables.
    ''' The isFilterChanged test either hides one text object or shows one and fills it with
    ''' AppState.PrinterQueue. Each later check hides a label/field pair when Val of its column is
    ''' zero or less and shows the pair otherwise. The third check hides only on exactly zero.
    ''' Example: a value of -5 hides a pair under a &lt;= 0 test but leaves the third pair visible.
    ''' </summary>
    Private Sub ChallanDetailSection()
        Try
            If Not isFilterChanged Then
                crSection.FindTextObject(StringTable.GetString2(339668), rptDoc).ObjectFormat.EnableSuppress = True
            Else
                crSection.FindTextObject(StringTable.GetString2(339672), rptDoc).ObjectFormat.EnableSuppress = False
                crSection.FindTextObject(StringTable.GetString2(339676), rptDoc).Text = AppState.PrinterQueue
            End If

            If (Val(dsWorkArea.Tables(StringTable.GetString2(339680)).Rows(0)(StringTable.GetString2(339684))) <= 0) Then
                crSection.FindTextObject(StringTable.GetString2(339688), rptDoc).ObjectFormat.EnableSuppress = True
                crSection.FindFieldObject(StringTable.GetString2(339692), rptDoc).ObjectFormat.EnableSuppress = True
            Else
                crSection.FindTextObject(StringTable.GetString2(339696), rptDoc).ObjectFormat.EnableSuppress = False
                crSection.FindFieldObject(StringTable.GetString2(339700), rptDoc).ObjectFormat.EnableSuppress = False
            End If

            If (Val(dsWorkArea.Tables(StringTable.GetString2(339704)).Rows(0)(StringTable.GetString2(339708))) <= 0) Then
                crSection.FindTextObject(StringTable.GetString2(339712), rptDoc).ObjectFormat.EnableSuppress = True
                crSection.FindFieldObject(StringTable.GetString2(339716), rptDoc).ObjectFormat.EnableSuppress = True
            Else
                crSection.FindTextObject(StringTable.GetString2(339720), rptDoc).ObjectFormat.EnableSuppress = False
                crSection.FindFieldObject(StringTable.GetString2(339724), rptDoc).ObjectFormat.EnableSuppress = False
            End If

            If (Val(dsWorkArea.Tables(StringTable.GetString2(339728)).Rows(0)(StringTable.GetString2(339732))) = 0) Then
                crSection.FindTextObject(StringTable.GetString2(339736), rptDoc).ObjectFormat.EnableSuppress = True
                crSection.FindFieldObject(StringTable.GetString2(339740), rptDoc).ObjectFormat.EnableSuppress = True
            Else
                crSection.FindTextObject(StringTable.GetString2(339744), rptDoc).ObjectFormat.EnableSuppress = False
                crSection.FindFieldObject(StringTable.GetString2(339748), rptDoc).ObjectFormat.EnableSuppress = False
            End If

            If (Val(dsWorkArea.Tables(StringTable.GetString2(339752)).Rows(0)(StringTable.GetString2(339756))) <= 0) Then
                crSection.FindTextObject(StringTable.GetString2(339760), rptDoc).ObjectFormat.EnableSuppress = True
                crSection.FindFieldObject(StringTable.GetString2(339764), rptDoc).ObjectFormat.EnableSuppress = True
            Else
                crSection.FindTextObject(StringTable.GetString2(339768), rptDoc).ObjectFormat.EnableSuppress = False
                crSection.FindFieldObject(StringTable.GetString2(339772), rptDoc).ObjectFormat.EnableSuppress = False
            End If
        Catch exp As Exception
            AppState.HandleError(MODULE_NAME & StringTable.GetString2(339776), exp.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Reads one company row for the selected business source and returns two strings ByRef.
    ''' strAddress gets one column when its checked column is non-blank. strReportSubTitle2 joins up
    ''' to four more non-blank parts, putting that position's separator only between parts. Example:
    ''' parts "X", blank, "Y", "Z" give X+sep+Y+sep+Z. With no rows, both strings keep the values
    ''' they came in with.
    ''' </summary>
    Private Sub CompanyHeaderSection(ByRef strAddress As String, ByRef strReportSubTitle2 As String)
        Dim cmdCompany As System.Data.SqlClient.SqlCommand
        Dim readerCompany As System.Data.SqlClient.SqlDataReader
        Dim strQuery As String = ""
        Dim strText As String = ""
        cmdCompany = Nothing
        readerCompany = Nothing

        Try
            strQuery = StringTable.GetString2(339828)
            cmdCompany = New System.Data.SqlClient.SqlCommand
            With cmdCompany
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strQuery
                .Parameters.Clear()
                ' Val turns non-numeric combo text into 0 before it is sent as the query
                ' parameter.
                .Parameters.AddWithValue(StringTable.GetString2(339832), Val(cboBusinessSource.SelectedValue))
                readerCompany = .ExecuteReader
                If readerCompany.HasRows Then
                    readerCompany.Read()

                    strText = ""
                    If Len(Trim(CStr(readerCompany(StringTable.GetString2(339836))))) <> 0 Then
                        strText = CStr(readerCompany(StringTable.GetString2(339840)))
                    End If
                    strAddress = strText

                    strText = ""
                    If Len(Trim(CStr(readerCompany(StringTable.GetString2(339844))))) <> 0 Then
                        strText = CStr(readerCompany(StringTable.GetString2(339848)))
                    End If
                    If Len(Trim(CStr(readerCompany(StringTable.GetString2(339852))))) <> 0 Then
                        ' IIf evaluates both branches, so both reader columns are read either way.
                        ' The condition only picks which result is kept.
                        strText = CStr(IIf(Len(strText) > 0, (strText & StringTable.GetString2(339856)) + readerCompany(StringTable.GetString2(339860)), readerCompany(StringTable.GetString2(339864))))
                    End If
                    If Len(Trim(CStr(readerCompany(StringTable.GetString2(339868))))) <> 0 Then
                        strText = CStr(IIf(Len(strText) > 0, (strText & StringTable.GetString2(339872)) + readerCompany(StringTable.GetString2(339876)), readerCompany(StringTable.GetString2(339880))))
                    End If
                    If Len(Trim(CStr(readerCompany(StringTable.GetString2(339884))))) <> 0 Then
                        strText = CStr(IIf(Len(strText) > 0, (strText & StringTable.GetString2(339888)) + readerCompany(StringTable.GetString2(339892)), readerCompany(StringTable.GetString2(339896))))
                    End If
                    strReportSubTitle2 = strText

                    ' When there is no address, the joined text moves into strAddress and the
                    ' subtitle is cleared, so the first line isn't blank.
                    If strAddress = "" Then
                        strAddress = strReportSubTitle2
                        strReportSubTitle2 = ""
                    End If
                End If
            End With

        Catch sqlExp As SqlClient.SqlException
            AppState.HandleError(MODULE_NAME & StringTable.GetString2(339900), sqlExp.Message, strQuery)
        Catch exp As Exception
            AppState.HandleError(MODULE_NAME & StringTable.GetString2(339904), exp.Message, "")
        Finally
            ' The reader is closed even after an exception. The shared AppState.DbConnection is
            ' not closed here.
            If readerCompany IsNot Nothing Then
                If Not readerCompany.IsClosed Then
                    readerCompany.Close()
                End If
                readerCompany = Nothing
            End If

            If cmdCompany IsNot Nothing Then
                cmdCompany.Parameters.Clear()
                cmdCompany = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Clears a work-area table, then fills the work area through the shared AppState.SqlAdapter.
    ''' It then collapses a blob field to zero width and height and moves four text objects to Left
    ''' 60. If the first row has a non-empty value in the tested column, the blob gets 1440 by 1215
    ''' and the text objects move to Left 1730. If the table is empty, Rows(0) throws into this
    ''' method's catch and the collapsed layout stays.
    ''' </summary>
    Private Sub FillCrystalReport()
        Dim strSQL As String = ""
        Try
            strSQL = StringTable.GetString2(340248)
            dsWorkArea.Tables(StringTable.GetString2(340252)).Rows.Clear()

            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSQL, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dsWorkArea, StringTable.GetString2(340256))
            AppState.SqlAdapter.Dispose()

            crSection.FindBlobFieldObject(StringTable.GetString2(340260), rptDoc).Width = 0
            crSection.FindBlobFieldObject(StringTable.GetString2(340264), rptDoc).Height = 0
            crSection.FindTextObject(StringTable.GetString2(340268), rptDoc).Left = 60
            crSection.FindTextObject(StringTable.GetString2(340272), rptDoc).Left = 60
            crSection.FindTextObject(StringTable.GetString2(340276), rptDoc).Left = 60
            crSection.FindTextObject(StringTable.GetString2(340280), rptDoc).Left = 60

            If Len(dsWorkArea.Tables(StringTable.GetString2(340284)).Rows(0)(StringTable.GetString2(340288)).ToString) > 0 Then
                crSection.FindBlobFieldObject(StringTable.GetString2(340292), rptDoc).Width = 1440
                crSection.FindBlobFieldObject(StringTable.GetString2(340296), rptDoc).Height = 1215
                crSection.FindTextObject(StringTable.GetString2(340300), rptDoc).Left = 1730
                crSection.FindTextObject(StringTable.GetString2(340304), rptDoc).Left = 1730
                crSection.FindTextObject(StringTable.GetString2(340308), rptDoc).Left = 1730
                crSection.FindTextObject(StringTable.GetString2(340312), rptDoc).Left = 1730
            End If

        Catch sqlExp As SqlClient.SqlException
            AppState.HandleError(MODULE_NAME & StringTable.GetString2(340316), sqlExp.Message, "")
        Catch exp As Exception
            AppState.HandleError(MODULE_NAME & StringTable.GetString2(340320), exp.Message, "")
        End Try
    End Sub 'FillCrystalReport

    ''' <summary>
    ''' Passes the positive id, with a type code matching FormCaller's numbering (1 edit, 2 challan,
    ''' 3 supplier), to the crSection loaders. It writes the total and tax text into objects, then
    ''' fills other text objects from AppState. If no id is positive, the loaders are not called and
    ''' the total and tax objects get empty text.
    ''' </summary>
    Private Sub ChallanHeaderSection()
        Dim strTotalText As String = ""
        Dim strTaxText As String = ""
        Dim strPaymentText As String = ""
        Try
            If EditID > 0 Then
                crSection.LoadInvoiceTotals(EditID, 1, strTotalText, strTaxText, False)
                crSection.LoadPaymentAmount(EditID, 1, strPaymentText, False)
            ElseIf ChallanlID > 0 Then
                crSection.LoadInvoiceTotals(ChallanlID, 2, strTotalText, strTaxText, False)
                crSection.LoadPaymentAmount(ChallanlID, 2, strPaymentText, False)
            ElseIf SupplierId > 0 Then
                crSection.LoadInvoiceTotals(SupplierId, 3, strTotalText, strTaxText, False)
                crSection.LoadPaymentAmount(SupplierId, 3, strPaymentText, False)
            End If

            crSection.FindTextObject(StringTable.GetString2(340324), rptDoc).Text = strTotalText
            crSection.FindTextObject(StringTable.GetString2(340328), rptDoc).Text = strTaxText
            crSection.FindTextObject(StringTable.GetString2(340332), rptDoc).Text = AppState.AppName
            crSection.FindTextObject(StringTable.GetString2(340336), rptDoc).Text = AppState.ExportFileName
            crSection.FindTextObject(StringTable.GetString2(340340), rptDoc).Text = AppState.ImportFileName
            crSection.FindTextObject(StringTable.GetString2(340344), rptDoc).Text = AppState.CodeTitle
            crSection.FindTextObject(StringTable.GetString2(340348), rptDoc).Text = AppState.CodeKey

            ' Supplier mode (FormCaller 3) adds a fixed suffix to the application name.
            If FormCaller <> 3 Then
                crSection.FindTextObject(StringTable.GetString2(340352), rptDoc).Text = AppState.AppName
            Else
                crSection.FindTextObject(StringTable.GetString2(340356), rptDoc).Text = AppState.AppName & StringTable.GetString2(340360)
            End If

            ' The title is picked by id. For a supplier, a token in a fixed string is replaced by
            ' AppState.AppName.
            If EditID > 0 Then
                crSection.FindTextObject(StringTable.GetString2(340364), rptDoc).Text = StringTable.GetString2(340368)
                crSection.FindTextObject(StringTable.GetString2(340372), rptDoc).Text = AppState.AppName
            ElseIf ChallanlID > 0 Then
                crSection.FindTextObject(StringTable.GetString2(340376), rptDoc).Text = StringTable.GetString2(340380)
                crSection.FindTextObject(StringTable.GetString2(340384), rptDoc).Text = AppState.AppName
            ElseIf SupplierId > 0 Then
                crSection.FindTextObject(StringTable.GetString2(340388), rptDoc).Text = StringTable.GetString2(340392)
                crSection.FindTextObject(StringTable.GetString2(340396), rptDoc).Text = Replace(StringTable.GetString2(340400), StringTable.GetString2(340404), AppState.AppName)
            End If

            crSection.FindTextObject(StringTable.GetString2(340408), rptDoc).Text = StringTable.GetString2(340412) & AppState.MessageTokenOne

        Catch exp As Exception
            AppState.HandleError(MODULE_NAME & StringTable.GetString2(340416), exp.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Queries business sources for the positive id, tested in SupplierId, ChallanlID, EditID
    ''' order, and binds them to the combo. With no rows, a placeholder with value -1 and empty text
    ''' is added. With exactly one item, the combo and its label are hidden and disabled. Example:
    ''' no sources gives the single value -1, which fails the &gt; 0 checks in FillChargesSection,
    ''' so the optional items clause is left off.
    ''' </summary>
    Private Sub BindBusinessSourceCombo()
        Dim dicParameter As Dictionary(Of String, Integer)
        Dim drNewRow As DataRow
        Dim dtBusinessSource As DataTable
        Dim strQuery As String = ""
        dicParameter = Nothing
        dtBusinessSource = Nothing

        Try
            dtBusinessSource = New DataTable
            dicParameter = New Dictionary(Of String, Integer)

            If Me.SupplierId > 0 Then
                dicParameter.Clear()
                dicParameter.Add(StringTable.GetString2(339780), Me.SupplierId)
                strQuery = StringTable.GetString2(339784)
            ElseIf Me.ChallanlID > 0 Then
                dicParameter.Clear()
                dicParameter.Add(StringTable.GetString2(339788), Me.ChallanlID)
                strQuery = StringTable.GetString2(339792)
            ElseIf Me.EditID > 0 Then
                dicParameter.Clear()
                dicParameter.Add(StringTable.GetString2(339796), Me.EditID)
                strQuery = StringTable.GetString2(339800)
            End If

            FillCombo(dtBusinessSource, strQuery, dicParameter)

            If dtBusinessSource.Rows.Count = 0 Then
                drNewRow = dtBusinessSource.NewRow
                drNewRow(StringTable.GetString2(339804)) = -1
                drNewRow(StringTable.GetString2(339808)) = ""
                dtBusinessSource.Rows.Add(drNewRow)
                drNewRow = Nothing
            End If

            cboBusinessSource.DataSource = dtBusinessSource

            cboBusinessSource.DisplayMember = StringTable.GetString2(339812)
            cboBusinessSource.ValueMember = StringTable.GetString2(339816)

            ' This index change happens while isFormLoaded is False, so it doesn't render. Load
            ' renders once afterwards.
            cboBusinessSource.SelectedIndex = 0

            If (Me.cboBusinessSource.Items.Count = 1) Then
                Me.cboBusinessSource.SelectedIndex = 0
                Me.cboBusinessSource.Enabled = False
                Me.cboBusinessSource.Visible = False
                Me.lblBusinessSource.Visible = False
            End If

        Catch sqlExp As SqlClient.SqlException
            AppState.HandleError(MODULE_NAME & StringTable.GetString2(339820), sqlExp.Message, strQuery)
        Catch exp As Exception
            AppState.HandleError(MODULE_NAME & StringTable.GetString2(339824), exp.Message, "")
        Finally
            If dicParameter IsNot Nothing Then
                dicParameter.Clear()
                dicParameter = Nothing
            End If

            If dtBusinessSource IsNot Nothing Then dtBusinessSource = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs master, totals and items queries for the caller's record with the id and the selected
    ''' business source, then builds one charges row in the work area. FormCaller must match the
    ''' positive id; otherwise no query runs and no row is added. The row gets formatted dates and
    ''' amounts, a net sum, a tax from CalculateTax, and the joined item names with their total.
    ''' </summary>
    Private Sub FillChargesSection()
        Dim dblItemTotal As Double
        Dim dblTax As Double
        Dim dblNetAmount As Double
        Dim dicParameter As Dictionary(Of String, Integer)
        Dim drCharges As DataRow
        Dim dtTotals As DataTable
        Dim dtItems As DataTable
        Dim dtMaster As DataTable
        Dim strItems As String
        Dim strQuery As String = ""
        strItems = ""
        dtMaster = Nothing
        dtTotals = Nothing
        dtItems = Nothing
        dicParameter = Nothing

        Try
            Dim intRow As Integer

            dtMaster = New DataTable
            dtTotals = New DataTable
            dtItems = New DataTable
            dicParameter = New Dictionary(Of String, Integer)

            ' One parameter dictionary feeds all three queries, so master, totals and items are
            ' filtered the same way.
            If FormCaller = 1 And EditID > 0 Then
                dicParameter.Clear()
                dicParameter.Add(StringTable.GetString2(339908), EditID)
                ' CInt(Val(...)) turns the -1 placeholder, or non-numeric text, into an Integer,
                ' which the dictionary's value type requires.
                dicParameter.Add(StringTable.GetString2(339912), CInt(Val(cboBusinessSource.SelectedValue)))
                strQuery = StringTable.GetString2(339916)
                FillCombo(dtMaster, strQuery, dicParameter)
                strQuery = StringTable.GetString2(339920)
                FillCombo(dtTotals, strQuery, dicParameter)
                strQuery = StringTable.GetString2(339924)
                ' The extra items clause is added only when a real source (value above 0) is
                ' selected.
                If Val(cboBusinessSource.SelectedValue) > 0 Then
                    strQuery &= StringTable.GetString2(339928)
                End If
                strQuery &= StringTable.GetString2(339932)
                FillCombo(dtItems, strQuery, dicParameter)
            ElseIf FormCaller = 2 And ChallanlID > 0 Then
                dicParameter.Clear()
                dicParameter.Add(StringTable.GetString2(339936), ChallanlID)
                dicParameter.Add(StringTable.GetString2(339940), CInt(Val(cboBusinessSource.SelectedValue)))
                strQuery = StringTable.GetString2(339944)
                FillCombo(dtMaster, strQuery, dicParameter)
                strQuery = StringTable.GetString2(339948)
                FillCombo(dtTotals, strQuery, dicParameter)
                strQuery = StringTable.GetString2(339952)
                If Val(cboBusinessSource.SelectedValue) > 0 Then
                    strQuery &= StringTable.GetString2(339956)
                End If
                strQuery &= StringTable.GetString2(339960)
                FillCombo(dtItems, strQuery, dicParameter)
            ElseIf FormCaller = 3 And SupplierId > 0 Then
                dicParameter.Clear()
                dicParameter.Add(StringTable.GetString2(339964), SupplierId)
                dicParameter.Add(StringTable.GetString2(339968), CInt(Val(cboBusinessSource.SelectedValue)))
                strQuery = StringTable.GetString2(339972)
                FillCombo(dtMaster, strQuery, dicParameter)
                strQuery = StringTable.GetString2(339976)
                FillCombo(dtTotals, strQuery, dicParameter)
                strQuery = StringTable.GetString2(339980)
                If Val(cboBusinessSource.SelectedValue) > 0 Then
                    strQuery &= StringTable.GetString2(339984)
                End If
                strQuery &= StringTable.GetString2(339988)
                FillCombo(dtItems, strQuery, dicParameter)
            End If

            ' Both master and totals need a row. The items table may be empty, which leaves the
            ' items text blank and the item total at 0.
            If Not (dtTotals.Rows.Count = 0) And Not (dtMaster.Rows.Count = 0) Then
                crSection.FindTextObject(StringTable.GetString2(339992), rptDoc).Text = CStr(dtMaster.Rows(0)(StringTable.GetString2(339996)))

                drCharges = dsWorkArea.Tables(StringTable.GetString2(340000)).NewRow
                drCharges(StringTable.GetString2(340004)) = Val(dtMaster.Rows(0)(StringTable.GetString2(340008)))
                ' Each date field joins the date formatted with AppState.ReportDateFormat and a
                ' time from DateFormatting.FormatDateTime. A null time makes CDate throw, which
                ' the general catch reports before the row is added.
                drCharges(StringTable.GetString2(340012)) = Format(dtMaster.Rows(0)(StringTable.GetString2(340016)), AppState.ReportDateFormat) & StringTable.GetString2(340020) & DateFormatting.FormatDateTime(CDate(dtMaster.Rows(0)(StringTable.GetString2(340024))), True)
                drCharges(StringTable.GetString2(340028)) = Format(dtMaster.Rows(0)(StringTable.GetString2(340032)), AppState.ReportDateFormat) & StringTable.GetString2(340036) & DateFormatting.FormatDateTime(CDate(dtMaster.Rows(0)(StringTable.GetString2(340040))), True)
                drCharges(StringTable.GetString2(340044)) = dtMaster.Rows(0)(StringTable.GetString2(340048)).ToString
                drCharges(StringTable.GetString2(340052)) = dtMaster.Rows(0)(StringTable.GetString2(340056)).ToString

                ' A non-blank value here sets isFilterChanged for ChallanDetailSection. When
                ' master or totals is empty, this line is skipped and the flag keeps its earlier
                ' value.
                If Trim(dtMaster.Rows(0)(StringTable.GetString2(340060)).ToString) <> "" Then
                    isFilterChanged = True
                Else
                    isFilterChanged = False
                End If

                drCharges(StringTable.GetString2(340064)) = Val(dtMaster.Rows(0)(StringTable.GetString2(340068)))
                drCharges(StringTable.GetString2(340072)) = dtMaster.Rows(0)(StringTable.GetString2(340076)).ToString
                ' Amounts are stored as strings formatted with AppState.AmountFormat, and Val
                ' parses them back in the sums below.
                drCharges(StringTable.GetString2(340080)) = Format(Val(dtTotals.Rows(0)(StringTable.GetString2(340084))), AppState.AmountFormat)
                drCharges(StringTable.GetString2(340088)) = Format(Val(dtTotals.Rows(0)(StringTable.GetString2(340092))), AppState.AmountFormat)
                drCharges(StringTable.GetString2(340096)) = Format(Val(dtTotals.Rows(0)(StringTable.GetString2(340100))), AppState.AmountFormat)
                drCharges(StringTable.GetString2(340104)) = Format(Val(dtTotals.Rows(0)(StringTable.GetString2(340108))), AppState.AmountFormat)
                drCharges(StringTable.GetString2(340112)) = Format(Val(dtMaster.Rows(0)(StringTable.GetString2(340116))), AppState.AmountFormat)
                drCharges(StringTable.GetString2(340120)) = Format(Val(dtMaster.Rows(0)(StringTable.GetString2(340124))), AppState.AmountFormat)
                drCharges(StringTable.GetString2(340128)) = Format(Val(dtMaster.Rows(0)(StringTable.GetString2(340132))), AppState.AmountFormat)

                ' The net amount is the sum of five fields already written to the row. Example:
                ' 100, 10, 5, 0 and 2.5 give 117.5, which is stored formatted.
                dblNetAmount = Val(drCharges(StringTable.GetString2(340136))) + Val(drCharges(StringTable.GetString2(340140))) + Val(drCharges(StringTable.GetString2(340144))) + Val(drCharges(StringTable.GetString2(340148))) + Val(drCharges(StringTable.GetString2(340152)))
                drCharges(StringTable.GetString2(340156)) = Format(dblNetAmount, AppState.AmountFormat)

                ' One totals value is passed as the amount and the sum of three row fields as the
                ' charges. CalculateTax decides which parts count toward the base, and the result
                ' is stored unformatted.
                dblTax = CalculateTax(Val(dtTotals.Rows(0)(StringTable.GetString2(340160))), Val(drCharges(StringTable.GetString2(340164))) + Val(drCharges(StringTable.GetString2(340168))) + Val(drCharges(StringTable.GetString2(340172))))
                drCharges(StringTable.GetString2(340176)) = dblTax

                ' Item names are trimmed and joined, with the separator only between names, while
                ' one column is summed with Val. Example: rows ("A ", 3) and ("B", 4.5) give
                ' "A"+sep+"B" and 7.5.
                For intRow = 0 To dtItems.Rows.Count - 1
                    If strItems <> "" Then
                        strItems &= StringTable.GetString2(340180)
                    End If
                    strItems &= dtItems.Rows(intRow)(StringTable.GetString2(340184)).ToString.Trim
                    dblItemTotal += Val(dtItems.Rows(intRow)(StringTable.GetString2(340188)))
                Next

                crSection.FindTextObject(StringTable.GetString2(340192), rptDoc).Text = strItems
                drCharges(StringTable.GetString2(340196)) = strItems
                drCharges(StringTable.GetString2(340200)) = Format(dblItemTotal, AppState.AmountFormat)

                ' The row is added only after every field is set, so an exception above leaves the
                ' table without a charges row.
                dsWorkArea.Tables(StringTable.GetString2(340204)).Rows.Add(drCharges)
            End If

        Catch sqlExp As SqlClient.SqlException
            ' The SQL error detail includes the last query text and all three ids.
            AppState.HandleError(MODULE_NAME & StringTable.GetString2(340208), sqlExp.Message, strQuery & StringTable.GetString2(340212) & EditID & StringTable.GetString2(340216) & ChallanlID & StringTable.GetString2(340220) & SupplierId)
        Catch exp As Exception
            AppState.HandleError(MODULE_NAME & StringTable.GetString2(340224), exp.Message, "")
        Finally
            If dtTotals IsNot Nothing Then
                dtTotals = Nothing
            End If

            If dtItems IsNot Nothing Then
                dtItems = Nothing
            End If

            If dtMaster IsNot Nothing Then
                dtMaster = Nothing
            End If

            If dicParameter IsNot Nothing Then
                dicParameter.Clear()
                dicParameter = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills dtTable from a parameterised query on the shared connection. The first parameter is
    ''' read from the dictionary on every call. A second is added only when cboBusinessSource
    ''' already has items. Any failure, including a key missing from the dictionary, is reported
    ''' here and leaves dtTable with whatever was filled before it.
    ''' </summary>
    Private Sub FillCombo(ByRef dtTable As DataTable, ByVal strQuery As String, ByVal dicParameter As Dictionary(Of String, Integer))
        Dim daFill As SqlClient.SqlDataAdapter = Nothing
        Try
            daFill = New SqlClient.SqlDataAdapter(strQuery, AppState.DbConnection)
            daFill.SelectCommand.Parameters.Clear()
            daFill.SelectCommand.Parameters.AddWithValue(StringTable.GetString2(340228), dicParameter(StringTable.GetString2(340232)))

            If cboBusinessSource.Items.Count > 0 Then
                daFill.SelectCommand.Parameters.AddWithValue(StringTable.GetString2(340236), dicParameter(StringTable.GetString2(340240)))
            End If

            daFill.Fill(dtTable)

        Catch exp As Exception
            AppState.HandleError(MODULE_NAME & StringTable.GetString2(340244), exp.Message, "")
        Finally
            daFill = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Each selection change after Load rebuilds the whole report and reruns every query, because
    ''' the business source is a parameter of the company and charges queries.
    ''' </summary>
    Private Sub cboBusinessSource_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBusinessSource.SelectedIndexChanged
        Try
            If Not (isFormLoaded) Then Exit Sub

            ShowReportInternal()

        Catch exp As Exception
            AppState.HandleError(MODULE_NAME & StringTable.GetString2(340420), exp.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes AppState.ReportName into a text object and has crSection fill address lines, passing
    ''' 5.
    ''' </summary>
    Private Sub PartyAddressSection()
        Dim strText As String = ""
        Try
            crSection.FindTextObject(StringTable.GetString2(340424), rptDoc).Text = AppState.ReportName
            crSection.LoadAddressLines(rptDoc, 5)
        Catch exp As Exception
            AppState.HandleError(MODULE_NAME & StringTable.GetString2(340428), exp.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns a tax amount for the positive id. Single-value queries read a rate, a percent flag
    ''' and a stored amount. A row query on AppState.CurrentCommand reads two more values
    ''' (dblFreight, dblOther). Each of four parts joins the base when its position in
    ''' SettingsForm.GetTaxBaseFlags matches its test string. In percent mode the tax is base × rate
    ''' / 100; otherwise the stored amount is returned.
    ''' </summary>
    Private Function CalculateTax(ByVal dblAmount As Double, ByVal dblCharges As Double) As Double
        Dim blnIsPercent As Boolean
        Dim dblTaxAmount As Double
        Dim dblBaseAmount As Double
        Dim dblTaxRate As Double
        Dim dblFreight As Double
        Dim dblOther As Double
        Dim strQuery As String = ""
        dblBaseAmount = 0
        dblTaxAmount = 0
        dblFreight = 0
        dblOther = 0
        dblTaxRate = 0
        blnIsPercent = False

        Try
            With AppState.CurrentCommand
                If EditID > 0 Then
                    strQuery = StringTable.GetString2(340432) & EditID & StringTable.GetString2(340436)
                    dblTaxRate = Val(DatabaseModule.QueryString(StringTable.GetString2(340440) & EditID & StringTable.GetString2(340444)))
                    blnIsPercent = CBool(DatabaseModule.QueryString(StringTable.GetString2(340448) & EditID))
                    dblTaxAmount = CDbl(DatabaseModule.QueryString(StringTable.GetString2(340452) & EditID))
                ElseIf ChallanlID > 0 Then
                    strQuery = StringTable.GetString2(340456) & ChallanlID & StringTable.GetString2(340460)
                    dblTaxRate = Val(DatabaseModule.QueryString(StringTable.GetString2(340464) & ChallanlID & StringTable.GetString2(340468)))
                    blnIsPercent = CBool(DatabaseModule.QueryString(StringTable.GetString2(340472) & ChallanlID))
                    dblTaxAmount = CDbl(DatabaseModule.QueryString(StringTable.GetString2(340476) & ChallanlID))
                ElseIf SupplierId > 0 Then
                    strQuery = StringTable.GetString2(340480) & SupplierId & StringTable.GetString2(340484)
                    dblTaxRate = Val(DatabaseModule.QueryString(StringTable.GetString2(340488) & SupplierId & StringTable.GetString2(340492)))
                    dblTaxAmount = CDbl(DatabaseModule.QueryString(StringTable.GetString2(340496) & SupplierId))
                    blnIsPercent = CBool(DatabaseModule.QueryString(StringTable.GetString2(340500) & SupplierId))
                End If

                .CommandText = strQuery
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                ' The reader is kept in the shared AppState.ActiveReader and closed here and again
                ' in Finally.
                AppState.ActiveReader = .ExecuteReader

                ' With no row, dblFreight and dblOther stay 0.
                If AppState.ActiveReader.HasRows Then
                    AppState.ActiveReader.Read()
                    dblFreight = CDbl(AppState.ActiveReader(StringTable.GetString2(340504)))
                    dblOther = CDbl(AppState.ActiveReader(StringTable.GetString2(340508)))
                End If
                AppState.ActiveReader.Close()
            End With

            ' Positions 1 to 4 of the flag string select dblAmount, dblFreight, dblCharges and
            ' dblOther in that order. Example: if only positions 1 and 3 match, the base is
            ' dblAmount + dblCharges.
            If Mid(My.Forms.SettingsForm.GetTaxBaseFlags(), 1, 1) = StringTable.GetString2(340512) Then
                dblBaseAmount += dblAmount
            End If
            If Mid(My.Forms.SettingsForm.GetTaxBaseFlags(), 2, 1) = StringTable.GetString2(340516) Then
                dblBaseAmount += dblFreight
            End If
            If Mid(My.Forms.SettingsForm.GetTaxBaseFlags(), 3, 1) = StringTable.GetString2(340520) Then
                dblBaseAmount += dblCharges
            End If
            If Mid(My.Forms.SettingsForm.GetTaxBaseFlags(), 4, 1) = StringTable.GetString2(340524) Then
                dblBaseAmount += dblOther
            End If

            If blnIsPercent Then
                ' Example: a base of 250 at rate 8 gives 250 × 8 / 100 = 20, formatted with
                ' AmountFormat and parsed back to Double.
                dblTaxAmount = CDbl(Format(dblBaseAmount * dblTaxRate / 100, AppState.AmountFormat))
            ElseIf dblBaseAmount > 0 Then
                ' In fixed-amount mode the stored amount stands and the rate is derived from it.
                ' Example: amount 15 on base 300 gives 5. A base of 0 or less skips the division.
                dblTaxRate = CDbl(Format(100 * dblTaxAmount / dblBaseAmount, AppState.AmountFormat))
            End If

            Return dblTaxAmount

        Catch exp As Exception
            ' On error the amount read so far is returned, which is 0 if the failure came before
            ' the stored amount was read.
            AppState.HandleError(MODULE_NAME & StringTable.GetString2(340528), exp.Message, "")
            Return dblTaxAmount
        Finally
            ' Closes the shared reader and clears the command's parameters, so the next user of
            ' AppState.CurrentCommand starts with none.
            AppState.ActiveReader.Close()
            AppState.CurrentCommand.Parameters.Clear()
        End Try
    End Function

End Class
