''' <summary>
''' Form that builds a report grid for one date and an optional category selection, then prints it
''' or exports it to PDF or Excel. On load it sets the date picker's range and the zoom list, then
''' builds the grid at once through btnShow_Click. The selection string chosen in btnUnit_Click is
''' kept in a field and only takes effect when the grid is rebuilt. Printing and both exports work
''' on whatever flxGrid holds at that moment; none of them rebuilds it.
''' </summary>
Public Class ReportForm3

#Region "Deklarasi Variabel"
    Dim NamaForm As String = "arpSaldoAwal"
    Dim CabangPerusahaan As String = ""
    Dim NamaFormPrint As String = ""
    Dim KodeRekening As String = ""
    ''' <summary>
    ''' Read after the dialog returns to decide whether the values 7 and 8 are appended to the
    ''' selection.
    ''' </summary>
    Dim IsAllowClose As Boolean = False

#End Region

#Region "Form Event"

    Private Sub btnUnit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnit.Click
        Try
            ' The result is treated as a comma-separated list, because the next step extends it
            ' with comma-joined values.
            CabangPerusahaan = My.Forms.RoomStatusDialog.ShowStatusDialog(False, IsAllowClose, False, False, False)
            If IsAllowClose Then
                ' For example, an empty result becomes "7,8", and "3" becomes "3,7,8".
                CabangPerusahaan = CStr(IIf(CabangPerusahaan = "", _
                CStr(7) & "," & CStr(8), _
                CabangPerusahaan & "," & CStr(7) & "," & CStr(8)))
            End If
            ' Assigning Nothing to a My.Forms default instance disposes it, so the next click
            ' opens a new dialog instead of reusing the old state.
            My.Forms.RoomStatusDialog = Nothing
        Catch ex As Exception
            AppState.HandleError(NamaForm & ".btnUnit", ex.Message, "")
        End Try
    End Sub

    Private Sub arpSaldoAwal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            NamaFormPrint = "elteTix-Saldo Awal-" & AppState.AppName & ""

            Me.Text = NamaFormPrint

            Me.Icon = My.Forms.TapeChartForm.Icon
            ' If ReferenceDate lies outside MinDate..MaxDate, the picker throws. The Catch then
            ' skips the button caption, the zoom list and the first build.
            With Me.dtpDate
                .MaxDate = AppState.LastBackupDate
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
            End With

            Me.btnUnit.Text = AppState.AppName & "-Cabang"

            SalesHelpers.FillQuantityList(cboZoom)

            ' The first build runs with an empty selection, since no dialog has been shown yet.
            btnShow_Click(sender, e)

        Catch ex As Exception
            AppState.HandleError(NamaForm & ".Load", ex.Message, "")
        End Try
    End Sub

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click
        Dim clsRep As ReportController
        Try
            clsRep = New ReportController
            With clsRep
                .ReportKind = 1
                .ReportName = "elteTix-Saldo Awal-" & AppState.AppName & ""
                .ReportDate = DateFormatting.FormatDate(CStr(dtpDate.Value.Date), False, True, True)
                .ReportSubtitle = NamaFormPrint
                .BottomMargin = 2
                .TopMargin = 2
                .LeftMargin = 2
                .RightMargin = 2
                ' CInt fails on a zoom text that is not numeric, and that error ends in the Catch.
                ' True here and False in the PDF export choose between the two outputs of this
                ' call.
                .PrintOrExportGrid(flxGrid, True, CInt(cboZoom.Text))
            End With
        Catch ex As Exception
            AppState.HandleError(NamaForm & ".zaldetiaButtonSaldoAwal", ex.Message, "")
        Finally
            clsRep = Nothing
        End Try
    End Sub

#End Region

#Region "Sub dan Function"

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim clsRep As GridReportBuilder
        Try
            clsRep = New GridReportBuilder
            With clsRep
                .SetFilterValue(DateFormatting.FormatDate(CStr(dtpDate.Value.Date), False, True, True))
                ' Passes the string built in btnUnit_Click, which is empty until the dialog has
                ' been used.
                .SetSelectedCategories(CabangPerusahaan)
                .SetReportTitle(NamaFormPrint)
            End With
            With clsRep
                .BuildReport(flxGrid)
                ' The subtitle is read only after BuildReport has run on the grid.
                Me.KodeRekening = clsRep.GetSubtitle()
            End With
        Catch ex As Exception
            AppState.HandleError(NamaForm & ".zaldetiaButtonPreview", ex.Message, "")
        Finally
            clsRep = Nothing
        End Try
    End Sub


    Private Sub btnExportToExcel_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnExportToExcel.Click
        Dim clsRep As ReportController = Nothing
        Try
            clsRep = New ReportController
            With clsRep
                .ReportDate = DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True)
                .ReportName = "List Data Saldo Awal-" & AppState.AppName & ""
                .ReportKind = 1
                ' Exports the grid's current contents without the margins or subtitle used by the
                ' print path.
                .ExportGridToExcel(flxGrid)
            End With
        Catch ex As Exception
            AppState.HandleError(NamaForm & ".btnExportToExcel", ex.Message, "")
        Finally
            clsRep = Nothing
        End Try

    End Sub

    Private Sub btnExportToPDF_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnExportToPDF.Click
        Dim clsRep As ReportController
        Try
            clsRep = New ReportController
            With clsRep
                .ReportKind = 1
                .ReportName = "elteTix-Saldo Awal-" & AppState.AppName & ""
                .ReportDate = DateFormatting.FormatDate(CStr(dtpDate.Value.Date), False, True, True)
                .ReportSubtitle = NamaFormPrint
                .BottomMargin = 3
                .TopMargin = 2
                .LeftMargin = 1
                .RightMargin = 1
                ' Uses a fixed zoom of 100 and its own margins, ignoring cboZoom.
                .PrintOrExportGrid(flxGrid, False, 100)
            End With
        Catch ex As Exception
            AppState.HandleError(NamaForm & ".btnExportToPDF", ex.Message, "")
        Finally
            clsRep = Nothing
        End Try
    End Sub

#End Region

End Class
