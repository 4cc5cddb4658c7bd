' Shows rows of a rate grid and lets the user narrow them by building, floor, unit type, unit,
' micro unit and business source. On load it fills the filter combos, makes a GUID name under
' which ReportGridService fills the grid, and applies the filter once. The combos form a cascade:
' changing a parent reloads every list below it, but the grid is re-filtered only when Go is
' clicked. OK writes the grid values back under the same name, and every close stores that name
' through DataAccess.SaveValue.
Option Explicit On

Imports ELTETIX.Libraries
Imports System
Imports System.Data
Imports System.Math
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Imports FlexCell
Imports App.Core
Imports App.Localization

Public Class RateSelectionForm
    Inherits KryptonForm

#Region " Declarations "

    ' General Form Variables
    Private mbOK As Boolean          ' Initialization completed successfully
    ''' <summary>
    ''' Created in Form_Load before FillCombo runs, because FillCombo calls DeleteReport on it.
    ''' </summary>
    Private moiForms As ReportGridService
    ''' <summary>
    ''' A fresh GUID string, set in FillCombo. It names the report storage that the grid is filled
    ''' from, saved to and deleted from.
    ''' </summary>
    Private _SaveTable As String
    Private _idxSalesPricesBegCol As Integer = 16

#End Region

#Region " General Form "

    Private Sub Form_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Runs on every close, whether from OK, Cancel or the window frame, so the GUID name is stored
    ''' even when nothing was saved.
    ''' </summary>
    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DataAccess.SaveValue("flxdsales", _SaveTable)
    End Sub

    ''' <summary>
    ''' The order matters: FillCombo must set _SaveTable before FillReportGrid uses it. The combos
    ''' must be bound before btnGo_Click filters against them. If an earlier step throws, mbOK stays
    ''' False and the error is only logged.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            mbOK = False
            Me.Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized
            moiForms = New ReportGridService
            FillCombo()
            InitLevelTexts()
            mbOK = True
            moiForms.FillReportGrid(flxgdRate, _SaveTable)

            ' Filters once so the grid opens matching the combos' initial selections.
            Call btnGo_Click(sender, e)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Swaps a placeholder (text from ProcessMemoryHelper.ResolveName) in each caption for a label
    ''' from GlobalState. Replace leaves a caption unchanged when the placeholder is absent.
    ''' </summary>
    Private Sub InitLevelTexts()

        Try
            Me.Text = Replace(Me.Text, ProcessMemoryHelper.ResolveName(48172), GlobalState.MicroUnitLabel)
            lblMicroUnit.Text = Replace(lblMicroUnit.Text, ProcessMemoryHelper.ResolveName(48176), GlobalState.MicroUnitLabel)
            lblUnit.Text = Replace(lblUnit.Text, ProcessMemoryHelper.ResolveName(48180), GlobalState.PropertyUnitText)
            lblUnitType.Text = Replace(lblUnitType.Text, ProcessMemoryHelper.ResolveName(48184), GlobalState.PropertyUnitText)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub FillCombo()
        Dim sSql As String
        Try

            'Set or generate space for database table name in DB.            
            _SaveTable = System.Guid.NewGuid.ToString()
            ' The UNION adds a '(All)' row with key 0 ahead of the distinct sources. Because
            ' FilterGrid treats key 0 as no filter, selecting index 0 shows every business source.
            sSql = "SELECT 0 'KeyValue', '(All)' 'DisplayValue' UNION SELECT DISTINCT BusinessSourceKeyValue 'KeyValue', BusinessSourceDisplayValue 'DisplayValue' FROM dbSeason"
            DataAccess.BindDataGridView(sSql, cboBusinessSource, False, False)
            If cboBusinessSource.Items.Count > 0 Then cboBusinessSource.SelectedIndex = 0

            'Get Buildings
            sSql = "SELECT 0 'KeyValue', '(All)' 'DisplayValue' UNION SELECT 1 'KeyValue', 'Default' 'DisplayValue'"
            ' The building list is fixed: key 0 '(All)' and key 1 'Default'.
            DataAccess.BindDataGridView(sSql, cboBuilding, False, False)

            'then Floors
            LoadFloorValues()

            'then Unit Types
            LoadUnitTypeValues()

            'then Units
            LoadUnitValues()

            'Finally, microunits
            LoadMicroValues()

            ' Clears anything already stored under the new GUID before Form_Load fills the grid
            ' from it.
            moiForms.DeleteReport(_SaveTable)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        Try
            FilterGrid()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Row 0 is the header, so the loop starts at 1. Hidden key columns give each row's filter
    ''' values: 8 micro unit, 9 unit, 10 unit type, 11 floor, 12 building, 13 business source, 14
    ''' season. Val turns a blank cell into key 0.
    ''' </summary>
    Private Sub FilterGrid()
        Dim bShow As Boolean
        Dim lBuildingKeyValue, lFloorKeyValue, lUnitTypeKeyValue, lBusinessSourceKeyValue As Integer
        Dim sSeasonKeyValue, sUnitKeyValue, sMicroUnitKeyValue As String

        Try
            With flxgdRate
                For i As Integer = 1 To .Rows - 1

                    sSeasonKeyValue = .Cell(i, 14).Text
                    lUnitTypeKeyValue = CType(Val(.Cell(i, 10).Text), Integer)
                    sMicroUnitKeyValue = .Cell(i, 8).Text
                    sUnitKeyValue = .Cell(i, 9).Text
                    lFloorKeyValue = CType(Val(.Cell(i, 11).Text), Integer)
                    lBuildingKeyValue = CType(Val(.Cell(i, 12).Text), Integer)
                    lBusinessSourceKeyValue = CType(Val(.Cell(i, 13).Text), Integer)

                    ' Each check below can only clear bShow. Building, like floor and unit type,
                    ' treats key 0 as no filter.
                    bShow = True

                    ' Filter here, to Show or Hide.

                    'Building
                    If cboBuilding.SelectedValue > 0 AndAlso lBuildingKeyValue <> cboBuilding.SelectedValue Then bShow = False

                    ' Example: floor combo value 3 with a row floor key of 2 hides the row, while
                    ' floor value 0 lets every floor through.
                    If cboFloor.SelectedValue > 0 Then
                        If lFloorKeyValue <> cboFloor.SelectedValue Then
                            bShow = False
                        End If
                    End If

                    If cboUnitType.SelectedValue > 0 Then
                        If lUnitTypeKeyValue <> cboUnitType.SelectedValue Then
                            bShow = False
                        End If
                    End If
                    ' Unit and micro unit are matched by the combo's display text, not a key.
                    ' Index 0 means no filter.
                    If cboUnit.SelectedIndex > 0 Then
                        If sUnitKeyValue <> cboUnit.Text Then
                            bShow = False
                        End If
                    End If
                    If cboMicroUnit.SelectedIndex > 0 Then
                        If sMicroUnitKeyValue <> cboMicroUnit.Text Then
                            bShow = False
                        End If
                    End If
                    If bShow = True Then
                        ' Rows whose season text equals one of three resolved names skip the
                        ' business source check, so they stay visible under any source selection.
                        ' The empty Then branch is what exempts them.
                        If sSeasonKeyValue = ProcessMemoryHelper.ResolveName(48260) Or sSeasonKeyValue = ProcessMemoryHelper.ResolveName(48264) Or sSeasonKeyValue = ProcessMemoryHelper.ResolveName(48268) Then
                        ElseIf cboBusinessSource.SelectedValue > 0 AndAlso lBusinessSourceKeyValue <> cboBusinessSource.SelectedValue Then
                            bShow = False
                        End If
                    End If
                    .Row(i).Visible = bShow
                Next
                ' Column 1 is set to the width from UiHelpers.GetRemainingGridWidth, called with 1
                ' and 17, less one.
                .Column(1).Width = UiHelpers.GetRemainingGridWidth(Me.flxgdRate, 1, 17) - 1
            End With

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            'Save grid values in temp table for later use.
            moiForms.SaveGridValues(_SaveTable, flxgdRate)

            ' The grid values were just saved under _SaveTable, and DeleteReport is called on that
            ' same name right after.
            moiForms.DeleteReport(_SaveTable)

            Me.Close()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub flxgdRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles flxgdRate.KeyPress
        Try
            ' Setting Handled to True discards the keystroke, so the helper's result decides
            ' whether the typed character reaches the cell.
            e.Handled = UiHelpers.IsValidKeyForText(e.KeyChar, flxgdRate.ActiveCell.Text, True, False, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub flxgdRate_LeaveCell(ByVal sender As Object, ByVal e As FlexCell.Grid.LeaveCellEventArgs) Handles flxgdRate.LeaveCell
        ' Columns 0 and 1 keep their text as typed. Other cells are reformatted with the
        ' DecimalFormat pattern only when column 0 of the row holds a positive number. Blank text
        ' formats as 0.
        Select Case flxgdRate.ActiveCell.Col
            Case 0, 1
                Exit Sub
            Case Else
                ' Val reads the leading number and stops at the first character it cannot parse.
                ' For example, "12abc" gives 12 and "abc" gives 0.
                If Val(flxgdRate.Cell(flxgdRate.ActiveCell.Row, 0).Text) > 0 Then
                    flxgdRate.ActiveCell.Text = Format(Val(flxgdRate.ActiveCell.Text), GlobalState.DecimalFormat)
                End If
        End Select
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

#Region " List Combos "

    Private Sub LoadFloorValues()
        Try
            ' The query is built from resolved text pieces with the building combo's SelectedValue
            ' spliced in, so the floors listed depend on the current building.
            Dim sSql As String = ProcessMemoryHelper.ResolveName(48188) & cboBuilding.SelectedValue & ProcessMemoryHelper.ResolveName(48192) & ProcessMemoryHelper.ResolveName(48196) & ProcessMemoryHelper.ResolveName(48200)
            sSql = ProcessMemoryHelper.ResolveName(48204) & sSql
            DataAccess.BindDataGridView(sSql, cboFloor, False, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub LoadUnitTypeValues()
        Dim sSql As String = ""
        Try
            sSql = ""
            ' The floor condition is added only for a real floor (index above 0). The building
            ' value is always included, even key 0.
            If cboFloor.SelectedIndex > 0 Then
                sSql = sSql & ProcessMemoryHelper.ResolveName(48208) & cboFloor.SelectedValue & ProcessMemoryHelper.ResolveName(48212)
            End If
            sSql = ProcessMemoryHelper.ResolveName(48216) & cboBuilding.SelectedValue & ProcessMemoryHelper.ResolveName(48220) & "" & sSql & ProcessMemoryHelper.ResolveName(48224) & ProcessMemoryHelper.ResolveName(48228) & ProcessMemoryHelper.ResolveName(48232) & ProcessMemoryHelper.ResolveName(48236) & ProcessMemoryHelper.ResolveName(48240)
            sSql = ProcessMemoryHelper.ResolveName(48244) & sSql
            sSql &= ProcessMemoryHelper.ResolveName(48248)
            DataAccess.BindDataGridView(sSql, cboUnitType, False, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboFloor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloor.SelectedIndexChanged
        Try
            ' While GlobalState.IsCustomized is set, none of the cascading combo handlers reload
            ' anything.
            If GlobalState.IsCustomized Then
                Exit Sub
            End If

            ' Floor sits above unit type, unit and micro unit, so all three lists are rebuilt.
            LoadUnitTypeValues()
            LoadUnitValues()
            LoadMicroValues()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub LoadUnitValues()
        Dim da As SqlDataAdapter
        Dim ds As DataSet
        Try
            Dim sWhere As String = ProcessMemoryHelper.ResolveName(48272)

            'Add Where Clauses per the parents
            If cboBuilding.SelectedIndex > -1 Then
                sWhere = sWhere & ProcessMemoryHelper.ResolveName(48276) & cboBuilding.SelectedValue & ProcessMemoryHelper.ResolveName(48280)
            End If

            If cboFloor.SelectedIndex > 0 Then
                sWhere = sWhere & " AND FloorKeyValue=" & cboFloor.SelectedValue & ProcessMemoryHelper.ResolveName(48288)
            End If

            If cboUnitType.SelectedIndex > 0 Then
                sWhere = sWhere & " AND UnitTypeKeyValue=" & cboUnitType.SelectedValue & ProcessMemoryHelper.ResolveName(48296)
            End If

            ' Prefix and suffix text wrap the conditions into the where clause that BindDataSource
            ' uses to fill cboUnit.
            sWhere = ProcessMemoryHelper.ResolveName(48300) & sWhere
            sWhere &= ProcessMemoryHelper.ResolveName(48304)

            'Call the common subroutine to load the Unit Values list.
            DataAccess.BindDataSource(sWhere, cboUnit, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
            da = Nothing
            ds = Nothing
        End Try
    End Sub

    Private Sub LoadMicroValues()
        Try

            Dim sWhere As String = ProcessMemoryHelper.ResolveName(48308)

            'Add Where Clauses per the parents
            If cboBuilding.SelectedIndex > -1 Then
                sWhere = sWhere & " AND BuildingKeyValue=" & cboBuilding.SelectedValue & ProcessMemoryHelper.ResolveName(48316)
            End If

            If cboFloor.SelectedIndex > 0 Then
                sWhere = sWhere & " AND FloorKeyValue=" & cboFloor.SelectedValue & ProcessMemoryHelper.ResolveName(48324)
            End If

            If cboUnitType.SelectedIndex > 0 Then
                sWhere = sWhere & " AND UnitTypeKeyValue=" & cboUnitType.SelectedValue & ProcessMemoryHelper.ResolveName(48332)
            End If

            If cboUnit.SelectedIndex > 0 Then
                ' Apostrophes in the unit text are doubled so they stay inside the SQL literal.
                ' For example, A'1 becomes 'A''1'.
                sWhere = sWhere & " AND UnitValue='" & Replace(cboUnit.Text, "'", "''") & "'"
            End If
            ' Unlike LoadUnitValues, the clause gets a plain " WHERE " prefix and no suffix.
            sWhere = " WHERE " & sWhere


            'Call the common subroutine to load the Micro Values list
            DataAccess.BindDataSource(sWhere, cboMicroUnit, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboUnitType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnitType.SelectedIndexChanged
        Try
            If GlobalState.IsCustomized Then
                Exit Sub
            End If

            ' Unit type sits above unit and micro unit only, so floors and unit types keep their
            ' lists.
            LoadUnitValues()
            LoadMicroValues()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnit.SelectedIndexChanged
        Try
            If GlobalState.IsCustomized Then
                Exit Sub
            End If

            ' Only the micro unit list depends on the unit, so only it is reloaded.
            LoadMicroValues()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboBuilding_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBuilding.SelectedIndexChanged
        Try
            If GlobalState.IsCustomized Then
                Exit Sub
            End If

            ' Building is the top of the cascade, so every dependent list is rebuilt from top to
            ' bottom.
            LoadFloorValues()
            LoadUnitTypeValues()
            LoadUnitValues()
            LoadMicroValues()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

#End Region

End Class
