' Builds a report in a FlexCell grid from a query filtered by one parameter. The result is split
' by RowFilter into eight groups numbered 1 to 8, their rows are written side by side by position
' into a shared DataTable, and a row of per-group counts follows. BuildReport runs STRUCTURE,
' FILLER and HEADER_ in that order; HEADER_ prepends header rows and then calls Table, which
' copies the DataTable into the grid and formats it. The fields _DataTable, _DicColGrp and _Grid
' carry state between these steps, so the filter value, categories and title must be set before
' BuildReport. Each step catches its own exceptions and reports them through AppState.HandleError.
Imports FlexCell

Public Class GridReportBuilder

  ''' <summary>
  ''' Prefix joined to each method's own resource text in every HandleError call of this class.
  ''' </summary>
  Private R As String = Resources2.StringTable.GetString2(251052)
  Private _Subtitle As String = ""
  Private _ReportTitle As String = ""
  ''' <summary>
  ''' Comma-separated group numbers chosen by the caller; an empty or blank value means all eight
  ''' groups are queried and shown.
  ''' </summary>
  Private criteriaSTR As String = ""
  ''' <summary>
  ''' Bound as the single query parameter in FILLER and formatted with DateFormatting.FormatDate for
  ''' the subtitle in HEADER_.
  ''' </summary>
  Private _FilterValue As String
  ''' <summary>
  ''' Set by BuildReport and used only by Table, so Table cannot run before BuildReport has stored a
  ''' grid.
  ''' </summary>
  Private _Grid As FlexCell.Grid = Nothing

#Region "Properties"

  Public Function GetFilterValue() As String
    Return _FilterValue
  End Function

  Public Sub SetFilterValue(ByVal value As String)
    _FilterValue = value
  End Sub

  Public Function GetSelectedCategories() As String
    Return criteriaSTR
  End Function

  ''' <summary>
  ''' Each comma-separated entry is converted to Integer in FILLER; a non-numeric entry makes that
  ''' conversion throw and the report is left without data rows.
  ''' </summary>
  Public Sub SetSelectedCategories(ByVal value As String)
    criteriaSTR = value
  End Sub

  Public Function GetSubtitle() As String
    Return _Subtitle
  End Function

  ''' <summary>
  ''' HEADER_ replaces _Subtitle during BuildReport, so a value set here is not what the report
  ''' shows.
  ''' </summary>
  Public Sub SetSubtitle(ByVal value As String)
    _Subtitle = value
  End Sub

  Public Function GetReportTitle() As String
    Return _ReportTitle
  End Function

  Public Sub SetReportTitle(ByVal value As String)
    _ReportTitle = value
  End Sub

#End Region

  ''' <summary>
  ''' CGrid is only read, never reassigned, so ByRef has no effect on the caller's variable. Because
  ''' STRUCTURE, FILLER and HEADER_ each catch their own errors, a failure in one does not stop the
  ''' next; HEADER_ then formats whatever FILLER left in _DataTable.
  ''' </summary>
  Public Sub BuildReport(ByRef CGrid As FlexCell.Grid)
    Try
      _Grid = CGrid
      [STRUCTURE]()
      FILLER()
      HEADER_()
    Catch exp As Exception
      AppState.HandleError(R & Resources2.StringTable.GetString2(251056), exp.Message, "")
    End Try
  End Sub

  ''' <summary>
  ''' Created by STRUCTURE, filled by FILLER, given header rows in place by InsertHeaderRows, and
  ''' copied into the grid by Table.
  ''' </summary>
  Private _DataTable As DataTable
  ''' <summary>
  ''' Key is the entry's position in the category list and value is the group number; only the
  ''' values are read. HEADER_ sets it to Nothing once Table has used it.
  ''' </summary>
  Private _DicColGrp As Dictionary(Of Integer, Integer)

  ''' <summary>
  ''' Replaces _DataTable with an empty table of nine columns. Columns.Add with only a name creates
  ''' String columns, so the integer counts stored later are held as text.
  ''' </summary>
  Private Sub [STRUCTURE]()
    Try
      _DataTable = New DataTable()
      With _DataTable
        .Columns.Add(Resources2.StringTable.GetString2(251060))
        .Columns.Add(Resources2.StringTable.GetString2(251064))
        .Columns.Add(Resources2.StringTable.GetString2(251068))
        .Columns.Add(Resources2.StringTable.GetString2(251072))
        .Columns.Add(Resources2.StringTable.GetString2(251076))
        .Columns.Add(Resources2.StringTable.GetString2(251080))
        .Columns.Add(Resources2.StringTable.GetString2(251084))
        .Columns.Add(Resources2.StringTable.GetString2(251088))
        .Columns.Add(Resources2.StringTable.GetString2(251092))
      End With
    Catch exp As Exception
      AppState.HandleError(R & Resources2.StringTable.GetString2(251096), exp.Message, "")
    End Try
  End Sub

  ''' <summary>
  ''' Each group's matching rows go into the same run of table rows by index, so the table ends with
  ''' as many data rows as the largest group, then one totals row.
  ''' </summary>
  Private Sub FILLER()
    ' Row counts for groups 1 to 8, written in that order into the totals row at the end.
    Dim onePro As Integer = 0
    Dim multiPro As Integer = 0
    Dim nopro As Integer = 0

    Dim project3 As Integer = 0
    Dim project4 As Integer = 0
    Dim project5 As Integer = 0
    Dim project6 As Integer = 0
    Dim project7 As Integer = 0

    Dim _DicPar As Dictionary(Of String, String)
    Dim oRow As DataRow

    Dim qryString As String = ""

    Try
      ' Rebuilds the table so FILLER always starts from zero rows, whatever STRUCTURE produced
      ' before.
      [STRUCTURE]()

      _DicColGrp = New Dictionary(Of Integer, Integer)
      If Not Trim(criteriaSTR) = "" Then
        Dim tmp() As String = criteriaSTR.Split(",")

        For i As Integer = 0 To tmp.Length - 1
          ' tmp(i) is a String converted to Integer on insertion. Duplicate numbers are kept,
          ' because only the keys must be unique, and ContainsValue just tests presence.
          _DicColGrp.Add(i, tmp(i))
        Next
      End If
      ' With categories set, the chosen numbers joined by commas, for example "1,3,5", are placed
      ' between two more fragments before the closing one. With no categories, only the first and
      ' last fragments are used.
      qryString = Resources2.StringTable.GetString2(251100)
      If Not Trim(criteriaSTR) = "" Then
        qryString = qryString & Resources2.StringTable.GetString2(251104) & String.Join(",", _DicColGrp.Values) & Resources2.StringTable.GetString2(251108)
      End If
      qryString &= Resources2.StringTable.GetString2(251112)

      _DicPar = New Dictionary(Of String, String)
      ' The only parameter; its value is _FilterValue exactly as set, with no check here.
      _DicPar.Add(Resources2.StringTable.GetString2(251116), _FilterValue)
      Dim dtt As New DataTable
      DatabaseModule.FillDataTable(dtt, qryString, _DicPar, "")

      ' One view is reused for every group; each RowFilter assignment replaces the previous filter
      ' rather than adding to it.
      Dim _defView As DataView = dtt.DefaultView


      ' A group is processed when its number was selected or when no categories were given at all.
      ' Example: group 1 matches 3 rows and group 2 matches 5; group 1 adds rows 0 to 2, and group
      ' 2 then writes into those same three rows and appends rows 3 and 4.
      If _DicColGrp.ContainsValue(1) = True Or Trim(criteriaSTR) = "" Then
        _defView.RowFilter = Resources2.StringTable.GetString2(251120) & 1 & ""
        onePro = _defView.ToTable.Rows.Count
        For ml = 0 To _defView.ToTable.Rows.Count - 1
          ' Rows.Count < ml + 1 means row ml does not exist yet, so a new row is appended;
          ' otherwise the row an earlier group created is reused.
          If _DataTable.Rows.Count < ml + 1 Then
            oRow = _DataTable.NewRow
            ' The cell text joins two fields of the filtered row with three resource fragments.
            oRow.Item(Resources2.StringTable.GetString2(251124)) = _defView.ToTable.Rows(ml).Item(Resources2.StringTable.GetString2(251128)) & Resources2.StringTable.GetString2(251132) & _defView.ToTable.Rows(ml).Item(Resources2.StringTable.GetString2(251136)) & Resources2.StringTable.GetString2(251140)
            _DataTable.Rows.Add(oRow)
          Else
            oRow = _DataTable.Rows(ml)
            oRow.Item(Resources2.StringTable.GetString2(251144)) = _defView.ToTable.Rows(ml).Item(Resources2.StringTable.GetString2(251148)) & Resources2.StringTable.GetString2(251152) & _defView.ToTable.Rows(ml).Item(Resources2.StringTable.GetString2(251156)) & Resources2.StringTable.GetString2(251160)
            ' Commits the edit on the reused row, so its state becomes Unchanged, while newly
            ' appended rows stay Added.
            oRow.AcceptChanges()
          End If
        Next

      End If

      ' Group 2 follows the same fill-or-append pattern; its count goes to multiPro.
      If _DicColGrp.ContainsValue(2) = True Or Trim(criteriaSTR) = "" Then
        _defView.RowFilter = Resources2.StringTable.GetString2(251164) & 2 & ""
        multiPro = _defView.ToTable.Rows.Count
        For mNo = 0 To _defView.ToTable.Rows.Count - 1
          If _DataTable.Rows.Count < mNo + 1 Then

            oRow = _DataTable.NewRow
            oRow.Item(Resources2.StringTable.GetString2(251168)) = _defView.ToTable.Rows(mNo).Item(Resources2.StringTable.GetString2(251172)) & Resources2.StringTable.GetString2(251176) & _defView.ToTable.Rows(mNo).Item(Resources2.StringTable.GetString2(251180)) & Resources2.StringTable.GetString2(251184)
            _DataTable.Rows.Add(oRow)

          Else
            oRow = _DataTable.Rows(mNo)
            oRow.Item(Resources2.StringTable.GetString2(251188)) = _defView.ToTable.Rows(mNo).Item(Resources2.StringTable.GetString2(251192)) & Resources2.StringTable.GetString2(251196) & _defView.ToTable.Rows(mNo).Item(Resources2.StringTable.GetString2(251200)) & Resources2.StringTable.GetString2(251204)
            oRow.AcceptChanges()
          End If
        Next
      End If


      ' Group 3 follows the same pattern; its count goes to nopro.
      If _DicColGrp.ContainsValue(3) = True Or Trim(criteriaSTR) = "" Then
        _defView.RowFilter = Resources2.StringTable.GetString2(251208) & 3 & ""
        nopro = _defView.ToTable.Rows.Count
        For pNo = 0 To _defView.ToTable.Rows.Count - 1
          If _DataTable.Rows.Count < pNo + 1 Then
            oRow = _DataTable.NewRow
            oRow.Item(Resources2.StringTable.GetString2(251212)) = _defView.ToTable.Rows(pNo).Item(Resources2.StringTable.GetString2(251216)) & Resources2.StringTable.GetString2(251220) & _defView.ToTable.Rows(pNo).Item(Resources2.StringTable.GetString2(251224)) & Resources2.StringTable.GetString2(251228)
            _DataTable.Rows.Add(oRow)

          Else
            oRow = _DataTable.Rows(pNo)
            oRow.Item(Resources2.StringTable.GetString2(251232)) = _defView.ToTable.Rows(pNo).Item(Resources2.StringTable.GetString2(251236)) & Resources2.StringTable.GetString2(251240) & _defView.ToTable.Rows(pNo).Item(Resources2.StringTable.GetString2(251244)) & Resources2.StringTable.GetString2(251248)
            oRow.AcceptChanges()
          End If
        Next
      End If

      ' Group 4 follows the same pattern; its count goes to project3.
      If _DicColGrp.ContainsValue(4) = True Or Trim(criteriaSTR) = "" Then
        _defView.RowFilter = Resources2.StringTable.GetString2(251252) & 4 & ""
        project3 = _defView.ToTable.Rows.Count
        For p3 = 0 To _defView.ToTable.Rows.Count - 1
          If _DataTable.Rows.Count < p3 + 1 Then
            oRow = _DataTable.NewRow
            oRow.Item(Resources2.StringTable.GetString2(251256)) = _defView.ToTable.Rows(p3).Item(Resources2.StringTable.GetString2(251260)) & Resources2.StringTable.GetString2(251264) & _defView.ToTable.Rows(p3).Item(Resources2.StringTable.GetString2(251268)) & Resources2.StringTable.GetString2(251272)
            _DataTable.Rows.Add(oRow)

          Else
            oRow = _DataTable.Rows(p3)
            oRow.Item(Resources2.StringTable.GetString2(251276)) = _defView.ToTable.Rows(p3).Item(Resources2.StringTable.GetString2(251280)) & Resources2.StringTable.GetString2(251284) & _defView.ToTable.Rows(p3).Item(Resources2.StringTable.GetString2(251288)) & Resources2.StringTable.GetString2(251292)
            oRow.AcceptChanges()
          End If
        Next
      End If

      ' Group 5 follows the same pattern; its count goes to project4.
      If _DicColGrp.ContainsValue(5) = True Or Trim(criteriaSTR) = "" Then
        _defView.RowFilter = Resources2.StringTable.GetString2(251296) & 5 & ""
        project4 = _defView.ToTable.Rows.Count
        For p4 = 0 To _defView.ToTable.Rows.Count - 1
          If _DataTable.Rows.Count < p4 + 1 Then
            oRow = _DataTable.NewRow
            oRow.Item(Resources2.StringTable.GetString2(251300)) = _defView.ToTable.Rows(p4).Item(Resources2.StringTable.GetString2(251304)) & Resources2.StringTable.GetString2(251308) & _defView.ToTable.Rows(p4).Item(Resources2.StringTable.GetString2(251312)) & Resources2.StringTable.GetString2(251316)
            _DataTable.Rows.Add(oRow)

          Else
            oRow = _DataTable.Rows(p4)
            oRow.Item(Resources2.StringTable.GetString2(251320)) = _defView.ToTable.Rows(p4).Item(Resources2.StringTable.GetString2(251324)) & Resources2.StringTable.GetString2(251328) & _defView.ToTable.Rows(p4).Item(Resources2.StringTable.GetString2(251332)) & Resources2.StringTable.GetString2(251336)
            oRow.AcceptChanges()
          End If
        Next
      End If

      ' Group 6 follows the same pattern; its count goes to project5.
      If _DicColGrp.ContainsValue(6) = True Or Trim(criteriaSTR) = "" Then
        _defView.RowFilter = Resources2.StringTable.GetString2(251340) & 6 & ""
        project5 = _defView.ToTable.Rows.Count
        For p5 = 0 To _defView.ToTable.Rows.Count - 1
          If _DataTable.Rows.Count < p5 + 1 Then
            oRow = _DataTable.NewRow
            oRow.Item(Resources2.StringTable.GetString2(251344)) = _defView.ToTable.Rows(p5).Item(Resources2.StringTable.GetString2(251348)) & Resources2.StringTable.GetString2(251352) & _defView.ToTable.Rows(p5).Item(Resources2.StringTable.GetString2(251356)) & Resources2.StringTable.GetString2(251360)
            _DataTable.Rows.Add(oRow)

          Else
            oRow = _DataTable.Rows(p5)
            oRow.Item(Resources2.StringTable.GetString2(251364)) = _defView.ToTable.Rows(p5).Item(Resources2.StringTable.GetString2(251368)) & Resources2.StringTable.GetString2(251372) & _defView.ToTable.Rows(p5).Item(Resources2.StringTable.GetString2(251376)) & Resources2.StringTable.GetString2(251380)
            oRow.AcceptChanges()
          End If
        Next
      End If

      ' Group 7 follows the same pattern; its count goes to project6.
      If _DicColGrp.ContainsValue(7) = True Or Trim(criteriaSTR) = "" Then
        _defView.RowFilter = Resources2.StringTable.GetString2(251384) & 7 & ""
        project6 = _defView.ToTable.Rows.Count
        For p6 = 0 To _defView.ToTable.Rows.Count - 1
          If _DataTable.Rows.Count < p6 + 1 Then
            oRow = _DataTable.NewRow
            oRow.Item(Resources2.StringTable.GetString2(251388)) = _defView.ToTable.Rows(p6).Item(Resources2.StringTable.GetString2(251392)) & Resources2.StringTable.GetString2(251396) & _defView.ToTable.Rows(p6).Item(Resources2.StringTable.GetString2(251400)) & Resources2.StringTable.GetString2(251404)
            _DataTable.Rows.Add(oRow)

          Else
            oRow = _DataTable.Rows(p6)
            oRow.Item(Resources2.StringTable.GetString2(251408)) = _defView.ToTable.Rows(p6).Item(Resources2.StringTable.GetString2(251412)) & Resources2.StringTable.GetString2(251416) & _defView.ToTable.Rows(p6).Item(Resources2.StringTable.GetString2(251420)) & Resources2.StringTable.GetString2(251424)
            oRow.AcceptChanges()
          End If
        Next
      End If

      ' Group 8 follows the same pattern; its count goes to project7.
      If _DicColGrp.ContainsValue(8) = True Or Trim(criteriaSTR) = "" Then
        _defView.RowFilter = Resources2.StringTable.GetString2(251428) & 8 & ""
        project7 = _defView.ToTable.Rows.Count
        For p7 = 0 To _defView.ToTable.Rows.Count - 1
          If _DataTable.Rows.Count < p7 + 1 Then
            oRow = _DataTable.NewRow
            oRow.Item(Resources2.StringTable.GetString2(251432)) = _defView.ToTable.Rows(p7).Item(Resources2.StringTable.GetString2(251436)) & Resources2.StringTable.GetString2(251440) & _defView.ToTable.Rows(p7).Item(Resources2.StringTable.GetString2(251444)) & Resources2.StringTable.GetString2(251448)
            _DataTable.Rows.Add(oRow)

          Else
            oRow = _DataTable.Rows(p7)
            oRow.Item(Resources2.StringTable.GetString2(251452)) = _defView.ToTable.Rows(p7).Item(Resources2.StringTable.GetString2(251456)) & Resources2.StringTable.GetString2(251460) & _defView.ToTable.Rows(p7).Item(Resources2.StringTable.GetString2(251464)) & Resources2.StringTable.GetString2(251468)
            oRow.AcceptChanges()
          End If
        Next
      End If

      ' Appended after every group row, so the totals row is always the last row; a group that was
      ' skipped still shows 0.
      oRow = _DataTable.NewRow
      oRow.Item(Resources2.StringTable.GetString2(251472)) = onePro
      oRow.Item(Resources2.StringTable.GetString2(251476)) = multiPro
      oRow.Item(Resources2.StringTable.GetString2(251480)) = nopro
      oRow.Item(Resources2.StringTable.GetString2(251484)) = project3
      oRow.Item(Resources2.StringTable.GetString2(251488)) = project4
      oRow.Item(Resources2.StringTable.GetString2(251492)) = project5
      oRow.Item(Resources2.StringTable.GetString2(251496)) = project6
      oRow.Item(Resources2.StringTable.GetString2(251500)) = project7
      _DataTable.Rows.Add(oRow)
    Catch exp As Exception
      AppState.HandleError(R & Resources2.StringTable.GetString2(251504), exp.Message, "")
    Finally
      _DicPar = Nothing
      oRow = Nothing
    End Try
  End Sub

  ''' <summary>
  ''' Builds the subtitle, prepends the header rows and lays out the grid; the Finally then releases
  ''' _DicColGrp.
  ''' </summary>
  Private Sub HEADER_()
    Try

      ' Replaces any subtitle set through SetSubtitle with the application name and the filter
      ' value formatted as a date.
      _Subtitle = Resources2.StringTable.GetString2(251508) & AppState.AppName & Resources2.StringTable.GetString2(251512) & DateFormatting.FormatDate(GetFilterValue(), True, True, True)

      ' Called after FILLER, so the nine header rows go in front of the group rows and the totals
      ' row.
      InsertHeaderRows(_DataTable, _ReportTitle, _Subtitle)

      ' Must run inside the Try, before the Finally sets _DicColGrp to Nothing, because Table
      ' reads it to choose the visible columns.
      Table()

    Catch exp As Exception
      AppState.HandleError(R & Resources2.StringTable.GetString2(251516), exp.Message, "")
    Finally
      _DicColGrp = Nothing
    End Try
  End Sub

  ''' <summary>
  ''' Copies _DataTable into the grid, where grid row q shows table row q - 1. It then merges and
  ''' styles the header lines, writes a contact row and hides columns and rows.
  ''' </summary>
  Private Sub Table()
    ' Grid row 8 shows table row 7, one of the blank rows InsertHeaderRows adds, so the contact
    ' fields written there do not overwrite data.
    Dim ro As Integer = 8
    Dim totsum As Double = 0

    Dim tffRow As Integer = 0
    ' Number of grid columns added beyond the table's nine.
    Dim frr As Integer = 3

    Dim dta As DataTable
    Try

      dta = _DataTable.Copy()
      Dim _cols As Integer = dta.Columns.Count

      ' Redraw is suspended while cells change and turned back on after Refresh at the end.
      With _Grid
        .AutoRedraw = False
        .Locked = False
        .Rows = 1
        .Cols = 1
        .NullText = ""
        .BackColorBkg = Color.White
        .GridColor = AppState.BorderColorPrimary
        .AllowUserReorderColumn = False
        .AllowUserResizing = FlexCell.ResizeEnum.None

        .Font = New Font(Resources2.StringTable.GetString2(251520), .Font.Size, FontStyle.Regular)

        ' Example: with 5 data rows the copy has 9 header + 5 + 1 totals = 15 rows, so the grid
        ' gets 20 rows and 9 + 3 = 12 columns.
        .Cols = dta.Columns.Count + frr
        .Rows = dta.Rows.Count + 5

        For q As Integer = 1 To dta.Rows.Count
          For l As Integer = 0 To dta.Columns.Count - 1
            ' Table value at row q - 1, column l goes to grid cell (q, l); DBNull becomes an empty
            ' string.
            .Cell(q, l).Text = IIf(IsDBNull(dta.Rows(q - 1).Item(l)) = True, "", dta.Rows(q - 1).Item(l))
            .Cell(q, 5).Alignment = FlexCell.AlignmentEnum.CenterTop
            .Cell(q, 4).Alignment = FlexCell.AlignmentEnum.CenterTop
            .Cell(q, 1).Alignment = FlexCell.AlignmentEnum.CenterTop
            .Cell(q, 6).Alignment = FlexCell.AlignmentEnum.CenterTop
            .Cell(q, 2).Alignment = FlexCell.AlignmentEnum.CenterTop
            .Cell(q, 3).Alignment = FlexCell.AlignmentEnum.CenterTop
            .Cell(q, 8).Alignment = FlexCell.AlignmentEnum.CenterTop
            .Cell(q, 7).Alignment = FlexCell.AlignmentEnum.CenterTop
            .Cell(q, l).Font = New Font(Resources2.StringTable.GetString2(251524), .Font.Size, FontStyle.Regular)
          Next
        Next

        ' Row 0, column 0 and the last column (11 with nine table columns) are hidden.
        .Row(0).Visible = False
        .Column(0).Visible = False
        .Column(.Cols - 1).Visible = False

        ' Merges rows Rows - 3 and Rows - 2 (17 and 18 in the 20-row example) across columns 1 to
        ' Cols - 3; both stay empty because the totals row sits at row 15.
        .Range(.Rows - 2, 1, .Rows - 3, .Cols - frr).Merge()
        .Range(.Rows - 1, 1, .Rows - 1, .Cols - frr).Merge()

        ' Rows 0 to 6 become fixed; white colors make them look like plain heading text.
        .FixedRows = 7
        .CellBorderColorFixed = Color.White
        .BackColorFixed = Color.White
        .BackColorFixedSel = Color.White

        ' Each of rows 1 to 7 is merged across columns 1 to 9, so each header line spans the
        ' report width.
        .Range(1, 1, 1, .Cols - frr).Merge()
        .Range(2, 1, 2, .Cols - frr).Merge()
        .Range(3, 1, 3, .Cols - frr).Merge()
        .Range(4, 1, 4, .Cols - frr).Merge()
        .Range(5, 1, 5, .Cols - frr).Merge()
        .Range(6, 1, 6, .Cols - frr).Merge()
        .Range(7, 1, 7, .Cols - frr).Merge()

        .Row(1).Height = 35
        .Range(1, 1, 1, .Cols - frr).Font = New Font(Resources2.StringTable.GetString2(251528), 15, FontStyle.Bold)
        .Range(2, 1, 2, .Cols - frr).Font = New Font(Resources2.StringTable.GetString2(251532), 10, FontStyle.Regular)
        .Range(3, 1, 3, .Cols - frr).Font = New Font(Resources2.StringTable.GetString2(251536), 10, FontStyle.Regular)
        .Range(4, 1, 4, .Cols - frr).Font = New Font(Resources2.StringTable.GetString2(251540), 10, FontStyle.Regular)
        .Range(1, 1, 1, .Cols - frr).Alignment = FlexCell.AlignmentEnum.CenterTop
        .Range(2, 1, 2, .Cols - frr).Alignment = FlexCell.AlignmentEnum.CenterTop
        .Range(3, 1, 3, .Cols - frr).Alignment = FlexCell.AlignmentEnum.CenterTop
        .Range(4, 1, 4, .Cols - frr).Alignment = FlexCell.AlignmentEnum.CenterTop
        .Range(5, 1, 5, .Cols - frr).Alignment = FlexCell.AlignmentEnum.CenterTop
        .Range(6, 1, 6, .Cols - frr).Alignment = FlexCell.AlignmentEnum.CenterTop

        ' Keeps rows 0 to 2 in view while scrolling.
        .FrozenRows = 3


        .Column(1).Width = 120
        .Column(6).Width = 120
        .Column(4).Width = 120
        .Column(5).Width = 120
        .Column(7).Width = 120
        .Column(8).Width = 120
        .Column(3).Width = 120
        .Column(2).Width = 120

        ' Contact fields fill grid columns 1 to 8, the same columns given 120-pixel widths above.
        .Cell(ro, 1).Text = AppState.ContactName
        .Cell(ro, 5).Text = AppState.ContactCity
        .Cell(ro, 4).Text = AppState.ContactAddress
        .Cell(ro, 6).Text = AppState.ContactState
        .Cell(ro, 2).Text = AppState.ContactPhone
        .Cell(ro, 3).Text = AppState.ContactFaxNumber
        .Cell(ro, 8).Text = AppState.ContactCountry
        .Cell(ro, 7).Text = AppState.ContactZip


        ' For each column, grid rows 8 and 9 are merged so each contact field wraps over two
        ' lines, and the bottom rows are bolded.
        For t As Integer = 0 To .Cols - 1
          .Cell(ro, t).Alignment = FlexCell.AlignmentEnum.RightCenter
          .Range(ro, t, ro + 1, t).Merge()
          .Range(ro, t, ro + 1, t).WrapText = True

          .Cell(ro, t).FontBold = True
          .Cell(ro + 1, t).FontBold = True
          .Cell(.Rows - 3, t).FontBold = True
          .Cell(.Rows - 2, t).FontBold = True

          ' With 12 columns, columns 10 and 11 are hidden here; column 9 is hidden after the loop.
          If t > (.Cols - frr) Then
            .Column(t).Visible = False
          End If
          ' _DataTable.Rows.Count equals the grid row of the totals row, since grid row q shows
          ' table row q - 1; in the example that is row 15.
          .Cell(_DataTable.Rows.Count, t).FontBold = True
        Next
        ' With categories set, grid column k is visible only if group k was selected; with none,
        ' columns 1 to 8 all stay visible.
        If Not Trim(criteriaSTR) = "" Then
          .Column(2).Visible = _DicColGrp.ContainsValue(2)
          .Column(3).Visible = _DicColGrp.ContainsValue(3)
          .Column(8).Visible = _DicColGrp.ContainsValue(8)
          .Column(7).Visible = _DicColGrp.ContainsValue(7)
          .Column(5).Visible = _DicColGrp.ContainsValue(5)
          .Column(4).Visible = _DicColGrp.ContainsValue(4)
          .Column(6).Visible = _DicColGrp.ContainsValue(6)
          .Column(1).Visible = _DicColGrp.ContainsValue(1)
        End If

        ' Hides the last grid row and column Cols - 3 (9), leaving only columns 1 to 8 visible.
        .Row(.Rows - 1).Visible = False
        .Column(.Cols - frr).Visible = False


        ' Locked is released while cells are written and set again before the grid is redrawn.
        .Locked = True
        .Refresh()
        .AutoRedraw = True
      End With
    Catch ex As Exception
      AppState.HandleError(R & Resources2.StringTable.GetString2(251544), ex.Message, "")
    End Try
  End Sub

  ''' <summary>
  ''' Inserts nine rows at the front of dt in place: six with header values and three blank.
  ''' Existing rows move down by nine.
  ''' </summary>
  Public Sub InsertHeaderRows(ByRef dt As DataTable, ByVal reportTitle As String, ByVal subtitle As String)

    Dim has As String = ""
    Try
      ' Each header value is set on one column before its row is inserted at a fixed index, so the
      ' header order does not depend on dt's current contents.
      Dim nRow = dt.NewRow
      nRow.Item(Resources2.StringTable.GetString2(251548)) = AppState.headerText1
      dt.Rows.InsertAt(nRow, 0)
      nRow = dt.NewRow
      nRow.Item(Resources2.StringTable.GetString2(251552)) = AppState.CurrentUser
      dt.Rows.InsertAt(nRow, 1)
      nRow = dt.NewRow
      nRow.Item(Resources2.StringTable.GetString2(251556)) = AppState.ContactInfo
      dt.Rows.InsertAt(nRow, 2)
      nRow = dt.NewRow
      nRow.Item(Resources2.StringTable.GetString2(251560)) = AppState.CurrentModule
      dt.Rows.InsertAt(nRow, 3)
      nRow = dt.NewRow
      ' Index 4 holds the report title, between the fixed header lines and the subtitle at index 5.
      nRow.Item(Resources2.StringTable.GetString2(251564)) = reportTitle
      dt.Rows.InsertAt(nRow, 4)

      nRow = dt.NewRow
      ' Row 5 takes the _Subtitle field rather than the subtitle argument; HEADER_ passes that
      ' same field, so both hold the same text.
      nRow.Item(Resources2.StringTable.GetString2(251564)) = _Subtitle
      dt.Rows.InsertAt(nRow, 5)
      ' Rows 6 to 8 stay blank; Table shows rows 7 and 8 as grid rows 8 and 9 and writes the
      ' contact fields there.
      nRow = dt.NewRow
      dt.Rows.InsertAt(nRow, 6)
      nRow = dt.NewRow
      dt.Rows.InsertAt(nRow, 7)
      nRow = dt.NewRow
      dt.Rows.InsertAt(nRow, 8)
    Catch exp As Exception
      AppState.HandleError(R & Resources2.StringTable.GetString2(251568), exp.Message, "")
    End Try
  End Sub
End Class
