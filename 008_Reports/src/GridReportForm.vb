' Turns the rows of a caller's grid into a typed data set and shows them as a Crystal report in a
' modal form. ShowGridReport stores the date range, copies and formats the grid cells and totals
' one amount column, then calls ShowDialog. The Load handler that follows loads the report file
' and fills header and label text through GetField and SetField. It then binds the data set to a
' docked viewer. Load reads the fields that ShowGridReport set, so the form must be opened through
' that method for the report to have data.
Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports System
Imports System.Data.SqlClient
Imports System.Data.OleDb

Public Class GridReportForm


#Region " Variable "

    ''' <summary>
    ''' Prefix for every error this form passes to AppState.HandleError.
    ''' </summary>
    Dim mstrModuleName As String = Resources2.StringTable.GetString2(296528)

    Dim mobjDs As GridDataSet2
    Dim mobjReportDoc As ReportDocument
    Dim objCRViewer As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Dim mobjcrSLOrd As ReportController
    ''' <summary>
    ''' mstartDate, mendDate and mtotalQty are set by ShowGridReport and read by SetField while the
    ''' dialog loads.
    ''' </summary>
    Dim mstartDate As Date
    Dim mendDate As Date
    Dim mstartDescription As String = ""
    Dim mendDescription As String = ""
    Dim mtotalQty As Double

#End Region

    ''' <summary>
    ''' Grid column 0 is skipped; columns 1 to 8 map onto the report table, with dates in
    ''' AppState.dateFormat and amounts in AppState.AmountFormat.
    ''' </summary>
    Public Sub ShowGridReport(ByVal dtgReport As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal pdteStartDate As Date, ByVal pdteEndDate As Date, ByVal pstrStartDescription As String, ByVal pstrEndDescription As String)
        Dim pdrRow As DataRow
        Dim plngLoop As Integer

        Try
            mstartDate = pdteStartDate
            mendDate = pdteEndDate
            mstartDescription = pstrStartDescription
            mendDescription = pstrEndDescription
            ' Reset on each call, so the total covers only this grid.
            mtotalQty = 0
            mobjDs = New GridDataSet2
            With dtgReport
                For plngLoop = 0 To .Rows.Count - 1
                    pdrRow = mobjDs.Tables(Resources2.StringTable.GetString2(296532)).NewRow

                    pdrRow(Resources2.StringTable.GetString2(296536)) = .Item(1, plngLoop).Value
                    pdrRow(Resources2.StringTable.GetString2(296540)) = .Item(2, plngLoop).Value
                    pdrRow(Resources2.StringTable.GetString2(296544)) = .Item(3, plngLoop).Value
                    ' CDate needs cells 4 and 5 to hold dates; a blank or bad cell throws, and the
                    ' catch then skips ShowDialog.
                    pdrRow(Resources2.StringTable.GetString2(296548)) = Format(CDate(.Item(4, plngLoop).Value), AppState.dateFormat)
                    pdrRow(Resources2.StringTable.GetString2(296552)) = Format(CDate(.Item(5, plngLoop).Value), AppState.dateFormat)
                    pdrRow(Resources2.StringTable.GetString2(296556)) = Format(.Item(6, plngLoop).Value, AppState.AmountFormat)
                    ' The total adds each formatted amount parsed back, so it sums the rounded
                    ' values shown per row; with two decimals, 1.004 and 2.004 give 3.00 where the
                    ' raw sum would show 3.01.
                    mtotalQty += CDbl(Format(.Item(6, plngLoop).Value, AppState.AmountFormat))
                    pdrRow(Resources2.StringTable.GetString2(296560)) = .Item(7, plngLoop).Value
                    pdrRow(Resources2.StringTable.GetString2(296564)) = Format(.Item(8, plngLoop).Value, AppState.AmountFormat)

                    mobjDs.Tables(Resources2.StringTable.GetString2(296568)).Rows.Add(pdrRow)
                Next
            End With

            ' The dialog is modal; Load runs inside this call and reads the fields set above.
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & Resources2.StringTable.GetString2(296572), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Closes and disposes the report document, then drops the references.
    ''' </summary>
    Private Sub InventorySheetForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Errors while releasing are reported rather than raised, so the form still closes.
        Try
            mobjcrSLOrd = Nothing
            mobjDs = Nothing
            If mobjReportDoc IsNot Nothing Then
                mobjReportDoc.Close()
                mobjReportDoc.Dispose()
            End If
            mobjReportDoc = Nothing
            objCRViewer = Nothing

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & Resources2.StringTable.GetString2(296576), ex.Message, "")
        End Try
    End Sub

    Private Sub InventorySheetForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strPath As String = ""

        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            ' The report file path is the LicenseKey value with a fixed file name appended.
            strPath = AppState.LicenseKey & Resources2.StringTable.GetString2(296580)
            objCRViewer = New CrystalReportViewer
            mobjcrSLOrd = New ReportController
            mobjReportDoc = New ReportDocument
            mobjReportDoc.Load(strPath)

            ' Both helpers need the controller and the loaded document created just above.
            GetField() 'Set Report Header
            SetField() 'Set Text Label
            With objCRViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With
            Me.Controls.Add(objCRViewer)

            ' Binds the data set filled by ShowGridReport; if the form is shown another way,
            ' mobjDs is Nothing here.
            mobjReportDoc.SetDataSource(mobjDs)
            objCRViewer.ReportSource = mobjReportDoc

            ' The custom toolbar is fitted only when ShowParameters is on, using ReportKind 1 and
            ' the reference date.
            If AppSettings.ShowParameters Then
                With mobjcrSLOrd
                    .ReportName = Resources2.StringTable.GetString2(296584)
                    .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                    .ReportKind = 1
                    .ReportDocument = mobjReportDoc
                    .ReplaceToolbarButtons(objCRViewer)
                End With

            End If
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & Resources2.StringTable.GetString2(296588), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills four header objects from AppState; errors are reported here, so Load carries on.
    ''' </summary>
    Private Sub GetField()
        Try
            With mobjcrSLOrd
                .FindTextObject(Resources2.StringTable.GetString2(296592), mobjReportDoc).Text = AppState.headerText1
                .FindTextObject(Resources2.StringTable.GetString2(296596), mobjReportDoc).Text = AppState.CurrentUser
                .FindTextObject(Resources2.StringTable.GetString2(296600), mobjReportDoc).Text = AppState.ContactInfo
                .FindTextObject(Resources2.StringTable.GetString2(296604), mobjReportDoc).Text = AppState.CurrentModule
            End With
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & Resources2.StringTable.GetString2(296608), ex.Message, "")
        End Try
    End Sub

    Private Sub SetField()
        Try
            With mobjcrSLOrd
                ' These two lines read a named object's text, replace a placeholder in it, and
                ' write the result to a named object, so the wording stored in the report file is
                ' kept around the inserted value.
                .FindTextObject(Resources2.StringTable.GetString2(296612), mobjReportDoc).Text = .FindTextObject(Resources2.StringTable.GetString2(296616), mobjReportDoc).Text.Replace(Resources2.StringTable.GetString2(296620), AppState.MessageTokenOne)
                .FindTextObject(Resources2.StringTable.GetString2(296624), mobjReportDoc).Text = .FindTextObject(Resources2.StringTable.GetString2(296628), mobjReportDoc).Text.Replace(Resources2.StringTable.GetString2(296632), AppState.AppName)
                .FindTextObject(Resources2.StringTable.GetString2(296636), mobjReportDoc).Text = AppState.DisabledMessage
                ' These dates use CStr, which gives the current culture's default date text, not
                ' AppState.dateFormat.
                .FindTextObject(Resources2.StringTable.GetString2(296640), mobjReportDoc).Text = Resources2.StringTable.GetString2(296644) & CStr(mstartDate) & Resources2.StringTable.GetString2(296648) & CStr(mendDate)
                ' The total built in ShowGridReport, formatted the same way as the row amounts.
                .FindTextObject(Resources2.StringTable.GetString2(296652), mobjReportDoc).Text = Format(mtotalQty, AppState.AmountFormat)

                .SetReportFooter(mobjReportDoc, Resources2.StringTable.GetString2(296656))
                .SetReportDates(mobjReportDoc, Resources2.StringTable.GetString2(296660), Resources2.StringTable.GetString2(296664))

            End With

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & Resources2.StringTable.GetString2(296668), ex.Message, "")
        End Try
    End Sub

End Class
