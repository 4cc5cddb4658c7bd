' Keeps a snapshot of the guest entry inputs and later compares the live controls against it to
' decide whether to ask the user about unsaved edits. SaveInputTags stores each control's trimmed
' text, check state, row count or formatted date in that control's own Tag. CheckUnsavedChanges
' compares the same expressions against those Tags, so the two methods must stay in step whenever
' a control is added to the check. The public properties pass straight through to private fields
' with no validation. Controls and menu items declared WithEvents let handlers bind to them
' through Handles clauses.
Partial Public Class GuestFolioForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm


    Friend WithEvents txtFullName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkPrimaryAddress As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents btnStayInformation As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents kcmPrint As ComponentFactory.Krypton.Toolkit.KryptonContextMenu
    Friend WithEvents KryptonContextMenuItems1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItem1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmFolioHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmFolio As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmFolio1Heading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmFolio1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmFolio2Heading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmFolio2 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents KryptonContextMenuHeading2 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmFolioConfirmation As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents KryptonContextMenuSeparator2 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents KryptonContextMenuItems8 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents kcmPrintAllFolio As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmPrintAllConfirmation As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmRegistrationFormParent As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuHeading5 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmRegistrationForm As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents KryptonContextMenuSeparator1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents KryptonContextMenuItem4 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuHeading6 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmPayment As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents KryptonContextMenuSeparator3 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents KryptonContextMenuItems6 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents kcmAmountPaidReceiptNo As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItem7 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuHeading10 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmOtherCharges As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmRentalChargesParent As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuHeading11 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmRentalCharges As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmGroupStatusReport As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuHeading1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents KryptonContextMenuItems2 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuSeparator4 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents kcmEMailAllFolio As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents bkWorker As System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Reads and writes _bookingId directly, so assigning it causes no reload or check.
    ''' </summary>
    Public Property FolioNumber2() As Integer
        Get
            Return _bookingId
        End Get
        Set(ByVal value As Integer)
            _bookingId = value
        End Set
    End Property

    ''' <summary>
    ''' The value is held in GuestId, and the setter stores Nothing or empty text unchanged.
    ''' </summary>
    Public Property ClientName() As String
        Get
            Return GuestId
        End Get
        Set(ByVal value As String)
            GuestId = value
        End Set
    End Property

    Public Property GroupCount() As Integer
        Get
            Return _roomCount
        End Get
        Set(ByVal value As Integer)
            _roomCount = value
        End Set
    End Property

    Public Property RentalDays() As Integer
        Get
            Return _rentalDays
        End Get
        Set(ByVal value As Integer)
            _rentalDays = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by _isSwiping, and like the other properties it only stores and returns that field.
    ''' </summary>
    Public Property IsPaymentDue() As Boolean
        Get
            Return _isSwiping
        End Get
        Set(ByVal value As Boolean)
            _isSwiping = value
        End Set
    End Property

    Public Property IsPrimaryChecked() As Boolean
        Get
            Return _isReturnTrip
        End Get
        Set(ByVal value As Boolean)
            _isReturnTrip = value
        End Set
    End Property

    ''' <summary>
    ''' Returns 1 when the user answers Yes, 3 for Cancel, and 2 for No or any other answer. When no
    ''' control differs from its snapshot, nothing is assigned and the Integer default 0 comes back.
    ''' The same 0 is returned after a reported exception, so callers cannot tell those two cases
    ''' apart.
    ''' </summary>
    Private Function CheckUnsavedChanges() As Integer

        Try

            ' Uses Or, not OrElse, so every comparison is evaluated even after one has matched.
            ' The date goes through the same FormatDate call as in SaveInputTags, so both sides
            ' share one format. The grid is compared only by row count: with 3 rows saved, adding
            ' one gives 4 <> 3 and prompts, but editing a cell without changing the count does
            ' not.
            If _
                ((DateFormatting.FormatDate(CStr(dtpInDate.Value), False, True, True) <> dtpInDate.Tag) Or
                (Trim(txtFullName.Text) <> txtFullName.Tag) Or
                (Trim(txtStreet.Text) <> txtStreet.Tag) Or
                (Trim(txtCity.Text) <> txtCity.Tag) Or
                (Trim(txtState.Text) <> txtState.Tag) Or
                (Trim(txtZipCode.Text) <> txtZipCode.Tag) Or
                (Trim(txtCountry.Text) <> txtCountry.Tag) Or
                (Trim(txtPhoneNumber.Text) <> txtPhoneNumber.Tag) Or
                (Trim(txtEmail.Text) <> txtEmail.Tag) Or
                (Trim(cboBusinessSourceCategory.Text) <> cboBusinessSourceCategory.Tag) Or
                (chkPrimaryAddress.CheckState <> chkPrimaryAddress.Tag) Or
                (chkPrimaryEmail.CheckState <> chkPrimaryEmail.Tag) Or
                (chkPrimaryPhoneNo.CheckState <> chkPrimaryPhoneNo.Tag)) _
                Or
                (dgDocumentType.RowCount <> dgDocumentType.Tag) _
                Or
                (Trim(cboPlanType.Text) <> cboPlanType.Tag _
                Or
                (nduNoOfDays.Value <> nduNoOfDays.Tag)) _
                Then
                ' Each branch sets the result code and leaves at once through Exit Function.
                Select Case _
                (CType(zaldetiaMsgBox.Show(
                        MessageCatalog.Translate(427, ResourceStrings.StringTable.GetString(144464)),
                        AppState.AppTitle, MessageBoxButtons.YesNoCancel,
                        MessageBoxIcon.Exclamation), MsgBoxResult))
                    Case MsgBoxResult.Cancel
                        CheckUnsavedChanges = 3
                        Exit Function
                    Case MsgBoxResult.Yes
                        CheckUnsavedChanges = 1
                        Exit Function
                    ' Covers No and any result other than Yes or Cancel, so an unexpected answer
                    ' is treated like No.
                    Case Else
                        CheckUnsavedChanges = 2
                        Exit Function
                End Select
            End If

        Catch Exp As Exception
            ' The error is reported and swallowed, and the function then returns 0 as if nothing
            ' had changed.
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(144468), Exp.Message, "")
        End Try

    End Function

    ''' <summary>
    ''' Must run after the controls are filled, and again after a save, so that CheckUnsavedChanges
    ''' compares against the current baseline. A control compared there but left out here is checked
    ''' against whatever its Tag held before.
    ''' </summary>
    Private Sub SaveInputTags()

        Try


            dtpInDate.Tag = DateFormatting.FormatDate(CStr(dtpInDate.Value), False, True, True)
            nduNoOfDays.Tag = nduNoOfDays.Value

            ' _guestCount is refreshed from the same day-count value each time a snapshot is
            ' taken, not only on load.
            _guestCount = Convert.ToInt32(nduNoOfDays.Value)

            txtFullName.Tag = Trim(txtFullName.Text)
            txtStreet.Tag = Trim(txtStreet.Text)
            txtCity.Tag = Trim(txtCity.Text)
            txtState.Tag = Trim(txtState.Text)
            txtZipCode.Tag = Trim(txtZipCode.Text)
            txtCountry.Tag = Trim(txtCountry.Text)
            ' Only the row count is kept, matching the row-count comparison in
            ' CheckUnsavedChanges.
            dgDocumentType.Tag = dgDocumentType.RowCount

            txtPhoneNumber.Tag = Trim(txtPhoneNumber.Text)
            txtEmail.Tag = Trim(txtEmail.Text)
            cboPlanType.Tag = Trim(cboPlanType.Text)
            cboBusinessSourceCategory.Tag = Trim(cboBusinessSourceCategory.Text)

            ' CheckState is stored rather than Checked, so an Indeterminate state counts as a
            ' value of its own.
            chkPrimaryAddress.Tag = chkPrimaryAddress.CheckState
            chkPrimaryEmail.Tag = chkPrimaryEmail.CheckState
            chkPrimaryPhoneNo.Tag = chkPrimaryPhoneNo.CheckState

        Catch Exp As Exception
            ' If an assignment throws, Tags set before it keep their new values and later ones
            ' keep their old values. The baseline can therefore be partly updated.
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(144472), Exp.Message, "")
        End Try

    End Sub

End Class
