' The form lets the user pick a building, a floor and a unit from chained combo boxes, choose an
' entry in a second list, and then create new entries under that unit. New entries come either
' from a numeric From/To range or from a comma-separated list. Each combo's query reads the
' SelectedValue of the combo before it. Selecting a unit reloads the name list and passes
' ExistingUnits to DataGridHelper; the Make button later reads that dictionary as the set of names
' already taken. CheckTrackFlag gates the change handlers so that selections made during setup do
' not cascade.
Imports App.Core
Imports App.Localization
Imports ComponentFactory.Krypton.Toolkit
Public Class MakeUnitsForm
    ''' <summary>
    ''' Created in the Load handler before SetDefaults runs, because SetDefaults and every later
    ''' handler call into it.
    ''' </summary>
    Dim da As DataGridHelper
    ''' <summary>
    ''' While False, the selection and click handlers return at once, so combo indexes set in code
    ''' do not trigger reloads. It is raised only for the spans where a cascade is wanted.
    ''' </summary>
    Dim CheckTrackFlag As Boolean
    ''' <summary>
    ''' Keys are the names already present for the selected unit, and the Make button checks new
    ''' names against them. The Integer values are not read in this form.
    ''' </summary>
    Dim ExistingUnits As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Opens the form modally, so the caller waits until Me.Close runs or the user dismisses it.
    ''' </summary>
    Public Sub ShowForm()
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' The order matters: SetFloor reads cboBuilding.SelectedValue and SetUnit reads both
    ''' cboBuilding and cboFloor, so each combo must be bound before the next.
    ''' </summary>
    Private Sub SetBuilding()
        Try
            SetBuilding1()
            SetFloor()
            SetUnit()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub SetDefaults()
        Try
            ' The specific-list box and the range controls are never visible together (see
            ' UpdateFromTo), so the box reuses the range label's spot.
            txtSpecificUnit.Location = lblRangeFrom.Location
            SetBuilding()
            btnMakeUnits.Text = ResourceHelper.GetLocalizedString(827, ProcessMemoryHelper.ResolveName(48636))
            btnMakeUnits.Enabled = False
            ' cboUnit was just bound by SetUnit, so this loads the name list for whichever unit
            ' was auto-selected there.
            da.LoadComboItems(cboMicroUnitName, CInt(cboUnit.SelectedValue), ExistingUnits)
            da.FormatGridColumns(0, dgExistingUnits) 'Get Column names for the DataGrid
            GlobalState.LoadSessionDates()
            dtpAddFrom.Value = GlobalState.StartDate
            btnRange.Checked = ButtonCheckState.Checked
            UpdateFromTo(True)
            ' The option buttons and inputs stay disabled until a name with rows in the grid is
            ' chosen.
            setButton(False)
            ' The flag is raised only around this selection, so
            ' cboMicroUnitName_SelectedIndexChanged runs and can load the grid and enable the
            ' buttons. Index 0 is the empty choice across this form, so a list of exactly two
            ' auto-picks its one real entry.
            CheckTrackFlag = True
            If cboMicroUnitName.Items.Count = 2 Then
                cboMicroUnitName.SelectedIndex = 1
            Else
                cboMicroUnitName.SelectedIndex = 0
            End If
            CheckTrackFlag = False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub SetHandlers()
        Try
            AddHandler txtFrom.GotFocus, AddressOf UiHelpers.SelectAllText
            AddHandler txtTo.GotFocus, AddressOf UiHelpers.SelectAllText
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the negation of DataAccess.RecordExists for the given value with "." as the first
    ''' argument. Any exception is logged and makes the result False.
    ''' </summary>
    Public Function IsNotBlankEntry(ByVal tmpStr As Object) As Boolean
        Dim ReturnFlag As Boolean
        Try
            Dim CheckValidString As String
            CheckValidString = "."

            ReturnFlag = Not DataAccess.RecordExists(CheckValidString, CStr(tmpStr), 0)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            ReturnFlag = False
        End Try
        Return ReturnFlag
    End Function

    Private Sub SetFloor()
        Dim strSQL As String = ""
        Try
            strSQL = ProcessMemoryHelper.ResolveName(48644)
            strSQL = strSQL & ProcessMemoryHelper.ResolveName(48648) & cboBuilding.SelectedValue & ProcessMemoryHelper.ResolveName(48652)
            ' With the option on, two further fragments are added, built from PropertyUnitText and
            ' the building id again.
            If GlobalState.IsOptionEnabled Then
                strSQL = strSQL & ProcessMemoryHelper.ResolveName(48656)
                strSQL = strSQL & ProcessMemoryHelper.ResolveName(48660) & GlobalState.PropertyUnitText & ProcessMemoryHelper.ResolveName(48664)
                strSQL = strSQL & ProcessMemoryHelper.ResolveName(48668) & cboBuilding.SelectedValue & ProcessMemoryHelper.ResolveName(48672)
            End If

            ' Setting the floor index below raises cboFloor_SelectedIndexChanged. Once
            ' CheckTrackFlag is True, a building change therefore flows on into SetUnit.
            DataAccess.BindDataGridView(strSQL, cboFloor, True, False)

            If cboFloor.Items.Count = 2 Then
                cboFloor.SelectedIndex = 1
            Else
                cboFloor.SelectedIndex = 0
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    Private Sub SetBuilding1()
        Dim strSQL As String
        Try
            strSQL = "SELECT tblMUnitDetails.MUnit_ID, tblMUnitDetails.MUnit FROM tblMUnitDetails WHERE tblMUnitDetails.MU_Level=1"
            DataAccess.BindDataGridView(strSQL, cboBuilding, True, False)
            ' Only a list of exactly two entries auto-selects a row. With more, the user must
            ' choose, and index 0 stays selected.
            If cboBuilding.Items.Count = 2 Then
                cboBuilding.SelectedIndex = 1
            Else
                cboBuilding.SelectedIndex = 0
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds the unit query in pieces, with the literals 2 and 3 between resolved fragments, then
    ''' adds filters. For example, building 4 and floor 0 appends ") AND
    ''' ((tblMUnitDetails.MU_Lookup2)=4" and then ")", and no floor filter. The finished text is
    ''' wrapped with a prefix holding PropertyUnitText and a trailing fragment.
    ''' </summary>
    Private Sub SetUnit()
        Dim StrSql As String = ""
        Try
            StrSql = ProcessMemoryHelper.ResolveName(48680) & 2 & ProcessMemoryHelper.ResolveName(48684) & 3 & ProcessMemoryHelper.ResolveName(48688)
            If cboBuilding.SelectedValue > 0 Then
                StrSql = StrSql & ") AND ((tblMUnitDetails.MU_Lookup2)=" & cboBuilding.SelectedValue
            End If
            If cboFloor.SelectedValue > 0 Then
                StrSql = StrSql & ") AND ((tblMUnitDetails.MUnit_ID)=" & cboFloor.SelectedValue & ")"
            Else
                StrSql = StrSql & ")"
            End If
            StrSql = ProcessMemoryHelper.ResolveName(48712) & GlobalState.PropertyUnitText & ProcessMemoryHelper.ResolveName(48716) & StrSql
            StrSql = StrSql & ProcessMemoryHelper.ResolveName(48720)

            DataAccess.BindDataGridView(StrSql, cboUnit, False, False)
            ' Unlike the building and floor combos, any list with a real entry selects its first
            ' one, even when there are several.
            If cboUnit.Items.Count > 1 Then
                cboUnit.SelectedIndex = 1
            Else
                cboUnit.SelectedIndex = 0
                ' With no units available, the name list goes back to index 0, which runs its
                ' handler to clear the grid and disable the options. This happens only outside the
                ' setup phase.
                If CheckTrackFlag Then
                    cboMicroUnitName.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub MakeUnitsForm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub frmAddUnits_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Keeps the change handlers silent while SetDefaults binds and selects the combos.
            CheckTrackFlag = False
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized
            SetHandlers()
            da = New DataGridHelper
            SetDefaults()
            SetText()
            ' From here on, user selections cascade through the building, floor, unit and name
            ' handlers.
            CheckTrackFlag = True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnMakeUnits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMakeUnits.Click
        ' Keys of SpecificUnits count up from 1 in the order the new names were accepted.
        Dim ct As Integer = 1
        Dim ErrNCW As String = ""
        Dim SpecificUnits As Dictionary(Of Integer, String)
        SpecificUnits = New Dictionary(Of Integer, String)

        Try
            ' Index 0 is the empty choice, so no real unit is selected.
            If cboUnit.SelectedIndex = 0 Then
                zaldetiaMsgBox.Show(Replace(ProcessMemoryHelper.ResolveName(48724), "#~!", GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                cboUnit.Focus()
                Exit Sub
            End If
            If btnRange.Checked = ButtonCheckState.Checked Then
                If Trim(txtFrom.Text) = "" Or Trim(txtTo.Text) = "" Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(830, ProcessMemoryHelper.ResolveName(48732)) & GlobalState.MicroUnitLabel & ResourceHelper.GetLocalizedString(831, ProcessMemoryHelper.ResolveName(48736)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtFrom.Focus()
                    Exit Sub
                End If
                ' Input is limited by the KeyPress handlers. If the text still fails CInt, the
                ' exception is logged by the Catch below and the form stays open.
                If CInt(Trim(txtFrom.Text)) > CInt(Trim(txtTo.Text)) Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(704, ProcessMemoryHelper.ResolveName(48740)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtTo.Focus()
                    Exit Sub
                End If
                Dim tmpFrom As Integer = CInt(Val(txtFrom.Text))
                Dim tmpTo As Integer = CInt(Val(txtTo.Text))
                ' Walks every number from From to To inclusive. For example, 3 to 5 with "4"
                ' already taken gives ErrNCW "4, " and SpecificUnits {1:"3", 2:"5"}. Str puts a
                ' leading space before positive numbers, which Trim removes before lookup.
                Dim c As Integer = tmpFrom
                Do While c <= tmpTo
                    If ExistingUnits.ContainsKey(Trim(Str(c))) Then
                        ErrNCW = ErrNCW & Trim(Str(c)) & ", "
                    Else
                        SpecificUnits.Add(ct, Trim(Str(c)))
                        ct = ct + 1
                    End If
                    c = c + 1
                Loop
            ElseIf btnSpecificMicroUnit.Checked = ButtonCheckState.Checked Then
                If txtSpecificUnit.Text = "" Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(830, ProcessMemoryHelper.ResolveName(48748)) & GlobalState.MicroUnitLabel & ResourceHelper.GetLocalizedString(831, ProcessMemoryHelper.ResolveName(48752)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtSpecificUnit.Focus()
                    Exit Sub
                End If
                Dim strtmp() As String
                ' Pieces are trimmed, so "5, 5" holds "5" twice, which the duplicate check
                ' and the ExistingUnits lookup treat as the same.
                strtmp = Split(Trim(txtSpecificUnit.Text), ",")
                Dim c As Integer = 0
                For c = 0 To UBound(strtmp)
                    strtmp(c) = Trim(strtmp(c))
                Next
                Dim d As Integer
                ' Each piece is compared with every other piece. The last index is skipped as c
                ' because it has already been compared as d, and a single piece skips the check.
                ' The comparison is exact text, so "05" and "5" count as different.
                For c = 0 To UBound(strtmp)
                    If strtmp.Length > 1 Then
                        If c < (strtmp.Length - 1) Then
                            For d = 0 To UBound(strtmp)
                                If c = d Then
                                    'Don't check if they are equal = 1 = 1 true
                                Else
                                    If strtmp(c) = strtmp(d) Then
                                        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(706, ProcessMemoryHelper.ResolveName(48760)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        txtSpecificUnit.Focus()
                                        Exit Sub
                                    End If
                                End If
                            Next
                        End If
                    End If
                    If ExistingUnits.ContainsKey(strtmp(c)) Then
                        ErrNCW = ErrNCW & strtmp(c) & ", "
                    Else
                        SpecificUnits.Add(ct, strtmp(c))
                        ct = ct + 1
                    End If
                Next
            End If

            ' Any clash cancels the whole batch, so nothing is inserted even for the names that
            ' were free.
            If ErrNCW <> "" Then
                ' Drops the trailing ", ". For example, "4, 7, " becomes "4, 7".
                ErrNCW = ErrNCW.Substring(0, Len(ErrNCW) - 2)
                If btnRange.Checked = ButtonCheckState.Checked Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(832, ProcessMemoryHelper.ResolveName(48768)) & GlobalState.MicroUnitLabel & ResourceHelper.GetLocalizedString(833, ProcessMemoryHelper.ResolveName(48772)) & ProcessMemoryHelper.ResolveName(48776) & ErrNCW & ProcessMemoryHelper.ResolveName(48780) & ResourceHelper.GetLocalizedString(707, ProcessMemoryHelper.ResolveName(48784)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(832, ProcessMemoryHelper.ResolveName(48788)) & GlobalState.MicroUnitLabel & ResourceHelper.GetLocalizedString(833, ProcessMemoryHelper.ResolveName(48792)) & ProcessMemoryHelper.ResolveName(48796) & ErrNCW & ProcessMemoryHelper.ResolveName(48800) & ResourceHelper.GetLocalizedString(834, ProcessMemoryHelper.ResolveName(48804)) & GlobalState.MicroUnitLabel & ResourceHelper.GetLocalizedString(835, ProcessMemoryHelper.ResolveName(48808)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                Exit Sub
            End If

            If SpecificUnits.Count > 0 Then
                ' The new names are stored against the chosen name-list entry and the chosen unit.
                Dim MUnitDetail_ID As Integer = CInt(cboMicroUnitName.SelectedValue)
                da.InsertMicroUnits(SpecificUnits, MUnitDetail_ID, CInt(cboUnit.SelectedValue))
            End If
            ' The form closes after a successful pass, whether or not anything was inserted.
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboMicroUnitName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMicroUnitName.SelectedIndexChanged
        Try
            ' Besides the setup guard, a True GlobalState.IsCustomized turns this handler off
            ' completely.
            If CheckTrackFlag = False Or GlobalState.IsCustomized Then Exit Sub
            If cboMicroUnitName.SelectedIndex > 0 Then
                da.FormatGridColumns(CInt(cboMicroUnitName.SelectedValue), dgExistingUnits)
                ' A name whose grid comes back empty leaves the buttons as they were.
                If dgExistingUnits.Rows.Count > 0 Then
                    setButton(True)
                End If
            Else
                da.FormatGridColumns(0, dgExistingUnits) 'Get Column names for the DataGrid
                ' Returning to the empty choice resets the mode to Range and locks the inputs.
                btnRange.Checked = ButtonCheckState.Checked
                setButton(False)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The two check buttons take the ButtonEnabled enum, while the text boxes and Make button take
    ''' the Boolean directly. txtSpecificUnit is not toggled here.
    ''' </summary>
    Private Sub setButton(ByVal var As Boolean)
        Try
            If var = True Then
                btnRange.Enabled = ButtonEnabled.[True]
                btnSpecificMicroUnit.Enabled = ButtonEnabled.[True]
            Else
                btnRange.Enabled = ButtonEnabled.[False]
                btnSpecificMicroUnit.Enabled = ButtonEnabled.[False]
            End If
            txtFrom.Enabled = var
            txtTo.Enabled = var
            btnMakeUnits.Enabled = var
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' True shows the range controls and False shows the specific-list box. The inputs of the mode
    ''' being shown are cleared and the header text is reset. The Make button is enabled from the
    ''' grid row count, separately from setButton.
    ''' </summary>
    Private Sub UpdateFromTo(ByVal var As Boolean)
        Try
            txtSpecificUnit.Visible = Not var
            lblRangeFrom.Visible = var
            txtFrom.Visible = var
            lblRangeTo.Visible = var
            txtTo.Visible = var
            If dgExistingUnits.Rows.Count > 0 Then
                btnMakeUnits.Enabled = True
            Else
                btnMakeUnits.Enabled = False
            End If
            If var Then
                txtFrom.Text = ""
                txtTo.Text = ""
                hgOptions.ValuesSecondary.Description = ResourceHelper.GetLocalizedString(836, ProcessMemoryHelper.ResolveName(48812))
            Else
                txtSpecificUnit.Text = ""
                hgOptions.ValuesSecondary.Description = ResourceHelper.GetLocalizedString(837, ProcessMemoryHelper.ResolveName(48816))
            End If
            ' Fills the "#~!" token in the chosen description with the current item label.
            hgOptions.ValuesSecondary.Description = Replace(hgOptions.ValuesSecondary.Description.ToString, "#~!", GlobalState.MicroUnitLabel)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnSpecificMicroUnit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpecificMicroUnit.Click
        Try
            If CheckTrackFlag = False Then Exit Sub
            ' The two buttons act as a pair: checking one always unchecks the other, so the Make
            ' handler sees exactly one mode.
            btnRange.Checked = ButtonCheckState.Unchecked
            btnSpecificMicroUnit.Checked = ButtonCheckState.Checked
            If btnSpecificMicroUnit.Checked = ButtonCheckState.Checked Then
                txtSpecificUnit.Focus()
                UpdateFromTo(False)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnRange_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles btnRange.Click
        Try
            If CheckTrackFlag = False Then Exit Sub
            ' Same pairing as the specific-list handler, in reverse. The If below always holds
            ' because the state was just set.
            btnRange.Checked = ButtonCheckState.Checked
            btnSpecificMicroUnit.Checked = ButtonCheckState.Unchecked
            If btnRange.Checked = ButtonCheckState.Checked Then
                txtFrom.Focus()
                UpdateFromTo(True)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboUnit_SelectedIndexChanged(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles cboUnit.SelectedIndexChanged
        Try
            If CheckTrackFlag = False Then Exit Sub
            ' Reloads the name list for the new unit, passing ExistingUnits as well.
            da.LoadComboItems(cboMicroUnitName, CInt(cboUnit.SelectedValue), ExistingUnits)
            If cboMicroUnitName.Items.Count > 1 Then
                cboMicroUnitName.SelectedIndex = 1
            Else
                cboMicroUnitName.SelectedIndex = 0

                ' A direct call makes the reset run even when the index was already 0 and no
                ' change event was raised.
                Call cboMicroUnitName_SelectedIndexChanged(sender, e)
            End If
            ' The count leaves out the index-0 entry. For example, four items give the heading "3"
            ' followed by the localized text.
            hgRight.ValuesSecondary.Heading = (cboMicroUnitName.Items.Count - 1).ToString & ResourceHelper.GetLocalizedString(838, ProcessMemoryHelper.ResolveName(48824))
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub txtFrom_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFrom.KeyPress
        Try
            ' Setting Handled to True drops the key, so the helper's result decides which
            ' characters reach the box.
            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtFrom, False, False, False)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub txtTo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTo.KeyPress
        Try
            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtTo, False, False, False)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboBuilding_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBuilding.SelectedIndexChanged
        Try
            ' A building change rebinds the floors. The floor selection made there then rebinds
            ' the units, which in turn reloads the name list.
            If CheckTrackFlag = False Or GlobalState.IsCustomized Then Exit Sub
            SetFloor()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub


    Private Sub cboFloor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFloor.SelectedIndexChanged
        If CheckTrackFlag = False Or GlobalState.IsCustomized Then Exit Sub
        SetUnit()
    End Sub

    ''' <summary>
    ''' Replaces placeholder tokens in the designer text with the configured labels. It runs after
    ''' SetDefaults, once the controls hold their design-time text.
    ''' </summary>
    Private Sub SetText()
        Me.Text = Replace(Me.Text, "@)", GlobalState.MicroUnitLabel)
        hgLeft.ValuesPrimary.Heading = Replace(hgLeft.ValuesPrimary.Heading, "@!", GlobalState.MicroUnitLabel)
        hgRight.ValuesPrimary.Heading = Replace(hgRight.ValuesPrimary.Heading, "@+", GlobalState.MicroUnitLabel)
        ' After the replacement, the label keeps only its first five characters.
        lblMicroUnit.Text = Mid(Replace(lblMicroUnit.Text, ProcessMemoryHelper.ResolveName(48840), GlobalState.MicroUnitLabel), 1, 5)
        btnSpecificMicroUnit.Text = Replace(btnSpecificMicroUnit.Text, ProcessMemoryHelper.ResolveName(48844), GlobalState.MicroUnitLabel)
        btnMakeUnits.Text = Replace(btnMakeUnits.Text, ProcessMemoryHelper.ResolveName(48848), GlobalState.MicroUnitLabel)
        lblUnit.Text = Replace(lblUnit.Text, ProcessMemoryHelper.ResolveName(48852), GlobalState.PropertyUnitText)
    End Sub
End Class
