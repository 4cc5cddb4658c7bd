' Declares the state of a Krypton-styled check-out window. It holds the controls the window shows:
' date and time pickers, an hours spinner, grids on navigator pages, a summary grid, buttons, and
' two print menus (a WinForms context menu and a Krypton context menu) whose item names mirror
' each other. It also keeps running money totals, status flags, and integer codes for modes, print
' targets and views. The constructor builds the controls through InitializeComponent before any
' other setup, and Dispose releases the component container only when disposing explicitly.
' Because the class is Partial, every other declaration of CheckOutFolioForm shares these fields,
' so the totals and flags are common state across them.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class CheckOutFolioForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Required by the Windows Form Designer
    Private _componentContainer As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control is declared Friend WithEvents, so Handles clauses in this class can bind to it,
    ''' and assigning a new object to the field moves those handlers to that object. Friend also
    ''' exposes the controls to other code in the same assembly.
    ''' </summary>
    Friend WithEvents _printContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _folioMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _printFolioMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _previewFolioMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _firstSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _directBillingFolioMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _splitFolioMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _amountPaidReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _printAmountPaidMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _previewAmountPaidMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _previewAmountPaidReceiptMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _otherChargesReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _printOtherChargesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _previewOtherChargesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _rentalChargesReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _printRentalChargesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _previewRentalChargesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _secondSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _guestInfoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _printGuestInfoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _previewGuestInfoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _registrationFormMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _printRegistrationFormMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _previewRegistrationFormMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _previewFolio1MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _previewFolio2MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _thirdSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _buttonsGroup As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents _printButton As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents _checkOutButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _closeButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _changeUnitReportViewer As CachedFiveSectionReportE
    Friend WithEvents _topHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _outTimePicker As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents _outDatePicker As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents _inTimePicker As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents _inDatePicker As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents _noOfHoursUpDown As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents _noOfDaysLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _outTimeLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _inTimeLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _middleGroup As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents _summaryHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _summaryGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents _middlePanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents _mainNavigator As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents _payTypePage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _mainGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents _rentPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _rentalGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents _otherChargesPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _otherChargeGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents _unitPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _amountPaidGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents _notificationLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' The Krypton menu keeps its headings, image-select entries, nested item collections and
    ''' separators as separate fields, so code can show, hide or handle each one on its own rather
    ''' than searching the menu tree.
    ''' </summary>
    Friend WithEvents _printKryptonMenu As ComponentFactory.Krypton.Toolkit.KryptonContextMenu
    Friend WithEvents _menuItemsRoot As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents _folioParentItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _folioHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents _folioImageItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents _folio1Heading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents _folio1Item As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents _folio2Heading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents _folio2Item As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents _firstMenuSeparator As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents _splitFolioParentItems As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents _splitFolioItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _registrationFormParentItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _registrationFormHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents _registrationFormItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents _secondMenuSeparator As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents _paymentReportParentItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _paymentReportHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents _paymentReportItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents _paymentReceiptParentItems As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents _paymentReceiptItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _otherChargesParentItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _otherChargesHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents _otherChargesItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents _rentalChargesParentItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _rentalChargesHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents _rentalChargesItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents _extraMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _businessSourceFolioItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents _businessSourceFolioHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents _businessSourceFolio1Heading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents _businessSourceFolio1Item As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents _businessSourceFolio2Heading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents _businessSourceFolio2Item As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents _imageSelectItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect

    ''' <summary>
    ''' The title text starts as Check Out, so unlike _folioNumber and _paymentStatus, which have no
    ''' initializer, it is not Nothing at construction.
    ''' </summary>
    Private _caption As String = "Check Out"
    Private _folioData As CheckInProcessor
    Private _authorizer As CheckInInfoLoader
    Private _reportPrinter As SchedulerHost
    Private _isLoaded As Boolean
    Private _folioNumber As String
    Private _paymentStatus As String
    ''' <summary>
    ''' _fieldValues is declared without New, so it reads Nothing until a dictionary is assigned,
    ''' and any lookup before that point has no instance to use.
    ''' </summary>
    Private _fieldValues As Dictionary(Of Integer, String)
    Private _isDirty As Boolean
    Private _isReadOnly As Boolean
    ''' <summary>
    ''' DateTime fields without an initializer start at DateTime.MinValue, so a comparison made
    ''' before assignment sees that earliest possible date rather than a real check-in or print
    ''' time.
    ''' </summary>
    Private _checkInStamp As DateTime
    Private _hasChanges As Boolean
    Private _selectedRow As Integer
    Private _balanceDue As Double
    Private _isPaymentDue As Boolean
    Private _isDateMode As Boolean
    Private _isPrintPending As Boolean
    Private _lastPrintDate As DateTime
    ''' <summary>
    ''' The array is declared with upper bound 3, so it holds four counters indexed 0 to 3, and
    ''' index 4 would be out of range.
    ''' </summary>
    Private _rowCounts(3) As Integer
    Private _includeEmpty As Boolean = False
    ''' <summary>
    ''' PageNames is Public and, like _fieldValues, has no instance at declaration, so it reads
    ''' Nothing until something assigns a dictionary to it.
    ''' </summary>
    Public PageNames As Dictionary(Of Integer, String)
    Private _expandImage As Bitmap
    Private _collapseImage As Bitmap
    Private _filterTable As DataTable = Nothing
    Private _hasOverrides As Boolean = False
    Private _hasDeposits As Boolean = False
    ''' <summary>
    ''' Both currency strings start as empty strings rather than Nothing, so String members can be
    ''' called on them before any currency value is loaded.
    ''' </summary>
    Private _currencySymbol As String = ""
    Private _discountAmount As Double = 0.0

    Private _adjustment As Double = 0.0
    Private _adjustmentAmount As Double = 0.0
    Private _depositAmount As Double = 0.0
    ''' <summary>
    ''' Double fields start at 0 whether or not they carry an explicit 0.0. This means
    ''' _discountRate, _otherAmount, _chargeTotal, _amountPaid, _grandTotal and _serviceCharge begin
    ''' at zero, just like the amounts initialized above.
    ''' </summary>
    Private _discountRate As Double
    Private _otherAmount As Double
    Private _chargeTotal As Double
    Private _amountPaid As Double
    Private _grandTotal As Double
    Private _currencyCode As String = ""
    Private _serviceCharge As Double
    Private _isLoading As Boolean = False

    ''' <summary>
    ''' The mode codes are consecutive integers from 0 to 3. As Private Const values they fold into
    ''' comparisons and Select Case branches at compile time and are not visible outside the class.
    ''' </summary>
    Private Const ModeNew As Integer = 0
    Private Const ModeEdit As Integer = 1
    Private Const ModeView As Integer = 2
    Private Const ModeCancel As Integer = 3

    ''' <summary>
    ''' The print codes run from 0 to 8, one per printable output, so any new code needs a value not
    ''' already taken within this group.
    ''' </summary>
    Private Const PrintAll As Integer = 0
    Private Const PrintSummary As Integer = 1
    Private Const PrintDetail As Integer = 2
    Private Const PrintReceipt As Integer = 3
    Private Const PrintRental As Integer = 4
    Private Const PrintOther As Integer = 5
    Private Const PrintGuest As Integer = 6
    Private Const PrintRegistration As Integer = 7
    Private Const PrintBusinessSource As Integer = 8

    ''' <summary>
    ''' The view codes run from 0 to 7 and share numbers with the mode and print codes. An Integer
    ''' holding 2, for example, could be ModeView, PrintDetail or ViewRental, so the variable's role
    ''' must tell which group applies.
    ''' </summary>
    Private Const ViewFolio As Integer = 0
    Private Const ViewSummary As Integer = 1
    Private Const ViewRental As Integer = 2
    Private Const ViewOther As Integer = 3
    Private Const ViewGuest As Integer = 4
    Private Const ViewPayment As Integer = 5
    Private Const ViewUnit As Integer = 6
    Private Const ViewAmount As Integer = 7


    ''' <summary>
    ''' Setup that reads any control field belongs after InitializeComponent, because the WithEvents
    ''' fields are declared without initializers and hold Nothing until assigned.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this method. The flag e is True for an
    ''' explicit Dispose call and False during finalization. Only the True path touches the
    ''' component container, because during finalization other managed objects may already have been
    ''' finalized.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal e As Boolean)
        If e Then
            ' The container field has no instance at declaration, so it can be Nothing here, and
            ' this check skips disposal in that case.
            If _componentContainer IsNot Nothing Then
                _componentContainer.Dispose()
            End If
        End If
        ' The base call runs on both paths, so KryptonForm and the underlying Form still release
        ' their own resources, including the child controls, even when e is False.
        MyBase.Dispose(e)
    End Sub

End Class
