' Edits one desktop user in a modal dialog. It loads or clears the account fields and shows three
' privilege grids (main, report and chart), which PrivilegeGrid fills. It ticks the privileges
' stored for the user or for the chosen user category, validates the input, and passes the fields
' plus three comma-separated ID lists to UserAccount.SaveUser. miMode is both the caller's mode
' and the user ID: 0 means a new user, a positive value is the ID that is loaded and queried, and
' 1 also locks fields and leaves the privilege lists empty on save. SetTagValues snapshots the
' control values after loading or saving, and the closing handler compares against that snapshot
' to offer a save.
Imports System.Data.SqlClient
Imports ELTETIX.Libraries.Enumerations

Public Class UserEditForm

#Region "Class Level Variable Declarations"

    ''' <summary>
    ''' Fills the three privilege grids in the Load handler and gives a category's amount and flag
    ''' through ReadValueAndFlag.
    ''' </summary>
    Private moUserModule As PrivilegeGrid
    ''' <summary>
    ''' Account model. The Load handler binds it to miMode as the user ID, GetUserValues reads it
    ''' and SaveUserMaster writes it. Save-and-new resets its ID to 0 so the next save creates
    ''' another user.
    ''' </summary>
    Private moDesktopUserMaster As UserAccount

    ''' <summary>
    ''' Set by ShowForMode before the dialog opens. 0 is a new user. A positive value also goes to
    ''' SetUserId and is used as DeskUserID in the privilege queries. The value 1 locks fields and
    ''' leaves the privilege lists empty on save.
    ''' </summary>
    Private miMode As Integer
    ''' <summary>
    ''' Category ID last chosen in the combo. SetDeskPrivileges uses it to query category privileges
    ''' when no user ID applies.
    ''' </summary>
    Private miSelectedDeskUserCatID As Integer
    ''' <summary>
    ''' Filled from GetUserPrivileges on load. SaveUserMaster clears it and passes the empty
    ''' dictionary to SetUserPrivileges; privileges reach SaveUser as the ID strings built from the
    ''' grids.
    ''' </summary>
    Private moSelectedPrivs As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)
    ''' <summary>
    ''' Flag saved through SetIsActive. It also picks the suffix in SetBillingEndDateLabel, and it
    ''' is passed to and read back from the discount dialog together with the amount.
    ''' </summary>
    Private mbPrivsEstablished As Boolean

    ''' <summary>
    ''' False while Load binds and fills controls, so cboDeskUserCategory_SelectedIndexChanged
    ''' ignores the selection changes that binding raises. It is set True after GetUserValues, or
    ''' before NewUserMaster for a new user.
    ''' </summary>
    Private mbOkayToOperate As Boolean
    ''' <summary>
    ''' -1 means no amount is set. The label then shows text 444. The discount dialog is given -1
    ''' as it is and returns -1 when no amount is chosen.
    ''' </summary>
    Private mdNumberOfAllowableUnitsLeft As Double = -1
    ''' <summary>
    ''' Images for the expand/collapse cell in column miChildrenEndIndex. The cross is shown after
    ''' child rows were made visible, and the tick after they were hidden.
    ''' </summary>
    Private moTickImage As Bitmap
    Private moCrossImage As Bitmap
    Private mbIsLoaded As Boolean
    Private mbIsIssueChecked As Boolean
    ''' <summary>
    ''' Role read from the loaded account and written back unchanged on save. It stays 0 for a new
    ''' user.
    ''' </summary>
    Private miRoleId As Integer = 0
    Private msFormName As String = ""

    'used for deterimining where in the list we are
    Const miSegmentIndex As Integer = 0
    ''' <summary>
    ''' Column 0 holds the row's privilege ID, and a value above 0 marks a privilege row rather than
    ''' a heading. Column 1 holds a companion ID, which is saved when the column-7 checkbox is
    ''' ticked.
    ''' </summary>
    Const miEnumIndex As Integer = 1
    ''' <summary>
    ''' Column 2 holds a group key shared by a parent row and the child rows directly below it.
    ''' Column 3 is the clickable expand/collapse image cell.
    ''' </summary>
    Const miChildrenStartIndex As Integer = 2
    Const miChildrenEndIndex As Integer = 3
    Const miIndentLevel As Integer = 4
    ''' <summary>
    ''' Column 5 is the main checkbox, True when the privilege is assigned. Column 6 is a text cell
    ''' where SetBillingEndDateLabel writes the amount. Column 7 is the second checkbox, for the
    ''' companion ID.
    ''' </summary>
    Const miRemovableIndex As Integer = 5
    Const miReadOnlyIndex As Integer = 6
    Const miGrantIndex As Integer = 7

#End Region

#Region "General Purpose Methods"

    ''' <summary>
    ''' Stores the mode/user ID before ShowDialog, so the Load handler, which runs inside
    ''' ShowDialog, already sees it. The call blocks until the form closes.
    ''' </summary>
    Public Sub ShowForMode(ByVal iMode As Integer)
        miMode = iMode
        Me.ShowDialog()
    End Sub
    'FUNCTION TO GET USER DETAILS INTO CONTROLS
    Private Function GetUserValues() As Boolean

        ' Returns False when the account cannot be loaded or an exception is logged. The Load
        ' handler then closes the form.
        Try

            With moDesktopUserMaster

                If .LoadUser() Then
                    .LoadPrivileges(True)

                    ' Setting the combo here does not reload privileges, because mbOkayToOperate
                    ' is still False during Load. The category ID is therefore stored directly on
                    ' the next line.
                    cboDeskUserCategory.SelectedValue = .GetPaymentType()
                    miSelectedDeskUserCatID = .GetPaymentType()
                    miRoleId = .GetRoleId()
                    txtUserName.Text = .GetUserName()

                    ' Assigning Checked raises chkAdmin_CheckedChanged. Outside mode 1, that
                    ' handler either ticks every privilege or calls SetDeskPrivileges, before the
                    ' explicit call further down runs.
                    chkAdmin.Checked = CBool(.GetCategory())
                    ' Load all privileges from user privileges table
                    moSelectedPrivs = .GetUserPrivileges()
                    mbPrivsEstablished = .GetIsActive()

                    ' The label is drawn right away, into dgList, which the Load handler filled
                    ' before calling this function.
                    mdNumberOfAllowableUnitsLeft = .GetAmount()
                    txtUserEmail.Text = .GetNote()

                    SetBillingEndDateLabel()
                    ' The stored level maps to the checkbox and combo: 0 is unchecked, 1 is
                    ' checked with index 0 (Pages), and 2 is checked with index 1 (Tasks). Any
                    ' other value leaves the controls as Load set them.
                    If .GetLevel() = 0 Then
                        chkShowUnitType.CheckState = CheckState.Unchecked

                    ElseIf .GetLevel() = 1 Then
                        chkShowUnitType.CheckState = CheckState.Checked
                        cboSelectType.Visible = True
                        cboSelectType.SelectedIndex = 0
                    ElseIf .GetLevel() = 2 Then
                        chkShowUnitType.CheckState = CheckState.Checked
                        cboSelectType.Visible = True
                        cboSelectType.SelectedIndex = 1
                    End If

                    ' Marks the stored privileges. iMode is the user ID here, so the queries
                    ' select by DeskUserID rather than by category.
                    SetDeskPrivileges(miSelectedDeskUserCatID, miMode)

                    ' The snapshot is taken last, so the closing prompt compares against the
                    ' loaded values and not the blank ones.
                    SetTagValues()
                Else
                    GetUserValues = False
                    Exit Function
                End If
            End With
            ' Mode 1 fixes the name, admin flag and category. The grids become read-only only when
            ' the user is an admin.
            If miMode = 1 Then

                txtUserName.Enabled = False
                chkAdmin.Enabled = False
                cboDeskUserCategory.Enabled = False

                dgList.ReadOnly = chkAdmin.Checked
                dgReportList.ReadOnly = chkAdmin.Checked
                dgChartList.ReadOnly = chkAdmin.Checked
            End If
            GetUserValues = True

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            GetUserValues = False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the checkbox state of all three grids from tblDeskUserPrivs. A positive iMode
    ''' selects rows for that user ID; otherwise rows for category iDeskUserCat are used. iMode is
    ''' separate from miMode, so the category handler can pass 0 to load a category while editing.
    ''' Example: iMode 5 reads the DeskUserID = 5 rows; iMode 0 with category 3 reads the
    ''' DeskUserCatID = 3 rows. The steps are: clear every row, tick the rows the queries return,
    ''' then fetch the category amount for a new user.
    ''' </summary>
    Private Sub SetDeskPrivileges(ByVal iDeskUserCat As Integer, ByVal iMode As Integer)

        Dim iPrivCount As Integer = 0

        Dim sSql As String = ""
        Try

            ' The first pass clears the main box of every privilege row. For the eight listed
            ' privileges, the second box is also cleared and locked until the query shows that the
            ' privilege is held.
            For iPrivCount = 0 To dgList.Rows.Count - 1
                If dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value > 0 Then
                    dgList.Rows(iPrivCount).Cells(miRemovableIndex).Value = False

                    If dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.ProvisionRead Or dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.ProvisionWrite Or
                      dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.FileRead Or dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.FileWrite Or
                      dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.PartyRead Or dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.PartyWrite Or
                      dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.PublicRecordAccess Or dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.TaskAdmin Then
                        'only disable if Provision, File, Party, Task or Public Records
                        dgList.Rows(iPrivCount).Cells(miGrantIndex).Value = False
                        dgList.Rows(iPrivCount).Cells(miGrantIndex).ReadOnly = True
                    End If
                End If
            Next

            For iPrivCount = 0 To dgReportList.Rows.Count - 1
                If dgReportList.Rows(iPrivCount).Cells(miSegmentIndex).Value > 0 Then
                    dgReportList.Rows(iPrivCount).Cells(miRemovableIndex).Value = False
                End If
            Next
            For iPrivCount = 0 To dgChartList.Rows.Count - 1
                If dgChartList.Rows(iPrivCount).Cells(miSegmentIndex).Value > 0 Then
                    dgChartList.Rows(iPrivCount).Cells(miRemovableIndex).Value = False
                End If
            Next

            ' Uses the shared command, connection and reader from GlobalState. Each reader is
            ' closed before the next ExecuteReader runs on the same connection.
            With GlobalState.DatabaseCommand
                If iMode > 0 Then
                    sSql = "SELECT tblDeskUserPrivs.IsPrivAdvanced, tblPrivs.PrivID FROM tblDeskUserPrivs, tblPrivs WHERE " & _
                                               "tblDeskUserPrivs.PrivID = tblPrivs.PrivID AND tblDeskUserPrivs.DeskUserID = " & iMode & _
                                               " "
                Else
                    sSql = "SELECT tblDeskUserPrivs.IsPrivAdvanced, tblPrivs.PrivID FROM tblDeskUserPrivs, tblPrivs WHERE " & _
                                               "tblDeskUserPrivs.PrivID = tblPrivs.PrivID AND tblDeskUserPrivs.DeskUserCatID = " & iDeskUserCat & _
                                               " "
                End If
                .CommandText = sSql
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                'Execute the Command
                GlobalState.DatabaseReader = .ExecuteReader

                If GlobalState.DatabaseReader.HasRows Then
                    'loop thru the records
                    While GlobalState.DatabaseReader.Read
                        ' For each returned PrivID, dgList is scanned. A row whose column 0 equals
                        ' the ID gets its main box ticked, and for the eight listed privileges its
                        ' second box is unlocked. Otherwise, if the ID is one of the eight
                        ' companion IDs, the first row whose column 1 equals it gets its second
                        ' box unlocked and ticked. Either hit ends the scan for that ID.
                        For iPrivCount = 0 To dgList.Rows.Count - 1
                            If Val(dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value) > 0 AndAlso dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = GlobalState.DatabaseReader("PrivID") Then
                                dgList.Rows(iPrivCount).Cells(miRemovableIndex).Value = True

                                If dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.ProvisionRead Or dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.ProvisionWrite Or
                                     dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.FileRead Or dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.FileWrite Or
                                     dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.PartyRead Or dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.PartyWrite Or
                                     dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.PublicRecordAccess Or dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.TaskAdmin Then
                                    If dgList.Rows(iPrivCount).Cells(miRemovableIndex).Value = True Then dgList.Rows(iPrivCount).Cells(miGrantIndex).ReadOnly = False
                                End If
                                Exit For
                            End If

                            If GlobalState.DatabaseReader("PrivID") = gEnumPrivileges.ProvisionReadPriv Or _
                                 GlobalState.DatabaseReader("PrivID") = gEnumPrivileges.ProvisionWritePriv Or _
                                 GlobalState.DatabaseReader("PrivID") = gEnumPrivileges.FileReadPriv Or GlobalState.DatabaseReader("PrivID") = gEnumPrivileges.FileWritePriv Or _
                                 GlobalState.DatabaseReader("PrivID") = gEnumPrivileges.PartyReadPriv Or GlobalState.DatabaseReader("PrivID") = gEnumPrivileges.PartyWritePriv Or _
                                 GlobalState.DatabaseReader("PrivID") = gEnumPrivileges.PublicRecordAccessPriv Or GlobalState.DatabaseReader("PrivID") = gEnumPrivileges.TaskAdminPriv _
                                 Then

                                If Val(dgList.Rows(iPrivCount).Cells(miEnumIndex).Value) = GlobalState.DatabaseReader("PrivID") Then
                                    dgList.Rows(iPrivCount).Cells(miGrantIndex).ReadOnly = False
                                    dgList.Rows(iPrivCount).Cells(miGrantIndex).Value = True
                                    Exit For
                                End If

                            End If
                        Next

                    End While

                ElseIf miMode = 1 Then
                    ' Runs when the query returned nothing and the field miMode, not the iMode
                    ' argument, is 1. Every privilege row is then ticked and locked, and the eight
                    ' listed privileges get their second box ticked and locked.
                    For iPrivCount = 0 To dgList.Rows.Count - 1
                        If Val(dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value) > 0 Then
                            dgList.Rows(iPrivCount).Cells(miRemovableIndex).Value = True
                            dgList.Rows(iPrivCount).Cells(miRemovableIndex).ReadOnly = True
                        End If
                        ' Comparing Val of the main box with -1 tests that it is ticked, since -1
                        ' is VB's numeric value for True.
                        If (dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.ProvisionRead Or _
                                dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.ProvisionWrite Or _
                                dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.FileRead Or _
                                dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.FileWrite Or _
                                dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.PartyRead Or _
                                dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.PartyWrite Or _
                                dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.PublicRecordAccess Or dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value = gEnumPrivileges.TaskAdmin) AndAlso Val(dgList.Rows(iPrivCount).Cells(miRemovableIndex).Value) = -1 Then
                            dgList.Rows(iPrivCount).Cells(miGrantIndex).Value = True
                            dgList.Rows(iPrivCount).Cells(miGrantIndex).ReadOnly = True
                        End If
                    Next
                End If
                GlobalState.DatabaseReader.Close()

                ' LOAD REPORT PRIVS
                If iMode > 0 Then
                    ' Report privileges come from tblPrivAdvanced by PrivAdvancedID and are
                    ' selected by user ID or by category, as above.
                    sSql = "SELECT tblPrivAdvanced.PrivAdvancedID FROM tblDeskUserPrivs, tblPrivAdvanced WHERE " & _
                                               "tblDeskUserPrivs.PrivAdvancedID = tblPrivAdvanced.PrivAdvancedID AND tblDeskUserPrivs.DeskUserID = " & _
                                               iMode & _
                                               ""
                Else
                    sSql = "SELECT tblPrivAdvanced.PrivAdvancedID FROM tblDeskUserPrivs, tblPrivAdvanced WHERE " & _
                                                "tblDeskUserPrivs.PrivAdvancedID = tblPrivAdvanced.PrivAdvancedID AND tblDeskUserPrivs.DeskUserCatID = " & _
                                                iDeskUserCat & _
                                                ""
                End If

                .CommandText = sSql
                .Connection = GlobalState.DatabaseConnection
                'Execute the Command
                GlobalState.DatabaseReader = .ExecuteReader

                If GlobalState.DatabaseReader.HasRows Then
                    'loop thru the records
                    While GlobalState.DatabaseReader.Read
                        ' A matching row in dgReportList only gets its main box ticked; report
                        ' rows have no second-box handling here.
                        For iPrivCount = 0 To dgReportList.Rows.Count - 1
                            If Val(dgReportList.Rows(iPrivCount).Cells(miSegmentIndex).Value) > 0 AndAlso dgReportList.Rows(iPrivCount).Cells(miSegmentIndex).Value = GlobalState.DatabaseReader("PrivAdvancedID") Then
                                dgReportList.Rows(iPrivCount).Cells(miRemovableIndex).Value = True
                                Exit For
                            End If
                        Next
                    End While
                ElseIf miMode = 1 Then
                    ' Same fallback as dgList for mode 1, but these rows are not locked.
                    For iPrivCount = 0 To dgReportList.Rows.Count - 1
                        If Val(dgReportList.Rows(iPrivCount).Cells(miSegmentIndex).Value) > 0 Then
                            dgReportList.Rows(iPrivCount).Cells(miRemovableIndex).Value = True
                        End If
                    Next
                End If
                GlobalState.DatabaseReader.Close()

                ' LOAD CHART PRIVS
                If iMode > 0 Then
                    ' Runs the same query as the report section, so the chart grid is matched
                    ' against the same set of PrivAdvancedID values.
                    sSql = "SELECT tblPrivAdvanced.PrivAdvancedID FROM tblDeskUserPrivs, tblPrivAdvanced WHERE " & _
                                               "tblDeskUserPrivs.PrivAdvancedID = tblPrivAdvanced.PrivAdvancedID AND tblDeskUserPrivs.DeskUserID = " & _
                                               iMode & _
                                               ""
                Else
                    sSql = "SELECT tblPrivAdvanced.PrivAdvancedID FROM tblDeskUserPrivs, tblPrivAdvanced WHERE " & _
                                                "tblDeskUserPrivs.PrivAdvancedID = tblPrivAdvanced.PrivAdvancedID AND tblDeskUserPrivs.DeskUserCatID = " & _
                                                iDeskUserCat & _
                                                ""
                End If

                .CommandText = sSql
                .Connection = GlobalState.DatabaseConnection
                'Execute the Command
                GlobalState.DatabaseReader = .ExecuteReader

                If GlobalState.DatabaseReader.HasRows Then
                    'loop thru the records
                    While GlobalState.DatabaseReader.Read
                        For iPrivCount = 0 To dgChartList.Rows.Count - 1
                            If Val(dgChartList.Rows(iPrivCount).Cells(miSegmentIndex).Value) > 0 AndAlso dgChartList.Rows(iPrivCount).Cells(miSegmentIndex).Value = GlobalState.DatabaseReader("PrivAdvancedID") Then
                                dgChartList.Rows(iPrivCount).Cells(miRemovableIndex).Value = True
                                Exit For
                            End If
                        Next
                    End While
                ElseIf miMode = 1 Then
                    For iPrivCount = 0 To dgChartList.Rows.Count - 1
                        If Val(dgChartList.Rows(iPrivCount).Cells(miSegmentIndex).Value) > 0 Then
                            dgChartList.Rows(iPrivCount).Cells(miRemovableIndex).Value = True
                        End If
                    Next
                End If
            End With

            ' Only a new user takes the amount and flag from the category in the combo. An edited
            ' user keeps the loaded amount unless the category handler reloads it.
            If miMode = 0 And miSelectedDeskUserCatID > 0 Then

                mdNumberOfAllowableUnitsLeft = moUserModule.ReadValueAndFlag(CInt(cboDeskUserCategory.SelectedValue), mbPrivsEstablished)

            End If

            ' Redrawn here because the amount may have changed just above.
            SetBillingEndDateLabel()
        Catch exSql As SqlException

            GlobalState.LogError(exSql.Source, exSql.Message, "")
        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
            ' Runs on every path: it closes the reader and clears any parameters left on the
            ' shared command.
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try

    End Sub
    'FUNCTION TO CLEAR FIELDS
    Private Sub NewUserMaster()
        ' Resets the fields for a new user. Setting the category index to 0 raises the combo
        ' handler; when mbOkayToOperate is True and miMode is 0, that handler loads the first
        ' category's privileges and amount. The snapshot at the end makes the blank form count as
        ' unchanged.
        Try
            txtUserName.Text = ""
            txtPassword.Text = ""
            txtVerifyPassword.Text = ""
            chkAdmin.CheckState = CheckState.Unchecked
            chkShowUnitType.CheckState = CheckState.Unchecked
            mbIsIssueChecked = False
            cboDeskUserCategory.SelectedIndex = 0
            ' A new user must enter a password. Hiding the change-password box is what makes
            ' ValidateUserMaster apply the password rules.
            chkChangePassword.Visible = False
            txtPassword.Enabled = True
            txtVerifyPassword.Enabled = True
            txtUserEmail.Text = ""
            txtUserEmail.MaxLength = 128
            txtUserName.MaxLength = 50
            SetTagValues()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    'FUNCTION TO FILL DESK USER CATEGORY
    Private Sub LoadDeskUserCategory()
        Try
            ' Lists categories with an ID above 0 whose name does not start with BT, in ID order.
            ' The combo's value is the category ID that the privilege queries use.
            Dim sSQL As String = "SELECT tblDeskUserCategory.DeskUserCatID, tblDeskUserCategory.DeskUserCat, tblDeskUserCategory.IsAttorneyDeskUserCat, tblDeskUserCategory.ChangeUserPrivs FROM  tblDeskUserCategory WHERE DeskUserCatID > 0 AND DeskUserCat NOT LIKE 'BT%' ORDER BY tblDeskUserCategory.DeskUserCatID"

            DataAccess.BindDataGridView(sSQL, cboDeskUserCategory, False, False)
            ' Leaves nothing selected. NewUserMaster or GetUserValues picks the entry later.
            cboDeskUserCategory.SelectedIndex = -1

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    'Sets the tag for combo, text box etc to validate any change in the control.
    Private Sub SetTagValues()
        Try
            ' Each control's Tag keeps its current text or check state. The email is trimmed to
            ' match the trimmed comparison in CheckForUpdatedFields.
            cboDeskUserCategory.Tag = cboDeskUserCategory.Text
            txtUserName.Tag = txtUserName.Text
            txtPassword.Tag = txtPassword.Text
            chkAdmin.Tag = chkAdmin.CheckState
            chkShowUnitType.Tag = chkShowUnitType.CheckState
            cboSelectType.Tag = cboSelectType.Text
            txtUserEmail.Tag = txtUserEmail.Text.Trim
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    'Used to validate any changes made in the form, if any current value is different from tag value it returns true.
    Private Function CheckForUpdatedFields() As Boolean
        ' Compares each control with its Tag. Grid checkboxes and the amount are not in the
        ' snapshot, so changing only privileges does not count as a change. Example: loading the
        ' name jdoe and then typing jdoe2 makes txtUserName differ from its Tag, so the close
        ' prompt appears.
        If (txtUserName.Tag <> txtUserName.Text Or txtPassword.Tag <> txtPassword.Text Or chkAdmin.Tag <> chkAdmin.CheckState Or cboDeskUserCategory.Tag <> cboDeskUserCategory.Text Or chkShowUnitType.Tag <> chkShowUnitType.CheckState Or cboSelectType.Tag <> cboSelectType.Text Or txtUserEmail.Tag <> txtUserEmail.Text.Trim) Then
            Return True
        End If
        Return False
    End Function
    'Validates the fields before they are saved to the database

    Private Function ValidateUserMaster() As Boolean
        Dim iCtr As Integer = 0
        Dim iValue As Integer = 0
        Dim bHasNum As Boolean = False
        Dim bHasLetter As Boolean = False
        Dim Email As ELTETIX.Libraries.Email
        Try

            Dim sSplit() As String
            Dim i As Integer
            ' Checks run in order and stop at the first failure, which shows a message and usually
            ' focuses the field. Only the empty-name check runs before the password-rules text is
            ' built.
            If Trim(txtUserName.Text) = "" Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(668, "User Name"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                txtUserName.Focus()
                Return False
            End If
            Dim sConsolidatedMsg As String = ""
            ' The four localized strings are joined and appended to each password error, so the
            ' user sees all the rules at once.
            sConsolidatedMsg = "" & ResourceHelper.GetLocalizedString(537, "") & "" & _
                "" & ResourceHelper.GetLocalizedString(538, "") & "" & _
                "" & ResourceHelper.GetLocalizedString(539, "") & "" & _
                "" & ResourceHelper.GetLocalizedString(540, "")

            ' The password rules apply when the change-password box is hidden (new user) or
            ' ticked. An edited user who leaves it unticked skips them.
            If chkChangePassword.Visible = False Or chkChangePassword.CheckState = CheckState.Checked Then

                If Trim(txtPassword.Text) = "" Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(541, "Field """ & "Password" & """ is empty.") + sConsolidatedMsg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    txtPassword.Focus()
                    Return False
                End If

                'validate length
                iValue = Len(Trim(txtPassword.Text))
                ' The length counts the trimmed text. Example: "  abc12  " has length 5 and fails,
                ' while "abc1234" has 7 and passes.
                If iValue < 7 Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(542, "The minimum letters of password is 7") + sConsolidatedMsg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    txtPassword.Focus()
                    Return False
                End If

                ' Scans the untrimmed text for at least one ASCII letter (codes 65–90 and 97–122)
                ' and one ASCII digit (codes 48–57); other characters neither help nor hurt.
                ' Example: abcdefg sets only bHasLetter, so the missing-number message appears.
                For iCtr = 1 To Len(txtPassword.Text)
                    iValue = Asc(Mid(Me.txtPassword.Text, iCtr, 1))
                    If (iValue >= 65 And iValue <= 90) Or (iValue >= 97 And iValue <= 122) Then
                        bHasLetter = True
                    End If
                    If (iValue >= 48 And iValue <= 57) Then
                        bHasNum = True
                    End If
                Next
                If bHasLetter = False Or bHasNum = False Then

                    If bHasLetter = False Then
                        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(543, "Letters do not exist in the Password") + sConsolidatedMsg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Else
                        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(544, "Number does not exist in the Password") + sConsolidatedMsg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    End If

                    Me.txtPassword.Focus()
                    Return False
                End If
            End If
            ' Each space-separated part of the name, other than a single character, must not
            ' appear inside the password, ignoring case. Example: the name "sales desk" with the
            ' password desk2024x contains DESK and is refused. Exit Function returns the default
            ' False here without moving focus.
            sSplit = Split(Trim(txtUserName.Text))
            For i = 0 To sSplit.Length - 1
                If sSplit(i).Length <> 1 Then
                    If UCase(Trim(txtPassword.Text)).IndexOf(UCase(sSplit(i)), 0) >= 0 Then
                        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(673, "You can not have username on your password.") + sConsolidatedMsg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Exit Function
                    End If
                End If
            Next i
            'validate uniqueness only when the user name is changed
            If txtUserName.Text.Trim() <> (txtUserName.Tag.ToString.Trim) Then

                ' Uniqueness is checked only when the name changed, so an edited user saved under
                ' the same name does not match its own row. Single quotes are doubled for the SQL
                ' literal.
                If DataAccess.GetIntScalar("tblDeskUsers", "DeskUserName = '" & txtUserName.Text.Trim.Replace("'", "''") & "'") > 0 Then

                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(674, "User Name already exists."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    txtUserName.Focus()
                    Return False

                End If

            End If
            ' CompareTo must return 0. Unlike the length test, this compares the untrimmed text,
            ' so a trailing space in only one box fails.
            If txtPassword.Text.CompareTo(txtVerifyPassword.Text) <> 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(675, "Password is not match to verified password."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                txtPassword.Focus()
                Return False
            End If
            'Validate Email Address to be Saved  
            Email = New ELTETIX.Libraries.Email

            ' The email is optional: the address check runs only when the trimmed text is
            ' non-empty, and it is given the untrimmed text.
            If txtUserEmail.Text.Trim.Length > 0 And Email.isEmailAddressValid(txtUserEmail.Text) = False Then
                zaldetiaMsgBox.Show("Invalid Email Address.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                txtUserEmail.Focus()
                Return False
            End If

            Return True

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            Email = Nothing
        End Try
    End Function
    'FUNCTION TO SAVE USER MASTER
    Private Function SaveUserMaster() As Boolean

        Dim iPrivCount As Integer
        Dim sDeskUserPrivs As String
        Dim sDeskUserReportPrivs As String
        Dim sDeskUserChartPrivs As String
        Try
            ' If validation fails, nothing is written. Otherwise the form's values are copied onto
            ' the account model and the three privilege lists are built before SaveUser. The model
            ' already holds the new values if the no-privilege check further down returns False.
            If Not ValidateUserMaster() Then Return False

            'ASSIGN INPUT FIELDS TO USERMASTER PROPERTIES
            With moDesktopUserMaster
                .SetPaymentType(cboDeskUserCategory.SelectedValue)
                .SetUserName(txtUserName.Text)
                .SetPassword(txtPassword.Text.Trim)
                .SetCategory(CByte(chkAdmin.Checked))
                .SetPrimaryType(1)
                .SetAmount(mdNumberOfAllowableUnitsLeft)
                .SetIsActive(mbPrivsEstablished)
                If miMode = 0 Then
                    .SetPhone("")
                    .SetMobile("")
                    .SetFax("")
                End If
                ' Set on every save, new or edited, to 90 days after GlobalState.StartDate.
                .SetCreatedDate(DateAdd(DateInterval.Day, 90, GlobalState.StartDate))
                .SetRoleId(miRoleId)
                ' Inverse of the mapping in GetUserValues: unchecked gives 0, checked with Pages
                ' gives 1, and checked with Tasks gives 2.
                If chkShowUnitType.CheckState = CheckState.Unchecked Then
                    .SetLevel(0)
                ElseIf chkShowUnitType.CheckState = CheckState.Checked And cboSelectType.SelectedIndex = 0 Then
                    .SetLevel(1)
                ElseIf chkShowUnitType.CheckState = CheckState.Checked And cboSelectType.SelectedIndex = 1 Then
                    .SetLevel(2)
                End If
                moSelectedPrivs.Clear()
                .SetUserPrivileges(moSelectedPrivs)
                sDeskUserPrivs = ""
                ' SAVE PRIVILEGES

                If miMode <> 1 Then

                    ' Each privilege row adds its column-0 ID when the main box is ticked and its
                    ' column-1 ID when the second box is ticked. IDs are prepended, so the list
                    ' runs in reverse grid order. Example: ticked rows with IDs 3 then 7 give "3,"
                    ' then "7,3,", and cutting the trailing comma leaves "7,3".
                    For iPrivCount = 0 To dgList.Rows.Count - 1
                        If dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value > 0 Then
                            If dgList.Rows(iPrivCount).Cells(miRemovableIndex).Value = True Then
                                sDeskUserPrivs = dgList.Rows(iPrivCount).Cells(miSegmentIndex).Value & "," & sDeskUserPrivs
                            End If
                            If Val(dgList.Rows(iPrivCount).Cells(miGrantIndex).Value) = -1 Then

                                sDeskUserPrivs = dgList.Rows(iPrivCount).Cells(miEnumIndex).Value & "," & sDeskUserPrivs

                            End If
                        End If
                    Next
                    If Len(sDeskUserPrivs) > 0 Then
                        sDeskUserPrivs = Mid(sDeskUserPrivs, 1, Len(sDeskUserPrivs) - 1)
                    Else
                        ' An empty main list is refused only for non-admins; an admin may save
                        ' with no privileges listed.
                        If Not chkAdmin.Checked Then
                            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(1520, "Please select a Non-Admin privilege."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                            Return False
                        End If
                    End If
                End If
                ' In mode 1 all three lists stay empty strings and the admin check is skipped.
                ' Otherwise the report and chart lists use the same prepend-and-trim rule and may
                ' be empty.
                sDeskUserReportPrivs = ""
                ' SAVE REPORT PRIVS
                If miMode <> 1 Then

                    For iPrivCount = 0 To dgReportList.Rows.Count - 1
                        If dgReportList.Rows(iPrivCount).Cells(miSegmentIndex).Value > 0 Then

                            If dgReportList.Rows(iPrivCount).Cells(miRemovableIndex).Value = True Then
                                sDeskUserReportPrivs = dgReportList.Rows(iPrivCount).Cells(miSegmentIndex).Value & "," & sDeskUserReportPrivs
                            End If
                            If Val(dgReportList.Rows(iPrivCount).Cells(miGrantIndex).Value) = -1 Then

                                sDeskUserReportPrivs = dgReportList.Rows(iPrivCount).Cells(miEnumIndex).Value & "," & sDeskUserReportPrivs

                            End If

                        End If
                    Next
                    If Len(sDeskUserReportPrivs) > 0 Then
                        sDeskUserReportPrivs = Mid(sDeskUserReportPrivs, 1, Len(sDeskUserReportPrivs) - 1)
                    End If
                End If

                ' SAVE CHART PRIVS
                sDeskUserChartPrivs = ""
                If miMode <> 1 Then

                    For iPrivCount = 0 To dgChartList.Rows.Count - 1
                        If dgChartList.Rows(iPrivCount).Cells(miSegmentIndex).Value > 0 Then

                            If dgChartList.Rows(iPrivCount).Cells(miRemovableIndex).Value = True Then
                                sDeskUserChartPrivs = dgChartList.Rows(iPrivCount).Cells(miSegmentIndex).Value & "," & sDeskUserChartPrivs
                            End If
                            If Val(Me.dgChartList.Rows(iPrivCount).Cells(miGrantIndex).Value) = -1 Then

                                sDeskUserChartPrivs = Me.dgChartList.Rows(iPrivCount).Cells(miEnumIndex).Value & "," & sDeskUserChartPrivs

                            End If

                        End If
                    Next
                    If Len(sDeskUserChartPrivs) > 0 Then
                        sDeskUserChartPrivs = Mid(sDeskUserChartPrivs, 1, Len(sDeskUserChartPrivs) - 1)
                    End If
                End If

                .SetNote(txtUserEmail.Text.Trim)

                ' On success the snapshot is taken again, so closing afterwards does not prompt.
                If .SaveUser(sDeskUserPrivs, sDeskUserReportPrivs, sDeskUserChartPrivs) Then
                    SetTagValues()
                    Return True
                End If

                Return False

            End With

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function
    ' Loads the images used for expanding and collapsing rows in the grids
    Private Sub LoadBitmapsForDataGrids()

        ' Reads embedded resources by their full manifest names. A missing resource makes the
        ' Bitmap constructor throw, and the Load handler's Try logs it.
        moTickImage = New Bitmap([GetType]().Assembly.GetManifestResourceStream("ELTETIX.tick.png"))
        moCrossImage = New Bitmap([GetType]().Assembly.GetManifestResourceStream("ELTETIX.cross.png"))

    End Sub
    ' Shows the current amount in the privilege grid
    Private Sub SetBillingEndDateLabel()
        ' Called from GetUserValues, SetDeskPrivileges and the discount-dialog path in
        ' dgList_CellContentClick, whenever the amount or flag may have changed.
        If mdNumberOfAllowableUnitsLeft >= 0 Then
            ' Draws into column miReadOnlyIndex of row GlobalState.ApproveRatesRow of dgList, so
            ' dgList must already be populated. A negative amount shows text 444. Otherwise it
            ' shows text 672, the amount and a suffix chosen by the flag.
            If Not mbPrivsEstablished Then
                dgList(miReadOnlyIndex, GlobalState.ApproveRatesRow).Value = ResourceHelper.GetLocalizedString(672, "") & mdNumberOfAllowableUnitsLeft & GlobalState.CurrencySymbol & ""
            Else
                dgList(miReadOnlyIndex, GlobalState.ApproveRatesRow).Value = ResourceHelper.GetLocalizedString(672, "") & mdNumberOfAllowableUnitsLeft & GlobalState.CloudEndpoint & ""
            End If
        Else
            dgList(miReadOnlyIndex, GlobalState.ApproveRatesRow).Value = ResourceHelper.GetLocalizedString(444, "")
        End If
    End Sub

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Makes the name box and both password boxes select all their text when they get focus.
    ''' </summary>
    Private Sub AddGotFocusHandlers()
        AddHandler Me.txtUserName.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.txtPassword.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.txtVerifyPassword.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub

    Private Sub m_UserMaster_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub m_UserMaster_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        moDesktopUserMaster = Nothing
    End Sub

    Private Sub m_UserMaster_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim Result As Integer
        Dim fldMessage As String = ""

        Try
            ' Prompts only when CheckForUpdatedFields sees a change. Yes saves and keeps the form
            ' open if saving fails. No closes without saving. Cancel keeps the form open.
            If (CheckForUpdatedFields()) Then

                fldMessage = ResourceHelper.GetLocalizedString(531, "Information has been modified. Do you want to save changes?")

                Result = zaldetiaMsgBox.Show(fldMessage, GlobalState.MessageTitle, _
                    MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)

                If Result = MsgBoxResult.Yes Then
                    If Not SaveUserMaster() Then
                        e.Cancel = True
                    End If
                ElseIf Result = MsgBoxResult.No Then
                Else
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ' Add desktop user form load

    Private Sub m_UserMaster_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' Order matters here. The models are created and bound to miMode before anything reads
        ' them. mbOkayToOperate stays False while the category combo is bound. All three grids are
        ' filled before GetUserValues or NewUserMaster ticks rows and writes the amount cell.
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon

            AllowFormChrome = GlobalState.IsInitialized
            ' Above 96 DPI the group header padding is made tighter.
            If (ELTETIX.Libraries.Common.GetDPI(Me) > 96) Then
                gbMain.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
            End If
            tabPrivilege.SelectedPage = tabPPrivilege
            txtUserName.MaxLength = 50
            moDesktopUserMaster = New UserAccount
            moUserModule = New PrivilegeGrid

            ' miMode doubles as the user ID; it is 0 for a new user.
            moDesktopUserMaster.SetUserId(miMode)

            AddGotFocusHandlers()
            LoadBitmapsForDataGrids()

            mbOkayToOperate = False

            SetUnitTypeCheck()
            LoadDeskUserCategory()

            ' initialize dropdown for Unit Type
            With cboSelectType
                ' The item order must stay Pages then Tasks, because indexes 0 and 1 map to levels
                ' 1 and 2 on load and save.
                .Items.Clear()
                .Items.Add("Pages")
                .Items.Add("Tasks")
                .SelectedIndex = 0
            End With
            cboSelectType.Visible = IIf(chkShowUnitType.CheckState = CheckState.Checked, True, False)
            ' PopulateGrid runs three times with different flags: the defaults for dgList,
            ' ShowModules for dgReportList, then ShowModules off and ShowReports on for
            ' dgChartList. Each flag must be set before its call.
            moUserModule.PopulateGrid(dgList)
            moUserModule.ShowModules = True
            moUserModule.PopulateGrid(dgReportList)
            moUserModule.ShowModules = False
            moUserModule.ShowReports = True
            moUserModule.PopulateGrid(dgChartList)

            ' When editing, Save-and-new is hidden and the password boxes stay disabled until
            ' change-password is ticked. If the account fails to load, Close is called, but the
            ' rest of this handler still runs.
            If miMode > 0 Then

                Me.gbMain.ValuesPrimary.Heading = ResourceHelper.GetLocalizedString(669, "Edit User")
                btnSave.Visible = False
                chkChangePassword.Visible = True
                txtPassword.Text = ""
                txtVerifyPassword.Text = ""
                txtPassword.Enabled = False
                txtVerifyPassword.Enabled = False

                If GetUserValues() = False Then
                    Me.Close()
                End If
                mbOkayToOperate = True
            Else
                Me.gbMain.ValuesPrimary.Heading = ResourceHelper.GetLocalizedString(670, "New User")
                ' Set before NewUserMaster so that its category selection loads the privileges for
                ' index 0.
                mbOkayToOperate = True

                NewUserMaster()
            End If
            mbIsLoaded = True

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Try
            ' Save-and-new: after saving, the user list on frmUser is reloaded. Then the mode and
            ' the model's ID go back to 0 and the fields are cleared, so the next save creates
            ' another user.
            If SaveUserMaster() Then
                My.Forms.frmUser.LoadGrid(My.Forms.frmUser.dgList, False)
                miMode = 0
                NewUserMaster()
                txtUserName.Focus()
                moDesktopUserMaster.SetUserId(0)

            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnSaveClose_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveClose.Click
        Try
            ' The snapshot is taken again right before closing, so FormClosing sees no change and
            ' does not prompt.
            If SaveUserMaster() Then
                SetTagValues()
                btnCancel_Click(sender, e)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub chkAdmin_CheckedChanged(sender As Object, e As EventArgs) Handles chkAdmin.CheckedChanged
        Try
            Dim i As Integer
            ' Mode 1 leaves the grids as loaded.
            If miMode = 1 Then Exit Sub
            ' Ticking admin ticks every privilege row in all three grids, plus the second box of
            ' each dgList row that has a companion ID, except PublicRecordQuery. Unticking
            ' rebuilds the grids from the database. Example: unticking on a new user with category
            ' 3 selected reloads category 3's privileges.
            If chkAdmin.Checked Then

                For i = 0 To dgList.Rows.Count - 1
                    If dgList.Rows(i).Cells(miSegmentIndex).Value > 0 Then
                        dgList.Rows(i).Cells(miRemovableIndex).Value = True

                    End If
                    If (Val(dgList.Rows(i).Cells(miEnumIndex).Value) > 0 And Val(dgList.Rows(i).Cells(miEnumIndex).Value) <> gEnumPrivileges.PublicRecordQuery) Then
                        dgList.Rows(i).Cells(miGrantIndex).Value = True
                    End If
                Next i
                For i = 0 To dgReportList.Rows.Count - 1
                    If dgReportList.Rows(i).Cells(miSegmentIndex).Value > 0 Then
                        dgReportList.Rows(i).Cells(miRemovableIndex).Value = True
                    End If
                Next i
                For i = 0 To dgChartList.Rows.Count - 1
                    If dgChartList.Rows(i).Cells(miSegmentIndex).Value > 0 Then
                        dgChartList.Rows(i).Cells(miRemovableIndex).Value = True
                    End If
                Next i

            Else
                SetDeskPrivileges(miSelectedDeskUserCatID, miMode)

            End If

            ' While admin is ticked, the category cannot change and the grids cannot be edited.
            cboDeskUserCategory.Enabled = Not chkAdmin.Checked
            dgList.ReadOnly = chkAdmin.Checked
            dgReportList.ReadOnly = chkAdmin.Checked
            dgChartList.ReadOnly = chkAdmin.Checked
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboDeskUserCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDeskUserCategory.SelectedIndexChanged
        Try

            ' Ignored during Load until mbOkayToOperate is set.
            If Me.mbOkayToOperate Then

                Dim idxResult As Integer
                miSelectedDeskUserCatID = cboDeskUserCategory.SelectedValue

                ' For an existing user, the prompt decides the source. Yes loads the category's
                ' amount, flag and privileges, since iMode 0 forces the category query. No or
                ' Cancel reloads the user's own stored privileges, because miMode is the user ID.
                ' A new user always gets the category privileges.
                If miMode > 0 Then

                    idxResult = zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(671, "The selected desktop user set determines the Desktop privileges granted. Click ""yes"" to set these privileges for this User or ""No"" to edit them individually."), GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)

                    'Clicking on YES initializes all user privileges to that of desktop user category.
                    If idxResult = Windows.Forms.DialogResult.Yes Then 'User Answer as Yes 
                        mdNumberOfAllowableUnitsLeft = moUserModule.ReadValueAndFlag(miSelectedDeskUserCatID, mbPrivsEstablished)

                        SetDeskPrivileges(miSelectedDeskUserCatID, 0)
                    Else
                        'If User selects No, system goes ahead with newly selected desktop user category.

                        SetDeskPrivileges(miSelectedDeskUserCatID, miMode)

                        Exit Sub
                    End If
                    ' For new Record 
                Else
                    SetDeskPrivileges(miSelectedDeskUserCatID, miMode)

                End If
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub chkShowUnitType_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowUnitType.CheckedChanged
        Try
            ' The unit-type combo shows only while the box is checked; its index picks level 1 or
            ' 2 on save.
            cboSelectType.Visible = IIf(chkShowUnitType.CheckState = CheckState.Checked, True, False)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "" & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The password boxes are editable only while change-password is ticked, and ticking it also
    ''' makes ValidateUserMaster check the password.
    ''' </summary>
    Private Sub chkChangePassword_Click(sender As Object, e As EventArgs) Handles chkChangePassword.Click
        Try
            If chkChangePassword.CheckState = CheckState.Checked Then
                txtPassword.Enabled = True
                txtVerifyPassword.Enabled = True
                txtPassword.Focus()
            Else
                txtPassword.Enabled = False
                txtVerifyPassword.Enabled = False
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "" & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Form Load"

    Private Sub SetUnitTypeCheck()
        Try
            ' Replaces that literal in the caption with the program's unit name. A caption without
            ' the literal is left unchanged.
            chkShowUnitType.Text = Replace(chkShowUnitType.Text, "Show Unit Type", GlobalState.PropertyUnitText)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "DataGridview events"

    Private Sub dgList_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dgList.CellValidated
        ' After each cell is validated, dgList's selection handling is passed to GlobalState.
        GlobalState.HandleGridSelection(dgList)
    End Sub

    Private Sub dgList_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgList.CellContentClick
        Dim bCheck As Boolean
        Dim parent_id, iFormMode, rownum As Integer
        Dim iPrvCnt As Integer = 1

        Try
            ' Clicking an editable main checkbox on a row with a companion ID (other than
            ' PublicRecordQuery) clears that row's second box.
            If Val(dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(miEnumIndex).Value) > 0 And Val(dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(miEnumIndex).Value) <> gEnumPrivileges.PublicRecordQuery And Not dgList.Rows(e.RowIndex).Cells(miRemovableIndex).ReadOnly And e.ColumnIndex = miRemovableIndex Then
                dgList.Rows(e.RowIndex).Cells(miGrantIndex).Value = False
            End If

            ' Expand/collapse works on the image cell. The rows below the clicked row are walked
            ' while their group key in column 2 equals the clicked row's, each row's visibility is
            ' toggled, and the walk stops at the end of the grid. Example: row 4 has key 10, rows
            ' 5–7 have key 10 and row 8 has key 11, so rows 5–7 toggle.
            If dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(miChildrenEndIndex).Selected Then
                dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(miChildrenEndIndex).Style.SelectionBackColor = Color.White
                rownum = dgList.SelectedCells(0).RowIndex
                parent_id = dgList.Rows(rownum).Cells(miChildrenStartIndex).Value
                iPrvCnt = rownum + 1

                While parent_id = dgList.Rows(iPrvCnt).Cells(miChildrenStartIndex).Value

                    If Not dgList.Rows(iPrvCnt).Visible Then
                        dgList.Rows(iPrvCnt).Visible = True
                        bCheck = True
                    Else
                        dgList.Rows(iPrvCnt).Visible = False
                        bCheck = False
                    End If
                    iPrvCnt = iPrvCnt + 1

                    If iPrvCnt >= dgList.Rows.Count Then
                        Exit While
                    End If
                End While
                ' bCheck reflects the last row toggled: the cross follows showing and the tick
                ' follows hiding.
                If bCheck Then
                    dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(miChildrenEndIndex).Value = moCrossImage
                Else
                    dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(miChildrenEndIndex).Value = moTickImage
                End If
            ElseIf dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(miRemovableIndex).Value IsNot Nothing AndAlso dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(miRemovableIndex).EditedFormattedValue = True Then
                With My.Forms.DiscountDialog
                    .SetCustomerId(miMode)
                    .SetCustomerName(Trim(txtUserName.Text))
                    .SetDiscountValue(mdNumberOfAllowableUnitsLeft)
                    .SetIsPercentage(mbPrivsEstablished)
                    If Val(dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(miEnumIndex).Value) > 0 Then
                        iFormMode = CInt(Val(dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(miEnumIndex).Value))
                        .SetFormMode(iFormMode)
                        ' Only the PublicRecordQuery row opens the dialog, and only when its
                        ' amount cell (column 6) is selected. The dialog's result replaces the
                        ' amount and the flag, the cell is redrawn, and the default instance is
                        ' discarded so the next click creates a fresh one.
                        Select Case iFormMode
                            Case gEnumPrivileges.PublicRecordQuery
                                If dgList.Rows(dgList.SelectedCells(0).RowIndex).Cells(miReadOnlyIndex).Selected Then
                                    mdNumberOfAllowableUnitsLeft = My.Forms.DiscountDialog.RunDialog()
                                    mbPrivsEstablished = My.Forms.DiscountDialog.HasPercentLimit()
                                    SetBillingEndDateLabel()
                                    My.Forms.DiscountDialog = Nothing
                                End If
                        End Select
                    End If
                End With
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub dgReportList_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgReportList.CellContentClick
        Dim bCheck As Boolean
        Dim parent_id, rownum As Integer
        Dim iPrvCnt As Integer = 1

        Try

            ' Same expand/collapse walk as dgList; the report grid has no checkbox handling on
            ' click.
            If dgReportList.Rows(dgReportList.SelectedCells(0).RowIndex).Cells(miChildrenEndIndex).Selected Then
                dgReportList.Rows(dgReportList.SelectedCells(0).RowIndex).Cells(miChildrenEndIndex).Style.SelectionBackColor = Color.White
                rownum = dgReportList.SelectedCells(0).RowIndex
                parent_id = dgReportList.Rows(rownum).Cells(miChildrenStartIndex).Value
                iPrvCnt = rownum + 1

                While parent_id = dgReportList.Rows(iPrvCnt).Cells(miChildrenStartIndex).Value

                    If Not dgReportList.Rows(iPrvCnt).Visible Then
                        dgReportList.Rows(iPrvCnt).Visible = True
                        bCheck = True
                    Else
                        dgReportList.Rows(iPrvCnt).Visible = False
                        bCheck = False
                    End If
                    iPrvCnt = iPrvCnt + 1

                    If iPrvCnt >= dgReportList.Rows.Count Then
                        Exit While
                    End If
                End While
                If bCheck Then
                    dgReportList.Rows(dgReportList.SelectedCells(0).RowIndex).Cells(miChildrenEndIndex).Value = moCrossImage
                Else
                    dgReportList.Rows(dgReportList.SelectedCells(0).RowIndex).Cells(miChildrenEndIndex).Value = moTickImage
                End If
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub dgChartList_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgChartList.CellContentClick
        Dim bCheck As Boolean
        Dim parent_id, rownum As Integer
        Dim iPrvCnt As Integer = 1

        Try

            ' Same expand/collapse walk for the chart grid.
            If dgChartList.Rows(dgChartList.SelectedCells(0).RowIndex).Cells(miChildrenEndIndex).Selected Then
                dgChartList.Rows(dgChartList.SelectedCells(0).RowIndex).Cells(miChildrenEndIndex).Style.SelectionBackColor = Color.White
                rownum = dgChartList.SelectedCells(0).RowIndex
                parent_id = dgChartList.Rows(rownum).Cells(miChildrenStartIndex).Value
                iPrvCnt = rownum + 1

                While parent_id = dgChartList.Rows(iPrvCnt).Cells(miChildrenStartIndex).Value

                    If Not dgChartList.Rows(iPrvCnt).Visible Then
                        dgChartList.Rows(iPrvCnt).Visible = True
                        bCheck = True
                    Else
                        dgChartList.Rows(iPrvCnt).Visible = False
                        bCheck = False
                    End If
                    iPrvCnt = iPrvCnt + 1

                    If iPrvCnt >= dgChartList.Rows.Count Then
                        Exit While
                    End If
                End While
                If bCheck Then
                    dgChartList.Rows(dgChartList.SelectedCells(0).RowIndex).Cells(miChildrenEndIndex).Value = moCrossImage
                Else
                    dgChartList.Rows(dgChartList.SelectedCells(0).RowIndex).Cells(miChildrenEndIndex).Value = moTickImage
                End If
            End If

        Catch ex As Exception
            GlobalState.LogError(msFormName & "", ex.Message, "")
        End Try
    End Sub

#End Region

End Class
