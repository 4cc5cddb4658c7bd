' Builds one Crystal Reports document for a single application, renewal or transaction, and then
' exports it as a PDF, prints it, or shows it in a viewer. The record is chosen by whichever ID is
' positive first, in that order. A caller stores the IDs and output flags through ShowReport, and
' its ShowDialog raises Load. Load opens the report file and runs the Load* methods, which fill
' text objects, pictures and the bound ReportDataSet3. It then binds the data and picks the
' output. Each loader queries the shared AppState.DbConnection with its own command and reader,
' writes into the document through ReportController lookups, and reports its own failures through
' AppState.HandleError. Fields such as mRecordStatus and mMultiplePayments carry results from
' earlier loaders to LoadStaticText, so the call order in Load matters, and FormClosed and
' Disposed release the document and the viewer.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ELTETIX.Libraries.Enumerations
Imports Resources2

''' <summary>
''' A Krypton form used in two ways: as a modal report viewer, or, in export-only and print-only
''' runs, as a host that closes itself from Load without ever adding the viewer.
''' </summary>
Public Class ReportViewerForm5
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form Objects
    Private mErrLocation As String = StringTable.GetString2(340532)

    'Data Objects
    Private mdsData As ReportDataSet3
    ''' <summary>
    ''' Loaded in Load from the report file, filled by the loaders, then bound to mdsData;
    ''' FormClosed closes and disposes it.
    ''' </summary>
    Private mReportDocument As CrystalDecisions.CrystalReports.Engine.ReportDocument
    ''' <summary>
    ''' Created with the form rather than in Load, so ReportSource can be assigned before Load knows
    ''' which output mode it will take.
    ''' </summary>
    Private mReportViewer As CrystalDecisions.Windows.Forms.CrystalReportViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer

    ''' <summary>
    ''' The loaders that choose between these three IDs test them in the order application, renewal,
    ''' transaction and use the first positive one, so a caller that passes two positive IDs gets
    ''' the earlier kind; zero or a negative value means absent.
    ''' </summary>
    Private mApplicationID As Integer
    ''' <summary>
    ''' Stored by ShowReport; the batch branch of LoadFees replaces it with the last row's value and
    ''' writes that into the report.
    ''' </summary>
    Private mDocName As String
    Private mRenewalID As Integer
    Private mTransactionID As Integer

    'Transaction Fields
    Private mTotalFeePaid As Double = 0
    Private mSubLicCnt As Integer = 0
    ''' <summary>
    ''' mTotalFeePaid and this count are only touched by LoadFees, which adds to them and then turns
    ''' the sum into a mean, so a second LoadFees call on the same form would build on the first
    ''' totals.
    ''' </summary>
    Private mPaymentCount As Integer = 0
    ''' <summary>
    ''' Holds the method of the last row LoadFees read, whether or not that row was counted as paid.
    ''' </summary>
    Private mPaymentMethod As String = ""
    ''' <summary>
    ''' Set by LoadFees when more than one payment is counted; LoadStaticText, which Load calls
    ''' after LoadData, reads it to choose a label.
    ''' </summary>
    Private mMultiplePayments As Boolean = False

    ''' <summary>
    ''' Helper that finds named objects in the document, loads shared pieces such as address lines
    ''' and record status, and in interactive runs replaces the viewer's toolbar buttons; Load
    ''' creates a fresh one each time.
    ''' </summary>
    Private mReportController As ReportController

    'Output Fields
    Private mPrintOnly As Boolean
    ''' <summary>
    ''' When set, Load exports a PDF and closes instead of showing the viewer; it is tested before
    ''' mPrintOnly, so with both flags set only the export happens.
    ''' </summary>
    Private mViewOnly As Boolean
    ''' <summary>
    ''' Stays 0 unless LoadStatus fetched a status for a renewal; LoadStaticText compares it with 2.
    ''' </summary>
    Private mRecordStatus As Integer

    ''' <summary>
    ''' Only builds the designer layout; all per-report state arrives later through ShowReport and
    ''' Load.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Runs for every output mode, because the export and print paths also end with Close, so the
    ''' document is released in all three.
    ''' </summary>
    Private Sub ReportViewerForm5_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' The viewer is detached first so it no longer refers to the document once that
            ' document is closed and disposed below.
            mReportViewer.ReportSource = Nothing
            If mReportDocument IsNot Nothing Then
                mReportDocument.Close()
                mReportDocument.Dispose()
            End If
            ' Dropping these references leaves nothing on the closed form pointing at the dataset,
            ' the closed document or the controller.
            mReportDocument = Nothing
            mdsData = Nothing
            mReportController = Nothing
        Catch ex As Exception
            AppState.HandleError(mErrLocation & StringTable.GetString2(340544), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' In export-only and print-only runs the viewer is never added to Controls, so the form's own
    ''' dispose does not reach it.
    ''' </summary>
    Private Sub ReportViewerForm5_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' If the viewer was already disposed along with the form's controls, the IsDisposed test
        ' skips a second Dispose.
        If Not mReportViewer.IsDisposed Then mReportViewer.Dispose()
    End Sub

    ''' <summary>
    ''' Runs inside ShowDialog, after ShowReport has stored the IDs and flags. It builds the whole
    ''' report, then takes exactly one of three outputs: PDF export, printing, or the on-screen
    ''' viewer.
    ''' </summary>
    Private Sub ReportViewerForm5_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Becomes the report file path: the license key followed by a string-table suffix, passed
        ' as it stands to ReportDocument.Load.
        Dim lsFileName As String = ""

        Try
            'Coloring
            Me.Icon = My.Forms.TapeChartForm.Icon

            Me.AllowFormChrome = AppState.allowFormChrome

            'Load the form into the CrystalReportViewer
            lsFileName = AppState.LicenseKey & StringTable.GetString2(340548)

            'Instantiate the data object
            mdsData = New ReportDataSet3
            ' Dataset, controller and document are created before any loader runs, because every
            ' loader reaches them through the fields rather than through parameters.
            mReportController = New ReportController
            mReportDocument = New ReportDocument()
            ' If the file cannot be loaded, the exception jumps to the general Catch below, so
            ' none of the loaders run and the form stays open with an empty viewer.
            mReportDocument.Load(lsFileName)

            'Load the data
            LoadLogo()
            ' LoadStatus must run before LoadStaticText, because the status it stores in
            ' mRecordStatus picks a label there; LoadData, through LoadFees, likewise sets
            ' mMultiplePayments before LoadStaticText reads it.
            LoadStatus()
            ' LoadSignature writes image bytes into a row of mdsData, so it has to run before
            ' SetDataSource binds the dataset.
            LoadSignature()
            LoadData()
            ' Address lines are filled by the controller straight into the document; the 7 is
            ' passed as it stands.
            mReportController.LoadAddressLines(mReportDocument, 7)
            LoadStaticText()
            ' LoadHeaderLayout reads row 0 of a table in mdsData, so that table must hold a row by
            ' now; with none, its own Catch reports the error and the header objects keep their
            ' template settings.
            LoadHeaderLayout()

            'Set the procedural level object with the data
            mReportDocument.SetDataSource(mdsData)

            ' Assigned before the output mode is known; FormClosed clears it again in every run.
            mReportViewer.ReportSource = mReportDocument

            'Save the report as a PDF file and close
            If Me.mViewOnly = True Then
                ' Creates the export folder when it is missing; CreateDirectory also creates any
                ' missing parent folders on the way.
                If Not System.IO.Directory.Exists(AppState.ServerHost) Then
                    System.IO.Directory.CreateDirectory(AppState.ServerHost)
                End If

                ' With ShowParameters on, the file name also carries BranchName; in both layouts
                ' the same ID priority picks the name. If no ID is positive, nothing is exported
                ' but the form still closes.
                If AppSettings.ShowParameters Then
                    If mApplicationID > 0 Then
                        mReportDocument.ExportToDisk(ExportFormatType.PortableDocFormat, AppState.ServerHost & StringTable.GetString2(340552) & AppState.BranchName & StringTable.GetString2(340556) & mApplicationID & StringTable.GetString2(340560))
                    ElseIf mRenewalID > 0 Then
                        mReportDocument.ExportToDisk(ExportFormatType.PortableDocFormat, AppState.ServerHost & StringTable.GetString2(340564) & AppState.BranchName & StringTable.GetString2(340568) & mRenewalID & StringTable.GetString2(340572))
                    ElseIf mTransactionID > 0 Then
                        mReportDocument.ExportToDisk(ExportFormatType.PortableDocFormat, AppState.ServerHost & StringTable.GetString2(340576) & AppState.BranchName & StringTable.GetString2(340580) & mTransactionID & StringTable.GetString2(340584))
                    End If
                ElseIf mApplicationID > 0 Then
                    mReportDocument.ExportToDisk(ExportFormatType.PortableDocFormat, AppState.ServerHost & StringTable.GetString2(340588) & mApplicationID & StringTable.GetString2(340592))
                ElseIf mRenewalID > 0 Then
                    mReportDocument.ExportToDisk(ExportFormatType.PortableDocFormat, AppState.ServerHost & StringTable.GetString2(340596) & mRenewalID & StringTable.GetString2(340600))
                ElseIf mTransactionID > 0 Then
                    mReportDocument.ExportToDisk(ExportFormatType.PortableDocFormat, AppState.ServerHost & StringTable.GetString2(340604) & mTransactionID & StringTable.GetString2(340608))
                End If

                ' Closing from inside Load ends the ShowDialog call, so ShowReport returns to its
                ' caller and FormClosed releases the document.
                Me.Close()
                ' Exit Sub skips the print and viewer steps below.
                Exit Sub
            End If

            'Print the report and close
            If mPrintOnly Then
                ' Crystal's PrintToPrinter takes a copy count, a collate flag, and a start and end
                ' page; 0 and 0 print every page. The copy count is taken from
                ' AppState.DefaultCopies as it stands.
                mReportDocument.PrintToPrinter(AppState.DefaultCopies, True, 0, 0)
                ' Same exit as the export path, taken only when mViewOnly was false.
                Me.Close()
                Exit Sub
            End If

            'Add to the form to view in a dialog box.
            With mReportViewer
                ' Fill docking makes the viewer take the whole client area, and the group tree
                ' panel is hidden.
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            ' This is the only path that puts the viewer into Controls, which is what makes the
            ' report visible in the dialog.
            Me.Controls.Add(mReportViewer)

            ' With ShowParameters on, the controller gets what it needs before replacing the
            ' toolbar buttons: a suffix read from a text object, the formatted reference date, a
            ' report name, a kind code and the document.
            If AppSettings.ShowParameters Then
                With mReportController
                    ' Reads the text object's current text, so it picks up whatever the loaders
                    ' above or the template left there.
                    .FileSuffix = mReportController.FindTextObject(StringTable.GetString2(340612), mReportDocument).Text
                    .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                    .ReportName = StringTable.GetString2(340616)
                    ' Kind codes follow the ID priority: 12 for an application, 11 for a renewal,
                    ' 10 for a transaction; with no positive ID, ReportKind is not assigned here.
                    If mApplicationID > 0 Then
                        .ReportKind = 12
                    ElseIf mRenewalID > 0 Then
                        .ReportKind = 11
                    ElseIf mTransactionID > 0 Then
                        .ReportKind = 10
                    End If
                    .ReportDocument = mReportDocument
                    ' Called only after every property above has been set on the controller.
                    .ReplaceToolbarButtons(mReportViewer)
                End With
            End If

        Catch ex As System.ComponentModel.Win32Exception
            ' A Win32Exception with native code 1223 closes the form without any message; any
            ' other native code is reported.
            If ex.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(mErrLocation & StringTable.GetString2(340620), ex.Message, "")
            End If
        Catch ex As Exception
            ' Any other failure is reported and the form stays open showing whatever was built,
            ' even in export or print runs that had not yet reached Close.
            AppState.HandleError(mErrLocation & StringTable.GetString2(340624), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Entry point for callers. It stores the IDs, the document name and the two output flags, then
    ''' opens the form modally. Load reads these fields, so they must be set before ShowDialog,
    ''' which blocks until the form closes. pbPrint and pbViewOnly are independent; if both are
    ''' true, Load's export test wins and nothing is printed.
    ''' </summary>
    Public Sub ShowReport(ByVal piApplicationID As Integer, ByVal piRenewalID As Integer, ByVal piTransactionID As Integer, ByVal psDocName As String, ByVal pbPrint As Boolean, ByVal pbViewOnly As Boolean)
        Try
            Me.mApplicationID = piApplicationID
            Me.mDocName = psDocName
            Me.mRenewalID = piRenewalID
            Me.mTransactionID = piTransactionID
            Me.mPrintOnly = pbPrint
            Me.mViewOnly = pbViewOnly

            ' ShowDialog raises Load; failures that Load catches itself are reported there and do
            ' not reach this Catch.
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(mErrLocation & StringTable.GetString2(340628), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills the account, contact, amount, fee and payment parts of the report in a fixed order.
    ''' Each helper has its own Catch, so one failing query does not stop the rest; this Catch only
    ''' covers the table reset and the amount lines.
    ''' </summary>
    Private Sub LoadData()

        ' Stays empty when no ID is positive, because then no amount call is made and the amount
        ' text object is set to empty.
        Dim lsAmount As String = ""

        Try
            'Reset my arrays
            mdsData.Tables(StringTable.GetString2(340632)).Rows.Clear()

            ' Both helpers exit early when no ID is positive, leaving their objects with template
            ' text.
            LoadAccountHeader()
            LoadContactName()

            ' The second argument is 1, 2 or 3 for application, renewal or transaction, following
            ' the same ID priority; lsAmount is then written into a text object as it stands.
            If mApplicationID > 0 Then
                mReportController.LoadPaymentAmountOnly(mApplicationID, 1, lsAmount, False)
            ElseIf mRenewalID > 0 Then
                mReportController.LoadPaymentAmountOnly(mRenewalID, 2, lsAmount, False)
            ElseIf mTransactionID > 0 Then
                mReportController.LoadPaymentAmountOnly(mTransactionID, 3, lsAmount, False)
            End If
            mReportController.FindTextObject(StringTable.GetString2(340636), mReportDocument).Text = lsAmount

            ' LoadFees runs before the payment helpers and sets mMultiplePayments, which
            ' LoadStaticText reads after LoadData returns.
            LoadFees()
            LoadPaymentDetails()
            LoadAdditionalDetails()
            LoadPaymentMethods()

        Catch ex As Exception
            AppState.HandleError(mErrLocation & StringTable.GetString2(340640), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Sets the report's fixed labels: values from AppState, string-table texts, templates with a
    ''' token replaced, and suppression of objects that settings turn off. It reads
    ''' mMultiplePayments and mRecordStatus, so Load calls it after LoadStatus and LoadData.
    ''' </summary>
    Private Sub LoadStaticText()

        Dim liIndex As Integer

        Try
            mReportController.FindTextObject(StringTable.GetString2(340644), mReportDocument).Text = AppState.ReportName
            mReportController.FindTextObject(StringTable.GetString2(340648), mReportDocument).Text = AppState.headerText1
            mReportController.FindTextObject(StringTable.GetString2(340652), mReportDocument).Text = AppState.CurrentUser
            mReportController.FindTextObject(StringTable.GetString2(340656), mReportDocument).Text = AppState.ContactInfo
            mReportController.FindTextObject(StringTable.GetString2(340660), mReportDocument).Text = AppState.CurrentModule
            mReportController.SetFieldFont(StringTable.GetString2(340664), mReportDocument)

            ' When the printer is ready, the queue name is shown; otherwise two objects are
            ' suppressed rather than left with their template text.
            If AppState.IsPrinterReady Then
                mReportController.FindTextObject(StringTable.GetString2(340668), mReportDocument).Text = AppState.PrinterQueue
            Else
                mReportController.FindTextObject(StringTable.GetString2(340672), mReportDocument).ObjectFormat.EnableSuppress = True
                mReportController.FindTextObject(StringTable.GetString2(340676), mReportDocument).ObjectFormat.EnableSuppress = True
            End If

            ' Each of these lines takes a string-table template and replaces a token string with
            ' the app name or MessageTokenOne. String.Replace changes every occurrence and returns
            ' the template unchanged when the token is absent.
            mReportController.FindTextObject(StringTable.GetString2(340680), mReportDocument).Text = StringTable.GetString2(340684).Replace(StringTable.GetString2(340688), AppState.AppName)
            mReportController.FindTextObject(StringTable.GetString2(340692), mReportDocument).Text = AppState.AppName
            mReportController.FindTextObject(StringTable.GetString2(340696), mReportDocument).Text = StringTable.GetString2(340700).Replace(StringTable.GetString2(340704), AppState.MessageTokenOne)
            mReportController.FindTextObject(StringTable.GetString2(340708), mReportDocument).Text = StringTable.GetString2(340712).Replace(StringTable.GetString2(340716), AppState.MessageTokenOne)

            ' Only set when LoadFees counted more than one payment; otherwise this object keeps
            ' its template text.
            If mMultiplePayments Then
                mReportController.FindTextObject(StringTable.GetString2(340720), mReportDocument).Text = StringTable.GetString2(340724)
            End If

            mReportController.FindTextObject(StringTable.GetString2(340728), mReportDocument).Text = AppState.ContactEmail
            mReportController.FindTextObject(StringTable.GetString2(340732), mReportDocument).Text = StringTable.GetString2(340736)

            ' Walks AppState.DisplayFlags one character at a time, and position n controls the nth
            ' pair of objects. If the character matches the expected one, a text is set; anything
            ' else suppresses two objects. With a 3-character string, only cases 1 to 3 run, so
            ' the objects for positions 4 and 5 keep their template state. Characters past the
            ' fifth match no Case and are ignored, and an empty string runs no iteration.
            For liIndex = 1 To Len(AppState.DisplayFlags)
                Select Case liIndex
                    Case 1
                        ' Mid(s, i, 1) is the single character at 1-based position i of the flags
                        ' string.
                        If Mid(AppState.DisplayFlags, liIndex, 1) = StringTable.GetString2(340740) Then
                            mReportController.FindTextObject(StringTable.GetString2(340744), mReportDocument).Text = StringTable.GetString2(340748)
                        Else
                            mReportController.FindTextObject(StringTable.GetString2(340752), mReportDocument).ObjectFormat.EnableSuppress = True
                            mReportController.FindTextObject(StringTable.GetString2(340756), mReportDocument).ObjectFormat.EnableSuppress = True
                        End If
                    Case 2
                        If Mid(AppState.DisplayFlags, liIndex, 1) = StringTable.GetString2(340760) Then
                            mReportController.FindTextObject(StringTable.GetString2(340764), mReportDocument).Text = StringTable.GetString2(340768)
                        Else
                            mReportController.FindTextObject(StringTable.GetString2(340772), mReportDocument).ObjectFormat.EnableSuppress = True
                            mReportController.FindTextObject(StringTable.GetString2(340776), mReportDocument).ObjectFormat.EnableSuppress = True
                        End If
                    Case 3
                        If Mid(AppState.DisplayFlags, liIndex, 1) = StringTable.GetString2(340780) Then
                            mReportController.FindTextObject(StringTable.GetString2(340784), mReportDocument).Text = StringTable.GetString2(340788)
                        Else
                            mReportController.FindTextObject(StringTable.GetString2(340792), mReportDocument).ObjectFormat.EnableSuppress = True
                            mReportController.FindTextObject(StringTable.GetString2(340796), mReportDocument).ObjectFormat.EnableSuppress = True
                        End If
                    Case 4
                        If Mid(AppState.DisplayFlags, liIndex, 1) = StringTable.GetString2(340800) Then
                            mReportController.FindTextObject(StringTable.GetString2(340804), mReportDocument).Text = StringTable.GetString2(340808)
                        Else
                            mReportController.FindTextObject(StringTable.GetString2(340812), mReportDocument).ObjectFormat.EnableSuppress = True
                            mReportController.FindTextObject(StringTable.GetString2(340816), mReportDocument).ObjectFormat.EnableSuppress = True
                        End If
                    Case 5
                        If Mid(AppState.DisplayFlags, liIndex, 1) = StringTable.GetString2(340820) Then
                            mReportController.FindTextObject(StringTable.GetString2(340824), mReportDocument).Text = StringTable.GetString2(340828)
                        Else
                            mReportController.FindTextObject(StringTable.GetString2(340832), mReportDocument).ObjectFormat.EnableSuppress = True
                            mReportController.FindTextObject(StringTable.GetString2(340836), mReportDocument).ObjectFormat.EnableSuppress = True
                        End If
                End Select
            Next

            mReportController.FindTextObject(StringTable.GetString2(340840), mReportDocument).Text = StringTable.GetString2(340844)
            mReportController.FindTextObject(StringTable.GetString2(340848), mReportDocument).Text = StringTable.GetString2(340852)
            mReportController.FindTextObject(StringTable.GetString2(340856), mReportDocument).Text = StringTable.GetString2(340860)
            mReportController.FindTextObject(StringTable.GetString2(340864), mReportDocument).Text = StringTable.GetString2(340868)
            mReportController.FindTextObject(StringTable.GetString2(340872), mReportDocument).Text = StringTable.GetString2(340876)
            mReportController.FindTextObject(StringTable.GetString2(340880), mReportDocument).Text = StringTable.GetString2(340884)
            mReportController.FindTextObject(StringTable.GetString2(340888), mReportDocument).Text = StringTable.GetString2(340892)
            mReportController.FindTextObject(StringTable.GetString2(340896), mReportDocument).Text = StringTable.GetString2(340900)
            mReportController.FindTextObject(StringTable.GetString2(340904), mReportDocument).Text = StringTable.GetString2(340908)
            mReportController.FindTextObject(StringTable.GetString2(340912), mReportDocument).Text = StringTable.GetString2(340916)
            mReportController.FindTextObject(StringTable.GetString2(340920), mReportDocument).Text = StringTable.GetString2(340924)
            mReportController.FindTextObject(StringTable.GetString2(340928), mReportDocument).Text = StringTable.GetString2(340932)
            mReportController.FindTextObject(StringTable.GetString2(340936), mReportDocument).Text = StringTable.GetString2(340940)
            mReportController.FindTextObject(StringTable.GetString2(340944), mReportDocument).Text = StringTable.GetString2(340948)
            mReportController.FindTextObject(StringTable.GetString2(340952), mReportDocument).Text = StringTable.GetString2(340956)
            mReportController.FindTextObject(StringTable.GetString2(340960), mReportDocument).Text = StringTable.GetString2(340964)
            mReportController.FindTextObject(StringTable.GetString2(340968), mReportDocument).Text = StringTable.GetString2(340972)
            mReportController.FindTextObject(StringTable.GetString2(340976), mReportDocument).Text = StringTable.GetString2(340980) & AppState.MessageTokenOne
            mReportController.FindTextObject(StringTable.GetString2(340984), mReportDocument).Text = StringTable.GetString2(340988)
            mReportController.FindTextObject(StringTable.GetString2(340992), mReportDocument).Text = StringTable.GetString2(340996)
            mReportController.FindTextObject(StringTable.GetString2(341000), mReportDocument).Text = StringTable.GetString2(341004)

            ' The first text applies only to a renewal run with no application ID whose LoadStatus
            ' result was 2. For example, a renewal with status 2 takes the first text, while the
            ' same renewal with status 1, or any run with an application ID, takes the Else text.
            If mRenewalID > 0 And mApplicationID <= 0 And mRecordStatus = 2 Then
                mReportController.FindTextObject(StringTable.GetString2(341008), mReportDocument).Text = StringTable.GetString2(341012)
            Else
                mReportController.FindTextObject(StringTable.GetString2(341016), mReportDocument).Text = StringTable.GetString2(341020)
            End If

            mReportController.FindTextObject(StringTable.GetString2(341024), mReportDocument).Text = AppState.MessageTokenOne & StringTable.GetString2(341028)
            mReportController.FindTextObject(StringTable.GetString2(341032), mReportDocument).Text = StringTable.GetString2(341036)
            mReportController.FindTextObject(StringTable.GetString2(341040), mReportDocument).Text = StringTable.GetString2(341044)

        Catch ex As Exception
            AppState.HandleError(mErrLocation & StringTable.GetString2(341048), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Chooses between two header layouts, depending on whether one column in row 0 of a dataset
    ''' table is DBNull.
    ''' </summary>
    Private Sub LoadHeaderLayout()
        Try
            ' Rows(0) needs at least one row; an empty table raises an exception that the Catch
            ' reports, and neither layout is applied.
            If Not IsDBNull(mdsData.Tables(StringTable.GetString2(341052)).Rows(0)(StringTable.GetString2(341056))) Then
                ' Non-null case: the controller sets the headers from four keys, four text
                ' objects, a picture and a line are suppressed, and another picture is shown at
                ' 11520 by 1270 twips from left 0, eight inches wide in Crystal's units.
                mReportController.SetReportHeaders(mReportDocument, StringTable.GetString2(341060), StringTable.GetString2(341064), StringTable.GetString2(341068), StringTable.GetString2(341072))
                mReportController.FindTextObject(StringTable.GetString2(341076), mReportDocument).ObjectFormat.EnableSuppress = True
                mReportController.FindTextObject(StringTable.GetString2(341080), mReportDocument).ObjectFormat.EnableSuppress = True
                mReportController.FindTextObject(StringTable.GetString2(341084), mReportDocument).ObjectFormat.EnableSuppress = True
                mReportController.FindTextObject(StringTable.GetString2(341088), mReportDocument).ObjectFormat.EnableSuppress = True
                mReportController.FindBlobFieldObject(StringTable.GetString2(341092), mReportDocument).ObjectFormat.EnableSuppress = True
                mReportController.FindLineObject(StringTable.GetString2(341096), mReportDocument).ObjectFormat.EnableSuppress = True
                With mReportController.FindBlobFieldObject(StringTable.GetString2(341100), mReportDocument)
                    .ObjectFormat.EnableSuppress = False
                    .Height = 1270
                    .Width = 11520
                    .Left = 0
                End With
            Else
                ' Null case: the whole section named by the key is suppressed, together with a
                ' picture.
                mReportDocument.ReportDefinition.Sections(StringTable.GetString2(341104)).SectionFormat.EnableSuppress = True
                mReportController.FindBlobFieldObject(StringTable.GetString2(341108), mReportDocument).ObjectFormat.EnableSuppress = True
            End If
        Catch ex As Exception
            AppState.HandleError(mErrLocation & StringTable.GetString2(341112), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Only renewals have a record status here. For a renewal the controller returns it from the ID
    ''' and the document, and mRecordStatus keeps it for LoadStaticText; every other run suppresses
    ''' the two status objects.
    ''' </summary>
    Private Sub LoadStatus()
        Try
            If mRenewalID > 0 Then
                mRecordStatus = mReportController.LoadRecordStatus(mRenewalID, mReportDocument)
            Else
                mReportController.FindTextObject(StringTable.GetString2(341116), mReportDocument).ObjectFormat.EnableSuppress = True
                mReportController.FindTextObject(StringTable.GetString2(341120), mReportDocument).ObjectFormat.EnableSuppress = True
            End If
        Catch ex As Exception
            AppState.HandleError(mErrLocation & StringTable.GetString2(341124), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows how the record was paid. One query returns the payment rows for the chosen ID. Card
    ''' rows are looked up through the gateway and written into one text object, and the method text
    ''' shows either the single row's method or a fixed text for several rows. With no rows, nothing
    ''' is set.
    ''' </summary>
    Private Sub LoadPaymentMethods()

        Dim loCommand As SqlClient.SqlCommand
        Dim loReader As SqlClient.SqlDataReader
        Dim liCount As Integer
        Dim liID As Integer
        Dim loGateway As ZALDETIAPaymentGateway.ASIPG
        Dim loPayment As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim lsPaymentMethod As String
        Dim lsSQL As String = ""

        ' Locals start as Nothing so the Finally block can test them even when the Try fails
        ' before they are assigned.
        lsPaymentMethod = ""
        loReader = Nothing
        loCommand = Nothing
        loGateway = Nothing
        loPayment = Nothing

        Try
            If mApplicationID > 0 Then
                lsSQL = StringTable.GetString2(341128)
                liID = mApplicationID
            ElseIf mRenewalID > 0 Then
                lsSQL = StringTable.GetString2(341132)
                liID = mRenewalID
            ElseIf mTransactionID > 0 Then
                lsSQL = StringTable.GetString2(341136)
                liID = mTransactionID
            End If
            ' The shared tail is appended only when a base query was chosen, so with no positive
            ' ID lsSQL stays blank and liID stays 0.
            If lsSQL.Trim() <> "" Then
                lsSQL &= StringTable.GetString2(341140)
            End If

            loCommand = New SqlClient.SqlCommand
            With loCommand
                ' The shared connection is used as it stands: ExecuteReader needs it to be open
                ' already, and it is not closed here, so later loaders keep using it.
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lsSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(341144), liID)
                ' Two parameters: the chosen ID, and the numeric Renewal payment category, which
                ' is passed for every record kind.
                .Parameters.AddWithValue(StringTable.GetString2(341148), gEnumPaymentCategorys.Renewal)
                loReader = .ExecuteReader()
                If loReader.HasRows Then
                    While loReader.Read()
                        ' A row gets a gateway lookup when one column converts to 3 and another is
                        ' positive by Val. VB's And evaluates both tests, and CInt on a DBNull
                        ' column raises an InvalidCastException that the general Catch reports.
                        If CInt(loReader(StringTable.GetString2(341152))) = 3 And Val(loReader(StringTable.GetString2(341156))) > 0 Then
                            ' A new gateway object is built for each qualifying row from the
                            ' AppState connection settings and flags.
                            loGateway = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayHost, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
                            loPayment = loGateway.GetPaymentID(CInt(Val(loReader(StringTable.GetString2(341160)))), Nothing)
                            ' Each qualifying row overwrites the same text object, so with two
                            ' card rows the second row's card is the one shown. The text is a row
                            ' column, then the card number grouped in fours by SalesHelpers, then
                            ' the expiry month and year, joined by string-table pieces.
                            mReportController.FindTextObject(StringTable.GetString2(341164), mReportDocument).Text = loReader(StringTable.GetString2(341168)) & StringTable.GetString2(341172) & SalesHelpers.FormatInGroupsOfFour(loPayment.CardNumber) & StringTable.GetString2(341176) & loPayment.ExpMonth & StringTable.GetString2(341180) & loPayment.ExpYear
                        End If
                        ' liCount counts every row, card or not, and lsPaymentMethod keeps the
                        ' last row's trimmed value. For example, three rows give the fixed
                        ' multi-payment text, while one row gives its own method.
                        liCount += 1
                        lsPaymentMethod = loReader(StringTable.GetString2(341184)).ToString().Trim()
                    End While
                    If liCount > 1 Then
                        mReportController.FindTextObject(StringTable.GetString2(341188), mReportDocument).Text = StringTable.GetString2(341192)
                    Else
                        mReportController.FindTextObject(StringTable.GetString2(341196), mReportDocument).Text = lsPaymentMethod
                    End If
                End If
            End With

        Catch ex As SqlClient.SqlException
            AppState.HandleError(mErrLocation & StringTable.GetString2(341200), ex.Message, lsSQL & StringTable.GetString2(341204) & liID)
        Catch ex As Exception
            AppState.HandleError(mErrLocation & StringTable.GetString2(341208), ex.Message, "")
        Finally
            ' Closing the reader matters because the connection is shared: unless it allows
            ' multiple active result sets, the next loader cannot open a reader while this one is
            ' still open.
            If loReader IsNot Nothing Then
                If Not loReader.IsClosed Then
                    loReader.Close()
                End If
                loReader = Nothing
            End If
            If loCommand IsNot Nothing Then
                loCommand.Parameters.Clear()
                loCommand = Nothing
            End If
            ' Setting the gateway and response locals to Nothing only drops the references;
            ' nothing is disposed.
            If loGateway IsNot Nothing Then
                loGateway = Nothing
            End If
            If loPayment IsNot Nothing Then
                loPayment = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Fills five detail objects from the first row of one query. Each empty column is replaced by
    ''' a string-table fallback, and when the query returns no rows, all five keep their template
    ''' text.
    ''' </summary>
    Private Sub LoadAdditionalDetails()

        Dim loCommand As SqlClient.SqlCommand
        Dim loReader As SqlClient.SqlDataReader
        Dim liID As Integer
        Dim lsSQL As String = ""

        loReader = Nothing
        loCommand = Nothing

        Try
            lsSQL = StringTable.GetString2(341212)
            If mApplicationID > 0 Then
                lsSQL &= StringTable.GetString2(341216)
                liID = mApplicationID
            ElseIf mRenewalID > 0 Then
                lsSQL &= StringTable.GetString2(341220)
                liID = mRenewalID
            ElseIf mTransactionID > 0 Then
                lsSQL &= StringTable.GetString2(341224)
                liID = mTransactionID
            End If

            loCommand = New SqlClient.SqlCommand
            With loCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lsSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(341228), liID)
                loReader = .ExecuteReader()
                If loReader.HasRows Then
                    loReader.Read()
                    ' Each test compares the column with the empty string: a nonempty value is
                    ' shown as read, otherwise the fallback text is used.
                    If loReader(StringTable.GetString2(341232)) <> "" Then
                        mReportController.FindTextObject(StringTable.GetString2(341236), mReportDocument).Text = CStr(loReader(StringTable.GetString2(341240)))
                    Else
                        mReportController.FindTextObject(StringTable.GetString2(341244), mReportDocument).Text = StringTable.GetString2(341248)
                    End If
                    If loReader(StringTable.GetString2(341252)) <> "" Then
                        mReportController.FindTextObject(StringTable.GetString2(341256), mReportDocument).Text = CStr(loReader(StringTable.GetString2(341260)))
                    Else
                        mReportController.FindTextObject(StringTable.GetString2(341264), mReportDocument).Text = StringTable.GetString2(341268)
                    End If
                    If loReader(StringTable.GetString2(341272)) <> "" Then
                        mReportController.FindTextObject(StringTable.GetString2(341276), mReportDocument).Text = CStr(loReader(StringTable.GetString2(341280)))
                    Else
                        mReportController.FindTextObject(StringTable.GetString2(341284), mReportDocument).Text = StringTable.GetString2(341288)
                    End If
                    If loReader(StringTable.GetString2(341292)) <> "" Then
                        ' This one appends instead of replacing: the column, or the fallback, is
                        ' added after the current text of another object. The result depends on
                        ' what the template or an earlier step left there, and running this twice
                        ' on one document would append twice.
                        mReportController.FindTextObject(StringTable.GetString2(341296), mReportDocument).Text = mReportController.FindTextObject(StringTable.GetString2(341300), mReportDocument).Text & StringTable.GetString2(341304) & loReader(StringTable.GetString2(341308))
                    Else
                        mReportController.FindTextObject(StringTable.GetString2(341312), mReportDocument).Text = mReportController.FindTextObject(StringTable.GetString2(341316), mReportDocument).Text & StringTable.GetString2(341320)
                    End If
                    If loReader(StringTable.GetString2(341324)) <> "" Then
                        mReportController.FindTextObject(StringTable.GetString2(341328), mReportDocument).Text = CStr(loReader(StringTable.GetString2(341332)))
                    Else
                        mReportController.FindTextObject(StringTable.GetString2(341336), mReportDocument).Text = StringTable.GetString2(341340)
                    End If
                End If
            End With

        Catch ex As SqlClient.SqlException
            AppState.HandleError(mErrLocation & StringTable.GetString2(341344), ex.Message, lsSQL & StringTable.GetString2(341348) & liID)
        Catch ex As Exception
            AppState.HandleError(mErrLocation & StringTable.GetString2(341352), ex.Message, "")
        Finally
            If loReader IsNot Nothing Then
                If Not loReader.IsClosed Then
                    loReader.Close()
                End If
                loReader = Nothing
            End If
            If loCommand IsNot Nothing Then
                loCommand.Parameters.Clear()
                loCommand = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Fills the payment block from the first payment row. When a type column is 1, card details
    ''' come from the gateway if a payment ID is positive, and are blanked otherwise. Any other
    ''' value shows two row columns and a date. A final object is set from the row in both cases;
    ''' with no rows, nothing is set.
    ''' </summary>
    Private Sub LoadPaymentDetails()

        Dim loCommand As SqlClient.SqlCommand
        Dim loReader As SqlClient.SqlDataReader
        Dim liID As Integer
        Dim loGateway As ZALDETIAPaymentGateway.ASIPG
        Dim loPayment As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim lsSQL As String = ""

        loCommand = Nothing
        loReader = Nothing
        loGateway = Nothing
        loPayment = Nothing

        Try
            lsSQL = StringTable.GetString2(341356)
            If mApplicationID > 0 Then
                lsSQL &= StringTable.GetString2(341360)
                liID = mApplicationID
            ElseIf mRenewalID > 0 Then
                lsSQL &= StringTable.GetString2(341364)
                liID = mRenewalID
            ElseIf mTransactionID > 0 Then
                lsSQL &= StringTable.GetString2(341368)
                liID = mTransactionID
            End If
            ' The full query text is base + per-kind clause + common tail, with the ID passed as a
            ' parameter.
            lsSQL &= StringTable.GetString2(341372)

            loCommand = New SqlClient.SqlCommand
            With loCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lsSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(341376), liID)
                loReader = .ExecuteReader()
                If loReader.HasRows Then
                    loReader.Read()
                    ' Val gives 0 for empty or non-numeric text, so such a type value takes the
                    ' non-card branch.
                    If Val(loReader(StringTable.GetString2(341380))) = 1 Then
                        If Val(loReader(StringTable.GetString2(341384))) > 0 Then
                            loGateway = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayHost, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
                            ' CInt(Val(...)) turns the stored ID into an Integer; a value outside
                            ' Integer range raises an OverflowException, which the general Catch
                            ' reports.
                            loPayment = loGateway.GetPaymentID(CInt(Val(loReader(StringTable.GetString2(341388)))), Nothing)
                            mReportController.FindTextObject(StringTable.GetString2(341392), mReportDocument).Text = SalesHelpers.FormatInGroupsOfFour(loPayment.CardNumber)
                            mReportController.FindTextObject(StringTable.GetString2(341396), mReportDocument).Text = loPayment.ExpMonth & StringTable.GetString2(341400) & loPayment.ExpYear
                            mReportController.FindTextObject(StringTable.GetString2(341404), mReportDocument).Text = StringTable.GetString2(341408)
                            mReportController.FindTextObject(StringTable.GetString2(341412), mReportDocument).Text = loPayment.Country
                        Else
                            ' Without a positive payment ID, the three card objects are emptied so
                            ' no template text prints, and a fixed text is shown.
                            mReportController.FindTextObject(StringTable.GetString2(341416), mReportDocument).Text = ""
                            mReportController.FindTextObject(StringTable.GetString2(341420), mReportDocument).Text = ""
                            mReportController.FindTextObject(StringTable.GetString2(341424), mReportDocument).Text = ""
                            mReportController.FindTextObject(StringTable.GetString2(341428), mReportDocument).Text = StringTable.GetString2(341432)
                        End If
                    Else
                        mReportController.FindTextObject(StringTable.GetString2(341436), mReportDocument).Text = CStr(loReader(StringTable.GetString2(341440)))
                        mReportController.FindTextObject(StringTable.GetString2(341444), mReportDocument).Text = CStr(loReader(StringTable.GetString2(341448)))
                        ' The date is blank when the first column is DBNull and the second is not
                        ' a date; otherwise the third column goes through CStr and FormatDate, and
                        ' a DBNull there raises an error into the general Catch.
                        If IsDBNull(loReader(StringTable.GetString2(341452))) And Not IsDate(loReader(StringTable.GetString2(341456))) Then
                            mReportController.FindTextObject(StringTable.GetString2(341460), mReportDocument).Text = ""
                        Else
                            mReportController.FindTextObject(StringTable.GetString2(341464), mReportDocument).Text = DateFormatting.FormatDate(CStr(loReader(StringTable.GetString2(341468))), True, True, True)
                        End If
                        mReportController.FindTextObject(StringTable.GetString2(341472), mReportDocument).Text = StringTable.GetString2(341476)
                    End If
                    ' Set in both branches whenever a row was read.
                    mReportController.FindTextObject(StringTable.GetString2(341480), mReportDocument).Text = CStr(loReader(StringTable.GetString2(341484)))
                End If
            End With

        Catch ex As SqlClient.SqlException
            AppState.HandleError(mErrLocation & StringTable.GetString2(341488), ex.Message, lsSQL & StringTable.GetString2(341492) & liID)
        Catch ex As Exception
            AppState.HandleError(mErrLocation & StringTable.GetString2(341496), ex.Message, "")
        Finally
            If loReader IsNot Nothing Then
                If Not loReader.IsClosed Then
                    loReader.Close()
                End If
                loReader = Nothing
            End If
            If loCommand IsNot Nothing Then
                loCommand.Parameters.Clear()
                loCommand = Nothing
            End If
            If loGateway IsNot Nothing Then
                loGateway = Nothing
            End If
            If loPayment IsNot Nothing Then
                loPayment = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Works out the fee shown as the mean paid amount, plus the payment method text. Applications
    ''' and renewals first look up a batch ID. With no batch, the per-record query counts only paid
    ''' rows; with a batch, a two-parameter query counts every row and also replaces mDocName.
    ''' Transactions use one query that counts every row. Each branch divides the sum by the count
    ''' and sets mMultiplePayments when the count exceeds 1.
    ''' </summary>
    Private Sub LoadFees()

        Dim loCommand As SqlClient.SqlCommand
        Dim loReader As SqlClient.SqlDataReader
        Dim liBatchID As Integer
        Dim liID As Integer
        Dim lsSQL As String = ""

        loReader = Nothing
        loCommand = Nothing

        Try
            If mApplicationID > 0 Or mRenewalID > 0 Then
                If mApplicationID > 0 Then
                    ' The Integer ID is appended to the text, so this lookup needs no parameter;
                    ' the trailing empty string adds nothing.
                    lsSQL = StringTable.GetString2(341500) & mApplicationID & ""
                ElseIf mRenewalID > 0 Then
                    lsSQL = StringTable.GetString2(341504) & mRenewalID & ""
                End If
                If lsSQL <> "" Then
                    ' Val of the returned text is 0 when the lookup returns empty or non-numeric
                    ' text, which sends the run into the no-batch branch.
                    liBatchID = CInt(Val(DatabaseModule.QueryString(lsSQL)))
                End If

                If liBatchID = 0 Then
                    If mApplicationID > 0 Then
                        lsSQL = StringTable.GetString2(341508)
                        liID = mApplicationID
                    ElseIf mRenewalID > 0 Then
                        lsSQL = StringTable.GetString2(341512)
                        liID = mRenewalID
                    End If

                    loCommand = New SqlClient.SqlCommand
                    With loCommand
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = lsSQL
                        .Parameters.Clear()
                        .Parameters.AddWithValue(StringTable.GetString2(341516), liID)
                        loReader = .ExecuteReader()
                        While loReader.Read()
                            ' Only rows whose flag column is True add their amount and a count;
                            ' other rows only update mPaymentMethod, so the last row's method is
                            ' shown even if that row was not counted.
                            If loReader(StringTable.GetString2(341520)) = True Then
                                mTotalFeePaid += Val(loReader(StringTable.GetString2(341524)))
                                mPaymentCount += 1
                            End If
                            mPaymentMethod = CStr(loReader(StringTable.GetString2(341528)))
                        End While
                    End With
                    ' These cleanups set the locals to Nothing, so the later blocks after the
                    ' branch and in Finally find Nothing and skip.
                    If loReader IsNot Nothing Then
                        If Not loReader.IsClosed Then
                            loReader.Close()
                        End If
                        loReader = Nothing
                    End If
                    If loCommand IsNot Nothing Then
                        loCommand.Parameters.Clear()
                        loCommand = Nothing
                    End If

                    ' The sum is divided by the count. For example, two paid rows of 40 and 60
                    ' give 100 / 2 = 50. With a count of 0, the Double division 0 / 0 gives NaN,
                    ' NaN > 0 is false, and the PlaceholderText text is shown.
                    mTotalFeePaid /= mPaymentCount
                    If mPaymentCount > 1 Then
                        mMultiplePayments = True
                        mReportController.FindTextObject(StringTable.GetString2(341532), mReportDocument).Text = StringTable.GetString2(341536)
                    Else
                        mReportController.FindTextObject(StringTable.GetString2(341540), mReportDocument).Text = mPaymentMethod
                    End If
                    If mTotalFeePaid > 0 Then
                        ' The format string passed to Format is AppState.AmountFormat as it stands.
                        mReportController.FindTextObject(StringTable.GetString2(341544), mReportDocument).Text = Format(mTotalFeePaid, AppState.AmountFormat)
                    Else
                        mReportController.FindTextObject(StringTable.GetString2(341548), mReportDocument).Text = AppState.PlaceholderText
                    End If
                Else
                    If mApplicationID > 0 Then
                        lsSQL = StringTable.GetString2(341552)
                        liID = mApplicationID
                    ElseIf mRenewalID > 0 Then
                        lsSQL = StringTable.GetString2(341556)
                        liID = mRenewalID
                    End If

                    loCommand = New SqlClient.SqlCommand
                    With loCommand
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = lsSQL
                        .Parameters.Clear()
                        .Parameters.AddWithValue(StringTable.GetString2(341560), liBatchID)
                        .Parameters.AddWithValue(StringTable.GetString2(341564), liID)
                        loReader = .ExecuteReader()
                        While loReader.Read()
                            ' Here every row is counted, but only flagged rows add to the sum. For
                            ' example, a paid row of 80 and an unpaid row of 20 give 80 / 2 = 40,
                            ' and the count of 2 sets mMultiplePayments and the multi-payment
                            ' text.
                            If loReader(StringTable.GetString2(341568)) = True Then
                                mTotalFeePaid += Val(loReader(StringTable.GetString2(341572)))
                            End If
                            mPaymentCount += 1
                            mPaymentMethod = CStr(loReader(StringTable.GetString2(341576)))
                            ' mDocName takes the last row's value and is shown below, replacing
                            ' what ShowReport stored.
                            mDocName = CStr(loReader(StringTable.GetString2(341580)))
                        End While
                    End With
                    If loReader IsNot Nothing Then
                        If Not loReader.IsClosed Then
                            loReader.Close()
                        End If
                        loReader = Nothing
                    End If
                    If loCommand IsNot Nothing Then
                        loCommand.Parameters.Clear()
                        loCommand = Nothing
                    End If

                    ' With no rows the count is 0, and the division takes the same NaN route
                    ' described above, so PlaceholderText is shown.
                    mTotalFeePaid /= mPaymentCount
                    If mPaymentCount > 1 Then
                        mMultiplePayments = True
                        mReportController.FindTextObject(StringTable.GetString2(341584), mReportDocument).Text = StringTable.GetString2(341588)
                    Else
                        mReportController.FindTextObject(StringTable.GetString2(341592), mReportDocument).Text = mPaymentMethod
                    End If
                    mReportController.FindTextObject(StringTable.GetString2(341596), mReportDocument).Text = mDocName
                    If mTotalFeePaid > 0 Then
                        mReportController.FindTextObject(StringTable.GetString2(341600), mReportDocument).Text = Format(mTotalFeePaid, AppState.AmountFormat)
                    Else
                        mReportController.FindTextObject(StringTable.GetString2(341604), mReportDocument).Text = AppState.PlaceholderText
                    End If
                End If

                If loReader IsNot Nothing Then
                    If Not loReader.IsClosed Then
                        loReader.Close()
                    End If
                    loReader = Nothing
                End If
                If loCommand IsNot Nothing Then
                    loCommand.Parameters.Clear()
                    loCommand = Nothing
                End If
            ElseIf mTransactionID > 0 Then
                ' Transactions skip the batch lookup and read their rows directly, counting every
                ' row as the batch branch does.
                lsSQL = StringTable.GetString2(341608)
                liID = mTransactionID

                loCommand = New SqlClient.SqlCommand
                With loCommand
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = lsSQL
                    .Parameters.Clear()
                    .Parameters.AddWithValue(StringTable.GetString2(341612), liID)
                    loReader = .ExecuteReader()
                    While loReader.Read()
                        If loReader(StringTable.GetString2(341616)) = True Then
                            mTotalFeePaid += Val(loReader(StringTable.GetString2(341620)))
                        End If
                        mPaymentCount += 1
                        mPaymentMethod = CStr(loReader(StringTable.GetString2(341624)))
                    End While
                End With
                If loReader IsNot Nothing Then
                    If Not loReader.IsClosed Then
                        loReader.Close()
                    End If
                    loReader = Nothing
                End If
                If loCommand IsNot Nothing Then
                    loCommand.Parameters.Clear()
                    loCommand = Nothing
                End If

                mTotalFeePaid /= mPaymentCount
                If mPaymentCount > 1 Then
                    mMultiplePayments = True
                    mReportController.FindTextObject(StringTable.GetString2(341628), mReportDocument).Text = StringTable.GetString2(341632)
                Else
                    mReportController.FindTextObject(StringTable.GetString2(341636), mReportDocument).Text = mPaymentMethod
                End If
                If mTotalFeePaid > 0 Then
                    mReportController.FindTextObject(StringTable.GetString2(341640), mReportDocument).Text = Format(mTotalFeePaid, AppState.AmountFormat)
                Else
                    mReportController.FindTextObject(StringTable.GetString2(341644), mReportDocument).Text = AppState.PlaceholderText
                End If
            End If

        Catch ex As SqlClient.SqlException
            AppState.HandleError(mErrLocation & StringTable.GetString2(341648), ex.Message, lsSQL)
        Catch ex As Exception
            AppState.HandleError(mErrLocation & StringTable.GetString2(341652), ex.Message, "")
        Finally
            If loReader IsNot Nothing Then
                If Not loReader.IsClosed Then
                    loReader.Close()
                End If
                loReader = Nothing
            End If
            If loCommand IsNot Nothing Then
                loCommand.Parameters.Clear()
                loCommand = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Fills the account header from one row: names, dates with times, five counts, an address
    ''' chosen by type with fallbacks, a date, an amount and two more fields. An earlier existence
    ''' query only sets lbHasRows for the amount rule. The main query is assembled from a payment
    ''' filter and a table name, both of which depend on the record kind.
    ''' </summary>
    Private Sub LoadAccountHeader()

        Dim lbHasRows As Boolean
        Dim loCommand As SqlClient.SqlCommand
        Dim loReader As SqlClient.SqlDataReader
        Dim liID As Integer
        Dim lsAddress2 As String
        Dim lsState As String
        Dim lsPaymentFilter As String
        Dim lsSQL As String = ""
        Dim lsTableName As String = ""
        lsPaymentFilter = ""
        Dim lsCity As String
        Dim lsAddress1 As String = ""
        lsAddress2 = ""
        lsCity = ""
        lsState = ""
        Dim lsPostalCode As String = ""
        lbHasRows = False
        loCommand = Nothing
        loReader = Nothing

        Try
            ' There is nothing to show without a positive ID; Exit Sub still runs the Finally
            ' block.
            If mTransactionID <= 0 And mRenewalID <= 0 And mApplicationID <= 0 Then
                Exit Sub
            End If

            If mApplicationID > 0 Then
                ' The existence query embeds the Integer ID in its text, while the main query
                ' below passes it as a parameter.
                lsSQL = StringTable.GetString2(341656) & mApplicationID
            ElseIf mRenewalID > 0 Then
                lsSQL = StringTable.GetString2(341660) & mRenewalID
            ElseIf mTransactionID > 0 Then
                lsSQL = StringTable.GetString2(341664) & mTransactionID
            End If
            ' lbHasRows only records whether this first query returns rows. Later it decides
            ' whether a zero amount shows PlaceholderText or a formatted 0.
            If lsSQL <> "" AndAlso DatabaseModule.QueryHasRows(lsSQL) Then
                lbHasRows = True
            End If

            If mApplicationID > 0 Then
                lsTableName = StringTable.GetString2(341668)
            ElseIf mRenewalID > 0 Then
                lsTableName = StringTable.GetString2(341672)
            ElseIf mTransactionID > 0 Then
                lsTableName = StringTable.GetString2(341676)
            End If

            If mApplicationID > 0 Then
                ' The filter embeds the numeric value of the Renewal category for every record
                ' kind, joined with string-table pieces.
                lsPaymentFilter = StringTable.GetString2(341680) & gEnumPaymentCategorys.Renewal & StringTable.GetString2(341684)
            ElseIf mRenewalID > 0 Then
                lsPaymentFilter = StringTable.GetString2(341688) & gEnumPaymentCategorys.Renewal & StringTable.GetString2(341692)
            ElseIf mTransactionID > 0 Then
                lsPaymentFilter = StringTable.GetString2(341696) & gEnumPaymentCategorys.Renewal & StringTable.GetString2(341700)
            End If

            If mApplicationID > 0 Then
                ' The main query is prefix + filter + middle + table name + suffix, with each
                ' piece chosen by the same ID priority.
                lsSQL = StringTable.GetString2(341704) & lsPaymentFilter & StringTable.GetString2(341708) & lsTableName & StringTable.GetString2(341712)
                liID = mApplicationID
            ElseIf mRenewalID > 0 Then
                lsSQL = StringTable.GetString2(341716) & lsPaymentFilter & StringTable.GetString2(341720) & lsTableName & StringTable.GetString2(341724)
                liID = mRenewalID
            ElseIf mTransactionID > 0 Then
                lsSQL = StringTable.GetString2(341728) & lsPaymentFilter & StringTable.GetString2(341732) & lsTableName & StringTable.GetString2(341736)
                liID = mTransactionID
            End If

            loCommand = New SqlClient.SqlCommand
            With loCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lsSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(341740), liID)
                loReader = .ExecuteReader()
                If loReader.HasRows Then
                    loReader.Read()
                    With mReportController
                        .FindTextObject(StringTable.GetString2(341744), mReportDocument).Text = CStr(loReader(StringTable.GetString2(341748)))
                        .FindTextObject(StringTable.GetString2(341752), mReportDocument).Text = CStr(loReader(StringTable.GetString2(341756)))
                        .FindTextObject(StringTable.GetString2(341760), mReportDocument).Text = CStr(loReader(StringTable.GetString2(341764)))
                        .FindTextObject(StringTable.GetString2(341768), mReportDocument).Text = CStr(loReader(StringTable.GetString2(341772)))
                        ' Date columns are formatted with ReportDateFormat and followed by a time
                        ' from FormatDateTime; CDate on a DBNull raises an error into the general
                        ' Catch, leaving the later objects unset.
                        .FindTextObject(StringTable.GetString2(341776), mReportDocument).Text = Format(loReader(StringTable.GetString2(341780)), AppState.ReportDateFormat) & StringTable.GetString2(341784) & DateFormatting.FormatDateTime(CDate(loReader(StringTable.GetString2(341788))), True)
                        .FindTextObject(StringTable.GetString2(341792), mReportDocument).Text = Format(loReader(StringTable.GetString2(341796)), AppState.ReportDateFormat) & StringTable.GetString2(341800) & DateFormatting.FormatDateTime(CDate(loReader(StringTable.GetString2(341804))), True)
                        ' Each of the five counts shows 0 for DBNull, otherwise Val of the value,
                        ' turned into text by CStr.
                        .FindTextObject(StringTable.GetString2(341808), mReportDocument).Text = CStr(IIf(IsDBNull(loReader(StringTable.GetString2(341812))), 0, Val(loReader(StringTable.GetString2(341816)))))
                        .FindTextObject(StringTable.GetString2(341820), mReportDocument).Text = CStr(IIf(IsDBNull(loReader(StringTable.GetString2(341824))), 0, Val(loReader(StringTable.GetString2(341828)))))
                        .FindTextObject(StringTable.GetString2(341832), mReportDocument).Text = CStr(IIf(IsDBNull(loReader(StringTable.GetString2(341836))), 0, Val(loReader(StringTable.GetString2(341840)))))
                        .FindTextObject(StringTable.GetString2(341844), mReportDocument).Text = CStr(IIf(IsDBNull(loReader(StringTable.GetString2(341848))), 0, Val(loReader(StringTable.GetString2(341852)))))
                        .FindTextObject(StringTable.GetString2(341856), mReportDocument).Text = CStr(IIf(IsDBNull(loReader(StringTable.GetString2(341860))), 0, Val(loReader(StringTable.GetString2(341864)))))
                        .FindTextObject(StringTable.GetString2(341868), mReportDocument).Text = CStr(loReader(StringTable.GetString2(341872)))
                        .FindTextObject(StringTable.GetString2(341876), mReportDocument).Text = CStr(loReader(StringTable.GetString2(341880)))

                        'Pick the address by its type
                        If loReader(StringTable.GetString2(341884)) = gEnumAddressType.Mailing Then
                            lsAddress1 = CStr(loReader(StringTable.GetString2(341888)))
                            lsAddress2 = CStr(loReader(StringTable.GetString2(341892)))
                            lsCity = CStr(loReader(StringTable.GetString2(341896)))
                            lsState = CStr(loReader(StringTable.GetString2(341900)))
                            lsPostalCode = CStr(loReader(StringTable.GetString2(341904)))
                        ElseIf loReader(StringTable.GetString2(341908)) = gEnumAddressType.Physical Then
                            lsAddress1 = CStr(loReader(StringTable.GetString2(341912)))
                            lsAddress2 = CStr(loReader(StringTable.GetString2(341916)))
                            lsCity = CStr(loReader(StringTable.GetString2(341920)))
                            lsState = CStr(loReader(StringTable.GetString2(341924)))
                            lsPostalCode = CStr(loReader(StringTable.GetString2(341928)))
                        ElseIf loReader(StringTable.GetString2(341932)) = gEnumAddressType.Billing Then
                            lsAddress1 = CStr(loReader(StringTable.GetString2(341936)))
                            lsAddress2 = CStr(loReader(StringTable.GetString2(341940)))
                            lsCity = CStr(loReader(StringTable.GetString2(341944)))
                            lsState = CStr(loReader(StringTable.GetString2(341948)))
                            lsPostalCode = CStr(loReader(StringTable.GetString2(341952)))
                        Else
                            ' A type other than the three named ones reads a fourth set of five
                            ' columns.
                            lsAddress1 = CStr(loReader(StringTable.GetString2(341956)))
                            lsAddress2 = CStr(loReader(StringTable.GetString2(341960)))
                            lsCity = CStr(loReader(StringTable.GetString2(341964)))
                            lsState = CStr(loReader(StringTable.GetString2(341968)))
                            lsPostalCode = CStr(loReader(StringTable.GetString2(341972)))
                        End If

                        ' If all five values from the first pick are empty, a second type test
                        ' picks another column set. Inside each branch, a third set is tried if
                        ' that set is empty too. A type that matches none of the three leaves the
                        ' values empty, and the five objects below are then set to empty strings.
                        If lsAddress1 = "" And lsAddress2 = "" And lsCity = "" And lsState = "" And lsPostalCode = "" Then
                            If loReader(StringTable.GetString2(341976)) = gEnumAddressType.Mailing Then
                                lsAddress1 = CStr(loReader(StringTable.GetString2(341980)))
                                lsAddress2 = CStr(loReader(StringTable.GetString2(341984)))
                                lsCity = CStr(loReader(StringTable.GetString2(341988)))
                                lsState = CStr(loReader(StringTable.GetString2(341992)))
                                lsPostalCode = CStr(loReader(StringTable.GetString2(341996)))
                                If lsAddress1 = "" And lsAddress2 = "" And lsCity = "" And lsState = "" And lsPostalCode = "" Then
                                    lsAddress1 = CStr(loReader(StringTable.GetString2(342000)))
                                    lsAddress2 = CStr(loReader(StringTable.GetString2(342004)))
                                    lsCity = CStr(loReader(StringTable.GetString2(342008)))
                                    lsState = CStr(loReader(StringTable.GetString2(342012)))
                                    lsPostalCode = CStr(loReader(StringTable.GetString2(342016)))
                                End If
                            ElseIf loReader(StringTable.GetString2(342020)) = gEnumAddressType.Physical Then
                                lsAddress1 = CStr(loReader(StringTable.GetString2(342024)))
                                lsAddress2 = CStr(loReader(StringTable.GetString2(342028)))
                                lsCity = CStr(loReader(StringTable.GetString2(342032)))
                                lsState = CStr(loReader(StringTable.GetString2(342036)))
                                lsPostalCode = CStr(loReader(StringTable.GetString2(342040)))
                                If lsAddress1 = "" And lsAddress2 = "" And lsCity = "" And lsState = "" And lsPostalCode = "" Then
                                    lsAddress1 = CStr(loReader(StringTable.GetString2(342044)))
                                    lsAddress2 = CStr(loReader(StringTable.GetString2(342048)))
                                    lsCity = CStr(loReader(StringTable.GetString2(342052)))
                                    lsState = CStr(loReader(StringTable.GetString2(342056)))
                                    lsPostalCode = CStr(loReader(StringTable.GetString2(342060)))
                                End If
                            ElseIf loReader(StringTable.GetString2(342064)) = gEnumAddressType.Billing Then
                                lsAddress1 = CStr(loReader(StringTable.GetString2(342068)))
                                lsAddress2 = CStr(loReader(StringTable.GetString2(342072)))
                                lsCity = CStr(loReader(StringTable.GetString2(342076)))
                                lsState = CStr(loReader(StringTable.GetString2(342080)))
                                lsPostalCode = CStr(loReader(StringTable.GetString2(342084)))
                                If lsAddress1 = "" And lsAddress2 = "" And lsCity = "" And lsState = "" And lsPostalCode = "" Then
                                    lsAddress1 = CStr(loReader(StringTable.GetString2(342088)))
                                    lsAddress2 = CStr(loReader(StringTable.GetString2(342092)))
                                    lsCity = CStr(loReader(StringTable.GetString2(342096)))
                                    lsState = CStr(loReader(StringTable.GetString2(342100)))
                                    lsPostalCode = CStr(loReader(StringTable.GetString2(342104)))
                                End If
                            End If
                        End If

                        .FindTextObject(StringTable.GetString2(342108), mReportDocument).Text = lsAddress1
                        .FindTextObject(StringTable.GetString2(342112), mReportDocument).Text = lsAddress2
                        .FindTextObject(StringTable.GetString2(342116), mReportDocument).Text = lsCity
                        .FindTextObject(StringTable.GetString2(342120), mReportDocument).Text = lsState
                        .FindTextObject(StringTable.GetString2(342124), mReportDocument).Text = lsPostalCode

                        ' The date and the following value are set only when not DBNull; otherwise
                        ' their objects keep their template text.
                        If Not IsDBNull(loReader(StringTable.GetString2(342128))) Then
                            .FindTextObject(StringTable.GetString2(342132), mReportDocument).Text = Format(loReader(StringTable.GetString2(342136)), AppState.ReportDateFormat)
                        End If
                        If Not IsDBNull(loReader(StringTable.GetString2(342140))) Then
                            .FindTextObject(StringTable.GetString2(342144), mReportDocument).Text = CStr(loReader(StringTable.GetString2(342148)))
                        End If
                        ' The amount is shown only when it is positive. Otherwise PlaceholderText is
                        ' shown if the existence query found rows, else 0 in the same format. For
                        ' example, an amount of 0 with rows present shows PlaceholderText.
                        If Val(loReader(StringTable.GetString2(342152))) > 0 Then
                            .FindTextObject(StringTable.GetString2(342156), mReportDocument).Text = Format(CDbl(loReader(StringTable.GetString2(342160))), AppState.AmountFormat)
                        ElseIf lbHasRows Then
                            .FindTextObject(StringTable.GetString2(342164), mReportDocument).Text = AppState.PlaceholderText
                        Else
                            .FindTextObject(StringTable.GetString2(342168), mReportDocument).Text = Format(0, AppState.AmountFormat)
                        End If
                        .FindTextObject(StringTable.GetString2(342172), mReportDocument).Text = CStr(loReader(StringTable.GetString2(342176)))
                        .FindTextObject(StringTable.GetString2(342180), mReportDocument).Text = CStr(loReader(StringTable.GetString2(342184)))
                    End With
                End If
            End With

        Catch ex As SqlClient.SqlException
            AppState.HandleError(mErrLocation & StringTable.GetString2(342188), ex.Message, lsSQL & StringTable.GetString2(342192) & liID)
        Catch ex As Exception
            AppState.HandleError(mErrLocation & StringTable.GetString2(342196), ex.Message, "")
        Finally
            If loReader IsNot Nothing Then
                If Not loReader.IsClosed Then
                    loReader.Close()
                End If
                loReader = Nothing
            End If
            If loCommand IsNot Nothing Then
                loCommand.Parameters.Clear()
                loCommand = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Picks one display name from the first row. It tries columns in order until one is nonempty,
    ''' with the order depending on a type column (1, 3 or other), and finally builds a name from
    ''' parts. The result, empty or not, goes into one text object; with no positive ID, the method
    ''' exits before touching that object.
    ''' </summary>
    Private Sub LoadContactName()

        Dim lbUsedAlternate As Boolean
        Dim loCommand As SqlClient.SqlCommand
        Dim loReader As SqlClient.SqlDataReader
        Dim liType As Integer
        Dim liID As Integer
        Dim lsName As String
        Dim lsSQL As String = ""

        lbUsedAlternate = False
        loCommand = Nothing
        loReader = Nothing
        lsName = ""

        Try
            If mTransactionID <= 0 And mRenewalID <= 0 And mApplicationID <= 0 Then
                Exit Sub
            End If

            lsSQL = StringTable.GetString2(342200)
            If mApplicationID > 0 Then
                lsSQL &= StringTable.GetString2(342204)
                liID = mApplicationID
            ElseIf mRenewalID > 0 Then
                lsSQL &= StringTable.GetString2(342208)
                liID = mRenewalID
            ElseIf mTransactionID > 0 Then
                lsSQL &= StringTable.GetString2(342212)
                liID = mTransactionID
            End If

            loCommand = New SqlClient.SqlCommand
            With loCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lsSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(342216), liID)
                loReader = .ExecuteReader()
                If loReader.HasRows Then
                    loReader.Read()
                    ' Val turns an empty or non-numeric type into 0, which takes the branches for
                    ' other types.
                    liType = CInt(Val(loReader(StringTable.GetString2(342220))))
                    If liType = 1 Then
                        lsName = CStr(loReader(StringTable.GetString2(342224)))
                        If lsName = "" Then
                            lsName = CStr(loReader(StringTable.GetString2(342228)))
                        End If
                    ElseIf liType = 3 Then
                        lsName = CStr(loReader(StringTable.GetString2(342232)))
                    Else
                        lsName = CStr(loReader(StringTable.GetString2(342236)))
                        If lsName = "" Then
                            lsName = CStr(loReader(StringTable.GetString2(342240)))
                        End If
                    End If
                    ' This fallback column is tried for all three types once the type-specific
                    ' columns are empty.
                    If lsName = "" Then
                        lsName = CStr(loReader(StringTable.GetString2(342244)))
                    End If

                    If lsName = "" Then
                        If liType = 1 Then
                            lsName = CStr(loReader(StringTable.GetString2(342248)))
                            ' lbUsedAlternate records that the alternate column supplied the name;
                            ' the name is then nonempty, so the build-from-parts blocks below are
                            ' skipped.
                            If lsName = "" Then
                                lsName = CStr(loReader(StringTable.GetString2(342252)))
                                If lsName <> "" Then
                                    lbUsedAlternate = True
                                End If
                            End If
                            If lsName = "" Then
                                lsName = ""
                                ' The name is built from parts. The first part is used only when
                                ' it is nonempty or positive by Val, the second is wrapped in two
                                ' string-table pieces, the third is appended as read, and the
                                ' fourth follows a separator. For example, with only the third
                                ' part set, the name is that part alone.
                                lsName = IIf(loReader(StringTable.GetString2(342256)) <> "" Or Val(loReader(StringTable.GetString2(342260))) > 0, loReader(StringTable.GetString2(342264)), "")
                                If loReader(StringTable.GetString2(342268)) <> "" Then
                                    lsName = lsName & StringTable.GetString2(342272) & loReader(StringTable.GetString2(342276)) & StringTable.GetString2(342280)
                                End If
                                If loReader(StringTable.GetString2(342284)) <> "" Then
                                    lsName = lsName & loReader(StringTable.GetString2(342288))
                                End If
                                If loReader(StringTable.GetString2(342292)) <> "" Then
                                    lsName = lsName & StringTable.GetString2(342296) & loReader(StringTable.GetString2(342300))
                                End If
                            End If
                            ' If building from the first set of parts gave nothing, a second set
                            ' of part columns is combined the same way.
                            If Not lbUsedAlternate And lsName = "" Then
                                lsName = ""
                                lsName = IIf(loReader(StringTable.GetString2(342304)) <> "" Or Val(loReader(StringTable.GetString2(342308))) > 0, loReader(StringTable.GetString2(342312)), "")
                                If loReader(StringTable.GetString2(342316)) <> "" Then
                                    lsName = lsName & StringTable.GetString2(342320) & loReader(StringTable.GetString2(342324)) & StringTable.GetString2(342328)
                                End If
                                If loReader(StringTable.GetString2(342332)) <> "" Then
                                    lsName = lsName & loReader(StringTable.GetString2(342336))
                                End If
                                If loReader(StringTable.GetString2(342340)) <> "" Then
                                    lsName = lsName & StringTable.GetString2(342344) & loReader(StringTable.GetString2(342348))
                                End If
                            ElseIf lsName = "" Then
                                lsName = ""
                                lsName = IIf(loReader(StringTable.GetString2(342352)) <> "" Or Val(loReader(StringTable.GetString2(342356))) > 0, loReader(StringTable.GetString2(342360)), "")
                                If loReader(StringTable.GetString2(342364)) <> "" Then
                                    lsName = lsName & StringTable.GetString2(342368) & loReader(StringTable.GetString2(342372)) & StringTable.GetString2(342376)
                                End If
                                If loReader(StringTable.GetString2(342380)) <> "" Then
                                    lsName = lsName & loReader(StringTable.GetString2(342384))
                                End If
                                If loReader(StringTable.GetString2(342388)) <> "" Then
                                    lsName = lsName & StringTable.GetString2(342392) & loReader(StringTable.GetString2(342396))
                                End If
                            End If
                        ElseIf liType = 3 Then
                            ' Type 3 follows the same chain as type 1 with its own columns, and
                            ' the Else branch for other types does the same again.
                            lsName = CStr(loReader(StringTable.GetString2(342400)))
                            If lsName = "" Then
                                lsName = CStr(loReader(StringTable.GetString2(342404)))
                                If lsName <> "" Then
                                    lbUsedAlternate = True
                                End If
                            End If
                            If lsName = "" Then
                                lsName = ""
                                lsName = IIf(loReader(StringTable.GetString2(342408)) <> "" Or Val(loReader(StringTable.GetString2(342412))) > 0, loReader(StringTable.GetString2(342416)), "")
                                If loReader(StringTable.GetString2(342420)) <> "" Then
                                    lsName = lsName & StringTable.GetString2(342424) & loReader(StringTable.GetString2(342428)) & StringTable.GetString2(342432)
                                End If
                                If loReader(StringTable.GetString2(342436)) <> "" Then
                                    lsName = lsName & loReader(StringTable.GetString2(342440))
                                End If
                                If loReader(StringTable.GetString2(342444)) <> "" Then
                                    lsName = lsName & StringTable.GetString2(342448) & loReader(StringTable.GetString2(342452))
                                End If
                            End If
                            If Not lbUsedAlternate And lsName = "" Then
                                lsName = ""
                                lsName = IIf(loReader(StringTable.GetString2(342456)) <> "" Or Val(loReader(StringTable.GetString2(342460))) > 0, loReader(StringTable.GetString2(342464)), "")
                                If loReader(StringTable.GetString2(342468)) <> "" Then
                                    lsName = lsName & StringTable.GetString2(342472) & loReader(StringTable.GetString2(342476)) & StringTable.GetString2(342480)
                                End If
                                If loReader(StringTable.GetString2(342484)) <> "" Then
                                    lsName = lsName & loReader(StringTable.GetString2(342488))
                                End If
                                If loReader(StringTable.GetString2(342492)) <> "" Then
                                    lsName = lsName & StringTable.GetString2(342496) & loReader(StringTable.GetString2(342500))
                                End If
                            ElseIf lsName = "" Then
                                lsName = ""
                                lsName = IIf(loReader(StringTable.GetString2(342504)) <> "" Or Val(loReader(StringTable.GetString2(342508))) > 0, loReader(StringTable.GetString2(342512)), "")
                                If loReader(StringTable.GetString2(342516)) <> "" Then
                                    lsName = lsName & StringTable.GetString2(342520) & loReader(StringTable.GetString2(342524)) & StringTable.GetString2(342528)
                                End If
                                If loReader(StringTable.GetString2(342532)) <> "" Then
                                    lsName = lsName & loReader(StringTable.GetString2(342536))
                                End If
                                If loReader(StringTable.GetString2(342540)) <> "" Then
                                    lsName = lsName & StringTable.GetString2(342544) & loReader(StringTable.GetString2(342548))
                                End If
                            End If
                        Else
                            lsName = CStr(loReader(StringTable.GetString2(342552)))
                            If lsName = "" Then
                                lsName = CStr(loReader(StringTable.GetString2(342556)))
                                If lsName <> "" Then
                                    lbUsedAlternate = True
                                End If
                            End If
                            If lsName = "" Then
                                lsName = ""
                                lsName = IIf(loReader(StringTable.GetString2(342560)) <> "" Or Val(loReader(StringTable.GetString2(342564))) > 0, loReader(StringTable.GetString2(342568)), "")
                                If loReader(StringTable.GetString2(342572)) <> "" Then
                                    lsName = lsName & StringTable.GetString2(342576) & loReader(StringTable.GetString2(342580)) & StringTable.GetString2(342584)
                                End If
                                If loReader(StringTable.GetString2(342588)) <> "" Then
                                    lsName = lsName & loReader(StringTable.GetString2(342592))
                                End If
                                If loReader(StringTable.GetString2(342596)) <> "" Then
                                    lsName = lsName & StringTable.GetString2(342600) & loReader(StringTable.GetString2(342604))
                                End If
                            End If
                            If Not lbUsedAlternate And lsName = "" Then
                                lsName = ""
                                lsName = IIf(loReader(StringTable.GetString2(342608)) <> "" Or Val(loReader(StringTable.GetString2(342612))) > 0, loReader(StringTable.GetString2(342616)), "")
                                If loReader(StringTable.GetString2(342620)) <> "" Then
                                    lsName = lsName & StringTable.GetString2(342624) & loReader(StringTable.GetString2(342628)) & StringTable.GetString2(342632)
                                End If
                                If loReader(StringTable.GetString2(342636)) <> "" Then
                                    lsName = lsName & loReader(StringTable.GetString2(342640))
                                End If
                                If loReader(StringTable.GetString2(342644)) <> "" Then
                                    lsName = lsName & StringTable.GetString2(342648) & loReader(StringTable.GetString2(342652))
                                End If
                            ElseIf lsName = "" Then
                                lsName = ""
                                lsName = IIf(loReader(StringTable.GetString2(342656)) <> "" Or Val(loReader(StringTable.GetString2(342660))) > 0, loReader(StringTable.GetString2(342664)), "")
                                If loReader(StringTable.GetString2(342668)) <> "" Then
                                    lsName = lsName & StringTable.GetString2(342672) & loReader(StringTable.GetString2(342676)) & StringTable.GetString2(342680)
                                End If
                                If loReader(StringTable.GetString2(342684)) <> "" Then
                                    lsName = lsName & loReader(StringTable.GetString2(342688))
                                End If
                                If loReader(StringTable.GetString2(342692)) <> "" Then
                                    lsName = lsName & StringTable.GetString2(342696) & loReader(StringTable.GetString2(342700))
                                End If
                            End If
                        End If
                    End If
                End If
            End With
            ' Written even when empty, which replaces the template text with nothing.
            mReportController.FindTextObject(StringTable.GetString2(342704), mReportDocument).Text = lsName

        Catch ex As SqlClient.SqlException
            AppState.HandleError(mErrLocation & StringTable.GetString2(342708), ex.Message, lsSQL & StringTable.GetString2(342712) & liID)
        Catch ex As Exception
            AppState.HandleError(mErrLocation & StringTable.GetString2(342716), ex.Message, "")
        Finally
            If loReader IsNot Nothing Then
                If Not loReader.IsClosed Then
                    loReader.Close()
                End If
                loReader = Nothing
            End If
            If loCommand IsNot Nothing Then
                loCommand.Parameters.Clear()
                loCommand = Nothing
            End If
            lbUsedAlternate = False
        End Try

    End Sub

    ''' <summary>
    ''' Loads the logo row into the dataset and lays out the header. The picture starts suppressed
    ''' with four text objects at left 60; only a nonempty picture value shows it and moves the
    ''' texts to its right.
    ''' </summary>
    Private Sub LoadLogo()

        Dim lsSQL As String = ""

        Try
            lsSQL = StringTable.GetString2(342720)

            'Reset my arrays
            mdsData.Tables(StringTable.GetString2(342724)).Rows.Clear()

            ' AppState.SqlAdapter is a shared field that is overwritten here and disposed right
            ' after Fill. Fill opens the connection if it is closed and leaves it closed
            ' afterwards; this query has no parameters.
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(lsSQL, AppState.DbConnection)
            AppState.SqlAdapter.Fill(mdsData, StringTable.GetString2(342728))
            AppState.SqlAdapter.Dispose()

            mReportController.FindBlobFieldObject(StringTable.GetString2(342732), mReportDocument).ObjectFormat.EnableSuppress = True
            mReportController.FindTextObject(StringTable.GetString2(342736), mReportDocument).Left = 60
            mReportController.FindTextObject(StringTable.GetString2(342740), mReportDocument).Left = 60
            mReportController.FindTextObject(StringTable.GetString2(342744), mReportDocument).Left = 60
            mReportController.FindTextObject(StringTable.GetString2(342748), mReportDocument).Left = 60

            ' ToString of a DBNull is empty, so a null column counts as no logo. Rows(0) fails on
            ' an empty table, and the Catch then leaves the suppressed layout in place.
            If Len(mdsData.Tables(StringTable.GetString2(342752)).Rows(0)(StringTable.GetString2(342756)).ToString()) > 0 Then
                mReportController.FindBlobFieldObject(StringTable.GetString2(342760), mReportDocument).ObjectFormat.EnableSuppress = False
                ' In Crystal's twips the picture is 1440 wide, one inch, and the texts move to
                ' 1560, which is 120 past its right edge (1440 + 120).
                mReportController.FindBlobFieldObject(StringTable.GetString2(342764), mReportDocument).Width = 1440
                mReportController.FindBlobFieldObject(StringTable.GetString2(342768), mReportDocument).Height = 1215
                mReportController.FindTextObject(StringTable.GetString2(342772), mReportDocument).Left = 1560
                mReportController.FindTextObject(StringTable.GetString2(342776), mReportDocument).Left = 1560
                mReportController.FindTextObject(StringTable.GetString2(342780), mReportDocument).Left = 1560
                mReportController.FindTextObject(StringTable.GetString2(342784), mReportDocument).Left = 1560
            End If

        Catch ex As Exception
            AppState.HandleError(mErrLocation & StringTable.GetString2(342788), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Shows a signature picture only when the config is loaded, the sticky-alert flag is set, and
    ''' a file named from mApplicationID exists in the config folder. Its bytes go into row 0 of a
    ''' dataset table, which is why Load calls this before SetDataSource.
    ''' </summary>
    Private Sub LoadSignature()

        ' Starts as ConfigFile and gains a separator only when its last character differs from the
        ' expected one.
        Dim lsFolder As String = AppState.ConfigFile

        Try
            mReportController.FindBlobFieldObject(StringTable.GetString2(342792), mReportDocument).ObjectFormat.EnableSuppress = True

            If AppState.IsConfigLoaded And AppState.IsAlertSticky Then
                ' Mid(s, Len(s), 1) is the last character. For an empty ConfigFile the start is 0,
                ' which Mid rejects with an ArgumentException that the Catch reports.
                If Mid(AppState.ConfigFile, Len(AppState.ConfigFile), 1) <> StringTable.GetString2(342796) Then
                    lsFolder = AppState.ConfigFile & StringTable.GetString2(342800)
                End If
                ' Only mApplicationID is used, so renewal and transaction runs look for a file
                ' name built with 0.
                If System.IO.File.Exists(lsFolder & StringTable.GetString2(342804) & mApplicationID & StringTable.GetString2(342808)) Then
                    mdsData.Tables(StringTable.GetString2(342812)).Rows(0)(StringTable.GetString2(342816)) = AppState.ReadFileBytes(lsFolder & StringTable.GetString2(342820) & mApplicationID & StringTable.GetString2(342824))
                    ' The picture is set to 2880 by 1008 twips, two inches wide, before it is
                    ' unsuppressed.
                    mReportController.FindBlobFieldObject(StringTable.GetString2(342828), mReportDocument).Width = 2880
                    mReportController.FindBlobFieldObject(StringTable.GetString2(342832), mReportDocument).Height = 1008
                    mReportController.FindBlobFieldObject(StringTable.GetString2(342836), mReportDocument).ObjectFormat.EnableSuppress = False
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(mErrLocation & StringTable.GetString2(342840), ex.Message, "")
        End Try

    End Sub
End Class
