' Shows a modal grid of rooms loaded by the check-in recorder and lets the user tick rows, then
' check out, mark clean or mark vacant each ticked row before the grid is rebuilt. Each action
' first loads the row's reservation into the form-wide dicArrivalInfo dictionary through
' Get_Arrival_Info, and only then hands that dictionary to the recorder and to the folio printing
' step, so the load must come first for every row. Rows with a non-zero value in column 10 are
' painted red and get 1 in the hidden column 11. That flag sends check-out to a folio dialog and
' makes clean and vacant refuse the row. The last user sort is kept in two fields so each rebuild
' can reapply it.
Imports System.Data.SqlClient

Partial Public Class RoomStatusForm
    ''' <summary>
    ''' Prefix for every HandleError message on this form, read from the string table in the
    ''' constructor.
    ''' </summary>
    Private strModule As String
    ''' <summary>
    ''' False while Arrival_Load runs and set True only after the grid is built and the select-all
    ''' box is placed.
    ''' </summary>
    Private blFormLoaded As Boolean
    ''' <summary>
    ''' Created in Arrival_Load before BuildForm runs, because BuildList fills the grid through it
    ''' and the action handlers save through it.
    ''' </summary>
    Private sh_Manager As CheckInRecorder

    ''' <summary>
    ''' Holds one reservation at a time, keyed by number. BuildForm seeds keys 0 to 217 with "".
    ''' Because the values are Strings, the numbers, dates and Booleans assigned to them become
    ''' text, and readers convert them back with CInt, CDate, CBool or Val.
    ''' </summary>
    Private dicArrivalInfo As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Holds 0 for ascending or 1 for descending, matching ListSortDirection. BuildList passes it
    ''' back to dgList.Sort.
    ''' </summary>
    Private intSortDir As Integer
    ''' <summary>
    ''' Index of the last sorted column. It starts at 0, and BuildList only reapplies a sort when it
    ''' is above 1.
    ''' </summary>
    Private intSortCol As Integer
    'Constants
    Private Const ARRIVAL_ROOMNUM As Integer = 0
    Private Const ARRIVAL_RESNUM As Integer = 1
    Private Const ARRIVAL_ROOMID As Integer = 2
    Private Const ARRIVAL_ROOM As Integer = 3
    Private Const ARRIVAL_GUESTID As Integer = 4
    Private Const ARRIVAL_RATE As Integer = 5
    Private Const ARRIVAL_NAME As Integer = 6
    Private Const ARRIVAL_DATE As Integer = 7
    Private Const ARRIVAL_DEPARTURE As Integer = 8
    Private Const ARRIVAL_HIDDEN As Integer = 9
    Private Const ARRIVAL_BALANCE As Integer = 10
    Private Const ARRIVAL_FLAG As Integer = 11

    ''' <summary>
    ''' InitializeComponent must run first so the designer controls exist. The dictionary is created
    ''' empty here and only filled by BuildForm during Load.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        strModule = ResourceStrings.StringTable.GetString2(168104)

        'Dictionary to hold reservation items

        dicArrivalInfo = New Dictionary(Of Integer, String)

    End Sub
    ''' <summary>
    ''' Opens the form modally. Any exception is reported through HandleError and is not passed back
    ''' to the caller.
    ''' </summary>
    Public Sub ShowBoard()
        Try
            ShowDialog()
        Catch ex As Exception
            AppState.HandleError(strModule & ResourceStrings.StringTable.GetString2(168220), ex.Message, "")
        End Try
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Close()
        Catch ex As Exception
            AppState.HandleError(Me.strModule & ResourceStrings.StringTable.GetString2(168224), ex.Message, "")
        End Try
    End Sub
    Private Sub Arrival_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        BringToFront()
    End Sub
    ''' <summary>
    ''' The recorder must be created before BuildForm, because BuildList calls ExportCheckInGrid on
    ''' it.
    ''' </summary>
    Private Sub Arrival_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Icon = My.Forms.TapeChartForm.Icon

            AllowFormChrome = AppState.allowFormChrome

            blFormLoaded = False

            sh_Manager = New CheckInRecorder

            BuildForm()


            ' Centres the select-all box vertically on the column header and places it over column
            ' 0. For example, a grid at Y 40 with a 30-pixel header gives a Top of 40 + 15 - 5 =
            ' 50.
            chkAll.Top = CInt(dgList.Location.Y + dgList.ColumnHeadersHeight / 2 - 5)
            chkAll.Left = dgList.Location.X + 3

            blFormLoaded = True

        Catch ex As Exception
            AppState.HandleError(strModule & ResourceStrings.StringTable.GetString2(168228), ex.Message, "")
        End Try
    End Sub
    Private Sub BuildForm()
        Try
            ' Clearing first stops Add from throwing on duplicate keys if BuildForm runs again.
            ' Seeding all 218 keys means later reads of a key that the query never set return ""
            ' and do not throw KeyNotFoundException.
            dicArrivalInfo.Clear()
            For intIndex As Integer = 0 To 217
                dicArrivalInfo.Add(intIndex, "")
            Next
            BuildList()
            btnClean.ForeColor = My.Forms.TapeChartForm.lblCleaned.ForeColor
            btnVacant.ForeColor = My.Forms.TapeChartForm.lblVacant.ForeColor
            ' All four action buttons are enabled only when the grid has at least one row, and
            ' they all follow this one test.
            btnCheckOut.Enabled = Not (dgList.RowCount = 0)
            btnVacant.Enabled = btnCheckOut.Enabled
            btnClean.Enabled = btnCheckOut.Enabled
            btnPrint.Enabled = btnCheckOut.Enabled

        Catch ex As Exception
            AppState.HandleError(Me.strModule & ResourceStrings.StringTable.GetString2(168232), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Handles each ticked row in turn. An optional status update runs first, then the reservation
    ''' is loaded. Flagged rows open the folio dialog. Other rows are blocked when VerifyDailyTotals
    ''' returns True, and are otherwise saved and sent to printing.
    ''' </summary>
    Private Sub btnCheckOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckOut.Click
        Dim strMsg As String = ""
        Dim dlgResult As DialogResult
        Dim blUpdate As Boolean = False
        Dim intIndex As Integer
        Dim clsRegOut As CheckInInfoLoader
        Dim strAccountGUID As String

        Try
            ' With nothing ticked, an error is shown and the handler stops before touching any
            ' row.
            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(683, ResourceStrings.StringTable.GetString2(168236)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            For intIndex = 0 To dgList.Rows.Count - 1
                If dgList.Rows(intIndex).Cells(0).Value = True Then
                    ' Val reads the leading number of the label text, so an empty or non-numeric
                    ' label gives 0 and skips the status update.
                    If Val(AppState.ProgressLabel) > 0 Then
                        clsRegOut = Nothing
                        clsRegOut = New CheckInInfoLoader
                        strAccountGUID = ""
                        ' A fresh GUID for each row links this UpdateStatus call to the
                        ' RunStoredProcedure call below that uses the same value.
                        strAccountGUID = Guid.NewGuid.ToString
                        clsRegOut.UpdateStatus(CInt(dgList.Rows(intIndex).Cells(1).Value), 1, strAccountGUID)

                        ' When the procedure fails, the user decides. Yes carries on with the rest
                        ' of this row and No skips the row entirely.
                        If Not clsRegOut.RunStoredProcedure(strAccountGUID) Then
                            strMsg = Replace(ResourceStrings.StringTable.GetString2(168240) & dgList.Rows(intIndex).Cells(6).Value & ResourceStrings.StringTable.GetString2(168244), ResourceStrings.StringTable.GetString2(168248), AppState.MessageTokenOne)
                            dlgResult = zaldetiaMsgBox.Show(strMsg, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
                            If dlgResult = DialogResult.No Then
                                clsRegOut = Nothing
                                Continue For
                            End If
                        End If
                        clsRegOut = Nothing
                    End If

                    'Get the current reservation info from the db
                    If Not Get_Arrival_Info(CInt(dgList.Rows(intIndex).Cells(1).Value)) Then Continue For
                    ' Column 11 is the flag written by BuildList and dgList_Sorted. Val turns an
                    ' empty cell into 0, which takes the Else path.
                    If Val(dgList.Rows(intIndex).Cells(11).Value) = 1 Then
                        My.Forms.CheckOutFolioForm.ShowFolioDialog(ResourceStrings.StringTable.GetString2(168252), dicArrivalInfo, AppState.ViewFlags)
                        ' Setting a My.Forms default instance to Nothing disposes it, so the next
                        ' row gets a new folio form.
                        My.Forms.CheckOutFolioForm = Nothing
                    Else
                        ' A True result stops this row with an error message, and nothing is saved
                        ' or printed for it.
                        If sh_Manager.VerifyDailyTotals(CInt(dgList.Rows(intIndex).Cells(1).Value)) Then
                            strMsg = Replace(ResourceStrings.StringTable.GetString2(168256) & dgList.Rows(intIndex).Cells(6).Value & ResourceStrings.StringTable.GetString2(168260) & ResourceStrings.StringTable.GetString2(168264) & ResourceStrings.StringTable.GetString2(168268), ResourceStrings.StringTable.GetString2(168272), AppState.MessageTokenOne)
                            zaldetiaMsgBox.Show(strMsg, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            'Try to update the record
                            If sh_Manager.SaveCheckInRecord(dicArrivalInfo) Then
                                Save_Item_to_Print()
                            End If
                        End If
                    End If
                    ' Set for every ticked row that passed the load, even when saving was blocked.
                    ' Only a failed load or a No answer skips it.
                    blUpdate = True
                End If
            Next
            ' The rebuild also unticks the select-all box and reapplies the remembered sort.
            If blUpdate Then BuildList()

        Catch ex As Exception
            AppState.HandleError(strModule & ResourceStrings.StringTable.GetString2(168276), ex.Message, "")
        End Try
    End Sub
    Private Sub Save_Item_to_Print()
        Dim clsPrint As SchedulerHost
        Try
            clsPrint = New SchedulerHost
            ' Only AutoFolioPrint 2 or 3 print anything, and then only for CheckOutFolio 0, 1 or 2. Any
            ' other value does nothing. This reads the dictionary filled by the latest
            ' Get_Arrival_Info, so it must run after that call for the same row. An empty or
            ' non-numeric entry makes CInt or CDate throw, which lands in the Catch.
            Select Case AppState.AutoFolioPrint
                Case 2, 3
                    Select Case AppState.CheckOutFolio
                        Case 0
                            ' Keys 1, 89 and 90 come from Get_Arrival_Info, which stores -1 in 89
                            ' and 90 when the database value is null, so CInt still succeeds.
                            clsPrint.InvokeExternalSecondary(CInt(dicArrivalInfo(1)), CInt(dicArrivalInfo(89)), _
                                                        CInt(dicArrivalInfo(90)), True, False, 1)
                        Case 1
                            clsPrint.InvokeExternalPrimary(CInt(dicArrivalInfo(1)), CInt(dicArrivalInfo(89)), CInt(dicArrivalInfo(90)), True, False, 1)
                        Case 2
                            ' This case also needs the dates in keys 96 and 98, the amount in key
                            ' 172 from the second count query, keys 111 and 112 through Val, and
                            ' key 157 as a Boolean, which is False when null.
                            clsPrint.InvokeExternalWithDates(CInt(dicArrivalInfo(1)), CInt(dicArrivalInfo(89)), _
                                               CInt(dicArrivalInfo(90)), CDate(dicArrivalInfo(96)), CDate(dicArrivalInfo(98)), CDbl((dicArrivalInfo(172))), Val(dicArrivalInfo(112)), Val(dicArrivalInfo(111)), _
                                               False, False, CBool(dicArrivalInfo(157)), True, False, 1)
                    End Select
                Case 4
            End Select
        Catch ex As Exception
            AppState.HandleError(strModule & ResourceStrings.StringTable.GetString2(168280), ex.Message, "")
            Exit Sub
        Finally
            ' The Finally block runs on both paths, including after the Exit Sub inside Catch.
            clsPrint = Nothing
        End Try
    End Sub
    Private Sub btnAll_CheckedChanged(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try

            ' Copies the select-all state into column 0 of every row. BuildList sets chkAll to
            ' False, and if the box was ticked that change reaches here too and unticks every row.
            SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(strModule & ResourceStrings.StringTable.GetString2(168284), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the grid from the recorder and reapplies the sort. It then sets the column 11 flag
    ''' and the red style from column 10, fixes column visibility, headers, widths and formats, and
    ''' shows the row count in the heading.
    ''' </summary>
    Private Sub BuildList()
        Dim intIndex As Integer
        Try
            sh_Manager.ExportCheckInGrid(dgList)

            ' intSortDir is passed where a ListSortDirection is expected, which works because it
            ' holds 0 or 1.
            If intSortCol > 1 Then dgList.Sort(dgList.Columns(intSortCol), intSortDir)

            chkAll.Checked = False

            'Change room number column width
            With dgList
                For intIndex = 0 To .Rows.Count - 1
                    ' Each row gets 0 or 1 in column 11, and the action handlers later read that
                    ' value with Val to choose their path.
                    If .Rows(intIndex).Cells(10).Value <> 0 Then
                        .Rows(intIndex).Cells(11).Value = 1
                        .Rows(intIndex).DefaultCellStyle.ForeColor = Color.Red
                        .Rows(intIndex).DefaultCellStyle.SelectionForeColor = Color.Red
                    Else
                        .Rows(intIndex).Cells(11).Value = 0
                    End If
                Next
                ' Hidden columns still hold data the handlers read: column 1 is passed to
                ' Get_Arrival_Info and column 2 to RunCheckInProcedure.
                .Columns(1).Visible = False
                .Columns(2).Visible = False
                .Columns(4).Visible = False
                .Columns(5).Visible = False
                .Columns(11).Visible = False

                .Columns(9).Visible = False
                ' The column 3 header is built here, and the Replace below then substitutes
                ' AppName for a token in it.
                .Columns(3).HeaderText = AppState.AppName & ResourceStrings.StringTable.GetString2(168288)
                .Columns(5).HeaderText = AppState.PrinterQueue
                .Columns(6).HeaderText = ResourceStrings.StringTable.GetString2(168292)
                .Columns(7).HeaderText = MessageCatalog.GetText(60, ResourceStrings.StringTable.GetString2(168296))
                .Columns(8).HeaderText = MessageCatalog.GetText(61, ResourceStrings.StringTable.GetString2(168300))
                .Columns(10).HeaderText = MessageCatalog.GetText(485, ResourceStrings.StringTable.GetString2(168304))

                .Columns(3).HeaderText = Replace(dgList.Columns(3).HeaderText, ResourceStrings.StringTable.GetString2(168308), AppState.AppName)

                .Columns(3).Width = 100
                ' Column 5 is hidden above and shown again here at a width of 100, but only when
                ' the printer is ready.
                If AppState.IsPrinterReady Then
                    .Columns(5).Width = 100
                    .Columns(5).Visible = True
                End If

                .Columns(7).Width = 70
                .Columns(8).Width = 75
                .Columns(10).Width = 100

                ' Column 6 is sized last, after the other columns have their fixed widths.
                .Columns(6).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 6, 14)

                With .Columns(7)
                    .DefaultCellStyle.Format = ResourceStrings.StringTable.GetString2(168312)
                End With

                With .Columns(8)
                    .DefaultCellStyle.Format = ResourceStrings.StringTable.GetString2(168316)
                End With

                With .Columns(10)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
            End With
            ' The heading starts with the current row count, for example "12" followed by the
            ' catalog text.
            gbMain.ValuesSecondary.Heading = CStr(dgList.RowCount) & MessageCatalog.GetText(105, ResourceStrings.StringTable.GetString2(168320))
        Catch ex As Exception
            AppState.HandleError(strModule & ResourceStrings.StringTable.GetString2(168324), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' This fills the shared dictionary by key number for one reservation. Keys are overwritten,
    ''' not cleared. If the query returns no row, earlier values stay in place. If it returns
    ''' several rows, the last one wins. It returns False when loading fails.
    ''' </summary>
    Private Function Get_Arrival_Info(ByVal intResNum As Integer) As Boolean
        Dim cmdGetArrival As SqlCommand = Nothing
        Dim dtrArrival As SqlDataReader = Nothing
        Dim strSQL As String
        Try
            ' Key 175 gets a new GUID on every call, even when the query returns no rows or later
            ' fails.
            dicArrivalInfo(175) = Guid.NewGuid.ToString
            strSQL = ResourceStrings.StringTable.GetString2(168328)
            cmdGetArrival = New SqlCommand
            With cmdGetArrival
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                ' The reservation number is bound as a parameter. The two later queries build
                ' their SQL text from key 1 instead.
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(168332), intResNum)
                dtrArrival = .ExecuteReader
                While dtrArrival.Read
                    dicArrivalInfo(101) = dtrArrival(ResourceStrings.StringTable.GetString2(168336))
                    dicArrivalInfo(211) = dtrArrival(ResourceStrings.StringTable.GetString2(168340))
                    dicArrivalInfo(153) = dtrArrival(ResourceStrings.StringTable.GetString2(168344))
                    dicArrivalInfo(1) = dtrArrival(ResourceStrings.StringTable.GetString2(168348))
                    ' Keys 89 and 90 receive -1 when the column reads as null, and the actual
                    ' value otherwise.
                    dicArrivalInfo(89) = IIf(dtrArrival(ResourceStrings.StringTable.GetString2(168352)).ToString = DBNull.Value.ToString, -1, dtrArrival(ResourceStrings.StringTable.GetString2(168356)))
                    dicArrivalInfo(90) = IIf(dtrArrival(ResourceStrings.StringTable.GetString2(168360)).ToString = DBNull.Value.ToString, -1, dtrArrival(ResourceStrings.StringTable.GetString2(168364)))
                    dicArrivalInfo(2) = dtrArrival(ResourceStrings.StringTable.GetString2(168368))
                    dicArrivalInfo(91) = (IIf(IsDBNull(dtrArrival.Item(ResourceStrings.StringTable.GetString2(168372))), -1, dtrArrival.Item(ResourceStrings.StringTable.GetString2(168376))))
                    dicArrivalInfo(96) = dtrArrival(ResourceStrings.StringTable.GetString2(168380))
                    ' Key 96 has just been stored as text, so CDate parses it back here. The
                    ' derived keys 166 and 161 therefore need key 96 to hold a value that converts
                    ' to a date. Keys 98, 167 and 162 follow the same pattern.
                    dicArrivalInfo(166) = DateFormatting.FormatDateRange(CDate(dicArrivalInfo(96)), CDate(dicArrivalInfo(96)))
                    dicArrivalInfo(161) = DateFormatting.FormatTime(dicArrivalInfo(96), False)
                    dicArrivalInfo(98) = dtrArrival(ResourceStrings.StringTable.GetString2(168384))
                    dicArrivalInfo(167) = DateFormatting.FormatDateRange(CDate(dicArrivalInfo(98)), CDate(dicArrivalInfo(98)))
                    dicArrivalInfo(162) = DateFormatting.FormatTime(dicArrivalInfo(98), False)
                    dicArrivalInfo(4) = dtrArrival(ResourceStrings.StringTable.GetString2(168388))
                    dicArrivalInfo(6) = dtrArrival(ResourceStrings.StringTable.GetString2(168392))
                    dicArrivalInfo(107) = dtrArrival(ResourceStrings.StringTable.GetString2(168396))
                    dicArrivalInfo(108) = dtrArrival(ResourceStrings.StringTable.GetString2(168400))
                    dicArrivalInfo(109) = dtrArrival(ResourceStrings.StringTable.GetString2(168404))
                    dicArrivalInfo(110) = dtrArrival(ResourceStrings.StringTable.GetString2(168408))
                    ' A null becomes False, so CBool on key 157 in Save_Item_to_Print does not
                    ' fail on this key.
                    dicArrivalInfo(157) = IIf(IsDBNull(dtrArrival(ResourceStrings.StringTable.GetString2(168412))), False, dtrArrival(ResourceStrings.StringTable.GetString2(168416)))
                    dicArrivalInfo(156) = dtrArrival(ResourceStrings.StringTable.GetString2(168420))
                    dicArrivalInfo(111) = dtrArrival(ResourceStrings.StringTable.GetString2(168424))
                    dicArrivalInfo(112) = dtrArrival(ResourceStrings.StringTable.GetString2(168428))
                    dicArrivalInfo(158) = dtrArrival(ResourceStrings.StringTable.GetString2(168432))
                    ' Key 126 is reset to False for every row that is read.
                    dicArrivalInfo(126) = False
                    ' Inverts the flag: a True column gives 0 and anything else gives 1.
                    dicArrivalInfo(115) = IIf(dtrArrival(ResourceStrings.StringTable.GetString2(168436)) = True, 0, 1)
                    dicArrivalInfo(163) = dtrArrival(ResourceStrings.StringTable.GetString2(168440))
                    dicArrivalInfo(114) = dtrArrival(ResourceStrings.StringTable.GetString2(168444))
                    dicArrivalInfo(178) = dtrArrival(ResourceStrings.StringTable.GetString2(168448))
                    dicArrivalInfo(113) = dtrArrival(ResourceStrings.StringTable.GetString2(168452))
                    With dicArrivalInfo
                        ' The text keys 71 to 73 become "" on null, while key 74 becomes 0 so it
                        ' stays numeric.
                        .Item(71) = IIf(IsDBNull(dtrArrival(ResourceStrings.StringTable.GetString2(168456))), "", dtrArrival(ResourceStrings.StringTable.GetString2(168460)))
                        .Item(72) = IIf(IsDBNull(dtrArrival(ResourceStrings.StringTable.GetString2(168464))), "", dtrArrival(ResourceStrings.StringTable.GetString2(168468)))
                        .Item(73) = IIf(IsDBNull(dtrArrival(ResourceStrings.StringTable.GetString2(168472))), "", dtrArrival(ResourceStrings.StringTable.GetString2(168476)))
                        .Item(74) = IIf(IsDBNull(dtrArrival(ResourceStrings.StringTable.GetString2(168480))), 0, dtrArrival(ResourceStrings.StringTable.GetString2(168484)))
                    End With
                    ' Val turns non-numeric leading text into 0, so keys 100 and 159 are always
                    ' numeric.
                    dicArrivalInfo(100) = Val(dtrArrival(ResourceStrings.StringTable.GetString2(168488)))
                    dicArrivalInfo(159) = Val(dtrArrival(ResourceStrings.StringTable.GetString2(168492)))
                End While
            End With
            ' The reader is closed before the queries below run. This matters if they share this
            ' connection, because a SqlConnection without multiple active result sets cannot run
            ' another command while a reader is open.
            dtrArrival.Close()

            cmdGetArrival.Parameters.Clear()

            strSQL = ResourceStrings.StringTable.GetString2(168496) & dicArrivalInfo(1) & ResourceStrings.StringTable.GetString2(168500)
            ' Key 177 is True only for a count above 1. For example, "2" gives True, while "1" or
            ' "" gives False because Val("") is 0.
            If Val(DatabaseModule.QueryString(strSQL)) > 1 Then
                dicArrivalInfo(177) = True
            Else
                dicArrivalInfo(177) = False
            End If

            strSQL = ResourceStrings.StringTable.GetString2(168504) & dicArrivalInfo(1) & ResourceStrings.StringTable.GetString2(168508)
            dicArrivalInfo(172) = Val(DatabaseModule.QueryString(strSQL))
            Return True
        Catch ex As Exception
            ' Closes the reader on failure. Returning False makes every caller skip this row with
            ' Continue For.
            If Not dtrArrival Is Nothing Then dtrArrival.Close()
            AppState.HandleError(strModule & ResourceStrings.StringTable.GetString2(168512), ex.Message, "")
            Return False
        Finally
            If Not dtrArrival Is Nothing Then dtrArrival = Nothing
            If Not cmdGetArrival Is Nothing Then cmdGetArrival = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Saves and prints each ticked row that is not flagged, then runs the check-in procedure with
    ''' code 5. The grid is rebuilt only if at least one procedure call succeeded.
    ''' </summary>
    Private Sub btnClean_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClean.Click
        Dim blUpdate As Boolean = False
        Dim intRow As Integer
        Dim strArrivalList As String = ""
        Try
            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(683, ResourceStrings.StringTable.GetString2(168516)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            For intRow = 0 To dgList.Rows.Count - 1
                If dgList.Rows(intRow).Cells(0).Value = True Then
                    ' The cell value goes straight to the Integer parameter, so a value that
                    ' cannot be converted throws and ends the whole loop in Catch.
                    If Not Get_Arrival_Info(dgList.Rows(intRow).Cells(1).Value) Then Continue For
                    If Val(dgList.Rows(intRow).Cells(11).Value) = 1 Then
                        strArrivalList = ResourceStrings.StringTable.GetString2(168520) & dgList.Rows(intRow).Cells(3).Value & ResourceStrings.StringTable.GetString2(168524)
                        ' This message replaces its token with AppName in lower case, while the
                        ' vacant handler uses AppName unchanged.
                        strArrivalList = Replace(strArrivalList, ResourceStrings.StringTable.GetString2(168528), LCase(AppState.AppName))
                        zaldetiaMsgBox.Show(strArrivalList, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        'Try to update the record
                        If sh_Manager.SaveCheckInRecord(dicArrivalInfo) Then
                            Save_Item_to_Print()

                            ' Column 2 goes through Val, so an empty cell gives 0. Column 8 goes
                            ' through CDate, so an empty cell throws and the remaining rows are
                            ' not processed.
                            If sh_Manager.RunCheckInProcedure(CInt(Val(dgList.Rows(intRow).Cells(2).Value)), 5, CDate(dgList.Rows(intRow).Cells(8).Value), True, -1) Then blUpdate = True

                        End If
                    End If
                End If
            Next
            If blUpdate Then BuildList()
        Catch ex As Exception
            AppState.HandleError(strModule & ResourceStrings.StringTable.GetString2(168532), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same path as btnClean_Click, except that the check-in procedure is run with code
    ''' 1 instead of 5.
    ''' </summary>
    Private Sub btnVacant_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVacant.Click
        Dim strArrivalList As String = ""
        Dim blUpdate As Boolean = False
        Dim intRow As Integer
        Try
            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(684, ResourceStrings.StringTable.GetString2(168536)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            For intRow = 0 To dgList.Rows.Count - 1
                If dgList.Rows(intRow).Cells(0).Value = True Then
                    If Not Get_Arrival_Info(dgList.Rows(intRow).Cells(1).Value) Then Continue For
                    If Val(dgList.Rows(intRow).Cells(11).Value) = 1 Then
                        strArrivalList = ResourceStrings.StringTable.GetString2(168540) & dgList.Rows(intRow).Cells(3).Value & ResourceStrings.StringTable.GetString2(168544)
                        strArrivalList = Replace(strArrivalList, ResourceStrings.StringTable.GetString2(168548), AppState.AppName)
                        zaldetiaMsgBox.Show(strArrivalList, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        'Try to update the record
                        If sh_Manager.SaveCheckInRecord(dicArrivalInfo) Then
                            Save_Item_to_Print()
                            If sh_Manager.RunCheckInProcedure(CInt(Val(dgList.Rows(intRow).Cells(2).Value)), 1, CDate(dgList.Rows(intRow).Cells(8).Value), True, -1) Then blUpdate = True
                        End If
                    End If
                End If
            Next
            If blUpdate Then BuildList()

        Catch ex As Exception
            AppState.HandleError(strModule & ResourceStrings.StringTable.GetString2(168552), ex.Message, "")
        End Try
    End Sub
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            ' Opens the report modally, then sets the default instance to Nothing so it is
            ' disposed and built fresh next time.
            My.Forms.GuestReportForm.ShowDialog()
            My.Forms.GuestReportForm = Nothing
        Catch ex As Exception
            AppState.HandleError(strModule & ResourceStrings.StringTable.GetString2(168556), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Finds the clicked row and its record id through properties named in the string table. It
    ''' looks up related reservation numbers, passes them and the click to the tape chart form, then
    ''' rebuilds the grid and reselects the same row index.
    ''' </summary>
    Private Sub dgList_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellDoubleClick
        Dim intRowNum As Integer, intGUI As Integer
        Dim intRecID As Integer
        Dim intSelRes As Integer
        Dim intMasterRes As Integer
        Dim intRowIdx As Integer
        Try
            ' Ignores double-clicks on the header row, where RowIndex is -1, and clicks on an
            ' empty grid.
            If e.RowIndex = -1 Or dgList.RowCount = 0 Then Exit Sub

            intRowIdx = CInt(CallByName(CallByName(sender, ResourceStrings.StringTable.GetString2(168560), CallType.Get, 0), ResourceStrings.StringTable.GetString2(168564), CallType.Get))
            intRecID = CInt(Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(168568) & CallByName(CallByName(sender, ResourceStrings.StringTable.GetString2(168572), CallType.Get, 1, intRowIdx), ResourceStrings.StringTable.GetString2(168576), CallType.Get) & "")))
            intGUI = CInt(Val(My.Forms.TapeChartForm.QueryReportValue(intRecID, 1)))
            intRowNum = CInt(dgList.Item(1, intRowIdx).Value)
            intSelRes = CInt(Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(168580) & CType(intRowNum, String))))
            ' intMasterRes stays 0 unless the first lookup returned a positive number.
            If intSelRes > 0 Then
                intMasterRes = CInt(Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(168584) & CType(intRowNum, String))))
            End If
            My.Forms.TapeChartForm.SetTimeoutSeconds(intSelRes)
            My.Forms.TapeChartForm.SetPageSize(intMasterRes)
            My.Forms.TapeChartForm.SetMaxRetries(-1)
            ' Writes the record id back into a property of the grid, named in the string table,
            ' before the tape chart form handles the click.
            CallByName(sender, ResourceStrings.StringTable.GetString2(168588), CallType.Let, intRecID)

            My.Forms.TapeChartForm.ApplyFloorSelection(sender, e)

            BuildList()
            ' The row is reselected by its index, not by its reservation, after the rebuild.
            SalesHelpers.SelectRowAndCell(sender, intRowIdx)
            AppState.strCheckNumber = ""
        Catch ex As Exception
            AppState.HandleError(strModule & ResourceStrings.StringTable.GetString2(168592), ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.Sorted
        Dim intIndex As Integer
        Try

            ' SortOrder is 1 for ascending and 2 for descending, so subtracting 1 gives the 0 or 1
            ' that BuildList passes back to Sort.
            intSortDir = dgList.SortOrder - 1
            intSortCol = dgList.SortedColumn.Index
            With dgList
                ' Reapplies the column 11 flag and the red text after the sort, using the same
                ' column 10 test as BuildList.
                For intIndex = 0 To .Rows.Count - 1
                    If .Rows(intIndex).Cells(10).Value <> 0 Then
                        .Rows(intIndex).Cells(11).Value = 1
                        .Rows(intIndex).DefaultCellStyle.ForeColor = Color.Red
                    Else
                        .Rows(intIndex).Cells(11).Value = 0
                    End If
                Next
            End With

        Catch ex As Exception
            AppState.HandleError(strModule & ResourceStrings.StringTable.GetString2(168596), ex.Message, "")
        End Try
    End Sub
End Class
