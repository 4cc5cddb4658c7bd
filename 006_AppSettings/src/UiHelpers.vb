' Shared Windows Forms helpers for Krypton and FlexCell grids, list views and text boxes, plus a
' few data calls made through DataAccess. Grid and list helpers select rows, count or set check
' cells, build parenthesised comma lists from checked rows, and work out how wide one column must
' be to fill a grid. Key-filter functions decide from a typed character and the current text
' whether input is blocked. Data helpers read settings, advance a counter, insert shift rows and
' look up a year. Most routines catch exceptions, log them through GlobalState.LogError and return
' the type's default value.
Imports ComponentFactory.Krypton.Toolkit
Imports System.Data.SqlClient
Imports App.Localization

''' <summary>
''' Read-only pairing of a display name with an integer index; the fields are set only by the
''' constructor, so a default instance holds Nothing and 0.
''' </summary>
Public Structure NameIndexPair
    Private _name As String
    Private _index As Integer

    Public Sub New(ByVal nameValue As String, ByVal indexValue As Integer)
        _name = nameValue
        _index = indexValue
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return _name
        End Get
    End Property

    Public ReadOnly Property Index As Integer
        Get
            Return _index
        End Get
    End Property
End Structure


''' <summary>
''' Stateless helper routines. The only state kept between calls is PickColor's Static custom colour
''' array.
''' </summary>
Module UiHelpers

    ''' <summary>
    ''' Clears the first selected row, then selects row Row, or the last row when Row is past the
    ''' end. For example, with 5 rows and Row = 7, row 4 is selected. The current cell moves to
    ''' column 0, or to column 1 when column 0 is hidden. Row must not be negative, since a negative
    ''' index passes the range check.
    ''' </summary>
    Public Sub SelectRow(ByRef dgv As KryptonDataGridView, ByVal Row As Integer)
        If dgv.SelectedRows.Count > 0 Then
            dgv.Rows(dgv.SelectedRows(0).Index).Selected = False
        End If
        ' Count - 1 >= Row means Row is a valid index; otherwise the selection falls back to the
        ' last row.
        If dgv.Rows.Count - 1 >= Row Then
            dgv.Rows(Row).Selected = True
            If dgv.Rows(Row).Cells(0).Visible Then
                dgv.CurrentCell = dgv.Rows(Row).Cells(0)
            ElseIf dgv.Rows(Row).Cells(1).Visible Then
                dgv.CurrentCell = dgv.Rows(Row).Cells(1)
            End If
        Else
            ' An empty grid is left with no selection rather than raising.
            If dgv.Rows.Count > 0 Then
                dgv.Rows(dgv.Rows.Count - 1).Selected = True
                If dgv.Rows(dgv.Rows.Count - 1).Cells(0).Visible Then
                    dgv.CurrentCell = dgv.Rows(dgv.Rows.Count - 1).Cells(0)
                ElseIf dgv.Rows(dgv.Rows.Count - 1).Cells(1).Visible Then
                    dgv.CurrentCell = dgv.Rows(dgv.Rows.Count - 1).Cells(1)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Event handler that selects all text for either a plain or a Krypton text box; any other
    ''' sender is ignored.
    ''' </summary>
    Sub SelectAllText(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf sender Is System.Windows.Forms.TextBox Then
            Dim t As TextBox = sender
            t.SelectAll()
        ElseIf TypeOf sender Is KryptonTextBox Then
            Dim t As KryptonTextBox = sender
            t.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Event handler that rewrites the text as a number in GlobalState.DecimalFormat, for plain or
    ''' Krypton text boxes.
    ''' </summary>
    Sub FormatNumericText(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf sender Is System.Windows.Forms.TextBox Then
            Dim t As TextBox = sender
            ' Val reads only the leading number, with a period as the decimal point whatever the
            ' culture. For example, "12.5kg" gives 12.5 and empty text gives 0, before the
            ' DecimalFormat pattern is applied.
            t.Text = Format(Val(t.Text), GlobalState.DecimalFormat)
        ElseIf TypeOf sender Is KryptonTextBox Then
            Dim t As KryptonTextBox = sender
            t.Text = Format(Val(t.Text), GlobalState.DecimalFormat)
        End If
    End Sub

    ''' <summary>
    ''' Returns True for a character to block and False for one to allow. Digits, cDataReturn and
    ''' cDataBack give False, and other characters give True, including the period, since
    ''' IsNumeric(".") is False. The checks run in order, so cDataMinus is allowed first when
    ''' NotMinus is False. After an exception the function logs and returns False.
    ''' </summary>
    Function IsValidNumericKey(ByVal e As Char, ByVal sender As KryptonTextBox, Optional ByVal NotMinus As Boolean = True, Optional ByVal ExceptZero As Boolean = True, Optional ByVal ExceptEmpty As Boolean = False) As Boolean
        Try
            If NotMinus = False Then
                If Convert.ToString(e) = cDataMinus Then Return True
            End If
            If ExceptZero Then
                ' With ExceptZero, cDataReturn is allowed when Val reads the text as 0, which
                ' includes empty text; "0.00" and "abc" both count as zero.
                If Val(sender.Text) = 0 And Convert.ToString(e) = cDataReturn Then Return False
            End If
            If ExceptEmpty Then
                If Len(sender.Text) = 0 And Convert.ToString(e) = cDataReturn Then Return False
            End If
            ' InStr gives the period's position, so cDataMinus is blocked whenever the current
            ' text already contains a period.
            If Convert.ToString(e) = cDataMinus And InStr(sender.Text, ".") Then Return True
            If Convert.ToString(e) <> cDataReturn And CStr(e) <> cDataBack Then
                Return IIf(IsNumeric(e), False, True)
            Else
                Return False
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Same key rules as IsValidNumericKey, but sender is late bound, so any control with a Text
    ''' property works. Here ExceptZero tests for empty text, as ExceptEmpty does, instead of a zero
    ''' value.
    ''' </summary>
    Function IsValidKeyForObject(ByVal e As Char, ByVal sender As Object, Optional ByVal NotMinus As Boolean = True, Optional ByVal ExceptZero As Boolean = True, Optional ByVal ExceptEmpty As Boolean = False) As Boolean
        Try
            If NotMinus = False Then
                If Convert.ToString(e) = cDataMinus Then Return True
            End If
            If ExceptZero Then
                If Len(sender.Text) = 0 And Convert.ToString(e) = cDataReturn Then Return False
            End If
            If ExceptEmpty Then
                If Len(sender.Text) = 0 And Convert.ToString(e) = cDataReturn Then Return False
            End If
            If Convert.ToString(e) = cDataMinus And InStr(CStr(sender.Text), ".") Then Return True
            If Convert.ToString(e) <> cDataReturn And CStr(e) <> cDataBack Then
                Return IIf(IsNumeric(e), False, True)
            Else
                Return False
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Same key rules, applied to a plain string instead of a control. ExceptZero, like
    ''' ExceptEmpty, allows cDataReturn only on empty text.
    ''' </summary>
    Function IsValidKeyForText(ByVal e As Char, ByVal text As String, Optional ByVal NotMinus As Boolean = True, Optional ByVal ExceptZero As Boolean = True, Optional ByVal ExceptEmpty As Boolean = False) As Boolean
        Try
            If NotMinus = False Then
                If Convert.ToString(e) = cDataMinus Then Return True
            End If
            If ExceptZero Then
                If Len(text) = 0 And Convert.ToString(e) = cDataReturn Then Return False
            End If
            If ExceptEmpty Then
                If Len(text) = 0 And Convert.ToString(e) = cDataReturn Then Return False
            End If
            If Convert.ToString(e) = cDataMinus And InStr((text), ".") Then Return True
            If Convert.ToString(e) <> cDataReturn And CStr(e) <> cDataBack Then
                Return IIf(IsNumeric(e), False, True)
            Else
                Return False
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Counts rows whose column 0 cell equals True. If any comparison throws, the error is logged
    ''' and 0 is returned in place of a partial count.
    ''' </summary>
    Function CountCheckedRows(ByVal DataGrid As KryptonDataGridView) As Integer
        Try
            Dim jml, i As Integer
            jml = 0
            For i = 0 To DataGrid.Rows.Count - 1
                If DataGrid.Item(0, i).Value = True Then
                    jml = jml + 1
                End If
            Next
            Return jml
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Sets every item's check box to ID.
    ''' </summary>
    Sub SetAllItemsChecked(ByVal sender As System.Windows.Forms.ListView, ByVal ID As Boolean)
        With sender
            For i As Integer = 0 To .Items.Count - 1
                .Items(i).Checked = ID
            Next
        End With
    End Sub

    ''' <summary>
    ''' Writes a Boolean into column Col of every row: ID 0 gives False, and any other value gives
    ''' True.
    ''' </summary>
    Sub SetColumnValues(ByVal dgv As KryptonDataGridView, ByVal ID As Integer, Optional ByVal Col As Integer = 0)
        Dim v As Boolean = IIf(ID = 0, False, True)
        With dgv
            For i As Integer = 0 To .Rows.Count - 1
                .Item(Col, i).Value = v
            Next
        End With
    End Sub

    ''' <summary>
    ''' Width left for column ID once the other visible columns are placed. Visible columns are
    ''' summed, 3 is added and column ID's own width is removed, and the result comes off the grid
    ''' width. Example: Width 500 with visible columns of 100, 150 and 200, where ID is the 200
    ''' column: 450 + 3 - 200 = 253, giving 247. With more than MaxRow rows it is 229, since 18 more
    ''' is taken off. After an exception the function logs and returns 0.
    ''' </summary>
    Function GetRemainingWidth(ByVal dgv As KryptonDataGridView, ByVal ID As Integer, Optional ByVal MaxRow As Integer = 14, Optional ByVal Visible As Boolean = False) As Integer
        Try
            With dgv
                ' With Visible False the row test uses RowCount, so hidden rows still count toward
                ' MaxRow.
                If Visible = False Then
                    Dim jmlLebar As Integer = 0
                    For i As Integer = 0 To .Columns.Count - 1
                        If .Columns(i).Visible Then
                            jmlLebar = jmlLebar + .Columns(i).Width
                        End If
                    Next
                    ' Column ID's width is taken off even if it is hidden, in which case it was
                    ' never added.
                    jmlLebar = jmlLebar + 3 - .Columns(ID).Width
                    If .RowCount > MaxRow Then
                        Return .Width - (jmlLebar + 18)
                    Else
                        Return .Width - jmlLebar
                    End If
                Else
                    ' With Visible True only visible rows are counted against MaxRow; the column
                    ' sum is the same.
                    Dim jmlLebar As Integer = 0
                    For i As Integer = 0 To .Columns.Count - 1
                        If .Columns(i).Visible Then
                            jmlLebar = jmlLebar + .Columns(i).Width
                        End If
                    Next
                    jmlLebar = jmlLebar + 3 - .Columns(ID).Width
                    Dim jmlBaris As Integer = 0
                    For i As Integer = 0 To .Rows.Count - 1
                        If .Rows(i).Visible Then jmlBaris = jmlBaris + 1
                    Next
                    If jmlBaris > MaxRow Then
                        Return .Width - (jmlLebar + 18)
                    Else
                        Return .Width - jmlLebar
                    End If
                End If
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' FlexCell version of GetRemainingWidth, always counting only visible rows against MaxRow.
    ''' After an exception it logs and returns 0.
    ''' </summary>
    Function GetRemainingGridWidth(ByVal Grid As FlexCell.Grid, ByVal ID As Integer, Optional ByVal MaxRow As Integer = 14) As Integer
        Try
            With Grid
                Dim jmlBaris As Integer = 0
                For i As Integer = 0 To .Rows - 1
                    If .Row(i).Visible Then jmlBaris = jmlBaris + 1
                Next
                Dim jmlLebar As Integer = 0
                For i As Integer = 0 To .Cols - 1
                    If .Column(i).Visible Then
                        jmlLebar = jmlLebar + .Column(i).Width
                    End If
                Next
                jmlLebar = jmlLebar + 3 - .Column(ID).Width
                If jmlBaris > MaxRow Then
                    Return .Width - (jmlLebar + 18)
                Else
                    Return .Width - jmlLebar
                End If
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Sets list column ID to Lebar, or to Lebar - 18 when there are more than MaxRow items.
    ''' </summary>
    Sub SetColumnWidth(ByRef sender As ListView, ByVal ID As Integer, ByVal Lebar As Integer, ByVal MaxRow As Integer)
        With sender
            If .Items.Count > MaxRow Then
                .Columns(ID).Width = Lebar - 18
            Else
                .Columns(ID).Width = Lebar
            End If
        End With
    End Sub

    ''' <summary>
    ''' For each row whose DataCol cell equals BoolNilai, reads the DataRow cell as an Integer. The
    ''' values are joined as "(a,b)". Each value is added at the front, so the list runs in reverse
    ''' row order. If no row matches, the result is "".
    ''' </summary>
    Function JoinCheckedValues(ByVal DataGridView As KryptonDataGridView, ByVal DataRow As Integer, Optional ByVal DataCol As Integer = 0, Optional ByVal BoolNilai As Boolean = True) As String
        Dim Row As Integer
        Dim Records As Integer
        Dim strData As String = ""
        For Row = 0 To DataGridView.Rows.Count - 1
            If DataGridView.Item(DataCol, Row).Value = BoolNilai Then
                Records = DataGridView.Item(DataRow, Row).Value.ToString
                ' Str leaves a leading space for non-negative numbers. Rows holding 3 and then 5
                ' build " 5, 3,", which becomes "( 5, 3)".
                strData = Str(Records) & "," & strData
            End If
        Next
        If Not strData = "" Then
            ' Drops the trailing comma before the parentheses are added.
            strData = Mid(strData, 1, strData.Length - 1)
            strData = "(" & strData & ")"
        End If
        Return strData
    End Function

    ''' <summary>
    ''' List view version of JoinCheckedValues. Items whose Checked equals BoolNilai give
    ''' SubItems(DataRow) as an Integer, appended in item order, so 3 then 5 gives "( 3, 5)". No
    ''' match gives "".
    ''' </summary>
    Function JoinCheckedSubItems(ByVal ListView As ListView, ByVal DataRow As Integer, Optional ByVal BoolNilai As Boolean = True, Optional ByVal DataCol As Integer = 0) As String
        Dim Records As Integer
        Dim strData As String = ""
        Dim itms As ListViewItem
        For Each itms In ListView.Items
            If itms.Checked = BoolNilai Then
                Records = itms.SubItems(DataRow).Text
                strData = strData & Str(Records) & ","
            End If
        Next
        If Not strData = "" Then
            strData = Mid(strData, 1, strData.Length - 1)
            strData = "(" & strData & ")"
        End If
        Return strData
    End Function

    ''' <summary>
    ''' Opens a colour dialog seeded with SelectedColor and writes the choice back only when the
    ''' user confirms with OK; cancelling leaves the argument unchanged.
    ''' </summary>
    Sub PickColor(ByRef SelectedColor As Color)
        ' Static keeps the custom colour slots for the life of the process, so colours added in
        ' one call appear in the next.
        Static customColors() As Integer = {RGB(255, 0, 0), RGB(0, 255, 0), RGB(0, 0, 255)}
        Dim cdialog As New ColorDialog
        Try
            With cdialog
                .Color = SelectedColor
                .CustomColors = customColors
                .AllowFullOpen = True
                .AnyColor = True
                .FullOpen = False
                .SolidColorOnly = True
                .ShowHelp = False
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    SelectedColor = .Color
                    customColors = .CustomColors
                End If
                cdialog.Reset()
            End With
            cdialog = Nothing
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reads a string setting through DataAccess. An empty result becomes "0001", and any exception
    ''' is logged and returns "". Callers therefore see "" only after a failure.
    ''' </summary>
    Public Function LoadStringSetting() As String
        Try
            Dim noID As String
            noID = DataAccess.GetStringValue(ProcessMemoryHelper.ResolveName(70580))
            If noID = "" Then noID = "0001"
            Return noID
        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return ""
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return ""
        End Try
    End Function

    Public Sub RunCommand()
        ' Adds 1 to nobukti on rows whose thnbln equals GlobalState.SessionId. Single quotes in
        ' the session value are doubled so they are read as part of the SQL literal.
        DataAccess.ExecuteNonQuery("update nobukti set nobukti = nobukti + 1 where thnbln ='" & Replace(CStr(GlobalState.SessionId), "'", "''") & "'")
    End Sub

    ''' <summary>
    ''' Forces upper-case entry; existing text is left as it is.
    ''' </summary>
    Sub SetUppercase(ByVal sender As KryptonTextBox)
        Try
            sender.CharacterCasing = CharacterCasing.Upper
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Maps negative result codes from -3 to -35 to user messages. Codes outside that range give
    ''' "", and an exception is logged and also returns "".
    ''' </summary>
    Public Function GetErrorMessage(ByVal [Integer] As Integer) As String
        Dim Msg As String = ""
        Try
            Select Case [Integer]
                Case -3
                    Msg = ResourceHelper.GetLocalizedString(1051, ErrorTitleData)
                Case -4
                    Msg = ResourceHelper.GetLocalizedString(1052, ErrorTitleGudang)
                Case -5
                    Msg = ResourceHelper.GetLocalizedString(1053, ErrorTitleRayon)
                Case -6
                    Msg = ResourceHelper.GetLocalizedString(1054, ErrorTitleBlock)
                Case -7
                    Msg = ResourceHelper.GetLocalizedString(1055, ErrorTitleSubBlock)
                Case -8
                    Msg = ResourceHelper.GetLocalizedString(1056, ErrorTitlePO)
                Case -9
                    Msg = ResourceHelper.GetLocalizedString(1057, ErrorTitleKendaraan)
                Case -10
                    Msg = ResourceHelper.GetLocalizedString(1058, ErrorTitleTenagaKerja)
                Case -11
                    Msg = ResourceHelper.GetLocalizedString(1059, ErrorTitleMekanik)
                Case -12
                    ' Code -12 joins a resolved prefix and four localized strings, separated by
                    ' line breaks.
                    Msg = ProcessMemoryHelper.ResolveName(70632) & ResourceHelper.GetLocalizedString(537, ErrorTitleBarang) & vbCrLf &
                    ResourceHelper.GetLocalizedString(1060, ErrorTitleBarangPenyimpanan) & vbCrLf &
                    ResourceHelper.GetLocalizedString(1061, ErrorTitleBarangPembelian) & vbCrLf &
                    ResourceHelper.GetLocalizedString(1062, ErrorTitleBarangPemakaian)
                Case -13
                    Msg = ResourceHelper.GetLocalizedString(1063, ErrorTitleCustomer)
                Case -14
                    Msg = ResourceHelper.GetLocalizedString(1064, ErrorTitleSales)
                Case -15
                    Msg = ResourceHelper.GetLocalizedString(1065, ErrorTitleBank)
                Case -16
                    Msg = ResourceHelper.GetLocalizedString(1066, ErrorTitleKomoditi)
                Case -17
                    Msg = ResourceHelper.GetLocalizedString(1067, ErrorTitleJenis)
                Case -18
                    Msg = ResourceHelper.GetLocalizedString(1068, ErrorTitleLokasi)
                Case -19
                    Msg = ResourceHelper.GetLocalizedString(1069, ErrorTitlePPN)
                Case -20
                    ' Codes -20 and -24 give the same text, with cErrorTitleParam replaced by
                    ' GlobalState.MessageTitle. Code -34 uses ApplicationTitle instead, while -21
                    ' and -28 return cErrorTitleCreditLimit with the placeholder left in.
                    Msg = cErrorNameExist & cErrorTitleCreditLimit.Replace(cErrorTitleParam, GlobalState.MessageTitle)
                Case -21
                    Msg = cErrorTitleCreditLimit
                Case -22
                    Msg = ResourceHelper.GetLocalizedString(1072, ErrorReportScrap)
                Case -23
                    Msg = ResourceHelper.GetLocalizedString(1073, ErrorUploadBlock)
                Case -24
                    Msg = cErrorNameExist & cErrorTitleCreditLimit.Replace(cErrorTitleParam, GlobalState.MessageTitle)
                Case -25
                    Msg = ResourceHelper.GetLocalizedString(1075, ErrorShiftCode)
                Case -26
                    Msg = ResourceHelper.GetLocalizedString(1076, ErrorType)
                Case -27
                    Msg = ResourceHelper.GetLocalizedString(1077, ErrorOnline_ID)
                Case -28
                    Msg = cErrorTitleCreditLimit
                Case -29
                    Msg = ResourceHelper.GetLocalizedString(1079, ErrorTitleUser)
                Case -30
                    Msg = ResourceHelper.GetLocalizedString(1080, ErrorReportPencapaianMingguan)
                Case -31
                    Msg = ResourceHelper.GetLocalizedString(1081, ErrorTitleJabatan)
                Case -32
                    Msg = ResourceHelper.GetLocalizedString(1082, ErrorPelayanan)
                Case -33
                    Msg = ResourceHelper.GetLocalizedString(1083, ErrorRencanaHaulBloklistPotHaul)
                Case -34
                    Msg = cErrorNameExist & cErrorTitleCreditLimit.Replace(cErrorTitleParam, GlobalState.ApplicationTitle)
                Case -35
                    Msg = ResourceHelper.GetLocalizedString(1085, ErrorAcc)
            End Select
            Return Msg
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Earliest acceptance year for account ID. The query returns the smallest four-digit year
    ''' string, and Val turns "2019" into 2019. A null or empty result gives 0, and so does an
    ''' exception, after logging.
    ''' </summary>
    Public Function QueryRoundedValue(ByVal ID As Integer) As Integer
        Dim thn As Integer
        Dim WhSql As String = ""
        Try
            WhSql = "select min(to_char(acceptdate,'yyyy')) from dba_bci.directors_report where accountnumber ='" & ID & "'"
            thn = Val(DataAccess.GetStringValue(WhSql))
            Return thn
        Catch ex As Exception
            GlobalState.LogError(ProcessMemoryHelper.ResolveName(70788), ex.Message, "")
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Replaces the character at 1-based position par_pos with par_replacement. For example,
    ''' ("abcde", 3, "X") gives "ab" &amp; "X" &amp; "de" = "abXde". par_pos must be between 1 and
    ''' the string length, or Substring throws.
    ''' </summary>
    Public Function ReplaceCharAt(ByVal par_string As String, ByVal par_pos As Integer, ByVal par_replacement As String) As String
        Return par_string.Substring(0, par_pos - 1) & par_replacement & par_string.Substring(par_pos, par_string.Length - par_string.Substring(0, par_pos).Length)
    End Function

    ''' <summary>
    ''' Runs the InsertShiftGA command once for each pair of i from 1 to PrimaryRowLimit and ii from
    ''' 1 to SecondaryRowLimit. Limits of 3 and 2 give 6 calls. The first failure stops the
    ''' remaining calls and is logged.
    ''' </summary>
    Public Sub InsertRecords(ByVal ID As Integer, ByVal Tgl As String)
        Dim paramName As String = ""
        Dim fileShift As String = ""
        Dim dicParamValue As Dictionary(Of String, String)
        Try
            ' The formatted start date is computed once and sent as dbpath on every call.
            fileShift = RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False)
            dicParamValue = New Dictionary(Of String, String)
            For i As Integer = 1 To GlobalState.PrimaryRowLimit
                For ii As Integer = 1 To GlobalState.SecondaryRowLimit
                    paramName = "InsertShiftGA"
                    ' The one dictionary is cleared and refilled on each pass, so every call gets
                    ' exactly these six parameters.
                    dicParamValue.Clear()
                    dicParamValue.Add("Shift", CStr(i))
                    dicParamValue.Add("ShiftCode", CStr(ID))
                    dicParamValue.Add("ShiftKeg", CStr(ii))
                    ' Shifts 4 and 7 get ActivityType 1, and every other shift gets 0.
                    If i = 4 Or i = 7 Then
                        dicParamValue.Add("ActivityType", 1)
                    Else
                        dicParamValue.Add("ActivityType", 0)
                    End If
                    dicParamValue.Add("dbpath", fileShift)
                    dicParamValue.Add("tgl", Tgl)
                    DataAccess.ExecuteNonQueryWithParams(paramName, dicParamValue)
                Next
            Next
        Catch ex As Exception
            GlobalState.LogError("InsertShiftData", ex.Message, "")
        End Try
    End Sub

End Module
