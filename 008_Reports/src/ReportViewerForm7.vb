' Builds a Crystal Reports statement for one customer or supplier account, then shows it in a
' viewer, sends it to the printer, or exports it to a PDF file. ShowReport stores the account ids
' and mode flags and opens the form modally. Form_Load then does the work: it loads the report
' file, fills the header, address and amount text objects, runs LoadBalances, LoadPaymentInfo,
' LoadAccount, FillTransactions, FillBreakdown and SetParameters in that order, and binds the
' typed dataset. The order matters because fields carry values between loaders: LoadBalances sets
' mBalanceTotal and mExtraAmount, LoadAccount sets mDeduction, and FillTransactions reads all
' three. Most branches test the customer id before the supplier id, so a positive customer id wins
' when both are set. Each loader catches its exceptions and reports them through
' AppState.HandleError without rethrowing, so a failing step stops partway and loading goes on
' with the next one.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.Shared
Imports ELTETIX.Libraries.Enumerations
Imports System.Data.SqlClient
Imports System.IO
Imports Reports.ResourceStrings.StringTable

Public Class ReportViewerForm7
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Prefix for the first argument of every AppState.HandleError call in this form. Each handler
    ''' appends its own string, so a reported error names the module and the place it came from.
    ''' </summary>
    Private mModule As String = GetString2(343248)
    ''' <summary>
    ''' Sum of the two flagged balance columns, set by LoadBalances. FillTransactions adds it into
    ''' the grand total, so it is only correct if LoadBalances has already run.
    ''' </summary>
    Private mBalanceTotal As Double
    ''' <summary>
    ''' Taken from the last row LoadBalances reads. FillTransactions adds a second part to the note
    ''' text when this is positive.
    ''' </summary>
    Private mExtraAmount As Double
    ''' <summary>
    ''' Account ids passed to ShowReport. Each loader uses only one of them and picks the customer
    ''' id when it is above zero, so zero or a negative value means "not this kind of account".
    ''' </summary>
    Private mCustomerId, mSupplierId As Integer
    ''' <summary>
    ''' Created and loaded in Form_Load, and closed and disposed in Form_Closing. Every
    ''' FindTextObject call works on the objects of this loaded document.
    ''' </summary>
    Private mReport As ReportDocument
    Private mViewer As CrystalReportViewer
    ''' <summary>
    ''' Typed dataset whose tables the loaders clear and refill. It is bound to the report only
    ''' after all loaders have finished, so rows added before that point appear in the output.
    ''' </summary>
    Private mDataSet As FolioResConfirmationDataSet
    ''' <summary>
    ''' Mode flags set by ShowReport. Form_Load checks the export flag first and closes the form
    ''' after exporting, so when both flags are set the report is exported and not printed.
    ''' </summary>
    Private mPrint As Boolean
    Private mExport As Boolean = False
    ''' <summary>
    ''' Helper used to find report text and field objects by name and to set up the viewer toolbar.
    ''' It is created in Form_Load before any loader runs.
    ''' </summary>
    Private mController As ReportController
    Private mNote As String
    ''' <summary>
    ''' Set by LoadAccount to a prefix string followed by a trimmed column value, and only when that
    ''' column is not empty.
    ''' </summary>
    Private mAddressText As String = ""
    ''' <summary>
    ''' Row variable shared by LoadAccount and FillTransactions. LoadAccount only adds it to its
    ''' table when a row was actually read.
    ''' </summary>
    Private mRow As DataRow
    ''' <summary>
    ''' Read by LoadAccount and subtracted from the grand total in FillTransactions. It stays 0 when
    ''' the account query returns no row.
    ''' </summary>
    Private mDeduction As Double = 0
    ''' <summary>
    ''' Read by LoadAccount and passed to the controller's FileSuffix when the toolbar is replaced.
    ''' </summary>
    Private mFileSuffix As String = ""

    ''' <summary>
    ''' Only the designer setup runs here. All data loading waits for the Load event, which fires
    ''' inside ShowDialog after ShowReport has stored the ids and flags.
    ''' </summary>
    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    '------------------------------------------------------------------------------------------------------------
    '   Purpose:	ShowReport
    '
    '   Created:	02/21/2008
    '------------------------------------------------------------------------------------------------------------
    Public Sub ShowReport(ByVal customerId As Integer, ByVal supplierId As Integer, _
        ByVal printOnly As Boolean, Optional ByVal exportOnly As Boolean = False, Optional ByRef message As String = "")

        ' The fields must be set before ShowDialog, because Form_Load reads them while the dialog
        ' is opening. ShowDialog blocks until the form closes, and in export or print mode
        ' Form_Load closes it straight away.
        Try
            mCustomerId = customerId
            mSupplierId = supplierId
            mPrint = printOnly
            mExport = exportOnly
            Me.ShowDialog()
        Catch ex As Exception
            ' Errors are reported and swallowed, so the caller cannot tell a failed report from a
            ' completed one.
            AppState.HandleError(mModule & GetString2(343252), ex.Message, "")
        End Try
    End Sub


    '------------------------------------------------------------------------------------------------------------
    '   Purpose:	Form_Closing
    '
    '   Created:	02/26/2008
    '------------------------------------------------------------------------------------------------------------
    Private Sub Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' Releases the report engine's resources. The document is closed before it is disposed.
        Try
            mDataSet = Nothing
            ' mReport can still be Nothing if Form_Load failed before creating it, so it is only
            ' closed and disposed when it exists.
            If mReport IsNot Nothing Then
                mReport.Close()
                mReport.Dispose()
            End If
            mReport = Nothing
            mViewer = Nothing
            mController = Nothing
        Catch ex As Exception
            AppState.HandleError(mModule & GetString2(343256), ex.Message, "")
        End Try
    End Sub


    '------------------------------------------------------------------------------------------------------------
    '   Purpose:	Form_Load
    '
    '   Created:	02/21/2008
    '------------------------------------------------------------------------------------------------------------
    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' These start empty. If neither id is positive, the two payment-amount text objects are
        ' set to empty strings.
        Dim amountOnlyText As String = ""
        Dim reportPath As String = ""
        Dim amountText As String = ""

        ' Created outside the Try block so the viewer object exists even when a later step throws.
        mViewer = New CrystalReportViewer

        Try
            ' The icon is copied from another form of the application instead of being set here.
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            mController = New ReportController
            mDataSet = New FolioResConfirmationDataSet
            ' The report file path is AppState.LicenseKey followed by a fixed string. A missing or
            ' unreadable file makes Load throw, and the generic handler below reports it.
            reportPath = AppState.LicenseKey & GetString2(343260)
            mReport = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            ' The document must be loaded before any FindTextObject call, since the text and field
            ' objects come from this file.
            mReport.Load(reportPath)

            ' The company header is written first and the account address second, both straight
            ' into text objects of the loaded document.
            SetCompanyHeader()
            GetAddress()

            ' Both controller calls are given the account id and a kind of 2 for a customer or 3
            ' for a supplier. The two strings are then written, trimmed, into two text objects.
            If mCustomerId > 0 Then
                '- get customer
                mController.LoadPaymentAmount(mCustomerId, 2, amountText, False)
                mController.LoadPaymentAmountOnly(mCustomerId, 2, amountOnlyText, False)
            ElseIf mSupplierId > 0 Then
                '- get supplier
                mController.LoadPaymentAmount(mSupplierId, 3, amountText, False)
                mController.LoadPaymentAmountOnly(mSupplierId, 3, amountOnlyText, False)
            End If

            mController.FindTextObject(GetString2(343264), mReport).Text = amountText.ToString.Trim
            mController.FindTextObject(GetString2(343268), mReport).Text = amountOnlyText.ToString.Trim

            ' Order matters here: LoadBalances must run before FillTransactions because it sets
            ' mBalanceTotal and mExtraAmount, and LoadAccount must also run before it because it
            ' sets mDeduction.
            LoadBalances()
            LoadPaymentInfo()
            LoadAccount()
            FillTransactions()
            FillBreakdown()
            SetParameters()

            ' Binding happens only after every loader has filled its table, so the report renders
            ' the finished dataset.
            mReport.SetDataSource(mDataSet)

            mViewer.ReportSource = mReport

            '--- Start of exporting process
            If (mExport) Then
                ' The export folder is created if it is missing. Directory.CreateDirectory also
                ' creates any missing parent folders.
                If Not Directory.Exists(AppState.ServerHost) Then
                    Directory.CreateDirectory(AppState.ServerHost)
                End If

                ' When ShowParameters is set, the PDF name also includes AppState.BranchName. In
                ' every case the name contains the account id, so exporting the same account again
                ' writes to the same path.
                If (AppSettings.ShowParameters = True) Then
                    If mCustomerId > 0 Then
                        mReport.ExportToDisk(ExportFormatType.PortableDocFormat, AppState.ServerHost & GetString2(343272) & AppState.BranchName & GetString2(343276) & mCustomerId & GetString2(343280))
                    ElseIf mSupplierId > 0 Then
                        mReport.ExportToDisk(ExportFormatType.PortableDocFormat, AppState.ServerHost & GetString2(343284) & AppState.BranchName & GetString2(343288) & mSupplierId & GetString2(343292))
                    End If
                Else
                    If mCustomerId > 0 Then
                        mReport.ExportToDisk(ExportFormatType.PortableDocFormat, AppState.ServerHost & GetString2(343296) & mCustomerId & GetString2(343300))
                    ElseIf mSupplierId > 0 Then
                        mReport.ExportToDisk(ExportFormatType.PortableDocFormat, AppState.ServerHost & GetString2(343304) & mSupplierId & GetString2(343308))
                    End If
                End If

                ' Closing inside Load ends the modal dialog. Exit Sub stops the viewer from being
                ' added to a form that is already closing.
                Me.Close()
                Exit Sub
            End If
            '--- End of exporting process

            '--- Start of printing process

            If (mPrint = True) Then
                ' One copy, collated, with start and end page 0, which tells the Crystal engine to
                ' print every page. The form then closes without ever showing the viewer.
                mReport.PrintToPrinter(1, True, 0, 0)
                Me.Close()
                Exit Sub
            End If

            ' Only reached in view mode. The viewer fills the form and the group tree pane is
            ' hidden.
            With mViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            Controls.Add(mViewer)

            ' The custom toolbar is only set up when ShowParameters is true. A customer gets
            ' ReportKind 11 and a supplier 10. With neither id positive, ReportKind keeps whatever
            ' value the controller already had.
            If (AppSettings.ShowParameters = True) Then
                mController.FileSuffix = mFileSuffix
                mController.ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                mController.ReportName = GetString2(343312)
                If mCustomerId > 0 Then
                    mController.ReportKind = 11
                ElseIf mSupplierId > 0 Then
                    mController.ReportKind = 10
                End If
                mController.ReportDocument = mReport
                ' The file suffix, date, name, kind and document are all set on the controller
                ' before ReplaceToolbarButtons is called with the viewer.
                mController.ReplaceToolbarButtons(mViewer)
            End If

        Catch ex As System.ComponentModel.Win32Exception

            ' Win32 error 1223 means the operation was cancelled. The form closes quietly instead
            ' of reporting an error.
            If ex.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(mModule & GetString2(343316), ex.Message, "")
            End If
        Catch ex As Exception
            AppState.HandleError(mModule & GetString2(343320), ex.Message, "")
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------------------
    '   Purpose:    Set some parameters.
    '
    '   Created:	03/01/2008
    '------------------------------------------------------------------------------------------------------------
    Private Sub SetParameters()
        ' Each of the first seven assignments wraps AppState.CurrencyName between a fixed prefix
        ' and suffix. Because all assignments share one Try block, an exception on any of them
        ' skips the rest.
        Try
            mController.FindTextObject(GetString2(343324), mReport).Text = GetString2(343328) & AppState.CurrencyName & GetString2(343332)
            mController.FindTextObject(GetString2(343336), mReport).Text = GetString2(343340) & AppState.CurrencyName & GetString2(343344)
            mController.FindTextObject(GetString2(343348), mReport).Text = GetString2(343352) & AppState.CurrencyName & GetString2(343356)
            mController.FindTextObject(GetString2(343360), mReport).Text = GetString2(343364) & AppState.CurrencyName & GetString2(343368)
            mController.FindTextObject(GetString2(343372), mReport).Text = GetString2(343376) & AppState.CurrencyName & GetString2(343380)
            mController.FindTextObject(GetString2(343384), mReport).Text = GetString2(343388) & AppState.CurrencyName & GetString2(343392)
            mController.FindTextObject(GetString2(343396), mReport).Text = GetString2(343400) & AppState.CurrencyName & GetString2(343404)

            ' Each of these assignments reads one object's current text, replaces a marker string
            ' with an application value, and writes the result to an object. String.Replace
            ' replaces every occurrence and returns the text unchanged when the marker is missing.
            mController.FindTextObject(GetString2(343408), mReport).Text = _
                mController.FindTextObject(GetString2(343412), mReport).Text.Replace(GetString2(343416), AppState.MessageTokenOne)
            mController.FindTextObject(GetString2(343420), mReport).Text = _
                mController.FindTextObject(GetString2(343424), mReport).Text.Replace(GetString2(343428), AppState.MessageTokenOne)

            ' Same read-replace-write pattern as above, with AppState.AppName as the replacement
            ' value.
            mController.FindTextObject(GetString2(343432), mReport).Text = _
                mController.FindTextObject(GetString2(343436), mReport).Text.Replace(GetString2(343440), AppState.AppName)
            mController.FindTextObject(GetString2(343444), mReport).Text = _
                mController.FindTextObject(GetString2(343448), mReport).Text.Replace(GetString2(343452), AppState.AppName)
            mController.FindTextObject(GetString2(343456), mReport).Text = _
                mController.FindTextObject(GetString2(343460), mReport).Text.Replace(GetString2(343464), AppState.AppName)

        Catch ex As Exception
            AppState.HandleError(mModule & GetString2(343468), ex.Message, "")
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------------------
    '   Purpose:    Set the company header text objects
    '
    '   Created:	02/21/2008
    '------------------------------------------------------------------------------------------------------------
    Private Sub SetCompanyHeader()
        Try
            ' The header lines come straight from AppState values, so empty settings produce empty
            ' header lines.
            mController.FindTextObject(GetString2(343472), mReport).Text = AppState.headerText1
            mController.FindTextObject(GetString2(343476), mReport).Text = AppState.AddressLine1
            mController.FindTextObject(GetString2(343480), mReport).Text = AppState.AddressLine2

            Dim cityLine As String = ""

            ' Example: a City of "A" and an ArchiveFolder of "B" give "A", a separator, then "B".
            ' An empty City gives "B" alone, so the line never starts with a separator.
            cityLine = AppState.City

            If cityLine <> "" Then
                cityLine = cityLine & GetString2(343484) & AppState.ArchiveFolder
            Else
                cityLine = AppState.ArchiveFolder
            End If

            mController.FindTextObject(GetString2(343488), mReport).Text = cityLine
            mController.FindTextObject(GetString2(343492), mReport).Text = AppState.Country
            mController.FindTextObject(GetString2(343496), mReport).Text = AppState.Phone
            mController.FindTextObject(GetString2(343500), mReport).Text = AppState.Email
            ' The font change is applied last, after all header texts have been set.
            mController.SetFieldFont(GetString2(343504), mReport)

        Catch ex As Exception
            AppState.HandleError(mModule & GetString2(343508), ex.Message, "")
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------------------
    '   Purpose:	Get address
    '
    '   Created:	02/21/2008
    '------------------------------------------------------------------------------------------------------------
    Private Sub GetAddress()
        ' Builds the street, district and locality lines for the account's address and writes them
        ' to three text objects.
        Dim sql As String = ""
        Dim street As String = ""
        Dim locality As String = ""
        Dim district As String = ""
        Dim mc As SqlCommand = Nothing
        Dim mdr As SqlDataReader = Nothing
        Dim accountId As Integer = 0

        Try
            '--- Identify the customer id, or supplier id

            sql = GetString2(343512)

            ' The base query gets a customer or a supplier clause, and the account id is bound as
            ' a parameter rather than concatenated into the SQL.
            If mCustomerId > 0 Then
                sql = sql & GetString2(343516)
                accountId = mCustomerId
            ElseIf mSupplierId > 0 Then
                sql = sql & GetString2(343520)
                accountId = mSupplierId
            End If

            ' Stops when no query text was built. In that case the three address objects keep
            ' their template text.
            If Trim(sql) = "" Then Exit Sub

            mc = New SqlCommand
            With mc
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                .Parameters.AddWithValue(GetString2(343524), accountId)

                mdr = .ExecuteReader

                ' Only the first row returned is used. With no rows, the three strings stay empty
                ' and empty text is written below.
                If (mdr.HasRows = True) Then
                    mdr.Read()

                    ' The address type column picks a branch. All four branches have the same
                    ' shape: trimmed street and district, then a locality built from two columns.
                    If mdr(GetString2(343528)) = gEnumAddressType.Billing Then

                        street = Trim(mdr(GetString2(343532)))
                        district = Trim(mdr(GetString2(343536)))

                        ' Len returns a number that VB treats as True when it is not zero. So each
                        ' column only counts when it is non-blank after trimming.
                        If Len(Trim(mdr(GetString2(343540)))) Then
                            locality = Trim(mdr(GetString2(343544)))
                        End If

                        If Len(Trim(mdr(GetString2(343548)))) Then
                            ' Example: a first column of "A" and a second of "B" give "A", a
                            ' separator, then "B". An empty first column gives "B" alone. IIf
                            ' evaluates both of its choices before picking one.
                            locality = IIf(Len(locality) > 0, locality + GetString2(343552) + mdr(GetString2(343556)), mdr(GetString2(343560)))
                        End If

                    ElseIf mdr(GetString2(343564)) = gEnumAddressType.Mailing Then

                        street = Trim(mdr(GetString2(343568)))
                        district = Trim(mdr(GetString2(343572)))

                        If Len(Trim(mdr(GetString2(343576)))) Then
                            locality = Trim(mdr(GetString2(343580)))
                        End If

                        If Len(Trim(mdr(GetString2(343584)))) Then
                            locality = IIf(Len(locality) > 0, locality + GetString2(343588) + mdr(GetString2(343592)), mdr(GetString2(343596)))
                        End If

                    ElseIf mdr(GetString2(343600)) = gEnumAddressType.Business Then

                        street = Trim(mdr(GetString2(343604)))
                        district = Trim(mdr(GetString2(343608)))

                        If Len(Trim(mdr(GetString2(343612)))) Then
                            locality = Trim(mdr(GetString2(343616)))
                        End If

                        If Len(Trim(mdr(GetString2(343620)))) Then
                            locality = IIf(Len(locality) > 0, locality + GetString2(343624) + mdr(GetString2(343628)), mdr(GetString2(343632)))
                        End If
                    Else

                        street = Trim(mdr(GetString2(343636)))
                        district = Trim(mdr(GetString2(343640)))

                        If Len(Trim(mdr(GetString2(343644)))) Then
                            locality = Trim(mdr(GetString2(343648)))
                        End If

                        If Len(Trim(mdr(GetString2(343652)))) Then
                            locality = IIf(Len(locality) > 0, locality + GetString2(343656) + mdr(GetString2(343660)), mdr(GetString2(343664)))
                        End If

                    End If

                    '--- Check if there is already an address

                    If street = "" And district = "" And locality = "" Then

                        If mdr(GetString2(343668)) = gEnumAddressType.Billing Then

                            street = Trim(mdr(GetString2(343672)))
                            district = Trim(mdr(GetString2(343676)))

                            If Len(Trim(mdr(GetString2(343680)))) Then
                                locality = Trim(mdr(GetString2(343684)))
                            End If

                            If Len(Trim(mdr(GetString2(343688)))) Then
                                locality = IIf(Len(locality) > 0, locality + GetString2(343692) + mdr(GetString2(343696)), mdr(GetString2(343700)))
                            End If

                            ' A third level of fallback used only when the second set of columns
                            ' is also entirely empty.
                            If street = "" And district = "" And locality = "" Then

                                street = Trim(mdr(GetString2(343704)))
                                district = Trim(mdr(GetString2(343708)))

                                If Len(Trim(mdr(GetString2(343712)))) Then
                                    locality = Trim(mdr(GetString2(343716)))
                                End If

                                If Len(Trim(mdr(GetString2(343720)))) Then
                                    locality = IIf(Len(locality) > 0, locality + GetString2(343724) + mdr(GetString2(343728)), mdr(GetString2(343732)))
                                End If

                            End If

                        ElseIf mdr(GetString2(343736)) = gEnumAddressType.Mailing Then

                            street = Trim(mdr(GetString2(343740)))
                            district = Trim(mdr(GetString2(343744)))

                            If Len(Trim(mdr(GetString2(343748)))) Then
                                locality = Trim(mdr(GetString2(343752)))
                            End If

                            If Len(Trim(mdr(GetString2(343756)))) Then
                                locality = IIf(Len(locality) > 0, locality + GetString2(343760) + mdr(GetString2(343764)), mdr(GetString2(343768)))
                            End If

                            If street = "" And district = "" And locality = "" Then

                                street = Trim(mdr(GetString2(343772)))
                                district = Trim(mdr(GetString2(343776)))

                                If Len(Trim(mdr(GetString2(343780)))) Then
                                    locality = Trim(mdr(GetString2(343784)))
                                End If

                                If Len(Trim(mdr(GetString2(343788)))) Then
                                    locality = IIf(Len(locality) > 0, locality + GetString2(343792) + mdr(GetString2(343796)), mdr(GetString2(343800)))
                                End If
                            End If

                        ElseIf mdr(GetString2(343804)) = gEnumAddressType.Business Then

                            street = Trim(mdr(GetString2(343808)))
                            district = Trim(mdr(GetString2(343812)))

                            If Len(Trim(mdr(GetString2(343816)))) Then
                                locality = Trim(mdr(GetString2(343820)))
                            End If

                            If Len(Trim(mdr(GetString2(343824)))) Then
                                locality = IIf(Len(locality) > 0, locality + GetString2(343828) + mdr(GetString2(343832)), mdr(GetString2(343836)))
                            End If

                            If street = "" And district = "" And locality = "" Then

                                street = Trim(mdr(GetString2(343840)))
                                district = Trim(mdr(GetString2(343844)))

                                If Len(Trim(mdr(GetString2(343848)))) Then
                                    locality = Trim(mdr(GetString2(343852)))
                                End If

                                If Len(Trim(mdr(GetString2(343856)))) Then
                                    locality = IIf(Len(locality) > 0, locality + GetString2(343860) + mdr(GetString2(343864)), mdr(GetString2(343868)))
                                End If
                            End If
                        End If
                    End If
                End If
            End With

            ' Street and district are trimmed once more here. Locality is written as built.
            mController.FindTextObject(GetString2(343872), mReport).Text = Trim(street)
            mController.FindTextObject(GetString2(343876), mReport).Text = Trim(district)
            mController.FindTextObject(GetString2(343880), mReport).Text = locality

        Catch ex As SqlException
            ' For SQL errors, the query text and the account id are passed along as error context.
            AppState.HandleError(mModule & GetString2(343884), ex.Message, sql & GetString2(343888) & accountId)
        Catch ex As Exception
            AppState.HandleError(mModule & GetString2(343892), ex.Message, "")
        Finally
            ' The reader is closed in Finally so the shared AppState.DbConnection is free for the
            ' next loader's command. Without multiple active result sets enabled, an open reader
            ' blocks any other command on that connection.
            If Not mdr Is Nothing Then
                If Not mdr.IsClosed Then
                    mdr.Close()
                End If
                mdr = Nothing
            End If

            If Not mc Is Nothing Then
                mc.Parameters.Clear()
                mc = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Refills one dataset table through a data adapter stored in AppState.SqlAdapter. When a
    ''' column in the first row is not empty, four text objects are moved to the same left position.
    ''' </summary>
    Private Sub FillTableCollection()

        Dim sql As String = ""

        Try

            sql = GetString2(343896)

            mDataSet.TableCollection(GetString2(343900)).Rows.Clear()

            AppState.SqlAdapter = New SqlDataAdapter(sql, AppState.DbConnection)
            ' Fill opens and closes the connection itself if it is closed. If it is already open,
            ' Fill leaves it open.
            AppState.SqlAdapter.Fill(mDataSet, GetString2(343904))

            AppState.SqlAdapter.Dispose()

            ' Rows(0) needs at least one row. An empty result throws here and is reported by the
            ' generic handler, so the objects are not moved.
            If Len(mDataSet.TableCollection(GetString2(343908)).Rows(0)(GetString2(343912)).ToString) > 0 Then
                ' Crystal object positions are in twips, so 1560 is a left offset of just over one
                ' inch.
                mController.FindTextObject(GetString2(343916), mReport).Left = 1560
                mController.FindTextObject(GetString2(343920), mReport).Left = 1560
                mController.FindTextObject(GetString2(343924), mReport).Left = 1560
                mController.FindTextObject(GetString2(343928), mReport).Left = 1560

            End If

        Catch ex As SqlException
            AppState.HandleError(mModule & GetString2(343932), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(mModule & GetString2(343936), ex.Message, "")
        End Try

    End Sub

    Private Sub LoadPaymentInfo()

        ' Fills the payment labels from the account's rows, and for a matching card row, the card
        ' details fetched through ZALDETIAPaymentGateway.ASIPG.
        Dim sql As String
        Dim mc As SqlCommand = Nothing
        Dim mdr As SqlDataReader = Nothing
        Dim mObjPay As ZALDETIAPaymentGateway.ASIPG
        Dim mPayID As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse

        sql = ""

        ' The gateway object is created outside the Try block. An exception from its constructor
        ' therefore skips this method's handlers and reaches Form_Load's catch.
        mObjPay = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayHost, _
            AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameQuataza, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

        Dim accountId As Integer
        ' Starts with no value and is passed unchanged to GetPaymentID.
        Dim paymentCardTypeId As System.Nullable(Of Integer)

        Try

            If mCustomerId > 0 Then
                sql = GetString2(343940)
                accountId = mCustomerId
            ElseIf mSupplierId > 0 Then
                sql = GetString2(343944)
                accountId = mSupplierId
            End If

            If sql.Trim <> "" Then
                mc = New SqlCommand

                With mc
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Parameters.Clear()
                    .Parameters.AddWithValue(GetString2(343948), accountId)

                    mdr = .ExecuteReader

                    If (mdr.HasRows = True) Then
                        ' Rows are read until one matches the fixed type string, compared
                        ' case-insensitively. Every row before that writes the same two labels, so
                        ' the last non-matching row read is what those labels show.
                        While (mdr.Read())
                            If UCase(mdr(GetString2(343956))) = UCase(GetString2(343960)) Then

                                mController.FindTextObject(GetString2(343964), mReport).Text = CStr(GetString2(343968) & _
                                        mdr(GetString2(343972)))
                                mController.FindTextObject(GetString2(343976), mReport).Text = CStr( _
                                        mdr(GetString2(343980)))

                                ' Val reads the leading numeric part of the value and returns 0
                                ' for text that is not numeric. So the gateway is only asked for
                                ' card details when this column holds a positive number.
                                If Val(mdr(GetString2(343984))) > 0 Then

                                    ' CInt rounds the Double from Val to the nearest integer, with
                                    ' halves going to the even number, before it is passed to the
                                    ' gateway.
                                    mPayID = mObjPay.GetPaymentID( _
                                            CInt(Val(mdr(GetString2(343988)))), _
                                            paymentCardTypeId)

                                    '--- Card Number 
                                    mController.FindTextObject(GetString2(343992), mReport).Text _
                                        = SalesHelpers.FormatInGroupsOfFour(mPayID.CardNumber)
                                    '--- Expiration Date 
                                    mController.FindTextObject(GetString2(343996), mReport).Text _
                                        = mPayID.ExpMonth & GetString2(344000) & _
                                        mPayID.ExpYear

                                    ' The three name parts are always joined with both separators,
                                    ' so an empty middle name still leaves both separators in the
                                    ' text.
                                    mController.FindTextObject(GetString2(344004), mReport).Text = _
                                                mPayID.FirstName & _
                                                GetString2(344008) & mPayID.MiddleName & _
                                                GetString2(344012) & mPayID.LastName

                                    '--- Billing Address 
                                    mController.FindTextObject(GetString2(344016), mReport).Text _
                                        = mPayID.Address1
                                    mController.FindTextObject(GetString2(344020), mReport).Text _
                                        = mPayID.Address2
                                    mController.FindTextObject(GetString2(344024), mReport).Text _
                                        = mPayID.Phone
                                End If

                                Exit While
                            Else
                                mController.FindTextObject(GetString2(344028), mReport).Text = _
                                    CStr(mdr(GetString2(344032)))
                                mController.FindTextObject(GetString2(344036), mReport).Text = _
                                    CStr(mdr(GetString2(344040)))
                            End If
                        End While
                    End If

                    ' The reader is closed here as well as in Finally. Finally only closes it
                    ' again when it is still open.
                    mdr.Close()

                End With
            End If

        Catch ex As SqlException
            AppState.HandleError(mModule & GetString2(344044), ex.Message, sql & GetString2(344048) & accountId)
        Catch ex As Exception
            AppState.HandleError(mModule & GetString2(344052), ex.Message, "")
        Finally
            If Not mdr Is Nothing Then
                If Not mdr.IsClosed Then
                    mdr.Close()
                End If
                mdr = Nothing
            End If
            If Not mc Is Nothing Then
                mc.Parameters.Clear()
                mc = Nothing
            End If
        End Try

    End Sub


    '------------------------------------------------------------------------------------------------------------
    '   Purpose:	Account details
    '
    '   Created:	02/21/2008
    '------------------------------------------------------------------------------------------------------------
    Private Sub LoadAccount()
        ' Reads the account's first row into a new row of the Reservation table and sets the
        ' account-specific labels.
        Dim sql As String = ""
        Dim mc As SqlCommand = Nothing
        Dim mdr As SqlDataReader = Nothing

        Dim accountId As Integer

        Try
            If mCustomerId > 0 Then
                sql = GetString2(344056)
                accountId = mCustomerId
            ElseIf mSupplierId > 0 Then
                sql = GetString2(344060)
                accountId = mSupplierId
            End If

            '--- refill
            mDataSet.TableCollection(GetString2(344064)).Rows.Clear()

            If sql.Trim = "" Then Exit Sub

            mc = New SqlCommand
            With mc
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                .Parameters.AddWithValue(GetString2(344068), accountId)

                mdr = .ExecuteReader

                If (mdr.HasRows = True) Then
                    ' Only the first row is used, even if the query returns more.
                    mdr.Read()

                    mRow = mDataSet.Reservation.NewRow()

                    mRow(GetString2(344072)) = mdr(GetString2(344076))

                    ' Combines a date formatted with ReportDateFormat, a separator, and a time
                    ' produced by FormatDateTime from a second column. The same pattern fills two
                    ' more columns below.
                    mRow(GetString2(344080)) = _
                        Format(mdr(GetString2(344084)), AppState.ReportDateFormat) & _
                        GetString2(344088) & DateFormatting.FormatDateTime(CDate(mdr(GetString2(344092))), True)

                    mRow(GetString2(344096)) = mdr(GetString2(344100))
                    mRow(GetString2(344104)) = mdr(GetString2(344108))
                    mRow(GetString2(344112)) = mdr(GetString2(344116)) & GetString2(344120) & mdr(GetString2(344124)) & GetString2(344128) & _
                        mdr(GetString2(344132))

                    mRow(GetString2(344136)) = _
                        Format(mdr(GetString2(344140)), AppState.ReportDateFormat) & _
                        GetString2(344144) & DateFormatting.FormatDateTime(CDate(mdr(GetString2(344148))), True)

                    mRow(GetString2(344152)) = _
                        Format(mdr(GetString2(344156)), AppState.ReportDateFormat) & _
                        GetString2(344160) & DateFormatting.FormatDateTime(CDate(mdr(GetString2(344164))), True)

                    ' Amounts are stored as preformatted strings, so the report shows them exactly
                    ' as AmountFormat renders them.
                    mRow(GetString2(344168)) = Format(mdr(GetString2(344172)), AppState.AmountFormat)
                    mRow(GetString2(344176)) = Format(mdr(GetString2(344180)), AppState.AmountFormat)
                    mRow(GetString2(344184)) = Format(mdr(GetString2(344188)), AppState.AmountFormat)
                    mRow(GetString2(344192)) = Format(mdr(GetString2(344196)), AppState.AmountFormat)

                    ' This optional date is only formatted when present. Otherwise the row keeps
                    ' its default value for that column.
                    If Not IsDBNull(mdr(GetString2(344200))) Then
                        mRow(GetString2(344204)) = Format(mdr(GetString2(344208)), AppState.ReportDateFormat)
                    End If

                    mRow(GetString2(344212)) = mdr(GetString2(344216))

                    ' Format returns a string that VB converts back to Double on assignment, so
                    ' the deduction carries AmountFormat's rounding. With two decimals, 12.346
                    ' becomes 12.35.
                    mDeduction = Format(mdr(GetString2(344220)), AppState.AmountFormat)
                    mFileSuffix = mdr(GetString2(344224))
                End If

                ' mRow stays Nothing when no row was read, and the table is then left empty.
                If Not mRow Is Nothing Then
                    mDataSet.Reservation.Rows.Add(mRow)
                End If

                ' These labels read the reader's current row. If the query returned no rows, the
                ' first read here throws and the generic handler reports it.
                If (mCustomerId > 0) Then
                    mController.FindTextObject(GetString2(344228), mReport).Text = GetString2(344232) & mCustomerId
                    mController.FindTextObject(GetString2(344236), mReport).Text = GetString2(344240)
                    mController.FindTextObject(GetString2(344244), mReport).Text = GetString2(344248)
                    mController.FindTextObject(GetString2(344252), mReport).Text = GetString2(344256)
                    If mdr(GetString2(344260)) = "" Then
                        mController.FindTextObject(GetString2(344264), mReport).Text = ""
                    Else
                        mController.FindTextObject(GetString2(344268), mReport).Text = mdr(GetString2(344272))
                        mAddressText = GetString2(344276) & mdr(GetString2(344280)).ToString.Trim
                    End If
                    ' A non-empty value in this column makes the label show AppState.AppName plus
                    ' a fixed suffix. Otherwise the label is cleared.
                    If mdr(GetString2(344284)) <> "" Then
                        mController.FindTextObject(GetString2(344288), mReport).Text = AppState.AppName & GetString2(344292)
                    Else
                        mController.FindTextObject(GetString2(344296), mReport).Text = ""
                    End If
                ElseIf (mSupplierId > 0) Then
                    mController.FindTextObject(GetString2(344300), mReport).Text = GetString2(344304) & mSupplierId
                    mController.FindTextObject(GetString2(344308), mReport).Text = GetString2(344312)
                    mController.FindTextObject(GetString2(344316), mReport).Text = GetString2(344320)
                    mController.FindTextObject(GetString2(344324), mReport).Text = GetString2(344328)
                    If mdr(GetString2(344332)) = "" Then
                        mController.FindTextObject(GetString2(344336), mReport).Text = ""
                    Else
                        mController.FindTextObject(GetString2(344340), mReport).Text = mdr(GetString2(344344))
                        mAddressText = GetString2(344348) & mdr(GetString2(344352)).ToString.Trim
                    End If
                    If mdr(GetString2(344356)) <> "" Then
                        mController.FindTextObject(GetString2(344360), mReport).Text = AppState.AppName & GetString2(344364)
                    Else
                        mController.FindTextObject(GetString2(344368), mReport).Text = ""
                    End If
                End If
            End With

            ' Looks at the first row of a dataset table, which needs a row to exist. A null date
            ' suppresses a field object and a text object. Otherwise the stored value is
            ' reformatted with AppState.dateFormat.
            If IsDBNull(mDataSet.TableCollection(GetString2(344372)).Rows(0)(GetString2(344376))) Then
                mController.FindFieldObject(GetString2(344380), mReport).ObjectFormat.EnableSuppress = True
                mController.FindTextObject(GetString2(344384), mReport).ObjectFormat.EnableSuppress = True
            Else
                mDataSet.TableCollection(GetString2(344388)).Rows(0)(GetString2(344392)) = _
                    Format(CDate(mDataSet.TableCollection(GetString2(344396)).Rows(0)(GetString2(344400))), AppState.dateFormat)
            End If

        Catch ex As SqlException
            AppState.HandleError(mModule & GetString2(344404), ex.Message, sql & GetString2(344408) & accountId)
        Catch ex As Exception
            AppState.HandleError(mModule & GetString2(344412), ex.Message, "")
        Finally
            If Not mdr Is Nothing Then
                If Not mdr.IsClosed Then
                    mdr.Close()
                End If
                mdr = Nothing
            End If
            If Not mc Is Nothing Then
                mc.Parameters.Clear()
                mc = Nothing
            End If
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------------------
    '   Purpose:	Fill Transaction dataset
    '
    '   Created:	02/21/2008
    '------------------------------------------------------------------------------------------------------------
    Private Sub FillTransactions()
        ' Both flags start True and are cleared only by flagged rows. This is how the totals logic
        ' tells "nothing counted" apart from a real zero.
        Dim noCharges, noPostings As Boolean
        Dim mc As SqlCommand = Nothing
        Dim mdr As SqlDataReader = Nothing

        Dim amountTotal, taxTotal, chargesTotal, grandTotal As Double
        Dim sql As String = ""
        Dim note As String = ""
        Dim accountId As Integer

        chargesTotal = 0
        grandTotal = 0
        amountTotal = 0
        taxTotal = 0
        noPostings = True
        noCharges = True

        Try
            ' Cleared here, but the note that ends up in the report is built in the local
            ' variable.
            mNote = ""
            If mCustomerId > 0 Then
                sql = GetString2(344416)
                accountId = mCustomerId
            ElseIf mSupplierId > 0 Then
                sql = GetString2(344420)
                accountId = mSupplierId
            End If

            ' The table is cleared before the query check, so a run without a query leaves it
            ' empty.
            mDataSet.TableCollection(GetString2(344424)).Rows.Clear()

            If sql.Trim <> "" Then

                mc = New SqlCommand

                With mc
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Parameters.Clear()
                    .Parameters.AddWithValue(GetString2(344428), accountId)

                    mdr = .ExecuteReader

                    If (mdr.HasRows = True) Then
                        While (mdr.Read())

                            ' Each row read becomes one row of the Guest table, whether or not it
                            ' is flagged.
                            mRow = mDataSet.Guest.NewRow

                            '--- Period start date and end date
                            mRow(GetString2(344432)) = _
                                Format(mdr(GetString2(344436)), AppState.ReportDateFormat) & _
                                GetString2(344440) & Format(mdr(GetString2(344444)), AppState.ReportDateFormat)
                            mRow(GetString2(344448)) = mdr(GetString2(344452))

                            ' The flag column decides whether a row shows its amounts and counts
                            ' toward the totals. Unflagged rows get PlaceholderText in both amount
                            ' columns and leave noPostings set.
                            If mdr(GetString2(344456)) = True Then
                                mRow(GetString2(344460)) = Format(mdr(GetString2(344464)), AppState.AmountFormat)
                                mRow(GetString2(344468)) = Format(mdr(GetString2(344472)), AppState.AmountFormat)
                                ' Each amount goes through Format before it is summed, so rounding
                                ' happens per row. With two decimals, 10.004 and 5.004 add up to
                                ' 15.00, not 15.01.
                                amountTotal = amountTotal + Format(mdr(GetString2(344476)), AppState.AmountFormat)
                                taxTotal = taxTotal + Format(mdr(GetString2(344480)), AppState.AmountFormat)
                                noPostings = False
                            Else
                                mRow(GetString2(344484)) = AppState.PlaceholderText
                                mRow(GetString2(344488)) = AppState.PlaceholderText
                            End If

                            mDataSet.Guest.Rows.Add(mRow)

                            ' The note is built anew from each row read and written once after the
                            ' loop, so the last row decides it. If it ends up empty, both note objects
                            ' are suppressed instead.
                            note = ""
                            If mdr(GetString2(344492)) > 0 Then
                                ' The note starts from AppState.ExportFileName and a formatted
                                ' amount, but only when this column is positive.
                                note = AppState.ExportFileName & GetString2(344496) & Format(mdr(GetString2(344500)), AppState.AmountFormat) & GetString2(344504)
                            End If
                            ' Uses the mExtraAmount left by LoadBalances. A separator is added
                            ' only when the note already has text.
                            If mExtraAmount > 0 Then
                                If note <> "" Then
                                    note = note & GetString2(344508)
                                End If

                                note = note & AppState.ImportFileName & GetString2(344512) & Format(mExtraAmount, AppState.AmountFormat) & GetString2(344516)

                            End If

                            ' Flagged rows show the formatted value followed by the currency name;
                            ' unflagged rows show PlaceholderText in its place.
                            If mdr(GetString2(344520)) = True Then
                                If mdr(GetString2(344524)) > 0 Then

                                    If note <> "" Then
                                        note = note & GetString2(344528)
                                    End If
                                    note = note & AppState.CodeTitle & GetString2(344532) & Format(mdr(GetString2(344536)), AppState.AmountFormat) & AppState.CurrencyName
                                End If

                                If mdr(GetString2(344540)) > 0 Then
                                    ' This text object is overwritten on every qualifying row, so
                                    ' the last such row decides what it shows.
                                    mController.FindTextObject(GetString2(344544), mReport).Text = AppState.CodeKey & GetString2(344548) & Format(mdr(GetString2(344552)), AppState.AmountFormat) & AppState.CurrencyName
                                End If
                            Else
                                If mdr(GetString2(344556)) > 0 Then
                                    If note <> "" Then
                                        note = note & GetString2(344560)
                                    End If
                                    note = note & AppState.CodeTitle & GetString2(344564) & AppState.PlaceholderText & GetString2(344568) & AppState.CurrencyName
                                End If

                                If mdr(GetString2(344572)) > 0 Then
                                    mController.FindTextObject(GetString2(344576), mReport).Text = AppState.CodeKey & GetString2(344580) & AppState.PlaceholderText & GetString2(344584) & AppState.CurrencyName
                                End If
                            End If
                        End While

                        If note <> "" Then
                            mController.FindTextObject(GetString2(344588), mReport).Text = note
                        Else
                            mController.FindTextObject(GetString2(344592), mReport).ObjectFormat.EnableSuppress = True
                            mController.FindTextObject(GetString2(344596), mReport).ObjectFormat.EnableSuppress = True
                        End If

                        ' Example: no flagged postings, a balance of 100 and a deduction of 20
                        ' give a grand total of 0 + 0 + 100 - 20 = 80. When balance and deduction
                        ' are both 0, the label shows PlaceholderText and the grand total stays 0.
                        If noPostings Then
                            mController.FindTextObject(GetString2(344600), mReport).Text = AppState.PlaceholderText
                            mController.FindTextObject(GetString2(344604), mReport).Text = AppState.PlaceholderText
                            mController.FindTextObject(GetString2(344608), mReport).Text = AppState.PlaceholderText

                            If mBalanceTotal <> 0 Or mDeduction <> 0 Then
                                grandTotal = Format((amountTotal + taxTotal + mBalanceTotal - mDeduction), AppState.AmountFormat)

                                '--- total out
                                mController.FindTextObject(GetString2(344612), mReport).Text = Format(grandTotal, AppState.AmountFormat)
                            Else

                                mController.FindTextObject(GetString2(344616), mReport).Text = AppState.PlaceholderText
                                grandTotal = 0
                            End If
                        Else
                            ' Example: amount 50, tax 5, balance 100 and deduction 20 give a
                            ' subtotal of 55 and a grand total of 55 + 100 - 20 = 135.
                            mController.FindTextObject(GetString2(344620), mReport).Text = Format(amountTotal, AppState.AmountFormat)
                            mController.FindTextObject(GetString2(344624), mReport).Text = Format(taxTotal, AppState.AmountFormat)

                            mController.FindTextObject(GetString2(344628), mReport).Text = Format(amountTotal + taxTotal, AppState.AmountFormat)
                            grandTotal = Format((amountTotal + taxTotal + mBalanceTotal - mDeduction), AppState.AmountFormat)
                            mController.FindTextObject(GetString2(344632), mReport).Text = Format(grandTotal, AppState.AmountFormat)
                        End If

                    End If

                End With

            End If

            '--- Charges
            mdr.Close()

            If mCustomerId > 0 Then
                sql = GetString2(344636)
                accountId = mCustomerId
            ElseIf mSupplierId > 0 Then
                sql = GetString2(344640)
                accountId = mSupplierId
            End If

            ' The second query takes two parameters: the account id and the charges payment type.
            mc = New SqlCommand
            With mc
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                .Parameters.AddWithValue(GetString2(344644), accountId)
                .Parameters.AddWithValue(GetString2(344648), gEnumPaymentType.Charges)

                mdr = .ExecuteReader

                If (mdr.HasRows = True) Then
                    While (mdr.Read())
                        ' Only flagged charge rows are summed. If none is flagged, the label shows
                        ' PlaceholderText rather than 0.
                        If mdr(GetString2(344652)) = True Then
                            chargesTotal = chargesTotal + Format(mdr(GetString2(344656)), AppState.AmountFormat)
                            noCharges = False
                        End If
                    End While

                    If Not noCharges Then
                        mController.FindTextObject(GetString2(344660), mReport).Text = Format(chargesTotal, AppState.AmountFormat)
                    Else
                        mController.FindTextObject(GetString2(344664), mReport).Text = AppState.PlaceholderText
                    End If
                Else
                    mController.FindTextObject(GetString2(344668), mReport).Text = AppState.AmountFormat
                End If

                ' Only when neither a flagged posting nor a flagged charge was found does the
                ' label fall back to grandTotal alone, or to PlaceholderText when that is 0.
                If noCharges And noPostings Then

                    ' A grand total that works out to exactly 0 shows PlaceholderText instead of a
                    ' formatted zero.
                    If grandTotal <> 0 Then
                        mController.FindTextObject(GetString2(344672), mReport).Text = Format((grandTotal), AppState.AmountFormat)
                    Else
                        mController.FindTextObject(GetString2(344676), mReport).Text = AppState.PlaceholderText
                    End If
                Else
                    ' Example: a grand total of 135 and charges of 35 show 100. A flagged posting
                    ' or a flagged charge is enough to take this path.
                    mController.FindTextObject(GetString2(344680), mReport).Text = Format(grandTotal - chargesTotal, AppState.AmountFormat)
                End If

                ' Tested on its own, without an ElseIf. Whenever the supplier id is positive, one
                ' text object and one field object are hidden, even if a customer id is also set.
                If mSupplierId > 0 Then
                    mController.FindTextObject(GetString2(344684), mReport).ObjectFormat.EnableSuppress = True
                    mController.FindFieldObject(GetString2(344688), mReport).ObjectFormat.EnableSuppress = True
                End If
            End With

        Catch ex As SqlException
            ' For SQL errors, the error context is the query text that was running and the account
            ' id.
            AppState.HandleError(mModule & GetString2(344692), ex.Message, sql & GetString2(344696) & accountId)
        Catch ex As Exception
            AppState.HandleError(mModule & GetString2(344700), ex.Message, "")
        Finally
            If Not mdr Is Nothing Then
                If Not mdr.IsClosed Then
                    mdr.Close()
                End If
                mdr = Nothing
            End If
            If Not mc Is Nothing Then
                mc.Parameters.Clear()
                mc = Nothing
            End If
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------------------
    '   Purpose:	Fill BreakDown dataset
    '
    '   Created:	02/21/2008
    '------------------------------------------------------------------------------------------------------------
    Private Sub FillBreakdown()
        ' Writes numbered text lines into the report from a notice query. The query takes no
        ' account parameter.
        Dim sql As String = ""
        Dim lineText As String = ""
        Dim rowNumber As Integer = 0
        Dim mc As SqlCommand = Nothing
        Dim mdr As SqlDataReader = Nothing

        Try
            ' Runs when either id is positive. The only parameter bound is the billing notice
            ' type.
            If mCustomerId > 0 Or mSupplierId > 0 Then

                sql = GetString2(344704)

                mc = New SqlCommand
                With mc
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Parameters.Clear()
                    .Parameters.AddWithValue(GetString2(344708), gEnumNotice.BillingNotice)

                    lineText = ""
                    mdr = .ExecuteReader
                    If (mdr.HasRows = True) Then
                        While (mdr.Read())
                            ' The row number picks the target object by name. For example, number
                            ' 3 selects the object named by the fixed prefix followed by "3". Each
                            ' line is the row's text plus two fixed strings.
                            rowNumber = mdr(GetString2(344712))
                            mController.FindTextObject(GetString2(344716) & rowNumber, mReport).Text = _
                                mdr(GetString2(344720)) & GetString2(344724) & GetString2(344728)
                        End While
                        mdr.Close()
                    End If
                End With
            End If

        Catch ex As SqlException
            ' The error context includes the last row number read, which points to the line that
            ' was being written.
            AppState.HandleError(mModule & GetString2(344732), ex.Message, sql & GetString2(344736) & rowNumber)
        Catch ex As Exception
            AppState.HandleError(mModule & GetString2(344740), ex.Message, "")
        Finally
            If Not mdr Is Nothing Then
                If Not mdr.IsClosed Then
                    mdr.Close()
                End If
                mdr = Nothing
            End If
            If Not mc Is Nothing Then
                mc.Parameters.Clear()
                mc = Nothing
            End If
        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------------
    '   Purpose:	Fill the balance totals
    '------------------------------------------------------------------------------------------------------------
    Private Sub LoadBalances()
        ' Sums two balance columns over the flagged rows and stores the result in mBalanceTotal,
        ' which FillTransactions uses later.
        Dim noBalance As Boolean
        Dim mc As SqlCommand = Nothing
        Dim mdr As SqlDataReader = Nothing
        Dim firstTotal, secondTotal As Double
        Dim accountId As Integer
        Dim sql As String = ""

        noBalance = True
        firstTotal = 0
        secondTotal = 0

        Try
            If mCustomerId > 0 Then
                sql = GetString2(344744)
                accountId = mCustomerId
            ElseIf mSupplierId > 0 Then
                sql = GetString2(344748)
                accountId = mSupplierId
            End If

            If sql.Trim <> "" Then
                mc = New SqlCommand
                With mc
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Parameters.Clear()
                    .Parameters.AddWithValue(GetString2(344752), accountId)

                    mdr = .ExecuteReader

                    If (mdr.HasRows = True) Then
                        While (mdr.Read())
                            ' Only flagged rows add to the two totals and clear noBalance.
                            If mdr(GetString2(344756)) = True Then
                                firstTotal = firstTotal + Format(mdr(GetString2(344760)), AppState.AmountFormat)
                                secondTotal = secondTotal + Format(mdr(GetString2(344764)), AppState.AmountFormat)
                                noBalance = False
                            End If
                            ' Overwritten on every row, flagged or not, so the last row read
                            ' decides mExtraAmount.
                            mExtraAmount = mdr(GetString2(344768))
                        End While

                        ' Example: a first total of 40 and a second total of 60 give a balance
                        ' total of 100, which is written to the third label.
                        mBalanceTotal = firstTotal + secondTotal

                        If Not noBalance Then
                            mController.FindTextObject(GetString2(344772), mReport).Text = Format(firstTotal, AppState.AmountFormat)
                            mController.FindTextObject(GetString2(344776), mReport).Text = Format(secondTotal, AppState.AmountFormat)
                            mController.FindTextObject(GetString2(344780), mReport).Text = Format(mBalanceTotal, AppState.AmountFormat)
                        Else
                            mController.FindTextObject(GetString2(344784), mReport).Text = AppState.PlaceholderText
                            mController.FindTextObject(GetString2(344788), mReport).Text = AppState.PlaceholderText
                            mController.FindTextObject(GetString2(344792), mReport).Text = AppState.PlaceholderText
                            mBalanceTotal = AppState.AmountFormat
                        End If
                    Else
                        mController.FindTextObject(GetString2(344796), mReport).Text = AppState.AmountFormat
                        mController.FindTextObject(GetString2(344800), mReport).Text = AppState.AmountFormat
                        mBalanceTotal = AppState.AmountFormat
                        mController.FindTextObject(GetString2(344804), mReport).Text = AppState.AmountFormat
                    End If
                End With
                ' Closes the reader before Finally runs, leaving the connection free for the next
                ' loader.
                mdr.Close()
            End If

        Catch ex As SqlException
            AppState.HandleError(mModule & GetString2(344808), ex.Message, sql & GetString2(344812) & accountId)
        Catch ex As Exception
            AppState.HandleError(mModule & GetString2(344816), ex.Message, "")
        Finally
            If Not mdr Is Nothing Then
                If Not mdr.IsClosed Then
                    mdr.Close()
                End If
                mdr = Nothing
            End If
            If Not mc Is Nothing Then
                mc.Parameters.Clear()
                mc = Nothing
            End If
        End Try
    End Sub

End Class
