' A designer-generated partial class for a guest check-in window built on a Krypton toolkit form,
' holding WithEvents control fields and the private state the form uses for guest, contact,
' document, vehicle, unit and stay data. Declaring controls WithEvents lets handler methods
' elsewhere in the partial class attach through Handles clauses instead of AddHandler. The
' constructor calls InitializeComponent, which in the designer pattern creates and lays out these
' controls, so the fields are Nothing until it returns. Dispose releases the component container
' first and then always hands off to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class GuestCheckInForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees MyBase.Dispose runs even if disposing the container throws, so
        ' the base form still releases its window handle and child controls.
        Try
            ' Managed components are released only on explicit disposal; when disposing is False
            ' the call comes from finalization and other managed objects must not be touched. The
            ' Nothing check covers a form whose designer code created no container.
            If disposing AndAlso _components IsNot Nothing Then
                ' Disposing the container disposes every component that was registered with it.
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents on each menu, item and control field means reassigning the field automatically
    ''' detaches handlers from the old instance and attaches them to the new one.
    ''' </summary>
    Friend WithEvents _emailContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _businessEmailItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _homeEmailItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _otherEmailItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A single ToolTip component can serve tips for many controls on the form.
    ''' </summary>
    Friend WithEvents _toolTip As System.Windows.Forms.ToolTip
    Friend WithEvents _phoneContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _businessPhone1Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _businessPhone2Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _businessFaxItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _homePhone1Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _homePhone2Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _homeFaxItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _mobileItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _otherPhoneItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _otherFaxItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _addressContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _businessAddressItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _homeAddressItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _otherAddressItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _guestInstructionGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _guestInfoGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _emailBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _phoneNumberBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _primaryAddressCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _companyButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _fullNameButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    ''' <summary>
    ''' Drop buttons differ from the plain Krypton buttons above in that they show a drop-down arrow
    ''' area in addition to the main click area.
    ''' </summary>
    Friend WithEvents _phoneButton As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents _emailButton As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents _addressButton As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents _primaryEmailCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _primaryPhoneCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _streetBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _contactInfoLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _companyNameBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _fullNameBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _guestPictureGroup As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents _guestPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents _buttonsGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _backButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _closeButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _nextButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _documentVehicleGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _headerLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _borderEdge As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents _vehicleInfoGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' ButtonSpecHeaderGroup entries are buttons drawn inside a header group's header rather than
    ''' standalone controls, so their Click events come from the spec object, not from a Control.
    ''' </summary>
    Friend WithEvents _vehicleAddButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _vehicleEditButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _vehicleDeleteButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _allVehiclesCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    ''' <summary>
    ''' Krypton data grids follow the standard DataGridView row and column model with the toolkit's
    ''' palette applied.
    ''' </summary>
    Friend WithEvents _vehicleDetailGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents _documentInfoGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _documentAddButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _documentEditButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _documentDeleteButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _allCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _stayGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _checkOutDatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents _checkOutTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents _checkInTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents _checkInDatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents _checkInDateLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _checkOutDateLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _noOfDaysLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _unitOperationGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _microUnitAvailableCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _unitCommentLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _unitCommentBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _unitCombo As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    ''' <summary>
    ''' ButtonSpecAny entries are buttons embedded at the edge of a host Krypton control such as a
    ''' combo box or text box.
    ''' </summary>
    Friend WithEvents _unitPropertiesButton As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents _planTypeCombo As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents _planDaysBox As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents _unitTypeCombo As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents _floorCombo As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents _buildingCombo As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents _planTypeLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _unitTypeLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _floorLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _buildingLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _noOfGuestLink As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents _unitLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _summaryGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _documentTypeGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents _hourlyRentalButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _guestSwipeButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can read and update
    ''' controls directly without Invoke.
    ''' </summary>
    Friend WithEvents _swipeCardTimer As System.Windows.Forms.Timer
    Friend WithEvents _guestSearchButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _guestScanIdButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _guestScanPassportButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _summaryGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents _microUnitCombo As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents _microUnitPropertiesButton As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents _leftPictureBox As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The numeric up-downs hold Decimal values, so code reading them as counts must convert to
    ''' Integer.
    ''' </summary>
    Friend WithEvents _noOfDaysUpDown As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents _noOfHoursUpDown As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents _noOfGuestUpDown As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents _primaryCombo As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents _primaryCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _countryBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _zipCodeBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _stateBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _cityBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _swipeCardBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _getZipDataButton As ComponentFactory.Krypton.Toolkit.ButtonSpecAny

    ''' <summary>
    ''' Field initializers run before the constructor body, so this text is loaded from the resource
    ''' string table as soon as the form instance exists, before InitializeComponent.
    ''' </summary>
    Private _errorContext As String = Global.Reports.ResourceStrings.StringTable.GetString2(222208)
    ''' <summary>
    ''' Public and never assigned here, so it stays Nothing until outside code creates the
    ''' dictionary; adding to it before then throws NullReferenceException. Keys are integers, so
    ''' adding a key that already exists throws.
    ''' </summary>
    Public CheckInInfo As System.Collections.Generic.Dictionary(Of Integer, String)
    ''' <summary>
    ''' Fields without initializers start at the type default: Nothing for objects, 0 for numbers
    ''' and False for Booleans.
    ''' </summary>
    Private _booking As CheckInInfoLoader
    Private _bookingId As String
    ''' <summary>
    ''' Double arithmetic on money values can carry binary rounding error, such as 0.1 + 0.2 giving
    ''' 0.30000000000000004, so displayed amounts need explicit rounding or formatting.
    ''' </summary>
    Private _rate As Double
    Private _remark As String
    Private _vehicleCount As Integer
    Private _isLoaded As Boolean
    Private _adultCount As Integer
    Private _childCount As Integer
    Private _bookingId2 As Integer
    Private _microUnitId As Integer
    ''' <summary>
    ''' A Boolean that starts False; code that sets it must clear it again, or it stays set for the
    ''' life of the form.
    ''' </summary>
    Private _isLoading As Boolean
    Private _selectedRow As Integer
    Private _selectedVehicleRow As Integer
    Private _selectedDocumentRow As Integer
    Private _selectedGuestRow As Integer
    Private _cardReaderPort As Integer
    Private _isDirty As Boolean
    Private _isValid As Boolean
    ''' <summary>
    ''' A Bitmap wraps a GDI+ resource that is released only when the Bitmap itself is disposed.
    ''' </summary>
    Private _guestPhoto As Bitmap
    ''' <summary>
    ''' These strings start as empty rather than Nothing, so members such as Length or Trim can be
    ''' called on them without a Nothing check.
    ''' </summary>
    Private _title As String = ""
    Private _amountDue As Double = 0
    Private _fullName As String = ""
    Private _companyName As String = ""
    Private _street As String = ""
    Private _birthDateText As String = ""
    Private _documentCountText As String = ""
    Private _streetAddress As String = ""
    Private _cityName As String = ""
    Private _email As String = ""
    Private _phoneNumber As String = ""
    Private _countryName As String = ""
    Private _firstName As String = ""
    Private _lastName As String = ""
    Private _building As String = ""
    Private _floor As String = ""
    Private _checkOutDateText As String = ""
    Private _contactInfo As String = ""
    Private _currentPrimaryIndex As Integer
    Private _planDays As Integer

    ''' <summary>
    ''' Six consecutive codes from 0 to 5; as Private Const values they are substituted inline at
    ''' compile time and visible only inside this class.
    ''' </summary>
    Private Const StatusNew As Integer = 0
    Private Const StatusPending As Integer = 1
    Private Const StatusActive As Integer = 2
    Private Const StatusClosed As Integer = 3
    Private Const StatusCancelled As Integer = 4
    Private Const StatusVoid As Integer = 5

    ''' <summary>
    ''' These codes reuse the same 0 to 5 range as the status codes above, so a bare Integer does
    ''' not reveal which set it came from; keep the two kinds in separately named variables.
    ''' </summary>
    Private Const ModeNone As Integer = 0
    Private Const ModeSwipe As Integer = 1
    Private Const ModeManual As Integer = 2
    Private Const ModeScan As Integer = 3
    Private Const ModePassport As Integer = 4
    Private Const ModeSearch As Integer = 5

    ''' <summary>
    ''' Phone and fax values are stored as strings, which keeps leading zeros and symbols such as +
    ''' that numeric types would drop.
    ''' </summary>
    Private _businessPhoneNo1Value As String = ""
    Private _businessPhoneNo2Value As String = ""
    Private _businessFaxNoValue As String = ""
    Private _homePhoneNo1Value As String = ""
    Private _homePhoneNo2Value As String = ""
    Private _homeFaxNoValue As String = ""
    Private _documentNo As String = ""
    Private _documentIssuer As String = ""
    Private _documentExpiry As String = ""
    ''' <summary>
    ''' Both counts start at 0 and hold whole numbers only, so any fractional part must be removed
    ''' when they are filled from Decimal up-down values.
    ''' </summary>
    Private _hours As Integer
    Private _days As Integer
    Private _addressFieldIndex As Integer
    Private _addressPrimaryValue As Integer
    ''' <summary>
    ''' Unlike the string fields above, these three have no initializer and start as Nothing, so
    ''' code must check for Nothing before calling string members on them.
    ''' </summary>
    Private _addressLine As String
    Private _homeEmail As String
    Private _faxNo As String
    Private _buildingId As Integer
    Private _emailPrimaryValue As Integer

    ''' <summary>
    ''' Designer forms need a parameterless constructor; any setup that touches controls must come
    ''' after InitializeComponent, or the control fields are still Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
