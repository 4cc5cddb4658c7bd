' Lets the user pick a desk-user category in a combo box, shows which privileges, reports and
' charts it holds as ticks in three grids (dgList, dgReportList, dgChartList), and writes the
' ticked set back. Load builds the grid rows through a PrivilegeGrid helper and fills the combo.
' Each category change runs GetPrivilege, which clears the ticks and re-applies them from the
' category's database rows. The save path turns the ticked rows of each grid into comma lists and
' passes the built statements to DataAccess.ExecuteNonQuery. The deduction value and its percent
' flag travel with the category, and the combo's Tag holds the text the close prompt compares
' against.
Option Explicit On

Imports System.ComponentModel
Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIA.Libraries
Imports ELTETIX.Libraries

Public Class DeskUserCategoryForm

#Region " Fields "

    ''' <summary>
    ''' Created in Load and released in FormClosed; it builds the grid rows and reads a category's
    ''' deduction value and flag, so nothing that uses it may run before Load.
    ''' </summary>
    Private deskUserprivilegeClass As PrivilegeGrid
    ''' <summary>
    ''' A caller may set this before the form loads; Load preselects the category when it is above
    ''' 0, otherwise the combo's first bound item is used.
    ''' </summary>
    Public _deskUserCategoryId As Integer

    Private NilaiClickImg As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)

    Private bIsComboBoxStatus As Boolean
    ''' <summary>
    ''' False while Load binds the combo, so cboDeskUserCategory_SelectedIndexChanged ignores the
    ''' change events raised before the grids have rows.
    ''' </summary>
    Private bIsUserClicktabTask As Boolean

    ''' <summary>
    ''' Grid column indexes shared by all three grids: 0 holds the row's ID, 1 a second ID used as a
    ''' task or mode number, 2 the group that ties child rows to their parent, 5 the tick box and 7
    ''' the task tick box; several methods also use the raw numbers 0 to 7 for the same columns.
    ''' </summary>
    Const nCellClickImg As Integer = 0
    Const supervision As Integer = 1
    Const nCellSupervision As Integer = 2

    Const sNilaiDeduction As Integer = 3
    Const sSupervision As Integer = 4

    Const sNamaPrivilege As Integer = 5
    Const sDropdown As Integer = 6

    Const sMemilikiTask As Integer = 7

    Dim bReportAuthority As Boolean
    ''' <summary>
    ''' -1 means no deduction and shows the "none" text; 0 or more is shown and saved as a number.
    ''' </summary>
    Dim nNilaiDeduction As Double = 0
    ''' <summary>
    ''' Chooses the currency-symbol or GlobalState.CloudEndpoint suffix in ShowNilaiDeduction and is
    ''' saved as Reporting 1 or 0.
    ''' </summary>
    Dim bIsAllocateReportDeduction As Boolean
    ''' <summary>
    ''' Icons for the expand cell (column 3): one is shown when the last child row toggled became
    ''' visible, the other when it became hidden.
    ''' </summary>
    Dim imgDropDownClose As System.Drawing.Bitmap
    Dim imgDropDownOpen As System.Drawing.Bitmap

#End Region

#Region " Constructor "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Reloads everything for the category now selected in the combo: deduction value and flag
    ''' first, so the grid text and GetPrivilege see the new values.
    ''' </summary>
    Private Sub SearchDeskUserPrivilege()

        Try

            ' Records the current combo text as the baseline, so the close prompt does not fire
            ' merely because this load happened.
            SaveTag()

            _deskUserCategoryId = CInt(cboDeskUserCategory.SelectedValue)

            nNilaiDeduction = deskUserprivilegeClass.ReadValueAndFlag(_deskUserCategoryId, bIsAllocateReportDeduction)

            ShowNilaiDeduction()

            GetPrivilege(_deskUserCategoryId)

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Rebinds the combo with every category ID and name, sorted by name; a caller that needs a
    ''' selection afterwards must set it itself.
    ''' </summary>
    Private Sub GetDeskUserCategory()

        Try

            Dim vaSQL As String = "select a.UserCategoryID,UserCategoryName from asidiveri.dbUserDesk.UserCategory a" & _
             " order by UserCategoryName asc"
            DataAccess.BindDataGridView(vaSQL, cboDeskUserCategory, False, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' The stored Tag is the only change marker the form keeps; IsTagNotequalToText reads it back
    ''' when the form closes.
    ''' </summary>
    Private Sub SaveTag()

        Try

            cboDeskUserCategory.Tag = cboDeskUserCategory.Text

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' True when the combo text differs from the text last stored by SaveTag; edits made only
    ''' inside the grids leave these equal.
    ''' </summary>
    Private Function IsTagNotequalToText() As Boolean

        If cboDeskUserCategory.Tag <> cboDeskUserCategory.Text Then
            Return True
        End If
        Return False

    End Function

    'BELOW IS FOR SAVING DESKUSER PRIVILEGE,REPORT AND CHART

    Private Function SaveDeskUserPrivilege() As Boolean

        Dim bPrivilegeCheck As Boolean = False
        Dim nIndex As Integer = 0
        Dim nPrivilegeID As Integer
        Dim sListing As String = ""
        Dim sReportListing As String = ""
        Dim sChartListing As String = ""
        Dim sAudit As String = ""

        Try
            ' Called with the current category ID before any grid row is read.
            deskUserprivilegeClass.ShowCodeMessage(_deskUserCategoryId)

            ' Each pass prepends, so the list ends up in reverse row order with a trailing comma.
            ' Ticked rows with IDs 10 then 20 give "10," and then "20,10,"; if row 20 also has -1
            ' in column 7 and 5 in column 1, the list becomes "5,20,10,".
            For nIndex = 0 To dgList.Rows.Count - 1
                If Val(dgList.Rows(nIndex).Cells(nCellClickImg).Value) > 0 Then
                    bPrivilegeCheck = dgList.Rows(nIndex).Cells(sNamaPrivilege).Value
                    If bPrivilegeCheck = True Then
                        nPrivilegeID = Me.dgList.Rows(nIndex).Cells(nCellClickImg).Value
                        sListing = Me.dgList.Rows(nIndex).Cells(nCellClickImg).Value & "," & sListing
                        If Val(dgList.Rows(nIndex).Cells(sMemilikiTask).Value) = -1 Then
                            sListing = Me.dgList.Rows(nIndex).Cells(supervision).Value & "," & sListing
                        End If
                    End If
                End If
            Next

            ' The trailing comma is cut off here. An empty list stops the whole save with a
            ' message and returns False before any statement runs, so a category can never be
            ' saved with no privileges.
            If Len(sListing) > 0 Then
                sListing = Mid(sListing, 1, Len(sListing) - 1)
            Else
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(682, "del_privilege"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            sAudit = String.Concat("Deleted DeskUser Privilege '", CStr(_deskUserCategoryId), "' - '", sListing, "'")
            DataAccess.ExecuteNonQuery(sAudit)

            ' A stored deduction survives only while the allocate-deduction privilege is still
            ' ticked; otherwise it is reset to -1 with the flag cleared, and the statement text
            ' then records that reset value.
            If nNilaiDeduction >= 0 Then
                ' Both ends are wrapped in commas so only whole IDs match: if the ID were 12, the
                ' list "112,5" becomes ",112,5," and does not contain ",12,".
                If Not ("," & sListing & ",").Contains("," & CStr(Enumerations.gEnumPrivileges.PRIV_ALLOCATE_DEDUCTION) & ",") Then
                    nNilaiDeduction = -1
                    bIsAllocateReportDeduction = False
                End If

                sAudit = "Update/Set Deduction to '" & CStr(nNilaiDeduction) & "' Reporting = '" & IIf(bIsAllocateReportDeduction, 1, 0) & "'" & " DeskUserCategoryID - '" & _deskUserCategoryId & "'"
                DataAccess.ExecuteNonQuery(sAudit)
            Else
                ' A negative deduction is written as NULL rather than as a number.
                sAudit = "Update/Set Deduction to NULL DeskUserCategoryID - '" & _deskUserCategoryId & "'"
                DataAccess.ExecuteNonQuery(sAudit)
            End If

            ' Same prepend-and-trim scheme as the privilege grid, but an empty report list is
            ' allowed and simply sends no statement.
            For nIndex = 0 To dgReportList.Rows.Count - 1
                If Val(dgReportList.Rows(nIndex).Cells(nCellClickImg).Value) > 0 Then
                    bPrivilegeCheck = dgReportList.Rows(nIndex).Cells(sNamaPrivilege).Value
                    If bPrivilegeCheck = True Then
                        nPrivilegeID = Me.dgReportList.Rows(nIndex).Cells(nCellClickImg).Value
                        sReportListing = Me.dgReportList.Rows(nIndex).Cells(nCellClickImg).Value & "," & sReportListing
                        If Val(dgReportList.Rows(nIndex).Cells(sMemilikiTask).Value) = -1 Then
                            sReportListing = Me.dgReportList.Rows(nIndex).Cells(supervision).Value & "," & sReportListing
                        End If
                    End If

                End If
            Next

            If Len(sReportListing) > 0 Then
                sReportListing = Mid(sReportListing, 1, Len(sReportListing) - 1)
                sAudit = String.Concat("Deleted DeskUser Report '", CStr(_deskUserCategoryId), "' - '", sReportListing, "'")
                DataAccess.ExecuteNonQuery(sAudit)
            End If

            ' Charts follow the report rules: ticked rows only, reverse row order, and no
            ' statement when nothing is ticked.
            For nIndex = 0 To dgChartList.Rows.Count - 1
                If Val(dgChartList.Rows(nIndex).Cells(nCellClickImg).Value) > 0 Then
                    bPrivilegeCheck = dgChartList.Rows(nIndex).Cells(sNamaPrivilege).Value
                    If bPrivilegeCheck = True Then
                        nPrivilegeID = Me.dgChartList.Rows(nIndex).Cells(nCellClickImg).Value
                        sChartListing = Me.dgChartList.Rows(nIndex).Cells(nCellClickImg).Value & "," & sChartListing
                        If Val(dgChartList.Rows(nIndex).Cells(sMemilikiTask).Value) = -1 Then
                            sChartListing = Me.dgChartList.Rows(nIndex).Cells(supervision).Value & "," & sChartListing
                        End If
                    End If
                End If
            Next

            If Len(sChartListing) > 0 Then
                sChartListing = Mid(sChartListing, 1, Len(sChartListing) - 1)
                sAudit = String.Concat("Deleted DeskUser Chart '", CStr(_deskUserCategoryId), "' - '", sChartListing, "'")
                DataAccess.ExecuteNonQuery(sAudit)
            End If

            Return True

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Raises the form above its siblings each time it becomes active.
    ''' </summary>
    Private Sub DeskUserCategoryForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Drops the helper so no later event can reuse it after the form has closed.
    ''' </summary>
    Private Sub DeskUserCategoryForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        deskUserprivilegeClass = Nothing
    End Sub

    ''' <summary>
    ''' Asks about saving only when the combo text moved away from the last baseline. Yes saves and
    ''' keeps the form open if the save fails; Cancel or closing the box keeps it open; No closes
    ''' without saving.
    ''' </summary>
    Private Sub DeskUserCategoryForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim nResult As Integer
        Dim sMessage As String = ""

        Try
            If IsTagNotequalToText() Then
                sMessage = ResourceHelper.GetLocalizedString(531, "save_changes")
                nResult = CInt(zaldetiaMsgBox.Show(sMessage, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2))
                If nResult = MsgBoxResult.Yes Then
                    If Not SaveDeskUserPrivilege() Then
                        e.Cancel = True
                    End If
                ElseIf nResult <> MsgBoxResult.No Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Order matters: the helper and icons come first, the combo is bound with change events muted,
    ''' the grids are filled, and only then is a category selected and loaded.
    ''' </summary>
    Private Sub DeskUserCategoryForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized
            ' Above the standard 96 DPI the group header padding is tightened so the heading still
            ' fits.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                gbMain.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
            End If
            tabPrivilege.SelectedPage = tabPPrivilege
            deskUserprivilegeClass = New PrivilegeGrid()
            bIsUserClicktabTask = False
            PrivilegeImageDropDownCell()
            GetDeskUserCategory()
            bIsUserClicktabTask = True
            ' PopulateGrid is called three times while ShowModules and ShowReports are switched in
            ' between, so each grid is filled under a different flag setting; moving these lines
            ' changes which rows each grid receives.
            deskUserprivilegeClass.PopulateGrid(dgList)
            deskUserprivilegeClass.ShowModules = True
            deskUserprivilegeClass.PopulateGrid(dgReportList)
            deskUserprivilegeClass.ShowModules = False
            deskUserprivilegeClass.ShowReports = True
            deskUserprivilegeClass.PopulateGrid(dgChartList)
            ' Setting SelectedValue raises the change event, which already loads the category;
            ' SearchDeskUserPrivilege then loads it again and sets the baseline.
            If _deskUserCategoryId > 0 Then
                cboDeskUserCategory.SelectedValue = _deskUserCategoryId
            End If
            SearchDeskUserPrivilege()
            ' A second baseline after loading, so an unchanged form closes without any prompt.
            SaveTag()
            bReportAuthority = True
            gbMain.ValuesPrimary.Heading = ResourceHelper.GetLocalizedString(357, "deskuser_privilege")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' The save's result is ignored here and the Tag is not refreshed, so a later close compares
    ''' against the older baseline.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Try
            SaveDeskUserPrivilege()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Closes only after a successful save; the refreshed Tag lets FormClosing see no change and
    ''' skip its prompt.
    ''' </summary>
    Private Sub btnSaveClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click

        Try
            If SaveDeskUserPrivilege() Then
                SaveTag()
                btnCancel_Click(sender, e)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Does not call SaveTag, so switching category leaves the old text as the baseline and makes
    ''' the close prompt appear.
    ''' </summary>
    Private Sub cboDeskUserCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDeskUserCategory.SelectedIndexChanged

        Try
            If Not bIsUserClicktabTask Then
                Exit Sub
            End If
            _deskUserCategoryId = CInt(cboDeskUserCategory.SelectedValue)
            nNilaiDeduction = deskUserprivilegeClass.ReadValueAndFlag(_deskUserCategoryId, bIsAllocateReportDeduction)
            ShowNilaiDeduction()
            GetPrivilege(_deskUserCategoryId)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Resets the ticks in all three grids and re-applies them from the category's privilege,
    ''' report and chart rows. It also re-reads or clears the deduction, depending on whether any
    ''' privilege row carries the allocate-deduction task, and redraws the deduction text at the
    ''' end.
    ''' </summary>
    Private Sub GetPrivilege(ByVal pCategoryid As Integer)

        Dim bIsPrivSeedParameter As Boolean = False
        Dim mCount As Integer
        Dim sSQL As String = ""

        Try

            ' First pass clears every real row (ID above 0). The eight privileges listed below
            ' also get their task tick cleared and locked; it is unlocked later only when the
            ' privilege itself is found.
            For mCount = 0 To dgList.Rows.Count - 1 Step 1
                If dgList.Rows(mCount).Cells(0).Value > 0 Then
                    dgList.Rows(mCount).Cells(5).Value = False
                    If dgList.Rows(mCount).Cells(0).Value = Enumerations.gEnumPrivileges.PRIV_SEED_PARAM Or dgList.Rows(mCount).Cells(0).Value = Enumerations.gEnumPrivileges.PRIV_EDIT_PARAM _
                        Or dgList.Rows(mCount).Cells(0).Value = Enumerations.gEnumPrivileges.PRIV_VIEW_INPUT_PARAM Or dgList.Rows(mCount).Cells(0).Value = Enumerations.gEnumPrivileges.PRIV_EDIT_DYNAMIC_SAVE_PARAM _
                        Or dgList.Rows(mCount).Cells(0).Value = Enumerations.gEnumPrivileges.PRIV_EDIT_DYNAMIC_SUBMIT_PARAM Or dgList.Rows(mCount).Cells(0).Value = Enumerations.gEnumPrivileges.PRIV_ALLOCATE_STOCK_CONTROL _
                        Or dgList.Rows(mCount).Cells(0).Value = Enumerations.gEnumPrivileges.PRIV_ALLOCATE_DISPUTE Or dgList.Rows(mCount).Cells(0).Value = Enumerations.gEnumPrivileges.PRIV_CREATE_EMPLOYEE Then
                        dgList.Rows(mCount).Cells(7).Value = False
                        dgList.Rows(mCount).Cells(7).ReadOnly = True
                    End If
                End If
            Next

            With GlobalState.DatabaseCommand
                ' The category ID is concatenated as an integer, so the text holds only digits or
                ' a minus sign.
                sSQL = "select PrivilegeID, Task, isnull(ReportingADAllowed,0) ReportingADAllowed from asidiveri.dbUserDesk.UserCategoryPrivilege where UserCategoryID='" & pCategoryid & "'"
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Connection = GlobalState.DatabaseConnection
                GlobalState.DatabaseReader = .ExecuteReader

                ' For each stored row the grid is scanned from the top, and the first row that
                ' meets either test below ends the scan for that stored row.
                If GlobalState.DatabaseReader.HasRows Then
                    While GlobalState.DatabaseReader.Read()

                        For mCount = 0 To dgList.Rows.Count - 1 Step 1
                            ' A row whose ID equals PrivilegeID is ticked. For the eight listed
                            ' privileges the task column is unlocked, because column 5 has just
                            ' been set to True.
                            If Val(dgList.Rows(mCount).Cells(nCellClickImg).Value) > 0 AndAlso dgList.Rows(mCount).Cells(nCellClickImg).Value = GlobalState.DatabaseReader("PrivilegeID") Then
                                dgList.Rows(mCount).Cells(5).Value = True
                                If dgList.Rows(mCount).Cells(0).Value = Enumerations.gEnumPrivileges.PRIV_SEED_PARAM Or _
                                    dgList.Rows(mCount).Cells(0).Value = Enumerations.gEnumPrivileges.PRIV_EDIT_PARAM Or _
                                    dgList.Rows(mCount).Cells(0).Value = Enumerations.gEnumPrivileges.PRIV_VIEW_INPUT_PARAM Or _
                                    dgList.Rows(mCount).Cells(0).Value = Enumerations.gEnumPrivileges.PRIV_EDIT_DYNAMIC_SAVE_PARAM Or _
                                    dgList.Rows(mCount).Cells(0).Value = Enumerations.gEnumPrivileges.PRIV_EDIT_DYNAMIC_SUBMIT_PARAM Or _
                                    dgList.Rows(mCount).Cells(0).Value = Enumerations.gEnumPrivileges.PRIV_ALLOCATE_STOCK_CONTROL Or _
                                    dgList.Rows(mCount).Cells(0).Value = Enumerations.gEnumPrivileges.PRIV_ALLOCATE_DISPUTE Or _
                                    dgList.Rows(mCount).Cells(0).Value = Enumerations.gEnumPrivileges.PRIV_CREATE_EMPLOYEE Then
                                    If dgList.Rows(mCount).Cells(5).Value = True Then dgList.Rows(mCount).Cells(7).ReadOnly = False
                                End If
                                ' Only this flag decides, after the loop, whether the deduction is
                                ' kept or reset.
                                If GlobalState.DatabaseReader("Task") = Enumerations.gEnumPrivileges.PRIV_ALLOCATE_DEDUCTION Then
                                    bIsPrivSeedParameter = True
                                End If
                                Exit For
                            Else
                                ' Rows that did not match PrivilegeID are checked against the
                                ' stored Task. For these eight task values, a row whose column 1
                                ' equals Task gets its task box unlocked and ticked.
                                If GlobalState.DatabaseReader("Task") = Enumerations.gEnumPrivileges.PRIV_EDIT_PARAM_INPUT Or _
                                    GlobalState.DatabaseReader("Task") = Enumerations.gEnumPrivileges.PRIV_EDIT_PARAM_TASK Or _
                                    GlobalState.DatabaseReader("Task") = Enumerations.gEnumPrivileges.PRIV_EDIT_EMPLOYEE Or _
                                    GlobalState.DatabaseReader("Task") = Enumerations.gEnumPrivileges.PRIV_EDIT_DYNAMIC_TASK Or _
                                    GlobalState.DatabaseReader("Task") = Enumerations.gEnumPrivileges.PRIV_EDIT_PARAM_DYNAMIC_SAVE Or _
                                    GlobalState.DatabaseReader("Task") = Enumerations.gEnumPrivileges.PRIV_EDIT_PARAM_DYNAMIC_SUBMIT Or _
                                    GlobalState.DatabaseReader("Task") = Enumerations.gEnumPrivileges.PRIV_ALLOCATE_STOCK Or _
                                    GlobalState.DatabaseReader("Task") = Enumerations.gEnumPrivileges.PRIV_ALLOCATE_PARAM_PRIVILEGE Then
                                    If Val(dgList.Rows(mCount).Cells(1).Value) = GlobalState.DatabaseReader("Task") Then
                                        dgList.Rows(mCount).Cells(7).ReadOnly = False
                                        dgList.Rows(mCount).Cells(7).Value = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End While
                End If
            End With
            ' The reader is shared through GlobalState, so it must be closed before the same
            ' command opens the next one.
            GlobalState.DatabaseReader.Close()

            ' Only rows with an ID above 0 are cleared. The report rows are then matched on their
            ' column 0 against the stored Task value, not against PrivilegeID.
            For mCount = 0 To dgReportList.Rows.Count - 1 Step 1
                If dgReportList.Rows(mCount).Cells(0).Value > 0 Then
                    dgReportList.Rows(mCount).Cells(5).Value = False
                End If
            Next

            With GlobalState.DatabaseCommand
                sSQL = "select Task, PrivilegeID from asidiveri.dbUserDesk.UserCategoryReport where UserCategoryID='" & pCategoryid & "'"
                .CommandText = sSQL
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                GlobalState.DatabaseReader = .ExecuteReader

                If GlobalState.DatabaseReader.HasRows Then
                    While GlobalState.DatabaseReader.Read()

                        For mCount = 0 To dgReportList.Rows.Count - 1 Step 1
                            If Val(dgReportList.Rows(mCount).Cells(nCellClickImg).Value) > 0 Then
                                If dgReportList.Rows(mCount).Cells(nCellClickImg).Value = GlobalState.DatabaseReader("Task") Then
                                    dgReportList.Rows(mCount).Cells(5).Value = True
                                    Exit For
                                End If
                            End If
                        Next
                    End While
                End If
            End With

            ' A category holding the deduction privilege re-reads its value and flag; one without
            ' it shows "none" and saves as NULL.
            If bIsPrivSeedParameter Then
                If _deskUserCategoryId > 0 Then
                    nNilaiDeduction = deskUserprivilegeClass.ReadValueAndFlag(_deskUserCategoryId, bIsAllocateReportDeduction)
                End If
            Else
                nNilaiDeduction = -1
                bIsAllocateReportDeduction = False
            End If

            ' Closes the report reader before the chart query reuses the shared command.
            GlobalState.DatabaseReader.Close()

            ' Chart rows are cleared and re-ticked the same way as report rows, matching column 0
            ' against Task.
            For mCount = 0 To dgChartList.Rows.Count - 1 Step 1
                If dgChartList.Rows(mCount).Cells(0).Value > 0 Then
                    dgChartList.Rows(mCount).Cells(5).Value = False
                End If
            Next

            With GlobalState.DatabaseCommand
                sSQL = "select Task, PrivilegeID from asidiveri.dbUserDesk.UserCategoryChart where UserCategoryID='" & pCategoryid & "'"
                .CommandText = sSQL
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                GlobalState.DatabaseReader = .ExecuteReader

                If GlobalState.DatabaseReader.HasRows Then
                    While GlobalState.DatabaseReader.Read()

                        For mCount = 0 To dgChartList.Rows.Count - 1 Step 1
                            If Val(dgChartList.Rows(mCount).Cells(nCellClickImg).Value) > 0 Then
                                If dgChartList.Rows(mCount).Cells(nCellClickImg).Value = GlobalState.DatabaseReader("Task") Then
                                    dgChartList.Rows(mCount).Cells(5).Value = True
                                    Exit For
                                End If
                            End If
                        Next
                    End While
                End If
            End With

            ShowNilaiDeduction()

        Catch ex As System.Data.SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
            ' Runs on success and on error, so the shared reader never stays open and no
            ' parameters carry over to the next user of the shared command.
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' After each cell edit the grid's selection is handed to GlobalState.HandleGridSelection.
    ''' </summary>
    Private Sub dgList_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellValidated
        GlobalState.HandleGridSelection(dgList)
    End Sub

    ''' <summary>
    ''' After the entry form closes, the combo is rebound. An unchanged item count selects the first
    ''' category; otherwise the index comes from DataAccess.GetLastIndex. Either selection raises
    ''' the change event, which loads that category.
    ''' </summary>
    Private Sub btnAddDeskUserCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddDeskUserCategory.Click

        Try

            Dim nCountDeskUserCatagory As Integer = cboDeskUserCategory.Items.Count
            My.Forms.EntryEditForm5.ShowForRecord(0)
            ' Clearing the My.Forms instance makes the next access build a fresh form.
            My.Forms.EntryEditForm5 = Nothing

            GetDeskUserCategory()

            If nCountDeskUserCatagory = cboDeskUserCategory.Items.Count Then
                cboDeskUserCategory.SelectedIndex = 0
            Else
                cboDeskUserCategory.SelectedIndex = DataAccess.GetLastIndex("MCMC")
            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ": ", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' The row is taken from the first selected cell, not from e. Clicking a ticked row outside
    ''' columns 3 and 4 prepares the discount dialog, and the dialog runs only for the
    ''' allocate-discount mode with column 6 selected. Clicking column 3 expands or collapses the
    ''' row's children, and column 7 is then resized to the remaining width.
    ''' </summary>
    Private Sub dgList_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellContentClick

        Dim bDeskUserPrivChild As Boolean
        Dim nPrivilegeName As Integer
        Dim mCount As Integer = 1

        Try
            ' EditedFormattedValue gives the tick box's pending state, so a box ticked by this
            ' very click already counts as True.
            If dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(3).Selected = False And dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(4).Selected = False AndAlso (dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(5).EditedFormattedValue = True) Then

                With My.Forms.DiscountDialog

                    .SetPromoId(_deskUserCategoryId)
                    .SetPromoCode(cboDeskUserCategory.Text)
                    .SetDiscountValue(nNilaiDeduction)
                    ' The dialog has already received -1; only the form's own copy turns into 0
                    ' from here on.
                    If nNilaiDeduction = -1 Then
                        nNilaiDeduction = 0
                    End If
                    .SetIsPercentage(bIsAllocateReportDeduction)

                    ' Column 1 supplies the dialog mode; rows with 0 or a non-numeric value there
                    ' skip the dialog.
                    If Val(dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(supervision).Value) > 0 Then

                        nPrivilegeName = CInt(Val(dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(supervision).Value))

                        .SetFormMode(nPrivilegeName)
                        Select Case nPrivilegeName
                            Case Enumerations.gEnumPrivileges.PRIV_ALLOCATE_DISCOUNT
                                ' The dialog runs only when the deduction text cell (column 6) is
                                ' selected, and its returned value and percent flag replace the
                                ' form's copies before the text is redrawn.
                                If dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(6).Selected = True Then
                                    nNilaiDeduction = My.Forms.DiscountDialog.RunDialog()
                                    bIsAllocateReportDeduction = My.Forms.DiscountDialog.HasPercentLimit()
                                    ShowNilaiDeduction()
                                    My.Forms.DiscountDialog = Nothing
                                End If
                        End Select
                    End If
                End With

            End If

            If dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(3).Selected Then
                Dim ParentProfileID As Integer = dgList.SelectedCells(0).RowIndex
                Dim checkID As Integer = dgList.Rows(ParentProfileID).Cells(nCellSupervision).Value
                mCount = ParentProfileID + 1
                ' Child rows sit directly below their parent and share its column 2 group value.
                ' Parent at row 4 with group 9, rows 5 and 6 in group 9, row 7 in group 3: rows 5
                ' and 6 are toggled and the walk stops at row 7.
                Do While checkID = dgList.Rows(mCount).Cells(nCellSupervision).Value
                    If dgList.Rows(mCount).Visible = False Then
                        dgList.Rows(mCount).Visible = True
                        bDeskUserPrivChild = True
                    Else
                        dgList.Rows(mCount).Visible = False
                        bDeskUserPrivChild = False
                    End If
                    mCount += 1
                    ' The walk also stops at the grid's last row.
                    If mCount >= dgList.Rows.Count Then Exit Do
                Loop
                ' The icon follows the state of the last row toggled.
                If bDeskUserPrivChild = True Then
                    dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(3).Value = imgDropDownOpen
                Else
                    dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(3).Value = imgDropDownClose
                End If
            End If

            dgList.Columns(7).Width = UiHelpers.GetRemainingWidth(dgList, 7, 11, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Writes the deduction text into column 6 of row GlobalState.ApproveRatesRow. A value of 0 or
    ''' more shows the label, the number and a suffix chosen by bIsAllocateReportDeduction; a
    ''' negative value shows "none".
    ''' </summary>
    Private Sub ShowNilaiDeduction()

        ' CStr formats the Double with the current culture, so 12.5 may appear as "12,5" under a
        ' culture that uses a comma as its decimal mark.
        If nNilaiDeduction >= 0 Then
            If Not bIsAllocateReportDeduction Then
                dgList.Item(6, GlobalState.ApproveRatesRow).Value = ResourceHelper.GetLocalizedString(672, "sPrivilegeDropdown") & CStr(nNilaiDeduction) & GlobalState.CurrencySymbol & ""
            Else
                dgList.Item(6, GlobalState.ApproveRatesRow).Value = ResourceHelper.GetLocalizedString(672, "sPrivilegeDropdown") & CStr(nNilaiDeduction) & GlobalState.CloudEndpoint & ""
            End If
        Else
            dgList.Item(6, GlobalState.ApproveRatesRow).Value = ResourceHelper.GetLocalizedString(444, "none")
        End If

    End Sub

    ''' <summary>
    ''' Both icons are loaded once from resources embedded in the assembly; a missing resource name
    ''' makes GetManifestResourceStream return Nothing and the Bitmap constructor fail.
    ''' </summary>
    Private Sub PrivilegeImageDropDownCell()

        imgDropDownClose = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream("CMCABE.icon-16_open_close.ico"))
        imgDropDownOpen = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream("CMCABE.icon-16_close_open.ico"))

    End Sub

    ''' <summary>
    ''' Expands or collapses report child rows with the same group walk as dgList, but with no
    ''' dialog and no column resizing.
    ''' </summary>
    Private Sub dgReportList_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgReportList.CellContentClick

        Dim bDeskUserPrivChild As Boolean
        Dim mCount As Integer = 1

        Try
            If dgReportList.Rows(dgReportList.SelectedCells(0).RowIndex).Cells(3).Selected Then

                ' A white selection background keeps the clicked expand cell from showing the
                ' grid's highlight.
                dgReportList.Rows(dgReportList.SelectedCells(0).RowIndex).Cells(3).Style.SelectionBackColor = Color.White
                Dim ParentProfileID As Integer = dgReportList.SelectedCells(0).RowIndex
                Dim checkID As Integer = dgReportList.Rows(ParentProfileID).Cells(nCellSupervision).Value
                mCount = ParentProfileID + 1
                ' Children are the consecutive rows below that share the clicked row's column 2
                ' value; the first row with a different value ends the walk.
                Do While checkID = dgReportList.Rows(mCount).Cells(nCellSupervision).Value

                    If dgReportList.Rows(mCount).Visible = False Then
                        dgReportList.Rows(mCount).Visible = True
                        bDeskUserPrivChild = True
                    Else
                        dgReportList.Rows(mCount).Visible = False
                        bDeskUserPrivChild = False
                    End If

                    mCount += 1

                    If mCount >= dgReportList.Rows.Count Then Exit Do

                Loop

                If bDeskUserPrivChild = True Then
                    dgReportList.Rows(dgReportList.SelectedCells(0).RowIndex).Cells(3).Value = imgDropDownOpen
                Else
                    dgReportList.Rows(dgReportList.SelectedCells(0).RowIndex).Cells(3).Value = imgDropDownClose
                End If

            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

#End Region

End Class
