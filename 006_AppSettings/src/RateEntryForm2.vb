' Lists weekly cash calendar days in a grid filled by TaxCalculator and opens OccupancyTaxForm to
' add or edit a day's amounts. Add always targets the day after GlobalState.StartDate; if the
' calendar already holds that date, the user may instead edit the first grid row. Edit copies the
' selected row into the module fields, decides whether the day counts as closed, and passes both
' to the dialog. After either dialog the grid is refilled from TaxCalculator, which Load creates
' and FormClosed releases, so every handler relies on Load having run.
Option Explicit On
Imports zaldetiaMessageBox.zaldetiaMsgBox
Imports App.Core

Public Class RateEntryForm2
    ''' <summary>
    ''' Set to True only when Load reaches its end without an exception.
    ''' </summary>
    Private mblnFinish As Boolean
    ''' <summary>
    ''' These fields carry the values handed to ShowForEdit; Add zeroes them, while Edit takes them
    ''' from grid columns 2 to 5 and from GlobalState.
    ''' </summary>
    Private mdtpCurrent As Date
    Private mdCashDrawerStart As Double
    Private mdCashFund As Double
    Private mdCashSales As Double
    Private mdCashOut As Double
    Private mintLastDrawerUsed As Integer
    Private mintLastDrawerReplenished As Integer
    Private mclsList As TaxCalculator
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Runs straight after the designer controls are built, so the form is topmost before it is
        ' first shown.
        InitTopMost()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The tax list stays above the other windows while it is open.
    ''' </summary>
    Private Sub InitTopMost()
        Me.TopMost = True
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            ' The new date is always one day past StartDate, e.g. a StartDate on a Monday gives
            ' the Tuesday.
            mdtpCurrent = GlobalState.StartDate.AddDays(1)
            ' A WeekNumber above zero means the calendar already has a row for that date; the date
            ' is formatted through RegionalFormats so it compares with the stored text.
            If DataAccess.GetIntScalar("WeekNumber", "Select WeekNumber from WeeklyCashCalendar where [Date]='" & RegionalFormats.FormatDisplayDate(CStr(mdtpCurrent), False) & "'") > 0 Then
                If zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(992, "Date ") & CStr(mdtpCurrent) & ResourceHelper.GetLocalizedString(993, " is not available for new information on this version of the POS. Either add data on the next available date or remove the information from the weekly calendar for the date to work." & vbNewLine & vbNewLine & "Do you want to replace the information with new information?"), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then Exit Sub
                ' On Yes, the first grid row is selected and the Edit handler reused, so the
                ' existing record opens for editing; this needs at least one row in the grid.
                dgList.Rows(0).Selected = True
                btnEdit_Click(sender, e)
                Exit Sub
            Else
                mdCashDrawerStart = 0
                mdCashFund = 0
                mdCashSales = 0
                mdCashOut = 0
                mintLastDrawerUsed = 0
                mintLastDrawerReplenished = 0

                ' The two False arguments open the dialog as a new, not closed entry.
                My.Forms.OccupancyTaxForm.ShowForEdit(mdtpCurrent, mdCashDrawerStart, mdCashFund, mdCashSales, mdCashOut, mintLastDrawerUsed, mintLastDrawerReplenished, False, False)
                ' Clearing the default instance makes the next My.Forms access build a fresh
                ' dialog; the grid is then refilled to show what was saved.
                My.Forms.OccupancyTaxForm = Nothing
                mclsList.FillTaxSummaryGrid(dgList)
            End If

        Catch ex As Exception
            ' Errors are only logged with the form and method name; the user sees no message.
            GlobalState.LogError(Me.Name & " caused an error in " & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message, "")
        End Try
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim blnIsClosed As Boolean = False
        Dim dtpCheck As Date
        Dim intIndex As Integer = 0
        Try
            If dgList.SelectedRows.Count <= 0 Then Return
            intIndex = dgList.SelectedRows.Item(0).Index
            mdtpCurrent = CDate(dgList.Item(0, dgList.SelectedRows.Item(0).Index).Value)
            ' Dates before StartDate are closed whichever row they sit in. A date equal to
            ' StartDate is closed when it is earlier than the LastDayClosed setting or when any
            ' active, pending or stored rows exist. Later dates stay open.
            If CDate(mdtpCurrent) < GlobalState.StartDate And intIndex = 0 Then
                blnIsClosed = True
            ElseIf CDate(mdtpCurrent) < GlobalState.StartDate And intIndex > 0 Then
                dtpCheck = CDate(dgList.SelectedRows.Item(0).Cells(1).Value)
                blnIsClosed = True
            ElseIf CDate(mdtpCurrent) = GlobalState.StartDate Then
                dtpCheck = CDate(DataAccess.GetStringValue("LastDayClosed"))
                If CDate(mdtpCurrent) < CDate(dtpCheck) Then
                    blnIsClosed = True
                Else
                    If DataAccess.HasActiveRows() Or DataAccess.HasPendingRows() Or DataAccess.HasStoredRows() Then blnIsClosed = True
                End If
            End If
            ' A blank or non-numeric cell makes CDbl throw, which ends up in the log below.
            mdCashDrawerStart = CDbl(dgList.Item(2, dgList.SelectedRows.Item(0).Index).Value)
            mdCashFund = CDbl(dgList.Item(3, dgList.SelectedRows.Item(0).Index).Value)
            mdCashSales = CDbl(dgList.Item(4, dgList.SelectedRows.Item(0).Index).Value)
            mdCashOut = CDbl(dgList.Item(5, dgList.SelectedRows.Item(0).Index).Value)
            ' The drawer counters come from the exempt-day settings rather than from the grid row.
            mintLastDrawerUsed = GlobalState.OccTaxExemptDays
            mintLastDrawerReplenished = GlobalState.OccTaxPerDayExemptDays
            ' The chosen date is recorded before the dialog opens.
            mclsList.RecordTaxDate(mdtpCurrent)
            My.Forms.OccupancyTaxForm.ShowForEdit(mdtpCurrent, mdCashDrawerStart, mdCashFund, mdCashSales, mdCashOut, mintLastDrawerUsed, mintLastDrawerReplenished, True, blnIsClosed)
            'Set the current index on OK
            My.Forms.OccupancyTaxForm = Nothing
            mclsList.FillTaxSummaryGrid(dgList)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & " caused an error in " & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message, "")
        End Try
    End Sub

    Private Sub RateEntryForm2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub RateEntryForm2_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Releases the calculator created in Load.
        mclsList = Nothing
    End Sub

    Private Sub RateEntryForm2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The icon is copied from FloorPlanForm; the frame follows whether GlobalState is
            ' initialized.
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized
            mblnFinish = False
            mclsList = New TaxCalculator
            mclsList.FillTaxSummaryGrid(dgList)
            ' The detail link appears only when late charges are enabled.
            lnkDetailTax.Visible = GlobalState.IsLateChargeEnabled
            mblnFinish = True
        Catch ex As Exception
            GlobalState.LogError(Me.Name & " caused an error in " & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        If e.RowIndex = -1 Then Exit Sub
    End Sub

    Private Sub dgList_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellDoubleClick
        ' A double click on the header row (index -1) is ignored; any data row opens like the Edit
        ' button.
        If e.RowIndex = -1 Then Exit Sub
        btnEdit_Click(sender, e)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If dgList.SelectedRows.Count <= 0 Then Exit Sub
        ' Rows dated on or before StartDate, or any active, pending or stored rows, end the
        ' handler silently; otherwise only a notice is shown and nothing is removed.
        If dgList.Item(0, dgList.SelectedRows.Item(0).Index).Value <= GlobalState.StartDate Then Exit Sub
        If DataAccess.HasActiveRows() Or DataAccess.HasPendingRows() Or DataAccess.HasStoredRows() Then Exit Sub
        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(995, "Delete Weekly Calendar Date is no longer available. This form was only used for previous versions prior to 6.0.3953.22."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub lnkDetailTax_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDetailTax.LinkClicked
        ' Shown modally, then the default instance is cleared so the next click builds a new one.
        My.Forms.TaxDetailForm.ShowDialog()
        My.Forms.TaxDetailForm = Nothing

    End Sub

    Private Sub pnlBottom_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

End Class
