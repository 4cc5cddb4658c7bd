' A modal dialog for viewing and editing the detailed tax rows that apply from a given date. The
' caller calls OpenDialog with an activity mode and a date. OpenDialog stores them, and Load uses
' the mode to set the header caption, the rate-unit text, mTaxFieldMode and whether the
' exempt-days option can be used. The grid, the summary text and every add, update and delete go
' through a TaxCalculator that Load creates and FormClosed releases; each successful change
' refills the grid and the names list. bAllowEvents silences the grid-selection and name-combo
' handlers while refills run, and bTaxChanged travels back to the caller through OpenDialog's
' ByRef argument.
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Ribbon
Imports ComponentFactory.Krypton.Toolkit.KryptonDataGridView
Imports App.Core

Public Class TaxDetailForm
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' OpenDialog sets this before ShowDialog, so Load, IsTaxValid and the add handler can all
    ''' branch on it.
    ''' </summary>
    Private lTaxActivityMode As Integer       '0=Add,1=Update,2=Delete,3=View
    ''' <summary>
    ''' Set in Load to 0, 1 or 2, then compared in CellClick with the Tag of a row's COL_FIELD_MODE
    ''' cell to decide whether that row can be edited here.
    ''' </summary>
    Private mTaxFieldMode As Integer
    ''' <summary>
    ''' Becomes 1 for activity modes 0, 1 and 2 and 3 for any other value; CellClick compares it
    ''' with the Tag of a row's COL_TAX_MODE cell.
    ''' </summary>
    Private lTaxMode As Integer
    ''' <summary>
    ''' ID of the selected tax name. FillDetailedTaxNames sets it, and so does the combo handler
    ''' while events are allowed; add and update both pass it on.
    ''' </summary>
    Private lInsertDetailedTaxNameID As Integer
    ''' <summary>
    ''' Taken from the COL_TAX_ID cell of the selected row; the delete and update handlers both use
    ''' it to name the record they act on.
    ''' </summary>
    Private lDeleteDetailedTaxID As Integer
    ''' <summary>
    ''' Passed to BuildTaxDescription after each load or change and then shown as the bottom
    ''' header's description.
    ''' </summary>
    Private cReport As String = ""
    Private bTaxChanged As Boolean = False
    ''' <summary>
    ''' False while the grid or names list is being refilled, so the SelectionChanged and
    ''' SelectedIndexChanged handlers return at once.
    ''' </summary>
    Private bAllowEvents As Boolean
    Private dDateApplied As Date

    Private moTaxProp As TaxCalculator

    ''' <summary>
    ''' Cell positions in dgList rows as FillTaxDetailGrid lays them out; the two mode columns are
    ''' read through their Tag, not their Value.
    ''' </summary>
    Private Const COL_TAX_MODE As Integer = 0
    Private Const COL_TAX_NAME As Integer = 1
    Private Const COL_TAX_RATE As Integer = 2
    Private Const COL_TAX_ID As Integer = 3
    Private Const COL_RATE_UNIT As Integer = 4
    Private Const COL_FIELD_MODE As Integer = 5
    Private Const COL_EXEMPT_DAYS As Integer = 6

    ''' <summary>
    ''' Clears the editors after a successful add or update. Refilling the names list also moves the
    ''' selection back to the first name and its ID.
    ''' </summary>
    Private Sub InitUI()
        ' Setting the text to 0 also fires TextChanged, which unchecks the exemption box by
        ' itself.
        txtExemptAfterDays.Text = 0
        chkOccTaxExemptDays.CheckState = False
        txtDetailedTaxRate.Text = Format(0, "###.###")
        FillDetailedTaxNames()
        txtDetailedTaxRate.Focus()
    End Sub

    ''' <summary>
    ''' When either box gets focus, its whole text is selected, so typing replaces the old value.
    ''' </summary>
    Private Sub InitControls()
        AddHandler txtDetailedTaxRate.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtExemptAfterDays.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub

    ''' <summary>
    ''' Binds the names table to the combo and selects the first entry. The ID is read here directly
    ''' because the combo's change handler may be switched off by bAllowEvents. Errors are logged,
    ''' not rethrown.
    ''' </summary>
    Private Sub FillDetailedTaxNames()
        Dim strSQL As String = ""
        Try
            strSQL = "Select Name, ID From tblHOA_DetailedTaxNames"
            DataAccess.BindDataGridView(strSQL, cboDetailTaxName, False, False)

            If cboDetailTaxName.Items.Count > 0 Then
                cboDetailTaxName.SelectedIndex = 0
                lInsertDetailedTaxNameID = Microsoft.VisualBasic.Val(cboDetailTaxName.SelectedValue)
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".m_FillPropertyTaxNames" & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Warns and returns True if any grid row other than TaxRow already has this trimmed name;
    ''' TaxRow = -1 checks every row. Example: renaming row 2 to its own name passes, but using row
    ''' 0's name warns. An exception returns True, which blocks the save.
    ''' </summary>
    Private Function DetailedTaxNameExists(ByVal TaxName As String, ByVal TaxRow As Integer) As Boolean
        Try
            Dim i As Integer
            For i = 0 To dgList.Rows.Count - 1
                ' And, not AndAlso, so the name comparison runs for every row, even the excluded
                ' one.
                If Trim(TaxName) = Trim(dgList.Rows(i).Cells(COL_TAX_NAME).Value) And (i <> TaxRow Or TaxRow = -1) Then
                    zaldetiaMsgBox.Show(Replace("", "<PH1>", TaxName), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".DetailedTaxNameExists" & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ex.Message, "")
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Runs the checks in order and stops at the first failure, focusing the control at fault and
    ''' returning False; an exception also returns False.
    ''' </summary>
    Private Function IsTaxValid(Optional ByVal IsUpdateMode As Boolean = False) As Boolean
        Try

            If cboDetailTaxName.Text = "" Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(1006, ""), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                cboDetailTaxName.Focus()
                Return False
            End If

            ' The total-rate check runs only in modes 0 and 3. In update mode the selected row is
            ' skipped so its old rate isn't counted twice. Example: rows 30, 40 and 20 with 40
            ' selected, new rate 35; update gives 30+20+35=85 and passes, add gives 90+35=125 and
            ' fails.
            If lTaxActivityMode = 0 Or lTaxActivityMode = 3 Then  'check sum of all tax values for this fee, if > 100, throw error and exit.
                Dim intSum As Double = 0
                Dim i As Integer
                Dim intCurrentSelectedRow As Integer = 0
                If dgList.RowCount > 0 Then
                    ' Assumes that a non-empty grid has a selected row.
                    intCurrentSelectedRow = dgList.SelectedRows(0).Index
                End If
                For i = 0 To dgList.RowCount - 1
                    If IsUpdateMode = False Or intCurrentSelectedRow <> i Then
                        intSum += dgList.Item(COL_TAX_RATE, i).Value
                    End If
                Next

                Dim dNewTaxRate As Double
                ' Val reads only the leading numeric part of the text; text with no number gives
                ' 0.
                dNewTaxRate = CDbl(Microsoft.VisualBasic.Val(txtDetailedTaxRate.Text.Trim))
                If (intSum + dNewTaxRate) > 100 Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(1008, ""), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtDetailedTaxRate.Focus()
                    Return False
                End If
            End If

            ' More than 366 days only asks for confirmation; answering Yes lets validation
            ' continue.
            If chkOccTaxExemptDays.Checked = True And Microsoft.VisualBasic.Val(txtExemptAfterDays.Text) > 366 Then
                If zaldetiaMsgBox.Show(GlobalState.OccupancyTaxName & ResourceHelper.GetLocalizedString(998, "") & vbCrLf & vbCrLf & vbCrLf & vbCrLf & ResourceHelper.GetLocalizedString(729, ""), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    txtExemptAfterDays.Focus()
                    Return False
                End If
            End If

            ' A checked exemption with zero days is always refused.
            If chkOccTaxExemptDays.Checked = True And Microsoft.VisualBasic.Val(txtExemptAfterDays.Text) = 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(1009, ""), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtExemptAfterDays.Focus()
                Return False
            End If

            Return True
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".IsTaxValid" & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ex.Message, "")
            Return False
        End Try
    End Function

    'lActivityMode Action that calling form requests
    '0=Add
    '1=Update
    '2=Delete
    '3=View
    'dDateApplied  Date then tax applied, comming from calling form

    'bTaxChanged   are we returning that a change was made and we need to refresh calling form.
    'false=no change was made, calling form does not need to be refreshed.
    'true=changes where mad, calling form needs to be refreshed, return as true
    Public Function OpenDialog(ByVal lActivityMode As Integer, ByVal dDate As Date, ByRef bDetailTaxChanged As Boolean, _
        Optional ByVal bShowOnly As Boolean = False) As Boolean
        ' Blocks until the dialog closes. The mode must be stored before ShowDialog because Load
        ' reads it. Returns True whether or not anything changed, and False only when an exception
        ' is caught.
        Try
            lTaxActivityMode = lActivityMode
            If lActivityMode = 1 Or lActivityMode = 2 Or lActivityMode = 0 Then
                lTaxMode = 1
            Else
                lTaxMode = 3
            End If


            dDateApplied = dDate
            ' Seeded with the caller's value, so that value comes back unchanged if nothing is
            ' saved.
            bTaxChanged = bDetailTaxChanged
            If bShowOnly = True Then
                btnAdd.Visible = False
                btnAddTax.Visible = False
                btnDelete.Visible = False
                btnUpdate.Visible = False
            End If

            Me.ShowDialog()
            bDetailTaxChanged = bTaxChanged
            Return True
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".InitDetailedTaxMaintenace" & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Keeps the modal dialog shown and in front whenever it is activated.
    ''' </summary>
    Private Sub TaxDetailForm_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Me.Visible = True
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Drops the calculator; Load creates a new one each time the form loads.
    ''' </summary>
    Private Sub frmDetailedTax_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        moTaxProp = Nothing
    End Sub

    ''' <summary>
    ''' Load builds the calculator, the names list, the mode-specific captions and the grid, with
    ''' events off until the grid is filled.
    ''' </summary>
    Private Sub frmDetailedTax_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized
            ' Above 96 DPI the padding of both headers is tightened.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then

                hdrDetailedTax.StateCommon.Content.Padding = New Padding(-1, -2, -1, -2)
                hdrAppliedDetailedTaxes.StateCommon.Content.Padding = New Padding(-1, -2, -1, -2)
            End If
            moTaxProp = New TaxCalculator
            bAllowEvents = False
            InitControls()
            FillDetailedTaxNames()
            hdrAppliedDetailedTaxes.Text = ResourceHelper.GetLocalizedString(1010, "") & dDateApplied
            txtExemptAfterDays.MaxLength = 3
            ' Each mode sets its own header suffix and field mode. Modes 1 and 2 show the currency
            ' symbol on the rate button, 0 and 3 leave it blank, and 2 and 3 disable the exemption
            ' option.
            If lTaxActivityMode = 0 Then
                hdrDetailedTax.Text = ResourceHelper.GetLocalizedString(1011, "") & GlobalState.OccupancyTaxName
                btnSpecTaxRate.Text = ""
                mTaxFieldMode = 0
            ElseIf lTaxActivityMode = 1 Then
                hdrDetailedTax.Text = ResourceHelper.GetLocalizedString(1011, "") & GlobalState.CaptionThree
                btnSpecTaxRate.Text = GlobalState.CurrencySymbol
                mTaxFieldMode = 1
            ElseIf lTaxActivityMode = 2 Then
                hdrDetailedTax.Text = ResourceHelper.GetLocalizedString(1011, "") & GlobalState.CaptionFour
                btnSpecTaxRate.Text = GlobalState.CurrencySymbol
                mTaxFieldMode = 2
                chkOccTaxExemptDays.Enabled = False
            ElseIf lTaxActivityMode = 3 Then
                hdrDetailedTax.Text = ResourceHelper.GetLocalizedString(1011, "") & GlobalState.SalesTaxName
                btnSpecTaxRate.Text = ""
                mTaxFieldMode = 0
                chkOccTaxExemptDays.Enabled = False
            End If

            ' The first fill passes -1 where later refills after a delete or update pass
            ' lTaxActivityMode.
            moTaxProp.FillTaxDetailGrid(dgList, -1, Date.MinValue, False, 0, 0)
            moTaxProp.BuildTaxDescription(cReport)
            hdrBottom.Values.Description = cReport
            bAllowEvents = True
            ' Stay disabled until CellClick loads a row whose mode tags match.
            btnDelete.Enabled = False
            btnUpdate.Enabled = False
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "" & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' The days box is usable only while the option is checked. Unchecking resets the days to 0,
    ''' which TextChanged then keeps unchecked.
    ''' </summary>
    Private Sub chkOccTaxExemptDays_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOccTaxExemptDays.CheckedChanged
        txtExemptAfterDays.Enabled = IIf(chkOccTaxExemptDays.CheckState = CheckState.Checked, True, False)
        If txtExemptAfterDays.Enabled = True Then
            txtExemptAfterDays.Focus()
        Else
            txtExemptAfterDays.Text = 0
        End If
    End Sub

    'AddOcc
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' Validates, refuses a name already in the grid, then inserts with arguments chosen by
        ' mode. The first argument is 3 for mode 3 and 1 otherwise. Modes 1 and 2 pass 1 with a
        ' Monthly or PerEvent frequency, and modes 0 and 3 pass 0, 0.
        Try
            If Not IsTaxValid Then Exit Sub
            If Not DetailedTaxNameExists(Trim(cboDetailTaxName.Text), -1) Then
                bAllowEvents = False
                If Not DataAccess.HasStoredRows() And Not DataAccess.HasPendingRows() And Not DataAccess.HasActiveRows() Then
                    If lTaxActivityMode = 0 Then
                        moTaxProp.InsertTaxTransaction(1, lInsertDetailedTaxNameID, Val(txtDetailedTaxRate.Text), 0, 0, _
                        dDateApplied, Val(txtExemptAfterDays.Text), dgList)
                    ElseIf lTaxActivityMode = 1 Or lTaxActivityMode = 2 Then
                        moTaxProp.InsertTaxTransaction(1, lInsertDetailedTaxNameID, Val(txtDetailedTaxRate.Text), 1, _
                        IIf(lTaxActivityMode = 1, ELTETIX.Libraries.Enumerations.gEnumTaxFrequency.Monthly, ELTETIX.Libraries.Enumerations.gEnumTaxFrequency.PerEvent),
                         dDateApplied, Val(txtExemptAfterDays.Text), dgList)
                    ElseIf lTaxActivityMode = 3 Then 'View
                        moTaxProp.InsertTaxTransaction(3, lInsertDetailedTaxNameID, Val(txtDetailedTaxRate.Text), 0, 0, dDateApplied, Val(txtExemptAfterDays.Text), dgList)
                    End If
                Else
                    If lTaxActivityMode = 0 Then
                        moTaxProp.InsertTaxTransaction(1, lInsertDetailedTaxNameID, Val(txtDetailedTaxRate.Text), 0, 0, dDateApplied, Val(txtExemptAfterDays.Text), dgList)
                    ElseIf lTaxActivityMode = 1 Or lTaxActivityMode = 2 Then
                        moTaxProp.InsertTaxTransaction(1, lInsertDetailedTaxNameID, Val(txtDetailedTaxRate.Text), 1, IIf(lTaxActivityMode = 1, ELTETIX.Libraries.Enumerations.gEnumTaxFrequency.Monthly, ELTETIX.Libraries.Enumerations.gEnumTaxFrequency.PerEvent), dDateApplied, Val(txtExemptAfterDays.Text), dgList)
                    ElseIf lTaxActivityMode = 3 Then 'View
                        moTaxProp.InsertTaxTransaction(3, lInsertDetailedTaxNameID, Val(txtDetailedTaxRate.Text), 0, 0, dDateApplied, Val(txtExemptAfterDays.Text), dgList)
                    End If
                End If
                ' Marks the change for the caller. Events are switched on before InitUI so its
                ' combo reselection also updates the name ID.
                bTaxChanged = True
                bAllowEvents = True
                InitUI()
                moTaxProp.BuildTaxDescription(cReport)
                hdrBottom.Values.Description = cReport
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "" & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Handled is set to the helper's result, so a True result discards the key; this box and the
    ''' days box differ only in the third flag.
    ''' </summary>
    Private Sub txtDetailedTaxRate_keypress(sender As Object, e As KeyPressEventArgs) Handles txtDetailedTaxRate.KeyPress
        e.Handled = UiHelpers.IsValidNumericKey(e.KeyChar, sender, True, False, False)
    End Sub

    Private Sub txtExemptAfterDays_keypress(sender As Object, e As KeyPressEventArgs) Handles txtExemptAfterDays.KeyPress
        e.Handled = UiHelpers.IsValidNumericKey(e.KeyChar, sender, False, False, False)
    End Sub

    'DeleteOcc
    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        ' After a Yes, asks the calculator to log the delete. The grid and names are refilled only
        ' on success, but the summary refresh, button disabling and editor reset happen either
        ' way. Only SqlException is caught here.
        Dim iCurrentRow As Integer = 0

        Try
            If dgList.RowCount = 0 Then Exit Sub
            iCurrentRow = dgList.SelectedRows(0).Index
            lDeleteDetailedTaxID = Microsoft.VisualBasic.Val(dgList.Item(COL_TAX_ID, iCurrentRow).Value)
            If zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(524, ""), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub
            If (moTaxProp.LogTaxEvent(lDeleteDetailedTaxID)) Then
                bAllowEvents = False
                moTaxProp.FillTaxDetailGrid(dgList, lTaxActivityMode, Date.MinValue, False, 0, 0)
                FillDetailedTaxNames()
                bTaxChanged = True
                bAllowEvents = True
            End If
            moTaxProp.BuildTaxDescription(cReport)
            hdrBottom.Values.Description = cReport
            btnDelete.Enabled = False
            btnUpdate.Enabled = False
            txtDetailedTaxRate.Text = Format(0, "###.###")
            txtExemptAfterDays.Text = 0
        Catch ex As SqlClient.SqlException
            GlobalState.LogError(Me.ToString & "" & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ex.Message, "")
        End Try
    End Sub

    'UpdateOcc
    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate.Click
        ' Validates in update mode so the edited row's old rate is left out of the total, checks
        ' names with that row excluded, then writes the new name, rate and days to the selected
        ' row's ID.
        Dim iCurrentRow As Integer
        Dim cName As String = ""

        Try
            If dgList.RowCount = 0 Then Exit Sub
            If Not IsTaxValid(True) Then Exit Sub

            iCurrentRow = dgList.SelectedRows(0).Index
            lDeleteDetailedTaxID = Microsoft.VisualBasic.Val(dgList.Item(COL_TAX_ID, iCurrentRow).Value)
            cName = cboDetailTaxName.Text.Trim
            If DetailedTaxNameExists(cName, iCurrentRow) Then Exit Sub
            If (moTaxProp.InsertTaxRecord(lDeleteDetailedTaxID, lInsertDetailedTaxNameID, Val(txtDetailedTaxRate.Text.Trim), Val(txtExemptAfterDays.Text.Trim))) Then
                bAllowEvents = False
                moTaxProp.FillTaxDetailGrid(dgList, lTaxActivityMode, Date.MinValue, False, 0, 0)
                FillDetailedTaxNames()
                bTaxChanged = True
                bAllowEvents = True
                InitUI()
            End If
            moTaxProp.BuildTaxDescription(cReport)
            hdrBottom.Values.Description = cReport
            btnUpdate.Enabled = False
            btnDelete.Enabled = False
        Catch ex As SqlClient.SqlException
            GlobalState.LogError(Me.ToString & "" & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the selected row into the editors and enables Update and Delete only if its tax-mode
    ''' and field-mode tags match this dialog's; otherwise both buttons are disabled.
    ''' SelectionChanged also calls this for keyboard moves.
    ''' </summary>
    Private Sub dgList_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgList.CellClick
        Dim dicParams As Dictionary(Of String, String)
        Dim iCurrentRow As Integer = 0
        Dim strSQL As String = ""

        Try
            If e.RowIndex = -1 OrElse dgList.SelectedRows.Count = 0 Then Exit Sub
            dicParams = New Dictionary(Of String, String)
            iCurrentRow = dgList.SelectedRows(0).Index
            If lTaxMode = dgList.Item(COL_TAX_MODE, iCurrentRow).Tag And mTaxFieldMode = dgList.Item(COL_FIELD_MODE, iCurrentRow).Tag Then
                strSQL = ""
                dicParams.Add("", dgList.Item(COL_TAX_NAME, iCurrentRow).Value.ToString.Trim)
                ' Looks up the ID for the row's name and selects it in the combo; with events on,
                ' the combo handler then refreshes lInsertDetailedTaxNameID.
                cboDetailTaxName.SelectedValue = CInt(DataAccess.ExecuteScalarWithParams(strSQL, dicParams))
                txtDetailedTaxRate.Text = dgList.Item(COL_TAX_RATE, iCurrentRow).Value.ToString.Trim
                ' The rate button shows the unit stored with the row, replacing the one Load chose
                ' for the mode.
                btnSpecTaxRate.Text = dgList.Item(COL_RATE_UNIT, iCurrentRow).Value.ToString.Trim
                txtExemptAfterDays.Text = dgList.Item(COL_EXEMPT_DAYS, iCurrentRow).Value.ToString.Trim
                btnDelete.Enabled = True
                btnUpdate.Enabled = True
            Else
                btnDelete.Enabled = False
                btnUpdate.Enabled = False
            End If
        Catch ex As SqlClient.SqlException
            GlobalState.LogError(Me.ToString & "" & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ex.Message, "")
        End Try
    End Sub

    Private Sub txtExemptAfterDays_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExemptAfterDays.TextChanged
        ' Keeps the checkbox in step with the days: any positive value checks it, and zero
        ' unchecks it. Blank text leaves it as it is.
        If Val(txtExemptAfterDays.Text.Trim) > 0 Then
            chkOccTaxExemptDays.CheckState = CheckState.Checked
        ElseIf txtExemptAfterDays.Text.Trim <> "" Then
            chkOccTaxExemptDays.CheckState = CheckState.Unchecked
        End If
    End Sub

    Private Sub dgList_SelectionChanged(sender As Object, e As EventArgs) Handles dgList.SelectionChanged
        If bAllowEvents = False OrElse dgList.SelectedRows.Count = 0 Then Exit Sub
        ' Passes column 0 and the selected row index, so CellClick's row-index guard passes.
        dgList_CellClick(sender, New DataGridViewCellEventArgs(0, dgList.SelectedRows(0).Index))
    End Sub

    Private Sub cboDetailTaxName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDetailTaxName.SelectedIndexChanged
        Try
            If bAllowEvents = False Then Exit Sub
            ' Ignored while bAllowEvents is False, so refills don't overwrite the ID midway.
            lInsertDetailedTaxNameID = Microsoft.VisualBasic.Val(cboDetailTaxName.SelectedValue)
        Catch ex As Exception
            GlobalState.LogError("", ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the tax-names form, then clears the stored accessor reference and refills the list. If
    ''' the count is unchanged the first name is selected; otherwise GetLastIndex picks the index.
    ''' </summary>
    Private Sub btnAddTax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddTax.Click
        Try
            AppAccessors.Forms.GetTaxNamesForm().ShowTaxNames(0)
            AppAccessors.Forms.SetTaxNamesForm(Nothing)
            Dim iOldCount As Integer = cboDetailTaxName.Items.Count
            FillDetailedTaxNames()
            If cboDetailTaxName.Items.Count = 0 Then Exit Sub
            If iOldCount = cboDetailTaxName.Items.Count Then
                cboDetailTaxName.SelectedIndex = 0
            Else
                cboDetailTaxName.SelectedIndex = DataAccess.GetLastIndex("")
            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & "" & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ex.Message, "")
        End Try
    End Sub


End Class
