' Edits a single room-type record in a modal dialog, using a RecordRepository that the form fills
' its controls from and writes them back to. ShowEditor stores the id and options in fields and
' opens the dialog. The Load handler then resets the controls to defaults, choosing a color not
' yet used in the room-type grid, and for a nonzero id loads the stored record over them. Each
' load or reset copies control values into their Tag properties, and Changed compares against
' those copies so closing can offer to save. Both save buttons run an optional color-uniqueness
' check, then Validate and Save, then refresh the grid or the floor-plan menu.
#Region "Imports"

Imports ComponentFactory.Krypton.Toolkit
Imports App.Core

#End Region

Public Class RoomTypeEditorForm

#Region "Declarations"

    ''' <summary>
    ''' Id of the record being edited, set by ShowEditor before the dialog opens. Zero selects the
    ''' new-record path in the Load handler, and prgUpdateGrid only acts when it is greater than
    ''' zero.
    ''' </summary>
    Private roomID As Integer
    ''' <summary>
    ''' Repository object created in the Load handler. LoadObject, Validate and Save all work on
    ''' this one instance, so Validate's SetName and SetDescription calls are already applied when
    ''' Save runs.
    ''' </summary>
    Private RowObjSelected As RecordRepository
    Dim mylogo() As Byte = {0, 0, 0, 0, 0, 0, 0, 0}
    ''' <summary>
    ''' Color number as loaded or as reset by InitObject. prgUpdateGrid compares it with the current
    ''' selection to decide whether the floor-plan menu needs reloading.
    ''' </summary>
    Private bgColor As Integer = 0
    ''' <summary>
    ''' Set by isUniqueColor while the user is resolving a color clash. The save handlers read it
    ''' and reset it, and return without saving while it is True.
    ''' </summary>
    Private ChangingColor As Boolean = False
    ''' <summary>
    ''' When True, both save handlers skip isUniqueColor entirely.
    ''' </summary>
    Private chksystem As Boolean
    ''' <summary>
    ''' One shared generator, used by InitObject and isUniqueColor to pick replacement RGB colors.
    ''' </summary>
    Private rnd As New Random
    ''' <summary>
    ''' Passed in by ShowEditor and written to the record through SetNote on every save.
    ''' </summary>
    Private _Message As String = ""
    Private _Reason As String = ""

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shows the form as a dialog for the given room type.
    ''' </summary>
    ''' <param name="id">The room type id, 0 for a new one</param>
    ''' <param name="message">The note stored with the room type</param>
    ''' <param name="reason"></param>
    ''' <param name="skipColorCheck">Whether the unique color check is skipped</param>
    ''' <remarks></remarks>
    Public Sub ShowEditor(ByVal id As Integer, ByVal message As String, Optional ByVal reason As String = "", Optional ByVal skipColorCheck As Boolean = False)
        ' These fields must be set before ShowDialog, because the Load handler reads roomID while
        ' the dialog opens. ShowDialog blocks until the form closes.
        roomID = id
        _Message = message
        _Reason = reason
        chksystem = skipColorCheck
        Me.ShowDialog()
    End Sub

#Region "Metodos para la Grilla"

    ''' <summary>
    ''' Loads the roomtype from the database
    ''' </summary>
    ''' <returns>Whether the method is successful retreiving the data</returns>
    ''' <remarks></remarks>
    Private Function LoadObject() As Boolean
        Try
            ' The getters do not line up with the control names: GetName fills txtAlias,
            ' GetDescription fills txtName and GetLocation fills txtDescription. Save uses the
            ' matching setters in the same pairing.
            With RowObjSelected
                If .Load() Then
                    txtAlias.Text = .GetName()
                    txtName.Text = .GetDescription()
                    txtDescription.Text = .GetLocation()
                    bgColor = .GetNumber()
                    btnColor.SelectedColor = Color.FromArgb(.GetNumber())
                    txtOverBooking.Text = .GetVersion()
                    ' A stored level of zero leaves the box unchecked. Once a record is loaded as
                    ' active, the box is disabled, so the user cannot deactivate it here.
                    chkActive.Checked = CBool(.GetLevel())
                    If (chkActive.Checked = True) Then chkActive.Enabled = False
                    nduBaseAdult.Value = .GetCopies()
                    nduBaseChild.Value = .GetMargin()
                    nduBaseTeen.Value = .GetSpacing()
                    nduBaseInfant.Value = .GetPadding()
                    nduBasePet.Value = .GetIndent()
                    ' SaveOriginal runs after every control is filled, so Changed reports False
                    ' until the user edits something.
                    SaveOriginal()
                    ' The counters keep their loaded values in Tag. btnSaveClose_Click compares
                    ' nduBaseAdult against this Tag to decide whether to request rates again.
                    nduBaseAdult.Tag = nduBaseAdult.Value
                    nduBaseChild.Tag = nduBaseChild.Value
                    nduBaseTeen.Tag = nduBaseTeen.Value
                    nduBaseInfant.Tag = nduBaseInfant.Value
                    nduBasePet.Tag = nduBasePet.Value
                    ' With the CRS license, an existing non-empty code is locked so it cannot be
                    ' renamed.
                    If (GlobalState.IsCrsLicensed = True) Then
                        If txtAlias.Text <> "" Then
                            txtAlias.Enabled = False
                        End If
                    End If
                    Return True
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            ' Any exception is logged and reported as a failed load, which makes the Load handler
            ' close the form.
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Initializes the roomtype object
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitObject()
        Try
            txtAlias.Text = ""
            txtName.Text = ""
            txtDescription.Text = ""
            Dim rowColor As Color
            ' Starts from the default color number, then scans grid column 6, which holds each
            ' row's color as an integer string, for a clash.
            btnColor.SelectedColor = Color.FromArgb(-8355712)
            Dim cc1 As Color = Color.FromArgb(btnColor.SelectedColor.ToArgb())
            For iRow As Integer = 0 To AppAccessors.Forms.GetRoomTypeGrid().dgList.RowCount - 1
                rowColor = Color.FromArgb(CInt(AppAccessors.Forms.GetRoomTypeGrid().dgList.Item(6, iRow).Value.ToString()))
                If cc1 = rowColor Then
                    ' FromArgb with three components gives an opaque color; each channel is drawn
                    ' from 0 to 255 inclusive.
                    cc1 = Color.FromArgb(rnd.Next(0, 256), rnd.Next(0, 256), rnd.Next(0, 256))
                    ' Setting iRow to -1 makes Next step it to 0, so the scan restarts from the
                    ' first row after every random pick. The loop ends only when a full pass finds
                    ' no match.
                    iRow = -1
                End If
            Next
            btnColor.SelectedColor = Color.FromArgb(cc1.ToArgb())
            txtOverBooking.Text = ""
            chkActive.CheckState = CheckState.Checked
            ' bgColor is reset to the default number, not to the randomly chosen color shown on
            ' the button.
            bgColor = -8355712
            ' For business type 2, the base-occupancy section is hidden and the form is shortened
            ' to fit. The counters keep their values and are still written by Save.
            If (GlobalState.BusinessType = 2) Then
                Me.Height = 320
                lblBaseOccupacy.Visible = False
                SeparatorLine.Visible = False
                lblAdult.Visible = False
                nduBaseAdult.Visible = False
                lblChild.Visible = False
                nduBaseChild.Visible = False
                lblTeen.Visible = False
                nduBaseTeen.Visible = False
                lblInfant.Visible = False
                nduBaseInfant.Visible = False
                PetLabel.Visible = False
                nduBasePet.Visible = False
            End If
            ' Resetting the Tag copies here means a freshly cleared form does not count as
            ' changed.
            SaveOriginal()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Saves the original value of the control tag.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveOriginal()
        ''Saves the original values.
        Try
            txtAlias.Tag = txtAlias.Text
            txtName.Tag = txtName.Text
            txtDescription.Tag = txtDescription.Text
            btnColor.Tag = btnColor.SelectedColor
            chkActive.Tag = chkActive.CheckState
            ' The overbooking Tag holds the numeric Val result. Text such as "12a" and "12"
            ' therefore compare equal, and an empty box counts as 0.
            txtOverBooking.Tag = Val(txtOverBooking.Text)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Determines whether anything has changed from the tag in the control.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Changed() As Boolean
        ''Checks whether there has been any change in the occupancy
        Dim txtColor As Color
        ' With no Tag, txtColor stays Color.Empty, so any selected color counts as a change.
        If Not btnColor.Tag Is Nothing Then txtColor = CType(btnColor.Tag, Color)
        ' Only these six controls are compared. Edits to the occupancy counters alone do not
        ' trigger the save prompt on close.
        If (txtAlias.Tag <> txtAlias.Text) Or (txtName.Tag <> txtName.Text) Or (txtDescription.Tag <> txtDescription.Text) _
            Or txtColor <> btnColor.SelectedColor Or (txtOverBooking.Tag <> Val(txtOverBooking.Text)) Or (chkActive.Tag <> chkActive.CheckState) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Determines whether the current object is valid to be saved.
    ''' </summary>
    ''' <returns>A value determining whether the object is valid.</returns>
    ''' <remarks></remarks>
    Private Function Validate() As Boolean
        Dim msg As String = ""

        Try

            ' The checks run in a fixed order and stop at the first failure, putting focus on the
            ' offending box: empty name, the reserved word NEW, empty code, braces in the code,
            ' braces in the name, then duplicates.
            If Trim(txtName.Text) = "" Then
                msg = ResourceHelper.GetLocalizedString(1044, "írnotitletypeoccupancyírr")
                zaldetiaMsgBox.Show(Replace(msg, "typeoccupancy", GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtName.Focus()
                Return False
            End If

            If Trim(txtName.Text) = "NEW" Then
                msg = "You cannot use NEW as the new Property Type description."
                zaldetiaMsgBox.Show(msg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtName.Focus()
                Return False
            End If
            'alias
            If Trim(txtAlias.Text) = "" Then
                msg = "írnotypeoccupancycodeírr"
                zaldetiaMsgBox.Show(Replace(msg, "typeoccupancy", GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtAlias.Focus()
                Return False
            End If
            ' Chr(123) and Chr(125) are the brace characters { and }.
            If (Trim(txtAlias.Text).Contains(Chr(123)) Or Trim(txtAlias.Text).Contains(Chr(125))) Then
                msg = "írnotypeoccupancycodeInvalidCharactersírr"
                zaldetiaMsgBox.Show(Replace(msg, "typeoccupancy", GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtAlias.Focus()
                Return False
            End If
            If (Trim(txtName.Text).Contains(Chr(123)) Or Trim(txtName.Text).Contains(Chr(125))) Then
                msg = "Invalid Characters in Description.<br>Remove Characters: " & Chr(123) & " and " & Chr(125)
                zaldetiaMsgBox.Show(Replace(msg, "typeoccupancy", GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtName.Focus()
                Return False
            End If
            With RowObjSelected
                ' The values are set untrimmed before the duplicate check. Save sets them again
                ' trimmed afterwards.
                .SetName(txtAlias.Text)
                .SetDescription(txtName.Text)
                ' A False result from CheckDuplicate is treated as a clash and blocks the save.
                If (.CheckDuplicate() = False) Then
                    msg = ResourceHelper.GetLocalizedString(1045, "írtypeOccupancyName already exists on the database.ír")
                    zaldetiaMsgBox.Show(Replace(msg, "typeoccupancy", GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtName.Focus()
                    Return False
                End If
            End With
            Return True
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".Validate()", ex.Message, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Saves the object in the database
    ''' </summary>
    ''' <returns>Whether the operation is successful</returns>
    ''' <remarks></remarks>
    Private Function Save() As Boolean
        ''Saves the object in the database.
        Try
            ' Save always validates first, so both buttons and the closing prompt get the same
            ' checks.
            If Not Validate() Then Return False
            With RowObjSelected
                .SetId(roomID)
                .SetName(Trim(txtAlias.Text))
                .SetDescription(Trim(txtName.Text))
                .SetLocation(Trim(txtDescription.Text))
                ' An empty color is replaced by the default number on both the button and the
                ' record.
                If (btnColor.SelectedColor.IsEmpty) Then
                    btnColor.SelectedColor = Color.FromArgb(-8355712)
                    .SetNumber(btnColor.SelectedColor.ToArgb())
                Else
                    .SetNumber(btnColor.SelectedColor.ToArgb())
                End If
                ' Val reads leading digits, so "" stores 0 and "15x" stores 15.
                .SetVersion(Val(txtOverBooking.Text))
                ' CByte of the CheckState gives 0 for unchecked, 1 for checked and 2 for
                ' indeterminate.
                .SetLevel(CByte(chkActive.CheckState))
                .SetCopies(CInt(nduBaseAdult.Value))
                .SetMargin(CInt(nduBaseChild.Value))
                .SetSpacing(CInt(nduBaseTeen.Value))
                .SetPadding(CInt(nduBaseInfant.Value))
                .SetIndent(CInt(nduBasePet.Value))
                .SetNote(_Message)
                ' The result of the repository Save becomes the result of this method. Callers
                ' treat False as a reason not to close or reset the form.
                Return .Save()
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

#End Region

#Region "Form Events"

#Region " Control Events "

    ''' <summary>
    ''' Brings the form to the top
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmRatePlan_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Me.Activated
        ''Brings the form to the top in case is not possible doing it from the main form.
        BringToFront()

    End Sub
    ''' <summary>
    ''' Handles the activity when the form is about to close
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmroomType_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
    Handles Me.FormClosing
        ''Checks whether the object has changed and asks the user whether he/she wants to save his/her changes
        ''when exiting the form.
        Dim msg As String = ""
        Dim ans As Integer
        Try
            If Changed() Then
                msg = ResourceHelper.GetLocalizedString(531, "írchanges_msgírr?")
                ' Button2, No, is the default. Yes closes only if Save succeeds, No closes and
                ' discards the edits, and Cancel or any other answer keeps the form open.
                ans = zaldetiaMsgBox.Show(msg, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button2)
                Select Case ans
                    Case DialogResult.Yes
                        If Not Save() Then e.Cancel = True
                    Case DialogResult.No
                    Case Else
                        e.Cancel = True
                End Select
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Initializes the form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmroomType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ''Initializes the form
        Dim str As String = ""
        Try
            ' The form borrows its icon from the floor-plan form.
            Me.Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized
            Dim DPI As Single = ELTETIX.Libraries.Common.GetDPI(Me)
            ' Above 96 DPI, the header padding is tightened.
            If DPI > 96 Then
                hdrTitle.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                hdrProperties.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
            End If
            UiHelpers.SetUppercase(txtAlias)
            ' Code, name and description are capped at 5, 50 and 512 characters, and the code is
            ' forced to uppercase.
            txtAlias.MaxLength = 5
            txtName.MaxLength = 50
            txtDescription.MaxLength = 512
            ''Creates a new roomtype object in case it is needed.
            RowObjSelected = New RecordRepository
            RowObjSelected.SetId(roomID)
            HandleControls()
            ' InitObject always runs first. For an existing id, LoadObject then overwrites the
            ' defaults, including the randomly chosen color.
            InitObject()
            If roomID = 0 Then
                str = ResourceHelper.GetLocalizedString(1046, "írnewtypeOccupancyírr")
                hdrTitle.Text = Replace(str, "typeoccupancy", GlobalState.PropertyUnitText)
            Else
                str = ResourceHelper.GetLocalizedString(1047, "írtypeOccupancyPropertiesírr")
                hdrTitle.Text = Replace(str, "typeoccupancy", GlobalState.PropertyUnitText)
                ' Editing an existing record hides the save-and-stay button, leaving only
                ' save-and-close.
                btnSave.Visible = False
                If Not LoadObject() Then Close()
            End If
            ' ReplaceLenguage runs last so the form caption and properties header also get the
            ' unit text substituted.
            ReplaceLenguage()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Handles the save option
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ''Handles the save option.
        Try
            If Not chksystem Then
                ' If isUniqueColor leaves ChangingColor True, the click ends without saving so the
                ' user can look at the new color, and the flag is cleared for the next click.
                isUniqueColor()
                If ChangingColor Then
                    ChangingColor = False
                    Return
                End If
            End If
            If Not Save() Then Exit Sub
            ' After a successful save, the grid list is cleared, the color check runs, and the
            ' form is reset for another entry with the repository id back at 0.
            AppAccessors.Forms.GetRoomTypeGrid().CleanGridList(AppAccessors.Forms.GetRoomTypeGrid().dgList, False)
            prgUpdateGrid()
            InitObject()
            txtAlias.Focus()
            RowObjSelected.SetId(0)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes the main window when the color of an existing room type changed.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub prgUpdateGrid()
        If roomID > 0 Then
            ' Example: a record loaded with color number A and saved with B (A nonzero, A
            ' different from B) reloads the building menu. Saving A again does nothing, and so
            ' does a new record, because roomID is 0.
            If Not (bgColor = 0) And Not (bgColor = btnColor.SelectedColor.ToArgb()) Then
                My.Forms.FloorPlanForm.LoadBuildingMenu()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles the save option
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnSaveClose.Click
        ''Handles the save option.
        Try
            If Not chksystem Then
                isUniqueColor()
                If ChangingColor Then
                    ChangingColor = False
                    Return
                End If
            End If
            If Save() Then
                If (GlobalState.IsCrsLicensed = True) Then
                    ' Tag holds the adult count from load time. When the license is present and
                    ' that count changed, rates are requested for one year starting at
                    ' GlobalState.StartDate.
                    If (Me.nduBaseAdult.Tag <> nduBaseAdult.Value) Then
                        With New InventoryService
                            .RequestUnitTypeRates(GlobalState.StartDate, (GlobalState.StartDate).AddYears(1), roomID, 0)
                        End With
                    End If
                End If
                prgUpdateGrid()
                ' Refreshing the Tag copies before closing keeps FormClosing from asking to save
                ' again.
                SaveOriginal()
                btnCancel_Click(sender, e)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Close the form.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ''Closes the form
        Close()
    End Sub
    ''' <summary>
    ''' Selects the value of the text box when it gets the focus.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HandleControls()
        ' Each text box selects its whole content when it receives focus.
        AddHandler txtAlias.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtDescription.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtName.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtOverBooking.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub
    ''' <summary>
    ''' Because the textbox is meant to allow characters instead of numbers, filter those key not associated with 
    ''' the numeric characters.
    ''' </summary>
    ''' <param name="sender">The control sending the event</param>
    ''' <param name="e">The event information></param>
    ''' <remarks></remarks>
    Private Sub txtOverBooking_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
    Handles txtOverBooking.KeyPress
        ''Filters the key entered in this control.
        e.Handled = UiHelpers.IsValidNumericKey(e.KeyChar, txtOverBooking, False, False, False)
    End Sub

#End Region

#Region " butons "

    ''' <summary>
    ''' Replaces the word occupancy from translation or dictionary
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReplaceLenguage()
        Try
            ' The literal typeoccupancy in the caption and headers is replaced with the configured
            ' unit text.
            Me.Text = Replace(Me.Text, "typeoccupancy", GlobalState.PropertyUnitText)
            hdrTitle.Text = Replace(hdrTitle.Text, "typeoccupancy", GlobalState.PropertyUnitText)
            hdrProperties.Text = Replace(hdrProperties.Text, "typeoccupancy", GlobalState.PropertyUnitText)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' verify the color is unique
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub isUniqueColor()
        Try
            ' Compares the selected color against column 6 of every grid row, the same column
            ' InitObject reads.
            Dim cc1 As Color = Color.FromArgb(btnColor.SelectedColor.ToArgb())
            Dim rowColor As Color
            For iRow As Integer = 0 To AppAccessors.Forms.GetRoomTypeGrid().dgList.RowCount - 1
                rowColor = Color.FromArgb(CInt(AppAccessors.Forms.GetRoomTypeGrid().dgList.Item(6, iRow).Value.ToString()))
                If cc1 = rowColor Then
                    ChangingColor = True
                    ' On a clash the user is asked. Answering Yes clears ChangingColor and
                    ' returns, so the caller goes on to save. Answering No picks a random color,
                    ' shows it on the button and keeps the flag set, so the caller stops.
                    If zaldetiaMsgBox.Show("ír _color_already _exists. Selectír another color" & "ír?ír",
                                         GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                        ' As in InitObject, -1 makes the loop restart at row 0 so the new random
                        ' color is checked against every row.
                        iRow = -1

                        ChangingColor = True
                        cc1 = Color.FromArgb(rnd.Next(0, 256), rnd.Next(0, 256), rnd.Next(0, 256))
                        btnColor.SelectedColor = cc1
                    Else
                        ChangingColor = False
                        Exit Sub
                    End If
                End If
            Next
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Saves the occupancy for every day of the period.
    ''' </summary>
    ''' <param name="Todo"></param>
    ''' <remarks></remarks>
    Private Sub SaveSchedule(ByVal Todo As String)
        Dim arguments As Dictionary(Of String, String)
        Try
            arguments = New Dictionary(Of String, String)
            Dim dt As Date = GlobalState.StartDate
            ' The range runs from StartDate through the day before StartDate plus DisplayMode
            ' years. For example, with DisplayMode 1 and StartDate on the first day of a year, the
            ' range ends on that year's last day.
            Dim dtEnd As Date = DateAdd(DateInterval.Year, GlobalState.DisplayMode, dt)
            dtEnd = DateAdd(DateInterval.Day, -1.0, dtEnd)
            Dim TableVersion As String = ""
            While dt <= dtEnd
                TableVersion = "rdp"
                arguments.Clear()
                arguments.Add("@Date", RegionalFormats.FormatDisplayDate(CStr(dt), False))
                arguments.Add("@ocupancy", Todo)
                DataAccess.ExecuteNonQueryWithParams(TableVersion, arguments)
                dt = DateAdd(DateInterval.Day, 1.0, dt)
            End While
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
            ' Finally releases the dictionary reference whether the loop finished or failed part
            ' way through. Days already written are not undone.
            arguments = Nothing
        End Try
    End Sub

#End Region

#End Region

End Class
