' Lays out and fills two FlexCell grids on the reservation form: dgMonther and dgBaby, each with
' labels in column 1 and values in column 2. InitializeGrids builds each grid's rows once, guarded
' by _isDnrChecked and _babyGridReady, and styles every row from hidden marker text in column 3.
' LoadMotherDetails copies entries of the form's FieldValues array into dgMonther and adds columns
' from one query keyed by _reservationNo. LoadBabyNames binds cboBabyNames for the same
' reservation, and LoadBabyDetails runs two queries for the selected entry to fill dgBaby and set
' _existingMohilId. The loaders write to fixed row numbers, so they depend on the layout
' InitializeGrids creates.
Imports FlexCell
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Fills column 2 of dgMonther in two passes: first from FieldValues, then from the first row
    ''' of a query on _reservationNo. It skips rows 1, 4, 9, 17, 26 and 34 because InitializeGrids
    ''' turns those into merged section headers. Any exception is reported through
    ''' AppState.HandleError and is not rethrown, so a failure partway through leaves the later rows
    ''' holding their earlier text.
    ''' </summary>
    Private Sub LoadMotherDetails()
        Dim SqlStr As String = ""
        Dim objCmd As SqlCommand = Nothing
        Dim objDr As SqlDataReader = Nothing
        Try
            With dgMonther
                .Cell(2, 2).Text = FieldValues(6)
                .Cell(3, 2).Text = FieldValues(4)

                .Cell(5, 2).Text = FieldValues(29)
                .Cell(6, 2).Text = FieldValues(30)
                .Cell(7, 2).Text = FieldValues(31)
                .Cell(8, 2).Text = FieldValues(32)

                .Cell(11, 2).Text = FieldValues(79)
                .Cell(12, 2).Text = FieldValues(37)
                .Cell(13, 2).Text = FieldValues(17)
                ' The two entries are joined with no separator, for example "A" and "B" give "AB";
                ' when entry 51 is empty only entry 52 is shown.
                If FieldValues(51).Length > 0 Then .Cell(14, 2).Text = FieldValues(51) + FieldValues(52) Else .Cell(14, 2).Text = FieldValues(52)
                .Cell(15, 2).Text = FieldValues(72)
            End With

            ' _reservationNo is spliced straight into the command text, so the command carries no
            ' parameters.
            SqlStr = Resources2.StringTable.GetString2(211356) + _reservationNo + Resources2.StringTable.GetString2(211360)
            objCmd = New SqlClient.SqlCommand
            With objCmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                ' The reader runs on the shared AppState.DbConnection. It must be closed before
                ' another reader opens on that connection, which the Finally block does.
                objDr = .ExecuteReader()
            End With
            ' Only the first returned row is used. When the query returns nothing, rows 10, 16, 18
            ' to 25, 27 to 33 and 35 to 38 keep whatever text they held before this call.
            If objDr.HasRows = True Then
                objDr.Read()
                With dgMonther
                    ' Each column is assigned straight to Text. A DBNull value cannot convert to a
                    ' string, so it raises an exception that the Catch reports, and the remaining
                    ' cells of this block stay unfilled.
                    .Cell(10, 2).Text = objDr(Resources2.StringTable.GetString2(211364))
                    .Cell(16, 2).Text = objDr(Resources2.StringTable.GetString2(211368))

                    .Cell(18, 2).Text = objDr(Resources2.StringTable.GetString2(211372))
                    .Cell(19, 2).Text = objDr(Resources2.StringTable.GetString2(211376))
                    .Cell(20, 2).Text = objDr(Resources2.StringTable.GetString2(211380))
                    .Cell(21, 2).Text = objDr(Resources2.StringTable.GetString2(211384))
                    .Cell(22, 2).Text = objDr(Resources2.StringTable.GetString2(211388))
                    .Cell(23, 2).Text = objDr(Resources2.StringTable.GetString2(211392))
                    .Cell(24, 2).Text = objDr(Resources2.StringTable.GetString2(211396))
                    .Cell(25, 2).Text = objDr(Resources2.StringTable.GetString2(211400))

                    .Cell(27, 2).Text = objDr(Resources2.StringTable.GetString2(211404))
                    .Cell(28, 2).Text = objDr(Resources2.StringTable.GetString2(211408))
                    .Cell(29, 2).Text = objDr(Resources2.StringTable.GetString2(211412))
                    .Cell(30, 2).Text = objDr(Resources2.StringTable.GetString2(211416))
                    .Cell(31, 2).Text = objDr(Resources2.StringTable.GetString2(211420))

                    .Cell(32, 2).Text = objDr(Resources2.StringTable.GetString2(211424))
                    .Cell(33, 2).Text = objDr(Resources2.StringTable.GetString2(211428))

                    .Cell(35, 2).Text = objDr(Resources2.StringTable.GetString2(211432))
                    .Cell(36, 2).Text = objDr(Resources2.StringTable.GetString2(211436))
                    .Cell(37, 2).Text = objDr(Resources2.StringTable.GetString2(211440))
                    .Cell(38, 2).Text = objDr(Resources2.StringTable.GetString2(211444))
                End With

            End If

            ' When both values shown in rows 2 and 3 are empty, the whole grid becomes read-only.
            ' This check runs even when the query found no rows, but not if an exception occurred
            ' earlier.
            If FieldValues(6) = "" And FieldValues(4) = "" Then

                dgMonther.Locked = True
            Else
                dgMonther.Locked = False
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(211448), ex.Message, "")
        Finally
            ' The reader is closed only if it was opened and is still open. The command is dropped
            ' without disposing it, and the shared connection stays open for the other loaders.
            If Not objDr Is Nothing Then
                If Not objDr.IsClosed Then
                    objDr.Close()
                End If
            End If
            If Not objCmd Is Nothing Then
                objCmd.Parameters.Clear()
                objCmd = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Fills dgBaby for the entry selected in cboBabyNames. The first query collects two values
    ''' that are shown later. The second query supplies the remaining cells and decides
    ''' _existingMohilId: it is the stored id when that id is positive and -1 otherwise. It skips
    ''' rows 11, 16 and 29, which are headers, and row 1, which cboBabyNames covers.
    ''' </summary>
    Private Sub LoadBabyDetails()
        Dim SqlStr As String = ""
        Dim objCmd As SqlCommand = Nothing
        Dim objDr As SqlDataReader = Nothing
        Dim intBabyNameIDintBabyNameID As Integer
        Dim strTypeOfBaby As String = ""
        Dim strBLMP As String = ""

        Try
            ' With no selection, the grid is locked and the method returns before any query runs.
            ' The Finally block still executes, and the cells keep their previous text.
            If cboBabyNames.SelectedValue = Nothing Then
                dgBaby.Locked = True
                Exit Sub
            Else
                dgBaby.Locked = False
            End If

            ' The selected value is converted implicitly to Integer. A value that cannot convert
            ' throws, and the Catch reports it.
            intBabyNameIDintBabyNameID = cboBabyNames.SelectedValue

            ' The literal 0, the selected id and _reservationNo are concatenated into the first
            ' query's text in that order.
            SqlStr = Resources2.StringTable.GetString2(211452) & 0 & Resources2.StringTable.GetString2(211456) & intBabyNameIDintBabyNameID & Resources2.StringTable.GetString2(211460) & _reservationNo & Resources2.StringTable.GetString2(211464)
            objCmd = New SqlClient.SqlCommand
            With objCmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                objDr = .ExecuteReader()
            End With
            If objDr.HasRows = True Then
                objDr.Read()
                strTypeOfBaby = objDr(Resources2.StringTable.GetString2(211468))
                ' A DBNull column becomes an empty string. IIf evaluates both branches, but
                ' indexing the reader does not throw on DBNull, so this form works.
                strBLMP = IIf(IsDBNull(objDr(Resources2.StringTable.GetString2(211472))), "", objDr(Resources2.StringTable.GetString2(211476)))
            End If
            ' The reader must be closed before objCmd is reused below, because the shared
            ' connection cannot have a second reader open on it.
            objDr.Close()
            objDr = Nothing

            ' The second query reuses the same command object. Only its text changes, and it is
            ' keyed by the same id and reservation number as the first.
            SqlStr = Resources2.StringTable.GetString2(211480) & intBabyNameIDintBabyNameID & Resources2.StringTable.GetString2(211484) & _reservationNo & Resources2.StringTable.GetString2(211488)
            With objCmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                objDr = .ExecuteReader()
            End With
            ' If this query returns no row, rows 3 and 4 are not updated either, even though the
            ' first query may have filled strTypeOfBaby and strBLMP.
            If objDr.HasRows = True Then
                objDr.Read()
                With dgBaby
                    ' Val reads the leading number of the value, so "12abc" gives 12 and a
                    ' non-numeric value gives 0. The result lands in row 0, which InitializeGrids
                    ' hides.
                    .Cell(0, 2).Text = Val(objDr(Resources2.StringTable.GetString2(211492)))
                    .Cell(3, 2).Text = strTypeOfBaby

                    .Cell(4, 2).Text = strBLMP

                    .Cell(5, 2).Text = objDr(Resources2.StringTable.GetString2(211496))
                    ' Only when the type read by the first query matches this string is the row 6
                    ' label replaced. The value for row 6 comes from a different column in each
                    ' branch.
                    If strTypeOfBaby = Resources2.StringTable.GetString2(211500) Then
                        .Cell(6, 1).Text = Resources2.StringTable.GetString2(211504)
                        .Cell(6, 2).Text = IIf(IsDBNull(objDr(Resources2.StringTable.GetString2(211508))), "", objDr(Resources2.StringTable.GetString2(211512)))
                    Else
                        .Cell(6, 2).Text = IIf(IsDBNull(objDr(Resources2.StringTable.GetString2(211516))), "", objDr(Resources2.StringTable.GetString2(211520)))
                    End If
                    ' The id is stored only when Val yields a positive number. For example, 7 sets
                    ' _existingMohilId to 7 and fills row 9 from DatabaseModule.QueryString using
                    ' that id. A value of 0 or a non-numeric value gives the -1 sentinel and a
                    ' blank row 9.
                    If Val(objDr(Resources2.StringTable.GetString2(211524))) > 0 Then
                        _existingMohilId = objDr(Resources2.StringTable.GetString2(211528))
                        .Cell(9, 2).Text = DatabaseModule.QueryString(Resources2.StringTable.GetString2(211532) & objDr(Resources2.StringTable.GetString2(211536)))
                    Else
                        _existingMohilId = -1
                        .Cell(9, 2).Text = ""
                    End If
                    ' Rows 10 and 7 check for DBNull and fall back to "". The unchecked
                    ' assignments below throw on DBNull and end the fill through the Catch.
                    .Cell(10, 2).Text = IIf(Not IsDBNull(objDr(Resources2.StringTable.GetString2(211540))), objDr(Resources2.StringTable.GetString2(211544)), "")
                    .Cell(7, 2).Text = IIf(Not IsDBNull(objDr(Resources2.StringTable.GetString2(211548))), objDr(Resources2.StringTable.GetString2(211552)), "")
                    .Cell(8, 2).Text = objDr(Resources2.StringTable.GetString2(211556))

                    .Cell(12, 2).Text = objDr(Resources2.StringTable.GetString2(211560))
                    .Cell(13, 2).Text = objDr(Resources2.StringTable.GetString2(211564))
                    .Cell(14, 2).Text = objDr(Resources2.StringTable.GetString2(211568))
                    .Cell(15, 2).Text = objDr(Resources2.StringTable.GetString2(211572))
                    .Cell(17, 2).Text = objDr(Resources2.StringTable.GetString2(211576))
                    .Cell(18, 2).Text = objDr(Resources2.StringTable.GetString2(211580))
                    .Cell(19, 2).Text = objDr(Resources2.StringTable.GetString2(211584))
                    .Cell(20, 2).Text = objDr(Resources2.StringTable.GetString2(211588))
                    .Cell(21, 2).Text = objDr(Resources2.StringTable.GetString2(211592))
                    .Cell(22, 2).Text = objDr(Resources2.StringTable.GetString2(211596))
                    .Cell(23, 2).Text = objDr(Resources2.StringTable.GetString2(211600))
                    .Cell(24, 2).Text = objDr(Resources2.StringTable.GetString2(211604))
                    .Cell(25, 2).Text = objDr(Resources2.StringTable.GetString2(211608))
                    .Cell(26, 2).Text = objDr(Resources2.StringTable.GetString2(211612))
                    .Cell(27, 2).Text = objDr(Resources2.StringTable.GetString2(211616))
                    .Cell(28, 2).Text = objDr(Resources2.StringTable.GetString2(211620))
                    .Cell(30, 2).Text = objDr(Resources2.StringTable.GetString2(211624))
                    .Cell(31, 2).Text = objDr(Resources2.StringTable.GetString2(211628))
                    .Cell(32, 2).Text = objDr(Resources2.StringTable.GetString2(211632))
                    .Cell(33, 2).Text = objDr(Resources2.StringTable.GetString2(211636))
                End With

            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(211640), ex.Message, "")
        Finally
            If Not objDr Is Nothing Then
                If Not objDr.IsClosed Then
                    objDr.Close()
                End If
            End If
            If Not objCmd Is Nothing Then
                objCmd.Parameters.Clear()
                objCmd = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Binds cboBabyNames to a query built from _reservationNo through
    ''' DatabaseModule.BindLookupControl. It then selects the first entry when there is one, so
    ''' LoadBabyDetails has a SelectedValue to read. The combo is made visible even when the list is
    ''' empty.
    ''' </summary>
    Private Sub LoadBabyNames()
        Dim SqlStr As String = ""
        Try

            SqlStr = Resources2.StringTable.GetString2(211644) + _reservationNo + Resources2.StringTable.GetString2(211648)

            DatabaseModule.BindLookupControl(SqlStr, cboBabyNames, False, False)

            If cboBabyNames.Items.Count > 0 Then
                cboBabyNames.SelectedIndex = 0
            End If
            cboBabyNames.Visible = True
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(211652), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the row layout, labels and styling of both grids. Each grid is done at most once,
    ''' guarded by its flag. A second pass would prepend the row prefix to every label again. The
    ''' loaders rely on the row numbers set here.
    ''' </summary>
    Private Sub InitializeGrids()
        Dim intMonther_RowCount As Integer
        Dim intBaby_RowCount As Integer
        Dim intScreenWidth As Integer = Screen.PrimaryScreen.Bounds.Width
        Dim intScreenHeight As Integer = Screen.PrimaryScreen.Bounds.Height
        Dim i As Integer
        Dim rectValueLabel As System.Drawing.Rectangle
        ' _isDnrChecked guards the dgMonther layout and is set only after the layout finishes, so
        ' an exception inside the block leaves it False.
        If _isDnrChecked = False Then
            intMonther_RowCount = 39
            With dgMonther
                .SelectionMode = CType(3, SelectionModeEnum)
                .AllowUserResizing = CType(0, ResizeEnum)
                .ScrollBars = CType(2, ScrollBarsEnum)
                .GridColor = KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(39, PaletteBorderStyle), PaletteState.Normal)
                .AllowUserReorderColumn = False
                .EnterKeyMoveTo = CType(1, MoveToEnum)
                ' 39 rows give indices 0 to 38. Row 0 and columns 0 and 3 are hidden, so visible
                ' content is rows 1 to 38 in columns 1 and 2. Column 3 holds only marker text for
                ' the styling loop.
                .Rows = intMonther_RowCount
                .Cols = 4
                .Column(0).Visible = False
                .Column(3).Visible = False
                .Row(0).Visible = False
                .Column(1).Locked() = False
                .Column(2).Locked() = False
                ' Only a primary screen of exactly 1360 by 768 gets the narrower 80 label column;
                ' any other size gets 150. In both cases, the value column takes the width that
                ' SalesHelpers.CalculateRemainingWidth reports, minus one.
                If intScreenWidth = 1360 And intScreenHeight = 768 Then
                    .Column(1).Width = 80
                    .Column(2).Width = SalesHelpers.CalculateRemainingWidth(dgMonther, 2, 15) - 1
                Else
                    .Column(1).Width = 150
                    .Column(2).Width = SalesHelpers.CalculateRemainingWidth(dgMonther, 2, 15) - 1
                End If
                .Cell(1, 1).Text = Resources2.StringTable.GetString2(211656)
                .Cell(1, 3).Text = Resources2.StringTable.GetString2(211660)
                .Cell(2, 1).Text = Resources2.StringTable.GetString2(211664)
                ' Rows 2, 3 and 11 are locked because LoadMotherDetails fills them from
                ' FieldValues rather than the user.
                .Cell(2, 2).Locked = True
                .Cell(3, 1).Text = Resources2.StringTable.GetString2(211668)
                .Cell(3, 2).Locked = True
                .Cell(4, 1).Text = Resources2.StringTable.GetString2(211672)
                .Cell(4, 3).Text = Resources2.StringTable.GetString2(211676)
                .Cell(5, 1).Text = Resources2.StringTable.GetString2(211680)
                .Cell(6, 1).Text = Resources2.StringTable.GetString2(211684)
                .Cell(7, 1).Text = Resources2.StringTable.GetString2(211688)
                .Cell(8, 1).Text = Resources2.StringTable.GetString2(211692)
                .Cell(9, 1).Text = Resources2.StringTable.GetString2(211696)
                .Cell(9, 3).Text = Resources2.StringTable.GetString2(211700)
                .Cell(10, 1).Text = Resources2.StringTable.GetString2(211704)
                .Cell(11, 1).Text = Resources2.StringTable.GetString2(211708)
                .Cell(11, 2).Locked = True
                .Cell(12, 1).Text = Resources2.StringTable.GetString2(211712)
                .Cell(13, 1).Text = Resources2.StringTable.GetString2(211716)
                .Cell(14, 1).Text = Resources2.StringTable.GetString2(211720)
                .Cell(15, 1).Text = Resources2.StringTable.GetString2(211724)
                .Cell(16, 1).Text = Resources2.StringTable.GetString2(211728)
                ' Rows 16, 25, 28 and 29 are sized to match particular combo boxes so those rows
                ' are as tall as the controls.
                .Row(16).Height = cboJewishSects.Height
                .Cell(17, 1).Text = Resources2.StringTable.GetString2(211732)
                .Cell(17, 3).Text = Resources2.StringTable.GetString2(211736)
                .Cell(18, 1).Text = Resources2.StringTable.GetString2(211740)
                .Cell(19, 1).Text = Resources2.StringTable.GetString2(211744)
                .Cell(20, 1).Text = Resources2.StringTable.GetString2(211748)
                .Cell(21, 1).Text = Resources2.StringTable.GetString2(211752)
                .Cell(22, 1).Text = Resources2.StringTable.GetString2(211756)
                .Cell(23, 1).Text = Resources2.StringTable.GetString2(211760)
                .Cell(24, 1).Text = Resources2.StringTable.GetString2(211764)
                .Cell(25, 1).Text = Resources2.StringTable.GetString2(211768)

                .Row(25).Height = cboJewishSects.Height
                .Cell(26, 1).Text = Resources2.StringTable.GetString2(211772)
                .Cell(26, 3).Text = Resources2.StringTable.GetString2(211776)
                .Cell(27, 1).Text = Resources2.StringTable.GetString2(211780)
                .Cell(28, 1).Text = Resources2.StringTable.GetString2(211784)
                .Cell(29, 1).Text = Resources2.StringTable.GetString2(211788)

                .Row(29).Height = cboBloodGroup.Height
                .Row(28).Height = cboTypeOfDelivery.Height
                .Cell(30, 1).Text = Resources2.StringTable.GetString2(211792)
                .Cell(31, 1).Text = Resources2.StringTable.GetString2(211796)
                .Cell(32, 1).Text = Resources2.StringTable.GetString2(211800)
                .Cell(33, 1).Text = Resources2.StringTable.GetString2(211804)
                .Cell(34, 1).Text = Resources2.StringTable.GetString2(211808)
                .Cell(34, 3).Text = Resources2.StringTable.GetString2(211812)
                .Cell(35, 1).Text = Resources2.StringTable.GetString2(211816)
                .Cell(36, 1).Text = Resources2.StringTable.GetString2(211820)
                .Cell(37, 1).Text = Resources2.StringTable.GetString2(211824)
                .Cell(38, 1).Text = Resources2.StringTable.GetString2(211828)

                ' Rows 10, 13, 15, 19 and 22 are hidden but not removed. LoadMotherDetails still
                ' writes to them, and the row numbers of the other rows stay the same.
                .Row(13).Visible = False : .Row(10).Visible = False : .Row(15).Visible = False : .Row(19).Visible = False : .Row(22).Visible = False
                ' Each row is classified by its column 3 marker. The first marker makes a section
                ' header: highlighted, bold, with columns 1 and 2 merged and locked. The second
                ' marker makes a bold, locked label. Any other row, including hidden row 0, gets a
                ' prefix in front of its label, and the label is locked while column 2 stays
                ' editable.
                For i = 0 To intMonther_RowCount - 1
                    If .Cell(i, 3).Text = Resources2.StringTable.GetString2(211832) Then
                        .Cell(i, 1).ForeColor = AppState.ColorHighlight
                        .Cell(i, 1).FontBold = True
                        ' Merging columns 1 and 2 lets the header text span the whole visible
                        ' width. Locking the range keeps the header uneditable.
                        .Range(i, 1, i, 2).BackColor = AppState.BackColorPrimary
                        .Range(i, 1, i, 2).MergeCells = True
                        .Range(i, 1, i, 2).Locked = True
                    ElseIf .Cell(i, 3).Text = Resources2.StringTable.GetString2(211836) Then
                        .Cell(i, 1).ForeColor = KryptonManager.CurrentGlobalPalette.GetContentShortTextColor1(CType(50, PaletteContentStyle), PaletteState.Normal)
                        .Cell(i, 1).FontBold = True
                        .Cell(i, 1).Locked = True
                    Else
                        .Cell(i, 1).Text = Resources2.StringTable.GetString2(211840) + .Cell(i, 1).Text
                        .Cell(i, 1).Locked = True
                        .Cell(i, 1).ForeColor = KryptonManager.CurrentGlobalPalette.GetContentShortTextColor1(CType(50, PaletteContentStyle), PaletteState.Normal)
                    End If
                Next
            End With
            ' Setting the flag here stops later calls from rebuilding the grid and prefixing the
            ' labels a second time.
            _isDnrChecked = True
        End If

        ' dgBaby has its own flag, so it can be built on a call after dgMonther is already done.
        ' InitializeComboBoxes runs only inside this block.
        If _babyGridReady = False Then
            intBaby_RowCount = 34
            With dgBaby
                .SelectionMode = CType(3, SelectionModeEnum)
                .AllowUserResizing = CType(0, ResizeEnum)

                .GridColor = KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(39, PaletteBorderStyle), PaletteState.Normal)
                .ScrollBars = CType(2, ScrollBarsEnum)
                .AllowUserReorderColumn = False
                .EnterKeyMoveTo = CType(1, MoveToEnum)
                ' 34 rows give indices 0 to 33, with the same hidden row 0 and hidden columns 0
                ' and 3 as dgMonther.
                .Rows = intBaby_RowCount
                .Cols = 4
                .Column(1).Locked() = False
                .Column(2).Locked() = False
                .Column(0).Visible = False
                .Column(3).Visible = False
                .Row(0).Visible = False
                .Column(1).Width = 180
                .Column(2).Width = SalesHelpers.CalculateRemainingWidth(dgBaby, 2, 15) - 1

                ' cboBabyNames is placed over cell (1,2) by adding the cell's bounds to the grid's
                ' position. This must come after the column widths above, or the combo would use
                ' the old width.
                rectValueLabel = .Cell(1, 2).Bounds
                cboBabyNames.Location = New Point(dgBaby.Left + rectValueLabel.X, dgBaby.Top + rectValueLabel.Y)
                cboBabyNames.Width = rectValueLabel.Width

                .Cell(1, 1).Text = Resources2.StringTable.GetString2(211844)
                ' Row 1 is set to the combo's height so the overlaid control fits inside it. Cell
                ' (1,2) is locked so typing goes to the combo, not the grid.
                .Row(1).Height = cboBabyNames.Height

                .Cell(1, 2).Locked = True
                .Cell(1, 3).Text = Resources2.StringTable.GetString2(211848)
                .Cell(2, 1).Text = Resources2.StringTable.GetString2(211852)
                .Cell(2, 3).Text = Resources2.StringTable.GetString2(211856)
                .Cell(3, 1).Text = Resources2.StringTable.GetString2(211860)


                ' Row 3 takes the same height as row 1.
                .Row(3).Height = .Row(1).Height
                .Cell(3, 2).Locked = True
                .Cell(4, 1).Text = Resources2.StringTable.GetString2(211864)
                .Cell(4, 2).Locked = True
                .Cell(5, 1).Text = Resources2.StringTable.GetString2(211868)
                .Cell(6, 1).Text = Resources2.StringTable.GetString2(211872)
                .Cell(6, 2).Locked = True
                ' The labels of rows 9 and 10 include AppState.headerText1. They are built once,
                ' so a later change to headerText1 does not update them.
                .Cell(9, 1).Text = Resources2.StringTable.GetString2(211876) + AppState.headerText1
                .Cell(10, 1).Text = Resources2.StringTable.GetString2(211880) + AppState.headerText1 + Resources2.StringTable.GetString2(211884)
                .Cell(7, 1).Text = Resources2.StringTable.GetString2(211888)
                ' Cell (7,2) is explicitly unlocked, unlike rows 3, 4 and 6, whose values come
                ' only from LoadBabyDetails.
                .Cell(7, 2).Locked = False
                .Cell(8, 1).Text = Resources2.StringTable.GetString2(211892)
                .Cell(11, 1).Text = Resources2.StringTable.GetString2(211896)
                .Cell(11, 3).Text = Resources2.StringTable.GetString2(211900)
                .Cell(12, 1).Text = Resources2.StringTable.GetString2(211904)
                .Cell(13, 1).Text = Resources2.StringTable.GetString2(211908)
                .Cell(14, 1).Text = Resources2.StringTable.GetString2(211912)
                .Cell(15, 1).Text = Resources2.StringTable.GetString2(211916)
                .Cell(16, 1).Text = Resources2.StringTable.GetString2(211920)
                .Cell(16, 3).Text = Resources2.StringTable.GetString2(211924)
                .Cell(17, 1).Text = Resources2.StringTable.GetString2(211928)
                .Cell(18, 1).Text = Resources2.StringTable.GetString2(211932)
                .Cell(19, 1).Text = Resources2.StringTable.GetString2(211936)
                .Cell(20, 1).Text = Resources2.StringTable.GetString2(211940)
                .Cell(21, 1).Text = Resources2.StringTable.GetString2(211944)
                .Row(21).Height = cboBloodGroup.Height
                .Row(23).Height = cboTypeofFeeding.Height
                .Cell(22, 1).Text = Resources2.StringTable.GetString2(211948)
                .Cell(23, 1).Text = Resources2.StringTable.GetString2(211952)
                .Cell(24, 1).Text = Resources2.StringTable.GetString2(211956)
                .Cell(25, 1).Text = Resources2.StringTable.GetString2(211960)
                .Cell(26, 1).Text = Resources2.StringTable.GetString2(211964)
                .Cell(27, 1).Text = Resources2.StringTable.GetString2(211968)
                .Cell(28, 1).Text = Resources2.StringTable.GetString2(211972)
                .Cell(29, 1).Text = Resources2.StringTable.GetString2(211976)
                .Cell(29, 3).Text = Resources2.StringTable.GetString2(211980)
                .Cell(30, 1).Text = Resources2.StringTable.GetString2(211984)
                .Cell(31, 1).Text = Resources2.StringTable.GetString2(211988)
                .Cell(32, 1).Text = Resources2.StringTable.GetString2(211992)
                .Cell(33, 1).Text = Resources2.StringTable.GetString2(211996)

                ' This applies the same marker-based styling as the dgMonther loop, using this
                ' grid's marker strings.
                For i = 0 To intBaby_RowCount - 1
                    If .Cell(i, 3).Text = Resources2.StringTable.GetString2(212000) Then
                        .Cell(i, 1).ForeColor = AppState.ColorHighlight
                        .Cell(i, 1).FontBold = True
                        .Range(i, 1, i, 2).BackColor = AppState.BackColorPrimary
                        .Range(i, 1, i, 2).MergeCells = True
                        .Range(i, 1, i, 2).Locked = True
                    ElseIf .Cell(i, 3).Text = Resources2.StringTable.GetString2(212004) Then
                        .Cell(i, 1).ForeColor = KryptonManager.CurrentGlobalPalette.GetContentShortTextColor1(CType(50, PaletteContentStyle), PaletteState.Normal)
                        .Cell(i, 1).FontBold = True
                        .Cell(i, 1).Locked = True
                    Else
                        .Cell(i, 1).Text = Resources2.StringTable.GetString2(212008) + .Cell(i, 1).Text
                        .Cell(i, 1).Locked = True
                        .Cell(i, 1).ForeColor = KryptonManager.CurrentGlobalPalette.GetContentShortTextColor1(CType(50, PaletteContentStyle), PaletteState.Normal)
                    End If
                Next
            End With
            ' InitializeComboBoxes is called after dgBaby has its final layout, and _babyGridReady
            ' is set only if the call returns without an exception.
            InitializeComboBoxes()
            _babyGridReady = True
        End If
    End Sub

End Class
