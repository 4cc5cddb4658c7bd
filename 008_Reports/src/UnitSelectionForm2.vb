' Lists the active reservations (ResStatus 1) whose check-out date equals the application's
' reference date, lets the user tick rows, and on OK runs each ticked reservation through a chain
' of database updates. Load places a header check box over the grid, rewrites captions, then fills
' the grid through stayover. PendingCount must be set before the form loads, because stayover
' reads it once as a BlockID filter. btnOK_Click first asks ReportService.ResolveReportCode for a
' blocking message; if none comes back, it calls DeleteCheckOutRsvtn, PostStayOverChanges,
' ReportService2.SaveDailyEntries and ResourceCheck for each ticked row, in that order. stayover
' and btnOK_Click share the grid's column indexes.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Imports zaldetiaMessageBox

Partial Public Class UnitSelectionForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub


    ''' <summary>
    ''' Prefix joined to each handler's name in the error reports passed to AppState.HandleError.
    ''' </summary>
    Private m_sModuleName As String = "lsDevRes"
    ''' <summary>
    ''' Backing value for PendingCount; stayover adds a BlockID filter only when it is above zero,
    ''' so zero or a negative value lists every block.
    ''' </summary>
    Private m_iNumOfDays As Integer

    ''' <summary>
    ''' Assign this before the form is shown, since Load runs the query once; changing it later does
    ''' not reload the grid.
    ''' </summary>
    Public Property PendingCount() As Integer
        Get
            Return m_iNumOfDays
        End Get
        Set(ByVal value As Integer)
            m_iNumOfDays = value
        End Set
    End Property

    ''' <summary>
    ''' Captions and grid are filled before the secondary heading is set, because the heading reads
    ''' the final row count.
    ''' </summary>
    Private Sub frmStayover_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.AllowFormChrome = AppState.allowFormChrome

            'This is for displaying the form's icon next to the caption based on the Mainform's icon.
            Me.Icon = My.Forms.TapeChartForm.Icon

            ' Centres the check box vertically in the column header above column 0; for example,
            ' grid Y 40 and header height 30 give 40 + 15 - 5 = 50.
            chkAll.Top = CInt(dgStay.Location.Y + dgStay.ColumnHeadersHeight / 2 - 5)
            chkAll.Left = CInt(dgStay.Location.X + 3)
            ' Needed so the check box draws on top of the grid header instead of under it.
            chkAll.BringToFront()
            SetCaptions()
            stayover()
            ' The heading becomes the row count followed by catalog message 105, for example "7
            ' Entries" when seven rows load.
            gbMain.ValuesSecondary.Heading = CStr(dgStay.RowCount) & MessageCatalog.GetMessage(105, " Entries")
        Catch ex As Exception
            AppState.HandleError(m_sModuleName & "_Load: ", ex.Message, "")
        End Try
    End Sub
    Private Sub stayover()
        Dim iCount As Integer = 0
        Dim strSQL As String = ""
        Try
            ' Only ResStatus 1 rows whose Out_Date equals the formatted reference date match.
            ' PostStayOverChanges later sets processed rows to 2, so they drop out of this list.
            strSQL = "SELECT " & _
                        "ResID, " & _
                        AppState.AppName & " as '" & AppState.AppName & " #', " & _
                        "In_Date as 'Check-In', " & _
                        "Out_Date as 'Check-Out', " & _
                        "Adults, " & _
                        "Children, " & _
                        "Guest, " & _
                        "RuleID RID, " & _
                        "COBalFolio COLedger, " & _
                        "RatePD " & _
                        "FROM Reservation WHERE ResStatus = 1 " & _
                        "AND Out_Date = '" & DateFormatting.FormatDate(AppState.ReferenceDate.Date.ToString(), False, True, True) & "'"
            If m_iNumOfDays > 0 Then
                strSQL &= " AND BlockID = " & m_iNumOfDays & " "
            End If

            ' Grid column 0 holds the check box, so the ten query columns sit at indexes 1 to 10:
            ' ResID 1, Check-Out 4, RID 8, COLedger 9, RatePD 10. btnOK_Click reads these same
            ' indexes.
            DatabaseModule.BindGridFromQuery(strSQL, dgStay, True)

            With Me.dgStay
                ' Hides ResID and the three trailing values; their cells keep the data that
                ' btnOK_Click needs.
                .Columns(1).Visible = False
                .Columns(8).Visible = False
                .Columns(9).Visible = False
                .Columns(10).Visible = False
                .Columns(3).DefaultCellStyle.Format = AppState.dateFormat
                .Columns(4).DefaultCellStyle.Format = AppState.dateFormat
                .Columns(5).DefaultCellStyle.Format = String.Empty
                .Columns(0).Width = 20
                .Columns(3).Width = 90
                .Columns(4).Width = 90
                .Columns(5).Width = 90
                .Columns(6).Width = 90
                .Columns(7).Width = 90
                ' Column 2 gets whatever width the fixed-width columns leave.
                .Columns(2).Width = SalesHelpers.CalculateGridRemainingWidth(dgStay, 2, 15)

                ' When this changes the check state, chkAll_CheckedChanged also ticks column 0;
                ' the loop below then ticks every row directly either way.
                If dgStay.Rows.Count > 0 Then
                    chkAll.Checked = True
                End If
                For iCount = 0 To dgStay.Rows.Count - 1
                    .Item(0, iCount).Value = True ' Initialize Check status of Rows to True
                Next
                ' With no rows there is nothing to process, so OK is disabled.
                If Me.dgStay.Rows.Count = 0 Then
                    btnOK.Enabled = False
                End If

            End With
        Catch ex As Exception
            AppState.HandleError(m_sModuleName & "_stayover: ", ex.Message, "")
        End Try
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim i As Integer = 0
        Dim strSQL As String = ""
        Dim strDepDate As String = ""
        Dim strUnit As String = ""
        Dim msg As String
        Try
            ' Both calls pass value column 1 and check column 0 to SalesHelpers.JoinCheckedValues
            ' and differ only in the last flag; ResolveReportCode receives both strings.
            strUnit = SalesHelpers.JoinCheckedValues(dgStay, 1, 0, False)
            strDepDate = SalesHelpers.JoinCheckedValues(dgStay, 1, 0, True)
            Dim f As ReportService = New ReportService
            msg = ""
            ' A non-blank result counts as a reason to stop. It is shown, and the form stays open
            ' with no rows processed.
            msg = CStr(f.ResolveReportCode(strUnit, strDepDate, dgStay, AppState.ReferenceDate, False, False, Nothing, False))
            If Trim(msg) <> "" Then
                zaldetiaMsgBox.Show(msg, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                ' Each ticked row goes through the steps in a fixed order. Each helper catches its
                ' own errors, so a failure on one row is reported and the loop moves on to the
                ' next row.
                For iRow As Integer = 0 To dgStay.Rows.Count - 1
                    If dgStay.Rows(iRow).Cells(0).Value = True Then
                        ' DeleteCheckOutRsvtn runs first so it still finds folio rows with Source
                        ' = 1. After it, PostStayOverChanges switches its matching rows to Source
                        ' 2.
                        DeleteCheckOutRsvtn(CInt(dgStay.Rows(iRow).Cells(1).Value), CInt(dgStay.Rows(iRow).Cells(8).Value), CInt(dgStay.Rows(iRow).Cells(9).Value))
                        ' Hidden column 10 is passed as the HouseKeepID filter used in the folio
                        ' update.
                        PostStayOverChanges(CInt(dgStay.Rows(iRow).Cells(1).Value), CInt(dgStay.Rows(iRow).Cells(8).Value), CInt(dgStay.Rows(iRow).Cells(9).Value), AppState.ReferenceDate, CInt(dgStay.Rows(iRow).Cells(10).Value))
                        Dim odcls_res As New ReportService2
                        ' The daily entries cover the day before the reference date up to the
                        ' reference date.
                        odcls_res.SaveDailyEntries(CInt(dgStay.Rows(iRow).Cells(1).Value), -1, AppState.ReferenceDate.AddDays(-1), AppState.ReferenceDate)
                        odcls_res = Nothing
                        ' Passes the row's Check-Out cell, which the load query already limited to
                        ' the reference date.
                        ResourceCheck(CInt(dgStay.Rows(iRow).Cells(1).Value), CDate(dgStay.Rows(iRow).Cells(4).Value))
                    End If
                Next
            End If
            ' Refresh and close run only after the loop; an error thrown here is reported and the
            ' form stays open.
            My.Forms.TapeChartForm.RefreshFloorView()

            Me.Close()

        Catch ex As Exception
            AppState.HandleError(m_sModuleName & "_BtnOK_Click: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Issues a chain of statements in which each later group runs only if the previous gating
    ''' statement reports success. Statements that already ran are not undone when a later one
    ''' fails.
    ''' </summary>
    Private Sub PostStayOverChanges(ByVal ResID As Integer, ByVal ResRuleID As Integer, ByVal FolioNum As Integer, ByVal Accountingdate As Date, ByVal iHkID As Integer)
        Dim strSQL As String = ""
        Dim iFolioNum As Integer
        Dim iBucket As Integer
        Dim iOpenFolio As Integer
        Try
            iOpenFolio = 0
            iFolioNum = 0
            iBucket = 0
            strSQL = "SELECT BktID FROM Bucket WHERE ResID = " & ResID & ""
            ' Val turns an empty or non-numeric result into 0, for example "" gives 0 and "12"
            ' gives 12, so a reservation with no bucket row yields bucket 0.
            iBucket = Convert.ToInt32(Val(DatabaseModule.QueryString(strSQL)))

            ' Reads CountFolio from the reservation rules whose In_Date is on or before the
            ' accounting date, ordered earliest first. The value read is the old counter that gets
            ' replaced further down.
            strSQL = "SELECT CountFolio FROM ResRules WHERE RuleID = " & ResRuleID & " AND In_Date <= '" & DateFormatting.FormatDate(CStr(Accountingdate), False, True, True) & "' " & _
                                  "ORDER BY In_Date asc"
            iOpenFolio = Convert.ToInt32(Val(DatabaseModule.QueryString(strSQL)))

            strSQL = "UPDATE ResFolio SET Source = " & 2 & " WHERE ResID = " & ResID & " AND HouseKeepID = " & iHkID & _
                        " AND RuleID = " & FolioNum & " AND DateAdded <= '" & DateFormatting.FormatDate(CStr(Accountingdate), False, True, True) & "'"
            If DatabaseModule.ExecuteCommand(strSQL) Then
                strSQL = "UPDATE ResRules SET Status = " & 4 & " WHERE RuleID = " & ResRuleID & " AND ResID = " & ResID & _
                            " AND Out_Date = '" & DateFormatting.FormatDate(CStr(Accountingdate), False, True, True) & "'"
                DatabaseModule.ExecuteCommand(strSQL)

                ' Moving ResStatus from 1 to 2 removes the reservation from the stayover query.
                strSQL = "UPDATE Reservation SET ResStatus = " & 2 & " WHERE ResID = " & ResID & _
                            " AND Out_Date = '" & DateFormatting.FormatDate(CStr(Accountingdate), False, True, True) & "'"
                DatabaseModule.ExecuteCommand(strSQL)

                strSQL = "SELECT count(folio) FROM ResFolio WHERE RuleID = " & FolioNum & _
                            " AND DateAdded <= '" & DateFormatting.FormatDate(CStr(Accountingdate), False, True, True) & "'"
                ' The new folio number is the count of folio rows for FolioNum up to the date;
                ' three existing rows give folio 3.
                iFolioNum = Convert.ToInt32(Val(DatabaseModule.QueryString(strSQL)))

                strSQL = "INSERT ResFolio (Folio, BktID, RuleID, CountFolio, ResID) " & _
                            "VALUES (" & iFolioNum & ", " & iBucket & ", " & FolioNum & ", " & iOpenFolio & ", " & ResID & ")"
                If DatabaseModule.ExecuteCommand(strSQL) Then
                    ' Replaces the old counter read earlier with the new folio number across the
                    ' reservation's rules.
                    strSQL = "UPDATE ResRules SET CountFolio = " & iFolioNum & " WHERE CountFolio = " & iOpenFolio & " AND ResID = " & ResID & ""
                    DatabaseModule.ExecuteCommand(strSQL)

                    ' Bucket and ledger rows are stamped with FormatDateRange of the reference
                    ' date and the current time, and with the client module id as the user.
                    strSQL = "INSERT Bucket (RuleID, Date, User_ID, ResID) " & _
                                "VALUES (" & FolioNum & ", '" & DateFormatting.FormatDateRange(AppState.ReferenceDate, Now) & "', " & _
                                AppState.ClientModuleId & ", " & ResID & ")"
                    If DatabaseModule.ExecuteCommand(strSQL) Then
                        strSQL = "INSERT LedgerEntries (ResID, Date, RuleID, LedgerNum, EnteredBy) " & _
                                    "VALUES (" & ResID & ", '" & DateFormatting.FormatDateRange(AppState.ReferenceDate, Now) & "', " & _
                                    ResRuleID & ", " & FolioNum & ", " & AppState.ClientModuleId & ")"
                        DatabaseModule.ExecuteCommand(strSQL)
                    End If
                End If
            End If
        Catch ex As SqlException
            AppState.HandleError(ex.Source, ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Sets the resource's ArrivalDate to the next arrival of another active reservation on the
    ''' same resource, or to a computed date when there is none.
    ''' </summary>
    Private Sub ResourceCheck(ByVal ResID As Integer, ByVal CheckOutDateResource As Date)
        Dim cmd As SqlCommand
        Dim rdr As SqlDataReader
        Dim strArrDate As String = ""
        Dim strSQL As String = ""
        cmd = Nothing
        rdr = Nothing
        Try
            ' Rows come latest In_Date first and the loop keeps overwriting, so the earliest
            ' non-null In_Date wins; rows for the 12th, 9th and 8th leave the 8th.
            strSQL = "SELECT In_Date FROM Reservation WHERE ResourceID = (SELECT ResourceID FROM Reservation WHERE ResID = @ResID) " & _
                        "AND Out_Date > @Date AND ResStatus = 1 AND NOT ResID = @ResID ORDER BY In_Date desc"
            cmd = New SqlCommand
            With cmd
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' Unlike the other methods, this one uses parameters; @Date receives the reference
                ' date as a formatted string.
                .Parameters.AddWithValue("@Date", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Parameters.AddWithValue("@ResID", ResID)
                rdr = .ExecuteReader()
            End With
            If rdr.HasRows Then
                While rdr.Read()
                    If Not IsDBNull(rdr("In_Date")) Then
                        strArrDate = CStr(rdr("In_Date"))
                    End If
                End While
            End If
            ' The reader must be closed before the next command runs on the same connection, since
            ' a SqlConnection without multiple active result sets allows only one open reader.
            rdr.Close()

            Dim dtPrevDay As Date
            ' Example with reference date the 10th: check-out on the 10th gives a previous day of
            ' the 9th, which is not after the 10th, so arrival becomes the 11th; check-out on the
            ' 13th gives the 12th, so arrival stays the 13th.
            If strArrDate = "" Then
                dtPrevDay = CheckOutDateResource.AddDays(-1)
                If dtPrevDay.Date <= AppState.ReferenceDate.Date Then
                    strArrDate = CStr(AppState.ReferenceDate.AddDays(1))
                Else
                    strArrDate = CStr(CheckOutDateResource)
                End If
            End If

            strSQL = "UPDATE Resource SET ArrivalDate = @Date WHERE ResourceID = (SELECT ResourceID FROM Reservation WHERE ResID = @ResID)"
            cmd = New SqlCommand
            With cmd
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' The chosen date goes through CStr and then CDate before formatting, so both
                ' conversions use the current culture.
                .Parameters.AddWithValue("@Date", DateFormatting.FormatDate(CStr(CDate(strArrDate)), False, True, True))
                .Parameters.AddWithValue("@ResID", ResID)
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            AppState.HandleError(m_sModuleName & "_ResourceCheck: ", ex.Message, "")
        Finally
            If cmd IsNot Nothing Then
                cmd = Nothing
            End If
            ' Closes the reader when an exception skipped the earlier Close; closing an already
            ' closed SqlDataReader has no effect.
            If rdr IsNot Nothing Then
                rdr.Close()
                rdr = Nothing
            End If
        End Try
    End Sub
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            ' Copies the header box's state onto column 0 of the grid's rows.
            SalesHelpers.SetColumnChecked(dgStay, chkAll.CheckState(), 0)
        Catch ex As Exception
            AppState.HandleError(m_sModuleName & "_chkAll_CheckedChanged: ", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Substitutes AppName for the placeholder words "Reservation" and "RCode" in the design-time
    ''' captions.
    ''' </summary>
    Private Sub SetCaptions()
        Try
            Me.Text = Replace(Me.Text, "Reservation", AppState.AppName)
            gbMain.ValuesPrimary.Heading = Replace(gbMain.ValuesPrimary.Heading, "RCode", AppState.AppName)
        Catch ex As Exception
            AppState.HandleError(m_sModuleName & "_SetCaptions: ", ex.Message, "")
        End Try
    End Sub

''' <summary>
''' Recomputes the balance of the reservation's Source 1 folio rows from the ledger entries in the
''' bucket for the reference date.
''' </summary>
Private Sub DeleteCheckOutRsvtn(ByVal ResID As Integer, ByVal GuestID As Integer, ByVal FolioNum As Integer)
    Dim iLedgerNum As Integer = 0
    Dim iBucket As Integer = 0
    Dim iBalance As Decimal = 0
    Dim strSQL As String = ""

    Try
        ' Find the transaction bucket of the reservation for the working date
        strSQL = "SELECT BktID FROM Bucket " & _
        "WHERE ResID = " & ResID & " AND Date = '" & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & "'"
        iBucket = Convert.ToInt32(Val(DatabaseModule.QueryString(strSQL)))
        ' No bucket for the reference date (Val gives 0) means nothing is updated.
        If iBucket > 0 Then
            strSQL = "SELECT LedgerNum FROM ResFolio " & _
            "WHERE Folio = " & FolioNum & " AND Source = 1 AND ResID = " & ResID
            iLedgerNum = Convert.ToInt32(Val(DatabaseModule.QueryString(strSQL)))

            ' Compute the Gross Balance of a Folio specified with its Ledger and Bucket
            strSQL = "SELECT SUM(LedgerBal) FROM LedgerEntries " & _
            "WHERE LedgerNum = " & iLedgerNum & " AND BktID = " & iBucket & " AND Status = 'LDB'"
            ' The balance keeps its fractional part.
            iBalance = Convert.ToDecimal(Val(DatabaseModule.QueryString(strSQL)))

            ' The sum goes to every Source 1 folio row of the reservation, not only folio
            ' FolioNum. A SUM over no rows returns NULL, and Val turns that into 0.
            strSQL = "UPDATE ResFolio " & _
            "SET Bal = " & iBalance & " " & _
            "WHERE ResID = " & ResID & " AND Source = 1"
            DatabaseModule.ExecuteCommand(strSQL)
        End If
    Catch ex As SqlException
        AppState.HandleError(ex.Source, ex.Message, "")
    Catch ex As Exception
        AppState.HandleError(m_sModuleName & "_DeleteCheckOutRsvtn: ", ex.Message, "")
    End Try
End Sub

End Class
