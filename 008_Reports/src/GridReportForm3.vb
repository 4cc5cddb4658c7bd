' Shows a Crystal report built from rows copied out of a Krypton grid. ShowFromGrid stores three
' selection flags, copies each grid row into a new GridDataSet3 table and opens the form modally.
' The Load handler then loads the report file, fills the header texts, footer and dates, applies
' the flag-driven suppression, binds the dataset and hosts the viewer. Load relies on ShowFromGrid
' having run first, because the dataset and the flags are only set there. FormClosed closes and
' disposes the report document and drops the other references.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports Resources2

Public Class GridReportForm3

    ''' <summary>
    ''' Prefix for every error reported by this form; each catch appends its own looked-up suffix so
    ''' the failing step can be told apart.
    ''' </summary>
    Private mControl As String = StringTable.GetString2(299036)
    Private dtsReports As GridDataSet3
    Private rptDocument As ReportDocument
    ''' <summary>
    ''' Created together with the form, but only added to Controls and given a source during Load.
    ''' </summary>
    Private rptCRV As CrystalReportViewer = New CrystalReportViewer()
    Private rptUtils As ReportController
    ''' <summary>
    ''' These three flags are written by ShowFromGrid before the dialog opens and are read only by
    ''' CustomReportSectionAlterations during Load.
    ''' </summary>
    Private mSelectedPeople As Boolean = False
    Private mSelectedType As Boolean = False
    Private mSelectedTypes As Boolean = False

#Region " Subs "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Entry point for this form: it must be used instead of a plain Show, because Load binds
    ''' whatever dataset and flags this method leaves behind.
    ''' </summary>
    Public Sub ShowFromGrid(ByVal clGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal blPeople As Boolean, ByVal blType As Boolean, ByVal blTypes As Boolean)
        Dim _rp As DataRow
        Dim i As Integer

        Try
            mSelectedPeople = blPeople
            mSelectedType = blType
            mSelectedTypes = blTypes

            ' A fresh dataset on each call keeps rows from an earlier call out of the report.
            dtsReports = New GridDataSet3

            With clGrid
                ' With zero grid rows the loop is skipped and an empty report is still shown.
                For i = 0 To .Rows.Count - 1
                    _rp = dtsReports.TableList(StringTable.GetString2(299040)).NewRow()
                    ' Grid column 0 is never copied; columns 1 to 7 map in order to the first
                    ' seven fields.
                    _rp(StringTable.GetString2(299044)) = .Item(1, i).Value
                    _rp(StringTable.GetString2(299048)) = .Item(2, i).Value
                    _rp(StringTable.GetString2(299052)) = .Item(3, i).Value
                    _rp(StringTable.GetString2(299056)) = .Item(4, i).Value
                    _rp(StringTable.GetString2(299060)) = .Item(5, i).Value
                    _rp(StringTable.GetString2(299064)) = .Item(6, i).Value
                    _rp(StringTable.GetString2(299068)) = .Item(7, i).Value
                    ' Grid column 12 fills the eighth field, ahead of columns 8 to 11, so
                    ' inserting or moving grid columns changes which field each one lands in.
                    _rp(StringTable.GetString2(299072)) = .Item(12, i).Value
                    _rp(StringTable.GetString2(299076)) = .Item(8, i).Value
                    _rp(StringTable.GetString2(299080)) = .Item(9, i).Value
                    _rp(StringTable.GetString2(299084)) = .Item(10, i).Value
                    _rp(StringTable.GetString2(299088)) = .Item(11, i).Value
                    ' The row joins the table only after all twelve fields are set.
                    dtsReports.TableList(StringTable.GetString2(299092)).Rows.Add(_rp)
                Next i
            End With
            ' ShowDialog blocks until the form closes, and Load runs inside it; an exception while
            ' copying jumps to the catch, so the dialog is never shown.
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(mControl & StringTable.GetString2(299096), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Switches two groups of report objects on or off according to the flags; it needs rptUtils
    ''' and a loaded rptDocument, which exist only once Load has created them.
    ''' </summary>
    Private Sub CustomReportSectionAlterations()

        Try
            With rptUtils

                ' Only two flag combinations change anything. With people and type set and types
                ' clear, the branch below runs; with people and types set and type clear, the last
                ' branch runs. Every other combination, such as people alone or all three set,
                ' leaves the designed visibility untouched.
                If Not mSelectedPeople And Not mSelectedTypes And Not mSelectedType Then
                    'Do nothing

                ElseIf mSelectedPeople And mSelectedType And Not mSelectedTypes Then

                    ' The first text and its two fields, plus the second text and its field, are
                    ' hidden, while the two groups after them are shown.
                    .FindTextObject(StringTable.GetString2(299100), rptDocument).ObjectFormat.EnableSuppress = True
                    .FindFieldObject(StringTable.GetString2(299104), rptDocument).ObjectFormat.EnableSuppress = True
                    .FindFieldObject(StringTable.GetString2(299108), rptDocument).ObjectFormat.EnableSuppress = True

                    .FindTextObject(StringTable.GetString2(299112), rptDocument).ObjectFormat.EnableSuppress = True
                    .FindFieldObject(StringTable.GetString2(299116), rptDocument).ObjectFormat.EnableSuppress = True

                    .FindTextObject(StringTable.GetString2(299120), rptDocument).ObjectFormat.EnableSuppress = False
                    .FindFieldObject(StringTable.GetString2(299124), rptDocument).ObjectFormat.EnableSuppress = False
                    .FindFieldObject(StringTable.GetString2(299128), rptDocument).ObjectFormat.EnableSuppress = False

                    .FindTextObject(StringTable.GetString2(299132), rptDocument).ObjectFormat.EnableSuppress = False
                    .FindFieldObject(StringTable.GetString2(299136), rptDocument).ObjectFormat.EnableSuppress = False

                ElseIf mSelectedPeople And Not mSelectedType And mSelectedTypes Then

                    ' This mirrors the previous branch: the first two groups are shown and the
                    ' last two are hidden.
                    .FindTextObject(StringTable.GetString2(299140), rptDocument).ObjectFormat.EnableSuppress = False
                    .FindFieldObject(StringTable.GetString2(299144), rptDocument).ObjectFormat.EnableSuppress = False
                    .FindFieldObject(StringTable.GetString2(299148), rptDocument).ObjectFormat.EnableSuppress = False

                    .FindTextObject(StringTable.GetString2(299152), rptDocument).ObjectFormat.EnableSuppress = False
                    .FindFieldObject(StringTable.GetString2(299156), rptDocument).ObjectFormat.EnableSuppress = False

                    .FindTextObject(StringTable.GetString2(299160), rptDocument).ObjectFormat.EnableSuppress = True
                    .FindFieldObject(StringTable.GetString2(299164), rptDocument).ObjectFormat.EnableSuppress = True
                    .FindFieldObject(StringTable.GetString2(299168), rptDocument).ObjectFormat.EnableSuppress = True

                    .FindTextObject(StringTable.GetString2(299172), rptDocument).ObjectFormat.EnableSuppress = True
                    .FindFieldObject(StringTable.GetString2(299176), rptDocument).ObjectFormat.EnableSuppress = True
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(mControl & StringTable.GetString2(299180), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Close is called before Dispose so the report engine releases the loaded file; the document
    ''' is disposed only if Load got far enough to create it.
    ''' </summary>
    Private Sub FormClosedMethod(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' reports
        rptUtils = Nothing
        dtsReports = Nothing
        If rptDocument IsNot Nothing Then
            rptDocument.Close()
            rptDocument.Dispose()
        End If
        rptDocument = Nothing
        rptCRV = Nothing
    End Sub

    ''' <summary>
    ''' The order matters: the report is loaded, its texts, footer, dates and suppression are set,
    ''' and only then is the dataset bound and the viewer given its source.
    ''' </summary>
    Private Sub FormLoadMethod(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim reportFile As String = ""
        Try
            ' Borrows the icon from the default instance of TapeChartForm.
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            AllowFormChrome = AppState.allowFormChrome

            rptUtils = New ReportController
            ' create report source
            rptDocument = New ReportDocument
            ' load report document
            reportFile = CStr(AppState.LicenseKey & StringTable.GetString2(299184))

            ' The path is AppState.LicenseKey followed by a looked-up file name; if the load
            ' fails, the catch runs and none of the steps below are applied.
            rptDocument.Load(reportFile)

            ' Each FindTextObject result is used directly, so a lookup that returns nothing raises
            ' an exception and ends this method at the catch.
            rptUtils.FindTextObject(StringTable.GetString2(299188), rptDocument).Text = AppState.headerText1
            rptUtils.FindTextObject(StringTable.GetString2(299192), rptDocument).Text = AppState.CurrentUser
            rptUtils.FindTextObject(StringTable.GetString2(299196), rptDocument).Text = AppState.ContactInfo
            rptUtils.FindTextObject(StringTable.GetString2(299200), rptDocument).Text = AppState.CurrentModule
            rptUtils.FindTextObject(StringTable.GetString2(299204), rptDocument).Text = AppState.DisabledMessage

            rptUtils.SetReportFooter(rptDocument, StringTable.GetString2(299208))

            rptUtils.SetReportDates(rptDocument, StringTable.GetString2(299212), StringTable.GetString2(299216))
            ' This call must stay after rptUtils is created and the document is loaded, because it
            ' uses both.
            CustomReportSectionAlterations()

            rptCRV.Dock = DockStyle.Fill
            rptCRV.DisplayGroupTree = False

            ' assign report source
            Me.Controls.Add(rptCRV)

            ' Binds the dataset that ShowFromGrid filled before the dialog opened.
            rptDocument.SetDataSource(dtsReports)
            rptCRV.ReportSource = rptDocument


            ' The toolbar is replaced only when ShowParameters is on; ReportKind 13 and the
            ' formatted reference date are handed to the controller unchanged.
            If AppSettings.ShowParameters Then
                With rptUtils
                    .ReportName = StringTable.GetString2(299220)
                    .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                    .ReportKind = 13
                    .ReportDocument = rptDocument
                    .ReplaceToolbarButtons(rptCRV)
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(mControl & StringTable.GetString2(299224), ex.Message, "")
        End Try

    End Sub

#End Region

End Class
