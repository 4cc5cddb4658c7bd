' Lets the user view and edit a grid of rates held by a SheetController under a per-session work
' key, filter its rows by micro unit, and then commit or discard the edits. On load the form fills
' the season and micro unit lists and creates a fresh GUID key. It clears any entry under that
' key, loads the grid from it and applies the filter. Each cell edit is pushed into the
' controller, and leaving an amount cell on a marked row spreads a percentage of that amount to
' the rows that follow. OK commits the grid rows under the key, and every close saves the key as
' WorkingRateTables.
Imports System.Reflection

Public Class RatePlanForm

    Private mbLoadingData As Boolean
    Private moRate As SheetController
    ''' <summary>
    ''' Set to a new GUID in BuildOurData; the same key ties together DeleteEntry, LoadSecondaryGrid
    ''' and CommitSecondaryRows, and it is saved when the form closes.
    ''' </summary>
    Private msWorkTable As String
    Private mlRatesButtonElementID As Integer

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.
        mlRatesButtonElementID = 19

    End Sub
    Private Sub RatePlanForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Raises the window above the others each time it is activated.
        BringToFront()
    End Sub


    Private Sub RatePlanForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Runs on every close, whether by OK or Cancel, so the key is stored even when nothing was
        ' committed.
        DataAccess.SaveValue("WorkingRateTables", msWorkTable)

    End Sub

    Private Sub RatePlanForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            mbLoadingData = False
            Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized


            ' The controller must exist before BuildOurData runs, because that method calls
            ' DeleteEntry on it.
            moRate = New SheetController
            BuildSeasonCombo()
            ReplaceTitleTokens()
            BuildOurData()

            mbLoadingData = True
            ' LoadSecondaryGrid needs msWorkTable, which BuildOurData assigns, so this call must
            ' stay after it.
            moRate.LoadSecondaryGrid(flxgdRate, msWorkTable)
            ' Applies the initial filter with the defaults just chosen: the (All) season and the
            ' second micro unit entry when there is one.
            Me.btnGO_Click(sender, e)

        Catch ex As Exception
            ' An exception here skips the remaining load steps, but the form still opens.
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills the season filter: (All) with key 0, then each season, as RateSelectionForm fills its
    ''' business sources.
    ''' </summary>
    Private Sub BuildSeasonCombo()
        DataAccess.BindDataGridView("SELECT 0 'KeyValue', '(All)' 'DisplayValue' UNION SELECT DISTINCT BusinessSourceKeyValue 'KeyValue', BusinessSourceDisplayValue 'DisplayValue' FROM dbSeason", cboSeason, False, False)
        ' The guard avoids setting an index on an empty list.
        If cboSeason.Items.Count > 0 Then cboSeason.SelectedIndex = 0
    End Sub

    Private Sub BuildOurData()
        Dim sSQL As String = ""
        Try

            ' The key is set before any query, so it exists even if the bind below fails and the
            ' error is caught.
            msWorkTable = System.Guid.NewGuid().ToString()
            ' Example: a description of '  Ward A ' with sub number 2 gives 'Ward A 2', while a
            ' NULL or 0 sub number gives just 'Ward A'.
            sSQL = "RTRIM(LTRIM(MICU_CMRDTL_DESC)) + CASE ISNULL(CMSBNCHM_SUB_MICU_NUM,0) WHEN 0 THEN '' ELSE ' ' + CAST (CMSBNCHM_SUB_MICU_NUM AS VARCHAR(50)) END as MICU_CMRDTL_DESC "
            sSQL = "Select Distinct CMSBNCHM_MICU_CODE, " & sSQL
            ' Only rows of group MICRUNTY that join to a detail row are kept; the code is the
            ' first column and the description the second.
            sSQL = sSQL & "From CMSBNCHM , CMRDTL Where MICU_CMGRP_CODE = 'MICRUNTY' AND CMSBNCHM_MICU_CODE=MICU_CMRDTL_CODE Order by CMSBNCHM_MICU_CODE"

            DataAccess.BindDataGridView(sSQL, Me.cboMicroUnitType, False, False)

            'Optional: Select the combobox of selected MCU
            If Me.cboMicroUnitType.Items.Count > 1 Then
                ' Index 1 skips the first entry; with one item or none, the default selection is
                ' left as it is.
                Me.cboMicroUnitType.SelectedIndex = 1
            End If

            ' Clears whatever the controller holds under the new key before the grid is loaded
            ' from it.
            moRate.DeleteEntry(msWorkTable)
            ' The link is usable only when the named lookup returns rows.
            lnkBusinessSourceRate.Enabled = DataAccess.HasRows("hidBusinessSourceRateVisible")


        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub FillGridFromDDLSelection()
        Dim MCUType As String
        Dim intSeqNum As Integer
        Dim bDisplay As Boolean
        Dim row As Integer
        Try
            With Me.flxgdRate
                ' Row 0 is skipped, so data rows start at 1.
                For row = 1 To .Rows - 1
                    'Load to integer variable, for faster process
                    MCUType = .Cell(row, 10).Text
                    ' Column 8 holds the number compared with the micro unit selection; Val turns
                    ' blank or non-numeric text into 0.
                    intSeqNum = Val(.Cell(row, 8).Text)
                    bDisplay = True


                    ' A row is hidden only when a micro unit value above zero is selected and
                    ' column 8 differs from it. For example, selection 3 keeps rows holding 3 and
                    ' hides rows holding 5.
                    If Me.cboMicroUnitType.SelectedValue = 0 And Me.cboSeason.SelectedValue = 0 Then
                    ElseIf Me.cboMicroUnitType.SelectedValue > 0 Then
                        'This means only one MCU selected, filter other MCU types
                        If Not intSeqNum = Me.cboMicroUnitType.SelectedValue Then
                            bDisplay = False
                        End If
                    End If
                    Me.flxgdRate.Row(row).Visible = bDisplay
                Next

                ' After filtering, column 1 takes the width reported by GetRemainingGridWidth,
                ' less one.
                .Column(1).Width = UiHelpers.GetRemainingGridWidth(flxgdRate, 1, 17) - 1
            End With

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Try
            ' If the commit throws, the error is logged and Close is skipped, so the form stays
            ' open with the edits in place.
            moRate.CommitSecondaryRows(msWorkTable, Me.flxgdRate)
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub flxgdRate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxgdRate.DoubleClick

        ' Sends F2 as if typed, so a double-click acts like pressing F2 on the grid.
        SendKeys.Send("{F2}")

    End Sub

   
    Private Sub flxgdRate_CellChanging(ByVal sender As Object, ByVal e As FlexCell.Grid.CellChangingEventArgs) Handles flxgdRate.CellChanging
        ' Val yields 0 for empty or non-numeric text and stops at the first invalid character; for
        ' example, '12.5x' gives 12.5.
        Dim dblAmount As Double = Val(Me.flxgdRate.ActiveCell.Text)
        ' Keeps the controller's value for this row and column in step with the grid.
        moRate.SetSecondaryValue(Me.flxgdRate.ActiveCell.Row, Me.flxgdRate.ActiveCell.Col, dblAmount)

    End Sub

    Private Sub flxgdRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles flxgdRate.KeyPress
        Try
            ' Setting Handled to True swallows the key, so the helper's result decides whether the
            ' keystroke reaches the cell.
            e.Handled = UiHelpers.IsValidKeyForText(e.KeyChar, Me.flxgdRate.ActiveCell.Text, True, False, False)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub
    Private Sub flxgdRate_LeaveCell(ByVal sender As Object, ByVal e As FlexCell.Grid.LeaveCellEventArgs) Handles flxgdRate.LeaveCell
        Try
            Select Case Me.flxgdRate.ActiveCell.Col
                ' Columns 0 and 1 are left as typed; only the later columns are reformatted and
                ' spread.
                Case 0, 1

                Case Else
                    ' Reformats the cell only on rows whose column 0 value is above zero.
                    If Val(Me.flxgdRate.Cell(Me.flxgdRate.ActiveCell.Row, 0).Text) > 0 Then
                        Me.flxgdRate.ActiveCell.Text = Format(Val(flxgdRate.ActiveCell.Text), GlobalState.DecimalFormat)
                    End If
                    Dim blnFirstAlreadyDone As Boolean = False
                    Dim dblTotal As Double = 0
                    With Me.flxgdRate
                        Select Case .ActiveCell.Col
                            Case 2
                                ' A value of 1 in column 17 marks a row whose amount feeds the
                                ' rows after it. Each case pairs an amount column with a row type
                                ' in column 10 and a percentage column: 2 with Fascia and 11, 3
                                ' with Diets and 12, 4 with Theatre and 15, 5 with OPD and 13, 6
                                ' with Anaesthesia and 14, and 7 with Labour Room and 16.
                                If Val(.Cell(Me.flxgdRate.ActiveCell.Row, 17).Text) = 1 Then
                                    Dim dblAmount As Double = Val(.Cell(.ActiveCell.Row, 2).Text)
                                    blnFirstAlreadyDone = False
                                    Dim Counter As Integer
                                    ' The scan passes over non-matching rows until the first
                                    ' match, then stops at the first non-matching row after it, so
                                    ' only the first run of matching rows is updated.
                                    For Counter = (.ActiveCell.Row + 1) To .Rows - 1
                                        If .Cell(Counter, 10).Text = "Fascia" Then
                                            ' Example: an amount of 2000 with 15 in column 11
                                            ' gives 2000 * 15 / 100 = 300, which is then formatted
                                            ' with DecimalFormat.
                                            dblTotal = dblAmount * Val(.Cell(Counter, 11).Text) / 100
                                            .Cell(Counter, 2).Text = Format$(dblTotal, GlobalState.DecimalFormat)

                                            blnFirstAlreadyDone = True
                                            ' A value set in code is passed to the controller here
                                            ' as well, under the same column as the edited cell.
                                            moRate.SetSecondaryValue(Counter, .ActiveCell.Col, dblTotal)
                                        Else
                                            If blnFirstAlreadyDone Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                            Case 3
                                If Val(.Cell(.ActiveCell.Row, 17).Text) = 1 Then
                                    Dim dblAmount As Double = Val(.Cell(.ActiveCell.Row, 3).Text)
                                    blnFirstAlreadyDone = False
                                    Dim Counter As Integer
                                    For Counter = (.ActiveCell.Row + 1) To .Rows - 1
                                        If .Cell(Counter, 10).Text = "Diets" Then
                                            dblTotal = dblAmount * Val(.Cell(Counter, 12).Text) / 100
                                            .Cell(Counter, 3).Text = Format$(dblTotal, GlobalState.DecimalFormat)

                                            blnFirstAlreadyDone = True
                                            moRate.SetSecondaryValue(Counter, .ActiveCell.Col, dblTotal)
                                        Else
                                            If blnFirstAlreadyDone Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                            Case 5
                                If Val(.Cell(.ActiveCell.Row, 17).Text) = 1 Then
                                    Dim dblAmount As Double = Val(.Cell(.ActiveCell.Row, 5).Text)
                                    blnFirstAlreadyDone = False
                                    Dim Counter As Integer
                                    For Counter = (.ActiveCell.Row + 1) To .Rows - 1
                                        If .Cell(Counter, 10).Text = "OPD" Then
                                            dblTotal = dblAmount * Val(.Cell(Counter, 13).Text) / 100
                                            .Cell(Counter, 5).Text = Format$(dblTotal, GlobalState.DecimalFormat)


                                            blnFirstAlreadyDone = True
                                            moRate.SetSecondaryValue(Counter, .ActiveCell.Col, dblTotal)
                                        Else
                                            If blnFirstAlreadyDone Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                            Case 6
                                If Val(.Cell(.ActiveCell.Row, 17).Text) = 1 Then
                                    Dim dblAmount As Double = Val(.Cell(.ActiveCell.Row, 6).Text)
                                    blnFirstAlreadyDone = False
                                    Dim Counter As Integer
                                    For Counter = (.ActiveCell.Row + 1) To .Rows - 1
                                        If .Cell(Counter, 10).Text = "Anaesthesia" Then
                                            dblTotal = dblAmount * Val(.Cell(Counter, 14).Text) / 100
                                            .Cell(Counter, 6).Text = Format$(dblTotal, GlobalState.DecimalFormat)

                                            blnFirstAlreadyDone = True
                                            moRate.SetSecondaryValue(Counter, .ActiveCell.Col, dblTotal)
                                        Else
                                            If blnFirstAlreadyDone Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                            Case 4
                                If Val(.Cell(.ActiveCell.Row, 17).Text) = 1 Then
                                    Dim dblAmount As Double = Val(.Cell(.ActiveCell.Row, 4).Text)
                                    blnFirstAlreadyDone = False
                                    Dim Counter As Integer
                                    For Counter = (.ActiveCell.Row + 1) To .Rows - 1
                                        If .Cell(Counter, 10).Text = "Theatre" Then
                                            dblTotal = dblAmount * Val(.Cell(Counter, 15).Text) / 100
                                            .Cell(Counter, 4).Text = Format$(dblTotal, GlobalState.DecimalFormat)

                                            blnFirstAlreadyDone = True
                                            moRate.SetSecondaryValue(Counter, .ActiveCell.Col, dblTotal)
                                        Else
                                            If blnFirstAlreadyDone Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                            Case 7
                                If Val(.Cell(.ActiveCell.Row, 17).Text) = 1 Then
                                    Dim dblAmount As Double = Val(.Cell(.ActiveCell.Row, 7).Text)
                                    blnFirstAlreadyDone = False
                                    Dim Counter As Integer
                                    For Counter = (.ActiveCell.Row + 1) To .Rows - 1
                                        If .Cell(Counter, 10).Text = "Labour Room" Then
                                            dblTotal = dblAmount * Val(.Cell(Counter, 16).Text) / 100
                                            .Cell(Counter, 7).Text = Format$(dblTotal, GlobalState.DecimalFormat)

                                            blnFirstAlreadyDone = True
                                            moRate.SetSecondaryValue(Counter, .ActiveCell.Col, dblTotal)
                                        Else
                                            If blnFirstAlreadyDone Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                        End Select
                    End With

            End Select

        Catch ex As Exception
            ' The source text names the form and the current method, with a fixed ".Table" in
            ' between.
            GlobalState.LogError(Me.Name & ".Table : " & MethodInfo.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Cancel only closes the form; FormClosing still saves the work key, but
        ' CommitSecondaryRows is not called.
        Me.Close()

    End Sub

    Private Sub btnGO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGO.Click
        Try
            ' Load calls this handler too, so the filter runs once before the user ever presses
            ' GO.
            FillGridFromDDLSelection()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    Public Sub ReplaceTitleTokens()

        Try
            ' Replace leaves the text unchanged when the XXXX placeholder is absent.
            Me.Text = Replace(Me.Text, "XXXX", GlobalState.MicroUnitLabel)

            Me.lbMicroUnitType.Text = Replace(Me.lbMicroUnitType.Text, "XXXX", GlobalState.MicroUnitLabel)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ":ReplaceTitleTokens", ex.Message, "")
        End Try
    End Sub
    Private Sub lnkBusinessSourceRate_LinkClicked(ByVal sender As System.Object, _
  ByVal e As System.EventArgs) Handles lnkBusinessSourceRate.LinkClicked

        ' Shown modally, so this line waits until that form closes.
        My.Forms.BusinessSourceRateForm.ShowDialog()
        ' Clearing the default instance makes the next click create a new form.
        My.Forms.BusinessSourceRateForm = Nothing

    End Sub


End Class
