' Drives the group grid and unit grid of the group booking form. The filter buttons reload the
' group list. Selecting a group loads its units and sets edit mode from SalesHelpers. Clicking a
' unit refreshes which action buttons are offered. The unit edit button reads the selected unit's
' status column "fuid" to push group, document, queue and box values into TapeChartForm, sets the
' shared business date in AppState, hands off to TapeChartForm.ApplyFloorSelection, and then
' reloads the units and reselects the same row position. Almost every method reports exceptions
' through AppState.HandleError instead of rethrowing them.
#Region "Imports"

Imports ELTETIX.Libraries.Enumerations
Imports ComponentFactory.Krypton.Toolkit

#End Region



Partial Public Class GroupBookingForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Private Declarations"

#End Region


#Region "Private Methods"

    ''' <summary>
    ''' Shared handler for the three group filter toggles. It unchecks all three and then checks
    ''' only the clicked one, so exactly one filter appears active. Afterwards it selects the first
    ''' group row when the reload returned any.
    ''' </summary>
    Private Sub OnFormLoad2(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpenGroup.Click, btnAllGroup.Click, btnCheckOutGroup.Click
        Try
            ClearInputFields()

            btnAllGroup.Checked = ButtonCheckState.Unchecked
            btnOpenGroup.Checked = ButtonCheckState.Unchecked
            btnCheckOutGroup.Checked = ButtonCheckState.Unchecked
            '-- set the checked value then the next time the process runs, fill the group and list control records based on current settings.
            sender.Checked = ButtonCheckState.Checked
            ' Maps each button to its ResetAndLoadGroups argument: All is 2, Open is 0 and Check
            ' Out is 1. A sender matching none of them reloads nothing after the fields were
            ' cleared.
            Select Case sender.UniqueName
                Case btnAllGroup.UniqueName
                    ResetAndLoadGroups(2)
                Case btnOpenGroup.UniqueName
                    ResetAndLoadGroups(0)
                Case btnCheckOutGroup.UniqueName
                    ResetAndLoadGroups(1)
            End Select

            'set the active grid back to the group grid.
            If dgGroup.Rows.Count > 0 Then
                dgGroup.Rows(0).Selected = True
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "   btnAllClick Event Error.... ", ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Writes fixed keys of _groupNames as strings: key 116 gets "-1" and the other ten keys get
    ''' "0". It runs on every group selection, right before _groupNames is passed to
    ''' ExecuteSaveProcedure, so each call starts from these same values.
    ''' </summary>
    Private Sub InitStatusLookup()
        _groupNames.Item(116) = CStr(-1)
        _groupNames.Item(117) = CStr(0)
        _groupNames.Item(180) = CStr(0)
        _groupNames.Item(182) = CStr(0)
        _groupNames.Item(118) = CStr(0)
        _groupNames.Item(184) = CStr(0)
        _groupNames.Item(186) = CStr(0)
        _groupNames.Item(185) = CStr(0)
        _groupNames.Item(187) = CStr(0)
        _groupNames.Item(183) = CStr(0)
        _groupNames.Item(181) = CStr(0)

    End Sub


    Private Sub OnGroupSelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgGroup.SelectionChanged
        Try

            ' Edit mode is left untouched on these early exits. It is only reset to False once a
            ' row is actually selected.
            If AppState.IsNoneSelected Then Exit Sub

            '---- fix for not clicking on the row at all---
            If dgGroup.SelectedRows.Count = 0 Then
                Exit Sub
            End If

            ' Cleared first so that edit mode stays False if loading the units or the save
            ' procedure throws.
            _isEditMode = False

            If dgGroup.RowCount > 0 Then
                Me.LoadUnits(CInt(dgGroup.SelectedRows.Item(0).Cells(0).Value))

                Me.InitStatusLookup()
                ' The group id is read from the first cell of the selected group row, the same
                ' value used to load the units just above.
                Me._isEditMode = SalesHelpers.ExecuteSaveProcedure(CInt(dgGroup.SelectedRows.Item(0).Cells(0).Value), Me._groupNames, 0, 0)

            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "   dgGroup.SelectionChanged Event Error.... ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the selected unit in TapeChartForm. ReadUnitStatus prepares the chart and reports an
    ''' id, which is passed as the button's Tag. The business date comes from the row, or from the
    ''' Bates range lookup when one exists. After the hand-off, the unit list is reloaded and the
    ''' same row position is selected again.
    ''' </summary>
    Private Sub OnUnitEditClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnUnitEdit.Click
        Dim batesParams As Dictionary(Of String, String) = Nothing
        Dim rowIndex, unitYear, unitId As Integer
        Dim result As String = ""
        Try
            batesParams = New Dictionary(Of String, String)

            If btnUnitEdit.Enabled = ButtonEnabled.False Then Exit Sub
            If dgUnits.SelectedRows.Count = 0 Then
                Exit Sub
            End If

            ' The index is captured now because LoadUnits below rebuilds the grid, and
            ' SelectRowAndCell restores this position afterwards.
            rowIndex = dgUnits.SelectedRows.Item(0).Index
            ReadUnitStatus(unitId)

            ' Only a positive id is passed on; zero or a negative id becomes -1 in the Tag.
            If unitId > 0 Then
                sender.Tag = unitId
            Else
                sender.Tag = -1
            End If

            unitYear = CInt(dgUnits.SelectedRows.Item(0).Cells("Year").Value)

            ' The round trip through a short date string drops the time part, so only the calendar
            ' date is kept.
            AppState.LastBusinessDate = CDate(CDate(dgUnits.SelectedRows.Item(0).Cells("Date").Value).Date.ToShortDateString)

            If Not IsDBNull(dgUnits.SelectedRows.Item(0).Cells("BatesNo").Value) Then
                ' The Bates lookup runs only when the row has a Bates number and a positive
                ' batesid. A blank result keeps the row's own date.
                If dgUnits.SelectedRows.Item(0).Cells("batesid").Value > 0 Then
                    batesParams.Clear()
                    batesParams.Add("batesno", CStr(dgUnits.SelectedRows.Item(0).Cells("BatesNo").Value))

                    ' The variable first holds the query name passed to ExecuteScalarString, and
                    ' is then overwritten with the query's result.
                    result = "Get Original Bates Number Range String"
                    result = DatabaseModule.ExecuteScalarString(result, batesParams)
                    If result.Trim <> "" Then
                        AppState.LastBusinessDate = CDate(CDate(DateFormatting.FormatDate(result, True, True, True)).Date.ToShortDateString)
                    End If
                End If
            End If

            AppState.BusinessDateText = DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)
            'give the main form the id and selected row.
            My.Forms.TapeChartForm.ApplyFloorSelection(sender, e)

            'call the default fill of the open and closed group.
            If dgGroup.SelectedRows.Count > 0 Then
                Me.LoadUnits(CInt(dgGroup.SelectedRows.Item(0).Cells(0).Value))
            End If

            SalesHelpers.SelectRowAndCell(dgUnits, rowIndex)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "   btnUnitEdit.Click Event Error.... ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Branches on the row's "fuid" status to choose group, document, queue and box ids and the id
    ''' returned by reference. It then configures TapeChartForm. A status matching no branch leaves
    ''' all ids at 0 and selectedId unchanged.
    ''' </summary>
    Private Sub ReadUnitStatus(ByRef selectedId As Integer)
        Dim iGroupID, iQueueID, iDocumentID, iInventoryBoxID As Integer
        Try
            'just get the row and try to set the id on it. 
            If gEnumUnitStatus.OPNU = dgUnits.SelectedRows.Item(0).Cells("fuid").Value Then
                iGroupID = CInt(dgUnits.SelectedRows.Item(0).Cells("groupcontent").Value)
                iDocumentID = -1
                iQueueID = -1
                iInventoryBoxID = CInt(Val(dgUnits.SelectedRows.Item(0).Cells("boxid").Value))
                selectedId = -1
                ' An ActiveRequestCount of 1 or 5 is kept as is; any other value becomes 7 here
                ' and 3 in the DigV branch.
                If AppState.ActiveRequestCount = 1 Or AppState.ActiveRequestCount = 5 Then
                Else
                    AppState.ActiveRequestCount = 7
                End If
            ElseIf gEnumUnitStatus.DigV = dgUnits.SelectedRows.Item(0).Cells("fuid").Value Then
                iGroupID = -1
                iDocumentID = CInt(dgUnits.SelectedRows.Item(0).Cells("documentid").Value)
                iQueueID = -1
                ' For DigV rows the returned id is the queue id, while iQueueID itself stays -1,
                ' so the document path below is taken.
                selectedId = CInt(Val(dgUnits.SelectedRows.Item(0).Cells("queueid").Value))
                If AppState.ActiveRequestCount = 1 Or AppState.ActiveRequestCount = 5 Then
                Else
                    AppState.ActiveRequestCount = 3
                End If
            ElseIf gEnumUnitStatus.NWID = dgUnits.SelectedRows.Item(0).Cells("fuid").Value Or gEnumUnitStatus.FRLB = dgUnits.SelectedRows.Item(0).Cells("fuid").Value Or gEnumUnitStatus.EXDoc = dgUnits.SelectedRows.Item(0).Cells("fuid").Value Then
                iGroupID = CInt(IIf(dgUnits.SelectedRows.Item(0).Cells("groupcontent").Value Is DBNull.Value, -1, dgUnits.SelectedRows.Item(0).Cells("groupcontent").Value))
                iDocumentID = CInt(IIf(dgUnits.SelectedRows.Item(0).Cells("documentid").Value Is DBNull.Value, -1, dgUnits.SelectedRows.Item(0).Cells("documentid").Value))
                ' Only this branch can set a positive queue id. When it does, the method returns
                ' right after setting the column count and page size.
                iQueueID = CInt(dgUnits.SelectedRows.Item(0).Cells("queueid").Value)
                selectedId = CInt(Val(dgUnits.SelectedRows.Item(0).Cells("boxid").Value))
            End If
            My.Forms.TapeChartForm.SetColumnCount(iGroupID)
            My.Forms.TapeChartForm.SetPageSize(iDocumentID)
            If iQueueID > 0 Then Exit Sub
            ' Example: a DigV row with documentid 12 and queueid 4 sets ActiveDay to 4 and the row
            ' count from DigV. A row without a document goes to SetMaxRetries with its box id
            ' instead.
            If iDocumentID > 0 Then
                My.Forms.TapeChartForm.ActiveDay = selectedId
                My.Forms.TapeChartForm.SetRowCount(gEnumUnitStatus.DigV)
            Else
                My.Forms.TapeChartForm.SetMaxRetries(iInventoryBoxID)
            End If


        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "   GetDataParms Error.... ", ex.Message, "")
        End Try
    End Sub

    Private Sub OnUnitCellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgUnits.CellClick
        Try
            ' Button states are refreshed on a click only when _isChanged is set and the grid has
            ' rows.
            If _isChanged = False Then Exit Sub
            If dgUnits.RowCount = 0 Then
                Exit Sub
            End If

            Me.RefreshButtonStates()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "   dgUnits.CellClick Event Error.... ", ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Enables or disables the unit action buttons and sets the operation caption from the selected
    ''' unit's status.
    ''' </summary>
    Private Sub RefreshButtonStates()

        Try
            If dgUnits.RowCount = 0 Or dgUnits.SelectedRows.Count = 0 Then
                Exit Sub
            End If
            ' Stay information follows the logging flag, but the OPNU and EXDoc branches below
            ' turn it off again.
            If AppState.IsLogEnabled Then
                btnStayInformation.Enabled = ButtonEnabled.True
            Else
                btnStayInformation.Enabled = ButtonEnabled.False
            End If

            ' Both cancel buttons are enabled only for DigV or OPNU units and only when
            ' OrganizationType is 1.
            If gEnumUnitStatus.DigV = dgUnits.SelectedRows.Item(0).Cells("fuid").Value Or gEnumUnitStatus.OPNU = dgUnits.SelectedRows.Item(0).Cells("fuid").Value Then
                If AppState.OrganizationType = 1 Then
                    btnCancel.Enabled = ButtonEnabled.True
                    btnGroupCancel.Enabled = ButtonEnabled.True
                Else
                    btnCancel.Enabled = ButtonEnabled.False
                    btnGroupCancel.Enabled = ButtonEnabled.False
                End If
            Else
                btnCancel.Enabled = ButtonEnabled.False
                btnGroupCancel.Enabled = ButtonEnabled.False
            End If

            btnOperation.Visible = True

            If gEnumUnitStatus.OPNU = dgUnits.SelectedRows.Item(0).Cells("fuid").Value Then
                btnOperation.Text = MessageCatalog.GetText(486, "Manage Document Pages")
                btnStayInformation.Enabled = ButtonEnabled.False
            ElseIf gEnumUnitStatus.DigV = dgUnits.SelectedRows.Item(0).Cells("fuid").Value Then
                btnOperation.Text = MessageCatalog.GetText(95, "Pre-Digitize")
            ElseIf gEnumUnitStatus.NWID = dgUnits.SelectedRows.Item(0).Cells("fuid").Value Or gEnumUnitStatus.FRLB = dgUnits.SelectedRows.Item(0).Cells("fuid").Value Then
                btnOperation.Text = MessageCatalog.GetText(487, "Convert & Index")
            ElseIf gEnumUnitStatus.EXDoc = dgUnits.SelectedRows.Item(0).Cells("fuid").Value Then
                btnStayInformation.Enabled = ButtonEnabled.False
            Else
                btnOperation.Visible = False
            End If

            ' Reached only when a unit row is selected and nothing above threw, which makes this
            ' the one place that enables unit edit.
            btnUnitEdit.Enabled = ButtonEnabled.True

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "   dgUnits.RowExit Event Error.... ", ex.Message, "")
        End Try
    End Sub

#End Region



End Class
