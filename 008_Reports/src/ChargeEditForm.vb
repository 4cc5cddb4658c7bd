''' <summary>
''' Maintains the extra charges of one registration in a modal dialog. EditCharge stores the
''' caller's query, registration ID, title and stay dates, then shows the form and returns whether
''' any add, update or delete finished. Me_Load fills the unit, category and charge-type combos,
''' sets the date picker's range and binds the grid through the Contract object. Edits flow from the
''' input boxes through computeTaxAmount into amount, tax and total, then go to Contract.Save,
''' SaveSummary or InsertNote, after which the grid and totals are refreshed. Several Boolean fields
''' (mblnLoaded, mblnCalculating, mblnControlRateTaxCalc, mblnControlTotalAmountCalc,
''' mblnEditTaxAmount) decide which TextChanged and SelectedIndexChanged handlers may recalculate,
''' so the order of control writes matters.
''' </summary>
Public Class ChargeEditForm
    ''' <summary>
    ''' Prefix for every error reported through AppState.HandleError, followed by the method name.
    ''' </summary>
    Private mstrModuleName As String = "ChargeEditForm"
    ''' <summary>
    ''' Created in Me_Load before anything binds or loads data; it serves as the grid binder, the
    ''' charge-type loader and the record being saved, so every save path sets its properties again
    ''' before calling Save or SaveSummary.
    ''' </summary>
    Private objOtherCharges As Contract

    Private mstrQuery As String
    ''' <summary>
    ''' Registration ID that is concatenated into the unit and first-date SQL queries.
    ''' </summary>
    Private mintRegid As Integer
    ''' <summary>
    ''' False until Me_Load has finished, so combo, picker and calculation handlers do nothing while
    ''' the form is being filled; the total-amount handlers also clear it briefly to stop their own
    ''' writes from starting another recalculation.
    ''' </summary>
    Private mblnLoaded As Boolean

    ''' <summary>
    ''' Value of the selected charge type; it is the key for Rows.Find in mdtbOtherChargesInfo and
    ''' is saved as Units.
    ''' </summary>
    Private mintOtherChargeID As Integer
    Private mintOtherChargeType As Integer
    Private mintOtherChargeCategory As Integer
    Private mintOtherChargeDescID As Integer
    ''' <summary>
    ''' RegID read for the unit chosen in cboUnitName; each save and update stores it in PeriodEnd.
    ''' </summary>
    Private mintUnitRegID As Integer

    ''' <summary>
    ''' Tax percentage from findTaxRate; computeTaxAmount, the add path and the total
    ''' back-calculation use it for charge dates before AppState.ReferenceDate, and btnUpdate always
    ''' stores it.
    ''' </summary>
    Private mdblTaxRate As Double
    ''' <summary>
    ''' Charge-type rows filled by Contract.LoadTable; Rows.Find only works if that table has a
    ''' primary key, so LoadTable must set one.
    ''' </summary>
    Private mdtbOtherChargesInfo As DataTable
    ''' <summary>
    ''' True while computeTaxAmount writes to the boxes, so the TextChanged handlers on those boxes
    ''' skip the recalculation that would otherwise run again.
    ''' </summary>
    Private mblnCalculating As Boolean
    ''' <summary>
    ''' When true, computeTaxAmount takes rate times quantity from the boxes and does not call
    ''' BuildSchedule; handlers set it just around their computeTaxAmount call.
    ''' </summary>
    Private mblnControlTotalAmountCalc As Boolean
    ''' <summary>
    ''' True while a grid row is copied into the controls; every recalculation handler returns at
    ''' once so the copied figures stay as they are.
    ''' </summary>
    Private mblnControlRateTaxCalc As Boolean
    ''' <summary>
    ''' Starts from ReservationForm.ChargesPosted and becomes true after any add, update or delete.
    ''' </summary>
    Private mblnOCchanged As Boolean

    Private mintQty As Integer
    ''' <summary>
    ''' Sent to BuildSchedule as a flag that is true when the value is above zero.
    ''' </summary>
    Private mintLinkedSourceID As Integer

    ''' <summary>
    ''' Read from the MorningArr column for unit types 1 and 2; fillChargeDateCombo uses it to
    ''' choose the default charge date.
    ''' </summary>
    Private mblnMorningArrival As Boolean
    ''' <summary>
    ''' Both stay dates are first set by EditCharge and then replaced by the dates of whichever unit
    ''' is selected in cboUnitName.
    ''' </summary>
    Private mdtArrDateFrom As DateTime
    Private mdtDepDateTo As DateTime
    Private mstrTitle As String
    ''' <summary>
    ''' Chooses the form that receives the grid total in setOtherChargesAmountHeader; a value of 3
    ''' also sets a flag for BuildSchedule.
    ''' </summary>
    Private mintOtherChargeSubType As Integer
    Private mintOtherChargeDescType As Integer
    Private mintOtherChargeSourceID As Integer
    ''' <summary>
    ''' When this is not 0, chkAll_CheckedChanged does not copy chkAll to the grid; CellClick sets
    ''' it to -1 while it changes chkAll itself.
    ''' </summary>
    Private mintCheckedChanging As Integer
    Private mintSelectedChargeID As Integer = 0

    ''' <summary>
    ''' Reset to False before BuildSchedule and then checked afterwards; when true, the rate box is
    ''' zeroed and left editable, and btnADD saves one record for each row of mdtbGSTOtherDesc.
    ''' </summary>
    Private mblnEditRate As Boolean = False
    ''' <summary>
    ''' Schedule rows from BuildSchedule with Qty, Rate, Amount, TaxAmount, NetAmount, Remark and
    ''' IsInclusive columns; btnADD reads row 0 even on the single-record path, so it must hold at
    ''' least one row before Add is used.
    ''' </summary>
    Private mdtbGSTOtherDesc As DataTable
    ''' <summary>
    ''' Set after a grid row is loaded so that computeTaxAmount keeps rate times quantity and does
    ''' not rebuild the schedule; btnADD, btnDelete and btnUpdate clear it.
    ''' </summary>
    Private mblnEditTaxAmount As Boolean = False
    ''' <summary>
    ''' True only once the selected charge type was found in mdtbOtherChargesInfo; computeTaxAmount
    ''' and the total back-calculation do nothing until then.
    ''' </summary>
    Private mblnChargeTypeReady As Boolean
    ''' <summary>
    ''' Remark text captured after a quantity change; if the box still matches it at save time, the
    ''' schedule's own remark is saved instead of the box text.
    ''' </summary>
    Private mstrRemark As String
    ''' <summary>
    ''' Each of the three maps turns a UnitID into its index in cboUnitName, one map per unit type
    ''' (1, 2 and 3), so a grid row can select its unit again.
    ''' </summary>
    Private dctGuestUnits As Dictionary(Of Integer, Integer)
    Private dctOccupancyUnits As Dictionary(Of Integer, Integer)
    Private dctMainUnits As Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' Result returned by EditCharge; set to true after any add, delete or update succeeds.
    ''' </summary>
    Private mblnChangedDataCompleted As Boolean

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Returns False when showing the dialog throws; otherwise it returns whatever the dialog's
    ''' buttons left in mblnChangedDataCompleted. The dates are cut to midnight so that later
    ''' comparisons with the picker ignore the time of day.
    ''' </summary>
    Public Function EditCharge(ByVal strQuery As String, ByVal intRegID As Integer, ByVal strTitle As String, ByVal dtArrDateFrom As Date, ByVal dtDepDateTo As Date) As Boolean
        Try

            mstrQuery = strQuery
            mintRegid = intRegID
            mstrTitle = strTitle
            mdtArrDateFrom = dtArrDateFrom.Date
            mdtDepDateTo = dtDepDateTo.Date

            ' Me_Load runs inside ShowDialog and reads the fields set above, so they have to be
            ' assigned before this call.
            Me.ShowDialog()

            Return mblnChangedDataCompleted

        Catch ex As Exception

            AppState.HandleError(mstrModuleName & ".EditCharge", ex.Message, "")
            Return False

        End Try
    End Function

    Private Sub fillOCListView()

        Try

            ' Rebinds the grid from mstrQuery; the totals below are computed from the rows that
            ' this call produces.
            objOtherCharges.BindGrid(mstrQuery, dgOtherCharges)

            gbMiddle.ValuesSecondary.Heading = dgOtherCharges.RowCount & MessageCatalog.GetText(105, " Record(s)")
            setOtherChargesAmountHeader()

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".fillOCListView", ex.Message, "")
        End Try
    End Sub

    Private Sub setColor()

        Me.txtRate.BackColor = AppState.InputBackColor
        Me.QtyTextBox.BackColor = AppState.InputBackColor
        Me.txtAmount.BackColor = AppState.InputBackColor
        Me.txtTaxAmount.BackColor = AppState.InputBackColor
        Me.txtTotalAmount.BackColor = AppState.InputBackColor
        Me.txtVoucherNo.BackColor = AppState.InputBackColor
        Me.cboChargeType.BackColor = AppState.InputBackColor
        Me.txtRemark.BackColor = AppState.InputBackColor
    End Sub

    ''' <summary>
    ''' Sets the picker's earliest and latest allowed dates and its default value from the
    ''' registration and stay dates; it runs again each time a different unit is selected.
    ''' </summary>
    Private Sub fillChargeDateCombo()
        Dim strFirstDate As String
        Dim strQuery As String = ""
        strFirstDate = ""

        Try

            ' The SQL MIN over the union skips NULLs, so the earliest of any bill transaction
            ' date, header arrival or detail arrival becomes the lower limit.
            strQuery = "SELECT MIN(FirstDate) FROM (SELECT MIN(TransDate) AS FirstDate FROM RegBill WITH(NOLOCK) WHERE RegID = " & mintRegid _
                     & " UNION SELECT ArrDate FROM RegHdr WITH(NOLOCK) WHERE RegID = " & mintRegid _
                     & " UNION SELECT ArrDate FROM RegDet WITH(NOLOCK) WHERE RegID = " & mintRegid _
                     & ") d"
            strFirstDate = DatabaseModule.QueryString(strQuery)

            With dtpChargeDate
                ' An empty result means no date was found, so the arrival of the selected unit is
                ' used instead.
                If strFirstDate <> "" Then
                    .MinDate = CDate(DateFormatting.FormatDate(strFirstDate, True, True, True))
                Else
                    .MinDate = mdtArrDateFrom.Date
                End If

                ' The upper limit is the later of departure and the reference date, so charges can
                ' still be posted up to today after the guest has left.
                If mdtDepDateTo.Date > AppState.ReferenceDate.Date Then
                    .MaxDate = mdtDepDateTo
                Else
                    .MaxDate = AppState.ReferenceDate.Date
                End If

                ' When the last business date has reached departure, the default is the last night
                ' of the stay. For example, arrival 1 Mar, departure 4 Mar and last business date
                ' 5 Mar give 3 Mar; a same-day stay gives the departure date.
                If AppState.LastBusinessDate >= mdtDepDateTo Then
                    If mdtArrDateFrom.Date.Date = mdtDepDateTo.Date.Date Then
                        .Value = mdtDepDateTo.Date.Date
                    Else
                        .Value = mdtDepDateTo.AddDays(-1)
                    End If
                ElseIf Not mblnMorningArrival Then
                    If AppState.LastBusinessDate < mdtArrDateFrom.Date Then
                        .Value = mdtArrDateFrom.Date
                    ElseIf AppState.LastBusinessDate >= mdtDepDateTo.AddDays(-1).Date Then
                        .Value = mdtDepDateTo.AddDays(-1).Date
                    Else
                        .Value = AppState.LastBusinessDate.Date
                    End If
                Else
                    .Value = mdtArrDateFrom.Date
                End If
            End With

        Catch ex As Exception
            ' A Value outside MinDate to MaxDate makes the picker throw, so all four dates and the
            ' RegID go into the error context.
            AppState.HandleError(mstrModuleName & ".fillChargeDateCombo", ex.Message, "ArrDate: " & CStr(mdtArrDateFrom) & ", DepDate: " & CStr(mdtDepDateTo) & ", LastDate: " & CStr(AppState.LastBusinessDate) & ", RefDate: " & CStr(AppState.ReferenceDate) & ", RegID: " & CStr(mintRegid))
        End Try
    End Sub

    ''' <summary>
    ''' Resets the input boxes to the defaults of the selected charge type and then recalculates.
    ''' findTaxRate runs after computeTaxAmount, so that calculation still uses the mdblTaxRate set
    ''' by an earlier call.
    ''' </summary>
    Private Sub displayChargeTypeInfo()
        Dim dr As DataRow

        Try

            ' Kept false while the boxes are reset below, so the TextChanged handlers that those
            ' writes trigger leave computeTaxAmount without doing anything.
            mblnChargeTypeReady = False
            mblnEditRate = False
            txtRate.ReadOnly = mblnEditRate
            txtRate.TabStop = Not (txtRate.ReadOnly)

            ' CInt of an empty SelectedValue gives 0, which Rows.Find will normally not match, so
            ' the boxes stay at their zero defaults.
            mintOtherChargeID = CInt(cboChargeType.SelectedValue)
            txtRate.Text = Format(0, AppState.AmountFormat)
            QtyTextBox.Text = "1"
            txtAmount.Text = Format(0, AppState.AmountFormat)
            txtTaxAmount.Text = Format(0, AppState.AmountFormat)
            txtTotalAmount.Text = Format(0, AppState.AmountFormat)
            txtVoucherNo.Text = ""
            txtRemark.Text = ""
            chkReoccur.Checked = False
            ' Tax is counted by default and is cleared only for a charge type whose TaxInclusive
            ' flag is False.
            chkTaxCount.Checked = True

            chkReoccur.Enabled = False

            dr = mdtbOtherChargesInfo.Rows.Find(mintOtherChargeID)
            If Not dr Is Nothing Then

                txtRate.Text = Format(dr("Rate"), AppState.AmountFormat)
                ' Tag keeps the charge type's formatted default rate; the quantity and tax
                ' check-box handlers compare the box with it to notice a rate the user changed.
                txtRate.Tag = txtRate.Text
                ' Only the first six characters of Measure are shown.
                lblMeasure.Text = Mid(CStr(dr("Measure")), 1, 6)

                If dr("TaxInclusive") = False Then
                    chkTaxCount.Checked = False
                End If

                If dr("Reoccur") = True Then
                    chkReoccur.Enabled = True
                    chkReoccur.Checked = True
                End If

                ' SourceID picks the recurrence period that btnADD uses to count the expected
                ' entries: 1 daily, 2 monthly, 3 yearly.
                mintOtherChargeSourceID = CInt(dr("SourceID"))
                mblnChargeTypeReady = True

                computeTaxAmount()
            End If

            findTaxRate()

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".displayChargeTypeInfo", ex.Message, "")
        End Try
    End Sub

#Region "Decide Tax Rate"
    ''' <summary>
    ''' Picks the tax percentage for the picker date: OutputAmount01 on the reference date,
    ''' OutputAmount02 after it, and for earlier dates the value that RunDailyTotalsProcedure
    ''' returns for that date. The greater-than test compares formatted strings, so it orders dates
    ''' correctly only if FormatDate returns text whose sort order matches date order.
    ''' </summary>
    Private Sub findTaxRate()
        Try

            If DateFormatting.FormatDate(CStr(dtpChargeDate.Value), False, True, True) = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                mdblTaxRate = AppState.OutputAmount01
            ElseIf DateFormatting.FormatDate(CStr(dtpChargeDate.Value), False, True, True) > DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                mdblTaxRate = AppState.OutputAmount02
            Else
                mdblTaxRate = AppState.RunDailyTotalsProcedure(dtpChargeDate.Value)
            End If

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".findTaxRate", ex.Message, "")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Builds the form state in a fixed order: charge-type table, date range, layout and cleared
    ''' boxes, units, tax rate, categories, charge types, first charge type, then button rights. It
    ''' runs while mblnLoaded is false, so the combo events raised here return without doing
    ''' anything.
    ''' </summary>
    Private Sub fillOtherChargesInfo()
        Dim strChargeCategoryFilter As String = ""

        Try

            If Not My.Forms.ReservationForm.ChargesPosted Then
                mblnOCchanged = False
            Else
                mblnOCchanged = True
            End If

            mdtbOtherChargesInfo = New DataTable
            ' The picker is set up after this table is loaded, and displayChargeTypeInfo later
            ' looks charge types up in it.
            objOtherCharges.LoadTable(mdtbOtherChargesInfo)

            With dtpChargeDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                fillChargeDateCombo()
            End With

            ' Places chkAll over the check-box column header, centred on the header height. For
            ' example, a grid at Y=40 with a 24-pixel header puts chkAll at 40+12-5=47.
            chkAll.Top = CInt(dgOtherCharges.Location.Y + dgOtherCharges.ColumnHeadersHeight / 2 - 5)
            chkAll.Left = dgOtherCharges.Location.X + 3

            mintCheckedChanging = 0

            lblMeasure.Text = ""
            txtAmount.Text = ""
            txtTaxAmount.Text = ""
            txtTotalAmount.Text = ""
            txtVoucherNo.Text = ""
            txtRemark.Text = ""

            gbMiddle.ValuesSecondary.Description = MessageCatalog.GetText(106, "Total Amount : ") & Format(0, AppState.AmountFormat)

            chkReoccur.Checked = False
            gbTop.ValuesPrimary.Description = MessageCatalog.GetText(477, "Name : ") & mstrTitle

            ' Unit loading comes before the categories and charge types; its SelectedIndex change
            ' is suppressed here, and Me_Load runs the unit handler afterwards.
            fillUnitNameContentsOC()

            findTaxRate()

            strChargeCategoryFilter = "COCAGAFILTER"
            DatabaseModule.BindLookupControl(strChargeCategoryFilter, cboCategory, False, False)

            fillChargeTypeCombo()

            ' Selecting the first charge type gives displayChargeTypeInfo a SelectedValue to look
            ' up; with an empty list the boxes keep their zero defaults.
            If cboChargeType.Items.Count > 0 Then
                cboChargeType.SelectedIndex = 0
            End If

            displayChargeTypeInfo()

            setOtherChargesButtonSecurity()

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".fillOtherChargesInfo", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the charge-type combo for the selected category and the reference date. Val turns
    ''' both date strings into numbers for the comparison; the second lookup also sends the
    ''' tax-inclusive effective date.
    ''' </summary>
    Private Sub fillChargeTypeCombo()
        Dim dicFieldValue As Dictionary(Of String, String)

        Try
            dicFieldValue = New Dictionary(Of String, String)
            Dim strChargeDateFilter As String

            If Val(AppState.TaxInclusiveEffectiveDate) > Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) Then
                strChargeDateFilter = "COLEXSTAXINCLUSIVE"
                dicFieldValue.Add("@ChargeCatgID", CStr(cboCategory.SelectedValue))
                dicFieldValue.Add("@TransDate", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            Else
                strChargeDateFilter = "COLEXSTAXINCLUSIVENOEFFDATE"
                dicFieldValue.Add("@ChargeCatgID", CStr(cboCategory.SelectedValue))
                dicFieldValue.Add("@TransDate", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                dicFieldValue.Add("@TaxInclusiveEffDate", AppState.TaxInclusiveEffectiveDate)
            End If

            DatabaseModule.BindLookupWithParameters(strChargeDateFilter, cboChargeType, dicFieldValue, False, False)
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".fillChargeTypeCombo", ex.Message, "")
        Finally
            dicFieldValue = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Fills cboUnitName with the registration header (type 1), its occupancy units (type 2) and
    ''' its guests (type 3) from one UNION ALL query ordered by type, and records each UnitID's
    ''' combo index in the matching dictionary. AppState.IsLoadingLayout is held true while the
    ''' items are added, so cboUnitName_SelectedIndexChanged returns at once during the fill.
    ''' </summary>
    Private Sub fillUnitNameContentsOC()
        Dim cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader = Nothing
        cmd = Nothing

        Try
            Dim strQuery As String
            Dim intIndex As Integer

            dctGuestUnits = New Dictionary(Of Integer, Integer)
            dctGuestUnits.Clear()
            dctOccupancyUnits = New Dictionary(Of Integer, Integer)
            dctOccupancyUnits.Clear()
            dctMainUnits = New Dictionary(Of Integer, Integer)
            dctMainUnits.Clear()

            strQuery = "SELECT 1 AS UnitType, rh.Name AS UnitName, rh.RegID AS UnitID FROM REGHDR rh WITH(NOLOCK) WHERE rh.RegID = " & mintRegid & " "
            strQuery &= "UNION ALL"
            strQuery = strQuery & " SELECT 2 AS UnitType, ud.unitName AS UnitName, ud.RegID AS UnitID FROM vw_unit_SingleDet ud WITH(NOLOCK) WHERE ud.RegID = " & mintRegid & " UNION ALL"
            strQuery = strQuery & " SELECT 3 AS UnitType, mg.MGName AS UnitName, mg.RegID AS UnitID FROM vw_guestArrDep mg WITH(NOLOCK) WHERE mg.RegID = " & mintRegid & " ORDER BY UnitType"

            cmd = New SqlClient.SqlCommand
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strQuery

                reader = .ExecuteReader

            End With

            ' With no rows, the combo keeps its old items and the dictionaries stay empty.
            If reader.HasRows Then
                AppState.IsLoadingLayout = True
                cboUnitName.Items.Clear()
                intIndex = 0
                While reader.Read
                    With cboUnitName
                        .Items.Add(New UnitItem(CStr(reader("UnitName")), CStr(reader("UnitType")), CInt(Val(reader("UnitID")))))
                    End With

                    If Val(reader("UnitType")) = 1 Then
                        ' Dictionary.Add throws if a UnitID appears twice for the same type; the
                        ' Catch then clears IsLoadingLayout and reports the error.
                        dctGuestUnits.Add(CInt(reader("UnitID")), intIndex)
                    ElseIf Val(reader("UnitType")) = 2 Then
                        dctOccupancyUnits.Add(CInt(reader("UnitID")), intIndex)
                    ElseIf Val(reader("UnitType")) = 3 Then
                        dctMainUnits.Add(CInt(reader("UnitID")), intIndex)
                    End If

                    ' The index counts every row read, so it matches the position of the item just
                    ' added to the combo.
                    intIndex = intIndex + 1
                End While

                ' Because of the ORDER BY, index 0 is the header row whenever the header exists.
                cboUnitName.SelectedIndex = 0
                AppState.IsLoadingLayout = False
            End If

            ' The reader is closed on both the success and the error path, because without MARS a
            ' connection allows only one open reader and later commands on AppState.DbConnection
            ' would fail.
            reader.Close()

        Catch ex As Exception
            AppState.IsLoadingLayout = False
            AppState.HandleError(mstrModuleName & ".fillUnitNameContentsOC", ex.Message, "")
        Finally
            If reader IsNot Nothing Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If
            If cmd IsNot Nothing Then
                cmd = Nothing
            End If
        End Try
    End Sub

    Private Sub findNetAmount()

    End Sub

    ''' <summary>
    ''' Fills the amount, tax and total boxes. The amount comes from one of four sources: 0 when
    ''' quantity is 0, rate times quantity when a manual rate or total is being entered,
    ''' BuildSchedule in normal mode, and rate times quantity again after a grid row was loaded. The
    ''' tax depends on the charge date: amount times OutputAmount01 percent on the reference date,
    ''' OutputAmount02 after it and mdblTaxRate before it, or 0 when tax is not counted.
    ''' </summary>
    Private Sub computeTaxAmount()

        Dim dblCheckTaxRate, dblAmount As Double
        Dim dblNetTotal As Double = 0.0
        dblAmount = 0.0
        dblCheckTaxRate = 0.0
        Dim strRemark As String = ""

        Try

            ' It returns before mblnCalculating is set, so an early exit leaves that flag
            ' unchanged.
            If Not mblnLoaded Or mblnControlRateTaxCalc Or Not mblnChargeTypeReady Then
                Exit Sub
            End If

            mblnCalculating = True

            ' Cleared so that only the BuildSchedule call below can make the rate editable.
            mblnEditRate = False

            If mblnEditTaxAmount = False Then
                Me.txtRate.ForeColor = Color.Black
            End If

            ' Val gives 0 for empty or non-numeric text, so a blank quantity also gives an amount
            ' of 0.
            If Val(QtyTextBox.Text) = 0 Then
                dblAmount = 0.0
            ElseIf mblnControlTotalAmountCalc = True Then
                dblAmount = Val(txtRate.Text) * Val(QtyTextBox.Text)
            ElseIf mblnControlRateTaxCalc = False And mblnEditTaxAmount = False Then
                ' BuildSchedule returns the rate, amount, edit-rate flag, schedule rows and remark
                ' through the variables passed at the end of its argument list; those results then
                ' drive the rate box and the save paths.
                objOtherCharges.BuildSchedule(mstrQuery, CInt(cboChargeType.SelectedValue), CInt(Val(QtyTextBox.Text)), dtpChargeDate.Value.Date, chkTaxCount.Checked, mdblTaxRate, IIf(mintOtherChargeSubType = 3, True, False), IIf(mintLinkedSourceID > 0, True, False), dblCheckTaxRate, dblAmount, mblnEditRate, mdtbGSTOtherDesc, strRemark)

                If mblnEditRate = True Then
                    Me.txtRate.Text = "0.0"
                Else
                    Me.txtRate.Text = Format(dblCheckTaxRate, "##,##0.000")
                    ' A non-empty schedule remark turns the rate red, and the same colour is used
                    ' for grid rows whose column 14 holds "Y".
                    If strRemark <> "" Then Me.txtRate.ForeColor = Color.Red
                End If

                Me.txtRate.ReadOnly = mblnEditRate
                Me.txtRate.TabStop = Not (txtRate.ReadOnly)
                Me.txtRemark.Text = strRemark
            Else
                dblAmount = Val(txtRate.Text) * Val(QtyTextBox.Text)
            End If

            Me.txtAmount.Text = Format(dblAmount, "##,##0.000")
            Me.txtTaxAmount.Text = Format(0, "##,##0.000")

            ' The empty branch leaves the tax at the zero set just above when tax is not counted.
            If chkTaxCount.Checked = False Then
            ElseIf dtpChargeDate.Value.Date = AppState.ReferenceDate Then
                ' For example, an amount of 100.000 at 6 percent gives a tax of 6.000 and a total
                ' of 106.000.
                Me.txtTaxAmount.Text = Format(Val(txtAmount.Text) * AppState.OutputAmount01 / 100, "##,##0.000")
            ElseIf dtpChargeDate.Value.Date > AppState.ReferenceDate Then
                Me.txtTaxAmount.Text = Format(Val(txtAmount.Text) * AppState.OutputAmount02 / 100, "##,##0.000")
            ElseIf dtpChargeDate.Value.Date < AppState.ReferenceDate Then
                Me.txtTaxAmount.Text = Format(Val(txtAmount.Text) * mdblTaxRate / 100, "##,##0.000")
            End If

            ' Amount plus tax is rounded to three decimals before being shown with
            ' AppState.AmountFormat, so the total matches the two boxes above it.
            dblNetTotal = CDbl(Format(Val(txtAmount.Text) + Val(txtTaxAmount.Text), "##,##0.000"))
            Me.txtTotalAmount.Text = Format(dblNetTotal, AppState.AmountFormat)
            mblnCalculating = False
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".computeTaxAmount", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds up column 11 of every grid row for the caption, then sends the total to ReservationForm
    ''' for sub types 0 to 3 or to MiniBarForm for sub type 4; other sub types only update the
    ''' caption.
    ''' </summary>
    Private Sub setOtherChargesAmountHeader()
        Dim dblTotal As Double
        Dim intLoop As Integer

        Try

            dblTotal = 0
            For intLoop = 0 To dgOtherCharges.Rows.Count - 1
                ' Each partial sum is reformatted with AppState.AmountFormat, so the total follows
                ' that format's rounding at every step.
                dblTotal = CDbl(Format(dblTotal + Val(dgOtherCharges.Rows(intLoop).Cells(11).Value), AppState.AmountFormat))
            Next intLoop

            gbMiddle.ValuesSecondary.Heading = dgOtherCharges.RowCount & MessageCatalog.GetText(105, " Record(s)")
            gbMiddle.ValuesSecondary.Description = MessageCatalog.GetText(106, "Total Amount : ") & Format(dblTotal, AppState.AmountFormat)

            If mintOtherChargeSubType = 1 _
                Or mintOtherChargeSubType = 2 _
                Or mintOtherChargeSubType = 0 _
                Or mintOtherChargeSubType = 3 Then
                My.Forms.ReservationForm.txtTotalOtherChargesAmt.Text = Format(dblTotal, AppState.AmountFormat)
            ElseIf mintOtherChargeSubType = 4 Then
                My.Forms.MiniBarForm.SetMiniBarAmount(CDbl(Format(dblTotal, AppState.AmountFormat)))
            End If

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".setOtherChargesAmountHeader", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Makes each input box select all its text when it gets focus. Wiring grid Click to the
    ''' SelectionChanged handler means clicking the row that is already selected loads it into the
    ''' controls again.
    ''' </summary>
    Private Sub setEvenHandler()
        AddHandler txtRate.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler QtyTextBox.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtAmount.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtTaxAmount.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtTotalAmount.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtVoucherNo.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtRemark.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler dgOtherCharges.Click, AddressOf dgOtherCharges_SelectionChanged
    End Sub

    Private Sub Me_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        BringToFront()
    End Sub

    ''' <summary>
    ''' Releases the charge-type table and the Contract object when the form closes.
    ''' </summary>
    Private Sub Me_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try

            mdtbOtherChargesInfo.Clear()

            mdtbOtherChargesInfo = Nothing
            objOtherCharges = Nothing
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".Me_FormClosed", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' The order is required: objOtherCharges must exist before fillOtherChargesInfo and
    ''' fillOCListView use it, and mblnLoaded stays false until the combos are filled so their
    ''' handlers return early.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try

            mblnLoaded = False

            Me.Icon = My.Forms.TapeChartForm.Icon

            AllowFormChrome = AppState.allowFormChrome

            setEvenHandler()

            setLabelCaptions()

            objOtherCharges = New Contract

            fillOtherChargesInfo()

            fillOCListView()

            dtpChargeDate.Focus()

            ' The computeTaxAmount call inside displayChargeTypeInfo exited because mblnLoaded was
            ' still false, so the first calculation happens here.
            mblnLoaded = True

            computeTaxAmount()

            ' Runs the unit handler by hand because its event was suppressed during the fill; this
            ' loads the selected unit's RegID and stay dates and resets the picker range.
            cboUnitName_SelectedIndexChanged(sender, e)

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".Me_Load", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Skips its own writes and the writes made while a grid row is loading; a typed amount in
    ''' normal mode is replaced by the BuildSchedule result.
    ''' </summary>
    Private Sub txtAmount_TextChanged(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.EventArgs) Handles txtAmount.TextChanged
        Try
            If mblnCalculating Or mblnControlRateTaxCalc Then Exit Sub
            computeTaxAmount()
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".txtAmount_TextChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub txtAmount_KeyPress(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtAmount.KeyPress
        Try
            ' The helper's result becomes Handled, so a true result throws away the key press.
            pobjEventArgs.Handled = SalesHelpers.IsNumericKeyAllowed(pobjEventArgs.KeyChar, txtAmount, True, False)
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".txtAmount_KeyPress", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Validates the input, optionally recomputes a rate that came from a grid row, and saves one
    ''' record or one record per schedule row. For a recurring charge it then compares the records
    ''' that exist with the number the stay needs and offers to create the rest. Contract property
    ''' names are used as they stand: BasePrice gets the rate, TaxRate the amount, Discount the tax
    ''' percentage, Surcharge the tax amount, Balance the net total, IsTaxed the reoccur box, and
    ''' IsRounded is true when tax is not counted.
    ''' </summary>
    Private Sub btnADD_Click(ByVal pobjSender As Object, ByVal pobjEventArgs As System.EventArgs) Handles btnAdd.Click
        Dim dicExistDetails As Dictionary(Of String, String)

        Try
            Dim mDelRecord As Boolean
            Dim dblTotalAmountPrevious As Double
            Dim mdtReoccurEndDate As Date
            Dim dblPreviousRate As Double
            Dim intLoop As Integer
            Dim ctRow As UnitItem
            Dim intOldCnt As Integer
            Dim intNewCnt As Integer
            Dim strQuery As String
            Dim intWhere As Integer
            Dim drUnit As UnitItem
            Dim objUpdateOC As CheckInInfoLoader

            ' Val turns empty or non-numeric text into 0, so all of these cases are refused here.
            If Val(QtyTextBox.Text) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(621, "Quantity cannot be zero."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                QtyTextBox.Focus()
                Exit Sub
            End If

            dicExistDetails = New Dictionary(Of String, String)
            dblTotalAmountPrevious = Val(txtTotalAmount.Text)
            ' With no unit selected the add stops without a message.
            If cboUnitName.SelectedIndex < 0 Then Exit Sub

            ' After a grid row was loaded, the schedule is built again from the current inputs.
            ' The user is asked to confirm when the schedule has more than one row or the rate
            ' changed; answering No restores the typed rate and cancels the add.
            If mblnEditTaxAmount = True Then
                mblnEditTaxAmount = False
                dblPreviousRate = Val(Me.txtRate.Text)
                computeTaxAmount()
                If (mdtbGSTOtherDesc.Rows.Count > 1 Or dblPreviousRate <> Val(Me.txtRate.Text)) AndAlso zaldetiaMsgBox.Show(MessageCatalog.GetText(622, "The rate was recalculated. Keep the new rate?"), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    mblnEditTaxAmount = True
                    txtRate.ReadOnly = False
                    txtRate.Text = Format(dblPreviousRate, AppState.AmountFormat)
                    Exit Sub
                End If
            End If

            If mblnEditRate = True Then

                ' Each schedule row is saved separately with the same date, code, unit and
                ' recurrence fields; every property is assigned again on each pass because one
                ' Contract object is reused.
                For intLoop = 0 To mdtbGSTOtherDesc.Rows.Count - 1

                    With objOtherCharges
                        .Date = dtpChargeDate.Value.Date
                        .Code = cboChargeType.Text
                        .Notes = txtVoucherNo.Text
                        .Quantity = CInt(Val(mdtbGSTOtherDesc.Rows(intLoop)("Qty")))
                        ' Formatting to three decimals and converting back rounds the value, for
                        ' example 12.34567 becomes 12.346.
                        .BasePrice = CDbl(Format(Val(mdtbGSTOtherDesc.Rows(intLoop)("Rate")), "##,##0.000"))
                        .TaxRate = CDbl(Format(Val(mdtbGSTOtherDesc.Rows(intLoop)("Amount")), "##,##0.000"))

                        ' The tax percentage follows the same date rule that computeTaxAmount uses
                        ' for the tax amount.
                        If dtpChargeDate.Value.Date = AppState.ReferenceDate Then
                            .Discount = CDbl(Format(AppState.OutputAmount01, AppState.AmountFormat))
                        ElseIf dtpChargeDate.Value.Date > AppState.ReferenceDate Then
                            .Discount = CDbl(Format(AppState.OutputAmount02, AppState.AmountFormat))
                        ElseIf dtpChargeDate.Value.Date < AppState.ReferenceDate Then
                            .Discount = CDbl(Format(mdblTaxRate, AppState.AmountFormat))
                        End If

                        .Surcharge = CDbl(Format(Val(mdtbGSTOtherDesc.Rows(intLoop)("TaxAmount")), "##,##0.000"))

                        .IsTaxed = IIf(chkReoccur.CheckState = CheckState.Checked, True, False)
                        .IsRounded = IIf(chkTaxCount.CheckState = CheckState.Checked, False, True)
                        .Balance = CDbl(Format(Val(mdtbGSTOtherDesc.Rows(intLoop)("NetAmount")), "##,##0.000"))

                        ' An unchanged remark box means the user kept the suggestion, so each
                        ' schedule row's own remark is saved.
                        If mstrRemark = txtRemark.Text Then
                            .Reference = CStr(mdtbGSTOtherDesc.Rows(intLoop)("Remark"))
                        Else
                            .Reference = txtRemark.Text
                        End If

                        .IsPaid = CBool(mdtbGSTOtherDesc.Rows(intLoop)("IsInclusive"))

                        .Units = mintOtherChargeID

                        ' Kind is 1 or 2 to match the unit type and 3 for any other type;
                        ' PeriodStart is the unit's ID in every case.
                        ctRow = CType(cboUnitName.Items(cboUnitName.SelectedIndex), UnitItem)
                        If ctRow.UnitType() = 1 Then
                            .PeriodStart = ctRow.UnitId()
                            .Kind = 1
                        ElseIf ctRow.UnitType() = 2 Then
                            .PeriodStart = ctRow.UnitId()
                            .Kind = 2
                        Else
                            .PeriodStart = ctRow.UnitId()
                            .Kind = 3
                        End If

                        .PeriodEnd = mintUnitRegID
                        .Flagged = False
                        .Comment = mstrQuery
                    End With
                    objOtherCharges.Save()
                Next intLoop
            Else

                With objOtherCharges
                    .Date = dtpChargeDate.Value.Date
                    .Code = cboChargeType.Text
                    .Notes = txtVoucherNo.Text
                    .Quantity = CInt(Val(QtyTextBox.Text))
                    .BasePrice = CDbl(Format(Val(txtRate.Text), "##,##0.000"))
                    .TaxRate = CDbl(Format(Val(txtAmount.Text), "##,##0.000"))

                    If dtpChargeDate.Value.Date = AppState.ReferenceDate Then
                        .Discount = CDbl(Format(AppState.OutputAmount01, AppState.AmountFormat))
                    ElseIf dtpChargeDate.Value.Date > AppState.ReferenceDate Then
                        .Discount = CDbl(Format(AppState.OutputAmount02, AppState.AmountFormat))
                    ElseIf dtpChargeDate.Value.Date < AppState.ReferenceDate Then
                        .Discount = CDbl(Format(mdblTaxRate, AppState.AmountFormat))
                    End If

                    .Surcharge = CDbl(Format(Val(txtTaxAmount.Text), "##,##0.000"))
                    .IsTaxed = IIf(chkReoccur.CheckState = CheckState.Checked, True, False)
                    .IsRounded = IIf(chkTaxCount.CheckState = CheckState.Checked, False, True)
                    .Balance = CDbl(Format(Val(txtTotalAmount.Text), AppState.AmountFormat))

                    If mstrRemark = txtRemark.Text Then
                        ' The single-record path still reads row 0 of mdtbGSTOtherDesc for the
                        ' remark and IsPaid.
                        .Reference = CStr(mdtbGSTOtherDesc.Rows(0)("Remark"))
                    Else
                        .Reference = txtRemark.Text
                    End If
                    .IsPaid = CBool(mdtbGSTOtherDesc.Rows(0)("IsInclusive"))
                    .Units = mintOtherChargeID

                    ctRow = CType(cboUnitName.Items(cboUnitName.SelectedIndex), UnitItem)
                    If ctRow.UnitType() = 1 Then
                        .PeriodStart = ctRow.UnitId()
                        .Kind = 1
                    ElseIf ctRow.UnitType() = 2 Then
                        .PeriodStart = ctRow.UnitId()
                        .Kind = 2
                    Else
                        .PeriodStart = ctRow.UnitId()
                        .Kind = 3
                    End If

                    .PeriodEnd = mintUnitRegID
                    .Flagged = False
                    .Comment = mstrQuery
                End With
                objOtherCharges.Save()
            End If

            mDelRecord = False

            ' Recurrence runs through the last night of the stay, the day before departure.
            mdtReoccurEndDate = mdtDepDateTo.AddDays(-1)

            If chkReoccur.Checked = True Then

                ''Reoccur add records if it makes sense 
                intOldCnt = 0
                intNewCnt = 0

                strQuery = "OCNOOFRECORDS"

                ' Counting starts the day after the charge date, so the record just saved is not
                ' counted.
                dicExistDetails.Add("@DateFrom", DateFormatting.FormatDate(CStr(DateAdd(DateInterval.Day, 1, dtpChargeDate.Value)), False, True, True))
                dicExistDetails.Add("@DateTo", DateFormatting.FormatDate(CStr(mdtReoccurEndDate), False, True, True))
                dicExistDetails.Add("@ChargeID", mintOtherChargeID)
                dicExistDetails.Add("@RegID", mstrQuery)

                intOldCnt = CInt(DatabaseModule.ExecuteScalarString(strQuery, dicExistDetails))

                If mintOtherChargeSourceID = 1 Then     'Reocurring Daily
                    ' For example, a charge on 1 Mar with an end date of 4 Mar expects 3 daily
                    ' entries (2, 3 and 4 Mar), and the offer is made when fewer than 3 exist.
                    intNewCnt = CInt(DateDiff(DateInterval.Day, dtpChargeDate.Value, mdtReoccurEndDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))

                    If intOldCnt < intNewCnt Then
                        mDelRecord = True
                    End If
                ElseIf mintOtherChargeSourceID = 2 Then ' Reoccurring Monthly
                    ' DateDiff counts month boundaries, so one is subtracted when the end date
                    ' falls before the charge's day of the month; a charge on the last day of a
                    ' month counts as reached only by a month-end end date. For example, 15 Jan to
                    ' 10 Mar gives 2-1=1 entry (15 Feb).
                    intNewCnt = CInt(DateDiff(DateInterval.Month, dtpChargeDate.Value, mdtReoccurEndDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
                    If DateDiff(DateInterval.Month, dtpChargeDate.Value, mdtReoccurEndDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 1 Then
                        mDelRecord = True
                        If dtpChargeDate.Value.Day = Date.DaysInMonth(dtpChargeDate.Value.Year, dtpChargeDate.Value.Month) Then
                            If mdtReoccurEndDate.Day <> Date.DaysInMonth(mdtReoccurEndDate.Year, mdtReoccurEndDate.Month) Then
                                intNewCnt = intNewCnt - 1
                            End If
                        ElseIf mdtReoccurEndDate.Day < dtpChargeDate.Value.Day Then
                            intNewCnt = intNewCnt - 1
                        End If
                    ElseIf DateDiff(DateInterval.Month, dtpChargeDate.Value, mdtReoccurEndDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 1 Then
                        If dtpChargeDate.Value.Day = Date.DaysInMonth(dtpChargeDate.Value.Year, dtpChargeDate.Value.Month) Then
                            If mdtReoccurEndDate.Day = Date.DaysInMonth(mdtReoccurEndDate.Year, mdtReoccurEndDate.Month) Then
                                mDelRecord = True
                            Else
                                intNewCnt = intNewCnt - 1
                            End If
                        ElseIf mdtReoccurEndDate.Day >= dtpChargeDate.Value.Day Then
                            mDelRecord = True
                        Else
                            intNewCnt = intNewCnt - 1
                        End If
                    End If
                ElseIf mintOtherChargeSourceID = 3 Then 'Reoccurring Yearly
                    ' Yearly follows the same rule. For example, 10 Jun 2024 to 5 Jun 2026 gives
                    ' 2-1=1 entry, because 5 Jun comes before the tenth.
                    intNewCnt = CInt(DateDiff(DateInterval.Year, dtpChargeDate.Value, mdtReoccurEndDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
                    If DateDiff(DateInterval.Year, dtpChargeDate.Value, mdtReoccurEndDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 1 Then
                        mDelRecord = True
                        If mdtReoccurEndDate.Month < dtpChargeDate.Value.Month OrElse (mdtReoccurEndDate.Month = dtpChargeDate.Value.Month AndAlso mdtReoccurEndDate.Day < dtpChargeDate.Value.Day) Then
                            intNewCnt = intNewCnt - 1
                        End If
                    ElseIf DateDiff(DateInterval.Year, dtpChargeDate.Value, mdtReoccurEndDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 1 Then
                        If mdtReoccurEndDate.Month > dtpChargeDate.Value.Month Then
                            mDelRecord = True
                        ElseIf mdtReoccurEndDate.Month = dtpChargeDate.Value.Month Then
                            ' In February, a charge on the last day of the month matches an end
                            ' date on February's last day, so 29 Feb in a leap year lines up with
                            ' 28 Feb.
                            If mdtReoccurEndDate.Month = 2 Then
                                If dtpChargeDate.Value.Day = Date.DaysInMonth(dtpChargeDate.Value.Year, dtpChargeDate.Value.Month) Then
                                    If mdtReoccurEndDate.Day = Date.DaysInMonth(mdtReoccurEndDate.Year, mdtReoccurEndDate.Month) Then
                                        mDelRecord = True
                                    Else
                                        intNewCnt = intNewCnt - 1
                                    End If
                                ElseIf mdtReoccurEndDate.Day >= dtpChargeDate.Value.Day Then
                                    mDelRecord = True
                                Else
                                    intNewCnt = intNewCnt - 1
                                End If
                            ElseIf mdtReoccurEndDate.Day >= dtpChargeDate.Value.Day Then
                                mDelRecord = True
                            Else
                                intNewCnt = intNewCnt - 1
                            End If
                        End If
                    End If
                End If

                ' A flagged case still asks the user only when fewer records exist than the stay
                ' needs, so an add that is already complete is not offered again.
                If mDelRecord = True Then
                    If intOldCnt < intNewCnt Then
                        mDelRecord = True
                    Else
                        mDelRecord = False
                    End If
                End If

            End If

            ' intWhere follows the same mapping as Kind: 1 or 2 by unit type, 3 otherwise.
            If mDelRecord AndAlso zaldetiaMsgBox.Show(MessageCatalog.GetText(623, "Add this charge for the remaining days of the stay?"), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                objUpdateOC = New CheckInInfoLoader
                drUnit = CType(cboUnitName.Items(cboUnitName.SelectedIndex), UnitItem)
                If drUnit.UnitType() = 1 Then
                    intWhere = 1
                ElseIf drUnit.UnitType() = 2 Then
                    intWhere = 2
                Else
                    intWhere = 3
                End If
                objUpdateOC.GenerateDailyEntries(mstrQuery, DateFormatting.FormatDate(CStr(mdtDepDateTo), False, True, True), dtpChargeDate.Value.Date, mintOtherChargeID, "Increment Amt", intWhere)

                objUpdateOC = Nothing

            End If

            mintSelectedChargeID = -1

            fillOCListView()

            mblnOCchanged = True

            btnUpdate.Enabled = False
            mintSelectedChargeID = 0
            ' Resetting quantity and rate raises their TextChanged handlers, which run
            ' computeTaxAmount again for the charge type that is still selected.
            QtyTextBox.Text = 1
            txtRate.Text = Format(0, "##,##0.000")
            txtRemark.Text = ""

            dtpChargeDate.Focus()

            mblnChangedDataCompleted = True

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".btnADD_Click", ex.Message, "")
        Finally
            dicExistDetails = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the rows ticked in the check-box column after a confirmation whose default button is
    ''' No. JoinCheckedValues is given column 22, the same column that btnUpdate puts in Sequence,
    ''' and the result goes to Contract.InsertNote together with mstrQuery.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal pobjSender As Object, ByVal pobjEventArgs As System.EventArgs) Handles btnDelete.Click

        Try

            If SalesHelpers.CountCheckedRows(dgOtherCharges) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(107, "No record selected."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If (zaldetiaMsgBox.Show("Do you want to delete the selected record(s)?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No) Then
                Exit Sub
            End If

            Dim strChildID As String
            strChildID = SalesHelpers.JoinCheckedValues(dgOtherCharges, 22, 0, True)

            objOtherCharges.InsertNote(strChildID, mstrQuery)

            fillOCListView()

            ' An empty grid leaves nothing to tick, so the header box is cleared.
            If dgOtherCharges.Rows.Count = 0 Then
                chkAll.Checked = False
            End If

            btnUpdate.Enabled = False
            mblnOCchanged = True

            mblnEditTaxAmount = False

            QtyTextBox.Text = 1
            txtRate.Text = Format(0, "##,##0.000")

            txtRemark.Text = ""

            mblnChangedDataCompleted = True

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".btnDelete_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal pobjSender As Object, ByVal pobjEventArgs As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps chkAll in step when one row's box in column 0 is clicked. The code treats
    ''' EditedFormattedValue True as the row being unticked, and adds 1 to the ticked count for the
    ''' row being ticked, so chkAll ends ticked only when every row will be ticked.
    ''' </summary>
    Private Sub dgOtherCharges_CellClick(ByVal pobjSender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgOtherCharges.CellClick

        Try

            If Not mblnLoaded Or e.RowIndex = -1 Then Exit Sub

            Select Case e.ColumnIndex
                Case 0  'Reoccur
                    ' Setting this to -1 stops chkAll_CheckedChanged from copying chkAll back to
                    ' every row while chkAll is changed here.
                    mintCheckedChanging = -1

                    If dgOtherCharges.Item(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    ElseIf SalesHelpers.CountCheckedRows(dgOtherCharges) + 1 >= dgOtherCharges.Rows.Count Then
                        chkAll.Checked = True
                    Else
                        chkAll.Checked = False
                    End If

                    mintCheckedChanging = 0
            End Select

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".dgOtherCharges_CellClick", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected grid row into the input controls so it can be changed and sent through
    ''' Update. mblnControlRateTaxCalc blocks every recalculation while the copy runs, and
    ''' mblnEditTaxAmount stays true afterwards so the next computeTaxAmount keeps rate times
    ''' quantity.
    ''' </summary>
    Private Sub dgOtherCharges_SelectionChanged(ByVal pobjSender As Object, ByVal pobjEventArgs As System.EventArgs) Handles dgOtherCharges.SelectionChanged
        Dim ocDr As UnitItem

        Try
            If Not mblnLoaded Or AppState.IsNoneSelected Or dgOtherCharges.Rows.Count = 0 Then Exit Sub

            If AppState.UpdateChargeRight = 1 Then
                btnUpdate.Enabled = True
            Else
                btnUpdate.Enabled = False
            End If

            mblnControlRateTaxCalc = True
            mblnEditTaxAmount = True

            mblnEditRate = False
            Me.txtRate.ForeColor = Color.Black
            txtRate.ReadOnly = mblnEditRate
            txtRate.TabStop = Not (txtRate.ReadOnly)
            Dim objSingleRow As DataGridViewRow
            objSingleRow = Me.dgOtherCharges.SelectedRows(0)

            ocDr = CType(cboUnitName.Items(cboUnitName.SelectedIndex), UnitItem)

            ' Column 24 holds the unit kind, compared with the GuestReg, OccupancyReg and
            ' MainGuestReg values of gEnumProcess, and column 16 holds the UnitID; a UnitID
            ' missing from the dictionary throws KeyNotFoundException, which the Catch reports.
            If objSingleRow.Cells(24).Value = ELTETIX.Libraries.Enumerations.gEnumProcess.GuestReg Then
                ' Changing the unit index runs the unit handler, which resets the picker range
                ' before the row's date is set below.
                Me.cboUnitName.SelectedIndex = dctGuestUnits.Item(CInt(objSingleRow.Cells(16).Value))
            ElseIf objSingleRow.Cells(24).Value = ELTETIX.Libraries.Enumerations.gEnumProcess.OccupancyReg Then
                Me.cboUnitName.SelectedIndex = dctOccupancyUnits.Item(CInt(objSingleRow.Cells(16).Value))
            ElseIf objSingleRow.Cells(24).Value = ELTETIX.Libraries.Enumerations.gEnumProcess.MainGuestReg Then
                Me.cboUnitName.SelectedIndex = dctMainUnits.Item(CInt(objSingleRow.Cells(16).Value))
            End If

            ' The category must be set before the charge type because the category change refills
            ' the charge-type list.
            cboCategory.SelectedValue = objSingleRow.Cells(23).Value

            ' Selecting the charge type runs displayChargeTypeInfo, which resets every box, so the
            ' row's values have to be written after this.
            cboChargeType.SelectedValue = objSingleRow.Cells(15).Value
            dtpChargeDate.Value = CDate(Format(objSingleRow.Cells(1).Value, AppState.dateFormat))
            txtVoucherNo.Text = CStr(objSingleRow.Cells(3).Value)
            QtyTextBox.Text = CStr(objSingleRow.Cells(4).Value)
            txtRate.Text = Format(objSingleRow.Cells(5).Value, "##,##0.000")
            txtAmount.Text = Format(objSingleRow.Cells(6).Value, "##,##0.000")
            txtTaxAmount.Text = Format(objSingleRow.Cells(8).Value, "##,##0.000")

            ' Rows that have a Source ID or Arr/Dep ID above zero can be neither updated nor
            ' deleted; other rows get the normal rights for their date.
            If Val(dgOtherCharges.SelectedRows(0).Cells("Source ID").Value) > 0 Or Val(dgOtherCharges.SelectedRows(0).Cells("Arr/Dep ID").Value) > 0 Then
                Me.btnUpdate.Enabled = False
                Me.btnDelete.Enabled = False
            Else
                setOtherChargesButtonSecurity()
            End If

            If objSingleRow.Cells(9).Value = "Y" Then
                chkReoccur.Checked = True
            Else
                chkReoccur.Checked = False
            End If

            If objSingleRow.Cells(10).Value = "N" Then
                chkTaxCount.Checked = False
            Else
                chkTaxCount.Checked = True
            End If

            If objSingleRow.Cells(14).Value = "Y" Then
                Me.txtRate.ForeColor = Color.Red
            End If

            Me.txtTotalAmount.Text = Format(objSingleRow.Cells(11).Value, AppState.AmountFormat)
            Me.txtRemark.Text = CStr(objSingleRow.Cells(13).Value)

            objSingleRow = Nothing

            mblnControlRateTaxCalc = False

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".dgOtherCharges_SelectionChanged", ex.Message, "")
        Finally
            ' Finally clears the block even when copying the row fails, so later edits can
            ' recalculate again.
            mblnControlRateTaxCalc = False
        End Try

    End Sub

    ''' <summary>
    ''' Saves the selected grid row through SaveSummary. Level1, Level2, Level3 and Sequence come
    ''' from columns 19, 20, 21 and 22, and the other fields come from the input boxes. Unlike the
    ''' add path, Discount always takes mdblTaxRate, and Reference always takes the remark box.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal pobjSender As Object, ByVal pobjEventArgs As System.EventArgs) Handles btnUpdate.Click
        Dim dr As UnitItem

        Try
            If dgOtherCharges.RowCount = 0 Then Exit Sub

            With objOtherCharges
                .Level2 = CInt(dgOtherCharges.SelectedRows(0).Cells(20).Value)
                .Level3 = CInt(dgOtherCharges.SelectedRows(0).Cells(21).Value)
                .Level1 = CInt(dgOtherCharges.SelectedRows(0).Cells(19).Value)
                .Sequence = CInt(dgOtherCharges.SelectedRows(0).Cells(22).Value)

                dr = CType(cboUnitName.Items(cboUnitName.SelectedIndex), UnitItem)
                If dr.UnitType() = 1 Then
                    .PeriodStart = dr.UnitId()
                    .Kind = 1
                ElseIf dr.UnitType() = 2 Then
                    .PeriodStart = dr.UnitId()
                    .Kind = 2
                Else
                    .PeriodStart = dr.UnitId()
                    .Kind = 3
                End If

                .PeriodEnd = mintUnitRegID
                .Units = mintOtherChargeID
                .Code = cboChargeType.Text
                .Quantity = CInt(Val(QtyTextBox.Text))
                .BasePrice = CDbl(Format(Val(txtRate.Text), "##,##0.000"))
                .TaxRate = CDbl(Format(Val(txtAmount.Text), "##,##0.000"))
                .Discount = CDbl(Format(mdblTaxRate, AppState.AmountFormat))
                .Surcharge = CDbl(Format(Val(txtTaxAmount.Text), "##,##0.000"))
                .Date = dtpChargeDate.Value.Date

                .Notes = txtVoucherNo.Text
                .IsTaxed = IIf(chkReoccur.CheckState = CheckState.Checked, True, False)
                .Flagged = False
                .IsRounded = IIf(chkTaxCount.CheckState = CheckState.Checked, False, True)
                .Balance = CDbl(Format(Val(txtTotalAmount.Text), AppState.AmountFormat))

                .Reference = txtRemark.Text
                .Comment = mstrQuery
                objOtherCharges.SaveSummary()
            End With

            mblnEditTaxAmount = False

            QtyTextBox.Text = 1
            txtRate.Text = Format(0, "##,##0.000")

            txtRemark.Text = ""

            fillOCListView()

            btnUpdate.Enabled = False

            mblnOCchanged = True
            mblnChangedDataCompleted = True

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".btnUpdate_Click", ex.Message, "")
        End Try
    End Sub

#Region "Assign OtherChargesType Info"
    ''' <summary>
    ''' Changing the charge type after load resets the boxes to that type's defaults.
    ''' </summary>
    Private Sub cboChargeType_SelectedIndexChanged(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.EventArgs) Handles cboChargeType.SelectedIndexChanged

        Try
            If mblnLoaded = False Then Exit Sub
            displayChargeTypeInfo()
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".cboChargeType_SelectedIndexChanged", ex.Message, "")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' If the rate differs from the charge type default kept in Tag, the recalculation uses rate
    ''' times quantity so the user's rate is kept; otherwise BuildSchedule recomputes the rate.
    ''' </summary>
    Private Sub chkTaxCount_CheckedChanged(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.EventArgs) Handles chkTaxCount.CheckedChanged

        Try
            If mblnControlRateTaxCalc = True Then Exit Sub

            If txtRate.Tag <> txtRate.Text Then
                mblnControlTotalAmountCalc = True
            End If

            computeTaxAmount()
            mblnControlTotalAmountCalc = False

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".chkTaxCount_CheckedChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub txtTaxAmount_Keypress(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtTaxAmount.KeyPress
        Try
            pobjEventArgs.Handled = SalesHelpers.IsNumericKeyAllowed(pobjEventArgs.KeyChar, txtTaxAmount, True, False)
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".txtTaxAmount_Keypress", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The tax box is recomputed from the amount and date, so a typed tax amount is replaced unless
    ''' a grid row is loading.
    ''' </summary>
    Private Sub txtTaxAmount_TextChanged(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.EventArgs) Handles txtTaxAmount.TextChanged
        Try
            If mblnCalculating Or mblnControlRateTaxCalc Then Exit Sub
            computeTaxAmount()
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".txtTaxAmount_TextChanged", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Reformats the amount to three decimals; that write raises TextChanged and so runs
    ''' computeTaxAmount.
    ''' </summary>
    Private Sub txtAmount_Validated(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.EventArgs) Handles txtAmount.Validated
        Try

            txtAmount.Text = Format(Val(txtAmount.Text), "##,##0.000")

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".txtAmount_Validated", ex.Message, "")
        End Try
    End Sub

    Private Sub txtTaxAmount_Validated(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.EventArgs) Handles txtTaxAmount.Validated

        Try

            txtTaxAmount.Text = Format(Val(txtTaxAmount.Text), "##,##0.000")

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".txtTaxAmount_Validated", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' On leaving the picker, the tax percentage for the new date is found first so that
    ''' computeTaxAmount uses it.
    ''' </summary>
    Private Sub dtChargeDate_Leave(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.EventArgs) Handles dtpChargeDate.Leave

        Try

            If mblnCalculating Or mblnControlRateTaxCalc Then Exit Sub
            findTaxRate()
            computeTaxAmount()

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".dtChargeDate_Leave", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Button rights depend on whether the date is before the reference date. The recalculation
    ''' here only matters when today's and future rates differ; mdblTaxRate for a past date is
    ''' refreshed only when the picker is left.
    ''' </summary>
    Private Sub dtpChargeDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpChargeDate.ValueChanged

        Try
            If mblnLoaded = False Then Exit Sub

            setOtherChargesButtonSecurity()

            If AppState.OutputAmount01 <> AppState.OutputAmount02 Then
                computeTaxAmount()
            End If

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".dtpChargeDate_ValueChanged", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies chkAll's state to column 0 of every row; CInt of CheckState gives 0 for Unchecked, 1
    ''' for Checked and 2 for Indeterminate.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.EventArgs) Handles chkAll.CheckedChanged

        Try
            If mintCheckedChanging <> 0 Then Exit Sub

            SalesHelpers.SetColumnChecked(dgOtherCharges, CInt(chkAll.CheckState), 0)
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".chkAll_CheckedChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub txtRate_KeyPress(ByVal pobjSender As System.Object, ByVal pobjEventArgs As KeyPressEventArgs) Handles txtRate.KeyPress

        Try

            pobjEventArgs.Handled = SalesHelpers.IsNumericKeyAllowed(pobjEventArgs.KeyChar, txtRate, True, False)

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".txtRate_KeyPress", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' A typed rate always recalculates as rate times quantity instead of asking BuildSchedule.
    ''' </summary>
    Private Sub txtRate_TextChanged(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.EventArgs) Handles txtRate.TextChanged

        Try
            If mblnCalculating Or mblnControlRateTaxCalc Then Exit Sub

            mblnControlTotalAmountCalc = True

            computeTaxAmount()

            mblnControlTotalAmountCalc = False

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".txtRate_TextChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub QtyTextBox_KeyPress(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.Windows.Forms.KeyPressEventArgs) Handles QtyTextBox.KeyPress

        Try

            pobjEventArgs.Handled = SalesHelpers.IsNumericKeyAllowed(pobjEventArgs.KeyChar, QtyTextBox, False, False)

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".QtyTextBox_KeyPress", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Uses BuildSchedule unless the rate was changed from the charge type default; afterwards it
    ''' records the remark so btnADD can tell whether the user edited it.
    ''' </summary>
    Private Sub QtyTextBox_TextChanged(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.EventArgs) Handles QtyTextBox.TextChanged

        Try
            If mblnCalculating Or mblnControlRateTaxCalc Then Exit Sub

            If txtRate.Tag <> txtRate.Text Then
                mblnControlTotalAmountCalc = True
            End If

            computeTaxAmount()
            mblnControlTotalAmountCalc = False
            mstrRemark = Me.txtRemark.Text

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".QtyTextBox_TextChanged", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The charge-type list depends on the category, so it is reloaded after load; during load
    ''' fillOtherChargesInfo loads it itself.
    ''' </summary>
    Private Sub cboCategory_SelectedIndexChanged(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.EventArgs) Handles cboCategory.SelectedIndexChanged

        Try
            If mblnLoaded = False Then Exit Sub
            fillChargeTypeCombo()
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".cboCategory_SelectedIndexChanged", ex.Message, "")
        End Try

    End Sub

    ''OtherCharges Unit Name Change
    Private Sub cboUnitName_SelectedIndexChanged(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.EventArgs) Handles cboUnitName.SelectedIndexChanged
        Dim cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader = Nothing
        cmd = Nothing

        Try
            Dim strQuery As String
            Dim dr As UnitItem

            ' Reads RegID, name, arrival and departure for the selected unit, then rebuilds the
            ' picker range from those dates. It returns while cboUnitName is being filled.
            If AppState.IsLoadingLayout = True Then Exit Sub
            If cboUnitName.SelectedIndex < 0 Then Exit Sub

            dr = CType(cboUnitName.Items(cboUnitName.SelectedIndex), UnitItem)
            If dr.UnitType() = 1 Then
                ' For the header, MorningArr is 1 when the actual arrival time is midnight while
                ' ArrDate has a time part; for occupancy units it is 1 when the occupancy arrival
                ' time is exactly midnight. Guest rows have no such column, so mblnMorningArrival
                ' keeps its earlier value.
                strQuery = "SELECT rh.RegID,rh.Name,rh.ArrDate,rh.DepDate, convert(bit,(CASE WHEN CAST(rH.actualArrTime AS TIME) = '00:00:00.0000000' AND CAST(rH.ArrDate AS TIME) != '00:00:00.0000000' THEN 1 else 0 end)) as MorningArr" _
                         & " FROM REGHDR rh WITH(NOLOCK) WHERE rh.RegID IN (" & dr.UnitId() & ")"
            ElseIf dr.UnitType() = 2 Then
                strQuery = "SELECT ud.RegID,ud.unitName AS Name,ud.SingleArrDate AS ArrDate,ud.SingleDepDate AS DepDate,convert(bit,(CASE WHEN ud.OccupancyArrTime IS not null AND ud.OccupancyArrTime='00:00:00.0000000' THEN 1 else 0 end)) as MorningArr" _
                         & " FROM vw_unit_SingleDet ud WITH(NOLOCK) WHERE ud.RegID IN (" & dr.UnitId() & ")"
            Else
                strQuery = "SELECT rh.RegID,rh.MGName AS Name,rh.ArrDate,rh.DepDate" _
                         & " FROM vw_guestArrDep rh WITH(NOLOCK) WHERE rh.RegID IN (" & dr.UnitId() & ")"
            End If

            cmd = New SqlClient.SqlCommand
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strQuery

                reader = .ExecuteReader

            End With

            If reader.HasRows Then
                ' If several rows come back, the values from the last row are kept.
                While reader.Read

                    mintUnitRegID = CInt(reader("RegID"))
                    txtGuestName.Text = CStr(reader("Name"))
                    mdtArrDateFrom = CDate(reader("ArrDate"))
                    mdtDepDateTo = CDate(reader("DepDate"))

                    If dr.UnitType() = 1 Or dr.UnitType() = 2 Then
                        mblnMorningArrival = CBool(reader("MorningArr"))
                    End If

                End While
            End If

            reader.Close()

            ' Runs after the reader is closed and the new stay dates are stored, because the date
            ' range is built from them.
            fillChargeDateCombo()

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".cboUnitName_SelectedIndexChanged", ex.Message, "")
        Finally
            If reader IsNot Nothing Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If
            If cmd IsNot Nothing Then
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Puts AppState.MessageTokenOne into the guest label and AppState.AppName into the unit label
    ''' in place of their placeholder tokens.
    ''' </summary>
    Private Sub setLabelCaptions()
        Try
            lblGuestName.Text = Replace(lblGuestName.Text, "#Guest#", AppState.MessageTokenOne)
            lblUnitName.Text = Replace(lblUnitName.Text, "#Unit#", AppState.AppName)
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".setLabelCaptions", ex.Message, "")
        End Try
    End Sub

    Private Sub txtTotalAmount_Keypress(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtTotalAmount.KeyPress

        Try

            pobjEventArgs.Handled = SalesHelpers.IsNumericKeyAllowed(pobjEventArgs.KeyChar, txtTotalAmount, True, False)

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".txtTotalAmount_Keypress", ex.Message, "")
        End Try
    End Sub

#Region "Validation"
    ''' <summary>
    ''' An empty total is allowed; non-numeric text is cleared and focus goes back to the box.
    ''' </summary>
    Private Sub txtTotalAmount_Leave(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.EventArgs) Handles txtTotalAmount.Leave

        Try

            If txtTotalAmount.Text = "" Then Exit Sub
            If Not IsNumeric(txtTotalAmount.Text) Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(303, "Invalid number."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtTotalAmount.Text = ""
                txtTotalAmount.Focus()
            End If

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".txtTotalAmount_Leave", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles LostFocus. mblnLoaded is cleared while the total is reformatted so that
    ''' txtTotalAmount_TextChanged does not run a back-calculation from its own reformat; Finally
    ''' restores the flag.
    ''' </summary>
    Private Sub txtTotalAmount_Validated(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.EventArgs) Handles txtTotalAmount.LostFocus
        Dim blnOK As Boolean = mblnLoaded

        Try

            mblnLoaded = False

            txtTotalAmount.Text = Format(Val(txtTotalAmount.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".txtTotalAmount_Validated", ex.Message, "")
        Finally
            mblnLoaded = blnOK
        End Try
    End Sub

    ''' <summary>
    ''' Works backwards from a typed total to the rate, amount and tax, using the same date rule for
    ''' the tax percentage as computeTaxAmount. For example, a total of 106 at 6 percent with
    ''' quantity 2 gives a rate of 100*106/106/2=50.000, an amount of 100.000 and a tax of 6.000.
    ''' </summary>
    Private Sub txtTotalAmount_TextChanged(ByVal pobjSender As System.Object, ByVal pobjEventArgs As System.EventArgs) Handles txtTotalAmount.TextChanged
        If Not mblnLoaded Or mblnControlRateTaxCalc Or Not mblnChargeTypeReady Or mblnCalculating Then Exit Sub

        Dim blnOK As Boolean = mblnLoaded
        Dim dblVATRate As Double
        Dim dblNetTotal As Double = 0.0
        dblVATRate = 0.0

        Try
            ' Clearing mblnLoaded makes the computeTaxAmount calls raised by the writes below
            ' return at once, so the derived figures are not calculated again.
            mblnLoaded = False

            dblNetTotal = Val(txtTotalAmount.Text)

            If chkTaxCount.Checked = False Then
                dblVATRate = 0.0
            ElseIf dtpChargeDate.Value.Date = AppState.ReferenceDate Then
                dblVATRate = AppState.OutputAmount01
            ElseIf dtpChargeDate.Value.Date > AppState.ReferenceDate Then
                dblVATRate = AppState.OutputAmount02
            ElseIf dtpChargeDate.Value.Date < AppState.ReferenceDate Then
                dblVATRate = mdblTaxRate
            End If

            ' With no tax, the whole total becomes the amount and the rate is total divided by
            ' quantity; Exit Sub inside Try still runs Finally, which restores mblnLoaded.
            If dblVATRate <= 0.0 Then
                txtAmount.Text = Format(Val(txtTotalAmount.Text), "##,##0.000")
                txtRate.Text = Format(Val(txtAmount.Text) / Val(QtyTextBox.Text), "##,##0.000")
                Exit Sub
            End If

            dblNetTotal = CDbl(Format(Val(txtTotalAmount.Text), "##,##0.000"))

            txtRate.Text = Format((100 * dblNetTotal) / (dblVATRate + 100) / Val(QtyTextBox.Text), "##,##0.000")
            txtAmount.Text = Format(Val(txtRate.Text) * Val(QtyTextBox.Text), "##,##0.000")
            ' The tax is the remainder after the rounded amount, so amount plus tax always equals
            ' the rounded total.
            txtTaxAmount.Text = Format(dblNetTotal - Val(txtAmount.Text), "##,##0.000")

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".txtTotalAmount_TextChanged", ex.Message, "")
        Finally
            mblnLoaded = blnOK
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Called after load, on each date change and for grid rows without a source, so the buttons
    ''' follow the current date and the user's rights.
    ''' </summary>
    Private Sub setOtherChargesButtonSecurity()

        Try

            ' Each button needs its own right: AddChargeRight, UpdateChargeRight or
            ' DeleteChargeRight. For dates before ReferenceDate it also needs the matching BackDated
            ' right to equal 1.
            If AppState.AddChargeRight = 1 Then
                btnAdd.Enabled = True
                If AppState.AddBackDatedChargeRight <> 1 Then
                    If dtpChargeDate.Value < AppState.ReferenceDate Then
                        btnAdd.Enabled = False
                    End If
                End If
            Else
                btnAdd.Enabled = False
            End If

            If AppState.UpdateChargeRight = 1 Then
                btnUpdate.Enabled = True
                If AppState.UpdateBackDatedChargeRight <> 1 Then
                    If dtpChargeDate.Value < AppState.ReferenceDate Then
                        btnUpdate.Enabled = False
                    End If
                End If
            Else
                btnUpdate.Enabled = False
            End If

            If AppState.DeleteChargeRight = 1 Then
                btnDelete.Enabled = True
                If AppState.DeleteBackDatedChargeRight <> 1 Then
                    If dtpChargeDate.Value < AppState.ReferenceDate Then
                        btnDelete.Enabled = False
                    End If
                End If
            Else
                btnDelete.Enabled = False
            End If

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".setOtherChargesButtonSecurity", ex.Message, "")
        End Try
    End Sub
End Class
