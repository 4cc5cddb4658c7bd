''' <summary>
''' A search window that finds units and their residents by first or last name, by typed or picked
''' unit number, or by document type and number, optionally narrowed by building, floor and micro
''' unit. Load fills the lookup combos in cascade, then resets the inputs. btnFind_Click copies the
''' inputs into fields, and LoadDgList builds one SQL text from those fields, runs it and rebuilds
''' dgList. Opening a row passes its unit id to TapeChartForm. The shared flag mblnFormActivated
''' keeps the combo change handlers idle until loading ends and while the micro unit list is
''' rebound, and the sort column and order survive each reload.
''' </summary>
Public Class ResidentSearchForm

    ''' <summary>
    ''' Prefix that every HandleError report in this form starts with, so logged messages show which
    ''' screen failed.
    ''' </summary>
    Private mstrModuleName As String = "frmBrowseAndSearchUnit"

    ''' <summary>
    ''' Stays False until Load has finished. Each combo SelectedIndexChanged handler exits at once
    ''' while it is False, so binding the lookups during start-up does not set off cascading
    ''' reloads.
    ''' </summary>
    Private mblnFormActivated As Boolean
    ''' <summary>
    ''' Building, floor and unit ids taken from the combos. A value of 0 or less (an empty combo
    ''' converts to 0) means no filter in initCboUnit and LoadDgList.
    ''' </summary>
    Private mintBuildingIdLoad As Integer
    Private mintFloorIdLoad As Integer
    Private mintUnitLoad As Integer
    ''' <summary>
    ''' Set only by cboMicroUnit_SelectedIndexChanged. When it is above 0, LoadDgList appends a
    ''' micro unit filter.
    ''' </summary>
    Private mintMicroUnitSearch As Integer
    ''' <summary>
    ''' The name, ID flag, document and unit fields are a snapshot taken by btnFind_Click.
    ''' LoadDgList reads these fields, not the controls, so later edits have no effect until Find is
    ''' pressed again.
    ''' </summary>
    Private mstrLastName As String
    Private mstrFirstName As String
    Private mblnSearchByID As Boolean
    Private mintDocumentType As Integer
    Private mstrDocumentNo As String
    Private mstrUnitNoSearch As String
    ''' <summary>
    ''' Set by dgList_Sorted and applied again after each reload, so the user's sort outlasts a new
    ''' search.
    ''' </summary>
    Private mintSortOrder As Integer
    Private mintSortColumn As Integer
    ''' <summary>
    ''' Named SQL parameters gathered while the query text is built, then added to the command one
    ''' by one. Dictionary.Add throws on a repeated key, so each key may be added only once per
    ''' search.
    ''' </summary>
    Private mdicParameter As Dictionary(Of String, String)

    ''' <summary>
    ''' Order matters: the building must be bound before the floor, because the floor query reads
    ''' cboBuilding. initCboUnit then uses the two ids those calls stored. The micro unit controls
    ''' appear only when AppState.IsPrinterReady, and Open stays disabled until a search returns
    ''' rows.
    ''' </summary>
    Private Sub InitializeAllCombo()
        Call initCbBuilding()
        Call initCboFloor()
        Call initCboUnit(mintBuildingIdLoad, mintFloorIdLoad)
        Call initCbDocumentType()
        cboMicroUnit.Visible = AppState.IsPrinterReady
        lblMicroUnit.Visible = AppState.IsPrinterReady
        btnOpen.Enabled = False
    End Sub

    Private Sub initCboFloor()
        Try
            Dim strSQL As String

            ' The building's SelectedValue is placed between the fixed resource fragments, so the
            ' floor list always follows the current building choice.
            strSQL = ELTETIX.Resources.RES_ELTETIX.SQL_1 & cboBuilding.SelectedValue & ELTETIX.Resources.RES_ELTETIX.SQL_2 & ELTETIX.Resources.RES_ELTETIX.SQL_3 & ELTETIX.Resources.RES_ELTETIX.SQL_4
            DatabaseModule.BindLookupControl(strSQL, cboFloor, False, True)
            ' If nothing is selected, SelectedValue is Nothing, which VB converts to 0. That 0
            ' means "all floors" everywhere else in the form.
            mintFloorIdLoad = cboFloor.SelectedValue
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ": Initialize Floor Combo", ex.Message, "")
            ' Errors are reported and swallowed here, so callers go on with whatever the combo
            ' holds.
            Exit Sub
        End Try
    End Sub

    Private Sub initCbBuilding()
        Dim strSQL As String = ""
        Try
            strSQL = ELTETIX.Resources.RES_ELTETIX.SQL_5
            DatabaseModule.BindLookupControl(strSQL, cboBuilding, False, True)
            mintBuildingIdLoad = cboBuilding.SelectedValue
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ": Initialize Building Combo", ex.Message, "")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Starts from the base unit query and adds a clause only for ids above 0. For example,
    ''' building 3 with floor 0 adds just the building clause, and 0 with 0 lists every unit.
    ''' </summary>
    Private Sub initCboUnit(ByVal pintBuildingId As Integer, ByVal pintFloorId As Integer)
        Dim strSQL As String = ""
        Try
            strSQL = ELTETIX.Resources.RES_ELTETIX.SQL_6
            If pintBuildingId > 0 Then
                strSQL &= ELTETIX.Resources.RES_ELTETIX.SQL_7 & pintBuildingId & ELTETIX.Resources.RES_ELTETIX.SQL_8
            End If
            If pintFloorId > 0 Then
                strSQL &= ELTETIX.Resources.RES_ELTETIX.SQL_9 & pintFloorId & ""
            End If
            DatabaseModule.BindLookupControl(strSQL, cboUnit, False, False)
            ' DropDown style lets the user type a unit number that is not in the list. Index -1
            ' leaves the text blank, which btnFind_Click treats as no unit criterion.
            cboUnit.DropDownStyle = ComboBoxStyle.DropDown
            cboUnit.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ": Initialize Unit Combo", ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub initCbDocumentType()
        Try
            Dim strSQL As String = ELTETIX.Resources.RES_ELTETIX.SQL_10
            DatabaseModule.BindLookupControl(strSQL, cboDocumentType, False, False)
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ": Initialize Document Type Combo", ex.Message, "")
            Exit Sub
        End Try
    End Sub

#Region " Form Events "

    Private Sub AddUnit_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Keeps the search window above the tape chart whenever it gains focus.
        Me.BringToFront()
    End Sub

    Private Sub AddUnit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The icon is borrowed from TapeChartForm, so the two windows look alike.
        Me.Icon = My.Forms.TapeChartForm.Icon
        Me.AllowFormChrome = AppState.AllowFormChrome

        ' Above the standard 96 DPI, the header padding is made negative to recover the room that
        ' scaling takes up.
        If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
            Me.hgSearch.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
            Me.hgSearch.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)
        End If

        Call InitializeAllCombo()
        Call SetLang()
        ' Runs while mblnFormActivated is still False, so the SelectedIndex changes it makes do
        ' not start the change handlers. That is why Reset calls initCboFloor itself.
        btnReset_Click(sender, e)
        mblnFormActivated = True
    End Sub

    Private Sub cboBuilding_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBuilding.SelectedIndexChanged
        Try
            If mblnFormActivated = False Then Exit Sub

            ' Units are not rebound here. The floor ids are refreshed, and
            ' cboFloor_SelectedIndexChanged is the handler that calls initCboUnit.
            mintBuildingIdLoad = cboBuilding.SelectedValue
            Call initCboFloor()
            mintFloorIdLoad = cboFloor.SelectedValue
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ": BuildingSelectedChangeIndexEvent", ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub cboFloor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloor.SelectedIndexChanged
        Try
            If mblnFormActivated = False Then Exit Sub
            mintFloorIdLoad = cboFloor.SelectedValue
            ' Uses the stored building id together with the new floor id, so the unit list matches
            ' both filters.
            initCboUnit(mintBuildingIdLoad, mintFloorIdLoad)
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ": cboFloor_SelectedIndexChanged", ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub cboUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnit.SelectedIndexChanged
        Try
            If mblnFormActivated = False Then Exit Sub
            ' Loads the micro units that belong to the chosen unit. initCboMicroUnit in turn sets
            ' mintMicroUnitSearch to the list's first entry.
            mintUnitLoad = cboUnit.SelectedValue
            Call initCboMicroUnit(mintUnitLoad)
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ": ", ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try

            ' At least one criterion is required: a first name, a last name or unit text, or the
            ' ID box ticked with a document number. For example, ticking ID with an empty number
            ' and nothing else shows the message and stops.
            If Len(Trim(txtFirstName.Text)) = 0 And Len(Trim(txtLastName.Text)) = 0 And Len(Trim(cboUnit.Text)) = 0 And (IdCheckBox.Checked = False Or (IdCheckBox.Checked = True And txtDocumentNo.Text = "")) Then
                zaldetiaMsgBox.Show(MessageCatalog.GetSpecifiedWord(414, ELTETIX.Resources.RES_ELTETIX.RES_2), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            mstrFirstName = Trim(txtFirstName.Text)
            mstrLastName = Trim(txtLastName.Text)
            mintDocumentType = cboDocumentType.SelectedValue
            ' Single quotes are doubled because the document number is joined straight into the
            ' SQL text in LoadDgList. For example, O'Neil becomes O''Neil.
            mstrDocumentNo = Trim(txtDocumentNo.Text).Replace("'", "''")

            ' Building and floor are read again at search time, so the filters match what is on
            ' screen even if a handler was skipped.
            mintBuildingIdLoad = cboBuilding.SelectedValue
            mintFloorIdLoad = cboFloor.SelectedValue

            ' Empty text means no unit filter. If the text contains the RES_3 marker, only the
            ' trimmed part before it is kept. For example, "12 " followed by the marker and more
            ' text gives "12".
            If cboUnit.Text = "" Then
                mstrUnitNoSearch = ""
            ElseIf cboUnit.Text.IndexOf(ELTETIX.Resources.RES_ELTETIX.RES_3) < 0 Then
                mstrUnitNoSearch = Trim(cboUnit.Text)
            Else
                mstrUnitNoSearch = Trim(cboUnit.Text.Substring(0, cboUnit.Text.IndexOf(ELTETIX.Resources.RES_ELTETIX.RES_3)))
            End If

            Call LoadDgList()
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ": Find_Click", ex.Message, "")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Returns name-clause fragments only for the names that are not empty, but always adds both
    ''' the last-name and the first-name parameter, each value followed by its resource suffix. It
    ''' must run at most once per search, because a second call would repeat the dictionary keys and
    ''' throw.
    ''' </summary>
    Private Function SearchBySpecificName(ByVal strFirstName As String, ByVal strLastName As String) As String
        Dim returnParameter As String = ""
        If strLastName <> "" Then
            returnParameter = ELTETIX.Resources.RES_ELTETIX.SQL_13
        End If
        If strFirstName <> "" Then
            returnParameter = returnParameter & ELTETIX.Resources.RES_ELTETIX.SQL_14
        End If
        mdicParameter.Add(ELTETIX.Resources.RES_ELTETIX.SQL_15, strLastName & ELTETIX.Resources.RES_ELTETIX.SQL_16)
        mdicParameter.Add(ELTETIX.Resources.RES_ELTETIX.SQL_17, strFirstName & ELTETIX.Resources.RES_ELTETIX.SQL_18)

        Return returnParameter
    End Function

    ''' <summary>
    ''' Chooses one of three query shapes, recorded in intCellCount: 1 for unit only (also an
    ''' ID-only search), 2 for name only, 3 for name and unit. Each shape has a second form that
    ''' adds the document type and number. Building, floor and micro filters are then appended, the
    ''' grid is rebuilt and reader rows are grouped into grid rows.
    ''' </summary>
    Private Sub LoadDgList()
        Dim strSQL As String = ""
        Dim dtCommand As SqlClient.SqlCommand = Nothing
        Dim dtReader As SqlClient.SqlDataReader = Nothing
        Dim intRowCount As Integer
        Dim dblCurrentContractId As Long
        Dim intCellCount As Integer
        Dim intCountCheckIn As Integer
        Try
            ' A new dictionary for each search, so keys from the last run cannot clash with this
            ' one.
            mdicParameter = New Dictionary(Of String, String)
            mdicParameter.Clear()
            dtCommand = New SqlClient.SqlCommand
            ' Reached when both names are empty, that is for a unit-only or document-only search.
            ' The unit parameter is still added, even with an empty unit number.
            If mstrFirstName = "" And mstrLastName = "" Then
                intCellCount = 1 'Only UnitNo
                If mblnSearchByID = False Then
                    strSQL = ELTETIX.Resources.RES_ELTETIX.SQL_19
                    mdicParameter.Add(ELTETIX.Resources.RES_ELTETIX.SQL_20, mstrUnitNoSearch & ELTETIX.Resources.RES_ELTETIX.SQL_21)
                Else
                    strSQL = ELTETIX.Resources.RES_ELTETIX.SQL_22 & mintDocumentType & ELTETIX.Resources.RES_ELTETIX.SQL_23 & mstrDocumentNo & ELTETIX.Resources.RES_ELTETIX.SQL_24 & mintDocumentType & ELTETIX.Resources.RES_ELTETIX.SQL_25 & mstrDocumentNo & ELTETIX.Resources.RES_ELTETIX.SQL_26
                    mdicParameter.Add(ELTETIX.Resources.RES_ELTETIX.SQL_27, mstrUnitNoSearch & ELTETIX.Resources.RES_ELTETIX.SQL_28) 'UnitNo Only
                End If
            ElseIf (mstrLastName <> "" Or mstrFirstName <> "") And mstrUnitNoSearch = "" Then 'SearchByName only
                intCellCount = 2

                If mblnSearchByID = False Then
                    ' The numbers 2, 3 and 4 are placed between the fragments as literal text.
                    ' SearchBySpecificName then adds the name clauses and their parameters.
                    strSQL = ELTETIX.Resources.RES_ELTETIX.SQL_29 & 2 & ELTETIX.Resources.RES_ELTETIX.SQL_30 & 3 & ELTETIX.Resources.RES_ELTETIX.SQL_31 & 4 & ELTETIX.Resources.RES_ELTETIX.SQL_32
                    strSQL = strSQL & SearchBySpecificName(mstrFirstName, mstrLastName)
                Else
                    strSQL = ELTETIX.Resources.RES_ELTETIX.SQL_33 & mintDocumentType & ELTETIX.Resources.RES_ELTETIX.SQL_34 & mstrDocumentNo & ELTETIX.Resources.RES_ELTETIX.SQL_35 & mintDocumentType & ELTETIX.Resources.RES_ELTETIX.SQL_36 & mstrDocumentNo & ELTETIX.Resources.RES_ELTETIX.SQL_37 & 2 & ELTETIX.Resources.RES_ELTETIX.SQL_38 & 3 & ELTETIX.Resources.RES_ELTETIX.SQL_39 & 4 & ELTETIX.Resources.RES_ELTETIX.SQL_40
                    strSQL = strSQL & SearchBySpecificName(mstrFirstName, mstrLastName)
                End If

            ElseIf (mstrLastName <> "" Or mstrFirstName <> "") And mstrUnitNoSearch <> "" Then 'SearchByName and UnitNo both
                intCellCount = 3
                If mblnSearchByID = False Then
                    strSQL = ELTETIX.Resources.RES_ELTETIX.SQL_41 & 2 & ELTETIX.Resources.RES_ELTETIX.SQL_30 & 3 & ELTETIX.Resources.RES_ELTETIX.SQL_31 & 4 & ELTETIX.Resources.RES_ELTETIX.SQL_42
                    strSQL = strSQL & SearchBySpecificName(mstrFirstName, mstrLastName)
                    mdicParameter.Add(ELTETIX.Resources.RES_ELTETIX.SQL_43, mstrUnitNoSearch & ELTETIX.Resources.RES_ELTETIX.SQL_44)
                Else
                    strSQL = ELTETIX.Resources.RES_ELTETIX.SQL_45 & mintDocumentType & ELTETIX.Resources.RES_ELTETIX.SQL_34 & mstrDocumentNo & ELTETIX.Resources.RES_ELTETIX.SQL_46 & mintDocumentType & ELTETIX.Resources.RES_ELTETIX.SQL_36 & mstrDocumentNo & ELTETIX.Resources.RES_ELTETIX.SQL_37 & 2 & ELTETIX.Resources.RES_ELTETIX.SQL_38 & 3 & ELTETIX.Resources.RES_ELTETIX.SQL_39 & 4 & ELTETIX.Resources.RES_ELTETIX.SQL_47
                    strSQL = strSQL & SearchBySpecificName(mstrFirstName, mstrLastName)
                    mdicParameter.Add(ELTETIX.Resources.RES_ELTETIX.SQL_43, mstrUnitNoSearch & ELTETIX.Resources.RES_ELTETIX.SQL_44)
                End If
            End If

            ' These filters come after any name clause, so they follow whatever
            ' SearchBySpecificName returned.
            If mintBuildingIdLoad > 0 Then
                strSQL &= ELTETIX.Resources.RES_ELTETIX.SQL_48 & mintBuildingIdLoad & ELTETIX.Resources.RES_ELTETIX.SQL_49
            End If

            If mintFloorIdLoad > 0 Then
                strSQL &= ELTETIX.Resources.RES_ELTETIX.SQL_50 & mintFloorIdLoad & ELTETIX.Resources.RES_ELTETIX.SQL_51
            End If

            If mintMicroUnitSearch > 0 Then
                strSQL = strSQL & ELTETIX.Resources.RES_ELTETIX.SQL_52 & mintMicroUnitSearch & ""
            End If

            ' The grid is cleared and its six columns rebuilt on every search. Columns 0, 2 and 4
            ' are hidden later but still hold values that are used.
            With dgList
                .DataSource = Nothing
                .Columns.Clear()

                .Columns.Add(ELTETIX.Resources.RES_ELTETIX.COL_NAME_1, ELTETIX.Resources.RES_ELTETIX.COL_HEADERTEXT_1)
                .Columns.Add(ELTETIX.Resources.RES_ELTETIX.COL_NAME_2, AppState.AppName)
                .Columns.Add(ELTETIX.Resources.RES_ELTETIX.COL_NAME_3, ELTETIX.Resources.RES_ELTETIX.COL_HEADERTEXT_2)
                .Columns.Add(ELTETIX.Resources.RES_ELTETIX.COL_NAME_4, AppState.PrinterQueue)
                .Columns.Add(ELTETIX.Resources.RES_ELTETIX.COL_NAME_5, ELTETIX.Resources.RES_ELTETIX.COL_HEADERTEXT_3)
                .Columns.Add(ELTETIX.Resources.RES_ELTETIX.COL_NAME_6, AppState.MessageTokenOne)

                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False

                .ScrollBars = ScrollBars.Vertical
                .RowsDefaultCellStyle.BackColor = System.Drawing.Color.White
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .BackgroundColor = Color.White
            End With

            With dtCommand
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                ' The reference date parameter is added in every query shape, formatted by
                ' DateFormatting.FormatDate.
                .Parameters.AddWithValue(ELTETIX.Resources.RES_ELTETIX.SQL_53, DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))

                For Each strKey As String In mdicParameter.Keys
                    .Parameters.AddWithValue(strKey, mdicParameter(strKey))
                Next

                dtReader = .ExecuteReader
            End With
            ' Starts at -1, so the first reader row differs from it and opens a visible row unless
            ' its id is also -1.
            dblCurrentContractId = -1
            If dtReader.HasRows = True Then

                Do While dtReader.Read = True
                    With dgList
                        ' A reader row opens a new visible grid row when its COL_NAME_7 value
                        ' differs from the stored id, or always in a unit-only search. Otherwise
                        ' it adds a hidden row. For example, ids 5, 5, 7 give visible, hidden,
                        ' visible.
                        If dblCurrentContractId <> Val(dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_7)) Or intCellCount = 1 Then
                            dblCurrentContractId = Val(dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_8))

                            .Rows.Add()
                            .Rows(intRowCount).Cells(0).Value = Val(dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_1))
                            ' The Tag of cell 0 keeps the COL_NAME_9 value beside the displayed
                            ' COL_NAME_1 id.
                            .Rows(intRowCount).Cells(0).Tag = Val(dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_9))
                            .Rows(intRowCount).Cells(1).Value = dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_10)

                            .Rows(intRowCount).Cells(2).Value = Val(dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_11))
                            .Rows(intRowCount).Cells(3).Value = dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_12)
                            .Rows(intRowCount).Cells(4).Value = Val(dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_13))
                            ' And binds tighter than Or, so this reads as (last name matches and
                            ' is not empty) or (first name matches and is not empty). Both tests
                            ' ignore case.
                            If UCase(dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_14)) = UCase(mstrLastName) And mstrLastName <> "" Or UCase(dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_15)) = UCase(mstrFirstName) And mstrFirstName <> "" Then
                                .Rows(intRowCount).Cells(5).Value = dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_16) & ELTETIX.Resources.RES_ELTETIX.SQL_54 & dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_17)
                            Else

                                .Rows(intRowCount).Cells(5).Value = dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_18) & ELTETIX.Resources.RES_ELTETIX.SQL_55 & dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_19)

                                ' When a name search is active and either COL_NAME_20 or
                                ' COL_NAME_21 is not empty, an extra row goes right under the main
                                ' one, holding only cells 0, 4 and 5. intRowCount moves on here
                                ' and again after the block.
                                If (dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_20) <> "" Or dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_21) <> "") And (mstrFirstName <> "" Or mstrLastName <> "") Then
                                    intRowCount = intRowCount + 1
                                    .Rows.Add()
                                    .Rows(intRowCount).Cells(0).Value = Val(dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_9))
                                    .Rows(intRowCount).Cells(4).Value = Val(dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_22))
                                    .Rows(intRowCount).Cells(5).Value = dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_23) & ELTETIX.Resources.RES_ELTETIX.SQL_56 & dtReader(ELTETIX.Resources.RES_ELTETIX.COL_NAME_24)
                                End If
                            End If
                        Else
                            ' A hidden row is still added, so there is one grid row for each
                            ' reader row and intRowCount keeps pointing at the last row added.
                            .Rows.Add()
                            .Rows(intRowCount).Visible = False
                        End If
                    End With
                    intRowCount = intRowCount + 1

                Loop
            End If

            'SORT THE GRID accordingly.
            If mintSortColumn > 1 Then
                ' Applied only when the stored column index is above 1. mintSortOrder already
                ' holds the ListSortDirection value (see dgList_Sorted).
                dgList.Sort(dgList.Columns(mintSortColumn), mintSortOrder)
            End If

            'SET HeaderText of DataGridview.
            With dgList
                ' Headers and the micro unit column's visibility are set again after the fill,
                ' from AppState.
                .Columns(1).HeaderText = AppState.AppName
                .Columns(3).HeaderText = AppState.PrinterQueue
                .Columns(3).Visible = AppState.IsPrinterReady
                .Columns(5).HeaderText = AppState.MessageTokenOne


                'SET PRIVATE COLUMNS INVISIBLE.
                .Columns(0).Visible = False 'PROPERTYID
                .Columns(4).Visible = False

                'SET SORT MODE FOR ALL OTHER COLUMNS.
                .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable  'UNIT
                .Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable  'MICROUNIT
                .Columns(2).Visible = False 'CHECK IN
                .Columns(5).SortMode = DataGridViewColumnSortMode.NotSortable  'TENENT NAME

                .Columns(1).Width = 150 'UNIT
                .Columns(3).Width = 150 'MICROUNIT
                ' The name column takes the width that the other columns leave, as worked out by
                ' the SalesHelpers helper.
                .Columns(5).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 5, 11)
                For Each dgColumn As DataGridViewColumn In dgList.Columns
                    ' Every column except 0 is read-only.
                    If dgColumn.Index <> 0 Then dgColumn.ReadOnly = True
                Next
            End With
            For i As Integer = 0 To dgList.RowCount - 1
                ' The hidden status in column 4 picks the text colour: 2 takes TapeChartForm's
                ' check-in label colour, 3 its dirty label colour, and other values keep the
                ' default.
                Select Case dgList.Rows(i).Cells(4).Value
                    Case 2
                        dgList.Rows(i).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblCheckIn.ForeColor
                    Case 3
                        dgList.Rows(i).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblDirty.ForeColor
                End Select

                'COUNTING TOTAL OCCUPIED UNITS
                If dgList.Rows(i).Cells(1).Value <> "" Then
                    intCountCheckIn = intCountCheckIn + 1
                End If
            Next
            hgList.ValuesSecondary.Heading = intCountCheckIn.ToString & MessageCatalog.GetSpecifiedWord(415, ELTETIX.Resources.RES_ELTETIX.RES_4)

            ' Open is enabled only when rows exist. Selecting row 0 gives btnOpen_Click a selected
            ' row at once, and row 0 is always a visible row.
            If dgList.RowCount = 0 Then
                btnOpen.Enabled = False
            Else
                btnOpen.Enabled = True
                dgList.Rows(0).Selected = True
            End If

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ": LoadDgList", ex.Message, "")
            Exit Sub
        Finally
            ' The reader is closed whether the search succeeded or failed. The command reference
            ' is dropped only if a reader was opened.
            If Not IsNothing(dtReader) Then
                If Not dtReader.IsClosed Then
                    dtReader.Close()
                End If
                dtReader = Nothing
                dtCommand = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Only sets the flag. It takes effect at the next Find, because LoadDgList reads the flag, not
    ''' the box.
    ''' </summary>
    Private Sub SearchByNameToggleButtonEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles IdCheckBox.CheckedChanged
        If IdCheckBox.CheckState = CheckState.Checked Then
            mblnSearchByID = True
        Else
            mblnSearchByID = False
        End If
    End Sub

    Private Sub dgList_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellDoubleClick
        ' A double-click on the column header gives RowIndex -1 and is ignored. Any other
        ' double-click acts like Open.
        If e.RowIndex < 0 Then
            Exit Sub
        End If
        btnOpen_Click(sender, e)
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Dim intIndexOfSelectedRow As Integer
        Try
            If dgList.SelectedRows.Count = 0 Then Exit Sub
            intIndexOfSelectedRow = dgList.SelectedRows.Item(0).Index
            ' The unit id comes from hidden column 0 of the first selected row. It is placed in
            ' the sender's Tag, which is the grid itself on a double-click, and that sender is
            ' handed to TapeChartForm.ApplyFloorSelection.
            mintUnitLoad = dgList.Rows(intIndexOfSelectedRow).Cells(0).Value
            sender.Tag = mintUnitLoad
            My.Forms.TapeChartForm.ApplyFloorSelection(sender, e)
            AppState.MicroUnitNoSearch = ""
        Catch ex As Exception
            ' Unlike the other handlers, this one reports the full exception text, not only the
            ' message.
            AppState.HandleError(mstrModuleName & ": btnOpen_Click", ex.ToString, "")
            Exit Sub
        End Try
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Try
            ' Puts every criterion back to blank or its first entry. cboDocumentType must have at
            ' least one item, or setting index 0 throws and the rest of the reset is skipped.
            IdCheckBox.Checked = False
            cboDocumentType.SelectedIndex = 0
            txtDocumentNo.Text = ""
            txtFirstName.Text = ""
            txtLastName.Text = ""
            cboBuilding.SelectedIndex = 0
            ' Floors are reloaded directly because the building change handler may be idle (during
            ' Load).
            Call initCboFloor()
            cboUnit.SelectedIndex = -1
            cboUnit.Text = ""
            cboMicroUnit.SelectedIndex = -1
            mstrUnitNoSearch = ""
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ": btnReset_Click", ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub SetLang()
        ' Puts the AppState names in place of the placeholder words in the designer-set caption
        ' and labels.
        Me.Text = Replace(Me.Text, ELTETIX.Resources.RES_ELTETIX.COL_NAME_10, AppState.AppName)
        lblUnit.Text = Replace(lblUnit.Text, ELTETIX.Resources.RES_ELTETIX.SQL_57, AppState.AppName)
        lblMicroUnit.Text = Replace(lblMicroUnit.Text, ELTETIX.Resources.RES_ELTETIX.SQL_58, AppState.PrinterQueue)
    End Sub


    Private Sub initCboMicroUnit(ByVal pintUnitId As Integer)
        Dim strSQL As String = ""
        Try

            ' The chosen unit id is joined into the query text.
            strSQL = ELTETIX.Resources.RES_ELTETIX.SQL_59 & pintUnitId & ELTETIX.Resources.RES_ELTETIX.SQL_60
            ' The flag is dropped so that any change events raised while binding are ignored.
            mblnFormActivated = False
            DatabaseModule.BindLookupControl(strSQL, cboMicroUnit, False, True)
            cboMicroUnit.DropDownStyle = ComboBoxStyle.DropDown
            ' The flag is restored before selecting index 0, so cboMicroUnit_SelectedIndexChanged
            ' does run and records the first entry's id. If the list is empty, index 0 throws and
            ' the error is reported, with the flag already True again.
            mblnFormActivated = True
            cboMicroUnit.SelectedIndex = 0
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ": Initialize  Micro Unit Combo", ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub cboMicroUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMicroUnit.SelectedIndexChanged
        Try

            If mblnFormActivated = False Then Exit Sub
            ' Nothing converts to 0, which LoadDgList reads as no micro unit filter.
            mintMicroUnitSearch = cboMicroUnit.SelectedValue

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ": cboMicroUnit_SelectedIndexChanged", ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub dgList_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.Sorted
        Try

            ' For example, Descending (2) becomes 1, which matches ListSortDirection.Descending
            ' when LoadDgList passes it to dgList.Sort.
            mintSortOrder = dgList.SortOrder - 1 ' -1 BECAUSE SortOrder ENUM STARTS WITH 1
            mintSortColumn = dgList.SortedColumn.Index

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ": dgList_Sorted", ex.Message, "")
        End Try

    End Sub

#End Region

End Class
