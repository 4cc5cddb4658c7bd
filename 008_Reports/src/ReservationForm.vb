' Declares a Krypton-styled form's context-menu components together with the mutable state it
' carries: booking flags, dates, counts, amounts, integer-keyed string dictionaries, images,
' helper objects and small groups of integer constants. Every member is a field or constant, and
' no logic runs here. Until something assigns them, value fields keep their .NET defaults (0,
' False, 0.0, DateTime.MinValue), so reading them early returns those values. Reference fields,
' such as the dictionaries, bitmaps and helpers, stay Nothing, and using one before assignment
' throws NullReferenceException.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer


    ''' <summary>
    ''' Declared WithEvents, so a handler written with a Handles clause on any of these menu fields
    ''' is attached when the field is assigned and detached when it is reassigned or set to Nothing.
    ''' Swapping in a new instance therefore moves the handlers to the new object.
    ''' </summary>
    Friend WithEvents kcmOtherCharges As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmHeadingOtherCharges As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmRentalCharges As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmHeadingRentalCharges As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmMBRWristband As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmHeadingMBRWristband As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmItemsMBROthers As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents kcmMBRInformation As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmMBRBabyCard As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmMBRPrintLabel As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    ''' <summary>
    ''' Generic designer names such as this heading, the numbered separators, the item groups and
    ''' the image selects are Friend, so other code in the assembly can reach them. Renaming one
    ''' means updating every Handles clause and reference that names it.
    ''' </summary>
    Friend WithEvents KryptonContextMenuHeading18 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmSeparatorFolio_1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents kcmSeparatorPayments_1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents kcmSeparatorMBR_1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents KryptonContextMenuSeparator2 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents KryptonContextMenuSeparator3 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents kcmHeadingCancellation As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmFolioCancellation As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents KryptonContextMenuItems1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItems3 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    ''' <summary>
    ''' These two are the only members in this block that are not context-menu parts: a Krypton link
    ''' label and a button spec that lives inside a header group's button collection rather than
    ''' being a standalone control.
    ''' </summary>
    Friend WithEvents lnkFranchiseFolioNo As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents btnPrepaid As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents KryptonContextMenuHeading7 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents KryptonContextMenuItem1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuHeading4 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents KryptonContextMenuImageSelect3 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents KryptonContextMenuHeading5 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents KryptonContextMenuImageSelect4 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents KryptonContextMenuHeading6 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents KryptonContextMenuImageSelect5 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents KryptonContextMenuItems5 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuImageSelect6 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents KryptonContextMenuImageSelect7 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents KryptonContextMenuImageSelect8 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents KryptonContextMenuItem2 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    ''' <summary>
    ''' Declared as three heading and image-select pairs, each heading followed by the select it
    ''' titles.
    ''' </summary>
    Friend WithEvents kcmBusinessSourceFolioHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmBusinessSourceFolio As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmBusinessSourceFolio1Heading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmBusinessSourceFolio1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmBusinessSourceFolio2Heading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmBusinessSourceFolio2 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect

    ''' <summary>
    ''' Public fields rather than properties, so any holder of a form reference can read or
    ''' overwrite them directly, and no change notification fires when that happens.
    ''' </summary>
    Public DefaultPlanType As String
    Public RateAmount As Double
    Public GuestCount As Integer
    Public DataChanged As Boolean
    ''' <summary>
    ''' Has no New, so FieldValues is Nothing until a dictionary is assigned. Once it exists, Add
    ''' with an existing key throws ArgumentException while the indexer setter overwrites the value.
    ''' Reading a missing key throws KeyNotFoundException unless ContainsKey or TryGetValue is
    ''' checked first.
    ''' </summary>
    Public FieldValues As Dictionary(Of Integer, String)
    Public IsFlagged As Boolean
    ''' <summary>
    ''' Separate from the private _chargesPosted field further down. The underscore makes the names
    ''' distinct even though Visual Basic ignores case, so setting one leaves the other unchanged.
    ''' </summary>
    Public ChargesPosted As Boolean
    Public IsMember As Boolean
    Public IsComplimentary As Boolean
    ''' <summary>
    ''' HasChanges and DataChanged are independent Boolean fields. Nothing here links them, so each
    ''' is read and written on its own.
    ''' </summary>
    Public HasChanges As Boolean
    Public IsCheckedOut As Boolean
    Public ConfirmationNo As String
    Public IsNewsPaperSubscribed As Boolean
    ''' <summary>
    ''' Stored as Integer, unlike the Double amounts elsewhere. A Double converted into it with CInt
    ''' uses banker's rounding, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Private _mohilChargeAmount As Integer
    Private _existingMohilId As Integer
    Private _confirmId As Integer
    Private _guestId As Integer
    Private _selectedRowIndex As Integer
    Private _checkedRows As Dictionary(Of Integer, Boolean)
    Private _recordNames As Dictionary(Of Integer, String)
    Private _isLoading As Boolean
    Public FormValues As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Starts at 0 and stays there until assigned, so this field alone cannot tell 0 apart from
    ''' "not yet set".
    ''' </summary>
    Private SelectedUnitId As Integer
    Private IsUnitUpdating As Boolean
    Private _maxGuestCount As Integer
    Private _maxDaysCount As Integer
    Private PhoneFieldKey As Integer
    Private _folioStatus As Integer
    Private SavedDateFormat As String
    Private _confirmationText As String
    Private _buildingName As String
    Private _floorName As String
    Private AddressFieldKey As Integer
    Private _addressPrimaryResult As Integer
    Private BusinessEmail As String
    Private HomeEmail As String
    Private OtherEmail As String
    Private EmailFieldKey As Integer
    Private _checkOutCount As Integer

    ''' <summary>
    ''' Private Const values are compile-time constants substituted at each use. The Mode group
    ''' spans 1 to 3 and has no zero member, so an unassigned Integer field never matches any of
    ''' them.
    ''' </summary>
    Private Const ModeOne As Integer = 1
    Private Const ModeTwo As Integer = 2
    Private Const ModeThree As Integer = 3

    ''' <summary>
    ''' Step constants cover 0 to 2 and Level constants cover 0 to 4. An Integer field that has not
    ''' been assigned is 0, so it already equals StepZero and LevelZero.
    ''' </summary>
    Private Const StepZero As Integer = 0
    Private Const StepOne As Integer = 1
    Private Const StepTwo As Integer = 2

    Private Const LevelZero As Integer = 0
    Private Const LevelOne As Integer = 1
    Private Const LevelTwo As Integer = 2
    Private Const LevelThree As Integer = 3
    Private Const LevelFour As Integer = 4

    Private Const KindOne As Integer = 1
    Private Const KindZero As Integer = 0
    Private Const KindTwo As Integer = 1
    Private Const KindThree As Integer = 2
    Private Const KindFour As Integer = 3
    Private Const KindFive As Integer = 4
    Private Const KindSix As Integer = 5
    Private Const KindSeven As Integer = 6
    Private Const KindEight As Integer = 7
    Private Const KindNine As Integer = 8
    Private Const KindTen As Integer = 9

    ''' <summary>
    ''' Type constants run from 0 to 5 and Color constants from 0 to 4. Both start at 0, so default
    ''' Integer fields match TypeZero and ColorZero before any assignment.
    ''' </summary>
    Private Const TypeZero As Integer = 0
    Private Const TypeOne As Integer = 1
    Private Const TypeTwo As Integer = 2
    Private Const TypeThree As Integer = 3
    Private Const TypeFour As Integer = 4
    Private Const TypeFive As Integer = 5

    Private Const ColorZero As Integer = 0
    Private Const ColorOne As Integer = 1
    Private Const ColorTwo As Integer = 2
    Private Const ColorThree As Integer = 3
    Private Const ColorFour As Integer = 4

    ''' <summary>
    ''' Like FieldValues, these dictionaries hold nothing and are Nothing until an instance is
    ''' assigned.
    ''' </summary>
    Private _pageTextByIndex As Dictionary(Of Integer, String)
    Private ContactMap As Dictionary(Of Integer, String)
    Private _bookingService As CheckInInfoLoader
    Private _reservationNo As String
    Private _emailSender As ELTETIX.Libraries.Email
    Private _dataAccess As SchedulerHost
    Private _selectedItems As Collection
    Private _pendingCount As Integer
    Private _retryCount As Integer
    Private ChargeCodeC As Integer
    Private _isGroupStay As Boolean
    Private _bookingStatus As Integer
    Private _dayCount As Integer
    Private IsLoaded As Boolean
    Private RatesApplied As Boolean
    Private _chargesPosted As Boolean
    Private SuppressRecalc As Boolean
    Private _isPreview As Boolean
    Private IsCalculating As Boolean
    ''' <summary>
    ''' Distinct from the public GuestCount field; nothing here keeps the two in step.
    ''' </summary>
    Private GuestCount2 As Integer
    Private _discountCode As Integer
    ''' <summary>
    ''' An unset DateTime equals DateTime.MinValue. Subtracting an unset check-in from an unset
    ''' check-out gives a zero TimeSpan, and an unset date always compares earlier than any assigned
    ''' one.
    ''' </summary>
    Private _checkInDate As DateTime
    Private _checkOutDate As DateTime
    Private _isLateCheckOut As Boolean
    Private _isEarlyCheckIn As Boolean
    Private _isExpress As Boolean
    Private _isHourly As Boolean
    Private _isOverstay As Boolean
    Private _isSplitFolio As Boolean
    ''' <summary>
    ''' Visual Basic's / operator divides even Integer operands as Double, so dividing by a count
    ''' still at 0 yields Infinity, or NaN for 0 / 0, instead of throwing. Only the \
    ''' integer-division operator throws DivideByZeroException.
    ''' </summary>
    Private _nightCount As Integer
    Private _bookingType As Integer
    Private _birthDate As DateTime
    Private _babyOrder As Integer
    Private _isTwins As Boolean
    Private _isDelivered As Boolean
    Private _deliveryType As Integer
    Private LastCheckIn As DateTime
    Private LastCheckOut As DateTime
    Private _originalDays As Integer
    ''' <summary>
    ''' These amounts are binary floating point, so sums can pick up rounding error. For example,
    ''' 0.1 + 0.2 gives 0.30000000000000004, so equality checks on money values need rounding or a
    ''' tolerance.
    ''' </summary>
    Private _chargeAmount As Double
    Private _extraChargeAmount As Double
    Private _balanceValue As Double
    Private _taxCode As String
    Private _chargeFlags As String
    Private _isMailSent As Boolean
    Private _mailDate As DateTime
    Private _isInitializing As Boolean
    Private _isGuestMessage As Boolean
    Private _hasPendingInsert As Boolean
    Private _isSwipeActive As Boolean
    Private _swipeTimeout As Integer
    Private _cardReaderPort As Integer
    Private _baseAdults As Integer
    Private _baseChildren As Integer
    Private _baseInfants As Integer
    Private _baseExtraAdults As Integer
    Private _baseExtraChildren As Integer
    Private _cachedValue102 As Integer
    Private _cachedValue103 As Integer
    Private _cachedValue104 As Integer
    Private _cachedValue105 As Integer
    Private _cachedValue106 As Integer
    Private _reportBuilder As CheckInRepository
    Private _reportIndex As Integer
    Private _reportStartDate As DateTime
    Private _maxStayDate As DateTime
    Private _reportCopies As Integer
    Private _isBreakfastIncluded As Boolean
    Private HourlyRental As Boolean
    Private TaxExempt As Boolean
    Private _reportDate As DateTime
    Private _isDnrChecked As Boolean
    Private _babyGridReady As Boolean
    Private _isVehicleChecked As Boolean
    Private _isVehicleRequired As Boolean
    Private _isNewsPaperChecked As Boolean
    Private _guestPhotoPath As String
    Private _idImagePath As String
    Private _defaultUnitId As Integer
    Private _newsPaperCount As Integer
    Private _isTurnDownSet As Boolean
    Private _parentRecordId As Integer
    Private _turnDownMinute As Integer
    Private _originalRoomCount As Integer
    Private _originalRoomId As Integer
    Private _currentRoomCount As Integer
    ''' <summary>
    ''' OpenFileDialog and the three Bitmap fields implement IDisposable. When one is replaced,
    ''' disposing the previous instance releases its handles right away rather than at finalization.
    ''' A Bitmap created from a file path keeps that file locked for as long as the Bitmap is alive.
    ''' </summary>
    Private _pictureDialog As OpenFileDialog
    Private _guestBitmap As Bitmap
    Private _idBitmap As Bitmap
    Private _previewBitmap As Bitmap
    Private _sharedGuestTable As DataTable
    Private _isSharedLoaded As Boolean
    Private _isSharedChecked As Boolean
    Private _vehicleRow As Integer
    Private _isNoRoomCharge As Boolean
    Private PlanTypeId As Integer
    ''' <summary>
    ''' These row fields all start at 0. In any zero-based collection that is a valid first index,
    ''' so an unset row field points at the first entry rather than signalling that no row is
    ''' selected.
    ''' </summary>
    Private _mothersRow As Integer
    Private _folioRow As Integer
    Private _paymentRow As Integer
    Private _chargeRow As Integer
    Private _remarkRow As Integer
    Private _historyRow As Integer
    Private _messageRow As Integer
    Private _dataRepository As PageRecord
    ''' <summary>
    ''' String fields start as Nothing. Visual Basic's = operator treats Nothing as equal to an
    ''' empty string, but calling Length or Trim on Nothing throws NullReferenceException, so
    ''' String.IsNullOrEmpty handles both cases with one check.
    ''' </summary>
    Private _guestKeyText As String
    Private _lastSwipeData As String
    Private _cardTrack As String
    Private _cardNumberText As String
    Private _roomKeyText As String
    Private _messageText2 As String
    Private _blinkText As String
    Private _blinkInterval As Integer
    Private _rentalRate As Double
    Private _otherChargeRate As Double
    Private _isTaxIncluded As Boolean
    Private _hourlyRentCode As Integer
    Private _childGuests As Integer
    Private _adultGuests As Integer
    Private _extendedDays As Integer
    Private _adjustCode As Integer
    ''' <summary>
    ''' Another Integer-keyed string dictionary, separate from FieldValues and FormValues. Writing
    ''' to one does not change the others.
    ''' </summary>
    Private _editedValues As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Starts at 0, which equals ColorZero, so before any assignment it already matches the first
    ''' Color constant.
    ''' </summary>
    Private _colorIndex As Integer
End Class
