' Runs a modal dialog for creating, reading and editing one phone or visitor message tied to a
' guest, a unit and an optional sub-unit, stored through a RecordEntity. ShowForEntry records the
' entry id and filter flag, then Form_Load builds the record, localizes captions, fills the lists
' via ResetMessage, and either starts a blank message (id 0) or loads the existing one. SetTags
' snapshots every control's value into its Tag, and HasChanged compares against that snapshot so
' FormClosing can offer to save. The three combo-box change handlers cascade selections between
' guest, unit and sub-unit, but only once isLoaded is True.
Partial Public Class MessageBookForm

  Public Sub New()

      MyBase.New()

      'This call is required by the Windows Form Designer.
      InitializeComponent()

      'Add any initialization after the InitializeComponent() call

  End Sub

  ''' <summary>
  ''' Prepended to every error report so HandleError output names this form and the failing routine.
  ''' </summary>
  Private errorPrefix As String = "Form Name: MessageBookForm." & vbNewLine & vbNewLine
  Private messageRecord As RecordEntity
  Private messageId As Integer
  ''' <summary>
  ''' Used as the column alias in the guest lookup query; SetupLangFeatures replaces its token
  ''' before LoadGuestList runs.
  ''' </summary>
  Private guestCaption As String = Localizer.GetText(662, "[`guests`]")
  Private guestTerm As String = AppState.MessageTokenOne
  Private isDirty As Boolean
  ''' <summary>
  ''' Gate for the three SelectedIndexChanged handlers: while False, programmatic list fills and
  ''' selections do not cascade into the other combo boxes.
  ''' </summary>
  Private isLoaded As Boolean
  ''' <summary>
  ''' When False, the guest and unit lookups exclude rows whose unit id is 0, and picking a unit
  ''' fills the sub-unit list.
  ''' </summary>
  Private includeAll As Boolean

  ''' <summary>
  ''' Fields must be set before ShowDialog because Form_Load reads them; entryId 0 opens a blank
  ''' message, any other value loads that record.
  ''' </summary>
  Public Sub ShowForEntry(ByVal entryId As Integer, Optional ByVal showAll As Boolean = False)
      includeAll = showAll
      messageId = entryId
      Me.ShowDialog()
  End Sub

#Region "Subs"

  Private Sub LoadGuestList()
      Dim asql As String = ""
      Try
          asql = "select ##lname##||', '||##fname## " & guestCaption & " from ##t1##"
          asql = asql & " where ! ##ti##='TM' "
          ' Only applied when includeAll is False, so the default call hides guests whose unit id
          ' is 0.
          If Not (includeAll) Then asql = asql & " and ##unitid##<>0"
          DatabaseModule.BindLookupControl(asql, cboGuest, False, False)
      Catch ex As Exception
          AppState.HandleError(errorPrefix & "LoadguestList()", ex.Message, "")
      End Try
  End Sub
  Private Sub LoadUnitList()
      Dim asql As String = ""
      Try
          asql = "select ##name## from ##t31## where ##type##='" & AppState.AppName & "'"
          ' Same unit-id filter as the guest list, so both lists hide the same unit-0 rows by
          ' default.
          If Not (includeAll) Then asql = asql & " and ##unitid##<>0"
          asql = asql & " order by ##name##"
          DatabaseModule.BindLookupControl(asql, cboUnit, False, False)
      Catch ex As Exception
          AppState.HandleError(errorPrefix & "LoadUnitList()", ex.Message, "")
      End Try
  End Sub
  Private Sub LoadMicroUnitList()
      Dim asql As String = ""
      Try
          asql = "select ##deptname## from ##t309## where ##unitid##=" & AppState.PrinterQueue & " "
          asql = asql & "order by ##deptname##"
          DatabaseModule.BindLookupControl(asql, cboMicroUnit, True, False)
      Catch ex As Exception
          AppState.HandleError(errorPrefix & "LoadMicroUnitList()", ex.Message, "")
      End Try
  End Sub
  Private Sub SetupTextboxes()
      Try
          ' Each text box selects its whole content on focus, so typing replaces the old value.
          AddHandler txtCompany.GotFocus, AddressOf SalesHelpers.SelectAllText
          AddHandler txtFrom.GotFocus, AddressOf SalesHelpers.SelectAllText
          AddHandler txtMessage.GotFocus, AddressOf SalesHelpers.SelectAllText
          AddHandler txtPhone.GotFocus, AddressOf SalesHelpers.SelectAllText
      Catch ex As Exception
          AppState.HandleError(errorPrefix & "SetupTextboxes()", ex.Message, "")
      End Try
  End Sub

#End Region
#Region "Functions"

  ''' <summary>
  ''' Compares current control values against the baseline SetTags stored in each Tag. Only the unit
  ''' and guest combos, four text boxes and nine check boxes take part; a change to cboMicroUnit or
  ''' the date pickers alone does not count. On an exception the error is reported and the function
  ''' falls through, returning the Boolean default False.
  ''' </summary>
  Private Function HasChanged() As Boolean
      Try
          If cboUnit.SelectedIndex <> cboUnit.Tag Or _
                  cboGuest.SelectedIndex <> cboGuest.Tag Or _
                  txtCompany.Text <> txtCompany.Tag Or _
                  txtFrom.Text <> txtFrom.Tag Or _
                  txtMessage.Text <> txtMessage.Tag Or _
                  txtPhone.Text <> txtPhone.Tag Or _
                  chkCallAgain.Checked <> IIf(chkCallAgain.Tag = 1, True, False) Or _
                  chkCameToSee.Checked <> IIf(chkCameToSee.Tag = 1, True, False) Or _
                  chkDelivered.Checked <> IIf(chkDelivered.Tag = 1, True, False) Or _
                  chkPlsCall.Checked <> IIf(chkPlsCall.Tag = 1, True, False) Or _
                  chkReturnedCall.Checked <> IIf(chkReturnedCall.Tag = 1, True, False) Or _
                  chkRush.Checked <> IIf(chkRush.Tag = 1, True, False) Or _
                  chkSpecial.Checked <> IIf(chkSpecial.Tag = 1, True, False) Or _
                  chkTelephoned.Checked <> IIf(chkTelephoned.Tag = 1, True, False) Or _
                  chkWantsToSee.Checked <> IIf(chkWantsToSee.Tag = 1, True, False) _
                      Then
              Return True
          End If
          Return False
      Catch ex As Exception
          AppState.HandleError(errorPrefix & "HasChanged()", ex.Message, "")
      End Try
  End Function
  ''' <summary>
  ''' Checks unit, then guest, then the From name, stopping at the first failure: it shows a
  ''' warning, focuses the offending control and returns False. Index 0 in either combo is treated
  ''' as no selection.
  ''' </summary>
  Private Function ValidateMessage() As Boolean
      Dim amsg As String = ""
      Try
          If cboUnit.SelectedIndex = 0 Then
              amsg = Localizer.GetText(663, "[`unit`] requires selection.")
              ' The localized text keeps a placeholder token that is swapped for the application's
              ' own unit term at display time.
              amsg = Replace(amsg, "[`unit`]", AppState.AppName)
              zaldetiaMsgBox.Show(amsg, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
              cboUnit.Focus()
              Return False
          ElseIf cboGuest.SelectedIndex = 0 Then
              amsg = Localizer.GetText(664, "A [`guest`] requires selection.")
              amsg = Replace(amsg, "[`guest`]", LCase(AppState.MessageTokenOne))
              zaldetiaMsgBox.Show(amsg, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
              cboGuest.Focus()
              Return False
          ElseIf Trim(txtFrom.Text) = "" Then
              zaldetiaMsgBox.Show(Localizer.GetText(665, "The person calling requires a name to be entered in the ""From"" text box."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
              txtFrom.Focus()
              Return False
          End If
          Return True
      Catch ex As Exception
          AppState.HandleError(errorPrefix & "Validate()", ex.Message, "")
      End Try
  End Function
  ''' <summary>
  ''' Saves only after ValidateMessage passes. The guest id and selected unit are stored as given,
  ''' while OwnerUnitId is looked up from the guest's own row, so it can differ from the unit chosen
  ''' in cboUnit. The result of RecordEntity.Save is returned directly; any exception is reported
  ''' and yields False.
  ''' </summary>
  Private Function SaveMessage() As Boolean
      Dim amsg As String = ""
      Dim aiguestID As Integer = 0
      Dim aiunitID As Integer = 0
      Try
          If Not ValidateMessage() Then Return False

          aiguestID = cboGuest.SelectedValue
          aiunitID = DatabaseModule.QueryString("select ##unitid## from ##t1## where ##recid##=" & aiguestID & "|current")

          With messageRecord
              .Level = aiguestID
              .Sequence = cboUnit.SelectedValue
              .OwnerUnitId = aiunitID
              .ParentId = cboMicroUnit.SelectedValue
              .StartDate = dtpMsgDate.Value
              .EndDate = dtMsgTime.Value
              .Title = txtFrom.Text
              .Description = txtCompany.Text
              .Label = txtPhone.Text
              .Notes = txtMessage.Text
              ' Each check box maps to one general-purpose Boolean on the record; LoadMessage
              ' reads them back with the same pairing, so any change here must be mirrored there.
              .IsActive = chkTelephoned.Checked
              .IsHidden = chkReturnedCall.Checked
              .IsLocked = chkPlsCall.Checked
              .IsPublished = chkCallAgain.Checked
              .IsArchived = chkCameToSee.Checked
              .IsDefault = chkWantsToSee.Checked
              .IsPinned = chkRush.Checked ' ** Priority
              .IsDeleted = chkSpecial.Checked
              .IsFeatured = chkDelivered.Checked

              Return .Save()
          End With


      Catch ex As Exception
          AppState.HandleError(errorPrefix & "Save()", ex.Message, "")
          Return False
      End Try
  End Function
  ''' <summary>
  ''' Takes the baseline HasChanged compares against; call it after filling or saving the controls,
  ''' otherwise closing will prompt about changes that were already stored.
  ''' </summary>
  Private Sub SetTags()
      Try
          cboUnit.Tag = cboUnit.SelectedIndex
          cboGuest.Tag = cboGuest.SelectedIndex
          cboMicroUnit.Tag = cboMicroUnit.SelectedIndex

          txtFrom.Tag = txtFrom.Text
          txtCompany.Tag = txtCompany.Text
          txtMessage.Tag = txtMessage.Text
          txtPhone.Tag = txtPhone.Text
          ' Stored as CheckState rather than Boolean so HasChanged can test Tag = 1 for Checked.
          chkCallAgain.Tag = chkCallAgain.CheckState
          chkCameToSee.Tag = chkCameToSee.CheckState
          chkDelivered.Tag = chkDelivered.CheckState
          chkPlsCall.Tag = chkPlsCall.CheckState
          chkReturnedCall.Tag = chkReturnedCall.CheckState
          chkRush.Tag = chkRush.CheckState
          chkSpecial.Tag = chkSpecial.CheckState
          chkTelephoned.Tag = chkTelephoned.CheckState
          chkWantsToSee.Tag = chkWantsToSee.CheckState
      Catch ex As Exception
          AppState.HandleError(errorPrefix & "SetTags()", ex.Message, "")
      End Try
  End Sub
  ''' <summary>
  ''' Returns False without touching the controls when the record does not load; on success fills
  ''' every control and takes a fresh baseline with SetTags.
  ''' </summary>
  Private Function LoadMessage() As Boolean
      Try
          With messageRecord
              If .Load() Then ' ** If the object was loaded.
                  ' isLoaded is raised only around the unit assignment so cboUnit's change handler
                  ' runs and rebuilds the sub-unit list; it is lowered again so the sub-unit and
                  ' guest values set next come from the record rather than from cascade lookups.
                  isLoaded = True
                  cboUnit.SelectedValue = .Sequence()
                  isLoaded = False
                  cboMicroUnit.SelectedValue = .ParentId()
                  cboGuest.SelectedValue = .Level()
                  dtpMsgDate.Value = .StartDate()
                  dtMsgTime.Value = .EndDate()
                  txtCompany.Text = .Description()
                  txtFrom.Text = .Title()
                  txtMessage.Text = .Notes()
                  txtPhone.Text = .Label()
                  chkCallAgain.CheckState = IIf(.IsPublished(), CheckState.Checked, CheckState.Unchecked)
                  chkCameToSee.CheckState = IIf(.IsArchived(), CheckState.Checked, CheckState.Unchecked)
                  chkDelivered.CheckState = IIf(.IsFeatured(), CheckState.Checked, CheckState.Unchecked)
                  chkPlsCall.CheckState = IIf(.IsLocked(), CheckState.Checked, CheckState.Unchecked)
                  chkReturnedCall.CheckState = IIf(.IsHidden(), CheckState.Checked, CheckState.Unchecked)
                  chkRush.CheckState = IIf(.IsPinned(), CheckState.Checked, CheckState.Unchecked)
                  chkSpecial.CheckState = IIf(.IsDeleted(), CheckState.Checked, CheckState.Unchecked)
                  chkTelephoned.CheckState = IIf(.IsActive(), CheckState.Checked, CheckState.Unchecked)
                  chkWantsToSee.CheckState = IIf(.IsDefault(), CheckState.Checked, CheckState.Unchecked)
              Else ' ** Message did not load.
                  Return False
              End If
          End With

          SetTags()

          Return True

      Catch ex As Exception
          AppState.HandleError(errorPrefix & "Load()", ex.Message, "")
          Return False
      End Try
  End Function

#End Region
#Region "Handles"

  Private Sub Form_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
      Me.BringToFront()
  End Sub
  Private Sub Form_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
      ' Drops the record reference once the dialog has closed.
      messageRecord = Nothing
  End Sub
  Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
      Dim amsg As String = ""
      Try
          If HasChanged() Then
              amsg = Localizer.GetText(114, "Save changes before exit?")
              ' No is the default button, so pressing Enter discards changes.
              Select Case zaldetiaMsgBox.Show(amsg, AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                  Case System.Windows.Forms.DialogResult.Yes
                      ' A failed save, including a validation failure, keeps the dialog open so
                      ' the user can correct the input.
                      If Not SaveMessage() Then e.Cancel = True
                  Case System.Windows.Forms.DialogResult.No
                  Case Else
                      ' Cancel or any other result aborts the close and leaves edits in place.
                      e.Cancel = True
              End Select
          End If
      Catch ex As Exception
          AppState.HandleError(errorPrefix & "Me_FormClosing()", ex.Message, "")
      End Try
  End Sub
  Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
      Try
          Icon = My.Forms.TapeChartForm.Icon
          Me.AllowFormChrome = AppState.allowFormChrome

          messageRecord = New RecordEntity
          isLoaded = False

          ' Must run before ResetMessage, because LoadGuestList uses guestCaption after its token
          ' has been replaced here.
          SetupLangFeatures()
          SetupTextboxes()
          ResetMessage()
          ' Id 0 is used for a new message and is reset to 0 again after each Save click.
          messageRecord.Id = messageId

          If messageId = 0 Then
              Me.Text = Localizer.GetText(666, "Leave Message")
              cboGuest.Enabled = True
              cboUnit.Enabled = True
              cboMicroUnit.Enabled = True
              btnSave.Visible = True
          Else
              Me.Text = Localizer.GetText(667, "Read and/or Edit Message")
              ' An existing message keeps its guest, unit and sub-unit fixed and offers only Save
              ' and Close, not Save.
              cboGuest.Enabled = False
              cboUnit.Enabled = False
              cboMicroUnit.Enabled = False
              btnSave.Visible = False
              ' If the record cannot be loaded the dialog closes immediately.
              If Not LoadMessage() Then Me.Close()
          End If

          ' Set last so the combo cascades stay off during the initial fill and load.
          isLoaded = True

      Catch ex As Exception
          AppState.HandleError(errorPrefix & "Me_load()", ex.Message, "")
      End Try
  End Sub
  Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
      Try
          ' After a successful save the form is cleared and Id returned to 0 so more messages can
          ' be entered without closing.
          If SaveMessage() Then
              ResetMessage()
              messageRecord.Id = 0
          End If
      Catch ex As Exception
          AppState.HandleError(errorPrefix & "Save_click()", ex.Message, "")
      End Try
  End Sub
  Private Sub btnSaveClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
      Try
          If SaveMessage() Then
              ' Re-baselines after saving so FormClosing sees no changes and does not prompt
              ' again.
              SetTags()
              Me.Close()
          End If
      Catch ex As Exception
          AppState.HandleError(errorPrefix & "SaveClose_click()", ex.Message, "")
      End Try
  End Sub
  Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
      Me.Close()
  End Sub
  Private Sub cboGuest_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGuest.SelectedIndexChanged
      Dim asql As String = ""
      Dim aguest As String = ""
      Dim aid As Integer = 0
      Try
          ' Skips cascading during form setup and while the application reports it is busy.
          If Not isLoaded Or AppState.IsBusy Then Exit Sub
          If cboGuest.SelectedIndex = 0 Then
              ' Choosing the empty guest entry also clears the unit.
              cboUnit.SelectedIndex = 0
          Else
              aguest = cboGuest.Text
              aid = cboGuest.SelectedValue
              ' A picked guest drives the unit and sub-unit selections from that guest's own row,
              ' which in turn fires their change handlers.
              cboUnit.SelectedValue = DatabaseModule.QueryString("select ##unitid## from ##t1## where ##recid##=" & aid & "|current")
              cboMicroUnit.SelectedValue = DatabaseModule.QueryString("select ##deptid## from ##t1## where ##recid##=" & aid & "")
          End If
      Catch ex As Exception
          AppState.HandleError(errorPrefix & "CboGuest_indexchanged()", ex.Message, "")
      End Try
  End Sub
  Private Sub cboUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnit.SelectedIndexChanged
      Dim asql As String = ""
      Try
          ' **** Unit ****
          If isLoaded = False Or AppState.IsBusy Then Exit Sub
          ' Clearing the unit clears the guest, and the sub-unit too, but only when
          ' IsPrinterReady, the same condition under which ResetMessage leaves the sub-unit
          ' controls visible.
          If cboUnit.SelectedIndex = 0 Then
              cboGuest.SelectedIndex = 0
              If AppState.IsPrinterReady Then
                  cboMicroUnit.SelectedIndex = 0
              End If
              Exit Sub
          Else
              If includeAll = False Then
                  asql = "select ##recid## from ##t1## where ##unitid##=" & cboUnit.SelectedValue & "," & " ##active## order by ##lname##, ##fname##"
                  ' Rebuilds the sub-unit list for the chosen unit; only done when includeAll is
                  ' False.
                  DatabaseModule.BindLookupControl(asql, cboMicroUnit, True, False)
                  ' A count of 1 is taken as no real sub-units, so the guest is looked up from the
                  ' unit alone; otherwise the first real entry (index 1) is selected, which fires
                  ' cboMicroUnit's handler to pick the guest.
                  If cboMicroUnit.Items.Count = 1 Then
                      asql = "select distinct ##recid## from ##t1## where ##unitid##=" & cboUnit.SelectedValue & ", and ##active##=1|current"
                      cboGuest.SelectedValue = DatabaseModule.QueryString(asql)
                  Else
                      cboMicroUnit.SelectedIndex = 1
                  End If
              End If
          End If

      Catch ex As Exception
          ' Reports the full exception text here rather than only the message.
          AppState.HandleError(errorPrefix & "CboUnit_indexchanged()", ex.ToString, "")
      End Try
  End Sub
  Private Sub txtPhone_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPhone.KeyPress
      ' Setting Handled to True suppresses the keystroke, so the helper's result decides which
      ' keys reach the phone box.
      e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtPhone, False, True)
  End Sub

#End Region

  ''' <summary>
  ''' Swaps placeholder tokens in captions and in guestCaption for the application's configured
  ''' terms; the sub-unit label shows AppState.PrinterQueue directly.
  ''' </summary>
  Private Sub SetupLangFeatures()
      Try
          Me.Text = Replace(Me.Text, "[`guest`]", AppState.MessageTokenOne)
          lblGuest.Text = Replace(lblGuest.Text, "[`guest`]", AppState.MessageTokenOne)
          guestCaption = Replace(guestCaption, "[`guests`]", AppState.MessageTokenOne)
          guestTerm = Replace(guestTerm, "[`guest`]", AppState.MessageTokenOne)
          lblMicroUnit.Text = AppState.PrinterQueue
          lblUnit.Text = Replace(lblUnit.Text, "[`unit`]", AppState.AppName)
      Catch ex As Exception
          AppState.HandleError(errorPrefix & "SetupLangFeatures()", ex.Message, "")
      End Try
  End Sub
  ''' <summary>
  ''' Returns the form to a blank new-message state: dates set, unit and guest lists reloaded with
  ''' index 0 selected, text and check boxes cleared, and a new SetTags baseline so HasChanged
  ''' starts at False.
  ''' </summary>
  Private Sub ResetMessage()
      Try
          With dtpMsgDate
              ' The date is taken from AppState.ReferenceDate rather than the system clock; both
              ' pickers are disabled below so the user cannot edit them.
              .Value = AppState.ReferenceDate
              .Format = DateTimePickerFormat.Custom
              .CustomFormat = AppState.dateFormat
          End With

          With dtMsgTime
              If AppSettings.ShowParameters Then
                  ' Building the value from the date format plus the short time pattern drops the
                  ' seconds before the string is turned back into a Date and the time offset is
                  ' applied.
                  Dim msgTime As Date = Format(Now, AppState.dateFormat) & " " & Format(Now, AppState.ShortTimePattern)
                  msgTime = AppState.ApplyTimeOffset(msgTime)
                  .Value = msgTime
              Else
                  .Value = Now
              End If
              .Format = DateTimePickerFormat.Custom
              .CustomFormat = "hh:mm tt"
          End With

          dtpMsgDate.Enabled = False
          dtMsgTime.Enabled = False

          LoadUnitList()
          ' The unit list is loaded and reset before the guest list; once isLoaded is True these
          ' selections fire the cascade handlers.
          cboUnit.SelectedIndex = 0
          LoadGuestList()
          cboGuest.SelectedIndex = 0

          ' The sub-unit controls are only hidden here, never shown again, so they stay hidden for
          ' the life of the form once IsPrinterReady is False.
          If Not (AppState.IsPrinterReady) Then
              cboMicroUnit.Visible = False
              lblMicroUnit.Visible = False
          End If

          txtCompany.Text = ""
          txtFrom.Text = ""
          txtMessage.Text = ""
          txtPhone.Text = ""

          chkCallAgain.CheckState = CheckState.Unchecked
          chkCameToSee.CheckState = CheckState.Unchecked
          chkDelivered.CheckState = CheckState.Unchecked
          chkPlsCall.CheckState = CheckState.Unchecked
          chkReturnedCall.CheckState = CheckState.Unchecked
          chkRush.CheckState = CheckState.Unchecked
          chkSpecial.CheckState = CheckState.Unchecked
          chkTelephoned.CheckState = CheckState.Unchecked
          chkWantsToSee.CheckState = CheckState.Unchecked

          SetTags()

      Catch ex As Exception
          AppState.HandleError(errorPrefix & "Message()", ex.Message, "")
      End Try
  End Sub
  Private Sub cboMicroUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMicroUnit.SelectedIndexChanged
      Dim asql As String = ""
      Try
          ' **** MicroUnit ****
          If isLoaded = False Or AppState.IsBusy Then Exit Sub
          ' Clearing the sub-unit clears the guest as well.
          If cboMicroUnit.SelectedIndex = 0 Then
              cboGuest.SelectedIndex = 0
              Exit Sub
          Else
              ' Only a positive sub-unit value triggers the guest lookup, which combines the
              ' selected unit and sub-unit and keeps active rows only.
              If cboMicroUnit.SelectedValue > 0 Then
                  asql = "select distinct ##recid## from ##t1## where ##unitid##=" & cboUnit.SelectedValue & "," & " and ##deptid##=" & cboMicroUnit.SelectedValue & " and ##active##=1" & "|current"
                  cboGuest.SelectedValue = DatabaseModule.QueryString(asql)
              End If
          End If
      Catch ex As Exception
          AppState.HandleError(errorPrefix & "CboMicroUnit_indexchanged()", ex.Message, "")
      End Try
  End Sub

End Class
