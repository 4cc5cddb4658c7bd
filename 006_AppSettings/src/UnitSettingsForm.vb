' Edits one unit's settings in a property grid, as either a UnitModel or a NonRentalUnit, chosen
' by comparing the edit mode string with a resolved name. The caller sets the window location,
' unit id and edit mode through the setter methods before the form loads. Form_Load builds the
' object from the unit id, gives it the stored location and hands it to pgSettings. In the
' UnitModel branch it also fills cboUnitName with units filtered by the model's floor and
' building, and picking another entry rebuilds the model for that id. The two save buttons persist
' the object and report failures through localized messages, while _cancelled tells the caller
' whether the user backed out.
Imports ComponentFactory
Imports ComponentFactory.Krypton.Ribbon
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIA.DataFunctions
Imports ZALDETIA.Forms
Imports ZALDETIA.IO
Imports System.Drawing
Imports System.ComponentModel
Imports App.Localization
''' <summary>
''' Property Designer: Units Item
''' </summary>
''' <remarks></remarks>
Public Class UnitSettingsForm
#Region " Member Variables. "

    ''' <summary>
    ''' Set in the UnitModel branch of Form_Load and again on each combo pick; cleared when the form
    ''' closes, which pgSettings_PropertyValueChanged relies on to ignore edits in the other mode.
    ''' </summary>
    Private m_eUnitCategory As UnitModel
    Private m_iUnitID As Integer
    Private m_sSQL As String
    ''' <summary>
    ''' Copied into the edited object at load; in the UnitModel branch a combo pick overwrites it
    ''' with the newly loaded unit's location.
    ''' </summary>
    Private m_p_pt As Point
    ''' <summary>
    ''' Public so the caller can read it after the form closes; only Cancel sets it True, while load
    ''' and every successful save reset it to False.
    ''' </summary>
    Public _cancelled As Boolean
    Private m_bTabSelected As Boolean
    ''' <summary>
    ''' Edited object whenever the edit mode does not match the resolved name in Form_Load.
    ''' </summary>
    Private m_objTabObject As NonRentalUnit
    Private m_sCategoryType As String
    ''' <summary>
    ''' Stays False during Form_Load so the SelectedIndexChanged events raised while binding and
    ''' preselecting the combo do not rebuild the model; set True only once load has finished
    ''' without an exception.
    ''' </summary>
    Private m_bCboButton As Boolean

#End Region

#Region " Properties "

    ''' <summary>
    ''' Current location of the upper left corner of the window.
    ''' </summary>
    Public Function GetWindowLocation() As Point
        Return m_p_pt
    End Function

    ''' <summary>
    ''' Must be called before the form loads, because Form_Load copies this value into whichever
    ''' object it creates.
    ''' </summary>
    Public Sub SetWindowLocation(ByVal value As Point)
        m_p_pt = value
    End Sub

    Public Function GetUnitId() As Integer
        Return m_iUnitID
    End Function

    ''' <summary>
    ''' Read once in Form_Load to construct the edited object, so setting it after load has no
    ''' effect on the grid.
    ''' </summary>
    Public Sub SetUnitId(ByVal value As Integer)
        m_iUnitID = value
    End Sub

    Public Function GetEditMode() As String
        Return m_sCategoryType
    End Function

    ''' <summary>
    ''' Any value other than the resolved name compared in Form_Load sends the form down the
    ''' NonRentalUnit path.
    ''' </summary>
    Public Sub SetEditMode(ByVal value As String)
        m_sCategoryType = value
    End Sub

#End Region

#Region " Events "

    ''' <summary>
    ''' Runs on every activation, not just the first, so the form is forced visible and to the front
    ''' each time.
    ''' </summary>
    Private Sub Form_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Visible = True
        Me.BringToFront()
    End Sub

    Private Sub Form_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        m_eUnitCategory = Nothing
    End Sub

    ''' <summary>
    ''' Resets the result flags, fixes the caption, then builds and shows the object for the chosen
    ''' mode.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            AllowFormChrome = GlobalState.IsInitialized
            _cancelled = False
            m_bTabSelected = False
            SetFormCaption()
            If m_sCategoryType = ProcessMemoryHelper.ResolveName(67732) Then
                m_eUnitCategory = New UnitModel(m_iUnitID)
                ' The list is bound before SelectedValue is set so the unit id can match an
                ' existing entry.
                LoadUnitList(m_eUnitCategory.BuildingId, m_eUnitCategory.FloorId)
                cboUnitName.SelectedValue = m_iUnitID
                ' Applied after construction so the caller's location replaces whatever the
                ' constructor loaded.
                m_eUnitCategory.Location = m_p_pt
                pgSettings.SelectedObject = m_eUnitCategory
                pgSettings.Refresh()
            Else
                m_objTabObject = New NonRentalUnit(m_iUnitID)
                m_objTabObject.Location = m_p_pt
                pgSettings.SelectedObject = m_objTabObject
                pgSettings.Refresh()
            End If
            ' All three grid colors come from the same Office 2007 Blue header background so the
            ' grid blends with the Krypton header styling.
            pgSettings.BackColor = KryptonManager.PaletteOffice2007Blue.GetBackColor1(PaletteBackStyle.HeaderPrimary, PaletteState.Normal)
            pgSettings.HelpBackColor = KryptonManager.PaletteOffice2007Blue.GetBackColor1(PaletteBackStyle.HeaderPrimary, PaletteState.Normal)
            pgSettings.LineColor = KryptonManager.PaletteOffice2007Blue.GetBackColor1(PaletteBackStyle.HeaderPrimary, PaletteState.Normal)
            m_bCboButton = True
        Catch ex As Exception
            ' Any failure is only logged, leaving the form open with whatever state was reached
            ' and the combo handler still disabled.
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        _cancelled = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves and keeps the form open; on failure an empty Name selects message 1042, any other
    ''' failure message 1043, with the resolved placeholder replaced by the unit text.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            Dim sMsg As String
            If m_sCategoryType = ProcessMemoryHelper.ResolveName(67736) Then
                If Not m_eUnitCategory.SaveUnit(m_sSQL, False) Then
                    If m_eUnitCategory.Name = "" Then
                        sMsg = ResourceHelper.GetLocalizedString(1042, ProcessMemoryHelper.ResolveName(67740))
                        zaldetiaMsgBox.Show(Replace(sMsg, ProcessMemoryHelper.ResolveName(67744), GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                    sMsg = ResourceHelper.GetLocalizedString(1043, ProcessMemoryHelper.ResolveName(67748))
                    zaldetiaMsgBox.Show(Replace(sMsg, ProcessMemoryHelper.ResolveName(67752), GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            ElseIf Not m_objTabObject.Save(m_sSQL, False) Then
                If m_objTabObject.Name = "" Then
                    sMsg = ResourceHelper.GetLocalizedString(1042, ProcessMemoryHelper.ResolveName(67756))
                    zaldetiaMsgBox.Show(Replace(sMsg, ProcessMemoryHelper.ResolveName(67760), GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                sMsg = ResourceHelper.GetLocalizedString(1043, ProcessMemoryHelper.ResolveName(67764))
                zaldetiaMsgBox.Show(Replace(sMsg, ProcessMemoryHelper.ResolveName(67768), GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Success shows a confirmation but does not close the form.
            _cancelled = False
            m_bTabSelected = False
            zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(67772), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' In the non-matching mode any change of selected grid row marks the object to save its image;
    ''' the matching branch does nothing.
    ''' </summary>
    Private Sub pgSettings_SelectedGridItemChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.SelectedGridItemChangedEventArgs) Handles pgSettings.SelectedGridItemChanged
        If m_sCategoryType = ProcessMemoryHelper.ResolveName(67776) Then
        Else
            m_objTabObject.SavesImage = True
        End If
    End Sub

    Private Sub SetFormCaption()
        Try
            ' Runs on each load, replacing the resolved placeholder token in the designer caption
            ' with the configured unit text.
            Me.Text = Replace(Me.Text, ProcessMemoryHelper.ResolveName(67780), GlobalState.PropertyUnitText)
        Catch ex As Exception
            GlobalState.LogError(Me.Text & ProcessMemoryHelper.ResolveName(67784) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub

    Private Sub pgSettings_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles pgSettings.PropertyValueChanged
        ' Only the UnitModel branch sets this field, so edits made in the other mode are ignored
        ' here.
        If m_eUnitCategory Is Nothing Then Exit Sub
        If e.ChangedItem.Label = ProcessMemoryHelper.ResolveName(67788) Then
            m_eUnitCategory.ImageDirty = True
        ElseIf e.ChangedItem.Label = ProcessMemoryHelper.ResolveName(67792) AndAlso Not GlobalState.IsMicroUnitEnabled Then
            m_eUnitCategory.IsMicroUnit = False
        End If
    End Sub

    ''' <summary>
    ''' Same save and message logic as btnSave_Click, but on success it closes without a
    ''' confirmation message.
    ''' </summary>
    Private Sub btnSaveClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Try
            Dim sMsg As String
            If m_sCategoryType = ProcessMemoryHelper.ResolveName(67796) Then
                If Not m_eUnitCategory.SaveUnit(m_sSQL, False) Then
                    If m_eUnitCategory.Name = "" Then
                        sMsg = ResourceHelper.GetLocalizedString(1042, ProcessMemoryHelper.ResolveName(67800))
                        zaldetiaMsgBox.Show(Replace(sMsg, ProcessMemoryHelper.ResolveName(67804), GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                    sMsg = ResourceHelper.GetLocalizedString(1043, ProcessMemoryHelper.ResolveName(67808))
                    zaldetiaMsgBox.Show(Replace(sMsg, ProcessMemoryHelper.ResolveName(67812), GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            ElseIf Not m_objTabObject.Save(m_sSQL, False) Then
                If m_objTabObject.Name = "" Then
                    sMsg = ResourceHelper.GetLocalizedString(1042, ProcessMemoryHelper.ResolveName(67816))
                    zaldetiaMsgBox.Show(Replace(sMsg, ProcessMemoryHelper.ResolveName(67820), GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                sMsg = ResourceHelper.GetLocalizedString(1043, ProcessMemoryHelper.ResolveName(67824))
                zaldetiaMsgBox.Show(Replace(sMsg, ProcessMemoryHelper.ResolveName(67828), GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            _cancelled = False
            m_bTabSelected = False
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Two scalar counts against one source decide which filters apply. Example: one floor and one
    ''' building gives the base query with floor ordering and a filter on floorId only; three floors
    ''' and two buildings adds both extra fragments, both orderings and both filters; zero floors
    ''' drops every floor fragment.
    ''' </summary>
    Private Sub LoadUnitList(ByVal buildingId As Integer, ByVal floorId As Integer)
        Dim iBuildingCount, iFloorCount As Integer
        Dim sSource As String
        Dim sSQL As String = ""
        sSource = ""
        Dim sOrderBy As String = ""
        Try
            sSource = ProcessMemoryHelper.ResolveName(67832)
            iFloorCount = DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(67836), sSource)
            iBuildingCount = DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(67840), sSource)
            sSQL = ProcessMemoryHelper.ResolveName(67844)
            If iFloorCount >= 1 Then
                ' The extra floor fragment is added only for more than one floor, while floor
                ' ordering and filtering apply from one floor upward.
                If iFloorCount <> 1 Then
                    sSQL &= ProcessMemoryHelper.ResolveName(67848)
                End If
                sOrderBy = ProcessMemoryHelper.ResolveName(67852)
            End If
            If iBuildingCount > 1 Then
                sSQL &= ProcessMemoryHelper.ResolveName(67856)
                sOrderBy &= ProcessMemoryHelper.ResolveName(67860)
            End If
            ' The order-by text sits between two fixed fragments; the floor and building filters
            ' are appended after it.
            sSQL = sSQL & ProcessMemoryHelper.ResolveName(67864) & sOrderBy & ProcessMemoryHelper.ResolveName(67868)
            If iFloorCount >= 1 Then
                sSQL = sSQL & ProcessMemoryHelper.ResolveName(67872) & CStr(floorId) & ""
            End If
            If iBuildingCount > 1 Then
                sSQL = sSQL & ProcessMemoryHelper.ResolveName(67876) & CStr(buildingId) & ProcessMemoryHelper.ResolveName(67880)
            End If
            ' The finished query feeds the unit combo, whose SelectedValue is later read as a unit
            ' id.
            DataAccess.BindDataGridView(sSQL, cboUnitName, False, False)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(67884), ex.Message, "")
        End Try
    End Sub

    Private Sub cboUnitName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnitName.SelectedIndexChanged
        Dim iUnitID As Integer = 0
        Try
            ' Ignores changes until Form_Load has finished its initial binding and selection.
            If m_bCboButton Then
                iUnitID = CInt(cboUnitName.SelectedValue)
                If m_sCategoryType = ProcessMemoryHelper.ResolveName(67888) Then
                    ' Rebuilds the model for the picked id and takes that unit's stored location,
                    ' rather than keeping the location passed in by the caller.
                    m_eUnitCategory = New UnitModel(iUnitID)
                    m_p_pt = m_eUnitCategory.Location
                    pgSettings.SelectedObject = m_eUnitCategory
                    pgSettings.Refresh()
                End If
            End If
        Catch ex As Exception
            ' Any failure here, including a selected value that cannot convert to Integer, is
            ' logged and leaves the grid showing the previous unit.
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(67892), ex.Message, "")
        End Try
    End Sub

#End Region

End Class
