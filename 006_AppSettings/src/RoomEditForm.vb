' Runs a modal editor for one NonRentalUnit record, backed by a live preview button, btnImage,
' that shows how the unit will be drawn. ShowEditor stores the id. Form_Load fills the combos,
' resets the controls through SetupForm and, for an id above zero, copies the stored record into
' the controls. The event handlers restyle the preview through SetupButton, but only once mbLoaded
' is set at the end of loading. FormToTags keeps each control's last loaded or saved value in its
' Tag, and CheckChanged compares against those. SaveAttraction validates the input, then writes
' the controls back into the unit's fields and saves it.
Imports System.Reflection
Imports ZALDETIA.DataLayer
Imports ComponentFactory.Krypton.Toolkit
Imports System.IO

Partial Public Class RoomEditForm

    'Primative Variables
    Private miUID As Integer
    ''' <summary>
    ''' GUID string created anew by each SetupForm call and passed to Save, so every save made after
    ''' a reset uses a fresh value.
    ''' </summary>
    Private msUniqueId As String
    ''' <summary>
    ''' Set by adding or removing an image and cleared by FormToTags. Save receives it as
    ''' SavesImage, and CheckChanged treats it as a pending change.
    ''' </summary>
    Private mbImageChanged As Boolean = False
    ''' <summary>
    ''' False while Form_Load sets controls from code. Most change handlers test it and exit early,
    ''' so the preview is not restyled and the image combo is not refilled halfway through loading.
    ''' </summary>
    Private mbLoaded As Boolean = False
    Private msImageName As String = ""
    ''' <summary>
    ''' Created in Form_Load with Id set to miUID and released in FormClosed. The option handlers
    ''' read its Image, so it must exist before mbLoaded becomes True.
    ''' </summary>
    Private owPracticeArea As NonRentalUnit
    ''' <summary>
    ''' Despite their names, mMinHeight and mMaxHeight hold the unit's location. LoadAttraction
    ''' fills them from Location.X and Location.Y, and SaveAttraction rebuilds the Point from them
    ''' in that order.
    ''' </summary>
    Private mMaxHeight As Integer = 30
    Private mMinHeight As Integer = 20

    ''' <summary>
    ''' Size written on save. Only LoadAttraction replaces these values, so a new unit is saved as
    ''' 60 by 60 and an existing unit keeps its loaded size.
    ''' </summary>
    Private mHeight As Integer = 60
    Private mWidth As Integer = 60

    ''' <summary>
    ''' The id must be stored before ShowDialog, because Form_Load reads miUID to choose between
    ''' creating a new unit (0 or less) and editing an existing one.
    ''' </summary>
    Public Sub ShowEditor(ByVal UID As Integer)
        Try
            miUID = UID
            Me.ShowDialog()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub
#Region "Private Functions"
    ''' <summary>
    ''' Copies the stored unit into the controls. It returns False when Load fails, and Form_Load
    ''' then closes the form. Several fields are reused here: SortOrder and GroupId hold ARGB
    ''' colours, RentalState holds the image mode and UnitNumber holds the alignment.
    ''' </summary>
    Private Function LoadAttraction() As Boolean
        Try
            With owPracticeArea
                If .Load() Then
                    txtName.Text = .Name
                    txtDescription.Text = .Description
                    dtpCreatedOn.Value = .CreatedDate
                    dtpCreatedOn.Enabled = False
                    If .IsActive Then
                        chkAvailableForHouseKeeping.Checked = True
                    Else
                        chkAvailableForHouseKeeping.Checked = False
                    End If
                    ' SortOrder holds the back colour as an ARGB integer. For example, -16777216
                    ' (0xFF000000) becomes opaque black.
                    btnBackColor.SelectedColor = Color.FromArgb(.SortOrder)
                    mHeight = .Size.Height
                    mWidth = .Size.Width
                    mMinHeight = .Location.X
                    mMaxHeight = .Location.Y
                    btnImage.Size = .Size
                    btnImage.Location = .Location
                    btnImage.TextAlign = .TextPosition
                    btnForeColor.SelectedColor = Color.FromArgb(.GroupId)
                    ' RentalState 0 means a foreground image, and UnitNumber is then a
                    ' ContentAlignment value. RentalState 1 means a background image, and
                    ' UnitNumber is then a combo index that is also an ImageLayout value. With no
                    ' stored image, the mode controls are disabled.
                    If .RentalState = 0 Then
                        If .Image Is Nothing Then
                            DisablePictureBoxAlign(False)
                        Else
                            DisablePictureBoxAlign(True)
                            ' SetupForm already checked optImage and filled cboImageAlign for
                            ' foreground mode, so SelectedValue can be set straight away.
                            optImage.Checked = True
                            btnImage.Image = .Image
                            btnImage.ImageAlign = .UnitNumber
                            cboImageAlign.SelectedValue = .UnitNumber
                        End If
                    ElseIf .RentalState = 1 Then
                        If .Image Is Nothing Then
                            DisablePictureBoxAlign(False)
                        Else
                            DisablePictureBoxAlign(True)
                            btnImage.BackgroundImage = .Image
                            optBackGroundImage.Checked = True
                            ' The option is checked first so that loadComboImageAlign takes the
                            ' background branch and fills the five fixed entries before
                            ' SelectedIndex is set. mbLoaded is still False, so the option's own
                            ' handler does not refill the combo.
                            loadComboImageAlign()
                            cboImageAlign.SelectedIndex = .UnitNumber
                            ' The stored index is cast straight to ImageLayout. For example,
                            ' UnitNumber 2 gives ImageLayout.Center.
                            btnImage.BackgroundImageLayout = .UnitNumber
                        End If
                    End If
                    If .IsEnabled Then
                        chkPosition.CheckState = CheckState.Checked
                        cboPosition.Enabled = True
                        cboPosition.SelectedValue = .TextPosition
                    Else
                        chkPosition.CheckState = CheckState.Unchecked
                        cboPosition.Enabled = False
                        cboPosition.SelectedValue = 2
                    End If
                    cboBuilding.SelectedValue = .BuildingId
                    cboFloor.SelectedValue = .FloorId
                    cboSize.Text = .FontSize
                    ' Records the loaded values as the baseline. Form_Load takes the snapshot
                    ' again after SetupButton runs.
                    FormToTags()
                Else
                    Return False
                End If
            End With
            Return True
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False without saving if validation fails. Otherwise it copies every control into the
    ''' unit and calls Save. Any exception, such as a non-numeric font size in CInt, is logged and
    ''' gives False.
    ''' </summary>
    Private Function SaveAttraction() As Boolean
        Try
            ' ValidateInput sets .Name to the trimmed text for the uniqueness check. The same trimmed
            ' name is assigned next and is what gets saved.
            If ValidateInput() = False Then Return False
            With owPracticeArea
                .Name = Trim(txtName.Text)
                .Description = Trim(txtDescription.Text)
                ' In the indeterminate check state neither branch runs, and the unit keeps its
                ' previous IsEnabled and TextPosition.
                If chkPosition.CheckState = CheckState.Checked Then
                    .IsEnabled = True
                    .TextPosition = cboPosition.SelectedValue
                ElseIf chkPosition.CheckState = CheckState.Unchecked Then
                    .IsEnabled = False
                    .TextPosition = ContentAlignment.TopCenter
                End If

                ' Colours are stored as ARGB integers in SortOrder (back colour) and GroupId (fore
                ' colour). LoadAttraction reverses this with Color.FromArgb.
                .SortOrder = btnBackColor.SelectedColor.ToArgb
                .GroupId = btnForeColor.SelectedColor.ToArgb
                .SavesImage = mbImageChanged
                '------------------------------------------------------------------------------------------------
                ' if you do not change the image set the image with the one from the button
                If optBackGroundImage.Checked Then
                    .Image = btnImage.BackgroundImage
                Else
                    .Image = btnImage.Image
                End If
                .FontSize = CInt(cboSize.Text)
                .Size = New Size(mWidth, mHeight)
                ' mMinHeight is X and mMaxHeight is Y, mirroring LoadAttraction.
                .Location = New Point(mMinHeight, mMaxHeight)
                .BuildingId = cboBuilding.SelectedValue
                .FloorId = cboFloor.SelectedValue
                .CreatedDate = dtpCreatedOn.Value
                ' Foreground mode stores the bound alignment value. Background mode stores the
                ' combo index, which equals the ImageLayout number. If neither option is checked,
                ' RentalState and UnitNumber stay as they were.
                If optImage.Checked Then
                    .RentalState = 0
                    .UnitNumber = cboImageAlign.SelectedValue
                ElseIf optBackGroundImage.Checked Then
                    .RentalState = 1
                    .UnitNumber = cboImageAlign.SelectedIndex
                End If
                If chkAvailableForHouseKeeping.Checked = True Then
                    .IsActive = True
                Else
                    .IsActive = False
                End If

                ' After a successful save the controls are snapshotted again and the image flag is
                ' cleared, so CheckChanged reports no changes.
                If .Save(msUniqueId, True) Then
                    FormToTags()
                    Return True
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Three checks, in this order: the name is not blank, the name is unique, and any file picked
    ''' in this session is no larger than 300 kilobytes. Each failure shows a warning and returns
    ''' False.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        Try
            If Trim(txtName.Text) = "" Then
                zaldetiaMsgBox.Show("Please enter a Name for this " & GlobalState.PropertyUnitText & ".", GlobalState.MessageTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                txtName.Focus()
                Return False
            End If
            With owPracticeArea
                ' IsUniqueName checks the name held on the unit, so the trimmed text must be
                ' assigned first.
                .Name = Trim(txtName.Text)
                If Not .IsUniqueName Then
                    zaldetiaMsgBox.Show("There is already a " & GlobalState.PropertyUnitText & " with that name. Please give this a unique name to save.", GlobalState.MessageTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                    txtName.Focus()
                    Return False
                End If
            End With
            ' btnAdd resets FileName to an empty string before showing the dialog, so an empty
            ' name means no file was picked and the size check is skipped.
            If openImage.FileName = "" Then
            ElseIf New IO.FileInfo(openImage.FileName).Length / 1000 > 300 Then 'more than 300k
                zaldetiaMsgBox.Show("You can not add file that is over 300k in size.", GlobalState.MessageTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                ' Exit Function returns the Boolean default, False, so the save is abandoned.
                Exit Function
            End If
            '---------------------------------------------------------------------------------------

            Return True
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Copies each control's current value into its Tag, as the baseline that CheckChanged compares
    ''' against. Combos that are compared by index store SelectedIndex, and the colour pickers store
    ''' ARGB integers.
    ''' </summary>
    Private Sub FormToTags()
        Try
            txtName.Tag = txtName.Text
            txtDescription.Tag = txtDescription.Text
            dtpCreatedOn.Tag = dtpCreatedOn.Value
            cboBuilding.Tag = cboBuilding.SelectedIndex
            cboFloor.Tag = cboFloor.SelectedIndex
            cboSize.Tag = cboSize.Text
            chkPosition.Tag = chkPosition.Checked
            cboPosition.Tag = cboPosition.SelectedValue
            btnBackColor.Tag = btnBackColor.SelectedColor.ToArgb
            btnForeColor.Tag = btnForeColor.SelectedColor.ToArgb
            optImage.Tag = IIf(optImage.Checked, 0, 1)
            optBackGroundImage.Tag = IIf(optBackGroundImage.Checked, 1, 0)
            ' The alignment tag follows the same value-or-index rule as SaveAttraction.
            If optImage.Checked = True Then
                cboImageAlign.Tag = cboImageAlign.SelectedValue
            ElseIf optBackGroundImage.Checked = True Then
                cboImageAlign.Tag = cboImageAlign.SelectedIndex
            End If
            mbImageChanged = False
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Resets the controls for a new entry. It runs in Form_Load before any record is loaded, and
    ''' again after each successful Save, so that another unit can be entered.
    ''' </summary>
    Private Sub SetupForm()
        Try
            msUniqueId = System.Guid.NewGuid.ToString
            txtName.Text = ""
            txtDescription.Text = ""
            ' When this lookup has rows, the date is fixed to the single value it returns: the
            ' minimum, maximum and value are all set to that date.
            If DataAccess.HasRows("[calendar:") Then
                dtpCreatedOn.MinDate = CDate(DataAccess.GetStringValue("[calendar:"))
                dtpCreatedOn.MaxDate = CDate(DataAccess.GetStringValue("[calendar:"))
                dtpCreatedOn.Value = CDate(DataAccess.GetStringValue("[calendar:"))
            Else
                dtpCreatedOn.Value = GlobalState.StartDate
            End If

            ' The housekeeping checkbox is locked when rows exist for this unit's id under the
            ' second lookup.
            If DataAccess.HasRows("[room:" & miUID) Then
                chkAvailableForHouseKeeping.Enabled = False
            Else
                chkAvailableForHouseKeeping.Enabled = True
            End If

            btnImage.Image = Nothing
            mbImageChanged = False
            btnBackColor.SelectedColor = Color.Black
            btnForeColor.SelectedColor = Color.White
            If chkPosition.CheckState = CheckState.Checked Then
                cboPosition.Enabled = True
            ElseIf chkPosition.CheckState = CheckState.Unchecked Then
                cboPosition.Enabled = False
            End If
            ' Add and Remove stay disabled until a name is typed. txtName_TextChanged enables
            ' them.
            btnAdd.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
            btnRemove.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
            DisablePictureBoxAlign(True)
            ' During Form_Load mbLoaded is False, so the option handler does nothing. After a
            ' save, mbLoaded is True and the handler runs if the option changes.
            optImage.Checked = True
            ' optImage was just checked, so the first branch is always taken.
            If optImage.Checked() Then
                lblAlign.Text = ResourceHelper.GetLocalizedString(126, "")
            ElseIf optBackGroundImage.Checked() Then
                lblAlign.Text = ResourceHelper.GetLocalizedString(860, "")
            End If
            loadComboImageAlign()
            ' The preview stays hidden until txtName has text.
            btnImage.Visible = False
            btnImage.Text = ""
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Selects all of the text when either box gains focus. Form_Load calls this once for each
    ''' loaded form.
    ''' </summary>
    Private Sub MakeGetFocus()
        AddHandler txtDescription.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtName.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub
    ''' <summary>
    ''' The fixed font sizes, from 8 up to 16. Index 0 selects 8. The size handler ignores this
    ''' change because mbLoaded is still False.
    ''' </summary>
    Private Sub LoadcboSize()
        With (cboSize)
            .Items.Clear()
            .Items.Add(8)
            .Items.Add(9)
            .Items.Add(10)
            .Items.Add(12)
            .Items.Add(14)
            .Items.Add(16)
            .SelectedIndex = 0
        End With
    End Sub
    ''' <summary>
    ''' The combo is bound to the rows returned by the stored procedure call. The bound values are
    ''' ContentAlignment numbers, which SetupButton and SaveAttraction cast directly.
    ''' </summary>
    Private Sub LoadcboPosition()
        Dim sSQL As String = ""
        Try

            sSQL = "zaldetia_spUniversalStaticSelect 146"
            DataAccess.BindDataGridView(sSQL, cboPosition, False, False)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Foreground mode binds the alignment values from a stored procedure. Background mode lists
    ''' five fixed localized entries, whose indices 0 to 4 are used as ImageLayout numbers.
    ''' </summary>
    Private Sub loadComboImageAlign()
        Dim sSQL As String = ""
        Try
            If optImage.Checked() Then
                sSQL = "zaldetia_spUniversalStaticSelect 35"
                DataAccess.BindDataGridView(sSQL, cboImageAlign, False, False)
            ElseIf optBackGroundImage.Checked() Then
                ' A WinForms combo's Items cannot be changed while DataSource is set, so the
                ' binding is removed first.
                cboImageAlign.DataSource = Nothing
                With cboImageAlign
                    .Items.Clear()
                    .Items.Add(ResourceHelper.GetLocalizedString(861, ""))
                    .Items.Add(ResourceHelper.GetLocalizedString(862, ""))
                    .Items.Add(ResourceHelper.GetLocalizedString(863, ""))
                    .Items.Add(ResourceHelper.GetLocalizedString(864, ""))
                    .Items.Add(ResourceHelper.GetLocalizedString(865, ""))
                End With
                cboImageAlign.SelectedIndex = 0
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True if any tracked control differs from its Tag or an image was added or removed.
    ''' Because Or does not short-circuit, every comparison is evaluated. An exception is logged and
    ''' returns False.
    ''' </summary>
    Private Function CheckChanged() As Boolean
        Try
            If txtName.Tag <> txtName.Text Or
                txtDescription.Tag <> txtDescription.Text Or
                dtpCreatedOn.Tag <> dtpCreatedOn.Value Or
                cboBuilding.Tag <> cboBuilding.SelectedIndex Or
                cboFloor.Tag <> cboFloor.SelectedIndex Or
                cboSize.Tag <> cboSize.Text Or
                chkPosition.Tag <> chkPosition.Checked Or
                cboPosition.Tag <> cboPosition.SelectedValue _
                Or (btnBackColor.Tag <> btnBackColor.SelectedColor.ToArgb) _
                Or (btnForeColor.Tag <> btnForeColor.SelectedColor.ToArgb) _
                Or mbImageChanged Then Return True

            Return False
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Value True enables the two mode options and the alignment combo. False disables all three.
    ''' </summary>
    Private Sub DisablePictureBoxAlign(ByVal Value As Boolean)
        Try
            optImage.Enabled = Value
            optBackGroundImage.Enabled = Value
            cboImageAlign.Enabled = Value
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Applies the current control values to the preview button. SuspendLayout and ResumeLayout
    ''' group the style changes into one layout pass.
    ''' </summary>
    Private Sub SetupButton()
        Try
            Me.SuspendLayout()
            With (btnImage)
                ' CSng of the size text throws if the text is not numeric. The exception is caught
                ' and logged below.
                .Font = New Font(btnImage.Font.FontFamily, CSng(cboSize.Text), FontStyle.Bold)
            End With
            If chkPosition.CheckState = CheckState.Unchecked Then
                btnImage.TextAlign = ContentAlignment.TopCenter
            ElseIf chkPosition.CheckState = CheckState.Checked Then
                btnImage.TextAlign = cboPosition.SelectedValue
            End If
            btnImage.BackColor = btnBackColor.SelectedColor
            btnImage.ForeColor = btnForeColor.SelectedColor

            If optImage.Checked = True Then
                btnImage.ImageAlign = cboImageAlign.SelectedValue
            ElseIf optBackGroundImage.Checked() = True Then
                ' No selection (-1) and index 1 both give ImageLayout.None. Any other index is
                ' cast directly, for example 3 gives Stretch.
                If cboImageAlign.SelectedIndex = -1 Then
                    btnImage.BackgroundImageLayout = ImageLayout.None
                ElseIf cboImageAlign.SelectedIndex = 1 Then
                    btnImage.BackgroundImageLayout = ImageLayout.None
                Else
                    btnImage.BackgroundImageLayout = cboImageAlign.SelectedIndex
                End If
            End If
            Me.ResumeLayout()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Binds the building combo to the rows from its stored procedure call.
    ''' </summary>
    Private Sub LoadcboBuilding()
        Dim sSQL As String = ""
        Try

            sSQL = "zaldetia_spUniversalStaticSelect 156"
            DataAccess.BindDataGridView(sSQL, cboBuilding, False, False)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Rebinds the floor combo and selects its first row. It runs at load and after each building
    ''' change.
    ''' </summary>
    Private Sub LoadcboFloor()
        Dim sSQL As String = ""

        Try

            sSQL = "zaldetia_spUniversalStaticSelect 155"
            DataAccess.BindDataGridView(sSQL, cboFloor, False, False)
            cboFloor.SelectedIndex = 0
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Form Events"


    Private Sub Form_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub
    ''' <summary>
    ''' Drops the reference to the unit when the form closes.
    ''' </summary>
    Private Sub Form_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        owPracticeArea = Nothing
    End Sub

    ''' <summary>
    ''' The order matters. The combos are filled before SetupForm and LoadAttraction, because
    ''' loading sets their SelectedValue. SetupButton and FormToTags run after loading. mbLoaded
    ''' stays False until the end, so the change handlers are skipped meanwhile.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized
            mbLoaded = False
            'Set Maximum Length Of Text Inputs
            txtName.MaxLength = 50
            txtDescription.MaxLength = 512

            owPracticeArea = New NonRentalUnit
            ' An id of 0 or less leaves a new, unsaved unit.
            owPracticeArea.Id = miUID

            MakeGetFocus()
            LoadcboSize()
            LoadcboPosition()
            LoadcboBuilding()
            LoadcboFloor()
            SetupForm()

            'Load from database if we are updating an existing record
            If miUID > 0 Then
                Me.Text = "Editing an Existing " & GlobalState.PropertyUnitText
                ' When editing, only Save & Close is offered, so a save always ends the session.
                btnSave.Visible = False
                If Not LoadAttraction() Then Me.Close()
            Else
                Me.Text = "Create a New " & GlobalState.PropertyUnitText
                ' For a new unit only the date gets an early baseline. FormToTags below records
                ' the rest.
                dtpCreatedOn.Tag = dtpCreatedOn.Value
            End If

            Header.Text = " " & GlobalState.PropertyUnitText & " Form"
            hgPreview.ValuesPrimary.Heading = ResourceHelper.GetLocalizedString(137, "")
            SetupButton()
            FormToTags()
            mbLoaded = True
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' After a successful save, the other forms' unit grid and building menu are refreshed, and
    ''' SetupForm clears the controls for another entry.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If SaveAttraction() Then
                My.Forms.NonRentalUnitForm.LoadGrid()
                SetupForm()
                My.Forms.FloorPlanForm.LoadBuildingMenu()
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub
    Private Sub btnSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Try
            ' Both statements after the colon belong to the single-line If. On success the form
            ' closes first, then the building menu is reloaded.
            If SaveAttraction() Then btnCancel_Click(sender, e) : My.Forms.FloorPlanForm.LoadBuildingMenu()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Reloading floors resets the floor combo to its first row. This is skipped during load and
    ''' when GlobalState.IsCustomized is set.
    ''' </summary>
    Private Sub cboBuilding_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBuilding.SelectedIndexChanged
        Try
            If Not mbLoaded Or GlobalState.IsCustomized Then Exit Sub
            LoadcboFloor()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Redraws the preview with the new text position once loading is done.
    ''' </summary>
    Private Sub cboPosition_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPosition.SelectedIndexChanged
        Try
            If Not mbLoaded Then Exit Sub
            SetupButton()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Only enables or disables the position combo. The preview is redrawn when the position
    ''' changes or when SetupButton next runs.
    ''' </summary>
    Private Sub chkPosition_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPosition.CheckedChanged
        Try
            If chkPosition.CheckState = CheckState.Checked Then
                cboPosition.Enabled = True
            ElseIf chkPosition.CheckState = CheckState.Unchecked Then
                cboPosition.Enabled = False
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Opens a file dialog and puts the chosen image into the preview slot that matches the mode.
    ''' Clearing FileName first is what lets ValidateInput skip its size check when no file is
    ''' picked.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            With (openImage)
                .Title = Replace("Add Image to the {school_name} Logo Button", "{school_name}", GlobalState.PropertyUnitText)
                .InitialDirectory = "C:\"
                .Filter = ResourceHelper.GetLocalizedString(870, "")
                .FileName = ""
            End With
            If openImage.ShowDialog() = DialogResult.OK Then
                With (btnImage)
                    If optImage.Checked() Then
                        ' The file is read into memory first, so it is not kept open.
                        .Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(openImage.FileName)))
                        .ImageAlign = ContentAlignment.MiddleCenter
                    Else
                        ' The background image is also read into memory first, and its layout
                        ' comes from the combo index.
                        .BackgroundImage = Image.FromStream(New MemoryStream(File.ReadAllBytes(openImage.FileName)))
                        .BackgroundImageLayout = cboImageAlign.SelectedIndex
                    End If

                    ' Marks the image as changed and re-enables the mode controls. SetupButton
                    ' below runs even if the dialog is cancelled.
                    msImageName = openImage.FileName
                End With
                mbImageChanged = True
                DisablePictureBoxAlign(True)
            End If

            SetupButton()

        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears only the slot for the current mode and marks the image as changed. The mode controls
    ''' are then disabled until an image is added again.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            mbImageChanged = True
            If optImage.Checked() Then
                btnImage.Image = Nothing
            Else
                btnImage.BackgroundImage = Nothing
            End If

            msImageName = ""
            SetupButton()
            DisablePictureBoxAlign(False)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' The name drives the preview's caption and visibility and the Add and Remove buttons.
    ''' mbLoaded is not checked, so this also runs when LoadAttraction sets the name.
    ''' </summary>
    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        Try
            If Len(txtName.Text) > 0 Then
                SetupButton()
                With (btnImage)
                    .Text = txtName.Text
                    .Visible = True
                End With
                btnAdd.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                btnRemove.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
            Else
                With (btnImage)
                    .Text = ""
                    .Visible = False
                End With
                btnAdd.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                btnRemove.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the preview font in bold at the chosen size.
    ''' </summary>
    Private Sub cboSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSize.SelectedIndexChanged
        Try
            If Not mbLoaded Then Exit Sub
            With (btnImage)
                .Font = New Font(btnImage.Font.FontFamily, CSng(cboSize.Text), FontStyle.Bold)
            End With
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Only an all-zero ARGB value, such as Color.FromArgb(0), is shown as black. Any other colour
    ''' is applied as it is.
    ''' </summary>
    Private Sub btnBackColor_SelectedColorChanged(ByVal sender As Object, ByVal e As ComponentFactory.Krypton.Toolkit.ColorEventArgs) Handles btnBackColor.SelectedColorChanged
        Try
            If Not mbLoaded Then Exit Sub
            If btnBackColor.SelectedColor.A = 0 And btnBackColor.SelectedColor.R = 0 And btnBackColor.SelectedColor.G = 0 And btnBackColor.SelectedColor.B = 0 Then
                btnImage.BackColor = Color.Black
            Else
                btnImage.BackColor = btnBackColor.SelectedColor
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Like the back colour, an all-zero ARGB fore colour is shown as black.
    ''' </summary>
    Private Sub btnForeColor_SelectedColorChanged(ByVal sender As Object, ByVal e As ComponentFactory.Krypton.Toolkit.ColorEventArgs) Handles btnForeColor.SelectedColorChanged
        Try
            If Not mbLoaded Then Exit Sub
            If btnForeColor.SelectedColor.A = 0 And btnForeColor.SelectedColor.R = 0 And btnForeColor.SelectedColor.G = 0 And btnForeColor.SelectedColor.B = 0 Then
                btnImage.ForeColor = Color.Black
            Else
                btnImage.ForeColor = btnForeColor.SelectedColor
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Redraws the preview with the newly chosen alignment or layout.
    ''' </summary>
    Private Sub cboImageAlign_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboImageAlign.SelectedIndexChanged
        Try
            If Not mbLoaded Then Exit Sub
            SetupButton()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Moves the unit's stored image, whether loaded or last saved, into the foreground slot. A
    ''' file added but not yet saved is not carried over. The combo is then refilled with the bound
    ''' alignment values.
    ''' </summary>
    Private Sub optImage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optImage.CheckedChanged
        Try
            If Not mbLoaded Then Exit Sub
            lblAlign.Text = ResourceHelper.GetLocalizedString(126, "")
            btnImage.BackgroundImage = Nothing
            btnImage.Image = owPracticeArea.Image
            loadComboImageAlign()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The reverse of optImage_CheckedChanged: the unit's stored image becomes the background, and
    ''' the combo is refilled with the five layout entries.
    ''' </summary>
    Private Sub optBackGroundImage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBackGroundImage.CheckedChanged
        Try
            If Not mbLoaded Then Exit Sub
            cboImageAlign.DataSource = Nothing
            lblAlign.Text = ResourceHelper.GetLocalizedString(860, "")
            btnImage.Image = Nothing
            btnImage.BackgroundImage = owPracticeArea.Image
            loadComboImageAlign()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub


#End Region

End Class
