' Drives a modal dialog that creates or edits one reminder record held in a RecordEntry2 and
' assigns it to users ticked in a grid. Form_Load builds the record, calls ResetForm to fill the
' lists and set defaults, and for an existing id overlays the stored values and ticks the assigned
' users. StoreOriginalValues snapshots every editable control into its Tag, and HasChanges
' compares against that snapshot, so FormClosing can offer to save. SaveData validates the input,
' copies the controls back into the record and saves it along with the ticked user ids.
Imports System.Data.SqlClient
Public Class ReminderEditForm
    ''' <summary>
    ''' Prefix joined to each handler's own string-table text when reporting errors, so every
    ''' reported error names this form and the failing routine.
    ''' </summary>
    Private errorSource As String = Resources2.StringTable.GetString2(195836)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Created fresh in Form_Load; every load, grid setup and save goes through this one instance.
    ''' </summary>
    Private record As RecordEntry2
    ''' <summary>
    ''' Set by ShowForRecord before the dialog opens; a value above zero makes Form_Load treat the
    ''' form as editing an existing record.
    ''' </summary>
    Private recordId As Integer
    Private isInitialized As Boolean
    ''' <summary>
    ''' Set while a grid click adjusts chkAll, so chkAll_CheckedChanged does not rewrite the whole
    ''' check column in response.
    ''' </summary>
    Private suppressCheckAll As Boolean

    Public Sub ShowForRecord( _
        ByVal id As Integer)
        ' Must be stored before ShowDialog, because Form_Load runs inside that call and reads it.
        recordId = id
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns False when the record cannot be loaded or any assignment throws, and Form_Load then
    ''' closes the form.
    ''' </summary>
    Private Function LoadRecordIntoForm() As Boolean
        Try
            With record
                If .LoadRecord() Then
                    ' MinDate is set before the dates are assigned, so a stored date earlier than
                    ' the last closed date makes the assignment throw; the Catch then reports it
                    ' and returns False.
                    dtpDate.MinDate = AppState.LastClosedDate
                    txtTitle.Text = .GetCode()
                    txtMessage.Text = .GetName()
                    cboType.Text = .GetNotes()
                    ' Priority is kept as a position in the list, so it depends on the item order
                    ' in FillPriorities.
                    cboPriority.SelectedIndex = .GetStatus()
                    cboInterval.Text = .GetLabel()
                    dtpDate.Value = .GetStartDate()
                    dtpTime.Value = .GetEndDate()

                    ' The closed date is compared with a sentinel date parsed from the string
                    ' table. Any other value is treated as a stop date, which turns on recurrence
                    ' and enables the picker; otherwise the stop picker falls back to the start
                    ' date.
                    If .GetClosedDate() <> CDate(Resources2.StringTable.GetString2(196192)) Then
                        dtpStopReoccuring.Value = .GetClosedDate()
                        chkReoccuring.Checked = True
                        dtpStopReoccuring.Enabled = True
                    Else
                        chkReoccuring.Checked = False
                        dtpStopReoccuring.Enabled = False
                        dtpStopReoccuring.Value = dtpDate.Value
                    End If

                    ' Only a positive level is copied, so a zero level leaves the frequency
                    ' control at whatever value it already holds.
                    If .GetLevel() > 0 Then
                        nduFrequency.Value = .GetLevel()
                    End If

                    ' Re-snapshots after loading, so HasChanges measures edits against the stored
                    ' record rather than the blank defaults set by ResetForm.
                    StoreOriginalValues()
                    Return True
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(196196), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns every control to its new-entry defaults and refills the lists. It runs before
    ''' LoadRecordIntoForm and again after each Save, and it ends by snapshotting, so a freshly
    ''' reset form counts as unchanged.
    ''' </summary>
    Private Sub ResetForm()
        Try
            txtTitle.Text = ""
            txtMessage.Text = ""
            chkReoccuring.Checked = False

            With dtpDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .Value = AppState.LastBusinessDate
                .MinDate = AppState.LastClosedDate
            End With

            With dtpTime
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = Resources2.StringTable.GetString2(196200)
                If AppSettings.ShowParameters Then
                    ' Rebuilds the current moment from the date text and the short-time text
                    ' joined by a string-table separator, then shifts it with the app's time
                    ' offset.
                    Dim adjustedTime As DateTime = CDate(Format$(Now, AppState.dateFormat) & Resources2.StringTable.GetString2(196204) & Format$(Now, AppState.ShortTimePattern))
                    adjustedTime = AppState.ApplyTimeOffset(adjustedTime)
                    .Value = adjustedTime
                Else
                    .Value = DateTime.Now
                End If
            End With

            With dtpStopReoccuring
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .Value = AppState.LastBusinessDate
                ' The stop date cannot be set earlier than the default start date.
                .MinDate = dtpDate.Value.Date
            End With

            FillIntervals()
            FillPriorities()
            FillTypes()

            ' Selecting the first interval runs cboInterval_SelectedIndexChanged Case 0 whenever
            ' the index actually changes, which disables recurrence and hides the frequency
            ' controls.
            cboInterval.SelectedIndex = 0
            cboPriority.SelectedIndex = 0
            ' FillTypes may add nothing, so -1 leaves the type list blank instead of pointing at a
            ' missing item.
            If cboType.Items.Count > 0 Then
                cboType.SelectedIndex = 0
            Else
                cboType.SelectedIndex = -1
            End If

            record.ConfigureGrid(dgDeskUser)
            tbMain.SelectedIndex = 0
                ' Lays chkAll over the header of the check column. For example, a grid at Y=40
                ' with a 30-pixel header puts it at 40+15-5=50, and 3 pixels in from the grid's
                ' left edge.
                chkAll.Top = dgDeskUser.Location.Y + (dgDeskUser.ColumnHeadersHeight / 2) - 5
                chkAll.Left = dgDeskUser.Location.X + 3
            txtMessage.MaxLength = 100
            StoreOriginalValues()
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(196208), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each control's Tag holds its baseline value: text for text boxes, the selected index for
    ''' lists, Value for pickers and the frequency control, and the checked flag. HasChanges reads
    ''' these back.
    ''' </summary>
    Private Sub StoreOriginalValues()
        Try
            txtTitle.Tag = txtTitle.Text
            txtMessage.Tag = txtMessage.Text
            cboType.Tag = cboType.SelectedIndex
            cboPriority.Tag = cboPriority.SelectedIndex
            cboInterval.Tag = cboInterval.SelectedIndex
            dtpDate.Tag = dtpDate.Value
            dtpTime.Tag = dtpTime.Value
            dtpStopReoccuring.Tag = dtpStopReoccuring.Value
            nduFrequency.Tag = nduFrequency.Value
            chkReoccuring.Tag = chkReoccuring.Checked
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(196212), ex.Message, "")
        End Try
    End Sub

    Private Function HasChanges() As Boolean
        Try
            ' Or evaluates every comparison, and any one difference returns True. For example,
            ' changing only the priority from index 0 to 2 is enough to trigger the save prompt.
            If txtTitle.Text <> txtTitle.Tag _
                Or txtMessage.Text <> txtMessage.Tag _
                Or cboType.SelectedIndex <> cboType.Tag _
                Or cboPriority.SelectedIndex <> cboPriority.Tag _
                Or cboInterval.SelectedIndex <> cboInterval.Tag _
                Or dtpDate.Value <> dtpDate.Tag _
                Or dtpTime.Value <> dtpTime.Tag _
                Or dtpStopReoccuring.Value <> dtpStopReoccuring.Tag _
                Or nduFrequency.Value <> nduFrequency.Tag _
                Or chkReoccuring.Checked <> chkReoccuring.Tag _
            Then
                Return True
            End If
            Return False
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(196216), ex.Message, "")
            ' When the comparison throws, the form reports no changes, so closing goes ahead
            ' without a prompt.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs three checks in order and stops at the first failure, showing a message: a non-blank
    ''' title, at least one ticked user, and a start that is not already past.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        Dim msg As String = ""
        If Trim(txtTitle.Text) = "" Then msg = MessageCatalog.GetText(41, Resources2.StringTable.GetString2(196224))

        ' Len returns the message length, and any non-zero length counts as True. A blank title
        ' gives a non-empty msg, which is wrapped in header and footer text before it is shown.
        If Len(msg) Then
            msg = MessageCatalog.GetText(112, Resources2.StringTable.GetString2(196228)) & Resources2.StringTable.GetString2(196232) & msg & MessageCatalog.GetText(113, Resources2.StringTable.GetString2(196236))
            zaldetiaMsgBox.Show(msg, AppState.AppTitle, MessageBoxIcon.Information)
            txtTitle.Focus()
            Return False
        End If

        Dim checkCount As Integer = 0 'keep track of checked user

        ' Column 0 is the check column. For example, three rows with none ticked leave checkCount
        ' at 0, and validation fails.
        For i As Integer = 0 To dgDeskUser.RowCount - 1
            If dgDeskUser.Rows(i).Cells(0).Value = True Then
                checkCount = checkCount + 1
            End If
        Next

        If checkCount = 0 Then
            msg = MessageCatalog.GetText(734, Resources2.StringTable.GetString2(196240))
            zaldetiaMsgBox.Show(msg, AppState.AppTitle, MessageBoxIcon.Information)
            Return False
        End If

        ' The two branches differ only in the "now" they compare against: the offset-adjusted
        ' clock here, and the plain system clock below. In both, a start on or before the
        ' reference date with a time of day earlier than now is rejected, compared through the
        ' formatted date strings.
        If AppSettings.ShowParameters Then

            Dim currentDate As DateTime = DateTime.Now
            currentDate = AppState.ApplyTimeOffset(currentDate)

            If DateFormatting.FormatDate(dtpDate.Value, False, True, True) <= DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) _
            And TimeValue(dtpTime.Value) < TimeValue(currentDate) Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(735, Resources2.StringTable.GetString2(196244)), AppState.AppTitle, MessageBoxIcon.Information)
                Return False
            End If

        Else

            If (DateFormatting.FormatDate(dtpDate.Value, False, True, True) <= DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) _
                And TimeValue(dtpTime.Value) < TimeValue(Date.Now) Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(735, Resources2.StringTable.GetString2(196248)), AppState.AppTitle, MessageBoxIcon.Information)
                Return False
            End If

        End If

        Return True
    End Function

    ''' <summary>
    ''' When validation fails, execution falls out of the If without a Return, so the function
    ''' yields Boolean's default False.
    ''' </summary>
    Private Function SaveData() As Boolean
        Dim str As String = Resources2.StringTable.GetString2(196252)
        Try
            If ValidateInput() Then
                ' Builds the user list by starting from a string-table prefix and appending the
                ' column-1 value of each ticked row after a separator.
                For i As Integer = 0 To dgDeskUser.RowCount - 1

                    If dgDeskUser.Rows(i).Cells(0).Value = True Then
                        str = str & Resources2.StringTable.GetString2(196256) & dgDeskUser.Rows(i).Cells(1).Value
                    End If
                Next

                With record
                    .SetParentId(AppState.ClientModuleId)
                    .SetCode(txtTitle.Text)
                    .SetName(txtMessage.Text)
                    .SetNotes(cboType.Text)
                    .SetStatus(cboPriority.SelectedIndex)
                    .SetLabel(cboInterval.Text)
                    .SetStartDate(dtpDate.Value)
                    ' The end date combines the start picker's date with the time picker's time.
                    ' The start's ToString text is cut at the first occurrence of a string-table
                    ' marker, another string-table piece and the formatted time are appended, and
                    ' the result is parsed with CDate.
                    .SetEndDate(CDate((dtpDate.Value.ToString.Remove(dtpDate.Value.ToString.IndexOf(Resources2.StringTable.GetString2(196260))) & Resources2.StringTable.GetString2(196264) & DateFormatting.FormatTime(dtpTime.Value, False))))
                    ' A stop date is only written when recurrence is ticked; otherwise the record
                    ' keeps whatever closed date it already had.
                    If chkReoccuring.Checked Then .SetClosedDate(dtpStopReoccuring.Value)
                    ' The first interval, and no selection, store level 0. Any other interval
                    ' stores the frequency, so interval index 2 with frequency 3 saves level 3.
                    If cboInterval.SelectedIndex <= 0 Then
                        .SetLevel(0)
                    Else
                        .SetLevel(Convert.ToInt32(nduFrequency.Value))
                    End If
                    .SetRecordId(recordId)
                    Return .SaveRecord(chkReoccuring.Checked, str)
                End With
            End If
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(196268), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Item order matters, because the selected index is saved as the status and restored by index.
    ''' </summary>
    Private Sub FillPriorities()
        Try
            With cboPriority.Items
                .Clear()
                .Add(MessageCatalog.GetText(736, Resources2.StringTable.GetString2(196272)))
                .Add(MessageCatalog.GetText(737, Resources2.StringTable.GetString2(196276)))
                .Add(MessageCatalog.GetText(738, Resources2.StringTable.GetString2(196280)))
            End With
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(196284), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The five items line up with Cases 0 to 4 in cboInterval_SelectedIndexChanged, and their text
    ''' is what gets saved through SetLabel, so order and wording must stay in step with both.
    ''' </summary>
    Private Sub FillIntervals()
        Try
            With cboInterval.Items
                .Clear()
                .Add(MessageCatalog.GetText(739, Resources2.StringTable.GetString2(196288)))
                .Add(MessageCatalog.GetText(740, Resources2.StringTable.GetString2(196292)))
                .Add(MessageCatalog.GetText(741, Resources2.StringTable.GetString2(196296)))
                .Add(MessageCatalog.GetText(742, Resources2.StringTable.GetString2(196300)))
                .Add(MessageCatalog.GetText(743, Resources2.StringTable.GetString2(196304)))
            End With
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(196308), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the type list from a query on the shared connection, adding one named column per row.
    ''' </summary>
    Private Sub FillTypes()
        Dim reader As SqlDataReader = Nothing
        Dim command As SqlCommand = Nothing
        Try
            command = New SqlCommand
            With command
                Dim str As String = Resources2.StringTable.GetString2(196312)
                .CommandType = CommandType.Text
                .CommandText = str

                .Connection = AppState.DbConnection

                reader = .ExecuteReader()
                ' The list is cleared only when rows come back, so an empty result leaves any
                ' earlier items in place.
                If reader.HasRows Then
                    cboType.Items.Clear()
                    Do While reader.Read
                        With cboType.Items
                            .Add(reader(Resources2.StringTable.GetString2(196316)))
                        End With
                    Loop
                End If
            End With

        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(196320), ex.Message, "")
        Finally
            ' The reader is closed and the command disposed on every path; the shared connection
            ' itself is left open.
            If Not reader Is Nothing Then
                reader.Close()
                reader = Nothing
            End If

            If Not command Is Nothing Then
                command.Dispose()
                command = Nothing
            End If
        End Try
    End Sub

    Private Sub AttachHandlers()
        ' Selects the whole text when either box gains focus, so typing replaces it.
        AddHandler txtTitle.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtMessage.GotFocus, AddressOf SalesHelpers.SelectAllText
    End Sub

    Private Sub Form_Activated( _
        ByVal sender As Object, _
        ByVal e As EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Asks about saving only when HasChanges is True. Yes saves, and keeps the form open if the
    ''' save fails. No closes without saving. Cancel, or any other answer, keeps the form open.
    ''' </summary>
    Private Sub Form_FormClosing( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim result As DialogResult
            Dim str As String = ""

            If HasChanges() Then
                str = MessageCatalog.GetText(114, Resources2.StringTable.GetString2(196324))
                result = zaldetiaMsgBox.Show(str, AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If result = DialogResult.Yes Then
                    If Not SaveData() Then
                        e.Cancel = True
                    End If
                ElseIf result = DialogResult.No Then
                Else
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(196328), ex.Message, "")
        End Try
    End Sub

    Private Sub Form_Load( _
        ByVal sender As Object, _
        ByVal e As EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            ' isInitialized brackets handler wiring and is set True before ResetForm runs.
            isInitialized = False

            record = New RecordEntry2
            record.SetRecordId(recordId)

            AttachHandlers()

            isInitialized = True

            ' Must run before LoadRecordIntoForm, so the lists exist before stored text and
            ' indexes are applied to them.
            ResetForm()

            If recordId > 0 Then
                hdrTitle.Text = MessageCatalog.GetText(744, Resources2.StringTable.GetString2(196332))
                ' An existing record can only be saved with Save & Close, so the form cannot reset
                ' into a blank entry while still holding that record's id.
                btnSave.Visible = False
                If Not LoadRecordIntoForm() Then
                    Me.Close()
                End If
                ' Called directly to tick the users already assigned to this record.
                tbMain_SelectedPageChanged(sender, e)
            Else
                hdrTitle.Text = MessageCatalog.GetText(745, Resources2.StringTable.GetString2(196336))
            End If

            suppressCheckAll = False
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(196340), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' After a successful save the form resets for another entry and the report table reloads;
    ''' recordId is left unchanged.
    ''' </summary>
    Private Sub btnSave_Click( _
        ByVal sender As Object, _
        ByVal e As EventArgs) Handles btnSave.Click
        Try
            If SaveData() Then
                ResetForm()
                AppState.LoadReportTable()
            End If
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(196344), ex.Message, "")
        End Try
    End Sub

    Private Sub btnSaveClose_Click( _
        ByVal sender As Object, _
        ByVal e As EventArgs) Handles btnSaveClose.Click
        Try
            If SaveData() Then
                ' Re-snapshotting first makes HasChanges False, so the Close below does not ask to
                ' save again.
                StoreOriginalValues()
                AppState.LoadReportTable()
                Me.Close()
            End If
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(196348), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Case 0 turns recurrence off and hides the frequency controls. Cases 1 to 4 enable the
    ''' recurrence box and show the frequency with interval-specific labels. The stop-date picker
    ''' stays disabled here until chkReoccuring turns it on; an index of -1 matches no case and
    ''' changes nothing.
    ''' </summary>
    Private Sub cboInterval_SelectedIndexChanged( _
        ByVal sender As Object, _
        ByVal e As EventArgs) Handles cboInterval.SelectedIndexChanged
        Dim info As String = ""
        Try
            Select Case cboInterval.SelectedIndex

                Case 0
                    chkReoccuring.Checked = False
                    chkReoccuring.Enabled = False
                    dtpStopReoccuring.Enabled = False
                    lblReoccInfo.Text = MessageCatalog.GetText(746, Resources2.StringTable.GetString2(196352))
                    nduFrequency.Enabled = False
                    lblFrequency.Text = ""
                    nduFrequency.Visible = False
                    lblFrequency.Visible = False

                Case 1
                    chkReoccuring.Enabled = True

                    info = MessageCatalog.GetText(747, Resources2.StringTable.GetString2(196356)) & Resources2.StringTable.GetString2(196360) & MessageCatalog.GetText(748, Resources2.StringTable.GetString2(196364))
                    lblReoccInfo.Text = info
                    nduFrequency.Enabled = True
                    lblFrequency.Text = MessageCatalog.GetText(749, Resources2.StringTable.GetString2(196368))
                    nduFrequency.Visible = True
                    lblFrequency.Visible = True

                Case 2
                    chkReoccuring.Enabled = True
                    info = MessageCatalog.GetText(750, Resources2.StringTable.GetString2(196372)) & Resources2.StringTable.GetString2(196376) & MessageCatalog.GetText(751, Resources2.StringTable.GetString2(196380))
                    lblReoccInfo.Text = info
                    nduFrequency.Enabled = True
                    lblFrequency.Text = MessageCatalog.GetText(752, Resources2.StringTable.GetString2(196384))
                    nduFrequency.Visible = True
                    lblFrequency.Visible = True

                Case 3
                    chkReoccuring.Enabled = True
                    info = MessageCatalog.GetText(753, Resources2.StringTable.GetString2(196388)) & Resources2.StringTable.GetString2(196392) & MessageCatalog.GetText(754, Resources2.StringTable.GetString2(196396))
                    lblReoccInfo.Text = info
                    nduFrequency.Enabled = True
                    lblFrequency.Text = MessageCatalog.GetText(755, Resources2.StringTable.GetString2(196400))
                    nduFrequency.Visible = True
                    lblFrequency.Visible = True

                Case 4
                    chkReoccuring.Enabled = True
                    info = MessageCatalog.GetText(756, Resources2.StringTable.GetString2(196404)) & Resources2.StringTable.GetString2(196408) & MessageCatalog.GetText(754, Resources2.StringTable.GetString2(196412))
                    lblReoccInfo.Text = info
                    nduFrequency.Enabled = True
                    lblFrequency.Text = MessageCatalog.GetText(757, Resources2.StringTable.GetString2(196416))
                    nduFrequency.Visible = True
                    lblFrequency.Visible = True
            End Select
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(196420), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the stop-date picker enabled exactly when recurrence is ticked.
    ''' </summary>
    Private Sub chkReoccuring_CheckedChanged( _
        ByVal sender As Object, _
        ByVal e As EventArgs) Handles chkReoccuring.CheckedChanged
        Try
            If chkReoccuring.Checked = False Then
                dtpStopReoccuring.Enabled = False
            Else
                dtpStopReoccuring.Enabled = True
            End If
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(196424), ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click( _
        ByVal sender As Object, _
        ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the ids assigned to recordId as dictionary keys and ticks each grid row whose named id
    ''' column matches a key. For example, keys {5, 9} tick the rows with ids 5 and 9. Rows are only
    ''' ever ticked here, never cleared.
    ''' </summary>
    Private Sub tbMain_SelectedPageChanged( _
        ByVal sender As Object, _
        ByVal e As EventArgs) Handles tbMain.SelectedPageChanged
        Dim query As String
        Dim selectedUsers As Dictionary(Of Integer, Integer)
        Try

            selectedUsers = New Dictionary(Of Integer, Integer)

            query = Resources2.StringTable.GetString2(196428) & recordId & ""

            DatabaseModule.LoadIntDictionary(query, selectedUsers)

            For i As Integer = 0 To dgDeskUser.RowCount - 1

                If selectedUsers.ContainsKey(dgDeskUser.Rows(i).Cells(Resources2.StringTable.GetString2(196432)).Value) Then
                    dgDeskUser.Rows(i).Cells(0).Value = True
                    dgDeskUser.Rows(i).Cells(0).ReadOnly = False
                End If
            Next

            selectedUsers = Nothing
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(196436), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps chkAll in step with the check column. Clicking a box that reads True clears chkAll;
    ''' otherwise the ticked count plus the clicked row decides. For example, 4 rows with 3 ticked
    ''' gives 3+1&gt;=4, so chkAll is set.
    ''' </summary>
    Private Sub dgDeskUser_CellClick( _
        ByVal sender As Object, _
        ByVal e As DataGridViewCellEventArgs) Handles dgDeskUser.CellClick
        Try

            ' A row index of -1 is the header row, which holds no check box.
            If e.RowIndex = -1 Then Exit Sub
            Dim colIndex As Integer = e.ColumnIndex
            Select Case colIndex
                Case 0
                    suppressCheckAll = True

                    If dgDeskUser(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    Else
                        If SalesHelpers.CountCheckedRows(dgDeskUser) + 1 >= dgDeskUser.Rows.Count Then chkAll.Checked = True Else chkAll.Checked = False
                    End If

                    suppressCheckAll = False
            End Select

        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(196440), ex.Message, "")
        End Try
    End Sub

    Private Sub chkAll_CheckedChanged( _
        ByVal sender As Object, _
        ByVal e As EventArgs) Handles chkAll.CheckedChanged
        Try
            ' Skipped while a single-cell click is syncing chkAll, so only a direct change to
            ' chkAll ticks or clears the whole column 0.
            If suppressCheckAll Then Exit Sub

            SalesHelpers.SetColumnChecked(dgDeskUser, chkAll.CheckState, 0)

        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(196444), ex.Message, "")
        End Try
    End Sub
End Class
