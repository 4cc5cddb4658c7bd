' Declares the fields of a Krypton-styled Windows Forms window. The fields include its ribbon
' tabs, groups, containers, buttons and check boxes, its status-bar labels, and private state for
' a current room and floor, eleven cached bitmaps, key collections, integer-keyed lookup tables
' and the pieces of a button drag. The DesignerGenerated attribute marks the class as one the
' Windows Forms designer manages, so the Friend WithEvents controls are the ones its designer code
' creates and nests. Because the class is Partial, every declaration of it shares these fields.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FloorPlanForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' ToolStripStatusLabel items are shown only inside a StatusStrip. With WithEvents, handlers
    ''' can attach through Handles clauses, and assigning a new object to the field moves those
    ''' handlers to it.
    ''' </summary>
    Friend WithEvents lblZALDETIAFrontDeskDate As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblZALDETIAFrontDeskDateValue As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' Krypton ribbons nest in a fixed order: tab, then group, then container (Triple, Lines or
    ''' Separator), then item. A button declared here appears only once it has been added to a
    ''' container's Items.
    ''' </summary>
    Friend WithEvents btnFloor As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    ''' <summary>
    ''' A ribbon group is the labelled block on a tab, and its caption is drawn beneath the
    ''' containers it holds.
    ''' </summary>
    Friend WithEvents rgroupOtherCharge As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    ''' <summary>
    ''' Numbered names such as this one are designer defaults. A KryptonRibbonGroupTriple stacks at
    ''' most three items.
    ''' </summary>
    Friend WithEvents KryptonRibbonGroupTriple5 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnOtherCharge As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnDeposit As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    ''' <summary>
    ''' A KryptonRibbonGroupLines container arranges its items in lines. How many it fits depends on
    ''' the group's current size.
    ''' </summary>
    Friend WithEvents KryptonRibbonGroupLines2 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines
    Friend WithEvents btnOtherChargeCategory As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnOtherChargeUnit As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents rgroupUser As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents KryptonRibbonGroupTriple6 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnUser As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents KryptonRibbonGroupLines3 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines
    Friend WithEvents btnUserCategory As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnUserRoles As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents rgroupPaymentTypeAndDocument As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents KryptonRibbonGroupTriple7 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnPaymentType As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents KryptonRibbonGroupLines4 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines
    Friend WithEvents btnDenominations As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnExchangeRate As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    ''' <summary>
    ''' A group separator only draws a divider between neighbouring containers in the same group and
    ''' carries no command.
    ''' </summary>
    Friend WithEvents KryptonRibbonGroupSeparator2 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator
    Friend WithEvents KryptonRibbonGroupTriple8 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnGuestDocument As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnTaxSetting As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnUnitType As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents rgroupPropertyPhoneExtension As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents KryptonRibbonGroupTriple9 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnExtension As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnExtensionAssignment As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    ''' <summary>
    ''' A ribbon tab owns its groups, and only the groups of the selected tab are shown.
    ''' </summary>
    Friend WithEvents rtabHelp As ComponentFactory.Krypton.Ribbon.KryptonRibbonTab
    Friend WithEvents KryptonRibbonGroupTriple12 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnBusinessSourceCategory As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnBusinessSource As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnDNRReason As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnNewspaper As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents KryptonRibbonGroupLines5 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines
    Friend WithEvents btnUnitStatus As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnUnitProperties As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents KryptonRibbonGroupLines7 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines
    Friend WithEvents btnUnitOrdering As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnAutoArrange As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents rgroupBusinessSource As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents rgroupPropertyRate As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents KryptonRibbonGroupTriple15 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnPlanType As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents KryptonRibbonGroupTriple16 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnUnitRate As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnMicroUnitRate As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents KryptonRibbonGroupTriple10 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnOtherChargePackage As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    ''' <summary>
    ''' This separator follows the group-name pattern, not the numbered default, yet it behaves like
    ''' the other separators.
    ''' </summary>
    Friend WithEvents rgroupPropertyRate_Sep1 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator
    Friend WithEvents KryptonRibbonGroupSeparator3 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator
    Friend WithEvents KryptonRibbonGroupSeparator4 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator
    Friend WithEvents rgroupHelpDocumentation As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents KryptonRibbonGroupTriple11 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnHelpContents As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnHelpIndex As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnHelpSearch As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents rgroupHelpWeb As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    ''' <summary>
    ''' A KryptonRibbonGroupCheckBox keeps its own Checked state. It is placed inside a Lines or
    ''' Triple container like a button.
    ''' </summary>
    Friend WithEvents chkTaxInclusive As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupCheckBox
    Friend WithEvents KryptonRibbonGroupLines9 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines
    Friend WithEvents chkShift As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupCheckBox
    Friend WithEvents chkBusinessSource As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupCheckBox
    Friend WithEvents KryptonRibbonGroupLines10 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines
    Friend WithEvents chkReservation As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupCheckBox
    Friend WithEvents chkUnitTransfer As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupCheckBox
    Friend WithEvents KryptonRibbonGroupLines11 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines
    Friend WithEvents chkMultipleCurrency As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupCheckBox
    Friend WithEvents btnZALDETIAFrontDeskUpdates As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    ''' <summary>
    ''' Friend gives any code in the same assembly access to this label, not just this form.
    ''' </summary>
    Friend WithEvents lblTechnicalSupport As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnOccupancyRate As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents rGroupCRS As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents KryptonRibbonGroupTriple23 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnCRSCutoffDateSetting As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnCRSUnitTypeAssignment As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnLanguage As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents KryptonRibbonGroupSeparator6 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator
    Friend WithEvents KryptonRibbonGroupTriple24 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnRangeRateOperation As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    ''' <summary>
    ''' Like the other status labels, this one shows no text unless text is assigned.
    ''' </summary>
    Friend WithEvents lblBlankArea As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' A second top-level ribbon tab, separate from the help tab above.
    ''' </summary>
    Friend WithEvents rTabMiscellaneous As ComponentFactory.Krypton.Ribbon.KryptonRibbonTab
    Friend WithEvents KryptonRibbonGroup1 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents KryptonRibbonGroupTriple25 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents rgroupUnit As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents KryptonRibbonGroupTriple14 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnUnitOwner As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnOwnerAssignment As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents KryptonRibbonGroupTriple26 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnNonRentalUnit As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnUnitAmenities As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents KryptonRibbonGroup2 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents KryptonRibbonGroupTriple13 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnAccountsReceivable As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnAccountsPayable As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents rgroupUnitOwner As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents btnPromotion As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton

    ''' <summary>
    ''' Integer fields start at 0 and String fields at Nothing until code assigns them, so 0 here
    ''' cannot be told apart from "not yet set".
    ''' </summary>
    Private _currentRoomId As Integer
    Private _currentLabel As String
    Private _currentFloorId As Integer
    ''' <summary>
    ''' Reference-typed fields like this one hold Nothing until assigned, so calling a member
    ''' through them before then throws NullReferenceException.
    ''' </summary>
    Private _floorLayoutStore As RecordGateway
    Private _gridLayout As UnitModel
    ''' <summary>
    ''' Boolean flags start False, so a flag read before it is set reports "not loaded", "not busy"
    ''' or "not dragging".
    ''' </summary>
    Private _isLoaded As Boolean
    Private _settingsStore As ValueTable
    Private _isBusy As Boolean
    Private _dragStarted As Boolean
    ''' <summary>
    ''' Eleven Bitmap fields, numbered 1 through 11. Each Bitmap holds a GDI+ image that Dispose
    ''' releases, and replacing a field's value does not dispose the bitmap it held.
    ''' </summary>
    Private _cachedBitmap1 As System.Drawing.Bitmap
    Private _cachedBitmap2 As System.Drawing.Bitmap
    Private _cachedBitmap3 As System.Drawing.Bitmap
    Private _cachedBitmap4 As System.Drawing.Bitmap
    Private _cachedBitmap5 As System.Drawing.Bitmap
    Private _cachedBitmap6 As System.Drawing.Bitmap
    Private _cachedBitmap7 As System.Drawing.Bitmap
    Private _cachedBitmap8 As System.Drawing.Bitmap
    Private _cachedBitmap9 As System.Drawing.Bitmap
    Private _cachedBitmap10 As System.Drawing.Bitmap
    Private _cachedBitmap11 As System.Drawing.Bitmap
    ''' <summary>
    ''' As a public field rather than a property, this can be read or written by any code holding
    ''' the form, and no event or check runs when it changes.
    ''' </summary>
    Public IsRefreshing As Boolean
    ''' <summary>
    ''' Public like IsRefreshing, so code outside the class may set any Integer value here without a
    ''' range check.
    ''' </summary>
    Public FloorTabIndex As Integer
    ''' <summary>
    ''' Microsoft.VisualBasic.Collection is one-based. Adding an item under a string key that is
    ''' already present raises ArgumentException, and a lookup by a missing key also throws.
    ''' </summary>
    Private _flagAKeys As Collection
    Private _flagBKeys As Collection
    Private _flagCKeys As Collection
    Private _flagDKeys As Collection
    ''' <summary>
    ''' A second floor id, kept apart from _currentFloorId. Both start at 0 and change
    ''' independently.
    ''' </summary>
    Private _currentFloorId2 As Integer
    ''' <summary>
    ''' These Dictionary fields are Nothing until a dictionary is created. Reading a missing key
    ''' through the indexer throws KeyNotFoundException, Add with an existing key throws
    ''' ArgumentException, and TryGetValue avoids both.
    ''' </summary>
    Private _indexByRoomId As Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Keys and values are plain Integers. Any meaning given to the value, such as a color, comes
    ''' only from the code that reads and writes it.
    ''' </summary>
    Private _colorByIndex As Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Holds a reference to a TabPage, not a copy, so changes made through it affect the page
    ''' itself.
    ''' </summary>
    Private _activeTab As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Short is a 16-bit signed type, so values range from -32768 to 32767. Assigning a wider
    ''' Integer outside that range raises OverflowException when overflow checks are on.
    ''' </summary>
    Private _labelMode As Short
    ''' <summary>
    ''' Maps Integer keys to String values. A key may be present with a Nothing value, which differs
    ''' from the key being absent.
    ''' </summary>
    Private _labelTextsOne As Dictionary(Of Integer, String)
    Private _floorNameMap As Dictionary(Of Integer, String)
    Private _buildingIdMap As Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Reference to a control, Nothing while none is held. Setting it does not add the control to,
    ''' or remove it from, any container.
    ''' </summary>
    Private _selectedButton As ZALDETIA.Libraries.GlassButton
    ''' <summary>
    ''' Point and Size are structures, so these fields hold copies. Changing them moves or resizes
    ''' no control until the values are assigned back to one.
    ''' </summary>
    Private _buttonLocation As System.Drawing.Point
    Private _buttonSize As System.Drawing.Size
    ''' <summary>
    ''' If this holds the cursor's position relative to the button's top-left at the start of a
    ''' drag, the top-left that keeps that spot under the cursor is the cursor point minus the
    ''' offset. For example, cursor (110, 205) with offset (10, 5) gives (100, 200).
    ''' </summary>
    Private _grabOffset As System.Drawing.Point
    ''' <summary>
    ''' A Graphics object wraps a GDI+ drawing surface and needs Dispose. One from CreateGraphics
    ''' draws only until the control next repaints.
    ''' </summary>
    Private _canvasGraphics As System.Drawing.Graphics
    ''' <summary>
    ''' Storing the cursor that was shown lets the same Cursor object be put back after a temporary
    ''' cursor, for example one shown during a drag.
    ''' </summary>
    Private _previousCursor As System.Windows.Forms.Cursor

    ''' <summary>
    ''' Twelve private Integer constants, valued 0 through 11. Being Const, they are fixed at
    ''' compile time and can serve as Select Case labels, and only code in this class can name them.
    ''' </summary>
    Private Const ViewMode0 As Integer = 0
    Private Const ViewMode1 As Integer = 1
    Private Const ViewMode2 As Integer = 2
    Private Const ViewMode3 As Integer = 3
    Private Const ViewMode4 As Integer = 4
    Private Const ViewMode5 As Integer = 5
    Private Const ViewMode6 As Integer = 6
    Private Const ViewMode7 As Integer = 7
    Private Const ViewMode8 As Integer = 8
    Private Const ViewMode9 As Integer = 9
    Private Const ViewMode10 As Integer = 10
    Private Const ViewMode11 As Integer = 11
End Class
