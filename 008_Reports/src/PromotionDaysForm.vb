' Lets the user apply one rule value, chosen by the mode set through SetPromoType, to a date
' range, to the checked rows of two grids and to a set of weekdays. Load sets up the date pickers
' and the value control for the mode, fills both grids from one stored procedure called with
' different arguments, and clears every selection, all while m_blnFirstFlag is False so the change
' handlers do nothing. The quick-range buttons compute m_dtFromdate and m_dtTodate and push them
' into the pickers. Both update buttons run updateRateData, which validates first, then builds SQL
' filters from the selections and passes each target on to CrsRequestService.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries

Public Class PromotionDaysForm

    ''' <summary>
    ''' Prefix joined to the method name in every HandleError call, so the error source can be
    ''' found.
    ''' </summary>
    Dim CLASS_NAME As String = "RevenueOptimizer.PromotionDaysForm.vb"
    ''' <summary>
    ''' Stays False until Form_Load finishes. The CheckAll and From-date handlers test it, so that
    ''' setting up controls during load does not change grid rows or picker limits.
    ''' </summary>
    Dim m_blnFirstFlag As Boolean
    ''' <summary>
    ''' Last range chosen by a quick-range button or by the From picker. The week-end handlers also
    ''' use these as scratch values before the pickers are updated.
    ''' </summary>
    Dim m_dtFromdate, m_dtTodate As Date
    ''' <summary>
    ''' Set to True by the grid CellClick handlers for as long as they adjust a "check all" box.
    ''' </summary>
    Dim m_blnIsCheckAll As Boolean
    'Used by teh "select All checkbox" handlers to 
    ' suppress unsued event firing while "Check All"
    'is in progress.
    Dim intModeType As Integer

    Sub New()
        InitializeComponent()
    End Sub 'New

#Region "property"

#Region "PromoType"
    Public Function GetPromoType() As Integer
        Return intModeType
    End Function

    Public Sub SetPromoType(ByVal Value As Integer)
        intModeType = Value
    End Sub

#End Region

#End Region

#Region "Method"
    ''' <summary>
    ''' Fills the first grid with stored-procedure argument 0. Column 0 holds the row check box.
    ''' Hidden columns 1 and 3 carry the values that updateRateData reads for each checked row, so
    ''' their order must not change.
    ''' </summary>
    Public Sub LoadUnitTypeGrid()
        Dim strQuery As String = ""

        Try
            strQuery = "call sp_template_getTemplateAllDetails(0)"
            DatabaseModule.BindGridFromQuery(strQuery, dgUnitType, True)

            dgUnitType.Columns(1).Visible = False
            dgUnitType.Columns(3).Visible = False

            ' Column 2 is widened to fill the space the other visible columns leave free, and its
            ' header reads AppName followed by " Names".
            dgUnitType.Columns(2).Width = SalesHelpers.CalculateGridRemainingWidth(dgUnitType, 2, 7)
            dgUnitType.Columns(2).HeaderText = "Manager Names".Replace("Manager", AppState.AppName)


        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "LoadUnitTypeGrid", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Puts the form back to a blank selection. Form_Load calls it after both grids are filled, and
    ''' it runs again after a successful Update so the next batch starts clean.
    ''' </summary>
    Private Sub SetDefaults()
        Dim intIndex As Integer
        Try
            chkPromoValue.Checked = False
            txtPromoValue.Text = ""

            ' Case-sensitive replace of " To" in the heading. After the first call that text is
            ' usually gone, so later calls leave the heading as it is.
            hgUnitType.ValuesPrimary.Heading = Replace(hgUnitType.ValuesPrimary.Heading, " To", AppState.AppName, , , CompareMethod.Binary)

            For intIndex = 0 To dgUnitType.Rows.Count - 1
                dgUnitType.Rows(intIndex).Cells(0).Value = False
            Next

            For intIndex = 0 To dgPromo.Rows.Count - 1
                dgPromo.Rows(intIndex).Cells(0).Value = False
            Next
            ' Under Form_Load these run while m_blnFirstFlag is False and so do not reach the
            ' grids. After an Update the flag is True, and clearing a checked CheckAll box also
            ' passes its new state to SetColumnChecked.
            chkAllUnitType.Checked = False
            chkAllPromo.Checked = False
            chkSunday.Checked = False
            chkMonDay.Checked = False
            chkTuesDay.Checked = False
            chkWednesday.Checked = False
            chkThrusday.Checked = False
            chkFriday.Checked = False
            chkSaturday.Checked = False
            btnSelectAllDays.Checked = ButtonCheckState.Unchecked
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "SetDefaults", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows a weekday check box in red text when the CodeSource entry at that day's position (0 =
    ''' Sunday through 6 = Saturday) has that day's name. If CodeSource has fewer than seven
    ''' entries, the error handler is reached and any boxes after the last valid index keep their
    ''' colour.
    ''' </summary>
    Private Sub SetDefaultsDayWeekCheckbox()
        Try
            If CStr(AppState.CodeSource(0)) = "Sunday" Then chkSunday.StateNormal.ShortText.Color1 = Color.Red
            If CStr(AppState.CodeSource(1)) = "Monday" Then chkMonDay.StateNormal.ShortText.Color1 = Color.Red
            If CStr(AppState.CodeSource(2)) = "Tuesday" Then chkTuesDay.StateNormal.ShortText.Color1 = Color.Red
            If CStr(AppState.CodeSource(3)) = "Wednesday" Then chkWednesday.StateNormal.ShortText.Color1 = Color.Red
            If CStr(AppState.CodeSource(4)) = "Thursday" Then chkThrusday.StateNormal.ShortText.Color1 = Color.Red
            If CStr(AppState.CodeSource(5)) = "Friday" Then chkFriday.StateNormal.ShortText.Color1 = Color.Red
            If CStr(AppState.CodeSource(6)) = "Saturday" Then chkSaturday.StateNormal.ShortText.Color1 = Color.Red
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "SetDefaultsDayWeekCheckbox", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the promotion grid with stored-procedure argument 1. Hidden column 1 is the ID that
    ''' updateRateData reads for each checked row.
    ''' </summary>
    Private Sub fillGridPromo()
        Dim strQuery As String = ""

        Try
            strQuery = "call sp_template_getTemplateAllDetails(1)"
            DatabaseModule.BindGridFromQuery(strQuery, dgPromo, True)

            dgPromo.Columns(1).Visible = False
            dgPromo.Columns(2).Width = SalesHelpers.CalculateGridRemainingWidth(dgPromo, 2, 7)
            dgPromo.Columns(2).HeaderText = "Promo Code"

        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "fillGridPromo", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first one that fails: date order, at least
    ''' one checked row in each grid, at least one weekday, then the numeric range for modes 4 and
    ''' 5. The result is False unless every check passes.
    ''' </summary>
    Private Function isValidValues() As Boolean
        Dim strMessage As String = ""
        isValidValues = False
        Try

            ' The comparison uses full DateTime values, so equal From and To dates pass.
            If dtpFromDate.Value > dtpToDate.Value Then
                zaldetiaMsgBox.Show("From Date should be less than To Date", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                dtpFromDate.Focus()
                Exit Function
            End If

            If SalesHelpers.CountCheckedRows(dgUnitType) = 0 Then
                zaldetiaMsgBox.Show("Please Select one or more " & LCase(AppState.AppName) & " Names From The List", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Function
            End If

            If SalesHelpers.CountCheckedRows(dgPromo) = 0 Then
                zaldetiaMsgBox.Show("Please Select one or more Promo Names From The List", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Function
            End If

            ' Passes when at least one weekday box is ticked. The "select all" button is not
            ' looked at here, only the seven boxes.
            If chkMonDay.Checked = False And chkTuesDay.Checked = False And chkWednesday.Checked = False And chkThrusday.Checked = False And chkFriday.Checked = False And chkSaturday.Checked = False And chkSunday.Checked = False Then
                zaldetiaMsgBox.Show("Please Select one or more Day Name From The List", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Function
            End If

            ' Val reads leading digits, so "" gives 0 and is rejected, and "12x" gives 12 and
            ' passes. Mode 4 accepts 1 to 999.
            If (intModeType = 4 And ((Val(txtPromoValue.Text) <= 0) Or (Val(txtPromoValue.Text) > 999))) Then
                zaldetiaMsgBox.Show("Min Length Of Stay should be in between 1 to 999", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtPromoValue.Focus()
                txtPromoValue.SelectAll()
                Exit Function
            End If

            ' Mode 5 rejects only values below 0 or above 999, so 0 passes here. Modes other than
            ' 4 and 5 get no range check at this point.
            If (intModeType = 5 And ((Val(txtPromoValue.Text) < 0) Or (Val(txtPromoValue.Text) > 999))) Then
                zaldetiaMsgBox.Show("Max Length Of Stay should be in between 1 to 999", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtPromoValue.Focus()
                txtPromoValue.SelectAll()
                Exit Function
            End If

            isValidValues = True
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & ".isValidValues() > ", ex.Message, "")
            isValidValues = False
        End Try
    End Function

    ''' <summary>
    ''' Validates first, so invalid input returns False before the wait cursor appears. It then
    ''' builds the weekday list and the promotion ID list once, and for each checked first-grid row
    ''' runs the grid query and the per-target rule requests. Any exception is reported and gives
    ''' False. The Finally block restores the cursor on every path.
    ''' </summary>
    Private Function updateRateData() As Boolean
        If Not isValidValues() Then
            Return False
        End If
        ''''' '' Progress indicate...
        Me.Cursor = Cursors.WaitCursor

        Dim aryClass() As String
        Dim intIndex1, intIndex2, intIndex3, intIndex4 As Integer
        Dim strQuery As String = ""
        Dim intunitType As Integer
        Dim strPromoID As String = ""
        Dim strunitType As String = ""
        Dim strNewPromoID As String = ""
        Dim cmdRate As SqlClient.SqlCommand
        Dim daAvail As SqlClient.SqlDataAdapter
        Dim dtAvail As DataTable
        Dim mClass As BookingChart
        Dim clsID As CrsRequestService

        Try
            clsID = New CrsRequestService
            mClass = New BookingChart

            Dim strChkList As String = ""

            ' When the "select all" button is checked, the weekday list stays empty and the dow
            ' filter is left out of the query, so the update covers every day.
            If btnSelectAllDays.Checked <> ButtonCheckState.Checked Then
                If chkSunday.Checked Then setChkList(strChkList, "Sunday")
                If chkMonDay.Checked Then setChkList(strChkList, "Monday")
                If chkTuesDay.Checked Then setChkList(strChkList, "Tuesday")
                If chkWednesday.Checked Then setChkList(strChkList, "Wednesday")
                If chkThrusday.Checked Then setChkList(strChkList, "Thursday")
                If chkFriday.Checked Then setChkList(strChkList, "Friday")
                If chkSaturday.Checked Then setChkList(strChkList, "Saturday")
            End If

            ' Gathers column 1 of each checked promotion row into a comma list. For example,
            ' checked IDs 4 and 9 give "4,9", which is placed as-is inside the PromoID IN (...)
            ' filter.
            For intIndex2 = 0 To dgPromo.Rows.Count - 1 'promotion count
                If dgPromo.Rows(intIndex2).Cells(0).Value = True Then
                    If strPromoID = "" Then
                        strPromoID = CStr(dgPromo.Rows(intIndex2).Cells(1).Value)
                    Else
                        strPromoID = CStr(strPromoID & "," & dgPromo.Rows(intIndex2).Cells(1).Value)
                    End If
                End If
            Next

            For intIndex1 = 0 To dgUnitType.Rows.Count - 1 'Unit type count
                If dgUnitType.Rows(intIndex1).Cells(0).Value = True Then
                    ' Column 1 becomes the PMSCode parameter. Column 3 is a flag string that
                    ' getGetAllManagers scans position by position.
                    intunitType = CInt(dgUnitType.Rows(intIndex1).Cells(1).Value)
                    strunitType = CStr(dgUnitType.Rows(intIndex1).Cells(3).Value)

                    strNewPromoID = getGetAllManagers(strunitType)

                    ' A row whose flag string gives no IDs is skipped entirely: no query and no
                    ' rule requests are made for it.
                    If strNewPromoID = "" Then
                        Continue For
                    End If

                    ' The two comma lists are spliced straight into IN (...) clauses. The weekday
                    ' list goes inside quotes, so "Sunday','Monday" becomes dow
                    ' in('Sunday','Monday').
                    strQuery = "update rategrid set rateValue = ? where llID in (" & strNewPromoID & ") and (PromoID in (" & strPromoID & ")) and PMSCode in (?"
                    If strChkList <> "" Then
                        strQuery = strQuery & ") and dow in('" & strChkList & "') and rateDate between ? and ? and PromoFlag=0;"
                    Else
                        strQuery = strQuery & ") and rateDate between ? and ? and PromoFlag=0;"
                    End If

                    dtAvail = New DataTable
                    daAvail = New SqlClient.SqlDataAdapter
                    daAvail.SelectCommand = New SqlClient.SqlCommand(strQuery, AppState.DbConnection)

                    With daAvail.SelectCommand
                        .Parameters.Clear()
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = strQuery

                        ' Modes 1 to 3 store the check box as 1 or 0. All other modes store the
                        ' whole-number part of the text box value.
                        If intModeType = 1 Or intModeType = 2 Or intModeType = 3 Then
                            .Parameters.AddWithValue("?RateValue", IIf(chkPromoValue.Checked, 1, 0))
                        Else
                            .Parameters.AddWithValue("?RateValue", CInt(Val(Trim(txtPromoValue.Text))))
                        End If
                        .Parameters.AddWithValue("?PMSCode", intunitType)
                        ' Both dates are formatted to text by DateFormatting before binding. The
                        ' range is inclusive because the query uses BETWEEN.
                        .Parameters.AddWithValue("?FromDate", DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True))
                        .Parameters.AddWithValue("?ToDate", DateFormatting.FormatDate(CStr(dtpToDate.Value), False, True, True))
                    End With

                    daAvail.Fill(dtAvail)
                    For intIndex5 As Integer = 0 To dtAvail.Rows.Count - 1
                        If Val(dtAvail.Rows(intIndex5)("Num")) = 0 Then
                            strQuery = "Availability not found for this updation "
                        Else
                            strQuery = "Availability found for this updation :" & Val(dtAvail.Rows(intIndex5)("Num"))
                        End If
                        cmdRate = New SqlClient.SqlCommand
                        With cmdRate
                            .Parameters.Clear()
                            .Connection = AppState.DbConnection
                            .CommandType = CommandType.Text
                            .CommandText = strQuery

                            If intModeType = 1 Or intModeType = 2 Or intModeType = 3 Then
                                .Parameters.AddWithValue("?RateValue", IIf(chkPromoValue.Checked, 1, 0))
                            Else
                                .Parameters.AddWithValue("?RateValue", CInt(Val(Trim(txtPromoValue.Text))))
                            End If

                            If Val(dtAvail.Rows(intIndex5)("Num")) <= 0 Then
                                .Parameters.AddWithValue("?AvailFrom", Val(dtAvail.Rows(intIndex5)("AvailFrom")))
                                .Parameters.AddWithValue("?AvailDue", Val(dtAvail.Rows(intIndex5)("Challenge")))
                            End If

                            .ExecuteNonQuery()
                        End With
                    Next

                    ' Splits the ID list for this row again, and for each ID builds a rule code
                    ' from it and the PMSCode. A rule request is then sent once per checked
                    ' promotion row, so 2 IDs and 3 promotions give 6 requests for the row.
                    aryClass = Split(strNewPromoID, ",")
                    For intIndex3 = 0 To aryClass.Length - 1
                        strunitType = CStr(mClass.BuildRuleCode(CInt(aryClass(intIndex3)), CStr(intunitType)))
                        For intIndex4 = 0 To dgPromo.Rows.Count - 1 'promotion count
                            If dgPromo.Rows(intIndex4).Cells(0).Value = True Then
                                clsID.RequestBookingControlRules(dtpFromDate.Value.Date, dtpToDate.Value.Date, intunitType, intModeType, CInt(dgPromo.Rows(intIndex4).Cells(1).Value), strChkList, strunitType)
                            End If
                        Next
                    Next
                End If
            Next
            updateRateData = True
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "updateRateData", ex.Message, "")
            updateRateData = False
        Finally
            dtAvail = Nothing
            daAvail = Nothing
            cmdRate = Nothing
            clsID = Nothing
            mClass = Nothing
            '''''// We are done.
            Me.Cursor = Cursors.Default
        End Try
    End Function


    ''' <summary>
    ''' Walks the flag string one character at a time. A position counts only when both this string
    ''' and AppSettings.strbit1 hold "1" there and the position is 1 to 6 or 9 to 12. For each
    ''' counted position, getProductID is called with that number, and the result is added to a
    ''' comma list only when it equals 3. An empty result tells updateRateData to skip the row. Any
    ''' exception also gives "".
    ''' </summary>
    Private Function getGetAllManagers(ByVal vstrunitType As String) As String
        Dim intNum1 As Integer
        Dim intProductID As Integer
        Dim strProductID As String = ""
        Dim intValue1 As Integer
        Try
            For intValue1 = 1 To Len(vstrunitType)
                ' Each one-character slice is compared with the number 1, so VB converts it to a
                ' number. A character that cannot be converted sends control to the Catch block.
                If Mid(vstrunitType, intValue1, 1) = 1 And Mid(AppSettings.strbit1, intValue1, 1) = 1 Then
                    Select Case intValue1
                        Case 1
                            intNum1 = 1
                        Case 2
                            intNum1 = 2
                        Case 3
                            intNum1 = 3
                        Case 4
                            intNum1 = 4
                        Case 5
                            intNum1 = 5
                        Case 6
                            intNum1 = 6
                        Case 9
                            intNum1 = 9
                        Case 10
                            intNum1 = 10
                        Case 11
                            intNum1 = 11
                        Case 12
                            intNum1 = 12
                        Case Else
                            Continue For
                    End Select
                    intProductID = BookingControlRule.getProductID(intNum1)
                    If intProductID = 3 Then
                        If strProductID = "" Then
                            strProductID = CStr(intProductID)
                        Else
                            strProductID = strProductID & "," & CStr(intProductID)
                        End If
                    End If
                End If
            Next

            getGetAllManagers = strProductID
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "getGetAllManagers :", ex.Message, "")
            getGetAllManagers = ""
        End Try

    End Function


    ''' <summary>
    ''' Adds a day name to a list whose items are joined by "','". This way the caller only has to
    ''' add the outer quotes. For example, Sunday then Friday gives "Sunday','Friday".
    ''' </summary>
    Private Sub setChkList(ByRef vstrList As String, ByVal vstrInput As String)
        If vstrList <> "" Then
            vstrList = vstrList & "','" & vstrInput
        Else
            vstrList = vstrInput
        End If
    End Sub

#End Region

#Region "+ Event Handler +"

    ''' <summary>
    ''' The setup order matters. Pickers and the mode label come first, then the weekday colours,
    ''' the two grid loads, and SetDefaults, which needs the grid rows to exist. m_blnFirstFlag
    ''' turns True last, so none of these steps fire the CheckAll or From-date handlers.
    ''' </summary>
    Private Sub PromotionDaysForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            m_blnFirstFlag = False 'avoiding Event fire when user checks some box. 
            ' On screens above 96 DPI, the group headers get negative padding to take back
            ' vertical space.
            If Common.GetDPI(Me) > 96 Then
                hgDateMonth.StateCommon.HeaderPrimary.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                hgDateMonth.StateCommon.HeaderPrimary.ButtonPadding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                hgUnitType.StateCommon.HeaderPrimary.ButtonPadding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                hgPromo.StateCommon.HeaderPrimary.ButtonPadding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                hgDays.StateCommon.HeaderPrimary.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                hgDays.StateCommon.HeaderPrimary.ButtonPadding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
            End If

            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            'Set max value of From and To date box.
            With dtpFromDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MinDate = AppState.ReferenceDate
                .Value = AppState.ReferenceDate
                ' From can go at most to the day before LastBackupDate, while To can reach
                ' LastBackupDate. So the MinDate that the From handler later sets on To never goes
                ' past To's MaxDate.
                .MaxDate = AppState.LastBackupDate.AddDays(-1)
            End With

            With dtpToDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MinDate = AppState.ReferenceDate
                .Value = AppState.ReferenceDate
                .MaxDate = AppState.LastBackupDate
            End With
            m_dtFromdate = AppState.ReferenceDate
            ' Places each "check all" box over the header of its grid's first column, centred on
            ' the header height.
            chkAllUnitType.Top = dgUnitType.Location.Y + (dgUnitType.ColumnHeadersHeight / 2) - 5
            chkAllUnitType.Left = dgUnitType.Location.X + 3

            chkAllPromo.Top = dgPromo.Location.Y + (dgPromo.ColumnHeadersHeight / 2) - 5
            chkAllPromo.Left = dgPromo.Location.X + 3

            ' Both value controls start hidden. Modes 1 to 3 show the check box, and modes 4 to 8
            ' show the text box, with the label moved to the check box position. Any other mode
            ' shows neither control.
            txtPromoValue.Visible = False
            chkPromoValue.Visible = False
            Select Case intModeType
                Case 1
                    lblPromoValue.Text = "Allow COI"
                    chkPromoValue.Visible = True
                Case 2
                    lblPromoValue.Text = "Allow COE"
                    chkPromoValue.Visible = True
                Case 3
                    lblPromoValue.Text = "Closed"
                    chkPromoValue.Visible = True
                Case 4
                    lblPromoValue.Text = "Min Length Of Stay"
                    txtPromoValue.Visible = True
                    lblPromoValue.Left = chkPromoValue.Left
                Case 5
                    lblPromoValue.Text = "Max Length Of Stay"
                    txtPromoValue.Visible = True
                    lblPromoValue.Left = chkPromoValue.Left
                Case 6
                    lblPromoValue.Text = "Min White Glove"
                    txtPromoValue.Visible = True
                    lblPromoValue.Left = chkPromoValue.Left
                Case 7
                    lblPromoValue.Text = "Base Amount Percent"
                    txtPromoValue.Visible = True
                    lblPromoValue.Left = chkPromoValue.Left
                Case 8
                    lblPromoValue.Text = "Available "
                    txtPromoValue.Visible = True
                    lblPromoValue.Left = chkPromoValue.Left
            End Select
            SetDefaultsDayWeekCheckbox()
            LoadUnitTypeGrid()
            fillGridPromo()
            SetDefaults()
            m_blnFirstFlag = True
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "Form_Load", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets both pickers to the reference date. The From handler then also sets To's MinDate to
    ''' that date.
    ''' </summary>
    Private Sub btnToday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToday.Click
        dtpFromDate.Value = AppState.ReferenceDate
        dtpToDate.Value = AppState.ReferenceDate
    End Sub


    ''' <summary>
    ''' Finds where "Sunday" and "Friday" sit in CodeSource and uses them to choose a target
    ''' weekday, then sets the range from the reference date forward to the next day with that
    ''' weekday number. With CodeSource in Sunday-to-Saturday order, the Friday index is 6, which is
    ''' not 1+1-1, so the target becomes 1 (the first entry that is not "Sunday"). For a Wednesday
    ''' (weekday 4), that gives 7-4+1 = 4 days, ending on Sunday.
    ''' </summary>
    Private Sub btnThisWeek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThisWeek.Click
        Dim iDayNum As Integer, iDayWeek As Integer, iDayIndex As Integer
        Dim intday As Integer, intNoOfDay As Integer, iCountDay As Integer
        Try

            For intday = 0 To AppState.CodeSource.Length - 1
                If CStr(AppState.CodeSource(intday)) = "Sunday" Then 'sunday
                    iDayNum = intday + 1
                    Exit For
                End If
            Next

            For intday = 0 To AppState.CodeSource.Length - 1
                If CStr(AppState.CodeSource(intday)) = "Friday" Then
                    iDayIndex = intday + 1
                    iCountDay = iCountDay + 1
                End If
            Next

            ' The test compares the last "Friday" position with the Sunday position plus the
            ' Friday count minus one. When they differ, the target is replaced by the 0-based
            ' index of the first entry that is not "Sunday".
            If iDayNum + iCountDay - 1 <> iDayIndex Then
                For intday = 0 To AppState.CodeSource.Length - 1
                    If CStr(AppState.CodeSource(intday)) <> "Sunday" Then
                        iDayIndex = intday
                        Exit For
                    End If
                Next
            End If

            iDayWeek = Weekday(AppState.ReferenceDate, FirstDayOfWeek.Sunday)
            ' The target is counted as a weekday number with Sunday = 1. A target that falls
            ' before today wraps into the next week, and a target equal to today gives a zero-day
            ' range.
            If iDayIndex >= iDayWeek Then
                intNoOfDay = iDayIndex - iDayWeek
            Else
                intNoOfDay = 7 - iDayWeek + iDayIndex
            End If

            m_dtFromdate = AppState.ReferenceDate
            m_dtTodate = DateAdd(DateInterval.Day, intNoOfDay, AppState.ReferenceDate)
            dtpFromDate.Value = m_dtFromdate
            dtpToDate.Value = m_dtTodate
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "btnNextWeek_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same target-day search as This Week, then starts the range one day after that
    ''' target and ends it six days later. With the same Sunday-to-Saturday CodeSource on a
    ''' Wednesday, intNoOfDay is 4, so the range covers days 5 to 11, Monday to Sunday.
    ''' </summary>
    Private Sub btnNextWeek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextWeek.Click
        Dim iDayNum As Integer, iDayWeek As Integer, iDayIndex As Integer
        Dim intday As Integer, intNoOfDay As Integer, iCountDay As Integer
        Try
            For intday = 0 To AppState.CodeSource.Length - 1
                If CStr(AppState.CodeSource(intday)) = "Sunday" Then 'sunday
                    iDayNum = intday + 1
                    Exit For
                End If
            Next

            For intday = 0 To AppState.CodeSource.Length - 1
                If CStr(AppState.CodeSource(intday)) = "Friday" Then
                    iDayIndex = intday + 1
                    iCountDay = iCountDay + 1
                End If
            Next

            If iDayNum + iCountDay - 1 <> iDayIndex Then
                For intday = 0 To AppState.CodeSource.Length - 1
                    If CStr(AppState.CodeSource(intday)) <> "Sunday" Then
                        iDayIndex = intday
                        Exit For
                    End If
                Next
            End If

            iDayWeek = Weekday(AppState.ReferenceDate, FirstDayOfWeek.Sunday)
            If iDayIndex >= iDayWeek Then
                intNoOfDay = iDayIndex - iDayWeek
            Else
                intNoOfDay = 7 - iDayWeek + iDayIndex
            End If

            m_dtFromdate = DateAdd(DateInterval.Day, intNoOfDay + 1, AppState.ReferenceDate)
            m_dtTodate = DateAdd(DateInterval.Day, intNoOfDay + 7, AppState.ReferenceDate)
            dtpFromDate.Value = m_dtFromdate
            dtpToDate.Value = m_dtTodate
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "btnNextWeek_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Picks a weekend window from the "Saturday" entries in CodeSource. iCountDay is how many days
    ''' it lasts, and iWeekEnd is its last weekday number. With Sunday-to-Saturday order, iWeekEnd
    ''' falls back to 1 and the count is 1. On a Wednesday (weekday 4), that gives From = reference
    ''' + 7-4+0+1 = 4 days, a Sunday, and To = From.
    ''' </summary>
    Private Sub btnThisWeekEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThisWeekEnd.Click
        Dim iDayNum As Integer, iDayWeek As Integer
        Dim intday As Integer, iCountDay As Integer, iWeekEnd As Integer

        Try
            For intday = 0 To AppState.CodeSource.Length - 1
                If CStr(AppState.CodeSource(intday)) = "Sunday" Then 'sunday
                    iDayNum = intday + 1
                    Exit For
                End If
            Next

            For intday = 0 To AppState.CodeSource.Length - 1
                If CStr(AppState.CodeSource(intday)) = "Saturday" Then
                    iWeekEnd = intday + 1
                    iCountDay = iCountDay + 1
                End If
            Next

            iDayWeek = Weekday(AppState.ReferenceDate, FirstDayOfWeek.Sunday)
            If iDayNum + iCountDay - 1 <> iWeekEnd Then
                For intday = 0 To AppState.CodeSource.Length - 1
                    If CStr(AppState.CodeSource(intday)) <> "Sunday" Then
                        iWeekEnd = intday
                        Exit For
                    End If
                Next
            End If

            ' If today already falls inside the window, the range starts today and runs to its
            ' end. If the window is still ahead this week, it starts count-1 days before the end.
            ' If the end has already passed this week, the window moves to next week.
            If iWeekEnd >= iDayWeek Then
                If iWeekEnd - iDayWeek < iCountDay Then
                    m_dtFromdate = AppState.ReferenceDate
                    iCountDay = iWeekEnd - iDayWeek
                    m_dtTodate = m_dtFromdate.AddDays(iCountDay)
                Else
                    m_dtFromdate = AppState.ReferenceDate.AddDays((iWeekEnd - iDayWeek) - iCountDay + 1)
                    m_dtTodate = m_dtFromdate.AddDays(iCountDay - 1)
                End If

            Else
                m_dtFromdate = DateAdd(DateInterval.Day, 7 - iDayWeek + (iWeekEnd - iCountDay) + 1, AppState.ReferenceDate)
                m_dtTodate = m_dtFromdate.AddDays(iCountDay - 1)
            End If
            ' From is never earlier than the reference date, which is also the From picker's
            ' MinDate.
            If m_dtFromdate < AppState.ReferenceDate Then m_dtFromdate = AppState.ReferenceDate
            dtpFromDate.Value = m_dtFromdate
            dtpToDate.Value = m_dtTodate
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "btnThisWeekEnd_Click", ex.Message, "")
        End Try


    End Sub

    'Select current Week end and after that week end selection new date ranges should be till seven days 
    Private Sub btnNextWeekEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextWeekEnd.Click
        ' Runs the same window calculation as This Weekend, then moves both ends forward 7 days.
        ' When today is the window's last day, the window is first anchored one day earlier with
        ' one day fewer, so the shift still lands on the following weekend. A worked Wednesday
        ' case gives Sunday + 7, a one-day range 11 days ahead.
        Dim iDayNum As Integer, iDayWeek As Integer
        Dim intday As Integer, iCountDay As Integer, iWeekEnd As Integer
        Try
            For intday = 0 To AppState.CodeSource.Length - 1
                If CStr(AppState.CodeSource(intday)) = "Sunday" Then 'sunday
                    iDayNum = intday + 1
                    Exit For
                End If
            Next

            For intday = 0 To AppState.CodeSource.Length - 1
                If CStr(AppState.CodeSource(intday)) = "Saturday" Then
                    iWeekEnd = intday + 1
                    iCountDay = iCountDay + 1
                End If
            Next

            iDayWeek = Weekday(AppState.ReferenceDate, FirstDayOfWeek.Sunday)
            If iDayNum + iCountDay - 1 <> iWeekEnd Then
                For intday = 0 To AppState.CodeSource.Length - 1
                    If CStr(AppState.CodeSource(intday)) <> "Sunday" Then
                        iWeekEnd = intday
                        Exit For
                    End If
                Next
            End If

            If iWeekEnd >= iDayWeek Then
                If iWeekEnd - iDayWeek < iCountDay Then
                    If iWeekEnd - iDayWeek = 0 Then
                        m_dtFromdate = AppState.ReferenceDate.AddDays(-1)
                        iCountDay = iCountDay - 1
                    Else
                        m_dtFromdate = AppState.ReferenceDate
                        iCountDay = iWeekEnd - iDayWeek
                    End If
                    m_dtTodate = m_dtFromdate.AddDays(iCountDay)
                Else
                    m_dtFromdate = AppState.ReferenceDate.AddDays((iWeekEnd - iDayWeek) - iCountDay + 1)
                    m_dtTodate = m_dtFromdate.AddDays(iCountDay - 1)
                End If
            Else
                m_dtFromdate = DateAdd(DateInterval.Day, 7 - iDayWeek + (iWeekEnd - iCountDay) + 1, AppState.ReferenceDate)
                m_dtTodate = m_dtFromdate.AddDays(iCountDay - 1)
            End If
            ' Only the pickers get the shifted dates. m_dtFromdate and m_dtTodate keep the
            ' unshifted window until the From handler runs.
            dtpFromDate.Value = m_dtFromdate.AddDays(7)
            dtpToDate.Value = m_dtTodate.AddDays(7)
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "btnNextWeekEnd_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Ends the range at the last day of the reference month. If the reference date is already that
    ''' last day, the end is pushed forward by the length of next month instead. Mar 10 gives 31-10
    ''' = 21 days, ending Mar 31. Apr 30 adds 31 days, ending May 31.
    ''' </summary>
    Private Sub btnThisMonth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThisMonth.Click
        Dim intNoOfDay As Integer
        Try
            intNoOfDay = DateTime.DaysInMonth(Year(AppState.ReferenceDate.AddMonths(1)), Month(AppState.ReferenceDate.AddMonths(1)))
            m_dtFromdate = AppState.ReferenceDate
            If m_dtFromdate.Day = DateTime.DaysInMonth(Year(m_dtFromdate), Month(m_dtFromdate)) Then
                ' Setting a picker value past its MaxDate makes DateTimePicker throw, and the
                ' Catch below reports it.
                m_dtTodate = DateAdd(DateInterval.Day, intNoOfDay, m_dtFromdate)
            Else
                intNoOfDay = DateTime.DaysInMonth(Year(m_dtFromdate), Month(m_dtFromdate)) - m_dtFromdate.Day
                m_dtTodate = DateAdd(DateInterval.Day, intNoOfDay, m_dtFromdate)
            End If
            dtpFromDate.Value = m_dtFromdate
            dtpToDate.Value = m_dtTodate
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "btnThisMonth_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs from the reference date to Dec 31 of the same year.
    ''' </summary>
    Private Sub btnCalendarYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalendarYear.Click
        Try
            m_dtFromdate = AppState.ReferenceDate
            m_dtTodate = DateSerial(m_dtFromdate.Year, 12, 31)
            dtpFromDate.Value = m_dtFromdate
            dtpToDate.Value = m_dtTodate
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "btnCalendarYear_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub btnCurrentDateYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCurrentDateYear.Click
        Try
            m_dtFromdate = AppState.ReferenceDate
            m_dtTodate = AppState.ReferenceDate.AddYears(1)
            dtpFromDate.Value = m_dtFromdate
            ' Uses a one-year range, but caps To at LastBackupDate so the value stays inside the
            ' To picker's MaxDate.
            dtpToDate.Value = CDate(IIf(m_dtTodate.Date <= AppState.LastBackupDate.Date, m_dtTodate, AppState.LastBackupDate))
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "btnCurrentDateYear_Click", ex.ToString(), "")
        End Try
    End Sub


    ''' <summary>
    ''' One handler serves both the "select all days" button spec and the seven day boxes, and the
    ''' sender type tells them apart. The button copies its checked state to every box. A click on a
    ''' box instead sets the button to checked only when all seven boxes are ticked.
    ''' </summary>
    Private Sub btnSelectAllDays_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAllDays.Click, chkSaturday.Click, chkSunday.Click, chkFriday.Click, chkThrusday.Click, chkWednesday.Click, chkTuesDay.Click, chkMonDay.Click
        Dim blnIsCheck As Boolean
        Try
            If TypeOf sender Is ButtonSpec Then
                blnIsCheck = CBool(IIf(btnSelectAllDays.Checked = ButtonCheckState.Checked, True, False))
                chkMonDay.Checked = blnIsCheck
                chkTuesDay.Checked = blnIsCheck
                chkWednesday.Checked = blnIsCheck
                chkThrusday.Checked = blnIsCheck
                chkFriday.Checked = blnIsCheck
                chkSaturday.Checked = blnIsCheck
                chkSunday.Checked = blnIsCheck
                Exit Sub
            End If
            If chkMonDay.Checked = True And chkTuesDay.Checked = True And chkWednesday.Checked = True And chkThrusday.Checked = True And chkThrusday.Checked = True And chkFriday.Checked = True And chkSaturday.Checked = True And chkSunday.Checked = True Then
                btnSelectAllDays.Checked = ButtonCheckState.Checked
            Else
                btnSelectAllDays.Checked = ButtonCheckState.Unchecked
            End If
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "btnSelectAllDaysl_Click", ex.Message, "")
        End Try
    End Sub


#Region "CheckAll checkboxes"


    ''' <summary>
    ''' Applies the header box state to column 0 of every grid row. It does nothing during load, and
    ''' nothing while a row click is only syncing the header box.
    ''' </summary>
    Private Sub chkAllUnitType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllUnitType.CheckedChanged
        If m_blnFirstFlag = False Or m_blnIsCheckAll = True Then Exit Sub
        Try
            SalesHelpers.SetColumnChecked(dgUnitType, chkAllUnitType.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "Check handler unit Type click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the header box in line with a row click in column 0. The code treats the edited value
    ''' as the state before this click toggles it: True means the row is being unchecked, so the
    ''' header clears. Otherwise the click adds one checked row, so 4 checked of 5 plus this click
    ''' sets the header.
    ''' </summary>
    Private Sub dgUnitType_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgUnitType.CellClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            Select Case e.ColumnIndex
                Case 0
                    ' The flag stops the header box change from flowing back into SetColumnChecked
                    ' and rewriting every row.
                    m_blnIsCheckAll = True
                    If dgUnitType.Item(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAllUnitType.Checked = False
                    Else
                        If SalesHelpers.CountCheckedRows(dgUnitType) + 1 >= dgUnitType.RowCount Then
                            chkAllUnitType.Checked = True
                        Else
                            chkAllUnitType.Checked = False
                        End If
                    End If
                    m_blnIsCheckAll = False
            End Select
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "dgTransaction_CellClick", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same as the first-grid header box, but for the promotion grid.
    ''' </summary>
    Private Sub chkAllPromo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllPromo.CheckedChanged
        If m_blnFirstFlag = False Or m_blnIsCheckAll = True Then Exit Sub
        Try
            SalesHelpers.SetColumnChecked(dgPromo, chkAllPromo.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "Check handler Promo click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same syncing rule as the first grid: the header box is set only when the checked count plus
    ''' this click reaches the row count.
    ''' </summary>
    Private Sub dgPromo_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgPromo.CellClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            Select Case e.ColumnIndex
                Case 0
                    m_blnIsCheckAll = True
                    If dgPromo.Item(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAllPromo.Checked = False
                    Else
                        If SalesHelpers.CountCheckedRows(dgPromo) + 1 >= dgPromo.RowCount Then
                            chkAllPromo.Checked = True
                        Else
                            chkAllPromo.Checked = False
                        End If
                    End If
                    m_blnIsCheckAll = False
            End Select
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "dgTransaction_CellClick", ex.Message, "")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Closes only when the update returns True. On a validation or database failure, the form
    ''' stays open with the user's selections.
    ''' </summary>
    Private Sub btnUpdateAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateAndClose.Click
        If updateRateData() Then
            zaldetiaMsgBox.Show("Rev Optimizer data inserted successfully", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps the form open after success and clears the selections for another batch. On failure,
    ''' the selections stay as they were.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        If updateRateData() Then
            zaldetiaMsgBox.Show("Rev Optimizer data inserted successfully", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            SetDefaults()
        End If
    End Sub

    ''' <summary>
    ''' Setting Handled to True drops the keystroke, so the helper's result decides which characters
    ''' reach the text box.
    ''' </summary>
    Private Sub txtPromoValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPromoValue.KeyPress
        Try
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtPromoValue, False, False)
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "txtPromoValue_KeyPress", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Ignored during load. It then moves To forward if it now comes before From, and raises To's
    ''' MinDate to the new From, so the To picker cannot be set before From. To is moved before its
    ''' MinDate is changed.
    ''' </summary>
    Private Sub dtpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpFromDate.ValueChanged
        Try
            If m_blnFirstFlag = False Then Exit Sub
            m_dtFromdate = dtpFromDate.Value.Date
            If dtpFromDate.Value > dtpToDate.Value Then
                dtpToDate.Value = dtpFromDate.Value
            End If
            dtpToDate.MinDate = m_dtFromdate
        Catch ex As Exception
            AppState.HandleError(CLASS_NAME & "txtPromoValue_KeyPress", ex.Message, "")
        End Try
    End Sub

#End Region


End Class
