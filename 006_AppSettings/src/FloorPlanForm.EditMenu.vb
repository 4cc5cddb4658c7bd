' Handles the floor-plan form's edit menu, grid options, MDI window commands and its load, resize
' and close events. Most edit handlers act on _selectedButton, the floor button currently picked.
' They either change it in place (z-order, grid snapping, saved placement) or open a modal dialog
' through a My.Forms default instance and then rebuild the building view with LoadBuildingMenu.
' IsRefreshing and FloorTabIndex are set before those dialogs so the rebuild can return to the
' same floor tab. GlobalState.MinimumVersion values 2, 3 and 4 select a path keyed by
' _currentRoomId, with a data grid per floor tab on resize, instead of the button's Tag. _isBusy
' stays False until OnFormLoad finishes, and every handler catches its own exceptions and logs
' them through GlobalState.LogError with the form name and a per-handler key.
Imports ComponentFactory.Krypton.Ribbon
Imports ComponentFactory.Krypton.Toolkit

Imports ELTETIX.Libraries
Imports App.Localization


Partial Public Class FloorPlanForm
    Inherits KryptonForm


    ''' <summary>
    ''' Records the floor tab and marks a refresh before showing the RateRules dialog modally, with
    ''' a wait cursor for its duration; the cursor is reset to default on both the normal and the
    ''' error path.
    ''' </summary>
    Private Sub ApplyButtonAction(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Click

        Try
            IsRefreshing = True
            FloorTabIndex = tabFloor.SelectedIndex
            Me.Cursor = Cursors.WaitCursor


            If GlobalState.MinimumVersion = 2 Or GlobalState.MinimumVersion = 3 Or GlobalState.MinimumVersion = 4 Then

                If _childCount > 0 Then
                    ' ShowDialog blocks until the dialog closes; assigning Nothing to a My.Forms
                    ' default instance disposes it, so the next access builds a fresh form.
                    My.Forms.RateRules.ShowDialog()
                    My.Forms.RateRules = Nothing
                Else
                    My.Forms.RateRules.ShowDialog()
                    My.Forms.RateRules = Nothing
                End If


            Else
                If _selectedButton.Name.StartsWith(ProcessMemoryHelper.ResolveName(44016)) Then
                    My.Forms.RateRules.ShowDialog()
                    My.Forms.RateRules = Nothing
                Else
                    My.Forms.RateRules.ShowDialog()
                    My.Forms.RateRules = Nothing
                End If

            End If
            Me.Cursor = Cursors.Default
            IsRefreshing = False
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44020), ex.Message, "")
            Exit Try
        End Try
    End Sub


    ''' <summary>
    ''' Raises the selected button to the top of its parent's z-order so it draws over overlapping
    ''' buttons; with no selection the handler returns before touching anything.
    ''' </summary>
    Private Sub BringButtonToFront(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBringtoFront.Click
        Try
            If IsNothing(_selectedButton) Then Exit Sub
            _selectedButton.BringToFront()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44024), ex.Message, "")
            Exit Try
        End Try
    End Sub


    ''' <summary>
    ''' Counterpart of BringButtonToFront: drops the selected button to the bottom of the z-order so
    ''' overlapping buttons draw over it.
    ''' </summary>
    Private Sub SendButtonToBack(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSendtoBack.Click
        Try
            If IsNothing(_selectedButton) Then Exit Sub
            _selectedButton.SendToBack()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44028), ex.Message, "")
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' Passes the selected button's top-left corner through SnapToGrid and moves the button there;
    ''' only the location changes, the size is kept.
    ''' </summary>
    Private Sub SnapButtonToGrid(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAligntoGrid.Click
        Try
            If IsNothing(_selectedButton) Then Exit Sub

            Dim aPoint As Point = New Point(_selectedButton.Left, _selectedButton.Top)
            Dim ltPOint As Point = SnapToGrid(aPoint, True)
            _selectedButton.Left = ltPOint.X
            _selectedButton.Top = ltPOint.Y
            ' Called after the move so the selection handles follow the button to its new position
            ' instead of staying at the old one.
            PositionHandles(_selectedButton)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44032), ex.Message, "")
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' Persists the selected button's location and size through _floorLayoutStore, inserting or
    ''' updating depending on the button's name prefix.
    ''' </summary>
    Private Sub SaveButtonLayout(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSavePosition.Click
        Try
            If IsNothing(_selectedButton) Then Exit Sub
            If _selectedButton.Name.StartsWith(ProcessMemoryHelper.ResolveName(44036)) Then

                ' The insert path passes the Tag through Val, so a Tag of "12" gives 12 and a
                ' non-numeric Tag gives 0; the update path below hands over the Tag unchanged.
                _floorLayoutStore.InsertPlacement(Val(_selectedButton.Tag), _selectedButton.Location, _selectedButton.Size)

            Else

                _floorLayoutStore.UpdatePlacement(_selectedButton.Tag, _selectedButton.Location, _selectedButton.Size)

            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44040), ex.Message, "")
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' Opens UnitSettingsForm for a unit, giving it the unit id, an edit mode and a window
    ''' position, and rebuilds the building menu when the dialog returns anything other than OK.
    ''' </summary>
    Private Sub EditButtonSettings(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProperties.Click

        Try
            IsRefreshing = True

            FloorTabIndex = tabFloor.SelectedIndex

            If GlobalState.MinimumVersion = 2 Or GlobalState.MinimumVersion = 3 Or GlobalState.MinimumVersion = 4 Then
                ' In this mode the unit comes from _currentRoomId and the dialog position from a
                ' UnitModel loaded for that id, not from a button on the floor.
                My.Forms.UnitSettingsForm.SetUnitId(_currentRoomId)

                My.Forms.UnitSettingsForm.SetEditMode(ProcessMemoryHelper.ResolveName(44044))
                Dim GN As New UnitModel(_currentRoomId)
                My.Forms.UnitSettingsForm.SetWindowLocation(GN.Location)
                GN = Nothing
                My.Forms.UnitSettingsForm.ShowDialog(Me)
                My.Forms.UnitSettingsForm = Nothing

                If My.Forms.UnitSettingsForm.DialogResult <> DialogResult.OK Then

                    LoadBuildingMenu()

                End If

            Else
                If _selectedButton.Name.StartsWith(ProcessMemoryHelper.ResolveName(44048)) Then

                    My.Forms.UnitSettingsForm.SetUnitId(Val(_selectedButton.Tag))

                    My.Forms.UnitSettingsForm.SetEditMode(ProcessMemoryHelper.ResolveName(44052))
                    My.Forms.UnitSettingsForm.SetWindowLocation(_selectedButton.Location)

                    My.Forms.UnitSettingsForm.ShowDialog(Me)


                    If My.Forms.UnitSettingsForm.DialogResult <> DialogResult.OK Then
                        ' SelectedIndex is -1 when no tab is selected; the IIf turns that into 0
                        ' so LoadBuildingMenu is asked to restore a valid tab.
                        FloorTabIndex = IIf(tabFloor.SelectedIndex >= 0, tabFloor.SelectedIndex, 0)
                        LoadBuildingMenu()
                        IsRefreshing = False
                    End If
                    ' DialogResult is read before this line because, once the default instance is
                    ' released, any later access to My.Forms.UnitSettingsForm creates a new form
                    ' that carries nothing from this dialog.
                    My.Forms.UnitSettingsForm = Nothing

                Else

                    My.Forms.UnitSettingsForm.SetUnitId(Val(_selectedButton.Tag))
                    My.Forms.UnitSettingsForm.SetWindowLocation(_selectedButton.Location)

                    My.Forms.UnitSettingsForm.SetEditMode(ProcessMemoryHelper.ResolveName(44056))


                    My.Forms.UnitSettingsForm.ShowDialog(Me)
                    If My.Forms.UnitSettingsForm.DialogResult <> DialogResult.OK Then
                        FloorTabIndex = IIf(tabFloor.SelectedIndex >= 0, tabFloor.SelectedIndex, 0)
                        LoadBuildingMenu()
                        IsRefreshing = False

                    End If
                    My.Forms.UnitSettingsForm = Nothing

                End If

            End If
            IsRefreshing = False

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44060), ex.Message, "")
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' Adds a copy of the selected unit: two lookups first check a stored text value for the unit
    ''' against a length limit, then a new record is written with a fresh GUID key and the building
    ''' menu is rebuilt.
    ''' </summary>
    Private Sub CreateButton(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMakeCopy.Click
        Dim currentcount As Integer = 0
        Dim strcurrentnotes As String = ""
        Dim intid As Integer = 0
        Dim strmaxnotes As String = ""
        Dim strgeniusid As Integer
        Try
            IsRefreshing = True
            FloorTabIndex = tabFloor.SelectedIndex.ToString()

            intid = Val(_selectedButton.Tag)

            If GlobalState.IsCrsLicensed Then

                ' strgeniusid is filled only when IsCrsLicensed is set, and is read again only
                ' under the same test in the inventory refresh at the end.
                strgeniusid = UiHelpers.QueryRoundedValue(intid)

            End If

            strcurrentnotes = ProcessMemoryHelper.ResolveName(44064) & intid & ProcessMemoryHelper.ResolveName(44068)
            ' The query is assembled from resolved fragments around the unit id; the returned
            ' value is converted to Integer, and a non-numeric result raises an exception that the
            ' catch block logs.
            currentcount = DataAccess.GetStringValue(strcurrentnotes)
            ' The incremented count is embedded in the second query together with the unit id,
            ' e.g. a current count of 3 puts 4 into that query.
            currentcount = currentcount + 1
            strcurrentnotes = ProcessMemoryHelper.ResolveName(44072) & currentcount & ProcessMemoryHelper.ResolveName(44076) & intid & "'"
            strmaxnotes = DataAccess.GetStringValue(strcurrentnotes)


            ' Copying stops with an information message when the text from the second lookup is
            ' longer than 50 characters; exactly 50 characters still passes.
            If strmaxnotes.Length > 50 Then

                ' A resolved placeholder in the message text is replaced with
                ' GlobalState.PropertyUnitText before it is shown.
                zaldetiaMsgBox.Show(Replace(ProcessMemoryHelper.ResolveName(44080), ProcessMemoryHelper.ResolveName(44084), GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub

            End If

            If GlobalState.MinimumVersion = 2 Or GlobalState.MinimumVersion = 3 Or GlobalState.MinimumVersion = 4 Then
                ' Each copy gets a new GUID as its key, so repeated copies of the same unit never
                ' share a key.
                Dim KeyVal As String = System.Guid.NewGuid().ToString()

                ' In this mode the copy is saved from the current room id and label rather than
                ' from the selected button.
                _gridLayout.SaveBooking(_currentRoomId, _currentLabel, GlobalState.StartDate,
                                        KeyVal, True, tsBuilding.Tag, _currentFloorId2)
                LoadBuildingMenu()

            Else

                If _selectedButton.Name.StartsWith(ProcessMemoryHelper.ResolveName(44088)) Then

                    ' Buttons with this name prefix are copied through
                    ' ProjectRepository.InsertUnit, with the building and floor taken from the
                    ' Tags of tsBuilding and the selected floor tab and converted to Integer.
                    Dim ENF As New ProjectRepository()

                    Dim KeyVal As String = System.Guid.NewGuid().ToString()

                    ENF.InsertUnit(Val(_selectedButton.Tag), _selectedButton.Text, GlobalState.StartDate,
                                   KeyVal, True, CInt(tsBuilding.Tag), CInt(Val(tabFloor.SelectedTab.Tag)))
                    LoadBuildingMenu()
                    ENF = Nothing

                Else

                    Dim KeyVal As String = System.Guid.NewGuid().ToString()

                    _gridLayout.SaveBooking(Val(_selectedButton.Tag), _selectedButton.Text, GlobalState.StartDate,
                                            KeyVal, True, tsBuilding.Tag, _currentFloorId2)
                    LoadBuildingMenu()
                End If

            End If
            IsRefreshing = False

            If GlobalState.IsCrsLicensed Then

                Dim IND As New InventoryService()
                ' The inventory window ends 364 days after StartDate, and .Date drops any time
                ' part from that end point.
                IND.RefreshInventory(GlobalState.StartDate, DateAdd(DateInterval.Day, 364, GlobalState.StartDate).Date, strgeniusid)
                IND = Nothing

            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44092), ex.Message, "")
            Exit Try
        End Try
    End Sub


    ''' <summary>
    ''' Stores the grid visibility from the menu's checked state and repaints the floor panel.
    ''' </summary>
    Private Sub RedrawGrid(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowGrid.Click
        Try
            _gridVisible = mnuShowGrid.Checked
            ' OnFloorPaint is attached only around the Invalidate, so the paint pumped by DoEvents
            ' runs it; after it is detached, Refresh repaints the panel synchronously without it.
            AddHandler pnlMain.Paint, AddressOf OnFloorPaint
            Application.DoEvents()
            pnlMain.Invalidate()
            Application.DoEvents()
            RemoveHandler pnlMain.Paint, AddressOf OnFloorPaint
            Application.DoEvents()
            pnlMain.Refresh()
            Application.DoEvents()

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44096), ex.Message, "")
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' Only records the option in _alignToGrid; no button is moved here.
    ''' </summary>
    Private Sub ToggleAlignToGrid(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlignToGridOptionMenuItem.Click
        Try
            _alignToGrid = AlignToGridOptionMenuItem.Checked

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44100), ex.Message, "")
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' Handles a grid size item: it unchecks every item in mnuGridSize, then reads and sets
    ''' properties of the sender late-bound by name through CallByName, so any object exposing those
    ''' properties works as sender.
    ''' </summary>
    Private Sub SetGridSize(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim pgname As String
        Try
            For Each strip As ToolStripMenuItem In mnuGridSize.DropDownItems
                strip.Checked = False

            Next
            ' Val turns the property values into numbers for TableStartRow and TableEndRow, giving
            ' 0 when a value has no leading digits.
            GlobalState.TableStartRow = Val(CallByName(sender, ProcessMemoryHelper.ResolveName(44104), CallType.Get))
            GlobalState.TableEndRow = Val(CallByName(sender, ProcessMemoryHelper.ResolveName(44108), CallType.Get))
            CallByName(sender, ProcessMemoryHelper.ResolveName(44112), CallType.Let, True)

            ' A further property of the sender is stored as a setting in _settingsStore, so the
            ' choice is kept with the other settings.
            pgname = CStr(CallByName(sender, ProcessMemoryHelper.ResolveName(44116), CallType.Get))
            With _settingsStore
                .Setting(ProcessMemoryHelper.ResolveName(44120)) = pgname
            End With
            'this paints over any problems on controls during moves in the screen.
            System.Windows.Forms.Application.DoEvents()

            ' Same attach, invalidate, detach and refresh sequence as RedrawGrid, with DoEvents
            ' between the steps so each queued paint is processed before the next change.
            AddHandler pnlMain.Paint, AddressOf OnFloorPaint
            System.Windows.Forms.Application.DoEvents()
            pnlMain.Invalidate()
            System.Windows.Forms.Application.DoEvents()
            RemoveHandler pnlMain.Paint, AddressOf OnFloorPaint
            System.Windows.Forms.Application.DoEvents()
            pnlMain.Refresh()
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44124), ex.Message, "")
            Exit Try
        End Try

    End Sub

    Private Sub OnMenuItemClicked(ByVal s As Object, ByVal e As System.EventArgs)
        Try
            Dim menuitem As ToolStripMenuItem = CType(s, ToolStripMenuItem)


        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44128), ex.Message, "")
            Exit Try
        End Try

    End Sub


    Private Sub HandlePlaceholder(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Each tick calls GlobalState.VerifyLicense; a failure is logged and swallowed, so the timer
    ''' keeps ticking. OnFormLoad disables this timer on its configuration wizard path.
    ''' </summary>
    Private Sub RunBackgroundRefresh(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerNetwork.Tick

        Try
            GlobalState.VerifyLicense()

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44132), ex.Message, "")
            Exit Try
        End Try

    End Sub

#Region "PgmMenuing"
    Private Sub InitializeDesignerLayout()


        Try


        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44136), ex.Message, "")
            Exit Try
        End Try
    End Sub
#End Region

#Region "Window Menuing"
    ''' <summary>
    ''' Arranges the MDI child windows with LayoutMdi; the next two handlers do the same with the
    ''' vertical and horizontal tile layouts.
    ''' </summary>
    Private Sub CascadeWindows(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Me.LayoutMdi(MdiLayout.Cascade)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44140), ex.Message, "")
            Exit Try
        End Try
    End Sub

    Private Sub TileWindowsVertically(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            Me.LayoutMdi(MdiLayout.TileVertical)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44144), ex.Message, "")
            Exit Try
        End Try
    End Sub

    Private Sub TileWindowsHorizontally(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try


            Me.LayoutMdi(MdiLayout.TileHorizontal)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44148), ex.Message, "")
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' Closes every MDI child except the one whose Name equals a resolved form name.
    ''' </summary>
    Private Sub CloseChildWindows(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frm As Form

        Try
            ' MdiChildren returns an array, so closing forms inside the loop does not change the
            ' sequence being walked.
            For Each frm In Me.MdiChildren

                If frm.Name <> ProcessMemoryHelper.ResolveName(44152) Then
                    frm.Close()
                End If

            Next
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44156), ex.Message, "")
            Exit Try
        End Try
    End Sub
#End Region

#Region "form and properties"
    ''' <summary>
    ''' Runs UiHelpers.RunCommand, drops the settings store and grid layout references and sets
    ''' GlobalState.IsCustomized before the application exits.
    ''' </summary>
    Private Sub OnMainFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try
            UiHelpers.RunCommand()

            _settingsStore = Nothing


            _gridLayout = Nothing

            GlobalState.IsCustomized = True
            ' Assigning Nothing resets _isBusy to its default, False for a Boolean, so
            ' ResizeFloorTab's guard keeps it from resizing during shutdown.
            _isBusy = Nothing

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44160), ex.Message, "")

        Finally
            ' Placed in Finally so the application exits even when one of the cleanup calls above
            ' throws.
            Application.Exit()

        End Try
    End Sub
    ''' <summary>
    ''' Fits tabFloor inside pnlMain with a 5-pixel left and top offset, e.g. an 800 by 600 panel
    ''' gives a tab of 785 by 590 at (5,5).
    ''' </summary>
    Private Sub ResizeFloorTab(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim dgv As KryptonDataGridView
        Try
            ' _isBusy is True only after OnFormLoad has finished, so resize events raised while
            ' the form is still loading return here.
            If _isBusy = False Then Exit Sub
            With tabFloor
                .Left = 5
                .Top = 5
                .Height = pnlMain.Height - 10
                .Width = pnlMain.Width - 15
            End With

            If GlobalState.MinimumVersion = 2 Or GlobalState.MinimumVersion = 3 Or GlobalState.MinimumVersion = 4 Then
                ' The grid is found on the selected tab by the control name stored in that tab's
                ' Tag, and its column 6 is sized by UiHelpers.GetRemainingWidth with the arguments
                ' 6, 24 and False.
                dgv = CType(tabFloor.SelectedTab.Controls(tabFloor.SelectedTab.Tag.ToString()), KryptonDataGridView)

                dgv.Columns(6).Width = UiHelpers.GetRemainingWidth(dgv, 6, 24, False)

            End If
            ' Clears the drag flag on every resize that gets past the guard.
            _dragStarted = False

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44164), ex.Message, "")
            Exit Try

        End Try
    End Sub

    ''' <summary>
    ''' Sets up OEM branding, the title bar, cached images and the view, runs the configuration
    ''' wizard when ConfigWizardForm reports country data, records the session through a
    ''' parameterised command and selects the first tab; _isBusy becomes True only as the last step.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim sublanguage As System.Collections.Generic.Dictionary(Of String, String)
        Dim pgname As String = ""
        Try
            Dim bmp As Bitmap

            Dim iddesk As ConfigWizardForm

            ' The first OEM name keeps the defaults; three other names get their own help text and
            ' an image from an embedded resource whose name includes the OEM name.
            If GlobalState.OemName = ProcessMemoryHelper.ResolveName(44168) Then

            ElseIf GlobalState.OemName = ProcessMemoryHelper.ResolveName(44172) Or GlobalState.OemName = ProcessMemoryHelper.ResolveName(44176) Or GlobalState.OemName = ProcessMemoryHelper.ResolveName(44180) Then
                rgroupHelpWeb.TextLine1 = GlobalState.OemName & ProcessMemoryHelper.ResolveName(44184)
                bmp = New Bitmap(Me.[GetType]().Assembly.GetManifestResourceStream(ProcessMemoryHelper.ResolveName(44188) & GlobalState.OemName & ProcessMemoryHelper.ResolveName(44192)))
                picZALDETIAInfo.Image = bmp

            End If


            ' For any OEM other than this one the language button is hidden and the update and
            ' about buttons show the application title.
            If GlobalState.OemName = ProcessMemoryHelper.ResolveName(44196) Then
            Else
                btnLanguage.Visible = False
                btnZALDETIAFrontDeskUpdates.TextLine1 = GlobalState.ApplicationTitle
                btnAbout.TextLine1 = GlobalState.ApplicationTitle
                btnAbout.TextLine2 = ""


            End If

            sublanguage = New System.Collections.Generic.Dictionary(Of String, String)

            _isBusy = False

            ' With no desk user name set, a default is used and BookingId is set to 1.
            If Len(GlobalState.DeskUserName) = 0 Then
                GlobalState.DeskUserName = ProcessMemoryHelper.ResolveName(44200)
                GlobalState.BookingId = 1
            End If

            If AppSettings.IsReadOnly = True Then
                ' The read-only build adds GlobalState.CloudClientId to the title; both titles
                ' include the version text and the build date formatted with a resolved pattern.
                Me.Text = ProcessMemoryHelper.ResolveName(44204) & GlobalState.VersionText & ProcessMemoryHelper.ResolveName(44208) & Format(GlobalState.BuildDate, ProcessMemoryHelper.ResolveName(44212)) & ProcessMemoryHelper.ResolveName(44216) & GlobalState.CloudClientId
            Else
                Me.Text = ProcessMemoryHelper.ResolveName(44220) & GlobalState.VersionText & ProcessMemoryHelper.ResolveName(44224) & Format(GlobalState.BuildDate, ProcessMemoryHelper.ResolveName(44228))
            End If

            ' A resolved token in the assembled title is then replaced with
            ' GlobalState.MessageTitle.
            Me.Text = Me.Text.Replace(ProcessMemoryHelper.ResolveName(44232), GlobalState.MessageTitle)

            lblDeskClerkValue.Text = GlobalState.DeskUserName

            ' Eleven bitmaps are loaded once from embedded resources and kept in fields for reuse;
            ' if a resource stream is missing the constructor fails and the rest of the load is
            ' skipped to the catch.
            _cachedBitmap1 = New Bitmap(Me.[GetType]().Assembly.GetManifestResourceStream(ProcessMemoryHelper.ResolveName(44236)))
            _cachedBitmap2 = New Bitmap(Me.[GetType]().Assembly.GetManifestResourceStream(ProcessMemoryHelper.ResolveName(44240)))
            _cachedBitmap3 = New Bitmap(Me.[GetType]().Assembly.GetManifestResourceStream(ProcessMemoryHelper.ResolveName(44244)))
            _cachedBitmap4 = New Bitmap(Me.[GetType]().Assembly.GetManifestResourceStream(ProcessMemoryHelper.ResolveName(44248)))
            _cachedBitmap5 = New Bitmap(Me.[GetType]().Assembly.GetManifestResourceStream(ProcessMemoryHelper.ResolveName(44252)))
            _cachedBitmap6 = New Bitmap(Me.[GetType]().Assembly.GetManifestResourceStream(ProcessMemoryHelper.ResolveName(44256)))
            _cachedBitmap7 = New Bitmap(Me.[GetType]().Assembly.GetManifestResourceStream(ProcessMemoryHelper.ResolveName(44260)))
            _cachedBitmap8 = New Bitmap(Me.[GetType]().Assembly.GetManifestResourceStream(ProcessMemoryHelper.ResolveName(44264)))
            _cachedBitmap9 = New Bitmap(Me.[GetType]().Assembly.GetManifestResourceStream(ProcessMemoryHelper.ResolveName(44268)))
            _cachedBitmap10 = New Bitmap(Me.[GetType]().Assembly.GetManifestResourceStream(ProcessMemoryHelper.ResolveName(44272)))
            _cachedBitmap11 = New Bitmap(Me.[GetType]().Assembly.GetManifestResourceStream(ProcessMemoryHelper.ResolveName(44276)))

            InitializeView()

            iddesk = New ConfigWizardForm()

            ' When country data is present the network timer is stopped and the login form is
            ' disposed before the wizard is shown.
            If iddesk.HasCountryData() Then


                timerNetwork.Enabled = False

                My.Forms.LoginForm.Dispose()

                ' With auditing enabled the existing wizard instance is shown; otherwise, if it
                ' still reports country data, it is replaced by a fresh instance before showing,
                ' and if not, the main form is closed.
                If GlobalState.IsAuditEnabled Then


                    My.Forms.ConfigWizardForm.ShowDialog()
                ElseIf My.Forms.ConfigWizardForm.HasCountryData() Then
                    My.Forms.ConfigWizardForm = Nothing

                    My.Forms.ConfigWizardForm.ShowDialog()


                Else
                    My.Forms.ConfigWizardForm = Nothing

                    Me.Close()
                End If


            End If
            ' An empty LicenseType falls back to AppSettings.ProductVersion for both TextExtra and
            ' the company label; IIf evaluates both branches, so the Replace call runs either way.
            TextExtra = IIf(GlobalState.LicenseType = "", AppSettings.ProductVersion, GlobalState.LicenseType)

            lblCompanyName.Text = IIf(GlobalState.LicenseType = "", AppSettings.ProductVersion, Replace(GlobalState.LicenseType, ProcessMemoryHelper.ResolveName(44284), ProcessMemoryHelper.ResolveName(44288)))

            ' The session is recorded by a named command whose parameters are the booking id, the
            ' machine name, the session id and the desk user name.
            pgname = ProcessMemoryHelper.ResolveName(44292)
            sublanguage.Add(ProcessMemoryHelper.ResolveName(44296), CStr(GlobalState.BookingId))
            sublanguage.Add(ProcessMemoryHelper.ResolveName(44300), My.Computer.Name)

            sublanguage.Add(ProcessMemoryHelper.ResolveName(44304), GlobalState.SessionId)
            sublanguage.Add(ProcessMemoryHelper.ResolveName(44308), GlobalState.DeskUserName)

            DataAccess.ExecuteNonQueryWithParams(pgname, sublanguage)

            iddesk = Nothing

            _isCursorChanged = False

            ' OnTabSelected is called directly with the load arguments to fill the floor tab
            ' selected at startup.
            OnTabSelected(sender, e)

            ' Set last so ResizeFloorTab acts only after a complete load; if any step above
            ' throws, _isBusy stays False.
            _isBusy = True

            ' Exit Try leaves the block here; the Finally below still runs.
            Exit Try


        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44312), ex.Message, "")
        Finally
            ' Runs on both success and failure, dropping the parameter dictionary.
            sublanguage = Nothing


        End Try
    End Sub

#End Region


End Class
