' Dialog for entering a new wake-up call for an occupied unit, or for changing the remark of an
' existing one. ShowDialogFor stores the unit number before ShowDialog so that Load can pick the
' mode. A value of 0 lists occupied units for a new entry. A positive number binds the selectors
' to that unit, locks them and loads its record. Building and floor choices narrow the unit list,
' and the chosen unit and date drive a folio lookup that fills the guest name, limits the date
' range and supplies the record number used on save. Control values are copied into each control's
' Tag, so closing with unsaved changes asks whether to save first.
Imports System.Data.SqlClient

Public Class WakeupCallEditForm
  ''' <summary>
  ''' 0 means a new entry and a positive value means editing that unit's call. It is set by
  ''' ShowDialogFor before Load runs and reset to 0 after a plain Save.
  ''' </summary>
  Private mintUnitNo As Integer
  ''' <summary>
  ''' Record id handed to the RecordStore on save. In edit mode it is read from
  ''' PropertyUnit.LastBilled at load. In new mode it comes from the matched folio's LastBilled in
  ''' SetGuestDetail, and is otherwise 0.
  ''' </summary>
  Private mintWakeupCallNo As Integer
  ''' <summary>
  ''' False until the first Activated event, so unit and floor selection changes made while Load
  ''' fills the combos do not start lookups.
  ''' </summary>
  Private mblnIsLoaded As Boolean
  Private mobjWakeupCall As RecordStore
  ''' <summary>
  ''' Prefix for the location text passed to AppState.HandleError.
  ''' </summary>
  Private mstrModuleName As String = "frmWakeupCallComposer."

#Region "Form Functions"

  ''' <summary>
  ''' Load parameter values, then showdialog.
  ''' </summary>
  ''' <param name="UnitNo">Unit Number.</param>
  Public Sub ShowDialogFor(ByVal UnitNo As Integer)
    Try
      ' The unit must be stored before ShowDialog, because the Load handler reads it to choose
      ' between new and edit mode.
      mintUnitNo = UnitNo
      Me.ShowDialog()
    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Error@ShowForm.", ex.Message, "")
    End Try
  End Sub

  ''' <summary>
  ''' Set Default Comp Values.
  ''' </summary>
  Private Sub SetDefaultComp()
    Try

      If cboUnit.Items.Count > 0 Then
        cboUnit.SelectedIndex = 0
      End If

      ' The range runs from LastClosedDate to ReferenceDate. SetGuestDetail may later replace both
      ' bounds with the stay of the matched folio.
      dtpDate.Format = DateTimePickerFormat.Custom
      dtpDate.CustomFormat = AppState.dateFormat
      dtpDate.MinDate = AppState.LastClosedDate
      dtpDate.MaxDate = AppState.ReferenceDate
      dtpDate.Value = AppState.ReferenceDate

      dtpTime.Format = DateTimePickerFormat.Custom
      dtpTime.CustomFormat = "HH:mm"
      dtpTime.Value = Date.Now

      txtRemark.Text = ""

      txtGuest.Text = ""

      ' The copy is taken after the defaults are set, so a fresh form counts as unedited when it
      ' is closed.
      StoreComposerControlValues()

    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Error@SetDefaultComp.", ex.ToString, "")
    End Try

  End Sub

  ''' <summary>
  ''' Set Building Combobox.
  ''' </summary>
  Private Sub SetBuildingCombo()
    Dim strSQLString As String = ""
    Try
      ' Edit mode binds only the row for this unit by passing just a Where clause. SetUnitCombo
      ' instead passes a full Select with True as the third argument for new entries.
      If mintUnitNo = 0 Then ' For New Entry
        SalesHelpers.ShowReport(cboBuilding, False, False, False)
      Else ' For Editing
        strSQLString = "Where UnitNo = " & mintUnitNo
        DatabaseModule.BindLookupControl(strSQLString, cboBuilding, False, False)
      End If
      If cboBuilding.Items.Count > 0 Then cboBuilding.SelectedIndex = 0
    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Error@SetBuildingCombo.", ex.ToString, "")
    End Try
  End Sub

  ''' <summary>
  ''' Set Floor Combobox.
  ''' </summary>
  Private Sub SetFloorCombo()
    Dim strSQLString As String = ""
    Try
      If mintUnitNo = 0 Then 'For New Entry
        SalesHelpers.ShowFormattedReport(cboFloor, 0, False, False, False)
      Else ' For Editing
        strSQLString = "Where UnitNo = " & mintUnitNo
        DatabaseModule.BindLookupControl(strSQLString, cboFloor, False, False)
      End If

      If cboFloor.Items.Count > 0 Then cboFloor.SelectedIndex = 0
    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Error@SetFloorCombo.", ex.ToString, "")
    End Try
  End Sub

  ''' <summary>
  ''' Set Unit Combobox.
  ''' </summary>
  Private Sub SetUnitCombo()
    Dim strSQLString As String = ""
    Dim strSQLWhere As String = ""

    Try
      ' Each filter is added only when a building or floor value above 0 is selected. The
      ' fragments begin with "and" so they can follow either Where clause below.
      If cboBuilding.SelectedValue > 0 Then
        strSQLWhere = "and p.Building = " & Val(cboBuilding.SelectedValue) & " "
      End If

      If cboFloor.SelectedValue > 0 Then
        strSQLWhere = strSQLWhere & "and p.FloorNo = " & Val(cboFloor.SelectedValue) & " "
      End If

      If mintUnitNo = 0 Then ' For New Entry
        ' Lists occupied units as "name [guest]". The guest comes only from a folio whose
        ' check-out day equals the reference date, and every other unit shows *vacant*. A unit
        ' whose guest leaves on the reference date shows that name; one whose guest leaves later
        ' shows *vacant*.
        strSQLString = "Select p.UnitNo as Value, p.UnitName + ' [' + IsNull(c.GuestName,'*vacant*') " & _
                       "+ ']'" & _
                       "As Text " & _
                       "From PropertyUnit p " & _
                       "left join condofolio c on c.UnitNo = p.UnitNo and cast(c.CheckOutDateTime as date) = '" & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & "' "
        strSQLString = strSQLString & "Where p.Status = '" & UnitStatusOccupied & "' " & strSQLWhere
        DatabaseModule.BindLookupControl(strSQLString, cboUnit, True, False)
        txtGuest.Text = ""
      Else ' For Editing
        ' Example: unit 7 with building 2 selected gives "Where UnitNo = 7 and p.Building = 2 ".
        strSQLString = "Where UnitNo = " & mintUnitNo
        strSQLString = strSQLString & " " & strSQLWhere
        DatabaseModule.BindLookupControl(strSQLString, cboUnit, False, False)
      End If

      ' Once the form is loaded, a change of selection here runs SetGuestDetail through
      ' cboUnit_SelectedIndexChanged.
      If cboUnit.Items.Count > 0 Then cboUnit.SelectedIndex = 0

    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Error@SetUnitCombo.", ex.ToString, "")
    End Try
  End Sub

  ''' <summary>
  ''' Set Guest Detail.
  ''' </summary>
  Private Sub SetGuestDetail()
    Dim strSelectString As String = ""
    Dim lobjComm As SqlClient.SqlCommand = Nothing
    Dim lobjReader As SqlDataReader = Nothing
    Try
      ' For a new entry, reset first, so the number stays 0 when there are no units or no
      ' matching folio. In edit mode the number read at form load is kept.
      If mintUnitNo = 0 Then mintWakeupCallNo = 0
      ' With no units there is nothing to look up, so the guest text and date range stay as they
      ' are.
      If cboUnit.Items.Count = 0 Then Exit Sub

      ' dateadd(dd, datediff(dd, 0, x), 0) drops the time, so whole days are compared. A folio
      ' with CheckToDate on day 12 at 18:00 matches when day 13 is chosen but not day 12. The
      ' loginuser name wins over the folio's own guest name.
      strSelectString = "Select TOP 1 IsNull(x.GuestName, c.GuestName) As GuestName, c.CheckInDateTime , c.CheckOutDateTime, c.LastBilled " & _
                        "from condofolio c join PropertyUnit p on c.UnitNo = p.UnitNo " & _
                        "left join loginuser x on c.GuestId = x.LoginId  Where c.UnitNo = @UnitNo " & _
                        "and dateadd(dd, datediff( dd, 0, @CheckOutDateTime), 0) > dateadd(dd, datediff( dd, 0, c.CheckToDate), 0) "

      lobjComm = New SqlClient.SqlCommand
      With lobjComm
        .Connection = AppState.DbConnection
        .CommandType = CommandType.Text
        .CommandText = strSelectString
        .Parameters.Clear()
        ' The chosen date is passed as a formatted string, not as a Date.
        .Parameters.AddWithValue("@CheckOutDateTime", DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True))
        .Parameters.AddWithValue("@UnitNo", Val(cboUnit.SelectedValue))
        lobjReader = .ExecuteReader
      End With

      If lobjReader.HasRows Then
        lobjReader.Read()
        txtGuest.Text = lobjReader.Item("GuestName").ToString.Trim
        Dim ldtmMinDate As Date = CDate(lobjReader.Item("CheckInDateTime")).Date
        ' The last allowed day is the day before check-out. Check-in on day 10 at 14:00 and
        ' check-out on day 15 at 11:00 give a range of day 10 to day 14.
        Dim ldtmMaxDate As Date = DateAdd(DateInterval.Day, -1, CDate(lobjReader.Item("CheckOutDateTime"))).Date

        If mintUnitNo = 0 Then mintWakeupCallNo = CInt(Val(lobjReader.Item("LastBilled")))
        ' The reader is closed before the picker bounds change. Moving the bounds can shift the
        ' value, raise ValueChanged and re-enter this method, which opens a new reader on the same
        ' connection.
        lobjReader.Close()
        dtpDate.MinDate = ldtmMinDate
        dtpDate.MaxDate = ldtmMaxDate

      Else
        txtGuest.Text = ""
      End If
    Catch sqlexc As SqlException
      AppState.HandleError(mstrModuleName & "Error@SetGuestDetail.", sqlexc.ToString, "")
    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Error@SetGuestDetail.", ex.ToString, "")
    Finally
      ' Also runs after the early exit and after exceptions; the reader may already be closed by
      ' this point.
      If lobjReader IsNot Nothing Then lobjReader.Close()
    End Try
  End Sub

  ''' <summary>
  ''' Save Wakeup Call Data.
  ''' </summary>
  ''' <returns>True or False.</returns>
  Private Function SaveData() As Boolean
    Try
      Dim blnSuccess As Boolean

      ' When validation fails no Return runs, so the function yields the default False. It does
      ' the same after an exception.
      If ValidateData() Then
        With mobjWakeupCall

          ' Date and time come from separate pickers and are merged through the DateFormatting
          ' helpers into one RecordDate.
          .RecordDate = CDate(DateFormatting.FormatDateRange(dtpDate.Value, CDate(DateFormatting.FormatTime(CStr(dtpTime.Value), False))))

          .RecordTitle = txtRemark.Text
          ' The record is saved against mintWakeupCallNo, so Load or SetGuestDetail must have set
          ' it before this runs.
          .RecordId = mintWakeupCallNo

          blnSuccess = .Save

          Return blnSuccess
        End With
      End If

    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Error@SaveData.", ex.ToString, "")
    End Try
  End Function

  ''' <summary>
  ''' Validate Data.
  ''' </summary>
  ''' <returns>True or False.</returns>
  Private Function ValidateData() As Boolean
    Try

      ' Checks run in this order and stop at the first failure, showing one message. A building or
      ' floor value of 0 or less counts as not selected.
      If cboBuilding.SelectedValue <= 0 Then
        zaldetiaMsgBox.Show("Please select a building.", AppState.AppTitle, MessageBoxIcon.Information)
        Return False
      End If

      If cboFloor.SelectedValue <= 0 Then
        zaldetiaMsgBox.Show("Please select a floor.", AppState.AppTitle, MessageBoxIcon.Information)
        Return False
      End If

      If (cboUnit.SelectedValue <= 0) Then
        zaldetiaMsgBox.Show("Please select a " & AppState.AppName & ".", AppState.AppTitle, MessageBoxIcon.Information)
        Return False
      End If

      ' A unit that IsInUse reports on is refused and the unit list is rebuilt. If no unit
      ' remains, both save buttons are disabled.
      If (mobjWakeupCall.IsInUse(CInt(Val(cboUnit.SelectedValue)))) Then
        zaldetiaMsgBox.Show(AppState.AppName & " wake-up call already exists.", AppState.AppTitle, MessageBoxIcon.Information)
        SetUnitCombo()

        If cboUnit.Items.Count = 0 Then
          btnSave.Enabled = False
          btnSaveClose.Enabled = False
        End If
        Return False
      End If
      Return True

    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Error@ValidateData.", ex.ToString, "")
    End Try

  End Function

  ''' <summary>
  ''' Get data and show it in the controls.
  ''' </summary>
  ''' <returns>True or False.</returns>
  Private Function GetData() As Boolean
    Try
      ' LoadRecord works from the ParentId set in Load. A False result makes Load close the form.
      If mobjWakeupCall.LoadRecord Then

        With mobjWakeupCall
          ' Setting the date also raises dtpDate_ValueChanged, which reruns the folio lookup for
          ' the loaded date.
          dtpDate.Value = .RecordDate
          dtpTime.Value = .RecordDate
          txtRemark.Text = .RecordTitle
        End With

        ' The copy is taken after loading, so only later user changes count as edits.
        StoreComposerControlValues()

        Return True
      Else
        Return False
      End If

    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Error@GetData.", ex.ToString, "")
    End Try
  End Function

  ''' <summary>
  ''' Store all control value for edit checking later on.
  ''' </summary>
  Private Sub StoreComposerControlValues()
    Try
      ' IsEditedComposer compares the combos by index and the other controls by value or text.
      cboBuilding.Tag = cboBuilding.SelectedIndex
      cboFloor.Tag = cboFloor.SelectedIndex
      cboUnit.Tag = cboUnit.SelectedIndex

      dtpDate.Tag = dtpDate.Value
      dtpTime.Tag = dtpTime.Value

      txtGuest.Tag = txtGuest.Text
      txtRemark.Tag = txtRemark.Text
    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Error@StoreControlValue.", ex.Message, "")
    End Try
  End Sub

  ''' <summary>
  ''' Check whether the selected value is edited.
  ''' </summary>
  ''' <returns>True or false.</returns>
  Private Function IsEditedComposer() As Boolean
    Try
      ' Any one difference from the Tag copy counts as an edit. An exception is reported and
      ' treated as no edit, so closing goes ahead without a prompt.
      If cboBuilding.Tag <> cboBuilding.SelectedIndex Or _
         cboFloor.Tag <> cboFloor.SelectedIndex Or _
         cboUnit.Tag <> cboUnit.SelectedIndex Or _
         dtpDate.Tag <> dtpDate.Value Or _
         dtpTime.Tag <> dtpTime.Value Or _
         txtGuest.Tag <> txtGuest.Text Or _
         txtRemark.Tag <> txtRemark.Text Then
        Return True
      Else
        Return False
      End If

    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Error @ IsGuestComposerEdited: ", ex.Message, "")
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Set components status.
  ''' </summary>
  ''' <param name="enabled">True or False.</param>
  Private Sub SetCompStatus(ByVal enabled As Boolean)
    Try
      ' The remark box is not included, so it stays editable in both modes.
      cboBuilding.Enabled = enabled
      cboFloor.Enabled = enabled
      cboUnit.Enabled = enabled
      dtpDate.Enabled = enabled
      dtpTime.Enabled = enabled
      txtGuest.Enabled = enabled
    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Error@SetFormViewMode.", ex.Message, "")
    End Try
  End Sub

#End Region

#Region "Form Events"

  Private Sub frmWakeupCall_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    ' Set on every activation; from the first one onward, unit and floor changes start lookups.
    mblnIsLoaded = True
    Me.BringToFront()
  End Sub

  Private Sub frmWakeupCall_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    Try
      Dim lintResult As Integer
      Dim lstrWarningMessage As String = ""

      ' Yes saves and cancels the close if saving fails. No closes without saving. Cancel keeps
      ' the form open.
      If IsEditedComposer() Then
        lstrWarningMessage = MessageCatalog.GetMessage(114, "WM00100000022")
        lintResult = zaldetiaMsgBox.Show(lstrWarningMessage, AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
        If lintResult = vbYes Then
          If Not SaveData() Then ' Save
            e.Cancel = True
          End If
        ElseIf lintResult <> vbNo Then
          e.Cancel = True
        End If
      End If
    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Error@FormClosing.", ex.Message, "")
    End Try
  End Sub

  Private Sub frmWakeupCall_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Try
      Me.Icon = My.Forms.TapeChartForm.Icon
      Me.AllowFormChrome = AppState.allowFormChrome
      ' ParentId is the unit number, which is 0 for a new entry.
      mobjWakeupCall = New RecordStore
      mobjWakeupCall.ParentId = mintUnitNo

      ' Cleared here so the combo fills below do not start lookups; Activated sets it again.
      mblnIsLoaded = False

      'Replace words in case guest name and unit number has been customised.
      lblUnit.Text = Replace(lblUnit.Text, "Unit", AppState.AppName)
      lblGuest.Text = Replace(lblGuest.Text, "Guest", AppState.MessageTokenOne)

      If mintUnitNo > 0 Then
        ' In edit mode the record number comes from the unit's LastBilled, or 0 when that is null.
        mintWakeupCallNo = CInt(DatabaseModule.QueryString("Select IsNull(LastBilled,0) from PropertyUnit Where UnitNo = " & mintUnitNo & " "))
      End If

      ' Building and floor are bound before units, because SetUnitCombo filters by their selected
      ' values. The defaults then select the first unit and copy the control values.
      SetBuildingCombo()
      SetFloorCombo()
      SetUnitCombo()
      SetDefaultComp()

      If AppState.Precision = 1 Then
        cboBuilding.Enabled = False
      Else
        cboBuilding.Enabled = True
      End If

      If AppState.GracePeriodDays = 1 Then
        cboFloor.Enabled = False
      Else
        cboFloor.Enabled = True
      End If

      If mintUnitNo > 0 Then ' Editing data
        hdrTitle.Text = "Edit Wake-up Call"
        ' Edit mode hides Save, which would start a new entry, and locks the selectors and
        ' pickers. Only the remark and Save-and-close remain usable.
        btnSave.Visible = False
        SetCompStatus(False)
        If GetData() = False Then
          Me.Close()
          Exit Sub
        End If

      Else ' New record
        hdrTitle.Text = "New Wake-up Call"
        SetCompStatus(True)
      End If

    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Eror@Form Load.", ex.ToString, "")
    End Try
  End Sub

  Private Sub cboUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnit.SelectedIndexChanged
    Try
      ' Skips the lookups caused by binding during Load.
      If Not mblnIsLoaded Then Exit Sub
      SetGuestDetail()

    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Error@cboUnit_SelectedIndexChanged.", ex.ToString, "")
    End Try
  End Sub

  Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
    Try
      If Not SaveData() Then Exit Sub
      ' After a save the form resets for another new entry: defaults, unit 0 and a refreshed unit
      ' list.
      SetDefaultComp()

      'Reinitialize data
      mintUnitNo = 0
      mobjWakeupCall.ParentId = mintUnitNo
      SetUnitCombo()

    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Error@btnSave_Click.", ex.ToString, "")
    End Try
  End Sub

  Private Sub btnSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
    Try
      If SaveData() Then
        ' The copy is retaken after saving, so FormClosing finds no edits and closes without
        ' asking.
        StoreComposerControlValues()
        Me.Close()
      End If
    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Error@SaveClose.", ex.Message, "")
    End Try
  End Sub

  Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
    Me.Close()

  End Sub

  Private Sub cboFloor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloor.SelectedIndexChanged
    ' Rebuilds the unit list for the newly chosen floor; ignored during Load.
    If Not mblnIsLoaded Then Exit Sub
    Try
      SetUnitCombo()
    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Error @ cboFloor_SelectedIndexChanged: ", ex.ToString, "")
    End Try
  End Sub

  Private Sub dtpDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDate.ValueChanged
    Try
      ' This handler has no load guard, so every date change reruns the lookup, including those
      ' made by SetDefaultComp and GetData. The lookup must rerun because which folio matches
      ' depends on the date.
      SetGuestDetail()
    Catch ex As Exception
      AppState.HandleError(mstrModuleName & "Error @ dtpDate_ValueChanged: ", ex.Message, "")
    End Try
  End Sub

#End Region

End Class
