' Builds a Crystal report from several SQL queries keyed by two ids, then previews it, prints it
' or exports it to PDF. Callers may first call SetExportToDisk, then ShowReport, which stores the
' ids and the print flag and opens the form modally. Load fills an InvoiceDataSet and report texts
' in a fixed order: header texts and a facility query that sizes the image, then the main table, a
' person lookup, the second table, and finally binding. The person lookup runs on the shared
' AppState command and reader, and the fills use the shared AppState connection. Each step reports
' its own errors through AppState.HandleError rather than stopping the form.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.IO
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports Resources2

Public Class ReportPreviewForm2

#Region " Vars "
    ''' <summary>
    ''' Prefix for every error reported by this form; each catch appends its own looked-up suffix.
    ''' </summary>
    Private frmReports_Title As String = StringTable.GetString2(298748)
#End Region

    Private rptDocument As ReportDocument
    Private rptCRV As CrystalReportViewer = New CrystalReportViewer()
    Private dtsReports As InvoiceDataSet
    Private mPrintToDefaultPrinter As Boolean
    Private mIdxFileID As Integer
    Private mIdx As Integer
    Private mPrimaryText As String
    Private mSecondaryText As String
    Private rptUtils As ReportController
    ''' <summary>
    ''' Read by Load to choose exporting over previewing, so it must be set before ShowReport opens
    ''' the dialog.
    ''' </summary>
    Private mExportToDisk As Boolean

#Region " Subs "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Public Function GetExportToDisk() As Boolean
        Return mExportToDisk
    End Function

    Public Sub SetExportToDisk(ByVal value As Boolean)
        mExportToDisk = value
    End Sub

    ''' <summary>
    ''' IDX selects the row for the person lookup and FileID keys both dataset queries and the
    ''' exported file name; ShowDialog runs Load before it returns.
    ''' </summary>
    Public Sub ShowReport(ByVal IDX As Integer, ByVal FileID As Integer, ByVal PrintIt As Boolean)
        Try
            mIdxFileID = FileID
            mPrintToDefaultPrinter = PrintIt
            mIdx = IDX
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(frmReports_Title & StringTable.GetString2(298752), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills mPrimaryText and mSecondaryText from the first row returned for mIdx. If there are no
    ''' rows, both keep whatever they held before.
    ''' </summary>
    Private Sub LoadPatientInformation()
        Dim SelStr As String = ""
        Dim tString As String = ""

        Try
            SelStr = StringTable.GetString2(298756) & CStr(mIdx)
            With AppState.CurrentCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = SelStr

                AppState.ActiveReader = .ExecuteReader()

                If AppState.ActiveReader.HasRows Then
                    AppState.ActiveReader.Read()

                    tString = ""
                    ' Len of the trimmed value serves as the condition, so any non-blank value
                    ' counts as true.
                    If Len(Trim(CStr(AppState.ActiveReader(StringTable.GetString2(298760))))) Then
                        tString = CStr(AppState.ActiveReader(StringTable.GetString2(298764)))
                    End If

                    mPrimaryText = tString

                    tString = ""
                    ' Builds the secondary text from up to four parts: the first non-blank part
                    ' starts it, and each later one is added after its own separator. For example,
                    ' if only the second and fourth checks pass, the result is the second value,
                    ' the separator, then the fourth value.
                    If Len(Trim(CStr(AppState.ActiveReader(StringTable.GetString2(298768))))) Then
                        tString = CStr(AppState.ActiveReader(StringTable.GetString2(298772)))
                    End If
                    If Len(Trim(CStr(AppState.ActiveReader(StringTable.GetString2(298776))))) Then
                        tString = CStr(IIf(Len(tString) > 0, tString + StringTable.GetString2(298780) + AppState.ActiveReader(StringTable.GetString2(298784)), AppState.ActiveReader(StringTable.GetString2(298788))))
                    End If
                    If Len(Trim(CStr(AppState.ActiveReader(StringTable.GetString2(298792))))) Then
                        tString = CStr(IIf(Len(tString) > 0, tString + StringTable.GetString2(298796) + AppState.ActiveReader(StringTable.GetString2(298800)), AppState.ActiveReader(StringTable.GetString2(298804))))
                    End If
                    If Len(Trim(CStr(AppState.ActiveReader(StringTable.GetString2(298808))))) Then
                        tString = CStr(IIf(Len(tString) > 0, tString + StringTable.GetString2(298812) + AppState.ActiveReader(StringTable.GetString2(298816)), AppState.ActiveReader(StringTable.GetString2(298820))))
                    End If

                    mSecondaryText = tString

                    ' When the primary part is blank, the secondary text moves up to take its
                    ' place and the second line is left empty.
                    If mPrimaryText = "" Then
                        mPrimaryText = mSecondaryText
                        mSecondaryText = ""
                    End If
                End If
            End With
            ' The reader must be closed before anything else uses the shared connection, and
            ' ReLoadDataSet2 runs its fill on that connection right after this.
            AppState.ActiveReader.Close()

        Catch ex As Exception
            ' The shared reader is closed before HandleError, which writes to the same connection.
            If AppState.ActiveReader IsNot Nothing AndAlso Not AppState.ActiveReader.IsClosed Then
                AppState.ActiveReader.Close()
            End If
            AppState.HandleError(frmReports_Title & StringTable.GetString2(298824), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the rows for mIdxFileID into the dataset through the shared AppState.SqlAdapter. The
    ''' rows are cleared first because Fill adds to the rows already present.
    ''' </summary>
    Private Sub ReLoadDataSet()
        Dim strSelect As String = ""
        Try

            strSelect = StringTable.GetString2(298828) & CStr(mIdxFileID)
            dtsReports.TableList(StringTable.GetString2(298832)).Rows.Clear()
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSelect, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtsReports, StringTable.GetString2(298836))
            AppState.SqlAdapter.Dispose()
        Catch ex As SqlException
            AppState.HandleError(frmReports_Title & StringTable.GetString2(298840), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(frmReports_Title & StringTable.GetString2(298844), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads a second table from a query that puts mIdxFileID in two places.
    ''' </summary>
    Private Sub ReLoadDataSet2()
        Dim strSelect As String = ""
        Dim strQryDiags As SqlDataAdapter = Nothing

        Try
            strSelect = StringTable.GetString2(298848) & CStr(mIdxFileID) & ""
            strSelect = strSelect & StringTable.GetString2(298852)

            strSelect = strSelect & StringTable.GetString2(298856) & CStr(mIdxFileID) & ""

            dtsReports.TableList(StringTable.GetString2(298860)).Rows.Clear()
            strQryDiags = New SqlClient.SqlDataAdapter(strSelect, AppState.DbConnection)
            strQryDiags.Fill(dtsReports, StringTable.GetString2(298864))
            strQryDiags.Dispose()
            Exit Sub

        Catch ex As SqlException
            ' Only the SQL error path passes the query text and the id to HandleError as extra
            ' detail.
            AppState.HandleError(frmReports_Title & StringTable.GetString2(298868), ex.Message, strSelect & StringTable.GetString2(298872) & CStr(mIdxFileID))
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(frmReports_Title & StringTable.GetString2(298876), ex.Message, "")
            Exit Sub
        Finally
            ' Exit Sub inside the Try still runs this Finally, so the local reference is dropped
            ' on every path.
            If strQryDiags IsNot Nothing Then
                strQryDiags = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The viewer is detached from the document before the document is closed and disposed, so the
    ''' viewer no longer points at a disposed report.
    ''' </summary>
    Private Sub FormClosedMethod(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' reports
        dtsReports = Nothing
        rptCRV.ReportSource = Nothing
        If rptDocument IsNot Nothing Then
            rptDocument.Close()
            rptDocument.Dispose()
        End If
        rptDocument = Nothing
        rptUtils = Nothing
    End Sub

    Private Sub FormLoadMethod(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim reportFile As String
        Try
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            AllowFormChrome = AppState.allowFormChrome

            ' The dataset must exist before CustomReportSectionAlterations, because the facility
            ' query fills it.
            dtsReports = New InvoiceDataSet

            ' create report source
            rptDocument = New ReportDocument
            ' load report document
            reportFile = CStr(AppState.LicenseKey & StringTable.GetString2(298880))

            rptDocument.Load(reportFile)

            rptUtils = New ReportController
            CustomReportSectionAlterations()

            rptUtils.SetReportFooter(rptDocument, StringTable.GetString2(298884))
            ' load dataset
            ReLoadDataSet()
            LoadPatientInformation()

            rptUtils.FindTextObject(StringTable.GetString2(298888), rptDocument).Text = mPrimaryText
            rptUtils.FindTextObject(StringTable.GetString2(298892), rptDocument).Text = mSecondaryText
            rptUtils.FindTextObject(StringTable.GetString2(298896), rptDocument).Text = AppState.AppName
            rptUtils.FindTextObject(StringTable.GetString2(298900), rptDocument).Text = AppState.MessageTokenOne & StringTable.GetString2(298904)
            rptUtils.FindTextObject(StringTable.GetString2(298908), rptDocument).Text = AppState.ReportTitle

            ReLoadDataSet2()

            rptCRV.Dock = DockStyle.Fill
            rptCRV.DisplayGroupTree = False


            ' assign report source
            Me.Controls.Add(rptCRV)
            rptDocument.SetDataSource(dtsReports)
            rptCRV.ReportSource = rptDocument

            If mPrintToDefaultPrinter Then
                ' Prints one collated copy; a start and end page of 0 prints every page. Close
                ' does not leave this method, so the export check below still runs.
                rptDocument.PrintToPrinter(1, True, 0, 0)
                Me.Close()
            End If
            If mExportToDisk Then
                If Not (Directory.Exists(AppState.ServerHost)) Then
                    Directory.CreateDirectory(AppState.ServerHost)
                End If
                ' Writes a PDF to AppState.ServerHost, creating the folder first if it is missing;
                ' the file name puts mIdxFileID between two looked-up strings.
                rptDocument.ExportToDisk(ExportFormatType.PortableDocFormat, AppState.ServerHost & StringTable.GetString2(298912) & (CType(mIdxFileID, String) & StringTable.GetString2(298916)))
                Me.Close()
            Else
                If AppSettings.ShowParameters Then
                    With rptUtils
                        .ReportName = StringTable.GetString2(298920)
                        .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                        .ReportKind = 13
                        .ReportDocument = rptDocument
                        .ReplaceToolbarButtons(rptCRV)
                    End With
                End If
            End If

        Catch ex As Win32Exception
            ' Native error 1223 closes the form without reporting anything; every other Win32
            ' error is sent to HandleError.
            If ex.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(frmReports_Title & StringTable.GetString2(298924), ex.Message, "")
            End If

        Catch ex As Exception
            AppState.HandleError(frmReports_Title & StringTable.GetString2(298928), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Sets four header texts, then sizes the image through the facility query. It runs before the
    ''' main dataset loads, so it relies only on the facility table.
    ''' </summary>
    Private Sub CustomReportSectionAlterations()
        Try
            rptUtils.FindTextObject(StringTable.GetString2(298932), rptDocument).Text = AppState.headerText1
            rptUtils.FindTextObject(StringTable.GetString2(298936), rptDocument).Text = AppState.CurrentUser
            rptUtils.FindTextObject(StringTable.GetString2(298940), rptDocument).Text = AppState.ContactInfo
            rptUtils.FindTextObject(StringTable.GetString2(298944), rptDocument).Text = AppState.CurrentModule

            CustomReportForSpecificFacilities()
        Catch ex As Exception
            AppState.HandleError(frmReports_Title & StringTable.GetString2(298948), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' First collapses the image to 0 by 0 and moves four texts to Left 60. If the first facility
    ''' row has a non-empty value, the image is instead set to 1440 by 1215 twips (1 inch wide) and
    ''' the texts move to 1560, which is 120 twips past the image width.
    ''' </summary>
    Private Sub CustomReportForSpecificFacilities()
        Dim SelStr As String = ""

        Try
            SelStr = StringTable.GetString2(298952)
            dtsReports.TableList(StringTable.GetString2(298956)).Rows.Clear()
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(SelStr, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtsReports, StringTable.GetString2(298960))
            AppState.SqlAdapter.Dispose()


            rptUtils.FindBlobFieldObject(StringTable.GetString2(298964), rptDocument).Width = 0
            rptUtils.FindBlobFieldObject(StringTable.GetString2(298968), rptDocument).Height = 0
            rptUtils.FindTextObject(StringTable.GetString2(298972), rptDocument).Left = 60

            rptUtils.FindTextObject(StringTable.GetString2(298976), rptDocument).Left = 60
            rptUtils.FindTextObject(StringTable.GetString2(298980), rptDocument).Left = 60
            rptUtils.FindTextObject(StringTable.GetString2(298984), rptDocument).Left = 60

            ' An empty facility table makes Rows(0) throw; the general catch reports it and the
            ' collapsed layout stays in place.
            If Len(dtsReports.TableList(StringTable.GetString2(298988)).Rows(0)(StringTable.GetString2(298992)).ToString()) > 0 Then
                rptUtils.FindBlobFieldObject(StringTable.GetString2(298996), rptDocument).Width = 1440
                rptUtils.FindBlobFieldObject(StringTable.GetString2(299000), rptDocument).Height = 1215
                rptUtils.FindTextObject(StringTable.GetString2(299004), rptDocument).Left = 1560

                rptUtils.FindTextObject(StringTable.GetString2(299008), rptDocument).Left = 1560
                rptUtils.FindTextObject(StringTable.GetString2(299012), rptDocument).Left = 1560
                rptUtils.FindTextObject(StringTable.GetString2(299016), rptDocument).Left = 1560
            End If

        Catch ex As SqlException
            AppState.HandleError(frmReports_Title & StringTable.GetString2(299020), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(frmReports_Title & StringTable.GetString2(299024), ex.Message, "")
        End Try
    End Sub

#End Region

End Class
