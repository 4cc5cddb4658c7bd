' Declares the controls and private state of a tabbed settings window built on a Krypton form. The
' fields cover reader and port settings, scanner and signature-pad folders, print and e-mail
' choices for check-in, reservations and bookings, folio display flags, and user settings such as
' screen saver, password change and theme. The controls hang off two KryptonNavigator fields and
' their KryptonPage fields. The constructor's only statement is a call to InitializeComponent.
' Dispose releases the _components container before handing off to the base form, and the private
' fields after the controls hold state that any other code in the class can read and change.
Imports System.Data.SqlClient
Imports ZALDETIA.Libraries
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class SettingsForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm


    ''' <summary>
    ''' Container released by Dispose. While it is Nothing, Dispose skips it and only the base
    ''' form's cleanup runs.
    ''' </summary>
    Private _components As System.ComponentModel.IContainer
    ''' <summary>
    ''' The form has exactly one FolderBrowserDialog field, while several browse button specs are
    ''' declared below. Every control field from here on is WithEvents, so any Handles clause in the
    ''' class attaches when the field is assigned and detaches when the field is reassigned or set
    ''' to Nothing.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ButtonsGroup As ComponentFactory.Krypton.Toolkit.KryptonGroup
    ''' <summary>
    ''' Shadows hides the base Form.CancelButton property. Code that holds a SettingsForm reference
    ''' gets this KryptonButton, but code that holds the form as a plain Form still reaches the base
    ''' property.
    ''' </summary>
    Friend Shadows WithEvents CancelButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents PrintCheckInOptionGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents PrintReservationOptionGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' The radio buttons from here through ScanShell900Option are declared side by side. Whether
    ''' they exclude one another depends only on which container each is placed in.
    ''' </summary>
    Friend WithEvents SerialBasedOption As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents HidBasedOption As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents UsbBasedOption As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents KeyboardBasedOption As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents ScanShell900Option As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    ''' <summary>
    ''' Each combo box below is paired by name with the label before it: bits per second, stop bits,
    ''' parity and data bits.
    ''' </summary>
    Friend WithEvents PortSettingGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents BitsPerSecLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents StopBitsLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents ParityLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents DataBitsLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents BitsPerSecComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents StopBitsComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents ParityComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents DataBitsComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents DelayTimeGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents CaptureDelayTimeLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents SecondLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' This is the plain Windows Forms NumericUpDown rather than the Krypton up-down used by the
    ''' other numeric fields, so code that casts or reads it must use that type.
    ''' </summary>
    Friend WithEvents CaptureDelayTimeUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents ScannerComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents ScannerLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents ImageFolderLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents CardScannerImageFolderTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    ''' <summary>
    ''' Browse button specs pair by name with the text box declared just before each one; the same
    ''' pattern repeats for the signature, card transaction, video, document and guest folders.
    ''' </summary>
    Friend WithEvents CardScannerImageFolderBrowseSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents CalibrateScannerLink As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents CleanScannerTrayLink As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents CleanScannerLink As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    ''' <summary>
    ''' Signature image path text box. Its value can be compared with PendingSignPath further down.
    ''' </summary>
    Friend WithEvents SignImagePathTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents SignImagePathBrowseSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents SignatureImageFolderLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents SignPadComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents PadTypeLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents CcTransactionPathTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents CcTranPathBrowseSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents CcTransactionPathLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents VideoPathTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents VideoPathBrowseSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents VideoPathLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents ServerNameLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents ServerNameTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    ''' <summary>
    ''' Check buttons and folio combo boxes inside the check-in print group come in pairs, one for
    ''' check-in and one for check-out.
    ''' </summary>
    Friend WithEvents CheckInCheckButton As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents CheckInPrintAtGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents CheckInFolioComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents CheckOutCheckButton As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents CheckOutFolioComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents CheckButton3 As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents CheckButton4 As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    ''' <summary>
    ''' A header-group button spec, so it appears in the header of a KryptonHeaderGroup rather than
    ''' as a standalone button.
    ''' </summary>
    Friend WithEvents CheckInRegFormSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents ReservationPrintAtGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents ReservationAddFolioComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents ReservationAddCheckButton As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents ReservationCopiesLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' Copies count for reservation printing. BookingUpDown, CopiesUpDown and the check-in and
    ''' check-out folio copy up-downs follow the same KryptonNumericUpDown type.
    ''' </summary>
    Friend WithEvents ReservationUpDown As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents UserSettingGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents EltetixCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents SettingTabNavigator As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents GeneralSettingPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents PrintEmailCheckInPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents UserSettingPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents GeneralSettingNavigator As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents ReaderPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents ScannerPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents SignPadPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents OtherPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents GeneralSettingGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' The mail groups mirror the print groups: each one pairs a check button with a folio combo
    ''' box, and some also have a check box and a CC text box.
    ''' </summary>
    Friend WithEvents ReservationMailAtGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents ReservationMailAddFolioComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents ReservationMailAddCheckButton As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents ConfirmationCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents CheckInMailAtGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents MailCheckInFolioComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents MailCheckInCheckButton As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    ''' <summary>
    ''' The field name keeps the spelling "Scaner", so code that refers to it must use that exact
    ''' name.
    ''' </summary>
    Friend WithEvents CardScanerDocImageFolderPathTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents CardScannerDocImageFolderBrowseSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents DocumentImageFolderPathLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents CardScanerGuestImageFolderPathTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents CardScannerGuestImageFolderBrowseSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents GuestFolderLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents ComboBox4 As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents ComboBox3 As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    ''' <summary>
    ''' The screen saver group pairs an on/off check box with a minutes up-down.
    ''' </summary>
    Friend WithEvents ScreenSaverGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents ScreenSaverOnCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents MinutesUpDown As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents MinutesLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' Three password text boxes (current, new, verify) sit under the change-password header group,
    ''' and ChangePasswordButtonSpec sits in its header.
    ''' </summary>
    Friend WithEvents ChangePasswordGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents ChangePasswordButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents VerifyPasswordTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents NewPasswordTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents CurrentPasswordTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents NewPasswordLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents OldPasswordLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents VerifyPasswordLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' Theme choice list. PreviewButtonSpec and EltetixDefaultThemeButtonSpec sit in the ThemeGroup
    ''' header next to it.
    ''' </summary>
    Friend WithEvents PaletteComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents PreviewButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents OkButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents ThemeGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents EltetixDefaultThemeButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents RefreshAllUnitCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents OnlineReservationCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents ResCcToTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents CcFolioLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents CheckInCcToTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    ''' <summary>
    ''' The booking page repeats the reservation layout with its own mail group, print group, copies
    ''' count and CC text box.
    ''' </summary>
    Friend WithEvents PrintEmailBookingPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents BookingMailAtGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents CcBookingFolioLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents BookingCcToTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents ConfirmationBookingLetterCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents BookingMailAddFolioComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents BookingMailAddCheckButton As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents BookingPrintAtGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents BookingUpDown As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents BookingCopiesLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents BookingPrintAddFolioComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents BookingPrintAddCheckButton As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents MailCheckOutFolioComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents EmailCheckOutCheckButton As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    ''' <summary>
    ''' Folio display page. Each check box in FolioOptionsGroup is a separate boolean flag.
    ''' </summary>
    Friend WithEvents FolioDisplayOptionsPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents FolioOptionsGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents DisplayDeletedCardPaymentCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents ShowCheckOutTimeCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents ShowPlanTypeCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents ShowBusinessSourceCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents ShowGuestSignatureCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents ShowDeskClerkCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents ShowFolioNoCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents CopiesUpDown As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents lblCopies_CheckIn As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents DefaultFolioComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblDefault As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents CheckInFolioCopiesUpDown As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents lblFolioCopiesAtCheckIn As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents CheckOutFolioCopiesUpDown As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents lblFolioCopiesAtCheckOut As ComponentFactory.Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' The cancellation mail groups for bookings and reservations each hold a letter check box and
    ''' a CC text box.
    ''' </summary>
    Friend WithEvents hgCancelBooking_MailAt As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents KryptonLabel5 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents BookingCancelCcToTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents CancelBookingLetterCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents hgCancelRes_MailAt As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblCCReservationCancellation As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents ResCancelCcToTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents CancelResLetterCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents ShowWeekendRateColorCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    ''' <summary>
    ''' Cloud scan interval in minutes, labelled by lblCloudMinutes and lblCloudScanIntervalTime.
    ''' </summary>
    Friend WithEvents CloudScanIntervalTimeUpDown As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents lblCloudMinutes As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCloudScanIntervalTime As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents SignPadBalanceCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox

    ''' <summary>
    ''' In VB, field initializers run after the base constructor and before the rest of the
    ''' constructor body. This resource lookup therefore runs once per form instance, before
    ''' InitializeComponent is called.
    ''' </summary>
    Private ConfigValue As String = Resources2.StringTable.GetString2(199516)
    ''' <summary>
    ''' A Boolean field with no initializer starts as False.
    ''' </summary>
    Private IsInitialized As Boolean
    ''' <summary>
    ''' A reference field with no initializer, so it stays Nothing until some code assigns it. Any
    ''' member access before then throws NullReferenceException.
    ''' </summary>
    Private SettingsModel As PasswordService
    ''' <summary>
    ''' Both index fields start at 0.
    ''' </summary>
    Private PortIndex As Integer
    Private ParityIndex As Integer
    ''' <summary>
    ''' The explicit False gives the same value a Boolean would have by default.
    ''' </summary>
    Private HasChanges As Boolean = False
    ''' <summary>
    ''' Both pending paths start as empty strings rather than Nothing, so calls such as Length or
    ''' equality checks on them work before any path is chosen.
    ''' </summary>
    Private PendingPath As String = ""
    Private PendingSignPath As String = ""
    ''' <summary>
    ''' Also Nothing until assigned, just like SettingsModel.
    ''' </summary>
    Private ThemeOptions As BillingRepository
    ''' <summary>
    ''' Starts at 0, which matches none of the page constants below, so comparing it with any of
    ''' them gives False until it is assigned.
    ''' </summary>
    Private ActiveTabIndex As Integer
    ''' <summary>
    ''' The page constants run 1 through 5 with no entry for 0, which is the default value of
    ''' ActiveTabIndex and CurrentPage.
    ''' </summary>
    Private Const PageOneIndex As Integer = 1
    Private Const PageTwoIndex As Integer = 2
    Private Const PageThreeIndex As Integer = 3
    Private Const PageFourIndex As Integer = 4
    Private Const PageFiveIndex As Integer = 5
    ''' <summary>
    ''' Starts at 0, the same as ActiveTabIndex, and also matches none of the page constants until
    ''' set.
    ''' </summary>
    Private CurrentPage As Integer

    ''' <summary>
    ''' The constructor body is only the InitializeComponent call. Any setup added here that touches
    ''' the control fields must come after that call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this method when only user code is being
    ''' debugged.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso short-circuits, so when disposing is False the _components container is never
        ' touched.
        If disposing AndAlso _components IsNot Nothing Then
            ' Disposing the container disposes every component that was added to it.
            _components.Dispose()
        End If
        ' The base form's Dispose runs on every call, whether or not the container existed or
        ' disposing was True.
        MyBase.Dispose(disposing)
    End Sub

End Class
