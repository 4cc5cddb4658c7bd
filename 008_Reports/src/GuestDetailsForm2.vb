' Declares the designer-managed half of a Krypton-styled form for entering guest, contact and stay
' details. It lists every hosted control and menu item, and the private fields that the rest of
' the partial class works with. Each control is declared Friend WithEvents, so handlers can attach
' through Handles clauses and the bindings move with the field whenever a new instance is
' assigned. The Dispose override releases the component container before the base form tears down
' its own window and child controls. The fields hold a working copy of guest, contact, stay and
' charge values, plus a mode number chosen from three constants.
Imports ComponentFactory.Krypton.Toolkit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class GuestDetailsForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal e As Boolean)
        ' Managed components are only released when e is True, which is a call from Dispose().
        ' When e is False, the call comes from the finalizer, and other managed objects may
        ' already be finalized, so they are left alone. The Nothing check covers a form that never
        ' created a component container.
        If e AndAlso _components IsNot Nothing Then
            _components.Dispose()
        End If
        ' The base call runs whatever e is, so the form's window handle and child controls are
        ' always released even when no component container exists.
        MyBase.Dispose(e)
    End Sub

    'Required by the Windows Form Designer

    Friend WithEvents buttonsHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents backButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents nextButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents guestInstructionHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents leftPicture As System.Windows.Forms.PictureBox
    Friend WithEvents guestInfoHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' Each ButtonSpecHeaderGroup is a button drawn inside a header group's header rather than a
    ''' standalone control. Its Click still arrives through WithEvents, and it has no tab stop or
    ''' focus of its own.
    ''' </summary>
    Friend WithEvents guestSearchButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents guestSwipeButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents guestScanIdButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents guestScanPassportButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents guestSignatureButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents expiryDateLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' This is a standard WinForms DateTimePicker, not a Krypton control, so Krypton palette
    ''' changes do not restyle it the way they restyle the surrounding Krypton controls.
    ''' </summary>
    Friend WithEvents expiryDatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents remarkTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents remarkDropButton As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents guestPictureGroup As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents guestPicture As System.Windows.Forms.PictureBox
    Friend WithEvents emailTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents phoneNumberTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents businessSourceCategoryComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents businessSourceButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents primaryAddressCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents groupButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents fullNameButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents phoneDropButton As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents emailDropButton As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents addressDropButton As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents primaryEmailCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents primaryPhoneCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents streetTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents contactInfoLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents groupNameTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents fullNameTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents stayInfoHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents stayInfoButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    ''' <summary>
    ''' KryptonNumericUpDown exposes its Value as Decimal. Copying it into the Integer fields
    ''' _noOfDays or _noOfHours needs an explicit conversion under Option Strict, and CInt rounds
    ''' half to even, so 2.5 becomes 2.
    ''' </summary>
    Friend WithEvents noOfDaysUpDown As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents noOfHoursUpDown As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents noOfDaysLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents outDatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents outTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents inTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents inDatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents groupInDateTimeLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents groupOutDateTimeLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' Each ToolStripMenuItem below is its own WithEvents field, so a Click handler can be bound to
    ''' a single item instead of testing the sender inside one shared handler.
    ''' </summary>
    Friend WithEvents addressContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents businessAddMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents homeAddMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents otherAddMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents remarkContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents groupMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents checkInMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents checkOutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents inHouseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents paymentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents phoneContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents businessPhoneNo1MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents businessPhoneNo2MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents businessFaxNoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents homePhoneNo1MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents homePhoneNo2MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents homeFaxNoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mobileNoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents otherPhoneNoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents otherFaxNoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents emailContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents email1MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents email2MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents email3MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents primaryCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents primaryComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents countryTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents zipCodeTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents stateTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cityTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    ''' <summary>
    ''' ButtonSpecAny is the general button spec that Krypton hosts inside controls such as text
    ''' boxes, and its Click is handled like any other WithEvents member.
    ''' </summary>
    Friend WithEvents getZipDataButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecAny

#Region " Class Member Declarations "
    Private _errorPrefix As String
    ''' <summary>
    ''' Reading a missing index through the Dictionary indexer throws KeyNotFoundException, so
    ''' lookups with an index that may be absent need TryGetValue or ContainsKey.
    ''' </summary>
    Private _choicesByIndex As Dictionary(Of Integer, String)
    Private _guestRecord As AvailabilityUpdater
    Private _isDirty As Boolean
    Private _guestId As Integer
    Private _lastValue As String
    Private _isReadOnly As Boolean
    ''' <summary>
    ''' A new Integer field starts at 0, which matches none of ModeAdd (1), ModeEdit (2) or ModeView
    ''' (3), so any check against these constants fails until a mode is assigned.
    ''' </summary>
    Private _currentMode As Integer
    Private Const ModeAdd As Integer = 1
    Private Const ModeEdit As Integer = 2
    Private Const ModeView As Integer = 3
    Private _isModified As Boolean
    Private _cursorPosition As Integer
    Private _isValid As Boolean
    Private _guestCount As Integer
    ''' <summary>
    ''' The rate and amount fields are Double, so values such as 0.1 are stored as binary
    ''' approximations. A total built from rate, tax, service charge and discount can differ in its
    ''' last digits from the same figure typed directly.
    ''' </summary>
    Private _roomRate As Double
    Private _taxRate As Double
    Private _serviceCharge As Double
    Private _discountAmount As Double
    Private _totalAmount As Double
    Private _depositAmount As Double
    Private _adultCount As Integer
    Private _childCount As Integer
    Private _isPrimaryGuest As Boolean
    Private _isGroupBooking As Boolean
    Private _roomNumber As Integer
    ''' <summary>
    ''' The array stays Nothing until one is assigned, so reading Length or looping over it before
    ''' then throws NullReferenceException rather than yielding zero items.
    ''' </summary>
    Private _selectedRoomIds As Integer()
    Private _hasPhotoCaptured As Boolean
    Private _isScanning As Boolean
    Private _savedPrimaryIndex As Integer
    Private _primaryIndex As Integer
    ''' <summary>
    ''' The Bitmap holds a GDI+ resource. It is not part of the component container, so the Dispose
    ''' override above does not release it, and whoever replaces or clears this field has to dispose
    ''' of the old image.
    ''' </summary>
    Private _guestPhotoImage As Bitmap
    Private _hasPicture As Boolean
    Private _fullNameValue As String
    Private _emailValue As String
    Private _phoneNumberValue As String
    Private _checkInDateText As String
    Private _countryValue As String
    Private _streetValue As String
    Private _cityValue As String
    Private _cityValue2 As String
    Private _groupNameValue As String
    Private _countryValue2 As String
    Private _businessPhone1Value As String
    Private _businessPhone2Value As String
    Private _businessFaxValue As String
    Private _groupName As String
    Private _dateOfBirthText As String
    Private _homeFaxValue As String
    ''' <summary>
    ''' The nine cached address parts are separate String fields that start as Nothing.
    ''' String.IsNullOrEmpty treats both an unset part and an empty part as blank.
    ''' </summary>
    Private _cachedAddressPartOne As String
    Private _cachedAddressPartTwo As String
    Private _cachedAddressPartThree As String
    Private _cachedAddressPartFour As String
    Private _cachedAddressPartFive As String
    Private _cachedAddressPartSix As String
    Private _cachedAddressPartSeven As String
    Private _cachedAddressPartEight As String
    Private _cachedAddressPartNine As String
    Private _noOfDays As Integer
    Private _noOfHours As Integer
    ''' <summary>
    ''' Both start at 0, which lies outside the valid month range of 1 to 12, so building a date
    ''' from them before they are set throws ArgumentOutOfRangeException.
    ''' </summary>
    Private _expiryMonth As Integer
    Private _expiryYear As Integer
    Private _emailOne As String
    Private _emailTwo As String
    Private _emailThree As String
    ''' <summary>
    ''' Both email counters start at 0 before any assignment.
    ''' </summary>
    Private _emailStage As Integer
    Private _emailSelected As Integer
    Private _checkInCode As String
    ''' <summary>
    ''' The draft fields sit alongside the matching value fields: _draftEmail next to _emailValue,
    ''' _draftStreet next to _streetValue, _draftGroupName next to _groupNameValue, and
    ''' _draftNoOfDays next to _noOfDays. Changing one field of a pair leaves the other untouched
    ''' unless both are assigned.
    ''' </summary>
    Private _draftEmail As String
    Private _checkOutCode As String
    Private _draftStreet As String
    Private _draftGroupName As String
    Private _draftNoOfDays As Integer

#End Region  'Class Member Declarations
End Class
