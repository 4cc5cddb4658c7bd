' Validates and saves the pages of a multi-step configuration wizard. ValidateCurrentPage picks a
' check for the selected page, based on _isBusy and chkMicroUnit, and routes it to one of the page
' validators or save routines. For a page with an editor, the validator asks a Yes/No/Cancel
' question whenever its text boxes still hold text; Yes clears them and lets the page advance, and
' any other answer refuses it. With empty boxes, the page needs at least one grid row unless
' _isBusy is set. SaveUnitType and SaveMicroUnitType validate first and then fill and save
' _planSetup or _localeInfo. Every routine logs exceptions through GlobalState.LogError, and a
' Boolean function then returns its default, False.
Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIA.Libraries
Imports App.Localization
Partial Public Class ConfigWizardForm
    Inherits KryptonForm
    ''' <summary>
    ''' Sets up the micro-unit grid by loading it through a new OperationPanel filter, then adjusts
    ''' its columns and places the select-all check box over the header.
    ''' </summary>
    Private Sub InitMicroUnitGridLayout()
        Try
            ' The select-all box is cleared before the grid is reloaded, so it does not show a
            ' checked state left over from an earlier load.
            chkAllMicroUnit.Checked = False
            _unitFilter = New OperationPanel
            ' The filter's active button is checked before LoadGrid runs, so the grid is loaded
            ' with that filter state already set.
            _unitFilter.btnActive.Checked = True
            _unitFilter.LoadGrid(dgMicroUnitOperation, True)
            With dgMicroUnitOperation
                ' The header text of column 3 is the micro-unit label followed by a localized
                ' suffix, so it follows whatever GlobalState.MicroUnitLabel holds at load time.
                .Columns(3).HeaderText = GlobalState.MicroUnitLabel & ResourceHelper.GetLocalizedString(612, ProcessMemoryHelper.ResolveName(25172))
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                ' Columns 4 and 5 stay loaded in the grid but are hidden from the user.
                .Columns(4).Visible = False
                .Columns(5).Visible = False
                .Columns(2).Width = 80
                ' Column 3 takes the width left over after the other columns, so it fills the grid
                ' instead of leaving a gap or forcing a scroll bar.
                .Columns(3).Width = UiHelpers.GetRemainingWidth(dgMicroUnitOperation, 3, 14, False)
            End With
            ' The header height is fixed at 24 with resizing disabled, so this offset is always 24
            ' / 2 - 5 = 7 pixels below the grid top, which sets the check box inside the header
            ' row.
            chkAllMicroUnit.Top = dgMicroUnitOperation.Location.Y + (dgMicroUnitOperation.ColumnHeadersHeight / 2 - 5)
            chkAllMicroUnit.Left = dgMicroUnitOperation.Location.X + 3
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Writes the unit-type editor into _planSetup and saves it. It returns False if validation
    ''' fails, if Save fails, or if an exception is logged.
    ''' </summary>
    Private Function SaveUnitType() As Boolean
        Try
            ' Validation runs first and also loads untrimmed name and description into _planSetup.
            ' The trimmed values set below overwrite them before Save.
            If Not ValidateUnitTypeInput() Then Return False
            With _planSetup
                ' The record id comes from _pageCount, so whatever that field holds at save time
                ' decides which record is written.
                .SetId(_pageCount)
                .SetName(Trim(txtUnitTypeAlias.Text))
                .SetDescription(Trim(txtUnitTypeName.Text))
                .SetLocation("")
                ' An empty color is replaced by a fixed ARGB value and also written back to the
                ' button, so the stored number and the on-screen color agree.
                If btnColor.SelectedColor.IsEmpty Then
                    btnColor.SelectedColor = Color.FromArgb(-8355712)
                    .SetNumber(btnColor.SelectedColor.ToArgb)
                Else
                    .SetNumber(btnColor.SelectedColor.ToArgb)
                End If
                .SetLevel(255)
                ' Each save stores a newly generated GUID string as the note, so two saves of the
                ' same input never carry the same note.
                .SetNote(Guid.NewGuid.ToString)
                Return .Save()
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes the micro-unit editor into _localeInfo and saves it. The record id comes from
    ''' _currentStep, and it returns False on a failed validation, a failed save or a logged
    ''' exception.
    ''' </summary>
    Private Function SaveMicroUnitType() As Boolean
        Try
            If Not ValidateMicroUnitTypeInput() Then Return False
            With _localeInfo
                .RecordId = _currentStep
                .Title = Trim(txtMicroUnitTypeAlias.Text)
                .Code = Trim(txtMicroUnitTypeName.Text)
                .Description = ""
                ' Quantity gets the same fixed value that SaveUnitType uses as its fallback color,
                ' and Status gets the same 255 that SaveUnitType passes to SetLevel.
                .Quantity = -8355712
                .Status = 255
                Return .Save()
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks the unit-type editor before a save. It needs a non-empty trimmed name and alias, then
    ''' asks _planSetup whether the pair passes CheckDuplicate. Each failure shows a warning, moves
    ''' focus to the field at fault, and returns False.
    ''' </summary>
    Private Function ValidateUnitTypeInput() As Boolean
        Dim strMsg As String = ""
        Try
            'kiểm tra tên
            If Trim(txtUnitTypeName.Text) = "" Then
                ' The warning text is a resolved template with one resolved token replaced by
                ' GlobalState.PropertyUnitText. The same pattern builds the other unit messages in
                ' this class.
                strMsg = Replace(ProcessMemoryHelper.ResolveName(25176), ProcessMemoryHelper.ResolveName(25180), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
                zaldetiaMsgBox.Show(strMsg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtUnitTypeName.Focus()
                Return False
            End If
            If Trim(txtUnitTypeAlias.Text) = "" Then
                strMsg = Replace(ProcessMemoryHelper.ResolveName(25184), ProcessMemoryHelper.ResolveName(25188), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
                zaldetiaMsgBox.Show(strMsg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtUnitTypeAlias.Focus()
                Return False
            End If
            'kiểm tra alias
            With _planSetup
                ' CheckDuplicate runs against whatever name and description were loaded here, so
                ' these two setters must come before it.
                .SetName(txtUnitTypeAlias.Text)
                .SetDescription(txtUnitTypeName.Text)
                If Not .CheckDuplicate Then
                    strMsg = Replace(ProcessMemoryHelper.ResolveName(25192), ProcessMemoryHelper.ResolveName(25196), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
                    zaldetiaMsgBox.Show(strMsg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtUnitTypeAlias.Focus()
                    Return False
                End If
                'kiểm tra tên
                If Not .CheckDuplicate Then
                    strMsg = Replace(ProcessMemoryHelper.ResolveName(25200), ProcessMemoryHelper.ResolveName(25204), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
                    zaldetiaMsgBox.Show(strMsg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtUnitTypeAlias.Focus()
                    Return False
                End If
            End With
            ' This point is reached only when both boxes are filled and both CheckDuplicate calls
            ' return True.
            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function
    ''' <summary>
    ''' Decides whether the wizard may leave the selected page. The same index leads to different
    ''' checks depending on _isBusy and chkMicroUnit. Indexes 1 and 13 always pass, and any index
    ''' outside 1 to 13 falls through to False.
    ''' </summary>
    Private Function ValidateCurrentPage() As Boolean
        Try
            ' Example: at index 5 with _isBusy True and chkMicroUnit checked, the micro-unit
            ' editor is checked. With the box unchecked, the plan editor is checked instead. With
            ' _isBusy False, the property record is saved.
            Select Case Me.SelectedIndex
                Case 1
                    Return True
                Case 2
                    If _isBusy Then
                        If Not TrySaveFeatureFlags() Then Return False
                        Return True
                    End If
                    Return True
                Case 3
                    ' When busy and the grid is not ready, the page is refused outright without
                    ' trying to save.
                    If _isBusy Then
                        If _gridReady Then
                            If Not SavePropertyRecord() Then Return False
                            Return True
                        End If
                        Return False
                    Else
                        If Not SaveSettings() Then Return False
                        Return True
                    End If
                Case 4
                    If _isBusy Then
                        Return ValidateUnitChanges()
                    Else
                        If Not TrySaveFeatureFlags() Then Return False
                        Return True
                    End If
                Case 5
                    ' The micro-unit check returns straight away when chkMicroUnit is set, so
                    ' ValidatePlanChanges is reached only when the box is clear.
                    If _isBusy Then
                        If chkMicroUnit.Checked Then
                            Return ValidateMicroUnitChanges()
                        End If
                        Return ValidatePlanChanges()
                    Else
                        If _gridReady Then
                            If Not SavePropertyRecord() Then Return False
                            Return True
                        End If
                        Return False
                    End If
                Case 6
                    If _isBusy Then
                        Return ValidatePlanChanges()
                    Else
                        Return ValidateUnitChanges()
                    End If
                ' Index 7 passes without any check while busy. Otherwise it checks the micro-unit
                ' editor or the unit editor, depending on chkMicroUnit.
                Case 7
                    If chkMicroUnit.Checked Then
                        If _isBusy Then Return True
                        Return ValidateMicroUnitChanges()
                    End If
                    If _isBusy Then Return True
                    Return ValidateUnitChanges()
                Case 8
                    If _isBusy Then
                        Return ValidateBuildingChanges()
                    Else
                        Return ValidatePlanChanges()
                    End If
                Case 9
                    If _isBusy Then
                        Return ValidateBuildingChanges()
                    Else
                        Return ValidateUnitOperations(0)
                    End If
                ' When not busy, index 10 checks the operation tables with quiet = 0, so a failure
                ' shows its warning.
                Case 10
                    If chkMicroUnit.Checked Then
                        If _isBusy Then Return ValidateFloorChanges()
                        Return ValidateMicroUnitOperations(0)
                    End If
                    If _isBusy Then Return ValidateFloorChanges()
                    Return ValidateUnitOperations(0)
                Case 11
                    If _isBusy Then Return True
                    Return ValidateBuildingChanges()
                Case 12
                    If _isBusy Then Return True
                    Return ValidateFloorChanges()
                Case 13
                    Return True
            End Select
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function
    ''' <summary>
    ''' Scans _dataTable and returns False while blnCheck ends True. Each row that meets the
    ''' condition overwrites blnCheck, so the result follows the last such row. With no rows, or no
    ''' matching row, blnCheck stays True and the page is refused. quiet = 0 shows a warning; other
    ''' values stay silent.
    ''' </summary>
    Private Function ValidateUnitOperations(Optional ByVal quiet As Integer = 0) As Boolean
        Dim strMsg As String = ""
        Try
            Dim blnCheck As Boolean = True
            Dim i As Integer = 0
            'kiểm tra unit
            For i = 0 To _dataTable.Rows.Count - 1
                ' A row counts only when the first lookup is 1 (DBNull is read as 0) and the third
                ' column is an empty string. Other rows leave blnCheck unchanged.
                If CBool(IIf(IsDBNull(_dataTable.Rows(i)(ProcessMemoryHelper.ResolveName(25208))), 0, _dataTable.Rows(i)(ProcessMemoryHelper.ResolveName(25212))) = 1 _
                                 And _dataTable.Rows(i)(ProcessMemoryHelper.ResolveName(25216)).ToString = "") Then
                    ' Val reads a leading number, so a blank or non-numeric value gives 0 and
                    ' counts as unset, just like a 0.
                    blnCheck = CBool(IIf(Val(_dataTable.Rows(i)(ProcessMemoryHelper.ResolveName(25220))) > 0, False, True))
                End If
            Next
            ' A True result here means the table was empty, no row qualified, or the last
            ' qualifying row had no positive value.
            If blnCheck Then
                If quiet = 0 Then
                    strMsg = Replace(ProcessMemoryHelper.ResolveName(25224), ProcessMemoryHelper.ResolveName(25228), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
                    zaldetiaMsgBox.Show(strMsg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                Return False
            End If
            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function
    ''' <summary>
    ''' Works like ValidateUnitOperations, but over _microRateTable. blnCheck takes its value from
    ''' the last qualifying row, so an empty table or one with no qualifying row is refused.
    ''' </summary>
    Private Function ValidateMicroUnitOperations(Optional ByVal quiet As Integer = 0) As Boolean
        Dim blnCheck As Boolean = True
        Try
            Dim i As Integer = 0
            For i = 0 To _microRateTable.Rows.Count - 1
                If CBool(IIf(IsDBNull(_microRateTable.Rows(i)(ProcessMemoryHelper.ResolveName(25232))), 0, _microRateTable.Rows(i)(ProcessMemoryHelper.ResolveName(25236))) = 1 _
                                         And _microRateTable.Rows(i)(ProcessMemoryHelper.ResolveName(25240)).ToString = "") Then
                    ' Example: two qualifying rows holding 2 and then 0 leave blnCheck True, so
                    ' the page is refused even though an earlier row held a positive value.
                    blnCheck = CBool(IIf(Val(_microRateTable.Rows(i)(ProcessMemoryHelper.ResolveName(25244))) > 0, False, True))
                End If
            Next
            If blnCheck Then
                ' The warning wraps GlobalState.MicroUnitLabel between two localized strings. A
                ' nonzero quiet argument skips the message but still returns False.
                If quiet = 0 Then zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(617, ProcessMemoryHelper.ResolveName(25248)) & GlobalState.MicroUnitLabel & ResourceHelper.GetLocalizedString(618, ProcessMemoryHelper.ResolveName(25252)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function
    ''' <summary>
    ''' Decides whether the building page may be left, using the same question-then-grid pattern as
    ''' the floor, unit, micro-unit and plan validators.
    ''' </summary>
    Private Function ValidateBuildingChanges() As Boolean
        Try
            ' Text in either box counts as an unsaved entry, and the user is asked about it before
            ' the page can change.
            If txtBuildingName.Text <> "" Or txtBuidingDescription.Text <> "" Then  '-19/01/2012 sửa chỗ này để lưu tòa nhà
                ' Button2 (No) is the default, so pressing Enter at this question keeps the user
                ' on the page.
                Dim answer As Integer = zaldetiaMsgBox.Show(_baseText, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) '19/1/2013 add frm OR MSGBox.SHOW
                If answer = DialogResult.Yes Then
                    '+++++++++++++++ luu tam++++++++++++++++++++++++++++++++++++ 5/1/2012
                    If dgBuildingSettings.Rows.Count = 0 And Not _isBusy Then
                        ' After a Yes, a page with no building rows is still refused when not
                        ' busy, and the typed text is kept so it can be added.
                        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(619, ProcessMemoryHelper.ResolveName(25256)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        btnBuildingAdd.Focus()
                        Return False
                    End If
                    '+++++++++++++++ luu tam++++++++++++++++++++++++++++++++++++
                    txtBuildingName.Text = ""
                    txtBuidingDescription.Text = ""  ' 17/01/2013 xóa ô mô tả
                    Return True
                Else  '-19/01/2012 ở đây check nếu nó chọn nut CANCEL ỏ trên tooá mà ko phải cancel của frm thì đặt lại con trỏ là ở tên tòa vì sao nó lưu 2 lần. 
                    ' No and Cancel are handled alike: focus returns to the name box and the page
                    ' stays.
                    txtBuildingName.Focus()
                    Return False
                End If
            Else
                ' With empty boxes, only the row count matters, and only when not busy. While
                ' busy, the page always passes.
                If Not _isBusy Then
                    If dgBuildingSettings.Rows.Count = 0 Then
                        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(619, ProcessMemoryHelper.ResolveName(25260)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        btnBuildingAdd.Focus()
                        Return False
                    Else
                        Return True
                    End If
                Else
                    Return True
                End If
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function
    ''' <summary>
    ''' Same flow as ValidateBuildingChanges, applied to the floor text boxes, dgFloorSettings and
    ''' btnFloorAdd.
    ''' </summary>
    Private Function ValidateFloorChanges() As Boolean
        Try
            If txtFloorName.Text <> "" Or txtFloorDescription.Text <> "" Then ' 17/01/2013 xóa ô mô tả
                Dim answer As Integer = zaldetiaMsgBox.Show(_baseText, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) '19/1/2013 add frm OR MSGBox.SHOW
                If answer = DialogResult.Yes Then
                    '+++++++++++++++ luu tam++++++++++++++++++++++++++++++++++++ 5/1/2012
                    If dgFloorSettings.Rows.Count = 0 And Not _isBusy Then
                        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(620, ProcessMemoryHelper.ResolveName(25264)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        btnFloorAdd.Focus()
                        Return False
                    End If
                    '+++++++++++++++ luu tam++++++++++++++++++++++++++++++++++++
                    txtFloorName.Text = ""
                    txtFloorDescription.Text = ""
                    Return True
                Else  '-19/01/2012 ở đây check nếu nó chọn nut CANCEL ỏ trên tooá mà ko phải cancel của frm thì đặt lại con trỏ là ở tên tòa vì sao nó lưu 2 lần. 
                    txtFloorName.Focus()
                    Return False
                End If
            Else
                If Not _isBusy Then
                    If dgFloorSettings.Rows.Count = 0 Then
                        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(620, ProcessMemoryHelper.ResolveName(25268)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        btnFloorAdd.Focus()
                        Return False
                    Else
                        Return True
                    End If
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function
    ''' <summary>
    ''' Same flow as ValidateBuildingChanges, applied to the unit-type boxes, dgUnitOperation and
    ''' btnAdd. Its warnings are built from the PropertyUnitText template.
    ''' </summary>
    Private Function ValidateUnitChanges() As Boolean
        Dim answer As Integer = 0
        Dim strMsg As String = ""
        Try
            ' Text in either the name box or the alias box triggers the Yes/No/Cancel question.
            If txtUnitTypeName.Text <> "" Or txtUnitTypeAlias.Text <> "" Then

                answer = zaldetiaMsgBox.Show(_baseText, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If answer = DialogResult.Yes Then
                    '+++++++++++++++ luu tam++++++++++++++++++++++++++++++++++++ 5/1/2012
                    If dgUnitOperation.Rows.Count = 0 And Not _isBusy Then
                        strMsg = Replace(ProcessMemoryHelper.ResolveName(25272), ProcessMemoryHelper.ResolveName(25276), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
                        zaldetiaMsgBox.Show(strMsg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        btnAdd.Focus()
                        Return False
                    End If
                    '+++++++++++++++ luu tam++++++++++++++++++++++++++++++++++++
                    txtUnitTypeName.Text = ""
                    txtUnitTypeAlias.Text = ""
                    Return True
                Else  '-19/01/2012 ở đây check nếu nó chọn nut CANCEL ỏ trên tooá mà ko phải cancel của frm thì đặt lại con trỏ là ở tên tòa vì sao nó lưu 2 lần. 
                    txtUnitTypeName.Focus()
                    Return False
                End If
            Else
                If Not _isBusy Then
                    If dgUnitOperation.Rows.Count = 0 Then

                        strMsg = Replace(ProcessMemoryHelper.ResolveName(25280), ProcessMemoryHelper.ResolveName(25284), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
                        zaldetiaMsgBox.Show(strMsg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        btnAdd.Focus()
                        Return False
                    Else
                        Return True
                    End If
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function
    ''' <summary>
    ''' Same flow as ValidateBuildingChanges, applied to the micro-unit boxes, dgMicroUnitOperation
    ''' and btnAddMicroUnit. Its messages are built around GlobalState.MicroUnitLabel.
    ''' </summary>
    Private Function ValidateMicroUnitChanges() As Boolean
        Try
            If txtMicroUnitTypeName.Text <> "" Or txtMicroUnitTypeAlias.Text <> "" Then
                Dim answer As Integer = zaldetiaMsgBox.Show(_baseText, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If answer = DialogResult.Yes Then
                    If dgMicroUnitOperation.Rows.Count = 0 And Not _isBusy Then
                        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(617, ProcessMemoryHelper.ResolveName(25288)) & GlobalState.MicroUnitLabel & ResourceHelper.GetLocalizedString(616, ProcessMemoryHelper.ResolveName(25292)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        btnAddMicroUnit.Focus()
                        Return False
                    End If
                    txtMicroUnitTypeAlias.Text = ""
                    txtMicroUnitTypeName.Text = ""
                    Return True
                Else
                    txtMicroUnitTypeName.Focus()
                    Return False
                End If
            Else
                If Not _isBusy Then
                    If dgMicroUnitOperation.Rows.Count = 0 Then
                        zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(25296).Replace(ProcessMemoryHelper.ResolveName(25300), GlobalState.MicroUnitLabel), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        btnAddMicroUnit.Focus()
                        Return False
                    Else
                        Return True
                    End If
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function
    ''' <summary>
    ''' Same flow as ValidateBuildingChanges, applied to the plan boxes and dgPlanType. Its warnings
    ''' substitute GlobalState.UnitTypeText into a resolved template.
    ''' </summary>
    Private Function ValidatePlanChanges() As Boolean
        Try
            ' Besides typed text, a txtBindWithRack value that no longer matches its Tag also
            ' counts as a pending change. ResetUnitTypeForm sets the Tag to Val of the text, so
            ' there is no difference right after a reset.
            If (txtPlanAlias.Text.Length > 0 Or txtPlanName.Text.Length > 0) Or txtBindWithRack.Tag <> Val(txtBindWithRack.Text) Then
                Dim answer As Integer = zaldetiaMsgBox.Show(_baseText, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If answer = DialogResult.Yes Then
                    If dgPlanType.Rows.Count = 0 And Not _isBusy Then
                        zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(25304).Replace(ProcessMemoryHelper.ResolveName(25308), GlobalState.UnitTypeText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        btnPlanAdd.Focus()
                        Return False
                    End If
                    txtPlanName.Text = ""
                    txtPlanAlias.Text = ""
                    Return True
                Else
                    txtPlanName.Focus()
                    Return False
                End If
            Else
                If Not _isBusy Then
                    If dgPlanType.Rows.Count = 0 Then
                        zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(25312).Replace(ProcessMemoryHelper.ResolveName(25316), GlobalState.UnitTypeText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        btnPlanAdd.Focus()
                        Return False
                    Else
                        Return True
                    End If
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function
    ''' <summary>
    ''' Checks the micro-unit editor before a save. Only the trimmed name must be non-empty; the
    ''' alias is checked only through CheckAvailability.
    ''' </summary>
    Private Function ValidateMicroUnitTypeInput() As Boolean
        Try
            ' The name is required here, but an empty alias still goes on to the availability
            ' check.
            If Trim(txtMicroUnitTypeName.Text) = "" Then
                zaldetiaMsgBox.Show(GlobalState.MicroUnitLabel & ResourceHelper.GetLocalizedString(613, ProcessMemoryHelper.ResolveName(25320)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtMicroUnitTypeName.Focus()
                Return False
            End If
            With _localeInfo
                ' CheckAvailability runs on the raw, untrimmed alias and name set here, while
                ' SaveMicroUnitType later stores the trimmed forms.
                .Title = txtMicroUnitTypeAlias.Text
                .Code = txtMicroUnitTypeName.Text
                ' A failed availability check moves focus to the alias box, not the name box.
                If Not .CheckAvailability Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(550, ProcessMemoryHelper.ResolveName(25324)) & GlobalState.MicroUnitLabel & ResourceHelper.GetLocalizedString(614, ProcessMemoryHelper.ResolveName(25328)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtMicroUnitTypeAlias.Focus()
                    Return False
                End If
            End With
            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Deletes every unit-operation row whose check box in column 0 is ticked, using the id in
    ''' column 1 as the key for _planSetup.Delete.
    ''' </summary>
    Private Sub DeleteSelectedUnitOperations(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            Dim strMsg As String = ""
            Dim strFile As String = ""
            ' With nothing checked, the user gets a warning and no confirmation is asked for.
            If UiHelpers.CountCheckedRows(dgUnitOperation) = 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(523, ProcessMemoryHelper.ResolveName(25332)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' Here Button1 (Yes) is the default, unlike the editor questions, so pressing Enter
            ' confirms the delete.
            Dim frmResult As DialogResult = zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(524, ProcessMemoryHelper.ResolveName(25336)), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If frmResult = Windows.Forms.DialogResult.No Then Exit Sub
            Dim i As Integer
            Dim intID As Integer
            Dim blnResult As Boolean
            ' The loop reads the grid only and deletes through _planSetup, so the row indexes stay
            ' valid until InitializeUnitGrid runs after the loop.
            For i = 0 To dgUnitOperation.Rows.Count - 1
                If dgUnitOperation.Item(0, i).Value = True Then
                    ' The id cell is turned into a string and then implicitly converted to
                    ' Integer. A non-numeric id throws, the exception is caught and logged, and
                    ' the loop stops before the grid is refreshed.
                    intID = dgUnitOperation.Item(1, i).Value.ToString
                    blnResult = _planSetup.Delete(intID)
                End If
            Next
            ' The grid is rebuilt once, after all deletes, rather than after each one.
            InitializeUnitGrid()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Clears the unit-type editor, resets its heading and the hidden rack value, and records the
    ''' cleared state as the new baseline.
    ''' </summary>
    Private Sub ResetUnitTypeForm()
        Try
            txtUnitTypeAlias.Text = ""
            txtUnitTypeName.Text = ""
            gbUnitInformation.ValuesPrimary.Heading = Replace(ProcessMemoryHelper.ResolveName(25340), ProcessMemoryHelper.ResolveName(25344), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
            txtBindWithRack.Visible = False '-12/11/2013 ẩn textbox này
            ' The rack text is formatted with GlobalState.DecimalFormat before its numeric value
            ' is taken.
            txtBindWithRack.Text = Format(ProcessMemoryHelper.ResolveName(25348), GlobalState.DecimalFormat)
            ' The Tag must be set after the text, because ValidatePlanChanges compares the two to
            ' detect an edit.
            txtBindWithRack.Tag = Val(txtBindWithRack.Text)
            ' The baseline is stored after the boxes are cleared, so the recorded Tags are empty
            ' strings.
            StoreUnitTypeTags()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Clears the micro-unit editor, sets a heading built from GlobalState.MicroUnitLabel, then
    ''' stores the emptied text as its baseline.
    ''' </summary>
    Private Sub ResetMicroUnitTypeForm()
        Try
            txtMicroUnitTypeAlias.Text = ""
            txtMicroUnitTypeName.Text = ""
            gbMicroUnitInformation.ValuesPrimary.Heading = GlobalState.MicroUnitLabel & ResourceHelper.GetLocalizedString(622, ProcessMemoryHelper.ResolveName(25352))
            StoreMicroUnitTypeTags()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current alias and name text into each box's Tag, as a snapshot of the editor's
    ''' starting values.
    ''' </summary>
    Private Sub StoreUnitTypeTags()
        Try
            txtUnitTypeAlias.Tag = txtUnitTypeAlias.Text
            txtUnitTypeName.Tag = txtUnitTypeName.Text
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Micro-unit counterpart of StoreUnitTypeTags. It copies the current alias and name text into
    ''' each box's Tag.
    ''' </summary>
    Private Sub StoreMicroUnitTypeTags()
        Try
            txtMicroUnitTypeAlias.Tag = txtMicroUnitTypeAlias.Text
            txtMicroUnitTypeName.Tag = txtMicroUnitTypeName.Text
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
End Class
