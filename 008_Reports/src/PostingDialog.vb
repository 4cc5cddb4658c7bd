' A modal dialog that lists records filtered either by month and year or by a single date, lets
' the user tick rows, and posts them through a ReportStore. ShowForPosting stores the caller's
' code, year, month and date, opens the form and returns whether any post succeeded. On load the
' defaults are set while isFormLoaded is False, so control events fired during setup do not
' reload. Each later filter change or post then calls LoadData, which rebuilds the filter text and
' refills the grid. The updatingCheckAll flag keeps row clicks from being echoed back to every row
' through the header check box.
Imports zaldetiaMessageBox
Imports ZALDETIA.Controls.[Interface]
Imports ELTETIX.Libraries.Common
Imports ZALDETIA.Controls.Common
Imports ZALDETIA.Controls

Public Class PostingDialog

#Region "LOCALVARIABLES"

    Private moduleName As String = "GLPJVPosting"
    Private postingStore As ReportStore
    ''' <summary>
    ''' Caller-supplied values; the month and date go to ConfigureGrid, while the code, year and
    ''' date go to SaveReport.
    ''' </summary>
    Private selectedCode As Integer
    Private selectedYear As Integer
    Private selectedMonth As Integer
    Private selectedDate As String
    Private updatingCheckAll As Boolean
    ''' <summary>
    ''' Stays True once any post in this session succeeds, even if a later one fails.
    ''' </summary>
    Private isPosted As Boolean
    Private isFormLoaded As Boolean = False


#End Region

#Region "FUNCTION TO RETURN THE VALUE FROM THE INVOKED FORM"
    Public Function ShowForPosting(ByVal itemCode As Integer, ByVal itemYear As Integer, ByVal itemMonth As Integer, ByVal itemDate As String) As Boolean

        selectedCode = itemCode
        selectedYear = itemYear
        selectedMonth = itemMonth
        selectedDate = itemDate

        ' ShowDialog blocks until the form closes, so isPosted holds the final outcome when it is
        ' returned.
        Me.ShowDialog()
        Return Me.isPosted
    End Function
#End Region

#Region "BRING TO FRONT THE CURRENT FORM"
    Private Sub frmActivated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub
#End Region

#Region "FORM LOAD"

    Private Sub frmLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            Me.Icon = CType(My.Forms.TapeChartForm, System.Windows.Forms.Form).Icon
            AllowFormChrome = AppState.allowFormChrome

            ' Created before SetDefaultValues because that routine ends in LoadData, which uses
            ' this store.
            postingStore = New ReportStore()

            ' Setting the defaults checks buttons and changes combo and picker values; with this
            ' flag False their handlers return early, and SetDefaultValues loads once itself.
            isFormLoaded = False
            SetDefaultValues()
            isFormLoaded = True

            hgMain.ValuesSecondary.Heading = CStr(dgList.RowCount) & " record(s) to display"

        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "-100: ", ex.Message, "")

        End Try
    End Sub

#End Region

#Region "POST SELECTED RECORDS"

    Private Sub btnPostClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPost.Click

        Dim itemcode As String = ""

        Try

            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show("No data to post.", AppState.AppTitle, zaldetiaMessageBox.MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The checked rows are joined into one string by SalesHelpers and passed to SaveReport
            ' as a single argument.
            itemcode = SalesHelpers.JoinCheckedValues(dgList, 1, 0, True)

            If postingStore.SaveReport(itemcode, selectedCode, selectedYear, selectedDate) Then
                zaldetiaMsgBox.Show("Successfully posted JV information.", AppState.AppTitle, zaldetiaMessageBox.MessageBoxIcon.Exclamation)
                isPosted = True
            Else
                zaldetiaMsgBox.Show("Error in posting JV information.", AppState.AppTitle, zaldetiaMessageBox.MessageBoxIcon.Exclamation)
            End If

            ' Reloads even after a failed save so the grid matches the store; LoadData also clears
            ' and re-enables the header box and updates the count.
            LoadData()

            chkAll.Checked = False
            chkAll.Enabled = IIf(dgList.RowCount = 0, False, True)
            hgMain.ValuesSecondary.Heading = CStr(dgList.RowCount) & " record(s) to display"

        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "-101: ", ex.Message, "")

        End Try
    End Sub

#End Region

#Region "CLOSE CURRENT FORM"
    Private Sub btnCloseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
#End Region

#Region "SELECT RECORD TO POST"
    Private Sub dgListCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick

        Try

            If e.RowIndex = -1 Then Return
            Dim itemIndex As Integer = e.ColumnIndex
            ' Only clicks in column 0, the check column, affect the header box.
            If itemIndex = 0 Then
                ' Raised so that setting chkAll.Checked below does not make chkAllCheckedChanged
                ' overwrite every row.
                updatingCheckAll = True
                If dgList(0, e.RowIndex).EditedFormattedValue = True Then
                    chkAll.Checked = False
                ElseIf SalesHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                    chkAll.Checked = True
                Else
                    chkAll.Checked = False
                End If
                updatingCheckAll = False
            End If

        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "-102: ", ex.Message, "")

        End Try

    End Sub
#End Region

#Region "CHECK ALL RECORDS TO POST"
    Private Sub chkAllCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged

        Try

            ' Skips when the change came from a row click or from LoadData, so only a user toggle
            ' spreads to the rows.
            If updatingCheckAll Then Return
            ' Passes the full CheckState, not just Checked, to set column 0 of every row.
            SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, 0)

        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "-103: ", ex.Message, "")
        End Try

    End Sub
#End Region

#Region "SHOW THE CRITERIA PANEL OF THE SELECTED OPTION"

    Private Sub chksetCheckedButtonChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chksetCriteria.CheckedButtonChanged

        Try

            ' The panel for the chosen filter is shown and the other hidden, with DoEvents after
            ' each change so pending paint messages run before the next one.
            If chkbtnByMonthYear.Checked Then
                hgMonthAndYear.Visible = True 'CHECKED
                System.Windows.Forms.Application.DoEvents()

                hgDate.Visible = False 'UNCHECKED
                System.Windows.Forms.Application.DoEvents()
            ElseIf chkbtnByDate.Checked Then
                hgMonthAndYear.Visible = False 'UNCHECKED
                System.Windows.Forms.Application.DoEvents()

                hgDate.Visible = True 'CHECKED
                System.Windows.Forms.Application.DoEvents()
            End If

            hgMonthAndYear.Refresh()
            System.Windows.Forms.Application.DoEvents()

            hgDate.Refresh()
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "-104: ", ex.Message, "")
        End Try
    End Sub


#End Region

#Region "SET DEFAULT VALUES OF FIELDS"

    Private Sub SetDefaultValues()

        Dim objComboBox As ComboBoxFiller
        Dim IntCounter As Integer
        Try

            With dtpDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .Value = AppState.LastBusinessDate
            End With

            chkbtnByMonthYear.Checked = True
            hgMonthAndYear.Visible = True
            hgDate.Visible = False


            cboMonth.Items.Clear()
            ' Fills the month list in calendar order, so SelectedIndex + 1 in LoadData gives the
            ' month number.
            For IntCounter = 1 To 12
                cboMonth.Items.Add(MonthName(IntCounter))
            Next
            cboMonth.SelectedItem = MonthName(Month(AppState.ReferenceDate))

            objComboBox = New ComboBoxFiller()
            objComboBox.FillComboBox(Me.cboYear)
            ' The year comes from AppState.ReferenceDate, like the month above.
            cboYear.Text = Year(AppState.ReferenceDate)
            objComboBox = Nothing

            LoadData()

        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "-105: ", ex.Message, "")
        End Try


    End Sub
#End Region

#Region "LOAD DATA"
    Private Sub LoadData()
        Dim itemCriteria As String = ""
        Try


            ' The filter follows whichever mode button is checked; if neither matches,
            ' itemCriteria stays empty and ConfigureGrid gets an empty filter.
            If chkbtnByMonthYear.Checked And Not chkbtnByDate.Checked Then
                ' Month index 2 gives month(RewardDate)=3; Val reads only the leading digits of
                ' the year text, so non-numeric text yields year(RewardDate)=0.
                itemCriteria = " month(RewardDate)=" & cboMonth.SelectedIndex + 1 & " and year(RewardDate)=" & CStr(CInt(Val(cboYear.Text))) & " "
            ElseIf Not chkbtnByMonthYear.Checked And chkbtnByDate.Checked Then
                ' The picked date is formatted by DateFormatting and quoted as a literal in the
                ' filter.
                itemCriteria = " RewardDate='" & DateFormatting.FormatDate(CStr(dtpDate.Value.Date), False, True, True) & "' "
            End If

            With postingStore
                .ConfigureGrid(dgList, selectedMonth, selectedDate, itemCriteria)
                ' Places the header box over column 0's header, halfway down the header height and
                ' 5 pixels higher; a 30-pixel header puts it 10 pixels below the grid top.
                chkAll.Top = dgList.Location.Y + dgList.ColumnHeadersHeight / 2 - 5
                chkAll.Left = dgList.Location.X + 3
                ' Cleared first so the reset below also clears every row's check through
                ' chkAllCheckedChanged.
                updatingCheckAll = False
                chkAll.Checked = False
                ' An empty grid disables the header box, since there is nothing to tick.
                chkAll.Enabled = IIf(dgList.RowCount = 0, False, True)
                hgMain.ValuesSecondary.Heading = CStr(dgList.RowCount) & " record(s) to display"
            End With
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "-107: ", ex.Message, "")
        End Try
    End Sub
#End Region

#Region "SELECTION CRITERIA CHANGED BY USER"
    ''' <summary>
    ''' Only reloads; showing the matching criteria panel is handled in chksetCheckedButtonChanged.
    ''' </summary>
    Private Sub chkbtnByDateClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbtnByDate.Click

        Try
            If isFormLoaded = False Then Exit Sub

            LoadData()

        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "-109: ", ex.Message, "")
        End Try

    End Sub

    Private Sub chkbtnByMonthYearClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbtnByMonthYear.Click

        Try
            If isFormLoaded = False Then Exit Sub

            LoadData()

        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "-109: ", ex.Message, "")
        End Try

    End Sub
#End Region

#Region "DATE CHANGED BY USER"
    Private Sub dtpDateValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDate.ValueChanged
        Try
            If isFormLoaded = False Then Exit Sub

            LoadData()

        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "-110: ", ex.Message, "")
        End Try

    End Sub
#End Region

#Region "MONTH CHANGED BY USER"
    Private Sub cboMonthSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMonth.SelectedIndexChanged
        Try
            If isFormLoaded = False Then Exit Sub
            ' An empty month text is skipped, since the filter needs a selected month.
            If cboMonth.Text = "" Then Exit Sub
            LoadData()

        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "-112: ", ex.Message, "")
        End Try
    End Sub
#End Region

#Region "YEAR CHANGED BY USER"
    Private Sub cboYearSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboYear.SelectedIndexChanged
        Try
            If isFormLoaded = False Then Exit Sub

            LoadData()

        Catch ex As Exception
            AppState.HandleError(Me.moduleName & "-111: ", ex.Message, "")
        End Try
    End Sub
#End Region

End Class
