' Keeps one payment record in private fields, reached through Get/Set method pairs, and writes it
' to or reads it from the database over the shared AppState.DbConnection. The value in
' mTransactionType picks the SQL text and parameter set in every database method, so callers must
' set it before calling SaveTransaction, LoadPayment, SendTemplateMail, RecordExists or
' DeleteRecord. mRecordId decides which of two SQL texts a save uses. mPaymentType equal to 1
' makes card details come from a payment gateway lookup instead of local columns. The file methods
' copy, move and load card images under AppState.PictureFolder, naming the files from the order
' number, payment type and card number.
Imports System.Data.SqlClient
Imports System.IO

Public Class PaymentRecord2
    ''' <summary>
    ''' Prefix passed to AppState.HandleError by every Catch block in this class, so reported errors
    ''' name this class.
    ''' </summary>
    Private strClassName As String = Resources2.StringTable.GetString2(15564)
    ''' <summary>
    ''' Zero and non-zero take different paths in SaveTransaction. Zero picks the first SQL text and
    ''' sends the code fields. Non-zero picks the second text and sends this value as an extra
    ''' parameter. LoadPayment uses it as the lookup key and then overwrites it with the value from
    ''' the row.
    ''' </summary>
    Private mRecordId As Integer
    ''' <summary>
    ''' LoadCardImage branches on this value. Zero or negative builds image paths from the order
    ''' number, payment type and card number. A positive value builds them from the patient id and
    ''' this sequence.
    ''' </summary>
    Private mSequence As Integer
    Private mFirstCode As Integer
    Private mPaymentType As Integer
    Private mAddressLine As String
    Private mCardNumber As String
    Private mPhone As String
    Private mCountry As String
    Private mEmail As String
    Private mOrderNumber As String
    Private mTransactionType As String
    Private mBatchId As Integer
    Private mCompanyName As String
    Private mAddress2 As String
    Private mCardholderName As String
    Private mExpiry As String
    Private mSecondaryCode As Integer
    Private mFullName As String
    Private mSecondCode As Integer
    Private mThirdCode As Integer
    ''' <summary>
    ''' -1 means "no value". SaveTransaction sends DBNull for -1, and LoadPayment stores -1 when the
    ''' column is null, so an empty value keeps its meaning through a save and a later load.
    ''' </summary>
    Private mCvvCode As Integer
    Private mAddress1 As String
    Private mBillingAddress2 As String
    Private mCity As String
    Private mState As String
    Private mZip As String
    ''' <summary>
    ''' Filled only by LoadCardImage when the image file exists. ArchiveCardFiles moves files only
    ''' while this is not Nothing.
    ''' </summary>
    Private mCardImage As System.Drawing.Image
    Private mIsCardPresent As Boolean
    ''' <summary>
    ''' SaveTransaction sends this only when mPaymentType is 1 and sends DBNull for every other
    ''' payment type.
    ''' </summary>
    Private mAmount As Integer
    Private mNotes As String = ""
    Private mReference As String = ""
    Private mDescription As String = ""
    Private mIsApproved As Boolean
    ''' <summary>
    ''' A positive count makes LoadCardImage and CopyReceiptFiles use different image folders and
    ''' file names. In LoadCardImage it wins over mSecondaryCode when both are positive.
    ''' </summary>
    Private mInstallmentCount As Integer
    ''' <summary>
    ''' The last save branch sends this only for new records (mRecordId = 0). LoadCardImage uses a
    ''' positive value to find linked image files to copy.
    ''' </summary>
    Private mPaymentPeriod As Integer
    ''' <summary>
    ''' An empty string here is sent as DBNull by SaveTransaction. LoadPayment turns a null column
    ''' back into "".
    ''' </summary>
    Private mStatusMessage As String = ""

#Region " Properties "

    ''' <summary>
    ''' Each Get/Set pair in this region reads or writes one field directly, with no validation or
    ''' conversion. A value set here has no effect until one of the database or file methods below
    ''' reads it.
    ''' </summary>
    Public Function GetRecordId() As Integer
        Return mRecordId
    End Function

    Public Sub SetRecordId(ByVal value As Integer)
        mRecordId = value
    End Sub

    Public Function GetSequence() As Integer
        Return mSequence
    End Function

    Public Sub SetSequence(ByVal value As Integer)
        mSequence = value
    End Sub

    Public Function GetFirstCode() As Integer
        Return mFirstCode
    End Function

    Public Sub SetFirstCode(ByVal value As Integer)
        mFirstCode = value
    End Sub

    Public Function GetPaymentType() As Integer
        Return mPaymentType
    End Function

    Public Sub SetPaymentType(ByVal value As Integer)
        mPaymentType = value
    End Sub

    Public Function GetFullName() As String
        Return mFullName
    End Function

    Public Sub SetFullName(ByVal value As String)
        mFullName = value
    End Sub

    Public Function GetCardNumber() As String
        Return mCardNumber
    End Function

    Public Sub SetCardNumber(ByVal value As String)
        mCardNumber = value
    End Sub

    Public Function GetAddressLine() As String
        Return mAddressLine
    End Function

    Public Sub SetAddressLine(ByVal value As String)
        mAddressLine = value
    End Sub

    Public Function GetPhone() As String
        Return mPhone
    End Function

    Public Sub SetPhone(ByVal value As String)
        mPhone = value
    End Sub

    Public Function GetCountry() As String
        Return mCountry
    End Function

    Public Sub SetCountry(ByVal value As String)
        mCountry = value
    End Sub

    Public Function GetCompanyName() As String
        Return mCompanyName
    End Function

    Public Sub SetCompanyName(ByVal value As String)
        mCompanyName = value
    End Sub

    Public Function GetAddress2() As String
        Return mAddress2
    End Function

    Public Sub SetAddress2(ByVal value As String)
        mAddress2 = value
    End Sub

    Public Function GetCardholderName() As String
        Return mCardholderName
    End Function

    Public Sub SetCardholderName(ByVal value As String)
        mCardholderName = value
    End Sub

    Public Function GetExpiry() As String
        Return mExpiry
    End Function

    Public Sub SetExpiry(ByVal value As String)
        mExpiry = value
    End Sub

    Public Function GetEmail() As String
        Return mEmail
    End Function

    Public Sub SetEmail(ByVal value As String)
        mEmail = value
    End Sub

    Public Function GetTransactionType() As String
        Return mTransactionType
    End Function

    Public Sub SetTransactionType(ByVal value As String)
        mTransactionType = value
    End Sub

    Public Function GetOrderNumber() As String
        Return mOrderNumber
    End Function

    Public Sub SetOrderNumber(ByVal value As String)
        mOrderNumber = value
    End Sub

    Public Function GetBatchId() As Integer
        Return mBatchId
    End Function

    Public Sub SetBatchId(ByVal value As Integer)
        mBatchId = value
    End Sub

    Public Function GetSecondCode() As Integer
        Return mSecondCode
    End Function

    Public Sub SetSecondCode(ByVal value As Integer)
        mSecondCode = value
    End Sub

    Public Function GetThirdCode() As Integer
        Return mThirdCode
    End Function

    Public Sub SetThirdCode(ByVal value As Integer)
        mThirdCode = value
    End Sub

    Public Function GetSecondaryCode() As Integer
        Return mSecondaryCode
    End Function

    Public Sub SetSecondaryCode(ByVal value As Integer)
        mSecondaryCode = value
    End Sub

    Public Function GetCvvCode() As Integer
        Return mCvvCode
    End Function

    Public Sub SetCvvCode(ByVal value As Integer)
        mCvvCode = value
    End Sub

    Public Function GetAddress1() As String
        Return mAddress1
    End Function

    Public Sub SetAddress1(ByVal value As String)
        mAddress1 = value
    End Sub

    Public Function GetBillingAddress2() As String
        Return mBillingAddress2
    End Function

    Public Sub SetBillingAddress2(ByVal value As String)
        mBillingAddress2 = value
    End Sub

    Public Function GetCity() As String
        Return mCity
    End Function

    Public Sub SetCity(ByVal value As String)
        mCity = value
    End Sub

    Public Function GetState() As String
        Return mState
    End Function

    Public Sub SetState(ByVal value As String)
        mState = value
    End Sub

    Public Function GetZip() As String
        Return mZip
    End Function

    Public Sub SetZip(ByVal value As String)
        mZip = value
    End Sub

    Public Function GetCardImage() As System.Drawing.Image
        Return mCardImage
    End Function

    Public Sub SetCardImage(ByVal value As System.Drawing.Image)
        mCardImage = value
    End Sub

    Public Function GetIsCardPresent() As Boolean
        Return mIsCardPresent
    End Function

    Public Sub SetIsCardPresent(ByVal value As Boolean)
        mIsCardPresent = value
    End Sub

    Public Function GetAmount() As Integer
        Return mAmount
    End Function

    Public Sub SetAmount(ByVal value As Integer)
        mAmount = value
    End Sub

    Public Function GetNotes() As String
        Return mNotes
    End Function

    Public Sub SetNotes(ByVal value As String)
        mNotes = value
    End Sub

    Public Function GetReference() As String
        Return mReference
    End Function

    Public Sub SetReference(ByVal value As String)
        mReference = value
    End Sub

    Public Function GetDescription() As String
        Return mDescription
    End Function

    Public Sub SetDescription(ByVal value As String)
        mDescription = value
    End Sub

    Public Function GetIsApproved() As Boolean
        Return mIsApproved
    End Function

    Public Sub SetIsApproved(ByVal value As Boolean)
        mIsApproved = value
    End Sub

    Public Function GetInstallmentCount() As Integer
        Return mInstallmentCount
    End Function

    Public Sub SetInstallmentCount(ByVal value As Integer)
        mInstallmentCount = value
    End Sub

    Public Function GetPaymentPeriod() As Integer
        Return mPaymentPeriod
    End Function

    Public Sub SetPaymentPeriod(ByVal value As Integer)
        mPaymentPeriod = value
    End Sub

    Public Function GetStatusMessage() As String
        Return mStatusMessage
    End Function

    Public Sub SetStatusMessage(ByVal value As String)
        mStatusMessage = value
    End Sub

#End Region

    ''' <summary>
    ''' Writes the record with one SQL command chosen by mTransactionType and mRecordId. The result
    ''' is True when the command ran without an exception, or when no transaction type matched. It
    ''' is False after the error has been reported through AppState.HandleError. GetPatientID is
    ''' sent as a parameter. GetInsType is read only in the second branch, where it picks which code
    ''' field is sent.
    ''' </summary>
    Public Function SaveTransaction(ByVal GetPatientID As Integer, ByVal GetInsType As Integer) As Boolean
        Dim strSQL As String = ""
        Dim cmdDB As SqlCommand = Nothing

        Try
            cmdDB = New SqlCommand

            ' Three transaction type values share this first branch and its parameter layout.
            If mTransactionType = Resources2.StringTable.GetString2(15568) Or mTransactionType = Resources2.StringTable.GetString2(15572) Or mTransactionType = Resources2.StringTable.GetString2(15576) Then
                ' A zero mRecordId picks the first SQL text. The parameters added under the same
                ' test below must match what each text expects: codes only when zero, mRecordId
                ' only when non-zero.
                If mRecordId = 0 Then
                    strSQL = Resources2.StringTable.GetString2(15580)
                Else
                    strSQL = Resources2.StringTable.GetString2(15584)
                End If
                With cmdDB
                    ' The command uses the shared connection and neither opens nor closes it here,
                    ' so the connection must already be open when ExecuteNonQuery runs.
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.Clear()

                    ' Val converts the integer's text form back to a number, so this is a plain
                    ' check for -1. For example, GetPatientID = -1 adds the first constant
                    ' name/value pair, and any other id, including 0, adds the second pair.
                    If Val(GetPatientID) = -1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15588), Resources2.StringTable.GetString2(15592))
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15596), Resources2.StringTable.GetString2(15600))
                    End If

                    ' The three code fields are sent only for a new record. An existing record
                    ' keeps whatever codes the second SQL text leaves alone.
                    If mRecordId = 0 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15604), mFirstCode)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15608), mSecondCode)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15612), mThirdCode)
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15616), GetPatientID)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15620), mPaymentType)

                    ' For payment type 1 the name and card number columns get empty strings.
                    ' LoadPayment then fetches these details from the payment gateway for type 1
                    ' instead of reading them from the row.
                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15624), "")
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15628), "")
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15632), mFullName)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15636), mCardNumber)
                    End If

                    ' IIf evaluates both arguments before choosing. In VB, comparing Nothing with
                    ' "" gives equality, so a field left as Nothing is sent as DBNull, just like
                    ' an empty string.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15640), IIf(mCompanyName <> "", mCompanyName, System.DBNull.Value))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15644), IIf(mAddress2 <> "", mAddress2, System.DBNull.Value))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15648), mAddressLine)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15652), mPhone)

                    ' For payment type 1 the country column is blanked. For every other type the
                    ' stored mCountry is sent as it stands.
                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15656), "")
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15660), mCountry)
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15664), IIf(mCardholderName <> "", mCardholderName, System.DBNull.Value))

                    ' Expiry goes as DBNull for type 1. For other types an empty or Nothing
                    ' mExpiry also becomes DBNull.
                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15668), System.DBNull.Value)
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15672), IIf(mExpiry <> "", mExpiry, System.DBNull.Value))
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15676), mEmail)

                    ' The -1 sentinel becomes DBNull. Any other value, including 0, is sent as a
                    ' number.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15680), IIf(mCvvCode <> -1, mCvvCode, System.DBNull.Value))

                    ' Five constant empty strings and one DBNull fill parameters this branch never
                    ' takes from the record's fields.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15684), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15688), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15692), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15696), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15700), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15704), System.DBNull.Value)

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15708), mOrderNumber)

                    ' The amount is stored only for payment type 1. Other types write DBNull,
                    ' which LoadPayment does not read back into mAmount for them.
                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15712), mAmount)
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15716), System.DBNull.Value)
                    End If

                    ' The record key is added only on the non-zero path, matching the SQL text
                    ' chosen at the top of this branch.
                    If mRecordId <> 0 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15720), mRecordId)
                    End If

                    ' Type 1 stores the approval flag. Every other type stores 0.
                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15724), mIsApproved)
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15728), 0)
                    End If
                    ' The IIf arguments run in the opposite order to the fields above, but the
                    ' effect is the same: an empty message is sent as DBNull.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15732), IIf(mStatusMessage = "", System.DBNull.Value, mStatusMessage))
                    ' The affected row count is ignored. A command that matches no rows still
                    ' makes the method return True.
                    .ExecuteNonQuery()
                End With
            ElseIf mTransactionType = Resources2.StringTable.GetString2(15736) Then

                ' This branch sends the code field on both the zero and the non-zero path, picked
                ' by GetInsType. It also sends mBatchId. Unlike the first branch, it adds no
                ' trailing DBNull after the five blank parameters.
                If mRecordId = 0 Then
                    strSQL = Resources2.StringTable.GetString2(15740)
                Else
                    strSQL = Resources2.StringTable.GetString2(15744)
                End If

                With cmdDB
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.Clear()

                    If Val(GetPatientID) = -1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15748), Resources2.StringTable.GetString2(15752))
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15756), Resources2.StringTable.GetString2(15760))
                    End If

                    ' GetInsType 0, 1, 4 or 5 sends mFirstCode, 2 sends mSecondCode and 3 sends
                    ' mThirdCode. For example, GetInsType = 4 sends mFirstCode. Any other value
                    ' adds no code parameter at all.
                    If GetInsType = 1 Or GetInsType = 4 Or GetInsType = 5 Or GetInsType = 0 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15764), mFirstCode)
                    ElseIf GetInsType = 2 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15768), mSecondCode)
                    ElseIf GetInsType = 3 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15772), mThirdCode)
                    End If

                    ' The batch id is sent on both the zero and non-zero paths, so it must be set
                    ' before saving in this branch.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15776), mBatchId)

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15780), GetPatientID)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15784), mPaymentType)

                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15788), "")
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15792), "")
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15796), mFullName)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15800), mCardNumber)
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15804), IIf(mCompanyName <> "", mCompanyName, System.DBNull.Value))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15808), IIf(mAddress2 <> "", mAddress2, System.DBNull.Value))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15812), mAddressLine)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15816), mPhone)

                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15820), "")
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15824), mCountry)
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15828), IIf(mCardholderName <> "", mCardholderName, System.DBNull.Value))

                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15832), System.DBNull.Value)
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15836), IIf(mExpiry <> "", mExpiry, System.DBNull.Value))
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15840), mEmail)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15844), IIf(mCvvCode <> -1, mCvvCode, System.DBNull.Value))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15848), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15852), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15856), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15860), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15864), "")

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15868), mOrderNumber)
                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15872), mAmount)
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15876), System.DBNull.Value)
                    End If

                    ' As in the first branch, the key parameter is added only when mRecordId is
                    ' non-zero.
                    If mRecordId <> 0 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15880), mRecordId)
                    End If

                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15884), mIsApproved)
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15888), 0)
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15892), IIf(mStatusMessage = "", System.DBNull.Value, mStatusMessage))

                    .ExecuteNonQuery()
                End With

            ElseIf mTransactionType = Resources2.StringTable.GetString2(15896) Then

                ' This branch sends mSecondaryCode, and only for a new record, in place of the
                ' three codes in the first branch.
                If mRecordId = 0 Then
                    strSQL = Resources2.StringTable.GetString2(15900)
                Else
                    strSQL = Resources2.StringTable.GetString2(15904)
                End If

                With cmdDB
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.Clear()

                    If Val(GetPatientID) = -1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15908), Resources2.StringTable.GetString2(15912))
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15916), Resources2.StringTable.GetString2(15920))
                    End If

                    ' Only a zero mRecordId sends mSecondaryCode, so an existing record is saved
                    ' without it.
                    If mRecordId = 0 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15924), mSecondaryCode)
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15928), GetPatientID)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15932), mPaymentType)

                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15936), "")
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15940), "")
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15944), mFullName)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15948), mCardNumber)
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15952), IIf(mCompanyName <> "", mCompanyName, System.DBNull.Value))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15956), IIf(mAddress2 <> "", mAddress2, System.DBNull.Value))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15960), mAddressLine)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15964), mPhone)

                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15968), "")
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15972), mCountry)
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15976), IIf(mCardholderName <> "", mCardholderName, System.DBNull.Value))

                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15980), System.DBNull.Value)
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(15984), IIf(mExpiry <> "", mExpiry, System.DBNull.Value))
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15988), mEmail)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15992), IIf(mCvvCode <> -1, mCvvCode, System.DBNull.Value))

                    ' Five constant blanks, with no trailing DBNull, unlike the first and last
                    ' branches.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(15996), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16000), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16004), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16008), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16012), "")

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16016), mOrderNumber)
                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16020), mAmount)
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16024), System.DBNull.Value)
                    End If

                    If mRecordId <> 0 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16028), mRecordId)
                    End If

                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16032), mIsApproved)
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16036), 0)
                    End If
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16040), IIf(mStatusMessage = "", System.DBNull.Value, mStatusMessage))

                    .ExecuteNonQuery()
                End With

            ElseIf mTransactionType = Resources2.StringTable.GetString2(16044) Then

                ' This branch sends mSecondaryCode only for new records and always sends
                ' mInstallmentCount, placed between expiry and email.
                If mRecordId = 0 Then
                    strSQL = Resources2.StringTable.GetString2(16048)
                Else
                    strSQL = Resources2.StringTable.GetString2(16052)
                End If

                With cmdDB
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.Clear()

                    If Val(GetPatientID) = -1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16056), Resources2.StringTable.GetString2(16060))
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16064), Resources2.StringTable.GetString2(16068))
                    End If

                    If mRecordId = 0 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16072), mSecondaryCode)
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16076), GetPatientID)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16080), mPaymentType)

                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16084), "")
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16088), "")
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16092), mFullName)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16096), mCardNumber)
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16100), IIf(mCompanyName <> "", mCompanyName, System.DBNull.Value))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16104), IIf(mAddress2 <> "", mAddress2, System.DBNull.Value))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16108), mAddressLine)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16112), mPhone)

                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16116), "")
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16120), mCountry)
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16124), IIf(mCardholderName <> "", mCardholderName, System.DBNull.Value))

                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16128), System.DBNull.Value)
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16132), IIf(mExpiry <> "", mExpiry, System.DBNull.Value))
                    End If

                    ' The installment count is added on both paths, so updates in this branch also
                    ' rewrite it.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16136), mInstallmentCount)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16140), mEmail)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16144), IIf(mCvvCode <> -1, mCvvCode, System.DBNull.Value))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16148), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16152), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16156), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16160), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16164), "")

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16168), mOrderNumber)
                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16172), mAmount)
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16176), System.DBNull.Value)
                    End If

                    If mRecordId <> 0 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16180), mRecordId)
                    End If

                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16184), mIsApproved)
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16188), 0)
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16192), IIf(mStatusMessage = "", System.DBNull.Value, mStatusMessage))

                    .ExecuteNonQuery()
                End With

            ElseIf mTransactionType = Resources2.StringTable.GetString2(16196) Then

                ' The last branch sends mPaymentPeriod only for new records. Like the first
                ' branch, it ends its blank parameters with a DBNull.
                If mRecordId = 0 Then
                    strSQL = Resources2.StringTable.GetString2(16200)
                Else
                    strSQL = Resources2.StringTable.GetString2(16204)
                End If

                With cmdDB
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.Clear()

                    If Val(GetPatientID) = -1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16208), Resources2.StringTable.GetString2(16212))
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16216), Resources2.StringTable.GetString2(16220))
                    End If

                    ' The payment period is sent only when mRecordId is 0. On the non-zero path
                    ' the record keeps whatever period the second SQL text leaves in place.
                    If mRecordId = 0 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16224), mPaymentPeriod)
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16228), GetPatientID)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16232), mPaymentType)

                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16236), "")
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16240), "")
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16244), mFullName)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16248), mCardNumber)
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16252), IIf(mCompanyName <> "", mCompanyName, System.DBNull.Value))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16256), IIf(mAddress2 <> "", mAddress2, System.DBNull.Value))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16260), mAddressLine)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16264), mPhone)

                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16268), "")
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16272), mCountry)
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16276), IIf(mCardholderName <> "", mCardholderName, System.DBNull.Value))

                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16280), System.DBNull.Value)
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16284), IIf(mExpiry <> "", mExpiry, System.DBNull.Value))
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16288), mEmail)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16292), IIf(mCvvCode <> -1, mCvvCode, System.DBNull.Value))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16296), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16300), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16304), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16308), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16312), "")
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16316), System.DBNull.Value)

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16320), mOrderNumber)
                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16324), mAmount)
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16328), System.DBNull.Value)
                    End If

                    If mRecordId <> 0 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16332), mRecordId)
                    End If

                    If mPaymentType = 1 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16336), mIsApproved)
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(16340), 0)
                    End If

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16344), IIf(mStatusMessage = "", System.DBNull.Value, mStatusMessage))

                    .ExecuteNonQuery()
                End With
            End If

            ' Reached after the matching branch runs. When mTransactionType matches none of the
            ' values, no SQL runs and True is still returned.
            Return True

        Catch sqlErr As SqlException
            ' SQL errors include the command text in the report. Other exceptions report only the
            ' message.
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(16348), sqlErr.Message, strSQL)
            Return False
        Catch ex As Exception
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(16352), ex.Message, "")
            Return False
        Finally
            ' Runs on both success and failure. The parameters are cleared so the command object
            ' holds no record values once the method returns.
            If Not cmdDB Is Nothing Then
                cmdDB.Parameters.Clear()
                cmdDB = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Moves two image files into a target folder under AppState.PictureFolder and renames them
    ''' from mOrderNumber, mPaymentType and mCardNumber. The two parameters are file names relative
    ''' to that folder. The result is False only when a file or directory call throws.
    ''' </summary>
    Public Function ArchiveCardFiles(ByVal GetOrigntPhotoName As String, ByVal GetBitmapResource As String) As Boolean
        Dim strPhotoName As String = ""
        Dim strProfilePhoto As String = ""
        Dim strPhotoDirectory As String = ""

        Try
            ' The folder path depends on AppSettings.ShowParameters. When it is set,
            ' AppState.BranchName is part of the path, and the folder is created if it does not
            ' exist.
            If Not AppSettings.ShowParameters Then
                If Not Directory.Exists(AppState.PictureFolder & Resources2.StringTable.GetString2(16356)) Then _
                   Directory.CreateDirectory(AppState.PictureFolder & Resources2.StringTable.GetString2(16360))
                strPhotoDirectory = AppState.PictureFolder & Resources2.StringTable.GetString2(16364)
            Else
                If Not Directory.Exists(AppState.PictureFolder & Resources2.StringTable.GetString2(16368) & AppState.BranchName & Resources2.StringTable.GetString2(16372)) Then _
                    Directory.CreateDirectory(AppState.PictureFolder & Resources2.StringTable.GetString2(16376) & AppState.BranchName & Resources2.StringTable.GetString2(16380))
                strPhotoDirectory = AppState.PictureFolder & Resources2.StringTable.GetString2(16384) & AppState.BranchName & Resources2.StringTable.GetString2(16388)
            End If

            ' The moves below use the directory assigned on this line.
            strPhotoDirectory = AppState.PictureFolder & Resources2.StringTable.GetString2(16392)

            ' The parameter is passed ByVal, so prefixing it with the folder changes only the
            ' local copy. The caller's string stays the same.
            GetOrigntPhotoName = strPhotoDirectory & GetOrigntPhotoName

            ' The target name joins the order number, the payment type and the card number with
            ' fixed separators and a suffix. For example, order "A1", type 2 and card "99" give
            ' "A1", a separator, "2", a separator, "99" and the suffix.
            strPhotoName = mOrderNumber & Resources2.StringTable.GetString2(16396) & CStr(mPaymentType) & Resources2.StringTable.GetString2(16400) & mCardNumber & Resources2.StringTable.GetString2(16404)
            strProfilePhoto = strPhotoDirectory & strPhotoName
            ' Any existing target is deleted first, because File.Move throws when the destination
            ' already exists. The delete happens even when mCardImage is Nothing and nothing is
            ' moved in its place.
            If System.IO.File.Exists(strProfilePhoto) Then System.IO.File.Delete(strProfilePhoto)
            ' The move needs both a loaded card image and an existing source file. If either is
            ' missing, the source stays where it is.
            If Not mCardImage Is Nothing Then
                If System.IO.File.Exists(GetOrigntPhotoName) Then System.IO.File.Move(GetOrigntPhotoName, strProfilePhoto)
            End If

            ' The second file follows the same delete-then-move rule with its own name suffix.
            GetBitmapResource = strPhotoDirectory & GetBitmapResource
            strPhotoName = mOrderNumber & Resources2.StringTable.GetString2(16408) & CStr(mPaymentType) & Resources2.StringTable.GetString2(16412) & mCardNumber & Resources2.StringTable.GetString2(16416)
            strProfilePhoto = strPhotoDirectory & strPhotoName
            If System.IO.File.Exists(strProfilePhoto) Then System.IO.File.Delete(strProfilePhoto)
            If Not mCardImage Is Nothing Then
                If System.IO.File.Exists(GetBitmapResource) Then System.IO.File.Move(GetBitmapResource, strProfilePhoto)
            End If

            Return True
        Catch ex As Exception
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(16420), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the record whose key is mRecordId into the fields. Before the call, mTransactionType
    ''' and mPaymentType must be set, because both choose the SQL text. The result is True when no
    ''' exception occurs, even if no row is found. In that case the fields keep their earlier
    ''' values.
    ''' </summary>
    Public Function LoadPayment() As Boolean
        ' A Nullable(Of Integer) with no value, passed as the second argument to every
        ' GetPaymentID call.
        Dim nullInteger As System.Nullable(Of Integer) = New System.Nullable(Of Integer)()
        Dim strSQL As String = ""
        Dim objReminder As SymmetricCipher = New SymmetricCipher("")
        ' The gateway object is built from AppState connection settings before the Try block. An
        ' exception from this constructor reaches the caller without going through HandleError.
        Dim objPG As ZALDETIAPaymentGateway.ASIPG = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayAccount, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
        Dim cmdDB As SqlCommand = Nothing
        Dim drDB As SqlDataReader = Nothing

        Try
            cmdDB = New SqlCommand

            With cmdDB
                ' Three transaction types share this branch. Within it, mPaymentType picks between
                ' two SQL texts that take the same single key parameter.
                If (mTransactionType = Resources2.StringTable.GetString2(16424) Or mTransactionType = Resources2.StringTable.GetString2(16428) Or mTransactionType = Resources2.StringTable.GetString2(16432)) Then

                    If mPaymentType = 1 Then
                        strSQL = Resources2.StringTable.GetString2(16436)
                    Else
                        strSQL = Resources2.StringTable.GetString2(16440)
                    End If

                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16444), mRecordId)

                    ' Only the first row is read. If there are no rows, every field keeps its
                    ' earlier value, and the reader is still closed below.
                    drDB = .ExecuteReader
                    If drDB.HasRows Then
                        drDB.Read()

                        ' mPaymentType is replaced by the stored value here. The type checks that
                        ' follow use the stored type, not the type the caller passed in to choose
                        ' the SQL.
                        mRecordId = CType(drDB(Resources2.StringTable.GetString2(16448)), Integer)
                        ' Null code columns become 0 instead of throwing. The unguarded columns
                        ' such as the record id and payment type must not be null.
                        mFirstCode = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16452))), 0, drDB(Resources2.StringTable.GetString2(16456))), Integer)
                        mSecondCode = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16460))), 0, drDB(Resources2.StringTable.GetString2(16464))), Integer)
                        mPaymentType = CType(drDB(Resources2.StringTable.GetString2(16468)), Integer)
                        mStatusMessage = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16472))), "", drDB(Resources2.StringTable.GetString2(16476))), String)

                        ' For payment type 1 the card holder's details come from the gateway only
                        ' when the stored gateway id is positive. For example, a stored "57" calls
                        ' GetPaymentID(57, nullInteger). A stored 0 leaves the name, card, address
                        ' and amount fields as they were.
                        If mPaymentType = 1 Then
                            If Val(drDB(Resources2.StringTable.GetString2(16480))) > 0 Then
                                Dim GetPersonalName As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
                                GetPersonalName = objPG.GetPaymentID(CInt(Val(drDB(Resources2.StringTable.GetString2(16484)))), nullInteger)

                                ' The full name always gets both separators, even when the middle
                                ' name is empty. For example, first "F", middle "" and last "L"
                                ' give "F", a separator, a separator, then "L".
                                mFullName = GetPersonalName.FirstName & Resources2.StringTable.GetString2(16488) & GetPersonalName.MiddleName & Resources2.StringTable.GetString2(16492) & GetPersonalName.LastName
                                mCardNumber = GetPersonalName.CardNumber
                                mAddress1 = GetPersonalName.Address1
                                mCity = GetPersonalName.City
                                mState = GetPersonalName.State
                                mZip = GetPersonalName.Zip
                                mCountry = GetPersonalName.Country
                                mIsCardPresent = GetPersonalName.IsCardPresent
                                ' Expiry is rebuilt as month, separator, year from the gateway
                                ' response.
                                mExpiry = GetPersonalName.ExpMonth & Resources2.StringTable.GetString2(16496) & GetPersonalName.ExpYear

                                mEmail = CType(drDB(Resources2.StringTable.GetString2(16500)), String)
                                ' A null CVV column becomes -1, the same sentinel SaveTransaction
                                ' turns back into DBNull.
                                mCvvCode = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16504))), -1, drDB(Resources2.StringTable.GetString2(16508))), Integer)
                                mAmount = CType(drDB(Resources2.StringTable.GetString2(16512)), Integer)
                                ' A null approval column converts 0 to Boolean, so mIsApproved
                                ' becomes False instead of keeping its old value.
                                mIsApproved = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16516))), 0, drDB(Resources2.StringTable.GetString2(16520))), Boolean)
                            End If
                        Else
                            ' Other payment types read the card details straight from the row.
                            ' Columns read without an IsDBNull guard must hold values, because
                            ' CType on DBNull throws and the Catch then returns False.
                            mFullName = CType(drDB(Resources2.StringTable.GetString2(16524)), String)
                            mCardNumber = CType(drDB(Resources2.StringTable.GetString2(16528)), String)
                            mCompanyName = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16532))), "", drDB(Resources2.StringTable.GetString2(16536))), String)
                            mAddress2 = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16540))), "", drDB(Resources2.StringTable.GetString2(16544))), String)

                            mAddressLine = CType(drDB(Resources2.StringTable.GetString2(16548)), String)
                            mPhone = CType(drDB(Resources2.StringTable.GetString2(16552)), String)

                            If mPaymentType = 1 Then
                                If drDB(Resources2.StringTable.GetString2(16556)) = "" Then
                                    mCountry = ""
                                Else
                                    mCountry = objReminder.Decrypt(CType(drDB(Resources2.StringTable.GetString2(16560)), String))
                                End If
                            Else
                                mCountry = CType(drDB(Resources2.StringTable.GetString2(16564)), String)
                            End If

                            mCardholderName = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16568))), "", drDB(Resources2.StringTable.GetString2(16572))), String)
                            mExpiry = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16576))), "", drDB(Resources2.StringTable.GetString2(16580))), String)

                            mEmail = CType(drDB(Resources2.StringTable.GetString2(16584)), String)
                            mCvvCode = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16588))), -1, drDB(Resources2.StringTable.GetString2(16592))), Integer)
                        End If
                    End If

                    ' The reader is closed inside the branch so the shared connection is free for
                    ' another command, since a SqlConnection allows only one open reader unless
                    ' multiple active result sets are enabled.
                    If Not drDB Is Nothing Then If Not drDB.IsClosed Then drDB.Close()

                ElseIf mTransactionType = Resources2.StringTable.GetString2(16596) Then

                    ' This branch reads mFirstCode and mBatchId without null guards, so both
                    ' columns must hold values.
                    If mPaymentType = 1 Then
                        strSQL = Resources2.StringTable.GetString2(16600)
                    Else
                        strSQL = Resources2.StringTable.GetString2(16604)
                    End If

                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16608), mRecordId)

                    drDB = .ExecuteReader
                    If drDB.HasRows Then
                        drDB.Read()

                        mRecordId = CType(drDB(Resources2.StringTable.GetString2(16612)), Integer)
                        mFirstCode = CType(drDB(Resources2.StringTable.GetString2(16616)), Integer)
                        mBatchId = CType(drDB(Resources2.StringTable.GetString2(16620)), Integer)
                        mPaymentType = CType(drDB(Resources2.StringTable.GetString2(16624)), Integer)
                        mStatusMessage = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16628))), "", drDB(Resources2.StringTable.GetString2(16632))), String)

                        If mPaymentType = 1 Then
                            If Val(drDB(Resources2.StringTable.GetString2(16636))) > 0 Then
                                Dim GetPersonalName As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse = objPG.GetPaymentID(CInt(Val(drDB(Resources2.StringTable.GetString2(16640)))), nullInteger)

                                mFullName = GetPersonalName.FirstName & Resources2.StringTable.GetString2(16644) & GetPersonalName.MiddleName & Resources2.StringTable.GetString2(16648) & GetPersonalName.LastName
                                mCardNumber = GetPersonalName.CardNumber
                                mAddress1 = GetPersonalName.Address1
                                mCity = GetPersonalName.City
                                mState = GetPersonalName.State
                                mZip = GetPersonalName.Zip
                                mCountry = GetPersonalName.Country
                                mIsCardPresent = GetPersonalName.IsCardPresent
                                mExpiry = GetPersonalName.ExpMonth & Resources2.StringTable.GetString2(16652) & GetPersonalName.ExpYear

                                mEmail = CType(drDB(Resources2.StringTable.GetString2(16656)), String)
                                mCvvCode = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16660))), -1, drDB(Resources2.StringTable.GetString2(16664))), Integer)
                                ' Val then CInt tolerates text in the amount column. Non-numeric
                                ' text gives 0, and CInt rounds halves to even. For example,
                                ' "12.5" becomes 12 and "13.5" becomes 14.
                                mAmount = CInt(Val(drDB(Resources2.StringTable.GetString2(16668))))

                                ' Here a null approval column leaves mIsApproved unchanged, unlike
                                ' the first branch, which sets it to False.
                                If Not IsDBNull(drDB(Resources2.StringTable.GetString2(16672))) Then
                                    mIsApproved = CType(drDB(Resources2.StringTable.GetString2(16676)), Boolean)
                                End If
                            End If
                        Else
                            mFullName = CType(drDB(Resources2.StringTable.GetString2(16680)), String)
                            mCardNumber = CType(drDB(Resources2.StringTable.GetString2(16684)), String)
                            mCompanyName = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16688))), "", drDB(Resources2.StringTable.GetString2(16692))), String)
                            mAddress2 = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16696))), "", drDB(Resources2.StringTable.GetString2(16700))), String)

                            mAddressLine = CType(drDB(Resources2.StringTable.GetString2(16704)), String)
                            mPhone = CType(drDB(Resources2.StringTable.GetString2(16708)), String)

                            If mPaymentType = 1 Then
                                mCountry = objReminder.Decrypt(CType(drDB(Resources2.StringTable.GetString2(16712)), String))
                            Else
                                mCountry = CType(drDB(Resources2.StringTable.GetString2(16716)), String)
                            End If

                            mCardholderName = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16720))), "", drDB(Resources2.StringTable.GetString2(16724))), String)
                            mExpiry = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16728))), "", drDB(Resources2.StringTable.GetString2(16732))), String)

                            mEmail = CType(drDB(Resources2.StringTable.GetString2(16736)), String)
                            mCvvCode = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16740))), -1, drDB(Resources2.StringTable.GetString2(16744))), Integer)

                            If mPaymentType = 1 Then
                                mAddress1 = objReminder.Decrypt(CType(drDB(Resources2.StringTable.GetString2(16748)), String))
                                mCity = objReminder.Decrypt(CType(drDB(Resources2.StringTable.GetString2(16752)), String))
                                mState = objReminder.Decrypt(CType(drDB(Resources2.StringTable.GetString2(16756)), String))
                                mZip = objReminder.Decrypt(CType(drDB(Resources2.StringTable.GetString2(16760)), String))
                                mIsCardPresent = CType(drDB(Resources2.StringTable.GetString2(16764)), Boolean)
                            End If
                        End If
                    End If

                    If Not drDB Is Nothing Then If Not drDB.IsClosed Then drDB.Close()

                ElseIf mTransactionType = Resources2.StringTable.GetString2(16768) Then
                    ' This branch reads mSecondaryCode, then the same card fields as the branches
                    ' above.
                    If mPaymentType = 1 Then
                        strSQL = Resources2.StringTable.GetString2(16772)
                    Else
                        strSQL = Resources2.StringTable.GetString2(16776)
                    End If

                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16780), mRecordId)

                    drDB = .ExecuteReader
                    If drDB.HasRows Then
                        drDB.Read()

                        mRecordId = CType(drDB(Resources2.StringTable.GetString2(16784)), Integer)
                        mSecondaryCode = CType(drDB(Resources2.StringTable.GetString2(16788)), Integer)
                        mPaymentType = CType(drDB(Resources2.StringTable.GetString2(16792)), Integer)
                        mStatusMessage = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16796))), "", drDB(Resources2.StringTable.GetString2(16800))), String)

                        If mPaymentType = 1 Then
                            If Val(drDB(Resources2.StringTable.GetString2(16804))) > 0 Then
                                Dim GetPersonalName As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
                                GetPersonalName = objPG.GetPaymentID(CInt(Val(drDB(Resources2.StringTable.GetString2(16808)))), nullInteger)

                                mFullName = GetPersonalName.FirstName & Resources2.StringTable.GetString2(16812) & GetPersonalName.MiddleName & Resources2.StringTable.GetString2(16816) & GetPersonalName.LastName
                                mCardNumber = GetPersonalName.CardNumber
                                mAddress1 = GetPersonalName.Address1
                                mCity = GetPersonalName.City
                                mState = GetPersonalName.State
                                mZip = GetPersonalName.Zip
                                mCountry = GetPersonalName.Country
                                mIsCardPresent = GetPersonalName.IsCardPresent
                                mExpiry = GetPersonalName.ExpMonth & Resources2.StringTable.GetString2(16820) & GetPersonalName.ExpYear

                                mEmail = CType(drDB(Resources2.StringTable.GetString2(16824)), String)
                                mCvvCode = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16828))), -1, drDB(Resources2.StringTable.GetString2(16832))), Integer)
                                ' In this branch the approval column is read without a null check,
                                ' so a null value throws and the method returns False.
                                mIsApproved = CType(drDB(Resources2.StringTable.GetString2(16836)), Boolean)
                                mAmount = CInt(Val(drDB(Resources2.StringTable.GetString2(16840))))
                            End If
                        Else
                            mFullName = CType(drDB(Resources2.StringTable.GetString2(16844)), String)
                            mCardNumber = CType(drDB(Resources2.StringTable.GetString2(16848)), String)
                            mCompanyName = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16852))), "", drDB(Resources2.StringTable.GetString2(16856))), String)
                            mAddress2 = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16860))), "", drDB(Resources2.StringTable.GetString2(16864))), String)

                            mAddressLine = CType(drDB(Resources2.StringTable.GetString2(16868)), String)
                            mPhone = CType(drDB(Resources2.StringTable.GetString2(16872)), String)

                            If mPaymentType = 1 Then
                                mCountry = objReminder.Decrypt(CType(drDB(Resources2.StringTable.GetString2(16876)), String))
                            Else
                                mCountry = CType(drDB(Resources2.StringTable.GetString2(16880)), String)
                            End If

                            mCardholderName = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16884))), "", drDB(Resources2.StringTable.GetString2(16888))), String)
                            mExpiry = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16892))), "", drDB(Resources2.StringTable.GetString2(16896))), String)

                            mEmail = CType(drDB(Resources2.StringTable.GetString2(16900)), String)
                            mCvvCode = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16904))), -1, drDB(Resources2.StringTable.GetString2(16908))), Integer)

                            If mPaymentType = 1 Then
                                mAddress1 = objReminder.Decrypt(CType(drDB(Resources2.StringTable.GetString2(16912)), String))
                                mCity = objReminder.Decrypt(CType(drDB(Resources2.StringTable.GetString2(16916)), String))
                                mState = objReminder.Decrypt(CType(drDB(Resources2.StringTable.GetString2(16920)), String))
                                mZip = objReminder.Decrypt(CType(drDB(Resources2.StringTable.GetString2(16924)), String))
                                mIsCardPresent = CType(drDB(Resources2.StringTable.GetString2(16928)), Boolean)
                            End If
                        End If
                    End If

                    If Not drDB Is Nothing Then If Not drDB.IsClosed Then drDB.Close()

                ElseIf mTransactionType = Resources2.StringTable.GetString2(16932) Then
                    ' This branch reads mInstallmentCount, which LoadCardImage and
                    ' CopyReceiptFiles later use to choose folders.
                    If mPaymentType = 1 Then
                        strSQL = Resources2.StringTable.GetString2(16936)
                    Else
                        strSQL = Resources2.StringTable.GetString2(16940)
                    End If

                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(16944), mRecordId)

                    drDB = .ExecuteReader
                    If drDB.HasRows Then
                        drDB.Read()

                        mRecordId = CType(drDB(Resources2.StringTable.GetString2(16948)), Integer)
                        mInstallmentCount = CType(drDB(Resources2.StringTable.GetString2(16952)), Integer)
                        mPaymentType = CType(drDB(Resources2.StringTable.GetString2(16956)), Integer)
                        mStatusMessage = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16960))), "", drDB(Resources2.StringTable.GetString2(16964))), String)

                        If mPaymentType = 1 Then
                            If Val(drDB(Resources2.StringTable.GetString2(16968))) > 0 Then
                                Dim GetPersonalName As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
                                GetPersonalName = objPG.GetPaymentID(CInt(Val(drDB(Resources2.StringTable.GetString2(16972)))), nullInteger)

                                mFullName = GetPersonalName.FirstName & Resources2.StringTable.GetString2(16976) & GetPersonalName.MiddleName & Resources2.StringTable.GetString2(16980) & GetPersonalName.LastName
                                mCardNumber = GetPersonalName.CardNumber
                                mAddress1 = GetPersonalName.Address1
                                mCity = GetPersonalName.City
                                mState = GetPersonalName.State
                                mZip = GetPersonalName.Zip
                                mCountry = GetPersonalName.Country
                                mIsCardPresent = GetPersonalName.IsCardPresent
                                mExpiry = GetPersonalName.ExpMonth & Resources2.StringTable.GetString2(16984) & GetPersonalName.ExpYear

                                mEmail = CType(drDB(Resources2.StringTable.GetString2(16988)), String)
                                mCvvCode = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(16992))), -1, drDB(Resources2.StringTable.GetString2(16996))), Integer)
                                mAmount = CInt(Val(drDB(Resources2.StringTable.GetString2(17000))))

                                ' The approval flag is assigned only when the column is not null.
                                ' Otherwise the previous value stays.
                                If Not IsDBNull(drDB(Resources2.StringTable.GetString2(17004))) Then
                                    mIsApproved = CType(drDB(Resources2.StringTable.GetString2(17008)), Boolean)
                                End If
                            End If
                        Else
                            mFullName = CType(drDB(Resources2.StringTable.GetString2(17012)), String)
                            mCardNumber = CType(drDB(Resources2.StringTable.GetString2(17016)), String)
                            mCompanyName = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(17020))), "", drDB(Resources2.StringTable.GetString2(17024))), String)
                            mAddress2 = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(17028))), "", drDB(Resources2.StringTable.GetString2(17032))), String)

                            mAddressLine = CType(drDB(Resources2.StringTable.GetString2(17036)), String)
                            mPhone = CType(drDB(Resources2.StringTable.GetString2(17040)), String)

                            If mPaymentType = 1 Then
                                mCountry = objReminder.Decrypt(CType(drDB(Resources2.StringTable.GetString2(17044)), String))
                            Else
                                mCountry = CType(drDB(Resources2.StringTable.GetString2(17048)), String)
                            End If

                            mCardholderName = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(17052))), "", drDB(Resources2.StringTable.GetString2(17056))), String)
                            mExpiry = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(17060))), "", drDB(Resources2.StringTable.GetString2(17064))), String)

                            mEmail = CType(drDB(Resources2.StringTable.GetString2(17068)), String)
                            mCvvCode = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(17072))), -1, drDB(Resources2.StringTable.GetString2(17076))), Integer)

                            If mPaymentType = 1 Then
                                mAddress1 = objReminder.Decrypt(CType(drDB(Resources2.StringTable.GetString2(17080)), String))
                                mCity = objReminder.Decrypt(CType(drDB(Resources2.StringTable.GetString2(17084)), String))
                                mState = objReminder.Decrypt(CType(drDB(Resources2.StringTable.GetString2(17088)), String))
                                mZip = objReminder.Decrypt(CType(drDB(Resources2.StringTable.GetString2(17092)), String))
                                mIsCardPresent = CType(drDB(Resources2.StringTable.GetString2(17096)), Boolean)
                            End If
                        End If
                    End If

                    If Not drDB Is Nothing Then If Not drDB.IsClosed Then drDB.Close()

                ElseIf mTransactionType = Resources2.StringTable.GetString2(17100) Then
                    ' This branch reads mPaymentPeriod, which LoadCardImage uses to find linked
                    ' image files.
                    If mPaymentType = 1 Then
                        strSQL = Resources2.StringTable.GetString2(17104)
                    Else
                        strSQL = Resources2.StringTable.GetString2(17108)
                    End If

                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(17112), mRecordId)

                    drDB = .ExecuteReader
                    If drDB.HasRows Then
                        drDB.Read()

                        mRecordId = CType(drDB(Resources2.StringTable.GetString2(17116)), Integer)
                        mPaymentPeriod = CType(drDB(Resources2.StringTable.GetString2(17120)), Integer)
                        mPaymentType = CType(drDB(Resources2.StringTable.GetString2(17124)), Integer)
                        mStatusMessage = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(17128))), "", drDB(Resources2.StringTable.GetString2(17132))), String)

                        If mPaymentType = 1 Then
                            If Val(drDB(Resources2.StringTable.GetString2(17136))) > 0 Then
                                Dim GetPersonalName As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
                                GetPersonalName = objPG.GetPaymentID(CInt(Val(drDB(Resources2.StringTable.GetString2(17140)))), nullInteger)

                                mFullName = GetPersonalName.FirstName & Resources2.StringTable.GetString2(17144) & GetPersonalName.MiddleName & Resources2.StringTable.GetString2(17148) & GetPersonalName.LastName
                                mCardNumber = GetPersonalName.CardNumber
                                mAddress1 = GetPersonalName.Address1
                                mCity = GetPersonalName.City
                                mState = GetPersonalName.State
                                mZip = GetPersonalName.Zip
                                mCountry = GetPersonalName.Country
                                mIsCardPresent = GetPersonalName.IsCardPresent
                                mExpiry = GetPersonalName.ExpMonth & Resources2.StringTable.GetString2(17152) & GetPersonalName.ExpYear

                                mEmail = CType(drDB(Resources2.StringTable.GetString2(17156)), String)
                                mCvvCode = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(17160))), -1, drDB(Resources2.StringTable.GetString2(17164))), Integer)
                                mAmount = CType(drDB(Resources2.StringTable.GetString2(17168)), Integer)
                                ' As in the first branch, a null approval column becomes False.
                                mIsApproved = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(17172))), 0, drDB(Resources2.StringTable.GetString2(17176))), Boolean)
                            End If
                        Else
                            mFullName = CType(drDB(Resources2.StringTable.GetString2(17180)), String)
                            mCardNumber = CType(drDB(Resources2.StringTable.GetString2(17184)), String)
                            mCompanyName = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(17188))), "", drDB(Resources2.StringTable.GetString2(17192))), String)
                            mAddress2 = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(17196))), "", drDB(Resources2.StringTable.GetString2(17200))), String)

                            mAddressLine = CType(drDB(Resources2.StringTable.GetString2(17204)), String)
                            mPhone = CType(drDB(Resources2.StringTable.GetString2(17208)), String)

                            If mPaymentType = 1 Then
                                If drDB(Resources2.StringTable.GetString2(17212)) = "" Then
                                    mCountry = ""
                                Else
                                    mCountry = objReminder.Decrypt(CType(drDB(Resources2.StringTable.GetString2(17216)), String))
                                End If
                            Else
                                mCountry = CType(drDB(Resources2.StringTable.GetString2(17220)), String)
                            End If

                            mCardholderName = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(17224))), "", drDB(Resources2.StringTable.GetString2(17228))), String)
                            mExpiry = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(17232))), "", drDB(Resources2.StringTable.GetString2(17236))), String)

                            mEmail = CType(drDB(Resources2.StringTable.GetString2(17240)), String)
                            mCvvCode = CType(IIf(IsDBNull(drDB(Resources2.StringTable.GetString2(17244))), -1, drDB(Resources2.StringTable.GetString2(17248))), Integer)
                        End If
                    End If

                    If Not drDB Is Nothing AndAlso Not drDB.IsClosed Then drDB.Close()
                End If
            End With

            ' Also reached when mTransactionType matches no branch, in which case no query runs.
            Return True
        Catch sqlErr As SqlException
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(17252), sqlErr.Message, "")
            Return False
        Catch ex As Exception
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(17256), ex.Message, "")
            Return False
        Finally
            ' Closes a reader left open when an exception was thrown between ExecuteReader and the
            ' in-branch close.
            If Not drDB Is Nothing AndAlso Not drDB.IsClosed Then
                drDB.Close()
            End If
            If Not cmdDB Is Nothing Then
                cmdDB.Parameters.Clear()
                cmdDB = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs one SQL statement chosen by mTransactionType, passing FirstOfficeID as its only named
    ''' parameter through DatabaseModule.ExecuteNonQueryWithParameters. It returns nothing: failures
    ''' are only reported through AppState.HandleError, so callers cannot tell whether it succeeded.
    ''' </summary>
    Public Sub SendTemplateMail(ByVal FirstOfficeID As Integer)
        Dim strSQL As String = ""
        Dim UserConfigSQLCmd As Dictionary(Of String, String) = Nothing

        Try
            ' Two transaction type values share the first statement. Each of the other three
            ' values has its own statement.
            If mTransactionType = Resources2.StringTable.GetString2(17260) Or mTransactionType = Resources2.StringTable.GetString2(17264) Then
                strSQL = Resources2.StringTable.GetString2(17268)
            ElseIf mTransactionType = Resources2.StringTable.GetString2(17272) Then
                strSQL = Resources2.StringTable.GetString2(17276)
            ElseIf mTransactionType = Resources2.StringTable.GetString2(17280) Then
                strSQL = Resources2.StringTable.GetString2(17284)
            ElseIf mTransactionType = Resources2.StringTable.GetString2(17288) Then
                strSQL = Resources2.StringTable.GetString2(17292)
            ElseIf mTransactionType = Resources2.StringTable.GetString2(17296) Then
                strSQL = Resources2.StringTable.GetString2(17300)
            End If

            UserConfigSQLCmd = New Dictionary(Of String, String)
            With UserConfigSQLCmd
                .Clear()
                ' The dictionary maps a parameter name to a string value, so the office id is sent
                ' as its decimal text form.
                .Add(Resources2.StringTable.GetString2(17304), CStr(FirstOfficeID))
            End With

            DatabaseModule.ExecuteNonQueryWithParameters(strSQL, UserConfigSQLCmd)
        Catch ex As Exception
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(17308), ex.Message, "")
        Finally
            UserConfigSQLCmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Picks an image path from the office, the record's codes, its sequence and its transaction
    ''' type, then loads that file into mCardImage if it exists. strPhoto is ByRef and receives the
    ''' chosen path, except in the alternate, non-sequence case. The result is True unless an
    ''' exception occurs, even when no file was found and mCardImage is left unchanged.
    ''' </summary>
    Public Function LoadCardImage(ByVal GetOfficeID As Integer, ByVal GetPatientID As Integer, Optional ByRef strPhoto As String = "", Optional ByVal useAlternate As Boolean = False) As Boolean
        Dim strPhotoLocation As String = ""
        Dim strUploadPhoto As String = ""
        Dim strOriginalPhoto As String = ""
        Dim strLinkLocation As String = ""
        Dim strLinkPhoto As String = ""
        Dim strLinkOriginal As String = ""
        Dim strBaseLocation As String = ""
        Dim PhotoStream As FileStream = Nothing
        Dim PhotoImage As System.Drawing.Image

        Try
            ' The base folder includes AppState.BranchName only when AppSettings.ShowParameters is
            ' set. The same rule applies in ArchiveCardFiles and CopyReceiptFiles.
            If Not AppSettings.ShowParameters Then
                strBaseLocation = AppState.PictureFolder & Resources2.StringTable.GetString2(17312)
            Else
                strBaseLocation = AppState.PictureFolder & Resources2.StringTable.GetString2(17316) & AppState.BranchName & Resources2.StringTable.GetString2(17320)
            End If

            ' Offices 0 and 1 share a folder, and 2 and 3 each have their own. Any other office id
            ' leaves the folder empty until a later rule sets it.
            If GetOfficeID = 0 Or GetOfficeID = 1 Then
                strPhotoLocation = strBaseLocation & Resources2.StringTable.GetString2(17324)
            ElseIf GetOfficeID = 2 Then
                strPhotoLocation = strBaseLocation & Resources2.StringTable.GetString2(17328)
            ElseIf GetOfficeID = 3 Then
                strPhotoLocation = strBaseLocation & Resources2.StringTable.GetString2(17332)
            End If

            ' Record codes override the office folder. A positive installment count wins over a
            ' positive secondary code. For example, mInstallmentCount = 2 and mSecondaryCode = 5
            ' give the installment folder.
            If mInstallmentCount > 0 Then
                strPhotoLocation = strBaseLocation & Resources2.StringTable.GetString2(17336)
            ElseIf mSecondaryCode > 0 Then
                strPhotoLocation = strBaseLocation & Resources2.StringTable.GetString2(17340)
            End If

            ' A sequence of zero or less replaces every folder chosen above with one fixed folder.
            ' It builds both the upload and the original file names from the order number, payment
            ' type and card number.
            If mSequence <= 0 Then
                strPhotoLocation = strBaseLocation & Resources2.StringTable.GetString2(17344)

                strUploadPhoto = mOrderNumber & Resources2.StringTable.GetString2(17348) & CStr(mPaymentType) & Resources2.StringTable.GetString2(17352) & mCardNumber & Resources2.StringTable.GetString2(17356)
                strUploadPhoto = strPhotoLocation & strUploadPhoto
                strOriginalPhoto = mOrderNumber & Resources2.StringTable.GetString2(17360) & CStr(mPaymentType) & Resources2.StringTable.GetString2(17364) & mCardNumber & Resources2.StringTable.GetString2(17368)
                strOriginalPhoto = strPhotoLocation & strOriginalPhoto
            Else
                ' With a positive sequence the name is the patient id, a separator, the sequence
                ' and a suffix chosen by useAlternate. For example, patient 42 with sequence 3
                ' gives "42", a separator, "3", then the suffix. Office 0 is not matched here, so
                ' the name stays empty unless a rule below sets it.
                If GetOfficeID = 1 Then
                    strUploadPhoto = CStr(GetPatientID) & Resources2.StringTable.GetString2(17372) & CStr(mSequence) & IIf(Not useAlternate, Resources2.StringTable.GetString2(17376), Resources2.StringTable.GetString2(17380))
                ElseIf GetOfficeID = 2 Then
                    strUploadPhoto = CStr(GetPatientID) & Resources2.StringTable.GetString2(17384) & CStr(mSequence) & IIf(Not useAlternate, Resources2.StringTable.GetString2(17388), Resources2.StringTable.GetString2(17392))
                ElseIf GetOfficeID = 3 Then
                    strUploadPhoto = CStr(GetPatientID) & Resources2.StringTable.GetString2(17396) & CStr(mSequence) & IIf(Not useAlternate, Resources2.StringTable.GetString2(17400), Resources2.StringTable.GetString2(17404))
                End If

                ' The record codes override the office-based name in the same order as the folder
                ' rule. The secondary-code form uses only the sequence, without the patient id.
                If mInstallmentCount > 0 Then
                    strUploadPhoto = CStr(GetPatientID) & Resources2.StringTable.GetString2(17408) & CStr(mSequence) & IIf(Not useAlternate, Resources2.StringTable.GetString2(17412), Resources2.StringTable.GetString2(17416))
                ElseIf mSecondaryCode > 0 Then
                    strUploadPhoto = mSequence & IIf(Not useAlternate, Resources2.StringTable.GetString2(17420), Resources2.StringTable.GetString2(17424))
                End If

                ' For one transaction type with a positive payment period, linked files named from
                ' the period are copied into the order-number folder. A copy happens only when the
                ' source exists and the target does not, so an existing target is never
                ' overwritten.
                If mTransactionType = Resources2.StringTable.GetString2(17428) And mPaymentPeriod > 0 Then
                    strLinkLocation = strBaseLocation & Resources2.StringTable.GetString2(17432)
                    strLinkPhoto = CStr(mPaymentPeriod) & Resources2.StringTable.GetString2(17436) & CStr(mPaymentType) & Resources2.StringTable.GetString2(17440) & mCardNumber & Resources2.StringTable.GetString2(17444)
                    strLinkPhoto = strLinkLocation & strLinkPhoto
                    strPhotoLocation = strBaseLocation & Resources2.StringTable.GetString2(17448)
                    strUploadPhoto = mOrderNumber & Resources2.StringTable.GetString2(17452) & CStr(mPaymentType) & Resources2.StringTable.GetString2(17456) & mCardNumber & Resources2.StringTable.GetString2(17460)
                    If File.Exists(strLinkPhoto) And Not File.Exists(strPhotoLocation & strUploadPhoto) Then
                        File.Copy(strLinkPhoto, strPhotoLocation & strUploadPhoto)
                    End If

                    strLinkOriginal = CStr(mPaymentPeriod) & Resources2.StringTable.GetString2(17464) & CStr(mPaymentType) & Resources2.StringTable.GetString2(17468) & mCardNumber & Resources2.StringTable.GetString2(17472)
                    strLinkOriginal = strLinkLocation & strLinkOriginal
                    strOriginalPhoto = mOrderNumber & Resources2.StringTable.GetString2(17476) & CStr(mPaymentType) & Resources2.StringTable.GetString2(17480) & mCardNumber & Resources2.StringTable.GetString2(17484)
                    If File.Exists(strLinkOriginal) And Not File.Exists(strPhotoLocation & strOriginalPhoto) Then
                        File.Copy(strLinkOriginal, strPhotoLocation & strOriginalPhoto)
                    End If
                End If

                ' The folder is prefixed after all the name rules, and the combined path is
                ' reported back through strPhoto.
                strUploadPhoto = strPhotoLocation & strUploadPhoto
                If strUploadPhoto <> "" Then strPhoto = strUploadPhoto

                ' If an order-number-based file already exists in a given folder, that path
                ' replaces the sequence-based one for loading.
                If File.Exists(CStr(strBaseLocation & Resources2.StringTable.GetString2(17488) & mOrderNumber & Resources2.StringTable.GetString2(17492) & CStr(mPaymentType) & Resources2.StringTable.GetString2(17496) & mCardNumber & IIf(Not useAlternate, Resources2.StringTable.GetString2(17500), Resources2.StringTable.GetString2(17504)))) Then
                    strPhotoLocation = strBaseLocation & Resources2.StringTable.GetString2(17508)
                    strUploadPhoto = mOrderNumber & Resources2.StringTable.GetString2(17512) & CStr(mPaymentType) & Resources2.StringTable.GetString2(17516) & mCardNumber & IIf(Not useAlternate, Resources2.StringTable.GetString2(17520), Resources2.StringTable.GetString2(17524))
                    strUploadPhoto = strPhotoLocation & strUploadPhoto
                End If
            End If

            ' For one transaction type with a positive sequence, this path replaces all earlier
            ' choices, built from the base folder and the sequence alone.
            If mTransactionType = Resources2.StringTable.GetString2(17528) And mSequence > 0 Then
                strUploadPhoto = strBaseLocation & Resources2.StringTable.GetString2(17532) & CStr(mSequence) & IIf(Not useAlternate, Resources2.StringTable.GetString2(17536), Resources2.StringTable.GetString2(17540))
            End If

            ' With useAlternate and a non-positive sequence, the original-photo path is loaded and
            ' strPhoto is not updated. Every other case writes the final path to strPhoto.
            If useAlternate And mSequence <= 0 Then
                strUploadPhoto = strOriginalPhoto
            Else
                strPhoto = strUploadPhoto
            End If

            If File.Exists(strUploadPhoto) Then
                PhotoStream = New FileStream(strUploadPhoto, FileMode.Open)
                ' The decoded image is copied into a new Bitmap because an Image from
                ' Image.FromStream needs its stream for its whole lifetime. The copy lets the
                ' stream close right away without locking the file.
                PhotoImage = New Bitmap(System.Drawing.Image.FromStream(PhotoStream))
                mCardImage = PhotoImage
                PhotoStream.Close()
                PhotoStream = Nothing
                PhotoImage = Nothing
            End If

            Return True
        Catch ex As Exception
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(17544), ex.Message, "")
            Return False
        Finally
            ' Closes the stream if decoding threw after the file was opened.
            If PhotoStream IsNot Nothing Then PhotoStream.Close()
        End Try
    End Function

    ''' <summary>
    ''' Copies two receipt image files for a source key and sequence into a target folder, renaming
    ''' them from the order number, payment type and card number passed in. Only mInstallmentCount
    ''' is read from the record, to pick the first source folder. Each copy that succeeds sets
    ''' AppState.IsCodeEnabled to True. The result is True even when no source file was found.
    ''' </summary>
    Public Function CopyReceiptFiles(ByVal sourceKey As Integer, ByVal paymentType As Integer, ByVal sequence As Integer, ByVal cardNumber As String, ByVal orderNumber As String) As Boolean
        Dim strSourceFile As String = ""
        Dim strTargetFile As String = ""
        Dim strSourceLocation As String = ""
        Dim strTargetLocation As String = ""
        Dim strPhotoLocation As String = ""

        Try
            If Not AppSettings.ShowParameters Then
                strPhotoLocation = AppState.PictureFolder & Resources2.StringTable.GetString2(17548)
            Else
                strPhotoLocation = AppState.PictureFolder & Resources2.StringTable.GetString2(17552) & AppState.BranchName & Resources2.StringTable.GetString2(17556)
            End If

            ' The target folder is created if missing, so File.Copy below does not fail for lack
            ' of a directory.
            If Not Directory.Exists(strPhotoLocation & Resources2.StringTable.GetString2(17560)) Then
                Directory.CreateDirectory(strPhotoLocation & Resources2.StringTable.GetString2(17564))
            End If
            strTargetLocation = strPhotoLocation & Resources2.StringTable.GetString2(17568)

            ' A positive installment count picks a different first source folder. The two fallback
            ' folders below are the same in both cases.
            If mInstallmentCount > 0 Then
                strSourceLocation = strPhotoLocation & Resources2.StringTable.GetString2(17572)
            Else
                strSourceLocation = strPhotoLocation & Resources2.StringTable.GetString2(17576)
            End If

            ' Source names join the source key and the sequence. For example, key 42 and sequence
            ' 3 give "42", a separator, "3" and an extension. Target names use the order, type and
            ' card pattern seen in the other file methods.
            strSourceFile = CStr(sourceKey) & Resources2.StringTable.GetString2(17580) & CStr(sequence) & Resources2.StringTable.GetString2(17584)
            strTargetFile = orderNumber & Resources2.StringTable.GetString2(17588) & CStr(paymentType) & Resources2.StringTable.GetString2(17592) & cardNumber & Resources2.StringTable.GetString2(17596)

            Dim strSourceOriginal As String = ""
            Dim strTargetOriginal As String = ""
            strSourceOriginal = CStr(sourceKey) & Resources2.StringTable.GetString2(17600) & CStr(sequence) & Resources2.StringTable.GetString2(17604)
            strTargetOriginal = orderNumber & Resources2.StringTable.GetString2(17608) & CStr(paymentType) & Resources2.StringTable.GetString2(17612) & cardNumber & Resources2.StringTable.GetString2(17616)

            strSourceFile = strSourceLocation & strSourceFile
            strTargetFile = strTargetLocation & strTargetFile
            ' Existing targets are deleted first, because File.Copy without the overwrite flag
            ' throws when the destination exists.
            If File.Exists(strTargetFile) Then File.Delete(strTargetFile)

            strSourceOriginal = strSourceLocation & strSourceOriginal
            strTargetOriginal = strTargetLocation & strTargetOriginal
            If File.Exists(strTargetOriginal) Then File.Delete(strTargetOriginal)

            ' Each of the two files is looked for in up to three folders in a fixed order. The
            ' first one found is copied, and a file found in none is skipped without an error.
            If File.Exists(strSourceFile) Then
                File.Copy(strSourceFile, strTargetFile)
                AppState.IsCodeEnabled = True
            Else
                strSourceLocation = strPhotoLocation & Resources2.StringTable.GetString2(17620)
                strSourceFile = CStr(sourceKey) & Resources2.StringTable.GetString2(17624) & CStr(sequence) & Resources2.StringTable.GetString2(17628)
                strSourceFile = strSourceLocation & strSourceFile
                If File.Exists(strSourceFile) Then
                    File.Copy(strSourceFile, strTargetFile)
                    AppState.IsCodeEnabled = True
                Else
                    strSourceLocation = strPhotoLocation & Resources2.StringTable.GetString2(17632)
                    strSourceFile = CStr(sourceKey) & Resources2.StringTable.GetString2(17636) & CStr(sequence) & Resources2.StringTable.GetString2(17640)
                    strSourceFile = strSourceLocation & strSourceFile
                    If File.Exists(strSourceFile) Then
                        File.Copy(strSourceFile, strTargetFile)
                        AppState.IsCodeEnabled = True
                    End If
                End If
            End If

            ' The original file follows the same three-folder search. Its first source path was
            ' built with the folder chosen from mInstallmentCount, before the main file's
            ' fallbacks changed strSourceLocation.
            If File.Exists(strSourceOriginal) Then
                File.Copy(strSourceOriginal, strTargetOriginal)
                AppState.IsCodeEnabled = True
            Else
                strSourceLocation = strPhotoLocation & Resources2.StringTable.GetString2(17644)
                strSourceOriginal = CStr(sourceKey) & Resources2.StringTable.GetString2(17648) & CStr(sequence) & Resources2.StringTable.GetString2(17652)
                strSourceOriginal = strSourceLocation & strSourceOriginal
                If File.Exists(strSourceOriginal) Then
                    File.Copy(strSourceOriginal, strTargetOriginal)
                    AppState.IsCodeEnabled = True
                Else
                    strSourceLocation = strPhotoLocation & Resources2.StringTable.GetString2(17656)
                    strSourceOriginal = CStr(sourceKey) & Resources2.StringTable.GetString2(17660) & CStr(sequence) & Resources2.StringTable.GetString2(17664)
                    strSourceOriginal = strSourceLocation & strSourceOriginal
                    If File.Exists(strSourceOriginal) Then
                        File.Copy(strSourceOriginal, strTargetOriginal)
                        AppState.IsCodeEnabled = True
                    End If
                End If
            End If

            Return True
        Catch ex As Exception
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(17668), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the count query chosen by mTransactionType returns a number above zero.
    ''' The query is built by DatabaseModule.ParameterBetween around a named parameter. When
    ''' GetPatientID is positive, a clause with the patient id in its text is appended. Failures are
    ''' reported and return False.
    ''' </summary>
    Public Function RecordExists(ByVal strPhotoName As String, ByVal GetPatientID As Integer) As Boolean
        Dim strSQL As String = ""
        Dim cmdDB As SqlCommand = Nothing
        Dim objReturn As Integer

        Try
            If mTransactionType = Resources2.StringTable.GetString2(17672) Or mTransactionType = Resources2.StringTable.GetString2(17676) Or mTransactionType = Resources2.StringTable.GetString2(17680) Then
                strSQL = DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(17684), "@PhotoName", Resources2.StringTable.GetString2(17688))
                If GetPatientID > 0 Then
                    strSQL = strSQL & Resources2.StringTable.GetString2(17692) & CStr(GetPatientID) & Resources2.StringTable.GetString2(17696)
                End If
            ElseIf mTransactionType = Resources2.StringTable.GetString2(17700) Then
                strSQL = DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(17704), "@PhotoName", Resources2.StringTable.GetString2(17708))
                If GetPatientID > 0 Then
                    strSQL = strSQL & Resources2.StringTable.GetString2(17712) & CStr(GetPatientID) & Resources2.StringTable.GetString2(17716)
                End If
            ElseIf mTransactionType = Resources2.StringTable.GetString2(17720) Then
                strSQL = DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(17724), "@PhotoName", Resources2.StringTable.GetString2(17728))
                If GetPatientID > 0 Then
                    strSQL = strSQL & Resources2.StringTable.GetString2(17732) & CStr(GetPatientID) & Resources2.StringTable.GetString2(17736)
                End If
            ElseIf mTransactionType = Resources2.StringTable.GetString2(17740) Then
                strSQL = DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(17744), "@PhotoName", Resources2.StringTable.GetString2(17748))
                If GetPatientID > 0 Then
                    strSQL = strSQL & Resources2.StringTable.GetString2(17752) & CStr(GetPatientID) & Resources2.StringTable.GetString2(17756)
                End If
            ElseIf mTransactionType = Resources2.StringTable.GetString2(17760) Then
                ' The last transaction type matches on @OrderNumber and not on @PhotoName. Both
                ' parameters are added below for every type.
                strSQL = DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(17764), "@OrderNumber", Resources2.StringTable.GetString2(17768))
                If GetPatientID > 0 Then
                    strSQL = strSQL & Resources2.StringTable.GetString2(17772) & CStr(GetPatientID) & Resources2.StringTable.GetString2(17776)
                End If
            End If

            cmdDB = New SqlCommand

            With cmdDB
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                ' A Nothing argument is sent as an empty string, so the parameter always has a
                ' value.
                .Parameters.AddWithValue("@PhotoName", If(strPhotoName, ""))
                .Parameters.AddWithValue("@OrderNumber", If(mOrderNumber, ""))
                ' A query that returns no row gives Nothing from ExecuteScalar, which CType turns
                ' into 0, so the result is False.
                objReturn = CType(.ExecuteScalar, Integer)
            End With

            If objReturn > 0 Then
                Return True
            Else
                Return False
            End If
        Catch sqlErr As SqlException
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(17780), sqlErr.Message, strSQL)
            Return False
        Catch ex As Exception
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(17784), ex.Message, "")
            Return False
        Finally
            cmdDB.Parameters.Clear()
            cmdDB = Nothing
        End Try
    End Function

    Public Function DeleteRecord(ByVal strRecordKey As String) As Boolean
        Dim strSQL As String = ""
        Dim cmdDB As SqlCommand = Nothing

        Try
            If mTransactionType = Resources2.StringTable.GetString2(17788) Or mTransactionType = Resources2.StringTable.GetString2(17792) Or mTransactionType = Resources2.StringTable.GetString2(17796) Then
                strSQL = DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(17800), "@RecordKey", Resources2.StringTable.GetString2(17804))
            ElseIf mTransactionType = Resources2.StringTable.GetString2(17808) Then
                strSQL = DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(17812), "@RecordKey", Resources2.StringTable.GetString2(17816))
            ElseIf mTransactionType = Resources2.StringTable.GetString2(17820) Then
                strSQL = DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(17824), "@RecordKey", Resources2.StringTable.GetString2(17828))
            ElseIf mTransactionType = Resources2.StringTable.GetString2(17832) Then
                strSQL = DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(17836), "@RecordKey", Resources2.StringTable.GetString2(17840))
            ElseIf mTransactionType = Resources2.StringTable.GetString2(17844) Then
                strSQL = DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(17848), "@RecordKey", Resources2.StringTable.GetString2(17852))
            End If

            cmdDB = New SqlCommand

            With cmdDB
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                ' A Nothing key is sent as an empty string, not as DBNull.
                .Parameters.AddWithValue("@RecordKey", If(strRecordKey, ""))
                .ExecuteNonQuery()
            End With

            Return True
        Catch sqlErr As SqlException
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(17856), sqlErr.Message, strSQL)
            Return False
        Catch ex As Exception
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(17860), ex.Message, "")
            Return False
        Finally
            ' Parameters are cleared on every exit so the command holds no key value afterward.
            cmdDB.Parameters.Clear()
            cmdDB = Nothing
        End Try
    End Function

End Class
