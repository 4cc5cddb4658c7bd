' Asks whether to keep edited control placements on the floor tabs, saves them, and attaches drag
' handlers to eight handle labels. ConfirmSaveLayout acts only while _isCursorChanged is set: Yes
' runs SaveFloorLayout, which writes each placement to _floorLayoutStore and then clears the flag,
' and No just clears it. Each method catches its own exceptions and logs them under the form name
' plus a resolved suffix, so callers never see a failure.
Imports App.Localization

Partial Public Class FloorPlanForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Layout"

    Public Sub ConfirmSaveLayout()
        Try
            ' With no pending change there is nothing to ask, so no dialog appears.
            If Not _isCursorChanged Then Exit Sub
            ' The prompt puts GlobalState.PropertyUnitText in place of a placeholder in localized
            ' text 1462, then appends a separator and localized text 795. Yes is the default
            ' button.
            Dim answer As DialogResult = zaldetiaMsgBox.Show(Replace(ResourceHelper.GetLocalizedString(1462, ProcessMemoryHelper.ResolveName(43696)), ProcessMemoryHelper.ResolveName(43700), _
                                                     GlobalState.PropertyUnitText) & _
                                             ProcessMemoryHelper.ResolveName(43704) & _
                                             ResourceHelper.GetLocalizedString(795, ProcessMemoryHelper.ResolveName(43708)), GlobalState.MessageTitle, _
                                             MessageBoxButtons.YesNo, _
                                             MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If answer = System.Windows.Forms.DialogResult.Yes Then
                SaveFloorLayout()
            Else
                ' Choosing No drops the pending state, so the prompt does not repeat. Controls
                ' keep their on-screen positions while the store stays unchanged.
                _isCursorChanged = False
            End If
        Catch ex As Exception
            GlobalState.LogError(Name & ProcessMemoryHelper.ResolveName(43712), ex.Message, "")
        End Try
    End Sub

    Private Sub SaveFloorLayout() '1. Save the changes
        Try
            ' Only direct children of each tab page are visited. The two prefix checks are
            ' independent, and each records the control's current Location and Size keyed by its
            ' Tag.
            For pageIndex As Integer = 0 To tabFloor.TabPages.Count - 1
                For Each ctrl As Control In tabFloor.TabPages(pageIndex).Controls
                    If ctrl.Name.StartsWith(ProcessMemoryHelper.ResolveName(43716)) Then
                        ' CInt on a Tag that is not numeric throws, which aborts the remaining
                        ' pages and leaves the flag set.
                        _floorLayoutStore.UpdatePlacement(CInt(ctrl.Tag), ctrl.Location, ctrl.Size)
                    End If
                    If ctrl.Name.StartsWith(ProcessMemoryHelper.ResolveName(43720)) Then
                        _floorLayoutStore.InsertPlacement(CInt(ctrl.Tag), ctrl.Location, ctrl.Size)
                    End If
                Next
            Next
            ' The flag is cleared only after every page has been written without error.
            _isCursorChanged = False
        Catch ex As Exception
            GlobalState.LogError(Name & ProcessMemoryHelper.ResolveName(43724), ex.Message, "")
        End Try
    End Sub

    Private Sub WireLabelMouseEvents() '2. to enable the mouse move function
        Try
            ' AddHandler does not skip duplicates, so calling this method twice would run each
            ' handler twice per event.
            AddHandler LabelTopLeft.MouseDown, AddressOf StartCrossCursorMode
            AddHandler CenterLeftLabel.MouseDown, AddressOf StartCrossCursorMode
            AddHandler BottomLeftHandle.MouseDown, AddressOf StartCrossCursorMode
            AddHandler LabelTopMiddle.MouseDown, AddressOf StartCrossCursorMode
            AddHandler BottomMiddleHandle.MouseDown, AddressOf StartCrossCursorMode
            AddHandler LabelTopRight.MouseDown, AddressOf StartCrossCursorMode
            AddHandler CenterRightLabel.MouseDown, AddressOf StartCrossCursorMode
            AddHandler BottomRightHandle.MouseDown, AddressOf StartCrossCursorMode
            ' Releasing the mouse over any handle commits the bounds.
            AddHandler LabelTopLeft.MouseUp, AddressOf CommitButtonBounds
            AddHandler CenterLeftLabel.MouseUp, AddressOf CommitButtonBounds
            AddHandler BottomLeftHandle.MouseUp, AddressOf CommitButtonBounds
            AddHandler LabelTopMiddle.MouseUp, AddressOf CommitButtonBounds
            AddHandler BottomMiddleHandle.MouseUp, AddressOf CommitButtonBounds
            AddHandler LabelTopRight.MouseUp, AddressOf CommitButtonBounds
            AddHandler CenterRightLabel.MouseUp, AddressOf CommitButtonBounds
            AddHandler BottomRightHandle.MouseUp, AddressOf CommitButtonBounds
            ' Each move while dragging feeds the resize.
            AddHandler LabelTopLeft.MouseMove, AddressOf UpdateResizeFromDrag
            AddHandler CenterLeftLabel.MouseMove, AddressOf UpdateResizeFromDrag
            AddHandler BottomLeftHandle.MouseMove, AddressOf UpdateResizeFromDrag
            AddHandler LabelTopMiddle.MouseMove, AddressOf UpdateResizeFromDrag
            AddHandler BottomMiddleHandle.MouseMove, AddressOf UpdateResizeFromDrag
            AddHandler LabelTopRight.MouseMove, AddressOf UpdateResizeFromDrag
            AddHandler CenterRightLabel.MouseMove, AddressOf UpdateResizeFromDrag
            AddHandler BottomRightHandle.MouseMove, AddressOf UpdateResizeFromDrag
        Catch ex As Exception
            GlobalState.LogError(Name & ProcessMemoryHelper.ResolveName(43728), ex.Message, "")
        End Try
    End Sub

#End Region

End Class
