' Edits a discount on a booking's charge totals, entered either as a percentage or as an amount
' over the charge components ticked in four checkboxes, and saves it. The caller sets DiscountType
' and the key properties, then calls ShowTotals, which fills the totals and the starting discount
' and opens the dialog. During that call, Load ticks the boxes from the four-character mask in
' mstrChargeType and picks the input mode. Once mblnOnLoad is True, changes to the boxes or to the
' active discount field run mCalTotalAmount, which derives the other discount field and the net
' total. OK checks the configured caps and rebuilds the mask. For type "C" it may spread the
' discount over t_Res_Rent_Adj rows through pUpdateCopayer before FormClosed saves through
' BillingRepository; for any other type it hands the values back to ReservationForm.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Public Class DiscountDialog

    ''' <summary>
    ''' Captured when the form is constructed; it prefixes every error report raised from this
    ''' dialog.
    ''' </summary>
    Dim mstrFormCaption As String = p_FormCaption

    ''' <summary>
    ''' Compared only against "C". That value takes the application defaults on open, asks about
    ''' co-payers on OK and saves in FormClosed. Anything else, including Nothing, reads its
    ''' starting values from ReservationForm and writes them back there.
    ''' </summary>
    Public DiscountType As String

    ''' <summary>
    ''' Four-character mask with one position per checkbox, in the order rent, other charges,
    ''' occupancy tax, sales tax. A ticked position holds R, O, C or S and an unticked one holds
    ''' "-"; for example "R-C-" ticks rent and occupancy tax. pSel_ISP_Tran_Type reads it,
    ''' btnOK_Click rebuilds it, and it is saved or handed back as the charge type.
    ''' </summary>
    Dim mstrChargeType As String

    ''' <summary>
    ''' Starts True, and only Cancel clears it. ShowTotals returns it, and FormClosed saves only
    ''' while it is True.
    ''' </summary>
    Dim mblnOK As Boolean = True
    ''' <summary>
    ''' Gate for the checkbox and text-change handlers: while it is False they return at once, so
    ''' filling fields in ShowTotals and Load does not start a recalculation. Load raises it as its
    ''' last step, and the checkbox handlers drop it briefly while re-ticking a box.
    ''' </summary>
    Dim mblnOnLoad As Boolean = False

    ''' <summary>
    ''' Set True by mCalTotalAmount whenever it rejects the current input. Each checkbox handler
    ''' clears it before calling mCalTotalAmount, then re-checks its own box if it was set.
    ''' </summary>
    Dim oChargeTypeOcc As Object = False

    ''' <summary>
    ''' Set through PeriodId. FormClosed passes it to SalesHelpers.LoadRangeByKey and to
    ''' SavePaymentRecord.
    ''' </summary>
    Dim mintDebtor1Key As Integer

    ''' <summary>
    ''' Set through LineNumber; it is only passed on to SavePaymentRecord.
    ''' </summary>
    Dim mintDebtorType As Integer
    ''' <summary>
    ''' Set through DiscountScope. In FormClosed, 1 and 2 choose how the payment entry is looked up,
    ''' and any other value skips the lookup.
    ''' </summary>
    Dim mintDebtorKey As Integer

    ''' <summary>
    ''' Set through EntryDate; passed to SavePaymentRecord.
    ''' </summary>
    Dim mmyTransDate As Date

    Dim mstrRemark As String
    ''' <summary>
    ''' Set through RecordId: the reservation display number that scopes the queries in
    ''' pUpdateCopayer.
    ''' </summary>
    Dim mintResNo As Integer
    ''' <summary>
    ''' Set through Quantity; it divides the discount amount into a per-unit figure in
    ''' pUpdateCopayer.
    ''' </summary>
    Dim mintResComponentnNo As Integer
    ''' <summary>
    ''' Fills the read-only totals and loads the discount state, then shows the dialog modally. Type
    ''' "C" takes the application defaults with a blank remark; any other type restores the last
    ''' values kept on ReservationForm. Returns mblnOK, or False if setup throws.
    ''' </summary>
    Public Function ShowTotals(ByVal dbTotalOccupancyChargeAmt As Double, _
                            ByVal dbTotalOccupancyTaxAmt As Double, _
                            ByVal dbTotalRentAmt As Double, _
                            ByVal dbOtherCharges As Double, _
                            ByVal dbSalesTax As Double, _
                            ByVal dbTotalOtherChargesAmt As Double, _
                            ByVal dbDiscAmount As Double) As Boolean
        Try
            ' Lowered before the text boxes are filled, so their TextChanged handlers skip
            ' mCalTotalAmount until Load has finished.
            Me.mblnOnLoad = False
            ' These six fields feed mCalTotalAmount and pSel_ISP_Tran_Type_Charge, which read them
            ' back with Val.
            txtTotalOccupancyChargeAmt.Text = Format(dbTotalOccupancyChargeAmt, AppState.AmountFormat)
            txtTotalOccupancyTaxAmt.Text = Format(dbTotalOccupancyTaxAmt, AppState.AmountFormat)
            txtTotalRentAmt.Text = Format(dbTotalRentAmt, AppState.AmountFormat)
            txtOtherCharges.Text = Format(dbOtherCharges, AppState.AmountFormat)
            txtSalesTax.Text = Format(dbSalesTax, AppState.AmountFormat)
            txtTotalOtherChargesAmt.Text = Format(dbTotalOtherChargesAmt, AppState.AmountFormat)

            If DiscountType = "C" Then
                txtDiscountPercentage.Text = ""
                txtDiscountAmount.Text = Format(0, AppState.AmountFormat)
            Else
                ' Pairs with SetAmount1 in btnOK_Click, so a non-C dialog reopens with the
                ' percentage last confirmed there.
                txtDiscountPercentage.Text = My.Forms.ReservationForm.GetAmount1()
                txtDiscountAmount.Text = Format(dbDiscAmount, AppState.AmountFormat)
            End If

            If DiscountType = "C" Then
                ' The default mask must be at least four characters long, because
                ' pSel_ISP_Tran_Type reads four positions.
                mstrChargeType = AppState.PreviewText
            Else
                ' Returns the mask stored by SetText1 in btnOK_Click. A string shorter than four
                ' characters makes pSel_ISP_Tran_Type report an error and stop before it sets the
                ' remaining boxes and the mode.
                mstrChargeType = My.Forms.ReservationForm.GetText1()
            End If

            If DiscountType = "C" Then
                ' Enables the percentage field according to the default mode. Load later resets
                ' both fields from the radio buttons through mcalForeColor.
                txtDiscountPercentage.Enabled = AppState.DefaultDiscountIsPercent
                txtRemarkDiscount.Text = ""
            Else
                txtDiscountPercentage.Enabled = My.Forms.ReservationForm.GetFlag2()
                txtRemarkDiscount.Text = My.Forms.ReservationForm.GetText2()
            End If
            ' Computes the net total from the discount just loaded, before the dialog becomes
            ' visible.
            pSel_ISP_Tran_Type_Charge()

            ' Blocks until the dialog closes. Load runs inside this call, and OK, Cancel and
            ' FormClosed all finish before mblnOK is read below.
            Me.ShowDialog()

            ShowTotals = Me.mblnOK
        Catch ex As Exception
            AppState.HandleError(mstrFormCaption & ", Error: ", ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Net total = rent total + other-charges total − discount amount; for example 300 + 40 − 25 =
    ''' 315. It reads txtTotalRentAmt and txtTotalOtherChargesAmt, not the component fields that
    ''' mCalTotalAmount sums.
    ''' </summary>
    Private Sub pSel_ISP_Tran_Type_Charge()
        Try
            txtTotalAmt.Text = Format(Val(txtTotalRentAmt.Text) + Val(txtTotalOtherChargesAmt.Text) - Val(txtDiscountAmount.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(mstrFormCaption & ", Error: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Attaches the shared numeric key filter to both discount fields. Load calls it through
    ''' pEnableProperty.
    ''' </summary>
    Private Sub pSetNumberKeyPress()
        AddHandler CType(txtDiscountPercentage, System.Windows.Forms.Control).KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress
        AddHandler CType(txtDiscountAmount, System.Windows.Forms.Control).KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress

    End Sub
    ''' <summary>
    ''' Applies mstrChargeType to the four checkboxes by position and sets the mode radio buttons.
    ''' It runs during Load while mblnOnLoad is False, so ticking the boxes here starts no
    ''' recalculation.
    ''' </summary>
    Private Sub pSel_ISP_Tran_Type()
        Try
            Dim intCtr As Integer
            Dim cChargeType As Char
            For intCtr = 0 To 3
                ' Reading a position past the end of a string shorter than four characters throws.
                ' The catch below then reports the error, and the later boxes and the radio
                ' buttons stay unset.
                cChargeType = mstrChargeType(intCtr)
                Select Case intCtr
                    Case 0
                        ' Only the exact letter for the position ticks the box; any other
                        ' character, such as "-", clears it.
                        If cChargeType = "R" Then
                            chkRent.Checked = True
                        Else
                            chkRent.Checked = False
                        End If
                    Case 1
                        If cChargeType = "O" Then
                            chkOtherCharges.Checked = True
                        Else
                            chkOtherCharges.Checked = False
                        End If
                    Case 2
                        If cChargeType = "C" Then
                            chkOccupancyTax.Checked = True
                        Else
                            chkOccupancyTax.Checked = False
                        End If
                    Case 3
                        If cChargeType = "S" Then
                            chkSalesTax.Checked = True
                        Else
                            chkSalesTax.Checked = False
                        End If
                End Select
            Next
            If DiscountType = "C" Then
                ' Type C takes the application's default mode. Other types take the flag stored by
                ' SetFlag2 in btnOK_Click.
                rdbtnPercentage.Checked = IIf(AppState.DefaultDiscountIsPercent, True, False)
            Else
                rdbtnPercentage.Checked = IIf(My.Forms.ReservationForm.GetFlag2(), True, False)
            End If
            ' Setting the second button explicitly keeps the pair opposite whatever state they had
            ' before.
            rdbtnAmount.Checked = Not rdbtnPercentage.Checked

            ' Called directly so the editable field matches the mode even when neither Checked
            ' value changed and so no CheckedChanged event fired.
            mcalForeColor()
        Catch ex As Exception
            AppState.HandleError(mstrFormCaption & ", Error: ", ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Sums the ticked components into a base, checks the input against it, then derives whichever
    ''' discount field is not being edited and refreshes the net total. For example, with occupancy
    ''' charge 200 and other charges 50 ticked the base is 250: 10 percent yields an amount of
    ''' 25.00, and an amount of 25 yields 10.00 percent. Writing the derived field does not loop
    ''' back here, because each TextChanged handler recalculates only in its own mode.
    ''' </summary>
    Private Sub mCalTotalAmount()
        Try
            Dim dbTotalAmount As Double = 0
            If chkRent.Checked = True Then
                ' The rent box adds the occupancy charge total, not txtTotalRentAmt.
                dbTotalAmount = dbTotalAmount + Val(txtTotalOccupancyChargeAmt.Text)
            End If

            If chkOtherCharges.Checked = True Then
                dbTotalAmount = dbTotalAmount + Val(txtOtherCharges.Text)
            End If

            If chkOccupancyTax.Checked = True Then
                dbTotalAmount = dbTotalAmount + Val(txtTotalOccupancyTaxAmt.Text)
            End If

            If chkSalesTax.Checked = True Then
                dbTotalAmount = dbTotalAmount + Val(txtSalesTax.Text)
            End If

            ' A base of zero or less, for example with every box cleared, is rejected before any
            ' division takes place.
            If dbTotalAmount <= 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(331, "Invalid entry. There must be no price that to be calculate."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                oChargeTypeOcc = True
                txtDiscountAmount.Text = Format(0, AppState.AmountFormat)
                Exit Sub
            End If

            ' The 100 percent limit is tested in both modes. In percentage mode, zeroing the field
            ' fires txtDiscountPercentage_TextChanged, which runs this method again with 0 and
            ' clears the amount.
            If Val(txtDiscountPercentage.Text) > 100 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(332, "Invalid entry. Discount Percentage must be between 1 - 100."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                oChargeTypeOcc = True
                txtDiscountPercentage.Text = Format(0, AppState.AmountFormat)
                Exit Sub
            Else
                If rdbtnPercentage.Checked = True Then
                Else
                    ' In amount mode the amount may equal the base but not exceed it: with a base
                    ' of 250, 250 is accepted (100 percent) and 250.01 is rejected.
                    If Val(txtDiscountAmount.Text) > dbTotalAmount Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetText(332, "Invalid entry. Discount Amount must be between 0 - total amount."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        oChargeTypeOcc = True
                        txtDiscountAmount.Text = Format(0, AppState.AmountFormat)
                        Exit Sub
                    End If
                End If
            End If

            If rdbtnPercentage.Checked = True Then
                ' Amount = base × percentage / 100; for example 250 × 10 / 100 = 25.00.
                txtDiscountAmount.Text = Format(dbTotalAmount * Val(txtDiscountPercentage.Text) / 100, AppState.AmountFormat)
            Else
                ' Percentage = 100 × amount / base; for example 100 × 25 / 250 = 10.00.
                txtDiscountPercentage.Text = Format(100 * Val(txtDiscountAmount.Text) / dbTotalAmount, AppState.AmountFormat)
            End If
            pSel_ISP_Tran_Type_Charge()
        Catch ex As Exception
            AppState.HandleError(mstrFormCaption & ", Error: ", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Load-time setup. The first line's enable state is overridden by mcalForeColor at the end of
    ''' pSel_ISP_Tran_Type, unless that method throws before reaching it. The checkbox captions take
    ''' the first 16 characters of two AppState values.
    ''' </summary>
    Private Sub pEnableProperty()
        txtDiscountAmount.Enabled = Not txtDiscountPercentage.Enabled
        chkOccupancyTax.Text = Mid(AppState.ExportFileName, 1, 16)
        chkSalesTax.Text = Mid(AppState.ImportFileName, 1, 16)
        pSetNumberKeyPress()
        pSel_ISP_Tran_Type()
    End Sub

    ''' <summary>
    ''' Brings the dialog to the front each time it is activated.
    ''' </summary>
    Private Sub DiscountDialog_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub
    ''' <summary>
    ''' Saves a type C discount when the dialog closes with mblnOK set, then resets DiscountType. A
    ''' payment entry is confirmed only when the amount text differs from the value held in its Tag.
    ''' How the keys for that entry are found depends on DiscountScope.
    ''' </summary>
    Private Sub DiscountDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim objRnt As BillingRepository = Nothing
        Dim introomkey As Integer = 0
        Dim intdebkey As Integer = 0
        ' Stays False unless a confirmation runs below; it is passed to SavePaymentRecord as it
        ' stands.
        Dim blnpmtexi As Boolean = False
        Try
            objRnt = New BillingRepository

            If DiscountType = "C" And mblnOK = True Then
                If txtDiscountAmount.Text <> txtDiscountAmount.Tag Then
                    ' Scope 1 looks up by PeriodId. Both key variables start at 0, so the
                    ' confirmation runs only if LoadRangeByKey leaves a positive room key.
                    If mintDebtorKey = 1 Then
                        SalesHelpers.LoadRangeByKey(mintDebtor1Key, introomkey, intdebkey)
                        If introomkey > 0 Then
                            blnpmtexi = SalesHelpers.ConfirmPaymentEntry(Val(txtDiscountAmount.Text), introomkey, -1)
                        End If
                    ElseIf mintDebtorKey = 2 Then
                        ' Scope 2 seeds the room key with PeriodId and passes -1 as the first key.
                        ' The confirmation needs both keys to be positive and is made against the
                        ' debtor key.
                        introomkey = mintDebtor1Key
                        SalesHelpers.LoadRangeByKey(-1, introomkey, intdebkey)
                        If introomkey > 0 And intdebkey > 0 Then
                            blnpmtexi = SalesHelpers.ConfirmPaymentEntry(Val(txtDiscountAmount.Text), -1, intdebkey)
                        End If
                    End If
                End If
                ' The amount is passed through AmountFormat before conversion, so the stored value
                ' carries the same rounding as the displayed one.
                objRnt.SetAmountPaid(CDbl(Format(Val(txtDiscountAmount.Text), AppState.AmountFormat)))
                objRnt.SetAmountDue(Val(txtDiscountPercentage.Text))
                objRnt.SetCustomerName(mstrChargeType)
                objRnt.SetIsEnabled(rdbtnPercentage.Checked)
                objRnt.SetCustomerNote(txtRemarkDiscount.Text)
                ' Runs whether or not a payment entry was confirmed above.
                objRnt.SavePaymentRecord(mintDebtor1Key, mintDebtorType, mmyTransDate, mintDebtorKey, blnpmtexi)


            End If

            ' Cleared on every close, so the caller must set DiscountType before each ShowTotals.
            ' Left unset, it compares unequal to "C" and takes the ReservationForm path.
            DiscountType = Nothing
        Catch ex As Exception
            AppState.HandleError(mstrFormCaption & ", Error: ", ex.Message, "")
        Finally
            objRnt = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Runs inside ShowDialog, after ShowTotals has filled the fields. The handlers stay gated
    ''' until pEnableProperty has applied the mask and the mode.
    ''' </summary>
    Private Sub DiscountDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.mblnOnLoad = False

            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome
            ' Above 96 DPI, a negative padding is applied to the content of the main and remark
            ' headers.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                With hgMain.StateCommon.HeaderPrimary.Content
                    .Padding = New Padding(-1, -2, -1, -2)
                End With

                With hgRemark.StateCommon.HeaderPrimary.Content
                    .Padding = New Padding(-1, -2, -1, -2)
                End With

            End If
            pEnableProperty()
            Me.mblnOnLoad = True

        Catch ex As Exception
            AppState.HandleError(mstrFormCaption & ", Error: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Checks the caps and rebuilds the mask. It then either hands the values to ReservationForm
    ''' or, for type C, may run pUpdateCopayer. The dialog closes only on a path that reaches Close.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim MsgBoxResult As MsgBoxResult
        Try
            ' Configured caps. The percentage may not exceed AppState.MaxDiscountPercent. The amount
            ' may not exceed AppState.MaxDiscountAmount unless that value is zero or less, which
            ' leaves the amount uncapped. A breach zeroes both fields and keeps the dialog open.
            If Val(txtDiscountPercentage.Text) > AppState.MaxDiscountPercent Then
                zaldetiaMsgBox.Show("Invalid entry. Discount Percentage must not be more than " & AppState.MaxDiscountPercent & ".", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtDiscountPercentage.Text = Format(0, AppState.AmountFormat)
                txtDiscountAmount.Text = Format(0, AppState.AmountFormat)
                Exit Sub
            End If

            If Val(txtDiscountAmount.Text) > AppState.MaxDiscountAmount And AppState.MaxDiscountAmount > 0 Then
                zaldetiaMsgBox.Show("Invalid entry. Discount Amount must not be more than " & Format(AppState.MaxDiscountAmount, AppState.AmountFormat) & " " & AppState.LocalCurrency & ".", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtDiscountAmount.Text = Format(0, AppState.AmountFormat)
                txtDiscountPercentage.Text = Format(0, AppState.AmountFormat)
                Exit Sub
            End If

            mblnOK = True
            ' Rebuilt in the same order that pSel_ISP_Tran_Type reads; for example, rent and sales
            ' tax ticked give "R--S".
            mstrChargeType = ""
            mstrChargeType = mstrChargeType & IIf(chkRent.Checked = True, "R", "-")
            mstrChargeType = mstrChargeType & IIf(chkOtherCharges.Checked = True, "O", "-")
            mstrChargeType = mstrChargeType & IIf(chkOccupancyTax.Checked = True, "C", "-")
            mstrChargeType = mstrChargeType & IIf(chkSalesTax.Checked = True, "S", "-")

            If DiscountType = "C" Then
                MsgBoxResult = zaldetiaMsgBox.Show(MessageCatalog.GetText(333, "Update co-payers portion of discount?") & vbNewLine & _
                                  " Yes - to update co-payers portion of discount and the master settings for discount." & vbNewLine _
                                  & " No - to update only master settings for Discount." & vbNewLine _
                                  & MessageCatalog.GetText(334, "Press 'Cancel' to continue amend the remark"), AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                ' Cancel in this prompt keeps the dialog open with the entered values, so the
                ' remark can still be changed.
                If MsgBoxResult = vbCancel Then
                    Exit Sub
                Else
                    ' Yes writes the co-payer rows before Close, so they are in place before
                    ' FormClosed saves. No keeps mblnOK set, so FormClosed saves only the
                    ' master settings.
                    If MsgBoxResult = vbYes Then
                        ' Yes also copies the amount into GuestFolioForm2's discount field.
                        My.Forms.GuestFolioForm2.txtDiscountAmount.Text = Format(Val(txtDiscountAmount.Text), AppState.AmountFormat)
                        Me.pUpdateCopayer()
                    Else
                        mblnOK = True
                    End If
                End If
            Else
                ' Each setter here pairs with a getter read by ShowTotals or pSel_ISP_Tran_Type,
                ' so the next non-C dialog restores these values.
                My.Forms.ReservationForm.txtDiscountAmount.Text = Format(Val(txtDiscountAmount.Text), AppState.AmountFormat)
                My.Forms.ReservationForm.SetAmount1(Val(txtDiscountPercentage.Text))
                My.Forms.ReservationForm.SetText1(mstrChargeType)
                My.Forms.ReservationForm.SetFlag2(rdbtnPercentage.Checked)
                My.Forms.ReservationForm.SetText2(txtRemarkDiscount.Text)
            End If
            ' Close raises FormClosed, which saves only for type C.
            Me.Close()

        Catch ex As Exception
            AppState.HandleError(mstrFormCaption & ", Error: ", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Writes a per-row discount into t_Res_Rent_Adj for the reservation whose display number is
    ''' RecordId, then records the remark through pInsert_ISP_Disc_Remark. It works in three passes,
    ''' over rows billed to key 1, to key 3, and to keys above 3. A row qualifies only if it is in
    ''' the invoice, is not a deposit, is not void and still has RCA_ISP_Trans_No -1.
    ''' </summary>
    Private Sub pUpdateCopayer()
        Dim objCmd As SqlCommand = Nothing
        Dim objDR As SqlDataReader = Nothing
        Dim strList As Dictionary(Of String, String)
        Dim dbComponentAmt As Double = 0
        Dim dbDiscPerUnit As Double = 0
        Dim dbDiscPerc As Double = 0
        Dim strSQL As String
        Dim intRetVal As Integer
        Try
            objCmd = New SqlCommand
            strList = New Dictionary(Of String, String)

            ' Starting values. A row with no positive price keeps the per-unit figure computed
            ' here or left by an earlier row.
            dbDiscPerc = Val(txtDiscountPercentage.Text)
            ' Per-unit amount = discount amount / Quantity; for example 60 / 3 = 20. With a
            ' Quantity of 0 this Double division gives Infinity (NaN for a zero amount) instead of
            ' throwing.
            dbDiscPerUnit = Val(txtDiscountAmount.Text) / mintResComponentnNo

            strSQL = " select RCA_nights_Key, RCA_nights_Period_Key, RCA_List_Order, RCA_Unit_Price, RCA_Discount_Price, RCA_Final_Price from t_Res_Rent_Adj  " & _
                     " where RCA_Incl_in_Inv_IND = 1  and RCA_ISP_Bill_To_key = 1 " & _
                     " and RCA_ISP_Trans_No = -1 and RCA_Show_Deposit_IND = 0 " & _
                     " and RCA_Void_IND = 0 and RCA_Nights_Key in (select Rcp_Nights_Key from t_res_comp where Rcp_res_key in ( select Res_key from t_res where Res_disp_No = @ResNo) )" & _
                     " order by 1, 2, 3 "
            With objCmd
                .Parameters.Clear()
                .Parameters.AddWithValue("@ResNo", mintResNo)
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                ' Rows come back ordered by nights key, then period key, then list order.
                objDR = .ExecuteReader()
            End With

            If objDR.HasRows Then
                Do While objDR.Read

                    ' Any ticked box makes the component amount equal the row's RCA_Final_Price.
                    ' With no box ticked it stays 0, and the row gets a 0 percentage.
                    If chkRent.Checked Then
                        dbComponentAmt = objDR.Item("RCA_Final_Price")
                    End If

                    If chkOccupancyTax.Checked Then
                        dbComponentAmt = objDR.Item("RCA_Final_Price")
                    End If

                    If chkOtherCharges.Checked Then
                        dbComponentAmt = objDR.Item("RCA_Final_Price")
                    End If


                    If chkSalesTax.Checked Then
                        dbComponentAmt = objDR.Item("RCA_Final_Price")
                    End If



                    If dbComponentAmt > 0 Then

                        ' Percentage mode: unit discount = price × percentage / 100, for example
                        ' 120 × 10 / 100 = 12. Amount mode keeps the per-unit figure and derives
                        ' the percentage, for example 100 × 20 / 80 = 25.
                        If rdbtnPercentage.Checked Then
                            dbDiscPerc = Val(txtDiscountPercentage.Text)
                            dbDiscPerUnit = dbComponentAmt * dbDiscPerc / 100
                        Else
                            dbDiscPerc = 100 * dbDiscPerUnit / dbComponentAmt
                        End If
                    Else
                        ' With no positive price the percentage written is 0, while dbDiscPerUnit
                        ' keeps whatever the previous row or the initial division left.
                        dbDiscPerc = 0
                    End If

                    ' The update matches on RCA_nights_Key alone, so every row sharing that key
                    ' changes, whatever its period or bill-to key. Setting RCA_ISP_Trans_No to
                    ' Reference takes those rows out of the -1 filter used by the later passes,
                    ' unless Reference is -1.
                    strSQL = " update t_Res_Rent_Adj " & _
                             " Set [RCA_ISP_Unit_Disc_Price] = @RCA_ISP_Unit_Disc_Price, " & _
                             "RCA_ISP_Disc_Pcent = @RCA_ISP_Disc_Pcent, " & _
                             "RCA_ISP_Trans_No = @RCA_ISP_Trans_No " & _
                             "Where RCA_nights_Key = @RCA_nights_Key "
                    strList.Clear()
                    strList.Add("RCA_nights_Key", (objDR.Item("RCA_nights_Key")))
                    strList.Add("RCA_ISP_Unit_Disc_Price", Format(dbDiscPerUnit, AppState.AmountFormat))
                    strList.Add("RCA_ISP_Disc_Pcent", Format(dbDiscPerc, AppState.AmountFormat))
                    strList.Add("RCA_ISP_Trans_No", mstrRemark)

                    ' Runs while the reader is still open; the values are sent as strings
                    ' formatted with AmountFormat.
                    DatabaseModule.ExecuteNonQueryWithParameters(strSQL, strList)

                    ' Reset so the next row starts from 0 before the checkbox tests.
                    dbComponentAmt = 0

                Loop
            End If

            ' Closed before the next ExecuteReader, which cannot run on the connection while this
            ' reader is open unless the connection allows multiple active result sets.
            objDR.Close()

            dbComponentAmt = 0

            ' Second pass: the same filters and per-row arithmetic, for bill-to key 3.
            strSQL = "select RCA_nights_Key,RCA_nights_Period_Key, RCA_List_Order , RCA_Unit_Price, RCA_Discount_Price, RCA_Final_Price from t_res_Rent_Adj " & _
                     "where RCA_Incl_in_Inv_IND = 1  and RCA_ISP_Bill_To_key = 3 " & _
                     " and RCA_ISP_Trans_No = -1 and RCA_Show_Deposit_IND = 0 " & _
                     " and RCA_Void_IND = 0 and RCA_Nights_Key in (select Rcp_Nights_Key from t_res_comp where Rcp_res_key in ( select Res_key from t_res where Res_disp_No = @ResNo) )" & _
                     " order by 1, 2, 3 "
            With objCmd
                .Parameters.Clear()
                .Parameters.AddWithValue("@ResNo", mintResNo)
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                objDR = .ExecuteReader()
            End With

            If objDR.HasRows Then
                Do While objDR.Read
                    If chkRent.Checked Then
                        dbComponentAmt = objDR.Item("RCA_Final_Price")
                    End If


                    If chkOccupancyTax.Checked Then
                        dbComponentAmt = objDR.Item("RCA_Final_Price")
                    End If

                    If chkOtherCharges.Checked Then
                        dbComponentAmt = objDR.Item("RCA_Final_Price")
                    End If


                    If chkSalesTax.Checked Then
                        dbComponentAmt = objDR.Item("RCA_Final_Price")
                    End If


                    If dbComponentAmt > 0 Then

                        If rdbtnPercentage.Checked Then
                            dbDiscPerc = Val(txtDiscountPercentage.Text)
                            dbDiscPerUnit = dbComponentAmt * dbDiscPerc / 100
                        Else
                            dbDiscPerc = 100 * dbDiscPerUnit / dbComponentAmt
                        End If
                    Else
                        dbDiscPerc = 0
                    End If

                    strSQL = " update t_res_Rent_Adj " & _
                             " Set [RCA_ISP_Unit_Disc_Price] = @RCA_ISP_Unit_Disc_Price, " & _
                             "RCA_ISP_Disc_Pcent = @RCA_ISP_Disc_Pcent, " & _
                             "RCA_ISP_Trans_No = @RCA_ISP_Trans_No " & _
                             "Where RCA_nights_Key = @RCA_nights_Key "
                    strList.Clear()
                    strList.Add("RCA_nights_Key", (objDR.Item("RCA_nights_Key")))
                    strList.Add("RCA_ISP_Unit_Disc_Price", Format(dbDiscPerUnit, AppState.AmountFormat))
                    strList.Add("RCA_ISP_Disc_Pcent", Format(dbDiscPerc, AppState.AmountFormat))
                    strList.Add("RCA_ISP_Trans_No", mstrRemark)


                    DatabaseModule.ExecuteNonQueryWithParameters(strSQL, strList)

                    dbComponentAmt = 0
                Loop
            End If
            objDR.Close()
            dbComponentAmt = 0

            ' Third pass: the same steps for bill-to keys above 3.
            strSQL = "select RCA_nights_Key,RCA_nights_Period_Key, RCA_List_Order , RCA_Unit_Price, RCA_Discount_Price, RCA_Final_Price from t_res_Rent_Adj " & _
                     "where RCA_Incl_in_Inv_IND = 1  and RCA_ISP_Bill_To_key >3 " & _
                     " and RCA_ISP_Trans_No = -1 and RCA_Show_Deposit_IND = 0 " & _
                     " and RCA_Void_IND = 0 and RCA_Nights_Key in (select Rcp_Nights_Key from t_res_comp where Rcp_res_key in ( select Res_key from t_res where Res_disp_No = @ResNo) )" & _
                     " order by 1, 2, 3 "
            With objCmd
                .Parameters.Clear()
                .Parameters.AddWithValue("@ResNo", mintResNo)
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                objDR = .ExecuteReader()
            End With


            If objDR.HasRows Then
                Do While objDR.Read
                    If chkRent.Checked Then
                        dbComponentAmt = objDR.Item("RCA_Final_Price")
                    End If

                    If chkOccupancyTax.Checked Then
                        dbComponentAmt = objDR.Item("RCA_Final_Price")
                    End If

                    If chkOtherCharges.Checked Then
                        dbComponentAmt = objDR.Item("RCA_Final_Price")
                    End If


                    If chkSalesTax.Checked Then
                        dbComponentAmt = objDR.Item("RCA_Final_Price")
                    End If


                    If dbComponentAmt > 0 Then

                        If rdbtnPercentage.Checked Then
                            dbDiscPerc = Val(txtDiscountPercentage.Text)
                            dbDiscPerUnit = dbComponentAmt * dbDiscPerc / 100
                        Else
                            dbDiscPerc = 100 * dbDiscPerUnit / dbComponentAmt
                        End If
                    Else
                        dbDiscPerc = 0
                    End If

                    strSQL = " update t_Res_Rent_Adj " & _
                             " Set [RCA_ISP_Unit_Disc_Price] = @RCA_ISP_Unit_Disc_Price, " & _
                                 "RCA_ISP_Disc_Pcent = @RCA_ISP_Disc_Pcent, " & _
                                 "RCA_ISP_Trans_No = @RCA_ISP_Trans_No " & _
                                 "Where RCA_nights_Key = @RCA_nights_Key "
                    strList.Clear()
                    strList.Add("RCA_nights_Key", (objDR.Item("RCA_nights_Key")))
                    strList.Add("RCA_ISP_Unit_Disc_Price", Format(dbDiscPerUnit, AppState.AmountFormat))
                    strList.Add("RCA_ISP_Disc_Pcent", Format(dbDiscPerc, AppState.AmountFormat))
                    strList.Add("RCA_ISP_Trans_No", mstrRemark)

                    DatabaseModule.ExecuteNonQueryWithParameters(strSQL, strList)
                    dbComponentAmt = 0
                Loop
            End If
            objDR.Close()


            ' Records the mask, the mode (1 for percentage, 0 for amount), the trimmed remark and
            ' Reference for the reservation. The procedure returns a status in @RetVal.
            With objCmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure
                .CommandText = "pInsert_ISP_Disc_Remark"
                With .Parameters
                    Call .AddWithValue("@UserKey", AppSettings.ShowParameters)
                    ' Formats the current date and time and converts the text back to a Date,
                    ' which keeps only the parts those two formats include. ApplyTimeOffset then
                    ' shifts it, and it is sent as formatted text.
                    Dim timeobj As Date = Format(Now, AppState.dateFormat) & " " & Format(Now, AppState.ShortTimePattern)
                    timeobj = AppState.ApplyTimeOffset(timeobj)
                    Call .AddWithValue("@UpdateTime", DateFormatting.FormatDate(timeobj, False, True, True) & " " & Format(timeobj, AppState.TimeDisplayFormat))
                    Call .AddWithValue("@ResNo", mintResNo)
                    Call .AddWithValue("@DiscTypeKey", mstrChargeType)
                    Call .AddWithValue("@RemarkDiscDefault", IIf(rdbtnPercentage.Checked = True, 1, 0))
                    Call .AddWithValue("@RemarkDiscExclude", Trim(txtRemarkDiscount.Text))
                    Call .AddWithValue("@DebtorType", mstrRemark)
                    Dim sqlParam As SqlParameter = .AddWithValue("@RetVal", 0)
                    sqlParam.Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                intRetVal = .Parameters("@RetVal").Value
                ' A nonzero status is reported but not thrown, and the row updates already run
                ' above stay in place.
                If intRetVal <> 0 Then
                    AppState.HandleError(mstrFormCaption & " - s " & Err.Source, " ErrValue - " & intRetVal & " / Failed to Insert.", "")
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(mstrFormCaption & ", Error: ", ex.Message, "")
        Finally
            ' Closes a reader left open when a query or an update throws partway through a loop.
            If Not IsNothing(objDR) Then
                If Not objDR.IsClosed Then
                    objDR.Close()
                End If
                objDR = Nothing
            End If
            objCmd.Parameters.Clear()
            objCmd = Nothing
            strList = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates only in percentage mode, where this field is the input. In amount mode
    ''' mCalTotalAmount writes it, and it must not trigger another recalculation.
    ''' </summary>
    Private Sub txtDiscountPercentage_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDiscountPercentage.TextChanged
        Try
            If Me.mblnOnLoad = False Then Exit Sub
            If rdbtnPercentage.Checked = True Then
                mCalTotalAmount()
            End If
        Catch ex As Exception
            AppState.HandleError(mstrFormCaption & ", Error: ", ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            ' Makes ShowTotals return False and stops FormClosed from saving.
            mblnOK = False
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(mstrFormCaption & ", Error: ", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Recalculates for the new set of ticked components. If mCalTotalAmount rejects the input, the
    ''' box is re-ticked with mblnOnLoad lowered, so the re-tick does not run the calculation again.
    ''' The other three checkbox handlers follow the same steps.
    ''' </summary>
    Private Sub chkRent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRent.CheckedChanged
        If Me.mblnOnLoad = False Then Exit Sub
        oChargeTypeOcc = False
        mCalTotalAmount()
        If oChargeTypeOcc = True Then
            Me.mblnOnLoad = False
            chkRent.Checked = True
            Me.mblnOnLoad = True
            oChargeTypeOcc = False
        End If

    End Sub

    ''' <summary>
    ''' Same steps as chkRent_CheckedChanged, for the other-charges box.
    ''' </summary>
    Private Sub chkOtherCharges_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOtherCharges.CheckedChanged
        If Me.mblnOnLoad = False Then Exit Sub
        oChargeTypeOcc = False
        mCalTotalAmount()
        If oChargeTypeOcc = True Then
            Me.mblnOnLoad = False
            chkOtherCharges.Checked = True
            Me.mblnOnLoad = True
            oChargeTypeOcc = False
        End If
    End Sub

    ''' <summary>
    ''' Same steps as chkRent_CheckedChanged, for the occupancy-tax box.
    ''' </summary>
    Private Sub chkOccupancyTax_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOccupancyTax.CheckedChanged
        If Me.mblnOnLoad = False Then Exit Sub
        oChargeTypeOcc = False
        mCalTotalAmount()
        If oChargeTypeOcc = True Then
            Me.mblnOnLoad = False
            chkOccupancyTax.Checked = True
            Me.mblnOnLoad = True
            oChargeTypeOcc = False
        End If
    End Sub

    ''' <summary>
    ''' Same steps as chkRent_CheckedChanged, for the sales-tax box.
    ''' </summary>
    Private Sub chkSalesTax_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSalesTax.CheckedChanged
        If Me.mblnOnLoad = False Then Exit Sub
        oChargeTypeOcc = False
        mCalTotalAmount()
        If oChargeTypeOcc = True Then
            Me.mblnOnLoad = False
            chkSalesTax.Checked = True
            Me.mblnOnLoad = True
            oChargeTypeOcc = False
        End If
    End Sub

    ''' <summary>
    ''' Recalculates only in amount mode. In percentage mode mCalTotalAmount writes this field
    ''' itself.
    ''' </summary>
    Private Sub txtDiscountAmount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDiscountAmount.TextChanged
        If Me.mblnOnLoad = False Then Exit Sub
        If rdbtnPercentage.Checked = False Then
            mCalTotalAmount()
        End If
    End Sub

    ''' <summary>
    ''' Both radio handlers call mcalForeColor, so the editable field follows the mode whichever
    ''' button changes.
    ''' </summary>
    Private Sub rdbtnPercentage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbtnPercentage.CheckedChanged
        mcalForeColor()
    End Sub

    Private Sub rdbtnAmount_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbtnAmount.CheckedChanged
        mcalForeColor()
    End Sub
    ''' <summary>
    ''' Only the field for the active mode is editable; percentage mode enables
    ''' txtDiscountPercentage and disables txtDiscountAmount.
    ''' </summary>
    Private Sub mcalForeColor()
        txtDiscountPercentage.Enabled = rdbtnPercentage.Checked
        txtDiscountAmount.Enabled = rdbtnAmount.Checked
    End Sub

    ''' <summary>
    ''' Read by pUpdateCopayer, so it must be set before OK is pressed on a type C dialog.
    ''' </summary>
    Public Property Reference() As String
        Get
            Return mstrRemark
        End Get
        Set(ByVal value As String)
            mstrRemark = value
        End Set
    End Property
    Public Property RecordId() As Integer
        Get
            Return mintResNo
        End Get
        Set(ByVal value As Integer)
            mintResNo = value
        End Set
    End Property
    ''' <summary>
    ''' Used only as the divisor for the per-unit amount in pUpdateCopayer.
    ''' </summary>
    Public Property Quantity() As Integer
        Get
            Return mintResComponentnNo
        End Get
        Set(ByVal value As Integer)
            mintResComponentnNo = value
        End Set
    End Property
    ''' <summary>
    ''' Read by FormClosed as the lookup key and saved with the record.
    ''' </summary>
    Public Property PeriodId() As Integer
        Get
            Return mintDebtor1Key
        End Get
        Set(ByVal value As Integer)
            mintDebtor1Key = value
        End Set
    End Property
    ''' <summary>
    ''' Values other than 1 or 2 skip the payment-entry lookup in FormClosed but are still saved.
    ''' </summary>
    Public Property DiscountScope() As Integer
        Get
            Return mintDebtorKey
        End Get
        Set(ByVal value As Integer)
            mintDebtorKey = value
        End Set
    End Property
    ''' <summary>
    ''' Passed unchanged to SavePaymentRecord.
    ''' </summary>
    Public Property LineNumber() As Integer
        Get
            Return mintDebtorType
        End Get
        Set(ByVal value As Integer)
            mintDebtorType = value
        End Set
    End Property
    ''' <summary>
    ''' Passed unchanged to SavePaymentRecord as the transaction date.
    ''' </summary>
    Public Property EntryDate() As Date
        Get
            Return mmyTransDate
        End Get
        Set(ByVal value As Date)

            mmyTransDate = value
        End Set
    End Property
End Class
