' A modal dialog for choosing which housekeeping tasks run on which dates. ShowTaskDialog stores
' the caller's schedule values in a PageRecord, shows the form, and on OK copies the chosen
' frequency type, day count or weekday string back to mfrmHouseKeeping. On load, BuildGrid creates
' a read-only date column, one checkbox column per task from lutHouseKeeping, and one row per day
' in the date range; ShowDatesInGrid then fills the checkboxes from the record's LoadRecords. Each
' checkbox cell's Tag holds its scheduled default, which Apply can write and Default restores,
' while mdtHouseKeepingList keeps a snapshot taken after loading so Cancel can detect edits. Rows
' dated before AppState.ReferenceDate are read-only and hidden until Show All Days is toggled.
Imports ComponentFactory.Krypton.Toolkit

Public Class HouseKeepingTaskDialog

#Region "Variables/Constants"
  Private msModuleName As String = ""
  ''' <summary>
  ''' False until the Load handler finishes, so the SelectedIndexChanged event raised when Load
  ''' selects the initial frequency type is ignored, and Apply does nothing before the grid exists.
  ''' </summary>
  Private mbIsLoadCompleted As Boolean = False
  Private mbIsBossSettings As Boolean = False
  ''' <summary>
  ''' Holds the values passed to ShowTaskDialog for the life of the dialog; the grid builders and
  ''' Apply read them back through its getters, and FormClosed releases it.
  ''' </summary>
  Private mclsTaskSetting As PageRecord
  ''' <summary>
  ''' First date of the grid. BuildGrid advances it one day per row, and ShowDatesInGrid resets it
  ''' to the record's start date, so Apply sees the start date after loading.
  ''' </summary>
  Public _currentDate As Date
  ''' <summary>
  ''' Last date given a row by BuildGrid, inclusive; Apply also uses it as the end of its daily
  ''' schedule.
  ''' </summary>
  Public _lastDate As Date
  ''' <summary>
  ''' While True, ShowDatesInGrid leaves rows before ReferenceDate untouched. btnShowAllDays sets it
  ''' to False once to load those rows too.
  ''' </summary>
  Private mbStartFromTomorrow As Boolean = True
  ''' <summary>
  ''' Seven characters, Sunday first, one per weekday checkbox. It is read on load and rebuilt by OK
  ''' for the weekday frequency type.
  ''' </summary>
  Private msOrgWeekDayChecked As String = ""
  ''' <summary>
  ''' Index of cboHKFreqType on entry: 0 = none, 1 = every N days, 2 = chosen weekdays. It is
  ''' compared with the current index to detect a changed type.
  ''' </summary>
  Private miOrgFreqType As Integer = 0
  Private mbIsLast As Boolean = False
  ''' <summary>
  ''' Last grid cell the mouse entered; the context menu handlers use its row and column to decide
  ''' what to check or clear.
  ''' </summary>
  Private CurCell As DataGridViewCellEventArgs
  ''' <summary>
  ''' Set only by OK before closing, so a window close or Cancel without saving leaves
  ''' ShowTaskDialog returning False.
  ''' </summary>
  Private mblnFormOK As Boolean = False
  Private msFormTitle As String = "mfrmHK_TaskSetting"
  Private mbShowAllGroups As Boolean = False
  ''' <summary>
  ''' Counts rows hidden as being before ReferenceDate while a heading is computed, and is reset to
  ''' zero once the heading is written.
  ''' </summary>
  Private miRowCountNotVisible As Integer = 0
  Private Const _CMB_DEFAULT_SELECTION As Integer = 1
  Private Const _CMB_DEFAULT_NO_SELECTION As Integer = 2
  Private mbIsDaily As Boolean = False
  ''' <summary>
  ''' Snapshot of every grid cell value right after loading, with one column per grid column in the
  ''' same order, so cells can be compared by index.
  ''' </summary>
  Private mdtHouseKeepingList As DataTable = Nothing
#End Region

  ''' <summary>
  ''' Shows the dialog modally and returns True only when it was closed through OK or through a
  ''' Cancel the user chose to save.
  ''' </summary>
  Public Function ShowTaskDialog(ByVal iFrequency As Integer, ByVal iFrequencyID As Integer,
                              ByVal iDay As Integer,
                              ByVal iMode As Integer,
                              ByVal iFrequencyDays As Integer,
                              ByVal dEffectiveStartDate As Date,
                              ByVal dEffectiveEndDate As Date,
                              ByVal sDateEffectiveAndEndNA As String,
                              ByVal sDefaultWeekDayChecked As String,
                              ByVal iOrgFreqType As Integer, ByVal bIsLast As Boolean) As Boolean
    Dim mbOK As Boolean = False
    Try
      ' The record getters are read back under the matching setter names: Position = iMode (count
      ' maximum), Priority = iFrequencyDays, LastUpdated = start date, CreatedOn = end date, Width
      ' = iDay, Height = iFrequencyID, Depth = iFrequency, UserName = sDateEffectiveAndEndNA.
      mclsTaskSetting = New PageRecord
      With mclsTaskSetting
        .SetPosition(iMode)
        .SetPriority(iFrequencyDays)
        .SetLastUpdated(dEffectiveStartDate)
        .SetCreatedOn(dEffectiveEndDate)
        .SetWidth(iDay)
        .SetHeight(iFrequencyID)
        .SetDepth(iFrequency)
        .SetUserName(sDateEffectiveAndEndNA)
      End With
      msOrgWeekDayChecked = sDefaultWeekDayChecked
      miOrgFreqType = iOrgFreqType
      mbIsLast = bIsLast

      ' The same string also becomes part of the query Apply runs before laying out a daily
      ' schedule.
      msModuleName = sDateEffectiveAndEndNA

      If iFrequency > 0 Or iDay > 0 Or iFrequencyID > 0 Then
        mbIsBossSettings = True
      End If
      ' ShowDialog does not dispose a modal form on close, so the combo and count values can still
      ' be read below.
      ShowDialog()
      If mblnFormOK Then
        mfrmHouseKeeping.SetHousekeepingMode(cboHKFreqType.SelectedIndex)
        ' None clears the caller's frequency count and weekday string; Days copies the count and
        ' clears the weekday string; Weekdays passes on the string built by OK.
        If cboHKFreqType.SelectedIndex = 0 Then
          mfrmHouseKeeping.nduHouseKeepingfrequency.Enabled = False
          mfrmHouseKeeping.nduHouseKeepingfrequency.Value = 0
          mfrmHouseKeeping.nduHouseKeepingfrequency.Enabled = True

          mfrmHouseKeeping.SetHousekeepingWeekDays("")
        ElseIf cboHKFreqType.SelectedIndex = 1 Then
          mfrmHouseKeeping.nduHouseKeepingfrequency.Enabled = False
          mfrmHouseKeeping.nduHouseKeepingfrequency.Value = FrequencyCount.Value
          mfrmHouseKeeping.nduHouseKeepingfrequency.Enabled = True

          mfrmHouseKeeping.SetHousekeepingWeekDays("")
        ElseIf cboHKFreqType.SelectedIndex = 2 Then
          mfrmHouseKeeping.SetHousekeepingWeekDays(msOrgWeekDayChecked)
        End If
      End If
      mbOK = mblnFormOK
    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.Message, "")
    End Try
    Return mbOK
  End Function

  Private Sub mfrmHK_TaskSetting_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    ' Drops the snapshot and record so nothing from this session is kept once the dialog closes.
    mdtHouseKeepingList = Nothing
    If mclsTaskSetting IsNot Nothing Then
      mclsTaskSetting = Nothing
    End If
  End Sub

  Private Sub mfrmHK_TaskSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Try
      Me.Icon = My.Forms.TapeChartForm.Icon

      AllowFormChrome = AppState.allowFormChrome
      ' Reset before the combo is filled, because assigning SelectedIndex below raises
      ' SelectedIndexChanged.
      mbIsLoadCompleted = False


      With cboHKFreqType
        .Items.Add(My.Resources.InsertFormMessage)
        .Items.Add(My.Resources.DaysMessage)
        .Items.Add(My.Resources.WeekDaysMessage)
      End With

      cboHKFreqType.SelectedIndex = miOrgFreqType


      ' A count of 0 is allowed only for the "none" type; the other types need at least 1.
      If miOrgFreqType = 0 Then
        FrequencyCount.Minimum = 0
      Else
        FrequencyCount.Minimum = 1
      End If

      ' For the last entry the count is capped at 1 and the type, count and Apply controls are
      ' locked, so only the checkbox grid can be edited.
      If mbIsLast Then
        FrequencyCount.Maximum = 1
        cboHKFreqType.Enabled = False
        FrequencyCount.Enabled = False
        btnApply.Enabled = False
      Else
        FrequencyCount.Maximum = mclsTaskSetting.GetPosition
      End If

      If miOrgFreqType = 0 Then
        FrequencyCount.Value = 0
      ElseIf miOrgFreqType = 1 Then
        FrequencyCount.Value = mclsTaskSetting.GetPriority
      ElseIf miOrgFreqType = 2 Then
        FrequencyCount.Enabled = False
      End If

      ShowHideGroupFreq()

      If cboHKFreqType.SelectedIndex = 2 Then
        ' With no stored pattern, the application's default string is used, read one character per
        ' day in the same Sunday-first order that OK writes.
        If msOrgWeekDayChecked = "" Then
          msOrgWeekDayChecked = AppState.MapFilePath
        End If
        btnCheckAll.Checked = ButtonCheckState.Checked
        ' Mid is 1-based: position 1 is Sunday and position 7 is Saturday; each character is
        ' converted to Boolean for Checked.
        chkSunday.Checked = Mid(msOrgWeekDayChecked, 1, 1)
        chkMonDay.Checked = Mid(msOrgWeekDayChecked, 2, 1)
        chkTuesDay.Checked = Mid(msOrgWeekDayChecked, 3, 1)
        chkWednesday.Checked = Mid(msOrgWeekDayChecked, 4, 1)
        chkThrusday.Checked = Mid(msOrgWeekDayChecked, 5, 1)
        chkFriday.Checked = Mid(msOrgWeekDayChecked, 6, 1)
        chkSaturday.Checked = Mid(msOrgWeekDayChecked, 7, 1)
        btnDefault.Enabled = ButtonEnabled.False
      End If

      ' Each weekday checkbox's Tag is its 0-based day index (Sunday = 0), the same index
      ' BuildGrid uses for CodeSource rows; days flagged non-working get red text.
      If CStr(AppState.CodeSource(CInt(chkSunday.Tag))) = constHighlightNonWorkingdate Then
        chkSunday.StateCommon.ShortText.Color1 = Color.Red
      End If
      If CStr(AppState.CodeSource(CInt(chkMonDay.Tag))) = constHighlightNonWorkingdate Then
        chkMonDay.StateCommon.ShortText.Color1 = Color.Red
      End If
      If CStr(AppState.CodeSource(CInt(chkTuesDay.Tag))) = constHighlightNonWorkingdate Then
        chkTuesDay.StateCommon.ShortText.Color1 = Color.Red
      End If
      If CStr(AppState.CodeSource(CInt(chkWednesday.Tag))) = constHighlightNonWorkingdate Then
        chkWednesday.StateCommon.ShortText.Color1 = Color.Red
      End If
      If CStr(AppState.CodeSource(CInt(chkThrusday.Tag))) = constHighlightNonWorkingdate Then
        chkThrusday.StateCommon.ShortText.Color1 = Color.Red
      End If
      If CStr(AppState.CodeSource(CInt(chkFriday.Tag))) = constHighlightNonWorkingdate Then
        chkFriday.StateCommon.ShortText.Color1 = Color.Red
      End If
      If CStr(AppState.CodeSource(CInt(chkSaturday.Tag))) = constHighlightNonWorkingdate Then
        chkSaturday.StateCommon.ShortText.Color1 = Color.Red
      End If

      ' The grid must exist before CheckSelectAllISChecked scans it, and the load flag is set only
      ' after both, so handlers see a complete grid.
      BuildGrid()

      CheckSelectAllISChecked()

      mbIsLoadCompleted = True


    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.Message, "")
    End Try
  End Sub

#Region "Public Functions/Procedures"

  Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
    Dim bChange As Boolean = False
    Dim iRow As Integer
    Dim iCol As Integer

    Try

      ' The current grid is passed to the record before the dialog closes.
      mclsTaskSetting.ExportGridRows(dgList)

      ' Sets bChange at the first task cell whose Value differs from its scheduled Tag; the inner
      ' loop exits on that cell and the outer loop at the next row. Column 0 is skipped.
      For iRow = 0 To dgList.Rows.Count - 1
        If bChange Then Exit For
        For iCol = 1 To dgList.Columns.Count - 1
          If dgList.Rows(iRow).Cells(iCol).Tag <> dgList.Rows(iRow).Cells(iCol).Value Then
            bChange = True
            Exit For
          End If
        Next
      Next

      ' Cleared so that the None and Days types return an empty weekday string; for Weekdays one
      ' mark per checkbox is appended, Sunday through Saturday.
      msOrgWeekDayChecked = ""
      If cboHKFreqType.SelectedIndex = 2 Then
        msOrgWeekDayChecked &= IIf(chkSunday.Checked, constMarkDayAndWeekDay, constNotSettingDayAndWeekDay)
        msOrgWeekDayChecked &= IIf(chkMonDay.Checked, constMarkDayAndWeekDay, constNotSettingDayAndWeekDay)
        msOrgWeekDayChecked &= IIf(chkTuesDay.Checked, constMarkDayAndWeekDay, constNotSettingDayAndWeekDay)
        msOrgWeekDayChecked &= IIf(chkWednesday.Checked, constMarkDayAndWeekDay, constNotSettingDayAndWeekDay)
        msOrgWeekDayChecked &= IIf(chkThrusday.Checked, constMarkDayAndWeekDay, constNotSettingDayAndWeekDay)
        msOrgWeekDayChecked &= IIf(chkFriday.Checked, constMarkDayAndWeekDay, constNotSettingDayAndWeekDay)
        msOrgWeekDayChecked &= IIf(chkSaturday.Checked, constMarkDayAndWeekDay, constNotSettingDayAndWeekDay)
      End If

      ' Set before Close so ShowTaskDialog, which resumes after ShowDialog returns, treats the
      ' dialog as accepted.
      mblnFormOK = True
      If cboHKFreqType.SelectedIndex = 0 Or cboHKFreqType.SelectedIndex = 1 Then
        mfrmHouseKeeping.nduHouseKeepingfrequency.Enabled = True
      Else
        mfrmHouseKeeping.nduHouseKeepingfrequency.Enabled = False
        mfrmHouseKeeping.nduHouseKeepingfrequency.Value = 1
      End If
      Close()
    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.Message, "")
    End Try
  End Sub

  Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
    Try
      ' 1 means the user chose to save pending edits, so OK runs instead and performs the close; 2
      ' means there was no change or the user declined.
      Dim iCancel As Integer = WarningisDataChanged()
      If iCancel = 1 Then
        btnOK_Click(sender, e)
        Exit Sub
      End If

      mblnFormOK = False
      Close()
    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.Message, "")
    End Try
  End Sub

#End Region

#Region "Sql"
  ''' <summary>
  ''' Rebuilds the grid from scratch: it fetches the task columns, sets the date range, adds the day
  ''' rows, loads their values and takes the snapshot used to detect changes.
  ''' </summary>
  Public Sub BuildGrid()
    Dim dtTask As DataTable = Nothing
    Dim iRows As Integer = 0

    Try


      dtTask = New DataTable
      ' The snapshot table starts with one column for the date text; a numbered column is added
      ' for each task so its layout matches the grid column for column.
      mdtHouseKeepingList = New DataTable
      With mdtHouseKeepingList
        .Rows.Clear()
        .Columns.Clear()
        .Columns.Add("houseKeepingDay")
      End With

      With dgList
        .DataSource = Nothing
        .Columns.Clear()
        .RowHeadersVisible = False

        .AllowUserToAddRows = False
        .AllowUserToDeleteRows = False
        .AllowUserToResizeRows = False
        .ColumnHeadersHeight = 24
        .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        .AllowUserToResizeColumns = False
        .BackgroundColor = Color.White
        .MultiSelect = False
        .RowHeadersVisible = False
        .GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.List
        .ScrollBars = ScrollBars.Vertical

        ' Column 0 shows the date as text; the Date value itself is kept in each row's cell Tag
        ' for all date comparisons. Its context menu acts on whole rows.
        .Columns.Add("HouseKeepingFullDate", "Date")
        .Columns("HouseKeepingFullDate").ReadOnly = True
        .Columns("HouseKeepingFullDate").ContextMenuStrip = Me.cmsHKTaskSelect
      End With

      dtTask = LoadTaskDates()

      For count1 = 0 To dtTask.Rows.Count - 1

        With dgList

          ' Task columns start at index 1. The column Tag stores houseKeepingID, which
          ' ShowDatesInGrid matches against the loaded rows' ID, and the header menu acts on the
          ' whole column.
          .Columns.Insert(count1 + 1, New KryptonDataGridViewCheckBoxColumn)
          .Columns(count1 + 1).HeaderText = dtTask.Rows(count1)("HouseKeepingName")
          .Columns(count1 + 1).Width = 75
          .Columns(count1 + 1).HeaderCell.ContextMenuStrip = Me.cmsHKTaskSelect
          .Columns(count1 + 1).Tag = dtTask.Rows(count1)("houseKeepingID")
          .Columns(count1 + 1).SortMode = DataGridViewColumnSortMode.NotSortable
          .Columns(count1 + 1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

          ' A task flagged ForEngr gets a read-only column; the checks below test cell ReadOnly,
          ' which also reports True for read-only columns and rows, so bulk edits skip these
          ' cells.
          If dtTask.Rows(count1)("ForEngr") = True Then
            .Columns(count1 + 1).ReadOnly = True
          End If

        End With

        mdtHouseKeepingList.Columns.Add(CStr(count1 + 1))
      Next

      ' Columns.Count - 1 is the number of task columns. With more than 7, tasks get a fixed width
      ' of 74 and the date column gets the width that remains.
      If dgList.Columns.Count - 1 > 7 Then
        dgList.Columns(0).Width = 100
        For count1 = 0 To dtTask.Rows.Count - 1
          dgList.Columns(count1 + 1).Width = 74
        Next
        dgList.Columns(0).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 0, 7)
      Else
        dgList.Columns(0).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 0, 7)
      End If

      dgList.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable

      dtTask = Nothing

      ' The end of the range depends on mbIsLast. The last entry includes its end date. Otherwise
      ' the range stops the day before the end date, unless that day is not after ReferenceDate
      ' and Depth is positive while the count query returns False; then it stops at ReferenceDate.
      ' Example: end date the 10th and ReferenceDate the 5th gives the 9th as the last row.
      _currentDate = mclsTaskSetting.GetLastUpdated

      If Not mbIsLast Then
        If mclsTaskSetting.GetCreatedOn.AddDays(-1).Date > AppState.ReferenceDate Then
          _lastDate = mclsTaskSetting.GetCreatedOn.AddDays(-1)
        Else
          Dim bIsSqlDate As Boolean = False
          If mclsTaskSetting.GetDepth > 0 Then
            bIsSqlDate = CBool(DatabaseModule.QueryString("Count = " & CStr(mclsTaskSetting.GetDepth) & " "))
          End If
          If bIsSqlDate = False And mclsTaskSetting.GetDepth > 0 Then
            _lastDate = AppState.ReferenceDate
          Else
            _lastDate = mclsTaskSetting.GetCreatedOn.AddDays(-1)
          End If
        End If
      Else
        _lastDate = mclsTaskSetting.GetCreatedOn
      End If

      ' One row per day, from the start date up to and including _lastDate.
      While DateFormatting.FormatDate(CStr(_currentDate), False, True, True) <= DateFormatting.FormatDate(CStr(_lastDate), False, True, True)
        dgList.Rows.Add()
        ' The text is the date in the application format, then " - " and the short weekday name;
        ' the menu handlers split on " - " to read the date back.
        dgList.Rows(iRows).Cells(0).Value = Format(_currentDate, AppState.dateFormat) & " - " & WeekdayName(Weekday(_currentDate, vbSunday), True, vbSunday)

        dgList.Rows(iRows).Cells(0).Tag = _currentDate
        ' Weekday with vbSunday returns 1 for Sunday, so subtracting 1 gives the same 0-based
        ' index used by the weekday checkboxes' Tags.
        If CStr(AppState.CodeSource(Weekday(_currentDate, vbSunday) - 1)) = constHighlightNonWorkingdate Then
          dgList.Rows(iRows).Cells(0).Style.ForeColor = Color.Red
          dgList.Rows(iRows).Cells(0).Style.SelectionForeColor = Color.Red
        End If

        ' Days before ReferenceDate are locked and hidden; the count feeds the heading below.
        ' Example: 10 rows with 3 past days gives a heading of 7.
        If DateFormatting.FormatDate(CStr(_currentDate), False, True, True) < DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
          dgList.Rows(iRows).ReadOnly = True
          dgList.Rows(iRows).Visible = False

          miRowCountNotVisible += 1
        End If
        iRows += 1
        _currentDate = _currentDate.AddDays(1)
      End While

      ' Loading runs after all rows exist, because ShowDatesInGrid walks the rows in date order to
      ' work out the schedule.
      ShowDatesInGrid()

      If dgList.Rows.Count > 0 Then
        miRowCountNotVisible = dgList.RowCount - miRowCountNotVisible
        Me.hgHKTaskSetting.ValuesSecondary.Heading = CStr(miRowCountNotVisible) & MessageCatalog.GetMessage(105, "-2655")
        miRowCountNotVisible = 0
      Else
        Me.hgHKTaskSetting.ValuesSecondary.Heading = CStr(dgList.RowCount) & MessageCatalog.GetMessage(105, "-2656")
      End If

      ' The snapshot is taken after ShowDatesInGrid, so it holds the loaded values that
      ' WarningisDataChanged compares against.
      For iRow = 0 To dgList.RowCount - 1
        Dim drRows As DataRow = mdtHouseKeepingList.NewRow

        For iCol = 0 To dgList.ColumnCount - 1
          drRows(iCol) = dgList.Rows(iRow).Cells(iCol).Value
        Next
        mdtHouseKeepingList.Rows.Add(drRows)
      Next


      ' miRowCountNotVisible has been reset to zero above, so this compares the total row count
      ' with 10.
      If mbShowAllGroups = True And (dgList.RowCount - miRowCountNotVisible > 10) Then
        dgList.Columns(0).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 0, 7)
      End If

    Catch SQLex As SqlClient.SqlException
      AppState.HandleError(msFormTitle & ": ", SQLex.Message, "")
    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.Message, "")
    Finally
      If dtTask IsNot Nothing Then
        dtTask = Nothing
      End If
    End Try

  End Sub

  ''' <summary>
  ''' Fills the checkbox cells from the record's LoadRecords rows and records in each filled cell's
  ''' Tag whether that day is a scheduled day under the every-N-days rule.
  ''' </summary>
  Private Sub ShowDatesInGrid()
    Dim bIsDaily As Boolean
    Dim dt As DataTable = Nothing
    Dim iEffectiveDays As Integer
    Dim iFrequencyNo As Integer
    Dim iFrequencyDayOfMonth As Integer
    Dim iFrequencyYears As Integer
    Dim sDayAndWeekDay As String = ""
    Dim dDate As Date = Nothing


    Try
      iFrequencyYears = mclsTaskSetting.GetDepth
      iFrequencyDayOfMonth = mclsTaskSetting.GetWidth
      iFrequencyNo = mclsTaskSetting.GetHeight
      sDayAndWeekDay = mclsTaskSetting.GetUserName
      iEffectiveDays = mclsTaskSetting.GetPriority

      ' Reset to the start date because BuildGrid's loop left it one day past the range.
      _currentDate = mclsTaskSetting.GetLastUpdated

      ' The first scheduled day is the start date plus iEffectiveDays - 1. For the "none" type
      ' dDate stays at Date's default, so the first row always qualifies.
      If miOrgFreqType <> 0 Then
        dDate = _currentDate.Date.AddDays(iEffectiveDays - 1)
      End If

      dt = New DataTable
      dt = mclsTaskSetting.LoadRecords(sDayAndWeekDay, iFrequencyYears, iFrequencyDayOfMonth, iFrequencyNo, mbStartFromTomorrow)

      For iRow = 0 To dgList.Rows.Count - 1

        ' Example: start the 1st with iEffectiveDays 3 gives dDate the 3rd. The 1st and 2nd are
        ' not scheduled; the 3rd is and moves dDate to the 6th, so the 6th and 9th follow.
        If dDate.Date <= CDate(dgList.Rows(iRow).Cells(0).Tag).Date Then
          dDate = CDate(dgList.Rows(iRow).Cells(0).Tag).Date.AddDays(iEffectiveDays)
          bIsDaily = True
        Else
          bIsDaily = False
        End If

        ' The schedule is advanced before past rows are skipped, so later rows keep the correct
        ' spacing from the start date.
        If mbStartFromTomorrow Then
          If CDate(dgList.Rows(iRow).Cells(0).Tag).Date < AppState.ReferenceDate Then Continue For
        End If

        For iCol = 1 To dgList.Columns.Count - 1
          For iRowDt = 0 To dt.Rows.Count - 1
            ' A cell is filled only where both the row date and the column's houseKeepingID match
            ' a loaded row; other cells keep their current value and Tag.
            If CDate(dgList.Rows(iRow).Cells(0).Tag).Date = CDate(DateFormatting.FormatDate(CStr(dt.Rows(iRowDt)("dateSelected")), True, True, True)).Date _
               And dgList.Columns(iCol).Tag = dt.Rows(iRowDt)("ID") Then

              dgList.Rows(iRow).Cells(iCol).Value = dt.Rows(iRowDt)("Selected")
              ' Tag keeps the scheduled default that btnDefault restores.
              dgList.Rows(iRow).Cells(iCol).Tag = bIsDaily
              Exit For
            End If
          Next
        Next
      Next


    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.Message, "")
    Finally
      dt = Nothing
    End Try
  End Sub


  ''' <summary>
  ''' Returns the non-deleted housekeeping tasks in display order. Each row supplies a column
  ''' header, an ID and a ForEngr read-only flag.
  ''' </summary>
  Public Function LoadTaskDates() As DataTable
    Dim cmd As SqlClient.SqlCommand = Nothing
    Dim dr As SqlClient.SqlDataReader = Nothing
    Dim sSQL As String = ""
    Dim dt As DataTable = Nothing

    Try
      sSQL = "SELECT houseKeepingID, houseKeepingName,ForEngr FROM lutHouseKeeping WHERE isDeleted = @isDeleted " & _
             "Order By displayOrder ASC"

      dt = New DataTable
      cmd = New SqlClient.SqlCommand
      With cmd
        .Connection = AppState.DbConnection
        .CommandType = CommandType.Text
        .CommandText = sSQL

        .Parameters.Clear()
        .Parameters.AddWithValue("@isDeleted", False)
        .Parameters.AddWithValue("@reportGroup", 0)
        .Parameters.AddWithValue("@lastBusinessDate", DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True))

        ' If the query fails, the error is reported and the table is returned empty, so BuildGrid
        ' creates no task columns.
        dr = .ExecuteReader()
        dt.Load(dr)
      End With
    Catch SQLex As SqlClient.SqlException
      AppState.HandleError(msFormTitle & ": ", SQLex.Message, "")
    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.Message, "")
    Finally
      If cmd IsNot Nothing Then
        cmd.Parameters.Clear()
      End If
      If dr IsNot Nothing Then
        dr.Close()
      End If
      dr = Nothing
    End Try
    Return dt
  End Function

#End Region

#Region "Right Click Menu"
  Private Sub btnCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckAll.Click
    Dim sDate As String = ""
    'True = already Checked All
    Dim bIsCheckAll As Boolean = False
    Try
      If dgList.Rows.Count <= 0 Then Exit Sub

      ' In the Unchecked state, every editable cell is checked and the button is left Unchecked
      ' with the check-all text. Otherwise, every editable cell is cleared and the button is left
      ' Checked. These pairings match what CheckSelectAllISChecked sets.
      If btnCheckAll.Checked = ButtonCheckState.Unchecked Then
        bIsCheckAll = True
        btnCheckAll.Text = My.Resources.CheckAllMessage
        btnCheckAll.Checked = ButtonCheckState.Unchecked
        ' Under the weekday type the seven weekday checkboxes follow the same state.
        If cboHKFreqType.SelectedIndex = 2 Then
          CheckAllHK(True)
        End If

        For iRow = 0 To dgList.RowCount - 1
          For iCol = 1 To dgList.Columns.Count - 1
            If Not dgList.Rows(iRow).Cells(iCol).ReadOnly And dgList.Rows(iRow).Cells(iCol).Value = False Then
              dgList.Rows(iRow).Cells(iCol).Value = True
            End If
          Next
        Next
      Else

        bIsCheckAll = False
        btnCheckAll.Text = My.Resources.CheckAllTitle
        btnCheckAll.Checked = ButtonCheckState.Checked

        If cboHKFreqType.SelectedIndex = 2 Then
          CheckAllHK(False)
        End If

        For iRow = 0 To dgList.RowCount - 1
          For iCol = 1 To dgList.Columns.Count - 1
            If Not dgList.Rows(iRow).Cells(iCol).ReadOnly And dgList.Rows(iRow).Cells(iCol).Value = True Then
              dgList.Rows(iRow).Cells(iCol).Value = False
            End If
          Next
        Next
      End If

    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.Message, "")
    End Try
  End Sub


  ''' <summary>
  ''' Restores every editable cell on or after ReferenceDate to the scheduled default kept in its
  ''' Tag and checks all weekday boxes. The row selection is removed during the update and restored
  ''' afterwards.
  ''' </summary>
  Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click
    Dim sDate As String = ""
    Dim iCurrentRowIndex As Integer = -1
    Try

      If dgList.Rows.Count <= 0 Then Exit Sub

      If dgList.SelectedRows.Count > 0 Then
        'Get the selected row index
        iCurrentRowIndex = dgList.SelectedRows(0).Index
        'Clear selction
        dgList.Rows(iCurrentRowIndex).Selected = False
      Else
        iCurrentRowIndex = -1
      End If

      CheckAllHK(True)

      For iRow = 0 To dgList.Rows.Count - 1
        sDate = dgList.Rows(iRow).Cells(0).Value
        ' The date is parsed back from the text before " - "; a row whose text does not parse as a
        ' date is not skipped.
        sDate = Split(sDate, " - ")(0)
        If IsDate(sDate) AndAlso CDate(sDate) < AppState.ReferenceDate.Date Then
          Continue For
        End If
        For iCol = 1 To dgList.Columns.Count - 1
          If dgList.Rows(iRow).Cells(iCol).ReadOnly = False Then
            dgList.Rows(iRow).Cells(iCol).Value = dgList.Rows(iRow).Cells(iCol).Tag
          End If
        Next
      Next

      If iCurrentRowIndex <> -1 Then
        dgList.Rows(iCurrentRowIndex).Selected = True
      End If

    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.ToString, "")
    End Try
  End Sub


  'get the coordinates of the Right click to select the cell
  Private Sub dgList_CellMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellMouseEnter
    CurCell = e
  End Sub

  Private Sub mnuCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckAll.Click
    Try
      If dgList.Rows.Count <= 0 Then Exit Sub
      ' The menu is attached only to column 0's cells and to the task column headers, so the
      ' hovered cell is either a date cell (whole row) or a header with row -1 (whole column).
      SetCellsChecked(CurCell.ColumnIndex, True, CurCell.RowIndex)
      CheckSelectAllISChecked()
    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.ToString, "")
    End Try
  End Sub

  Private Sub mnuUnCheckedAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnCheckedAll.Click
    Try
      If dgList.Rows.Count <= 0 Then Exit Sub
      SetCellsChecked(CurCell.ColumnIndex, False, CurCell.RowIndex)
      CheckSelectAllISChecked()
    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.ToString, "")
    End Try
  End Sub

  ''' <summary>
  ''' With iRowIndex -1, sets one column for every row dated on or after ReferenceDate; with column
  ''' 0 and a row, sets every editable task cell in that row. Any other combination changes nothing.
  ''' </summary>
  Private Sub SetCellsChecked(ByVal iColumn As Integer, ByVal bChecked As Boolean, ByVal iRowIndex As Integer)
    Dim sDate As String = ""
    Try
      If dgList.Rows.Count <= 0 Then Exit Sub

      If iRowIndex = -1 Then
        For iRow = 0 To dgList.Rows.Count - 1
          sDate = dgList.Rows(iRow).Cells(0).Value
          sDate = Split(sDate, " - ")(0)
          If IsDate(sDate) AndAlso CDate(sDate) < AppState.ReferenceDate.Date Then
            Continue For
          End If
          If Not dgList.Rows(iRow).Cells(iColumn).ReadOnly Then
            dgList.Rows(iRow).Cells(iColumn).Value = bChecked
          End If
        Next
        Exit Sub
      End If

      If iColumn = 0 Then
        For iCol = 1 To dgList.Columns.Count - 1
          If Not dgList.Rows(iRowIndex).Cells(iCol).ReadOnly Then
            dgList.Rows(iRowIndex).Cells(iCol).Value = bChecked
          End If
        Next
      End If
    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.ToString, "")
    End Try
  End Sub

  Private Sub dgList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgList.CellMouseUp
    Try
      ' Right-click selects the hovered row, so the row a menu command will change is highlighted.
      If e.Button = System.Windows.Forms.MouseButtons.Right Then
        If CurCell.RowIndex >= 0 Then
          dgList.Rows(CurCell.RowIndex).Selected = True
        End If
      End If
    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.ToString, "")
    End Try
  End Sub
#End Region

#Region "Controls Procedures"

  ''' <summary>
  ''' Toggles whether rows before ReferenceDate are shown, then updates the heading and selection to
  ''' match.
  ''' </summary>
  Private Sub btnShowAllDays_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowAllDays.Click
    Dim sDate As String = ""
    Try
      If dgList.Rows.Count <= 0 Then Exit Sub

      Me.Cursor = Cursors.WaitCursor
      ' Runs once: the grid is passed to ExportGridRows, then ShowDatesInGrid reloads with past
      ' days included so that rows made visible have their values.
      If mbStartFromTomorrow And mclsTaskSetting.GetLastUpdated.Date < AppState.ReferenceDate Then
        mclsTaskSetting.ExportGridRows(dgList)
        mbStartFromTomorrow = False
        ShowDatesInGrid()
      End If

      If btnShowAllDays.Checked = ButtonCheckState.Unchecked Then
        mbShowAllGroups = True
      Else
        mbShowAllGroups = False
      End If

      ' Only rows before ReferenceDate change. The loop stops at the first row dated on
      ' ReferenceDate, and the hidden count grows only for rows newly hidden here.
      For iRow = 0 To dgList.Rows.Count - 1
        sDate = CStr(CDate(dgList.Rows(iRow).Cells(0).Tag))

        If IsDate(sDate) Then
          If CDate(sDate) = AppState.ReferenceDate.Date Then Exit For
          If CDate(sDate) < AppState.ReferenceDate.Date Then
            If mbShowAllGroups Then
              If dgList.Rows(iRow).Visible = False Then
                dgList.Rows(iRow).Visible = True
              End If
            Else
              If dgList.Rows(iRow).Visible Then
                dgList.Rows(iRow).Visible = False
                miRowCountNotVisible += 1
              End If
            End If
          End If
        End If
      Next


      ' When rows are shown, or none were newly hidden, the heading gives the total row count.
      ' Otherwise it gives RowCount minus the hidden count, and that number is also used as the
      ' row index to select. Example: 10 rows with 3 hidden gives 7.
      If mbShowAllGroups Or miRowCountNotVisible = 0 Then
        'Show total day count 
        Me.hgHKTaskSetting.ValuesSecondary.Heading = CStr(dgList.RowCount) & MessageCatalog.GetMessage(105, "-2657")
        dgList.Rows(0).Selected = True
      Else
        miRowCountNotVisible = dgList.RowCount - miRowCountNotVisible
        dgList.Rows(miRowCountNotVisible).Selected = True 'Change the selection so that scroll bar auto scroll down
        Me.hgHKTaskSetting.ValuesSecondary.Heading = CStr(miRowCountNotVisible) & MessageCatalog.GetMessage(105, "-2658")
        miRowCountNotVisible = 0
      End If

      Me.Cursor = Cursors.Default
    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.ToString, "")
    End Try
  End Sub

  ''' <summary>
  ''' Returns 1 when data changed and the user agreed to save, and 2 when nothing changed, the user
  ''' declined, or an error occurred.
  ''' </summary>
  Private Function WarningisDataChanged() As Integer
    Dim result As MsgBoxResult
    Dim bIsDataChanged As Boolean = False
    Dim iReturn As Integer
    Try

      ' Compares the grid with the snapshot taken by BuildGrid. A different row count, any
      ' differing editable-period cell, or a changed frequency type counts as a change.
      If dgList.RowCount <> mdtHouseKeepingList.Rows.Count Then
        bIsDataChanged = True
      End If

      For iRow = 0 To dgList.RowCount - 1
        If bIsDataChanged Then Exit For
        ' Rows before ReferenceDate cannot be edited, so they are not compared.
        If CDate(dgList.Rows(iRow).Cells(0).Tag) < AppState.ReferenceDate Then Continue For
        For iCol = 1 To dgList.ColumnCount - 1
          If (Not dgList.Rows(iRow).Cells(iCol).Value = Nothing Or dgList.Rows(iRow).Cells(iCol).Value = False) Then
            ' Snapshot cells holding DBNull, such as cells that had no loaded value, are skipped.
            If Not IsDBNull(mdtHouseKeepingList.Rows(iRow)(iCol)) Then
              If dgList.Rows(iRow).Cells(iCol).Value <> mdtHouseKeepingList.Rows(iRow)(iCol) Then
                bIsDataChanged = True
                Exit For
              End If
            End If
          End If
        Next
      Next

      If miOrgFreqType <> cboHKFreqType.SelectedIndex Then
        bIsDataChanged = True

      End If

      If Not bIsDataChanged Then
        iReturn = 2
        Return iReturn
      End If

      result = zaldetiaMsgBox.Show(MessageCatalog.GetMessage(427, "-2659"), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)

      If result = MsgBoxResult.Yes Then
        iReturn = 1
      Else
        iReturn = 2
      End If

    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.Message, "")
      iReturn = 2
    End Try
    Return iReturn
  End Function

  ''' <summary>
  ''' Sets all seven weekday checkboxes to one state. This alone does not update the grid; Apply
  ''' does that through CheckWeekDay.
  ''' </summary>
  Private Sub CheckAllHK(ByVal bTrueFalseStatus As Boolean)
    Try
      chkMonDay.Checked = bTrueFalseStatus
      chkTuesDay.Checked = bTrueFalseStatus
      chkWednesday.Checked = bTrueFalseStatus
      chkThrusday.Checked = bTrueFalseStatus
      chkFriday.Checked = bTrueFalseStatus
      chkSaturday.Checked = bTrueFalseStatus
      chkSunday.Checked = bTrueFalseStatus

    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.Message, "")
    End Try
  End Sub

  ''' <summary>
  ''' Shows only the settings group for the selected type: none for index 0, the day-count group for
  ''' 1 and the weekday group for 2.
  ''' </summary>
  Private Sub ShowHideGroupFreq()
    Try
      If cboHKFreqType.SelectedIndex = 0 Then 'Null Value
        grpDailyFrequency.Visible = False
        grpWeeklyFrequency.Visible = False
      ElseIf cboHKFreqType.SelectedIndex = 1 Then 'Days
        grpDailyFrequency.Visible = True
        grpWeeklyFrequency.Visible = False

      ElseIf cboHKFreqType.SelectedIndex = 2 Then 'WeekDay
        grpDailyFrequency.Visible = False
        grpWeeklyFrequency.Visible = True
      End If
    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.Message, "")
    End Try
  End Sub

  Private Sub cboFrequencyType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboHKFreqType.SelectedIndexChanged

    Try

      ' Skipped during Load, which sets these controls itself from the original type.
      If mbIsLoadCompleted = False Then Exit Sub

      Select Case cboHKFreqType.SelectedIndex 'Null Value
        Case 0
          btnDefault.Enabled = ButtonEnabled.True
          FrequencyCount.Minimum = 0
          FrequencyCount.Value = 0

        Case 1 'Days
          btnDefault.Enabled = ButtonEnabled.True
          FrequencyCount.Enabled = True
          FrequencyCount.Minimum = 1

        ' Switching to Weekdays clears every weekday box and disables Default and the day count.
        Case 2 ' Weekly Only 
          btnDefault.Enabled = ButtonEnabled.False
          FrequencyCount.Enabled = False
          CheckAllHK(False)
      End Select

      ShowHideGroupFreq()

    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.Message, "")
    End Try
  End Sub

  ''' <summary>
  ''' Rewrites the editable cells from the chosen rule and then refreshes the check-all button.
  ''' </summary>
  Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
    Dim dStartDate As Date = Nothing
    Dim dEndDate As Date = Nothing
    Dim dMaxDate As Date
    Dim bIsDaily As Boolean = False


    Try

      If mbIsLoadCompleted = False Then Exit Sub

      ' dStartDate still holds Date's default here, so no row is skipped. Every editable cell is
      ' cleared together with its Tag, making "unchecked" the new default.
      If cboHKFreqType.SelectedIndex = 0 Then
        For iRow = 0 To dgList.Rows.Count - 1
          If CDate(dgList.Rows(iRow).Cells(0).Tag) < dStartDate.Date Then
            Continue For
          End If
          For iCol = 1 To dgList.Columns.Count - 1
            If dgList.Rows(iRow).Cells(iCol).ReadOnly = False Then
              dgList.Rows(iRow).Cells(iCol).Value = False
              dgList.Rows(iRow).Cells(iCol).Tag = False
            End If
          Next
        Next
      ElseIf cboHKFreqType.SelectedIndex = 1 Then

        ' The daily layout runs only when this query, built from resource text and the module name
        ' with single quotes doubled, returns rows.
        If DatabaseModule.QueryHasRows(My.Resources.ShowSelectionForXMessage & Replace(msModuleName, "'", "''") & My.Resources.InQuestion) Then
          ' Starts from the grid's start date. The first loop only moves the schedule forward
          ' through days before ReferenceDate, so the days it marks keep their spacing from the
          ' start. Example: start the 1st, count 3, ReferenceDate the 4th: the 3rd moves the next
          ' due day to the 6th, so the 6th, 9th and so on are checked.
          dStartDate = _currentDate

          dEndDate = _currentDate.Date.AddDays(FrequencyCount.Value - 1)

          Do While dStartDate.Date < AppState.ReferenceDate.Date
            If dStartDate.Date >= dEndDate.Date Then
              bIsDaily = True
              dEndDate = dStartDate.Date.AddDays(FrequencyCount.Value)
            Else
              bIsDaily = False
            End If
            dStartDate = dStartDate.AddDays(1)
          Loop

          dMaxDate = _lastDate.Date
          ' For each day from the current position through _lastDate, the first row dated on or
          ' after it gets every editable cell's Value and Tag set, so Default later restores this
          ' layout.
          Do While dStartDate.Date <= dMaxDate.Date
            If dStartDate.Date >= dEndDate.Date Then
              bIsDaily = True
              dEndDate = dStartDate.Date.AddDays(FrequencyCount.Value)
            Else
              bIsDaily = False
            End If
            For iRow = 0 To dgList.Rows.Count - 1
              If CDate(dgList.Rows(iRow).Cells(0).Tag) >= dStartDate.Date Then
                For iCol = 1 To dgList.Columns.Count - 1
                  If dgList.Rows(iRow).Cells(iCol).ReadOnly = False Then
                    dgList.Rows(iRow).Cells(iCol).Value = bIsDaily
                    dgList.Rows(iRow).Cells(iCol).Tag = bIsDaily
                  End If
                Next
                Exit For
              End If
            Next
            dStartDate = dStartDate.AddDays(1)
          Loop
        End If

      ElseIf cboHKFreqType.SelectedIndex = 2 Then 'WeekDay
        ' Applies each weekday box to its matching days. Unlike the day-count rule, this leaves
        ' the cell Tags unchanged.
        CheckWeekDay(chkSunday)
        CheckWeekDay(chkMonDay)
        CheckWeekDay(chkTuesDay)
        CheckWeekDay(chkWednesday)
        CheckWeekDay(chkThrusday)
        CheckWeekDay(chkFriday)
        CheckWeekDay(chkSaturday)

      End If


      CheckSelectAllISChecked()
    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.ToString, "")
    End Try
  End Sub

  ''' <summary>
  ''' Uses the checkbox's Tag as a DayOfWeek number (Sunday = 0). It sets every editable cell in
  ''' rows for that weekday, from ReferenceDate on, to the box's state.
  ''' </summary>
  Private Sub CheckWeekDay(ByVal e As Object)
    Dim iWeekDayValue As Integer = 0
    Try
      iWeekDayValue = e.Tag

      For iRow = 0 To dgList.Rows.Count - 1
        If CDate(dgList.Rows(iRow).Cells(0).Tag) < AppState.ReferenceDate Then
          Continue For
        End If
        If CDate(dgList.Rows(iRow).Cells(0).Tag).DayOfWeek = iWeekDayValue Then
          If e.Checked = True Then
            For iCol = 1 To dgList.Columns.Count - 1
              If dgList.Rows(iRow).Cells(iCol).ReadOnly = False Then
                dgList.Rows(iRow).Cells(iCol).Value = True
              End If
            Next
          Else
            For iCol = 1 To dgList.Columns.Count - 1
              If dgList.Rows(iRow).Cells(iCol).ReadOnly = False Then
                dgList.Rows(iRow).Cells(iCol).Value = False
              End If
            Next
          End If
        End If
      Next
    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.Message, "")
    End Try
  End Sub

  ''' <summary>
  ''' Scans rows from ReferenceDate on. A single unchecked editable cell sets the button to offer
  ''' check-all; otherwise the button shows its all-checked text and state.
  ''' </summary>
  Private Sub CheckSelectAllISChecked()
    Dim IsCheckAll As Boolean = True
    Dim iRow As Integer
    Dim iCol As Integer
    Try
      For iRow = 0 To dgList.Rows.Count - 1
        If CDate(dgList.Rows(iRow).Cells(0).Tag).Date < AppState.ReferenceDate.Date Then
          Continue For
        End If
        For iCol = 1 To dgList.Columns.Count - 1
          If dgList.Rows(iRow).Cells(iCol).Value = False And Not dgList.Rows(iRow).Cells(iCol).ReadOnly Then
            IsCheckAll = False
            Exit For
          End If
        Next
        If Not IsCheckAll Then Exit For
      Next

      If IsCheckAll = False Then
        btnCheckAll.Text = My.Resources.CheckAllTitle
        btnCheckAll.Checked = ButtonCheckState.Checked
      Else
        btnCheckAll.Text = My.Resources.CheckAllMessage
        btnCheckAll.Checked = ButtonCheckState.Unchecked
      End If
    Catch ex As Exception
      AppState.HandleError(msFormTitle & ": ", ex.Message, "")
    End Try
  End Sub

#End Region

End Class
