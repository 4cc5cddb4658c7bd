' Setters of PaymentRecord7 under the names ReservationForm (PostRoomCharges), DailyReport and
' PaymentEntryForm3 call. Each stores into the record field that the payment form fills at the
' same place before InsertLogEntry. No query of the record writes the three fields added here (nor
' Title or PostMarkDate).
Partial Public Class PaymentRecord7

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so a record whose tsAuthorizeNumber is never
    ''' called still holds a string here.
    ''' </summary>
    Private mAuthorizeNumber As String = ""
    Private mTaxCode As String = ""
    ''' <summary>
    ''' Keeps the Integer default of 0 until SetFolioSubID is called.
    ''' </summary>
    Private mFolioSubId As Integer

    ''' <summary>
    ''' Each setter stores into the field named in its body, which often differs from the setter's
    ''' own name; here a guest id lands in mBuyerID. Check the target field before passing a value.
    ''' </summary>
    Public Sub SetGuestId(ByVal value As String)
        mBuyerID = value
    End Sub

    Public Sub SetCompanyId(ByVal value As Integer)
        mPaymentId = value
    End Sub

    ''' <summary>
    ''' The Date is stored as given, time part included.
    ''' </summary>
    Public Sub SetTranDate(ByVal value As Date)
        mPayDate = value
    End Sub

    ''' <summary>
    ''' The received date arrives as a String, not a Date, so it is stored unparsed in
    ''' mPostMarkDate.
    ''' </summary>
    Public Sub SetDateReceived(ByVal value As String)
        mPostMarkDate = value
    End Sub

    Public Sub SetDescription(ByVal value As String)
        mTitle = value
    End Sub

    Public Sub SetTrackingId(ByVal value As String)
        mPayMethod = value
    End Sub

    ''' <summary>
    ''' SetTranAmount, SetUnitMeasure and SetUnitPrice fill three different Double fields: previous
    ''' balance, balance and amount.
    ''' </summary>
    Public Sub SetTranAmount(ByVal value As Double)
        mPreviousBalance = value
    End Sub

    Public Sub SetQuantity(ByVal value As Integer)
        mPayApplicationType = value
    End Sub

    Public Sub SetUnitMeasure(ByVal value As Double)
        mPayBalance = value
    End Sub

    Public Sub SetUnitPrice(ByVal value As Double)
        mPayAmount = value
    End Sub

    Public Sub SetTaxCode(ByVal value As String)
        mTaxCode = value
    End Sub

    Public Sub SetNotes(ByVal value As String)
        mRefNum = value
    End Sub

    Public Sub SetCheckInStatus(ByVal value As Integer)
        mTypeId = value
    End Sub

    Public Sub SetAccountId(ByVal value As Integer)
        mPayRevID = value
    End Sub

    Public Sub SetTransactionEntityId(ByVal value As Integer)
        mCardIdentity = value
    End Sub

    Public Sub SetJobId(ByVal value As Integer)
        mCheckAccountNumber = value
    End Sub

    Public Sub SetProductId(ByVal value As Integer)
        mBatchID = value
    End Sub

    Public Sub SetReservationNumber(ByVal value As String)
        mParkingReference = value
    End Sub

    Public Sub SetGuestCount(ByVal value As Integer)
        mTransactionKey = value
    End Sub

    Public Sub SetPrimaryRateId(ByVal value As Integer)
        mFirstStatusId = value
    End Sub

    Public Sub SetReservationId(ByVal value As Integer)
        mSecondStatusId = value
    End Sub

    Public Sub SetTertiaryRateId(ByVal value As Integer)
        mThirdStatusId = value
    End Sub

    ''' <summary>
    ''' The two Boolean setters, SetIsActive and SetIsLateCheckOut, store into mIsParking and
    ''' mProcessInBatch.
    ''' </summary>
    Public Sub SetIsActive(ByVal value As Boolean)
        mIsParking = value
    End Sub

    Public Sub SetRoomBlockId(ByVal value As Integer)
        mProcessDR = value
    End Sub

    Public Sub SetTranId(ByVal value As Integer)
        mProcessSeries = value
    End Sub

    Public Sub SetIsLateCheckOut(ByVal value As Boolean)
        mProcessInBatch = value
    End Sub

    ''' <summary>
    ''' This is the only member that writes mAuthorizeNumber, and it has no Set prefix.
    ''' </summary>
    Public Sub tsAuthorizeNumber(ByVal value As String)
        mAuthorizeNumber = value
    End Sub

    Public Sub SetFolioSubID(ByVal value As Integer)
        mFolioSubId = value
    End Sub

End Class
