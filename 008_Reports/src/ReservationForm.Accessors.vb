' Exposes the form's private reservation state to other code through numbered Get/Set pairs, each
' of which reads or writes one backing member with nothing beyond the assignment. Most pairs wrap
' a typed field directly, so a value written reads back unchanged. The five SlotInt pairs instead
' keep their integers as text in FieldValues at indexes 102 through 106, converting with CStr on
' write and CInt on read, so they share that storage with anything else using those indexes. The
' Text3 and Text12 pairs both target _reservationNo and are interchangeable. Callers decide the
' order of calls, because a getter returns whatever the most recent assignment left.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
    Inherits KryptonForm

    Public Function GetInt1() As Integer
        Return ChargeCodeA
    End Function

    ''' <summary>
    ''' Overwrites ChargeCodeA with no range check, so zero or negative codes are stored as given.
    ''' </summary>
    Public Sub SetInt1(ByVal e As Integer)
        ChargeCodeA = e
    End Sub

    Public Function GetInt2() As Integer
        Return ChargeCodeB
    End Function

    Public Sub SetInt2(ByVal e As Integer)
        ChargeCodeB = e
    End Sub

    Public Function GetFlag1() As Boolean
        Return _isGroupStay
    End Function

    Public Sub SetFlag1(ByVal e As Boolean)
        _isGroupStay = e
    End Sub

    ''' <summary>
    ''' CInt parses the stored text: "42" gives 42, a fractional string such as "6.5" rounds to even
    ''' and gives 6, and non-numeric text raises InvalidCastException instead of yielding a default.
    ''' </summary>
    Public Function GetSlotInt102() As Integer
        Return CInt(FieldValues(102))
    End Function

    Public Sub SetSlotInt102(ByVal e As Integer)
        ' CStr writes the integer as plain digits, so -15 becomes "-15" and reads back exactly
        ' through GetSlotInt102.
        FieldValues(102) = CStr(e)
    End Sub

    Public Function GetSlotInt104() As Integer
        Return CInt(FieldValues(104))
    End Function

    Public Sub SetSlotInt104(ByVal e As Integer)
        FieldValues(104) = CStr(e)
    End Sub

    ''' <summary>
    ''' Slot 103 is declared after slot 104, but each pair touches only its own index, so
    ''' declaration order has no effect.
    ''' </summary>
    Public Function GetSlotInt103() As Integer
        Return CInt(FieldValues(103))
    End Function

    Public Sub SetSlotInt103(ByVal e As Integer)
        FieldValues(103) = CStr(e)
    End Sub

    Public Function GetSlotInt105() As Integer
        Return CInt(FieldValues(105))
    End Function

    Public Sub SetSlotInt105(ByVal e As Integer)
        FieldValues(105) = CStr(e)
    End Sub

    ''' <summary>
    ''' A value placed at index 106 by any other path must still parse as a number, or this read
    ''' fails.
    ''' </summary>
    Public Function GetSlotInt106() As Integer
        Return CInt(FieldValues(106))
    End Function

    Public Sub SetSlotInt106(ByVal e As Integer)
        FieldValues(106) = CStr(e)
    End Sub

    Public Function GetInt3() As Integer
        Return _reservationId
    End Function

    Public Sub SetInt3(ByVal e As Integer)
        _reservationId = e
    End Sub

    Public Function GetInt4() As Integer
        Return _bookingStatus
    End Function

    Public Sub SetInt4(ByVal e As Integer)
        _bookingStatus = e
    End Sub

    Public Function GetInt5() As Integer
        Return _tertiaryRateId
    End Function

    Public Sub SetInt5(ByVal e As Integer)
        _tertiaryRateId = e
    End Sub

    Public Function GetInt6() As Integer
        Return ChargeCodeC
    End Function

    Public Sub SetInt6(ByVal e As Integer)
        ChargeCodeC = e
    End Sub

    Public Function GetInt7() As Integer
        Return _bookingType
    End Function

    Public Sub SetInt7(ByVal e As Integer)
        _bookingType = e
    End Sub

    Public Function GetText1() As String
        Return _chargeFlags
    End Function

    ''' <summary>
    ''' The string is stored unchecked, so Nothing and empty text both pass through to GetText1
    ''' unchanged.
    ''' </summary>
    Public Sub SetText1(ByVal e As String)
        _chargeFlags = e
    End Sub

    ''' <summary>
    ''' Double is binary floating point, so an amount such as 0.1 is not held exactly and totals
    ''' built from it can differ in the last digits.
    ''' </summary>
    Public Function GetAmount1() As Double
        Return _balanceValue
    End Function

    Public Sub SetAmount1(ByVal e As Double)
        _balanceValue = e
    End Sub

    Public Function GetText2() As String
        Return _taxCode
    End Function

    Public Sub SetText2(ByVal e As String)
        _taxCode = e
    End Sub

    Public Function GetFlag2() As Boolean
        Return _isTaxExempt
    End Function

    Public Sub SetFlag2(ByVal e As Boolean)
        _isTaxExempt = e
    End Sub

    ''' <summary>
    ''' This pair reads and writes the same _reservationNo field as the Text12 pair, so both getters
    ''' always report the same string.
    ''' </summary>
    Public Function GetText3() As String
        Return _reservationNo
    End Function

    Public Sub SetText3(ByVal e As String)
        _reservationNo = e
    End Sub

    Public Function GetFlag3() As Boolean
        Return SuppressRecalc
    End Function

    ''' <summary>
    ''' Nothing in these accessors resets SuppressRecalc, so the flag keeps whatever value was last
    ''' written until it is set again.
    ''' </summary>
    Public Sub SetFlag3(ByVal e As Boolean)
        SuppressRecalc = e
    End Sub

    Public Function GetInt8() As Integer
        Return _vehicleRow
    End Function

    Public Sub SetInt8(ByVal e As Integer)
        _vehicleRow = e
    End Sub

    Public Function GetFlag4() As Boolean
        Return _isNoRoomCharge
    End Function

    Public Sub SetFlag4(ByVal e As Boolean)
        _isNoRoomCharge = e
    End Sub

    Public Function GetText4() As String
        Return _guestKeyText
    End Function

    Public Sub SetText4(ByVal e As String)
        _guestKeyText = e
    End Sub

    Public Function GetText5() As String
        Return _lastSwipeData
    End Function

    Public Sub SetText5(ByVal e As String)
        _lastSwipeData = e
    End Sub

    Public Function GetText6() As String
        Return _cardTrack
    End Function

    Public Sub SetText6(ByVal e As String)
        _cardTrack = e
    End Sub

    Public Function GetText7() As String
        Return _cardNumberText
    End Function

    Public Sub SetText7(ByVal e As String)
        _cardNumberText = e
    End Sub

    Public Function GetText8() As String
        Return _roomKeyText
    End Function

    Public Sub SetText8(ByVal e As String)
        _roomKeyText = e
    End Sub

    Public Function GetText9() As String
        Return _messageText2
    End Function

    Public Sub SetText9(ByVal e As String)
        _messageText2 = e
    End Sub

    Public Function GetText10() As String
        Return _blinkText
    End Function

    Public Sub SetText10(ByVal e As String)
        _blinkText = e
    End Sub

    Public Function GetText11() As String
        Return _pendingNote
    End Function

    Public Sub SetText11(ByVal e As String)
        _pendingNote = e
    End Sub

    Public Function GetInt9() As Integer
        Return _blinkInterval
    End Function

    Public Sub SetInt9(ByVal e As Integer)
        _blinkInterval = e
    End Sub

    Public Function GetAmount2() As Double
        Return _rentalRate
    End Function

    Public Sub SetAmount2(ByVal e As Double)
        _rentalRate = e
    End Sub

    Public Function GetAmount3() As Double
        Return _otherChargeRate
    End Function

    Public Sub SetAmount3(ByVal e As Double)
        _otherChargeRate = e
    End Sub

    Public Function GetFlag5() As Boolean
        Return _isTaxIncluded
    End Function

    Public Sub SetFlag5(ByVal e As Boolean)
        _isTaxIncluded = e
    End Sub

    Public Function GetInt10() As Integer
        Return _hourlyRentCode
    End Function

    Public Sub SetInt10(ByVal e As Integer)
        _hourlyRentCode = e
    End Sub

    Public Function GetInt11() As Integer
        Return _childGuests
    End Function

    ''' <summary>
    ''' Guest counts are stored as given, and nothing here rejects a negative count or checks
    ''' children against adults.
    ''' </summary>
    Public Sub SetInt11(ByVal e As Integer)
        _childGuests = e
    End Sub

    Public Function GetInt12() As Integer
        Return _adultGuests
    End Function

    Public Sub SetInt12(ByVal e As Integer)
        _adultGuests = e
    End Sub

    Public Function GetText12() As String
        Return _reservationNo
    End Function

    ''' <summary>
    ''' Whichever of SetText3 and SetText12 runs last decides the value that both getters return.
    ''' </summary>
    Public Sub SetText12(ByVal e As String)
        _reservationNo = e
    End Sub

    Public Function GetInt13() As Integer
        Return _extendedDays
    End Function

    Public Sub SetInt13(ByVal e As Integer)
        _extendedDays = e
    End Sub

    Public Function GetInt14() As Integer
        Return _adjustCode
    End Function

    Public Sub SetInt14(ByVal e As Integer)
        _adjustCode = e
    End Sub

    Public Function GetInt15() As Integer
        Return _folioRow
    End Function

    Public Sub SetInt15(ByVal e As Integer)
        _folioRow = e
    End Sub

    Public Function GetInt16() As Integer
        Return _paymentRow
    End Function

    Public Sub SetInt16(ByVal e As Integer)
        _paymentRow = e
    End Sub

    Public Function GetInt17() As Integer
        Return _chargeRow
    End Function

    Public Sub SetInt17(ByVal e As Integer)
        _chargeRow = e
    End Sub

    Public Function GetInt18() As Integer
        Return _remarkRow
    End Function

    Public Sub SetInt18(ByVal e As Integer)
        _remarkRow = e
    End Sub

    Public Function GetInt19() As Integer
        Return _historyRow
    End Function

    Public Sub SetInt19(ByVal e As Integer)
        _historyRow = e
    End Sub

    Public Function GetInt20() As Integer
        Return _messageRow
    End Function

    Public Sub SetInt20(ByVal e As Integer)
        _messageRow = e
    End Sub

    Public Function GetText13() As String
        Return _nameText
    End Function

    Public Sub SetText13(ByVal e As String)
        _nameText = e
    End Sub

    ''' <summary>
    ''' Returns _codeText exactly as held, Nothing included.
    ''' </summary>
    Public Function GetText14() As String
        Return _codeText
    End Function

End Class
