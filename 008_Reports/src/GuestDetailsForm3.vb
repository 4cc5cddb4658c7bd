' Declares the designer half of a Krypton guest details form. It holds the controls for name,
' company, contact category, phone, email and address entry; the document, vehicle and DNR header
' groups with their grids and add, edit and delete button specs; and button specs for signature,
' passport and ID scans, card swipe and shared search. Next to the controls sit the form's state
' fields: guest name, address and contact strings, primary-contact choices, counts and indexes,
' and constants for modes, grid columns and rows. The constructor builds the controls through
' InitializeComponent, and Dispose releases the component container before the base form tears
' itself down.
Imports ComponentFactory.Krypton.Toolkit
Imports System.IO.MemoryStream
Imports System.Drawing.Imaging
Imports System.Security.Cryptography
Imports System.Text.Encoding
Imports ZALDETIA.Controls
Imports ZALDETIA.Controls.MessageUtilities
Imports ZALDETIA.Controls.RDOUtilities

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class GuestDetailsForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Each control field is declared WithEvents so handler methods can attach through Handles
    ''' clauses. When a new instance is assigned to the field, Visual Basic detaches those handlers
    ''' from the old control and attaches them to the new one. The nine phone items below match the
    ''' nine phone string fields further down, one per kind: business 1, business 2, business fax,
    ''' home 1, home 2, home fax, mobile, other phone and other fax.
    ''' </summary>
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
    ''' <summary>
    ''' The three address items, business, home and other, match the three copy-address link labels
    ''' declared further down.
    ''' </summary>
    Friend WithEvents _addressContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _businessAddressItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _homeAddressItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _otherAddressItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The three email items match the three email string fields BusinessEmail, HomeEmail and
    ''' OtherEmail, one item per kind.
    ''' </summary>
    Friend WithEvents _emailContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _businessEmailItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _homeEmailItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _otherEmailItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _buttonGroup As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents _saveButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _saveCloseButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _cancelButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _mainHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _documentInfoHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' Every group among document, vehicle and DNR has its own header group and grid. Only document
    ''' and vehicle carry add, edit and delete button specs.
    ''' </summary>
    Friend WithEvents _documentAddButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _documentEditButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _documentDeleteButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _vehicleInfoHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _vehicleAddButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _vehicleEditButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _vehicleDeleteButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _fullNameTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _contactCategoryComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents _guestPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents _companyNameTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _contactInfoLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _phoneNumberTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _emailTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _streetTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _primaryPhoneCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _primaryEmailCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _addressDropButton As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents _emailDropButton As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents _phoneDropButton As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents _fullNameButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _companyButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _primaryAddressCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _vehicleAllCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _vehicleDetailGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents _allCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _documentTypeGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents _primaryCombo As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents _primaryCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _dnrHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _dnrGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents _topPanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents NoRadioButton As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents _dnrReasonLink As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents _yesWarningRadio As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents _yesRadio As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents _addCategoryButton As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents _contactCategoryButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _countryBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _zipCodeBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _stateBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _cityBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _guestSignatureButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _guestScanPassportSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _guestScanIdSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _guestSwipeSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _guestSearchSharedSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    ''' <summary>
    ''' The swipe timer sits alongside the swipe text box, which is a separate input field from the
    ''' guest swipe button spec.
    ''' </summary>
    Friend WithEvents _swipeCardTimer As System.Windows.Forms.Timer
    Friend WithEvents _swipeCardBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _copyOtherAddressLink As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents _copyHomeAddressLink As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents _copyBusinessAddressLink As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents _copyAddressLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _getZipDataSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecAny

    ''' <summary>
    ''' Field initializers like this one run in the constructor after the base KryptonForm
    ''' constructor and before InitializeComponent. The string table is therefore queried once for
    ''' every form instance created.
    ''' </summary>
    Private CaptionPrefix As String = Resources2.StringTable.GetString2(157576)
    ''' <summary>
    ''' Declared without New, so FieldValues is Nothing until some code assigns a dictionary. Any
    ''' caller must create it before adding entries or reading from it.
    ''' </summary>
    Public FieldValues As Dictionary(Of Integer, String)
    Public _hasChanges As Boolean

    Private _addressQueue As ContactRepository
    Private GuestId As String
    Private StatusCode As Integer
    Private Action As String
    Private RoomId As Integer
    ''' <summary>
    ''' Integer fields start at 0, which matches none of the three mode constants. A new form's
    ''' _addressMode therefore stands for no mode until it is set to 1, 2 or 3.
    ''' </summary>
    Private _addressMode As Integer
    ''' <summary>
    ''' The three mode values are distinct, so a single integer can tell phone, email and address
    ''' editing apart.
    ''' </summary>
    Private Const ModePhone As Integer = 1
    Private Const ModeEmail As Integer = 2
    Private Const ModeAddress As Integer = 3

    Private _pictureDialog As OpenFileDialog

    ''' <summary>
    ''' The bitmap, the image and the HasPicture flag are separate fields. Nothing in the type keeps
    ''' them in step, so code that changes one must update the others itself.
    ''' </summary>
    Private _guestBitmap As Bitmap
    Private HasPicture As Boolean
    Private _lastPhone As String = ""

    Private _guestImage As Image

    ''' <summary>
    ''' Every primary-contact setting has a paired "saved" field here: contact, email, address and
    ''' phone. All of them start at 0 until something assigns them.
    ''' </summary>
    Private SavedPrimaryContact As Integer
    Private PrimaryContactIndex As Integer
    Private _addressIndex As Integer
    Private _documentIndex As Integer
    Private GuestCount As Integer
    Private ChildCount As Integer
    Private InfantCount As Integer
    Private ReservationId As Integer
    Private _pageCount As Integer
    Private _retryCount As Integer

    ''' <summary>
    ''' These string fields start as empty strings rather than Nothing, so they can be compared or
    ''' concatenated before any guest data is loaded.
    ''' </summary>
    Private _fullNameValue As String = ""
    Private Gender As String = ""
    Private FullName As String = ""
    Private BirthDateText As String = ""
    Private AgeText As String = ""
    Private Street As String = ""
    Private City As String = ""
    Private State As String = ""
    Private ZipCode As String = ""
    Private Country As String = ""
    Private Title As String = ""
    Private LastName As String = ""
    Private FirstName As String = ""
    Private Phone As String = ""
    Private DateOfBirth As String = ""
    Private Notes As String = ""
    Private PrimaryEmailChoice As Integer
    Private SavedPrimaryEmail As Integer
    ''' <summary>
    ''' Unlike the string fields above and below, the three email fields have no initializer and
    ''' start as Nothing. Code that calls methods on them, or expects an empty string, must allow
    ''' for that.
    ''' </summary>
    Private BusinessEmail As String
    Private HomeEmail As String
    Private OtherEmail As String
    Private PrimaryAddressChoice As Integer
    Private SavedPrimaryAddress As Integer

    '-------------------------------------
    '1) Form Constructor
    '-------------------------------------
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Zero-based indexes 0 to 6 for full name, company, phone, email, street, city and zip. A
    ''' field such as City is reached as index 5.
    ''' </summary>
    Private Const ColumnFullName As Integer = 0
    Private Const ColumnCompany As Integer = 1
    Private Const ColumnPhone As Integer = 2
    Private Const ColumnEmail As Integer = 3
    Private Const ColumnStreet As Integer = 4
    Private Const ColumnCity As Integer = 5
    Private Const ColumnZip As Integer = 6

    ''' <summary>
    ''' Zero-based indexes 0 to 5 covering document, vehicle, DNR, guest, contact and other. The
    ''' first three match the three header groups that hold grids.
    ''' </summary>
    Private Const RowDocument As Integer = 0
    Private Const RowVehicle As Integer = 1
    Private Const RowDnr As Integer = 2
    Private Const RowGuest As Integer = 3
    Private Const RowContact As Integer = 4
    Private Const RowOther As Integer = 5

    ''' <summary>
    ''' The phone strings, from BusinessPhone1 to OtherFax, start empty, so every phone kind reads
    ''' as blank until it is filled.
    ''' </summary>
    Private BusinessPhone1 As String = ""
    Private BusinessPhone2 As String = ""
    Private BusinessFax As String = ""
    Private HomePhone1 As String = ""
    Private HomePhone2 As String = ""

    Private HomeFax As String = ""
    Private MobilePhone As String = ""

    Private OtherPhone As String = ""
    Private OtherFax As String = ""
    ''' <summary>
    ''' PrimaryPhoneChoice and SavedPrimaryPhone default to 0, the same starting value as the email
    ''' and address choice pairs.
    ''' </summary>
    Private PrimaryPhoneChoice As Integer
    Private SavedPrimaryPhone As Integer

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal e As Boolean)

        ' When e is True, the call comes from an explicit Dispose, so the managed component
        ' container can be released. When e is False, the call comes from the finalizer, where
        ' other managed objects must not be touched. The Nothing check covers a form whose
        ' designer code created no container.
        If e AndAlso _components IsNot Nothing Then
            _components.Dispose()
        End If


        ' The base dispose runs on both paths, so the KryptonForm releases its own window and
        ' resources whether disposal was explicit or came from the finalizer.
        MyBase.Dispose(e)
    End Sub

End Class
