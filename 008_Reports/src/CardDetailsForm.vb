' Shows a modal, read-only view of the card stored for a reservation. ShowForIds stores the
' reservation and customer IDs and then opens the dialog. The Load handler runs during ShowDialog
' and uses those IDs to query the payment gateway, handing it the card number, expiry and guest
' name boxes. The address boxes are filled only when the gateway reports no error; otherwise a
' warning is shown.
Imports ZALDETIAPaymentGateway
Public Class CardDetailsForm

    Private mstrModule As String = "CreditCardLookup"
    Private mintReservationCustomerID As Integer
    Private mintReservationID As Integer


#Region "Methods"

#Region " SubRoutines "

    ''' <summary>
    ''' The IDs must be stored before ShowDialog, because the Load handler reads them.
    ''' </summary>
    Public Sub ShowForIds(ByVal RsvID As Integer, ByVal ResCustID As Integer)
        mintReservationID = RsvID
        mintReservationCustomerID = ResCustID
        Me.ShowDialog()
    End Sub

#End Region

#End Region

#Region " Event Handlers "
    Private Sub CreditCardLookup_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub CreditCardLookup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon

            Me.AllowFormChrome = AppState.allowFormChrome

            Me.txtCardNo.TextBoxType = pgTextBox.TextBoxTypes.CardNumber
            Me.txtGuestName.TextBoxType = pgTextBox.TextBoxTypes.Name
            Me.txtCardType.TextBoxType = pgTextBox.TextBoxTypes.CardType
            ' Swaps the literal "Guest Name" in the label's designer text for the configured term.
            Me.lblguestName.Text = Replace(lblguestName.Text, "Guest Name", AppState.MessageTokenOne)
            Dim pgInfo As New ASIPG(AppState.FDConStr, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
            ' The customer ID is passed only when it is positive; zero or a negative value sends
            ' Nothing.
            Dim CCInfo As ASIPG.PaymentIDResponse = pgInfo.GetPaymentID(mintReservationID, IIf(mintReservationCustomerID > 0, mintReservationCustomerID, Nothing), AppState.CompanyID, Me.txtCardNo, Me.txtValidTill, Me.txtGuestName)
            If CCInfo.ErrorCode = ASIPG.ErrorCodes.NoError Then
                Me.txtAddress.Text = CCInfo.Address1
                Me.txtCity.Text = CCInfo.City
                Me.txtState.Text = CCInfo.State
                Me.txtZipCode.Text = CCInfo.Zip
                Me.txtCountry.Text = CCInfo.Country
            Else
                Dim ErrMsg As String = ""
                ErrMsg = SalesHelpers.GetErrorMessage(CCInfo.ErrorCode)
                zaldetiaMsgBox.Show(ErrMsg, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
            End If

        Catch ex As Exception
            ' Any exception while loading goes to the shared handler, tagged with this module's
            ' name.
            AppState.HandleError(mstrModule & ".CreditCardLookup_Load", ex.Message, "")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub PGControls_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCardType.KeyPress, txtCardNo.KeyPress, txtGuestName.KeyPress, txtValidTill.KeyPress
        ' Marking every key as handled stops typing into these four boxes.
        e.Handled = True
    End Sub
#End Region

End Class
