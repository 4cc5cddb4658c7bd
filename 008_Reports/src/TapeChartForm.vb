' Declares every control, menu, ribbon element, timer and image list on a Krypton-styled form,
' followed by the constants and private state that the form's members share. No methods are
' declared here. Behavior reaches the form through event handlers bound to the Friend WithEvents
' fields by Handles clauses, and those handlers meet through shared state such as counts, money
' totals, date ranges, cached bitmaps and selection flags. Apart from _flashGrid, which is created
' when the form instance is constructed, every reference field is Nothing until code assigns it,
' so assignment has to come before any handler or helper reads it. The DesignerGenerated attribute
' marks the class as belonging to the Windows Forms designer, which manages these field
' declarations.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " Controls "

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every field declared WithEvents is bound to each handler that names it in a Handles clause.
    ''' Assigning a new object to the field moves those handlers onto that object, and assigning
    ''' Nothing unhooks them, so reassigning one of these fields outside the designer code changes
    ''' which control the handlers listen to. Friend makes all of them reachable from any code in
    ''' the assembly.
    ''' </summary>
    Friend WithEvents _toolTip2 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' A ToolStripSeparator only draws a dividing line. ToolStrip does not hide a separator when
    ''' the items on either side of it are hidden, so code that hides menu entries has to hide the
    ''' matching separators as well, or the menu can show a bare line at its top or bottom.
    ''' </summary>
    Friend WithEvents _menuSeparatorFile2 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A ContextMenuStrip appears on right-click only for a control whose ContextMenuStrip property
    ''' refers to it, or when code calls Show. Setting e.Cancel to True in its Opening event keeps
    ''' it from appearing, which is the usual place to enable or disable entries before the user
    ''' sees them.
    ''' </summary>
    Friend WithEvents _editUnitContextMenu As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' A ToolStripMenuItem raises Click when the user chooses it. A disabled item raises no Click,
    ''' so a Handles-bound handler never runs for it. Checked changes on its own only when
    ''' CheckOnClick is True, and otherwise stays wherever code last set it.
    ''' </summary>
    Friend WithEvents _gridMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' System.Windows.Forms.Timer raises Tick on the UI thread through the message loop, which
    ''' gives every timer field on this form three properties. A Tick handler may touch controls
    ''' directly. A long handler freezes the form while it runs. A tick that falls due during a
    ''' handler does not run alongside it unless that handler pumps messages.
    ''' </summary>
    Friend WithEvents _networkTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' A ToolStripItem belongs to at most one ToolStrip at a time. Adding one of the delete items
    ''' to another menu's Items collection silently removes it from this one, so sharing an entry
    ''' between menus means creating a second item.
    ''' </summary>
    Friend WithEvents _dayAndTransContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _deleteDayMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _deleteTransactionMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' When one ContextMenuStrip is assigned to several controls, its SourceControl property
    ''' reports which control opened it. Handlers for its items can read that property instead of
    ''' relying on a remembered selection.
    ''' </summary>
    Friend WithEvents _unitFunctionContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _unitOperationMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStripItem.Visible reads False whenever the owning menu is closed, even if the item is
    ''' set to show. Code that tests visibility outside an open menu should read Available, which
    ''' reflects the setting itself.
    ''' </summary>
    Friend WithEvents _checkOutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _makeCleanMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' In a menu item's Text an ampersand marks the next letter as the access key, and "&amp;&amp;"
    ''' shows a literal ampersand. A unit or guest name placed in Text without doubling its
    ''' ampersands loses a character and gains an underline.
    ''' </summary>
    Friend WithEvents _makeVacantMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _guestFeedBackMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _menuSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _makeUnitUnblockMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _makeUnitBlockMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripMenuItem that has DropDownItems opens a submenu when the pointer rests on it. Its
    ''' own Click event still fires if the user clicks it directly, so a parent item with children
    ''' and a Click handler responds both ways.
    ''' </summary>
    Friend WithEvents _folioMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _printFolioMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _previewFolioMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _menuSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _unitPropertiesMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' KryptonManager settings such as its global palette mode apply to every Krypton control in
    ''' the application, not only to this form. Changing them through this component restyles any
    ''' other open Krypton forms as well.
    ''' </summary>
    Friend WithEvents _kryptonManager2 As ComponentFactory.Krypton.Toolkit.KryptonManager
    ''' <summary>
    ''' A StatusStrip lays out its items left to right in Items order. An item with Spring set to
    ''' True takes whatever width is left, and text wider than its space is cut off without a
    ''' warning.
    ''' </summary>
    Friend WithEvents _statusStripMain2 As System.Windows.Forms.StatusStrip
    ''' <summary>
    ''' Each caption label is followed by its own value label. Only their order in the status
    ''' strip's Items collection keeps a pair side by side, so inserting an item between them splits
    ''' the caption from its value.
    ''' </summary>
    Friend WithEvents _deskClerkLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _deskClerkValueLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _zaldetiaFrontDeskDateLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _zaldetiaFrontDeskDateValueLabel As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' Date text shown in these labels depends on how code formats it. Date.ToString without a
    ''' format string follows the current culture, so the same value appears in a different day and
    ''' month order on machines with different regional settings.
    ''' </summary>
    Friend WithEvents _systemDateLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _systemDateValueLabel As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' Within a panel, docked children are laid out from the end of the Controls collection toward
    ''' the start. The child with the highest index claims its edge first, so reordering children
    ''' changes which one gets the corner space.
    ''' </summary>
    Friend WithEvents _mainPanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents _buildingToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents _headerGroup2Blue2 As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' Setting SelectedNode from code raises AfterSelect just as a click does. In that case
    ''' e.Action is TreeViewAction.Unknown, which lets a handler tell a selection made by code from
    ''' one made by the user. Each node's ImageIndex refers to the TreeView's ImageList.
    ''' </summary>
    Friend WithEvents _displayDaysTreeView As System.Windows.Forms.TreeView
    Friend WithEvents _unitStatusHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' A LinkLabel reports a click through LinkClicked, separate from the ordinary Click event.
    ''' LinkVisited stays False unless code sets it, so the link colour does not change after use on
    ''' its own.
    ''' </summary>
    Friend WithEvents _allValueLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _allLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _leftPanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents _discountLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _openUnitLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _otherChargesLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _amountPaidLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _checkOutLinkLabel As System.Windows.Forms.LinkLabel
    ''' <summary>
    ''' A DateTimePicker's Value must lie between MinDate and MaxDate, and assigning a value outside
    ''' that range throws ArgumentOutOfRangeException. ValueChanged fires for assignments made in
    ''' code as well as for user edits, so a handler that itself sets Value can run again from
    ''' inside its own call.
    ''' </summary>
    Friend WithEvents _stayDatePicker As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' ToolStrip items do not take keyboard focus. Clicking one of the navigation buttons leaves
    ''' focus in the previously active control, so that control's Validating and Leave events do not
    ''' fire before the button's Click handler runs.
    ''' </summary>
    Friend WithEvents _navigationToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents _amountPaidMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _otherChargesMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Assigning a new Image to a PictureBox does not dispose the image it showed before. The five
    ''' picture boxes hold separate Image references, and one bitmap placed in several of them is
    ''' shared rather than copied.
    ''' </summary>
    Friend WithEvents _pictureBox5b As System.Windows.Forms.PictureBox
    Friend WithEvents _pictureBox4b As System.Windows.Forms.PictureBox
    Friend WithEvents _pictureBox3b As System.Windows.Forms.PictureBox
    Friend WithEvents _pictureBox2b As System.Windows.Forms.PictureBox
    Friend WithEvents _pictureBox1b As System.Windows.Forms.PictureBox
    Friend WithEvents _firstButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents _previousButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents _nextButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents _lastButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents _maxDateButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents _leftTapeChartPanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents _tapeChartBuildingToolStrip As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' A KryptonHeaderGroup places its children in its inner Panel, not directly in the group.
    ''' Controls added to the group's own Controls collection end up outside the content area, and
    ''' buttons shown in the header come from its ButtonSpecs.
    ''' </summary>
    Friend WithEvents _tapOperationHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _tapNavigationHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _tapeGuestInfoHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' These value labels display whatever text code assigns. Formatting an amount with the "C"
    ''' format string uses the current culture's currency symbol and decimal count, so one Double
    ''' shows differently on machines with different regional settings.
    ''' </summary>
    Friend WithEvents _paymentValueLabel As System.Windows.Forms.Label
    Friend WithEvents _discountValueLabel As System.Windows.Forms.Label
    Friend WithEvents _chargesValueLabel As System.Windows.Forms.Label
    Friend WithEvents _paymentLabel As System.Windows.Forms.Label
    Friend WithEvents _discountLabel As System.Windows.Forms.Label
    Friend WithEvents _chargesLabel As System.Windows.Forms.Label
    Friend WithEvents _stayPeriodLabel As System.Windows.Forms.Label
    Friend WithEvents _menuSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _discountMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' An ImageList keeps copies of its images scaled to its ImageSize. Changing ImageSize or
    ''' ColorDepth after images have been added recreates the list's handle and drops those images,
    ''' and a node whose ImageIndex points past the end shows no icon.
    ''' </summary>
    Friend WithEvents _iconTreeViewImageList As System.Windows.Forms.ImageList
    Friend WithEvents _companyNameLabel As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' A Timer's Interval is in milliseconds and defaults to 100. Setting it to zero or below
    ''' throws ArgumentOutOfRangeException. One hour is 60 × 60 × 1000 = 3,600,000 milliseconds,
    ''' which fits in the Integer property. Tick fires only after Start is called or Enabled is set
    ''' to True.
    ''' </summary>
    Friend WithEvents _hourlyRentalTimer As System.Windows.Forms.Timer
    Friend WithEvents _guestInfoImageList As System.Windows.Forms.ImageList
    Friend WithEvents _previewFolio1MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _previewFolio2MenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripDropDownButton shows its DropDownItems when pressed. The DropDownItemClicked
    ''' event of its drop-down passes the clicked item, so one handler can serve entries that code
    ''' adds while the program runs, which no Handles clause can name.
    ''' </summary>
    Friend WithEvents _buildingDropDownButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents _tapeChartBuildingDropDownButton As System.Windows.Forms.ToolStripDropDownButton
    ''' <summary>
    ''' Several timers share this form. Because all of them tick on the UI thread, at most one Tick
    ''' handler runs at a time, and the order in which timers that fall due together fire is not set
    ''' by their declaration order.
    ''' </summary>
    Friend WithEvents _flashUnitsTimer As System.Windows.Forms.Timer
    Friend WithEvents _hourlyFlashUnitTimer As System.Windows.Forms.Timer
    Friend WithEvents _statusImageList As System.Windows.Forms.ImageList
    Friend WithEvents _buttonSpecImageList As System.Windows.Forms.ImageList
    Friend WithEvents _openUnitDataLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _liveChatSupportLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _lockDayMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _unlockDayMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Timer counts elapsed time from when it was started, not clock time, and a Tick arrives
    ''' late when the message loop is busy. A handler that watches for the day to change has to
    ''' compare dates read inside the handler, because counting ticks drifts.
    ''' </summary>
    Friend WithEvents _newDayTimer As System.Windows.Forms.Timer
    Friend WithEvents _reminderTimer As System.Windows.Forms.Timer
    Friend WithEvents _line1Edge As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    ''' <summary>
    ''' A check box raises CheckedChanged when code assigns Checked as well as when the user clicks
    ''' it. Code that sets Checked during loading triggers the same handler the user does unless a
    ''' flag suppresses it.
    ''' </summary>
    Friend WithEvents _showRateCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _shiftBalanceLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _shiftBalanceAmtLabel As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' A text box's Text property returns an empty string, never Nothing, so reading it needs no
    ''' Nothing check. It can still hold only spaces, which an empty-string test does not catch
    ''' without Trim.
    ''' </summary>
    Friend WithEvents _tempTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _hourlyReservationTimer As System.Windows.Forms.Timer
    Friend WithEvents _cancelReservationMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Krypton ButtonSpec objects take a ButtonEnabled value for Enabled (True, False or Container)
    ''' rather than a Boolean, and a ButtonCheckState value for Checked. Container makes the button
    ''' follow the enabled state of the header group that holds it.
    ''' </summary>
    Friend WithEvents _entireProperyHeaderButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _currentBuildingButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _currentFloorButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _lockButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _flickerTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' The tape chart status group shows its counts in plain Labels, while the unit status group
    ''' uses LinkLabels for the matching counts. Only LinkLabels raise LinkClicked, so the tape
    ''' chart figures are display-only unless code handles their ordinary Click event.
    ''' </summary>
    Friend WithEvents _tapeChartStatusHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _tapeChartCurrentFloorButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _tapeChartCurrentBuildingButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _tapeChartEntireProperyButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _tapeChartAllValueLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartAllLabel As System.Windows.Forms.Label
    Friend WithEvents _availableValueLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _availableLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _webInventoryValueLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _webInventoryLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _bookingValueLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _bookingLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _tapeChartWebInventoryValueLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartWebInventoryLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartAvailableValueLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartAvailableLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartBookingValueLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartBookingLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' A KryptonNavigator shows one KryptonPage at a time through SelectedPage and raises
    ''' SelectedPageChanged on each switch, whether the user or code makes it. The pages of the
    ''' different navigators declared here are separate objects and cannot be shared between
    ''' navigators.
    ''' </summary>
    Friend WithEvents _flashViewInventoryNavigator As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents _unitTypeInventoryPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _dockingManager As ComponentFactory.Krypton.Docking.KryptonDockingManager
    Friend WithEvents _flashUnitTypeInventoryLeftPanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents _flashUnitTypePlanDetailHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' A rich text box keeps plain text in Text and formatted content in Rtf. Assigning Text
    ''' replaces the content and drops all formatting, while assigning Rtf needs well-formed RTF and
    ''' throws ArgumentException otherwise.
    ''' </summary>
    Friend WithEvents _flashPlanTypeRateRichTextBox As ComponentFactory.Krypton.Toolkit.KryptonRichTextBox
    Friend WithEvents _planSubPanel1 As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents _flashUnitTypePlanLabel As System.Windows.Forms.Label
    Friend WithEvents _flashPlanLine1Label As System.Windows.Forms.Label
    Friend WithEvents _flashUnitTypePlanValueLabel As System.Windows.Forms.Label
    Friend WithEvents _flashPlanRateLabel As System.Windows.Forms.Label
    Friend WithEvents _flashPlanTypeLabel As System.Windows.Forms.Label
    Friend WithEvents _headerGroup2 As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _flashLine2Label As System.Windows.Forms.Label
    Friend WithEvents _flashLine1Label As System.Windows.Forms.Label
    ''' <summary>
    ''' Each flash-view figure is held in its own caption and value label. Nothing links the value
    ''' labels to one another, so a total shown in one label stays whatever code last wrote, even if
    ''' the parts shown beside it change.
    ''' </summary>
    Friend WithEvents _flashTotalAvailableUnitValueLabel As System.Windows.Forms.Label
    Friend WithEvents _flashBlockUnitValueLabel As System.Windows.Forms.Label
    Friend WithEvents _flashWebUploadedUnitValueLabel As System.Windows.Forms.Label
    Friend WithEvents _flashBookedUnitValueLabel As System.Windows.Forms.Label
    Friend WithEvents _flashReservedUnitValueLabel As System.Windows.Forms.Label
    Friend WithEvents _flashCheckInUnitValueLabel As System.Windows.Forms.Label
    Friend WithEvents _flashTotalUnitValueLabel As System.Windows.Forms.Label
    Friend WithEvents _flashDateValueLabel As System.Windows.Forms.Label
    Friend WithEvents _flashUnitTypeValueLabel As System.Windows.Forms.Label
    Friend WithEvents _flashTotalAvailableUnitLabel As System.Windows.Forms.Label
    Friend WithEvents _flashDateLabel As System.Windows.Forms.Label
    Friend WithEvents _flashUnitTypeLabel As System.Windows.Forms.Label
    Friend WithEvents _flashBlockUnitLabel As System.Windows.Forms.Label
    Friend WithEvents _flashWebUploadUnitLabel As System.Windows.Forms.Label
    Friend WithEvents _flashBookedUnitLabel As System.Windows.Forms.Label
    Friend WithEvents _flashReserveUnitLabel As System.Windows.Forms.Label
    Friend WithEvents _flashCheckInUnitLabel As System.Windows.Forms.Label
    Friend WithEvents _flashTotalUnitLabel As System.Windows.Forms.Label
    Friend WithEvents _flashViewNavigationHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _flashViewNavigatorToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents _flashViewFirstButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents _flashViewPrevButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents _flashViewMaxDateButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents _flashViewNextButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents _flashViewLastButton As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' This date picker is a separate control from _stayDatePicker and from the other pickers on
    ''' the form. Changing one never moves another unless a handler copies the value across.
    ''' </summary>
    Friend WithEvents _flashUnitTypeInvDatePicker As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents _dockableWorkspace As ComponentFactory.Krypton.Docking.KryptonDockableWorkspace
    Friend WithEvents _floorNavigator As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents _virtualFloorPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _availabilitySummaryPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _flashIsCriteriaHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _currentStatusAvailibilityCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _flashASShowButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    ''' <summary>
    ''' Nothing in the From and To pickers stops the start date from falling after the end date.
    ''' Subtracting them, (toDate - fromDate).Days, gives a negative count in that case: a start on
    ''' day 10 and an end on day 3 gives -7, so code reading the pair has to check the order.
    ''' </summary>
    Friend WithEvents _flashASToDatePicker As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    ''' <summary>
    ''' A combo box reports SelectedIndex -1 and SelectedItem Nothing when nothing is chosen.
    ''' SelectedIndexChanged also fires when code changes the selection or replaces the items list.
    ''' </summary>
    Friend WithEvents _flashASUnitTypeComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents _flashASFromDatePicker As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents _flashASUnitTypeLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _flashASFromDateLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _flashASToDateLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _flashViewInventoryGridPanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    ''' <summary>
    ''' The FlexCell grids declared on this form are separate objects. Columns, styles and data set
    ''' on one do not carry over to another, so a change to layout code for one grid leaves the
    ''' others as they were.
    ''' </summary>
    Friend WithEvents _flashViewGrid As FlexCell.Grid
    Friend WithEvents _group1 As ComponentFactory.Krypton.Toolkit.KryptonGroup
    ''' <summary>
    ''' The export buttons in this group and the four in _exportButtonGroup are different controls.
    ''' A handler bound to one set of buttons does not run for the other set.
    ''' </summary>
    Friend WithEvents _flashInvExportToExcelButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _flashInvExportToXmlButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _flashInvExportToPdfButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _flashInvExportToHtmlButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _flashASGrid As FlexCell.Grid
    Friend WithEvents _exportButtonGroup As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents _exportToExcelButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _exportToXmlButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _exportToPdfButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _exportToHtmlButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    ''' <summary>
    ''' One SaveFileDialog serves every export. It keeps FileName, Filter and the current folder
    ''' from its last use, so each caller has to set these before ShowDialog. ShowDialog returns
    ''' DialogResult.OK only when the user confirms, and OverwritePrompt defaults to True.
    ''' </summary>
    Friend WithEvents _saveFileDialog As System.Windows.Forms.SaveFileDialog
    ''' <summary>
    ''' These value and caption LinkLabels raise LinkClicked separately. Clicking a caption does
    ''' nothing unless its own handler exists, even when a handler is bound to the value beside it.
    ''' </summary>
    Friend WithEvents _occupiedDirtyValueLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _reservedValueLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _cleanedValueLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _vacantValueLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _blockedValueLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _checkInValueLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _dirtyValueLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _vacantLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _reservedLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _cleanedLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _blockedLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _dirtyLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _occupiedDirtyLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents _checkInLinkLabel As System.Windows.Forms.LinkLabel
    ''' <summary>
    ''' These tape chart labels come in caption and value pairs that are separate controls. Updating
    ''' a count means writing the value label, and its text does not follow any count field on its
    ''' own.
    ''' </summary>
    Friend WithEvents _tapeChartOccupiedDirtyValueLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartOccupiedDirtyLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartReservedValueLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartReservedLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartCleanedValueLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartCleanedLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartBlockedValueLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartBlockedLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartDirtyValueLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartDirtyLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartCheckInValueLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartCheckInLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartVacantValueLabel As System.Windows.Forms.Label
    Friend WithEvents _tapeChartVacantLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Each of these unit-status menu items is a separate object from its twin in the Krypton unit
    ''' function menu, so a handler bound to one does not run when the other is chosen.
    ''' </summary>
    Friend WithEvents _makeOccupiedCleanMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _makeOccupiedDirtyMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' SelectedIndexChanged fires when code sets SelectedIndex or fills the list, not only when the
    ''' user picks an item. Setting SelectedIndex to -1 clears the choice and raises the event
    ''' again.
    ''' </summary>
    Friend WithEvents _sortByUnitAndUnitTypeComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents _sortLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' The ribbon owns tabs, and each tab owns groups. A button placed in a group is shown only
    ''' while its tab is selected, but the quick access toolbar buttons stay visible whichever tab
    ''' is active.
    ''' </summary>
    Friend WithEvents _ribbon As ComponentFactory.Krypton.Ribbon.KryptonRibbon
    Friend WithEvents _listViewQatButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonQATButton
    ''' <summary>
    ''' A KryptonContextMenuItem raises Click when chosen. It is a menu element rather than a
    ''' control, so it has no Handle and is not part of the form's Controls collection.
    ''' </summary>
    Friend WithEvents _changeYearMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _settingsMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _netLockMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _frontDeskRibbonTab As ComponentFactory.Krypton.Ribbon.KryptonRibbonTab
    Friend WithEvents _wizardRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    ''' <summary>
    ''' A KryptonRibbonGroupTriple lays out at most three items, and the ribbon shrinks them between
    ''' large and small sizes as the window narrows. An item added past three does not appear in
    ''' that triple.
    ''' </summary>
    Friend WithEvents _ribbonGroupTriple2 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _walkInButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _groupWizardButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _reservationRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple4 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _reservationButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _groupRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple1 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _groupOperationButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    ''' <summary>
    ''' A KryptonRibbonGroupLines arranges its items in rows of small buttons, and the ribbon
    ''' reflows them from two lines to three as space gets tighter.
    ''' </summary>
    Friend WithEvents _ribbonGroupLines1 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines
    Friend WithEvents _groupDataBaseButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _groupTransactionButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _backOfficeRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _crmRibbonTab As ComponentFactory.Krypton.Ribbon.KryptonRibbonTab
    Friend WithEvents _toolsRibbonTab As ComponentFactory.Krypton.Ribbon.KryptonRibbonTab
    Friend WithEvents _helpRibbonTab As ComponentFactory.Krypton.Ribbon.KryptonRibbonTab
    Friend WithEvents _helpDocumentationRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple11 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _helpContentsButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _helpIndexButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _helpSearchButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _helpWebRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple17 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _zaldetiaHomePageButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _onlineSupportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _helpAboutRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple18 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _aboutButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _houseKeepingRibbonTab As ComponentFactory.Krypton.Ribbon.KryptonRibbonTab
    Friend WithEvents _reportRibbonTab As ComponentFactory.Krypton.Ribbon.KryptonRibbonTab
    Friend WithEvents _tapeChartViewQatButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonQATButton
    Friend WithEvents _flashViewQatButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonQATButton
    Friend WithEvents _ribbonGroupSeparator1 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator
    Friend WithEvents _ribbonGroupTriple9 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _newDayButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _ribbonGroupTriple15 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _settingButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _unitReportRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _guestReportRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _dailyReportRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _monthlyReportRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _yearlyReportRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple16 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _unitPlanTypeReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _unitChangeReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _ribbonGroupTriple19 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _guestDepartureReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _houseKeepingReportRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple21 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _houseKeepingReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _setUpRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple22 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _houseKeepingTaskButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _houseKeepingGroupButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _ribbonGroupLines5 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines
    Friend WithEvents _unitTurnDownReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _specialRequestReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _ribbonGroupSeparator5 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator
    Friend WithEvents _ribbonGroupTriple24 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _dailyRentalReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _ribbonGroupTriple25 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _monthlyReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _monthlyRentalReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _ribbonGroupTriple26 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _yearlyReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _yearlyRentalReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _crmGuestRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple5 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _guestCategoryButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _ribbonGroupSeparator2 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator
    Friend WithEvents _ribbonGroupTriple6 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _advanceGuestSearchButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _crmContactsRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple7 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _contactMasterButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _contactCategoryButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _crmMiscRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple8 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _lostAndFoundButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _guestMessageButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _transactionRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple10 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _undoTransactionButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _redoTransactionButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _accountRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple12 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _ribbonGroupSeparator7 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator
    Friend WithEvents _ribbonGroupTriple13 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _accountsPayableButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _guestRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple14 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _guestLedgerButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _lateCheckOutsButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _unitRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple27 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _blockUnitsButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _changeUnitStatusButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _ribbonGroupSeparator10 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator
    Friend WithEvents _unitCommentsButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _ribbonGroupLines4 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines
    Friend WithEvents _findUnitButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _refreshUnitsButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    ''' <summary>
    ''' This button lives in the ribbon's application menu rather than on a tab. Its Click is raised
    ''' by the application menu, so it is reachable whichever tab is selected.
    ''' </summary>
    Friend WithEvents _exitButton As ComponentFactory.Krypton.Ribbon.ButtonSpecAppMenu
    Friend WithEvents _contextMenuStrip12 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _roomViewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _listViewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _tapeChartViewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _unitViewQatButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonQATButton
    Friend WithEvents _accountReceivableButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _guestArrivalReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _unitReportsOtherButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _guestReportsOtherButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _dailyReportsOtherButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _monthlyReportsOtherButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _yearlyReportOtherButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    ''' <summary>
    ''' Each view item is a separate KryptonContextMenuItem. Nothing in these declarations makes
    ''' them mutually exclusive, so checking one leaves the others as they were unless a handler
    ''' clears them.
    ''' </summary>
    Friend WithEvents _contextMenuSeparator1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents _viewTypeMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _contextMenuItems1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents _unitViewMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _listViewContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _tapeChartViewContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _flashViewContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _guestDataBaseButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _businessSourceRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple20 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _businessSourcePaymentButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _miscellaneousRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple23 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _reminderButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    ''' <summary>
    ''' Each report ContextMenuStrip holds its own items, and they share no handler unless Handles
    ''' clauses name several of them. Moving a report entry to another menu moves the item out of
    ''' this one.
    ''' </summary>
    Friend WithEvents _guestReportsContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _remainingGuestCheckOutReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _dailyReportsContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _dailyShiftReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _dailySummaryReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _dailyBalanceReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _dailyCollectionReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _dailyCreditCardCollectionReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _rateChangeReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _bookingExpireReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _taxDetailReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _dailyOtherChargeSummaryReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyReportsContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _monthlyStatisticsReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyCollectionReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyOtherChargesReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyOtherChargesColumnWiseReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyCreditCardReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyTaxExemptReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyTaxExemptClaimReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyBadDebtsReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyUndoReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyHotelStatisticsReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _yearlyReportsContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _yearlyMtdYtdReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyRefundReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _zReservationRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple28 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _cancelledResReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _unitReportsContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _blockUnitReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _mbrRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple30 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _mbrReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _customizedReportContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _customizedReportsRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple33 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _customizedReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _houseKeepingUnitAssignmentButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _dailyReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _zaldeTiaFrontDeskUpdatesButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _changeDeskUserContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    ''' <summary>
    ''' These separators split the daily reports menu into blocks. Like every ToolStripSeparator,
    ''' they stay visible when the items around them are hidden.
    ''' </summary>
    Friend WithEvents _dailyReportsOthersSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _dailyReportsOthersSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _dailyReportsOthersSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _dailyReportsOthersSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _monthlyReportSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _monthlyReportSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _monthlyReportSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _creditCardActivityReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _mohelRabbiButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _mohelRabbiReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _guestClassificationReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyTaxDetailReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _backUpContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _restoreContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _contextMenuSeparator2 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents _technicalSupportLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _makeVacantDirtyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _unitsSoldReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _unitsSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _exportListViewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _exportTapChartViewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _dailyRentalContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _dailySheetMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _folioNoticeButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _miscellaneousSeparator1 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator
    Friend WithEvents _ribbonGroupTriple3 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _crsButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _crsContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _crsInventoryMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _crsRatesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _crsSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _crsDownloadReservationMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyRentalContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _monthlySheetMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _yearlyRentalContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _yearlySheetMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _dailySheetRevenueMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _badDebtAssignmentButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _monthlyCommissionReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyReportSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _checkBwTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' A KryptonContextMenu is a component, not a control. It appears only when code calls Show or
    ''' when a Krypton control that refers to it opens it, and it raises Opening before it is
    ''' displayed.
    ''' </summary>
    Friend WithEvents _flashUnitContextMenu As ComponentFactory.Krypton.Toolkit.KryptonContextMenu
    Friend WithEvents _flashUnitDropButton As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents _tapChartViewUnitDropButton As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents _tapChartUnitContextMenu As ComponentFactory.Krypton.Toolkit.KryptonContextMenu
    Friend WithEvents _businessSourceCategoryButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    ''' <summary>
    ''' A ButtonSpecNavigator adds a button to a KryptonNavigator's bar. Like the other ButtonSpec
    ''' types, it takes ButtonEnabled and ButtonCheckState values rather than Booleans.
    ''' </summary>
    Friend WithEvents _rateUnitTypeColorButtonSpec As ComponentFactory.Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents _tapChartUnitTypeColorButtonSpec As ComponentFactory.Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents _rateViewQatButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonQATButton
    Friend WithEvents _rateViewNavigator As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents _ratePage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _rateGrid As FlexCell.Grid
    Friend WithEvents _rateHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _toDateLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _fromDateLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _planTypeLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _ratePlanTypeComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents _rateShowButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    ''' <summary>
    ''' The rate pickers, the micro-unit pickers and the booking-rule pickers are three independent
    ''' pairs. A date chosen in one view does not reach the others unless code copies it.
    ''' </summary>
    Friend WithEvents _flashRateToDatePicker As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents _flashRateFromDatePicker As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents _microUnitRatePage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _microRateGrid As FlexCell.Grid
    Friend WithEvents _microUnitRateHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _microLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _microLabel2 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _microPlanTypeLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _microPlanTypeComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents _microUnitRateShowButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _microToDatePicker As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents _microFromDatePicker As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents _rateViewContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    ''' <summary>
    ''' These header button specs are separate objects. Setting ToolTipTitle or ToolTipBody on one
    ''' does not affect the others.
    ''' </summary>
    Friend WithEvents _unitToolTipButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _toolTipLabel As System.Windows.Forms.Label
    Friend WithEvents _unitViewToolTipButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _flashViewToolTipButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _blankAreaLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _trackBar As ZALDETIA.Controls.TrackBar
    ''' <summary>
    ''' A status label shows only what code writes to it. It has no binding to the track bar, so its
    ''' text stays stale until a handler updates it.
    ''' </summary>
    Friend WithEvents _trackBarValueLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _monthlySheetRevenueMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _guestListReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyBusinessSourceReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _callLoggingRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple31 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _unPostedCallsButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _flashViewChartHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _chartGrid As FlexCell.Grid
    Friend WithEvents _separator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _guestStaySummaryReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _unitHistoryReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _currentStatusInventoryCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    ''' <summary>
    ''' A ProgressBar's Value must stay between Minimum and Maximum, 0 and 100 by default, or
    ''' assigning it throws ArgumentOutOfRangeException. For 37 of 50 items done, 37 * 100 \ 50
    ''' gives 74. Integer division truncates, so 99.9 percent shows as 99.
    ''' </summary>
    Friend WithEvents _availabilitySummaryProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents _chartsRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple32 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _adrChartButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _revParChartButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _chartsRibbonTab As ComponentFactory.Krypton.Ribbon.KryptonRibbonTab
    Friend WithEvents _adultChildDetailReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _cashiersReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _businessSourceAgingReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyCollectionPaymentTypeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _dailyCollectionPaymentTypeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _ribbonGroupTriple29 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _wakeupCallButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _houseKeepingSummaryReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _miscellaneousSeparator2 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator
    Friend WithEvents _rangeRateOperationButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _microUnitRangeRateButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _crsBookingReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _multiCurrencyReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyReportSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _multiUnitSelectionButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _monthlyBalanceDueReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _dailyDepositReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _toolStripSeparator1b As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _planTypeReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _deskUserActivityReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyUnitSoldReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _monthlyBusinessSourceSummaryReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The booking-rule pages are separate KryptonPage objects inside _bookingControlRuleNavigator.
    ''' A control placed on one page is hidden while another page is selected.
    ''' </summary>
    Friend WithEvents _bookingControlRuleHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _bookingControlRuleNavigator As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents _soldOutPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _closeToDeparturePage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _closeToArrivalPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _minimumNightsPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _bcrCriteriaGroup As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents _bcrToDateLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _bcrShowButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _bcrFromDateLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _bookingControlRuleViewContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _bookingControlRuleQatButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonQATButton
    Friend WithEvents _editDelReservationButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _bcrToDatePicker As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents _bcrFromDatePicker As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents _bcrBulkOperationButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents _bcrMessageLabel As System.Windows.Forms.Label
    Friend WithEvents _monthlySalesReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _revenueReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This Krypton context menu repeats many entries of the ToolStrip menus above, such as
    ''' check-out, discount, amount paid, other charges and folio. Each pair is two separate
    ''' objects, so enabling, hiding or retitling one leaves its twin unchanged.
    ''' </summary>
    Friend WithEvents _kcmUnitFunctionContextMenu As ComponentFactory.Krypton.Toolkit.KryptonContextMenu
    ''' <summary>
    ''' KryptonContextMenuItems is the container that gives a KryptonContextMenu its list of
    ''' entries. An item reaches the menu only by being in a container's Items collection.
    ''' </summary>
    Friend WithEvents _contextMenuItems2 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents _unitOperationContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _makeOccupiedCleanContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _makeOccupiedDirtyContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _makeCleanContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _makeVacantContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _makeVacantDirtyContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _makeUnitBlockContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _makeUnitUnblockContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _cancelReservationContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _contextSeparator1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents _checkOutContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _discountContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _amountPaidContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _otherChargesContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _contextSeparator3 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents _folioContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _folioReportHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    ''' <summary>
    ''' A KryptonContextMenuImageSelect shows images from its ImageList and reports the user's pick
    ''' through SelectedIndex, which is -1 when nothing has been picked. Each of the three folio
    ''' pickers keeps its own selection.
    ''' </summary>
    Friend WithEvents _folioReportImageSelect As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents _folio1ReportHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents _folio1ReportImageSelect As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents _folio2ReportHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents _folio2ReportImageSelect As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents _unitPropertiesContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _contextSeparator4 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents _exportListViewContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _exportTapChartViewContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _toolStripSeparator2b As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _guestComplementaryReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _dailyUnitStatusReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _emailListViewContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents _emailTapChartViewContextMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    ''' <summary>
    ''' This combo box reports SelectedIndex -1 until a choice is made. Reading SelectedItem before
    ''' then returns Nothing, and calling ToString on that throws NullReferenceException.
    ''' </summary>
    Friend WithEvents _flashViewTranStatusComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    ''' <summary>
    ''' A ButtonSpecAny can sit on any Krypton control that accepts button specs. Its Click event is
    ''' separate from any Click event of the control that hosts it.
    ''' </summary>
    Friend WithEvents _unPostingBookingButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents _accountingReportRibbonGroup As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents _ribbonGroupTriple34 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents _ledgerSummaryReportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _ledgerContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _guestLedgerMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _accountsReceivableLedgerMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _advanceDepositLedgerMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _technicalSupportButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _facebookButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents _reservationAuthorizationButton As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents _maximumNightsPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _toolStripSeparator3b As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _businessSourceActivityReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The two email buttons are separate from the export buttons. Each needs its own handler, and
    ''' disabling the export group does not disable them.
    ''' </summary>
    Friend WithEvents _emailAvailabilitySummaryButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _emailUnitTypeInventoryButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _bookingControlRuleNoticeHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _bookingControlRuleNoticeButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    ''' <summary>
    ''' Text written to this rich text box replaces what it held before. Content is shown only while
    ''' the header group that holds it is visible.
    ''' </summary>
    Friend WithEvents _bookingControlRuleNoticeRichTextBox As ComponentFactory.Krypton.Toolkit.KryptonRichTextBox
    Friend WithEvents _exactNightsPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _crsSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _crsLogMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _bcrTooltipButtonSpec As ComponentFactory.Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents _minimumNightsStayThroughPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _maximumNightsStayThroughPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _toolStripSeparator4b As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Like every field above, this menu item can be reassigned by any code in the assembly because
    ''' it is Friend, and reassignment moves its Handles-bound handlers to the new object.
    ''' </summary>
    Friend WithEvents _guestVehicleReportMenuItem As System.Windows.Forms.ToolStripMenuItem

#End Region

#Region "Class Level Variables"

#Region " Main "
    ''' <summary>
    ''' _selectedRow starts at 0, which is also a valid index in a zero-based row list. The default
    ''' cannot be told apart from a real selection of row 0 unless other state says whether a
    ''' selection exists.
    ''' </summary>
    Private _selectedRow As Integer
    ''' <summary>
    ''' The current, selected and hover cell fields are independent references that may point to the
    ''' same cell object or to different ones. Compare them with Is, which tests identity, rather
    ''' than by their contents.
    ''' </summary>
    Private _currentCell As FlexCell.Cell
    Private _selectedCell As FlexCell.Cell
    Private _hoverCell As FlexCell.Cell
#End Region

#Region " Right Grid "
    ''' <summary>
    ''' A Const is implicitly Shared and is compiled into every place that uses it, so changing a
    ''' value here changes each use at the next build. Each value equals its two-digit suffix, from
    ''' ColumnSlot00 = 0 to ColumnSlot36 = 36, which gives 37 slots.
    ''' </summary>
    Private Const ColumnSlot00 As Integer = 0
    Private Const ColumnSlot01 As Integer = 1
    Private Const ColumnSlot02 As Integer = 2
    Private Const ColumnSlot03 As Integer = 3
    Private Const ColumnSlot04 As Integer = 4
    Private Const ColumnSlot05 As Integer = 5
    Private Const ColumnSlot06 As Integer = 6
    Private Const ColumnSlot07 As Integer = 7
    Private Const ColumnSlot08 As Integer = 8
    Private Const ColumnSlot09 As Integer = 9
    Private Const ColumnSlot10 As Integer = 10
    Private Const ColumnSlot11 As Integer = 11
    Private Const ColumnSlot12 As Integer = 12
    Private Const ColumnSlot13 As Integer = 13
    Private Const ColumnSlot14 As Integer = 14
    Private Const ColumnSlot15 As Integer = 15
    Private Const ColumnSlot16 As Integer = 16
    Private Const ColumnSlot17 As Integer = 17
    Private Const ColumnSlot18 As Integer = 18
    Private Const ColumnSlot19 As Integer = 19
    Private Const ColumnSlot20 As Integer = 20
    Private Const ColumnSlot21 As Integer = 21
    Private Const ColumnSlot22 As Integer = 22
    Private Const ColumnSlot23 As Integer = 23
    Private Const ColumnSlot24 As Integer = 24
    Private Const ColumnSlot25 As Integer = 25
    Private Const ColumnSlot26 As Integer = 26
    Private Const ColumnSlot27 As Integer = 27
    Private Const ColumnSlot28 As Integer = 28
    Private Const ColumnSlot29 As Integer = 29
    Private Const ColumnSlot30 As Integer = 30
    Private Const ColumnSlot31 As Integer = 31
    Private Const ColumnSlot32 As Integer = 32
    Private Const ColumnSlot33 As Integer = 33
    Private Const ColumnSlot34 As Integer = 34
    Private Const ColumnSlot35 As Integer = 35
    ''' <summary>
    ''' ColumnSlot36 is the last column slot. A loop For c = ColumnSlot00 To ColumnSlot36 runs 37
    ''' times, and adding a column means adding a constant after it.
    ''' </summary>
    Private Const ColumnSlot36 As Integer = 36

#End Region

#Region " Tree Node Column Index "

    ''' <summary>
    ''' These follow the same pattern as the column slots: RowSlot00 = 0 through RowSlot32 = 32,
    ''' which gives 33 slots, each value equal to its suffix.
    ''' </summary>
    Private Const RowSlot00 As Integer = 0
    Private Const RowSlot01 As Integer = 1
    Private Const RowSlot02 As Integer = 2
    Private Const RowSlot03 As Integer = 3
    Private Const RowSlot04 As Integer = 4
    Private Const RowSlot05 As Integer = 5
    Private Const RowSlot06 As Integer = 6
    Private Const RowSlot07 As Integer = 7
    Private Const RowSlot08 As Integer = 8
    Private Const RowSlot09 As Integer = 9
    Private Const RowSlot10 As Integer = 10
    Private Const RowSlot11 As Integer = 11
    Private Const RowSlot12 As Integer = 12
    Private Const RowSlot13 As Integer = 13
    Private Const RowSlot14 As Integer = 14
    Private Const RowSlot15 As Integer = 15
    Private Const RowSlot16 As Integer = 16
    Private Const RowSlot17 As Integer = 17
    Private Const RowSlot18 As Integer = 18
    Private Const RowSlot19 As Integer = 19
    Private Const RowSlot20 As Integer = 20
    Private Const RowSlot21 As Integer = 21
    Private Const RowSlot22 As Integer = 22
    Private Const RowSlot23 As Integer = 23
    Private Const RowSlot24 As Integer = 24
    Private Const RowSlot25 As Integer = 25
    Private Const RowSlot26 As Integer = 26
    Private Const RowSlot27 As Integer = 27
    Private Const RowSlot28 As Integer = 28
    Private Const RowSlot29 As Integer = 29
    Private Const RowSlot30 As Integer = 30
    Private Const RowSlot31 As Integer = 31
    ''' <summary>
    ''' The column and row slots share the values 0 to 32 and are all plain Integer. A RowSlot
    ''' passed where a column is expected compiles without a warning.
    ''' </summary>
    Private Const RowSlot32 As Integer = 32

#End Region

#Region " Form State "
    ''' <summary>
    ''' These public fields can be read and written from outside the form, and a write raises no
    ''' notification. Integer fields start at 0 and Boolean fields start at False.
    ''' </summary>
    Public ActiveDay As Integer
    ''' <summary>
    ''' IsLoaded is a separate field from the private _isLoaded declared further down. Writing one
    ''' does not change the other.
    ''' </summary>
    Public IsLoaded As Boolean
    ''' <summary>
    ''' Collection here is the Visual Basic collection. Its items are numbered from 1, not 0, and
    ''' string keys match without regard to case. Adding a key that is already present throws
    ''' ArgumentException, and reading a missing key also throws. These fields are declared without
    ''' New, so each is Nothing until assigned.
    ''' </summary>
    Private _roomCollection As Collection
    Private _unitCollection As Collection
    Private _guestCollection As Collection
    ''' <summary>
    ''' _cellKeys and _cellValues are two separate collections. Nothing in these declarations keeps
    ''' their counts equal or their items in matching positions, so code that adds to one has to add
    ''' to the other in the same order.
    ''' </summary>
    Private _cellKeys As Collection
    Private _cellValues As Collection
    Private _pendingRequest As LoginForm2
    Private _chartRenderer As BillingRepository
    ''' <summary>
    ''' _isInitialized is a third flag, separate from IsLoaded and _isLoaded. Each holds only what
    ''' code last assigned to it.
    ''' </summary>
    Private _isInitialized As Boolean
    ''' <summary>
    ''' These Boolean guards are plain fields read and written on the UI thread. If an exception
    ''' skips the line that resets one, it stays True, so setting a guard inside Try with the reset
    ''' in Finally keeps later work from being blocked.
    ''' </summary>
    Private _isLoadingData As Boolean
    Private _selectedUnits As Collection
    ''' <summary>
    ''' String fields start as Nothing. The Visual Basic = operator treats Nothing as equal to an
    ''' empty string, but calling a member such as Length or Trim on Nothing throws
    ''' NullReferenceException.
    ''' </summary>
    Private _currentFilter As String
    Private _bookingStatus As Integer
    Private _lastVisibleRow As Integer
    Private _groupId As Integer
    ''' <summary>
    ''' _selectedFloorId starts at 0. If 0 is not a real floor identifier, a lookup made before
    ''' assignment finds nothing rather than failing.
    ''' </summary>
    Private _selectedFloorId As Integer
    ''' <summary>
    ''' These Integer counters start at 0. Visual Basic checks integer overflow by default, so a
    ''' count past 2,147,483,647 throws OverflowException rather than wrapping, unless the project
    ''' turns that check off.
    ''' </summary>
    Private _checkInCount As Integer
    Private _occupiedDirtyCount As Integer
    Private _dirtyCount As Integer
    Private _cleanedCount As Integer
    Private _blockedCount As Integer
    ''' <summary>
    ''' _cellWidth starts at 0. Integer division by it, as in 700 \ _cellWidth, throws
    ''' DivideByZeroException, while 700 / _cellWidth converts to Double and gives Infinity without
    ''' an exception.
    ''' </summary>
    Private _cellWidth As Integer
    ''' <summary>
    ''' _allCount, _bookingCount and _availableCount are stored separately from the per-status
    ''' counts. Nothing here keeps _allCount equal to any sum of the others, so each one changes
    ''' only when code writes it.
    ''' </summary>
    Private _allCount As Integer
    Private _bookingCount As Integer
    Private _availableCount As Integer
    Private _dragStartRow As Integer
    Private _pendingChanges As Collection
    Private _flashUnitService As ScheduleGridBuilder
    Private _gridSortField As String
    Private _selectedPlanName As String
    Private _activeRow As Integer
    Private _activeCol As Integer
    Private _currentRoomId As Integer
    Private _flashViewEndDay As Integer
    ''' <summary>
    ''' _zoomFactor starts at 0.0. Dividing a Double by it gives Infinity, or NaN for 0.0 / 0.0,
    ''' without an exception, and a later CInt of that result throws OverflowException.
    ''' </summary>
    Private _zoomFactor As Double
    Private _isLoaded As Boolean
    ''' <summary>
    ''' Double stores binary fractions, so totals built from cent amounts can carry tiny residues.
    ''' For example, 0.1 + 0.2 evaluates to 0.30000000000000004, not 0.3, so round these totals to
    ''' the currency's decimals before comparing or displaying them.
    ''' </summary>
    Private _totalRevenue As Double
    ''' <summary>
    ''' Discount, charge and payment totals are kept apart from _totalRevenue. Nothing in these
    ''' declarations keeps any relation between them.
    ''' </summary>
    Private _totalDiscount As Double
    Private _totalCharges As Double
    Private _totalPayment As Double
    ''' <summary>
    ''' _flashGrid is the only field declared with New, so its grid exists as soon as the form
    ''' instance is constructed, and its Handles-bound handlers are attached from then on. It is a
    ''' separate grid from every designer-placed FlexCell grid.
    ''' </summary>
    Private WithEvents _flashGrid As New FlexCell.Grid
    Private _lastStatusMessage As String
    Private _isProcessing As Boolean
    Private _isLoadingRates As Boolean
    ''' <summary>
    ''' _currentRate is a Double, so a rate read from text with CDbl follows the current culture's
    ''' decimal separator, and "12,50" reads as 1250 where a comma groups thousands.
    ''' </summary>
    Private _currentRate As Double
    Private _lastRateMessage As String

#End Region

#Region "Bitmap Variables"

    ''' <summary>
    ''' Each Bitmap holds an unmanaged GDI+ image and implements IDisposable. If one of these fields
    ''' is replaced without calling Dispose on the old value, that image stays in memory until the
    ''' garbage collector finalizes it. All of them are Nothing until assigned.
    ''' </summary>
    Private _iconBitmap01 As System.Drawing.Bitmap
    ''' <summary>
    ''' One Bitmap assigned to several controls is a single shared object. Disposing it while any
    ''' control still shows it makes that control's next paint throw ArgumentException.
    ''' </summary>
    Private _blankIcon As System.Drawing.Bitmap
    Private _iconBitmap03 As System.Drawing.Bitmap
    Private _iconBitmap04 As System.Drawing.Bitmap
    Private _iconBitmap05 As System.Drawing.Bitmap
    Private _iconBitmap06 As System.Drawing.Bitmap
    Private _iconBitmap07 As System.Drawing.Bitmap
    Private _iconBitmap08 As System.Drawing.Bitmap
    Private _iconBitmap09 As System.Drawing.Bitmap
    Private _iconBitmap10 As System.Drawing.Bitmap
    Private _iconBitmap11 As System.Drawing.Bitmap
    Private _iconBitmap12 As System.Drawing.Bitmap
    Private _iconBitmap13 As System.Drawing.Bitmap
    Private _iconBitmap14 As System.Drawing.Bitmap
    Private _iconBitmap15 As System.Drawing.Bitmap
    Private _iconBitmap16 As System.Drawing.Bitmap
    Private _checkInIcon As System.Drawing.Bitmap
    Private _dirtyIcon As System.Drawing.Bitmap
    Private _cleanedIcon As System.Drawing.Bitmap
    Private _iconBitmap20 As System.Drawing.Bitmap
    Private _blockedIcon As System.Drawing.Bitmap
    Private _iconBitmap22 As System.Drawing.Bitmap
    Private _iconBitmap23 As System.Drawing.Bitmap
    Private _iconBitmap24 As System.Drawing.Bitmap
    Private _iconBitmap25 As System.Drawing.Bitmap
    Private _iconBitmap26 As System.Drawing.Bitmap
    Private _iconBitmap27 As System.Drawing.Bitmap
    Private _iconBitmap28 As System.Drawing.Bitmap
    Private _iconBitmap29 As System.Drawing.Bitmap
    Private _iconBitmap30 As System.Drawing.Bitmap
    Private _iconBitmap31 As System.Drawing.Bitmap
    Private _iconBitmap32 As System.Drawing.Bitmap
    Private _iconBitmap33 As System.Drawing.Bitmap
#End Region

#Region " View State "
    Private _currentIndex As Integer
    ''' <summary>
    ''' Dictionary Add throws ArgumentException for a key that is already present, and reading a
    ''' missing key through the indexer throws KeyNotFoundException. TryGetValue avoids both, and
    ''' these dictionaries are Nothing until assigned.
    ''' </summary>
    Private _guestTypeNames As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Columns in a DataTable row return DBNull.Value rather than Nothing for a null database
    ''' value. CStr(DBNull.Value) throws InvalidCastException, so such reads need an IsDBNull check.
    ''' </summary>
    Private _guestTable As DataTable
    Private _chartIndex As Integer
    Private _isTreeLoaded As Boolean
    Private _isTreeExpanded As Boolean
    Private _flashStep As Integer
    Private _columnIndex As Integer
    Private _buildingCount As Integer
    ''' <summary>
    ''' These dictionaries store Integer values. Assigning a Double with implicit conversion rounds
    ''' half to even, so 2.5 becomes 2 and 3.5 becomes 4, and any fractional part of a rate is lost.
    ''' </summary>
    Private _discountRates As Dictionary(Of Integer, Integer)
    Private _chargeRates As Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' A Color field starts as Color.Empty. Assigning Color.Empty to a control's ForeColor makes it
    ''' follow its parent's colour again rather than turning it black.
    ''' </summary>
    Private _defaultForeColor As System.Drawing.Color
    Private _reportPaths As Dictionary(Of Integer, String)
    Private _isHighlighted As Boolean
    Private _selectedTitle As String
    ''' <summary>
    ''' A TreeNode can sit in only one node collection at a time. Adding _rootNode2 to a second tree
    ''' while it is still in another throws ArgumentException, so it has to be removed first.
    ''' </summary>
    Private _rootNode2 As System.Windows.Forms.TreeNode
    ''' <summary>
    ''' ViewMode is Private despite its public-style name. As a Short it holds only -32,768 to
    ''' 32,767, and converting a larger Integer into it throws OverflowException.
    ''' </summary>
    Private ViewMode As Short
    ''' <summary>
    ''' _zoomLevel is an Integer kept apart from the Double _zoomFactor. Neither updates the other.
    ''' </summary>
    Private _zoomLevel As Integer
    Private _scrollX As Integer
    Private _scrollY As Integer
    Private _rowHeight As Integer
    Private _isScrolling As Boolean
    ''' <summary>
    ''' Date fields start at Date.MinValue, the earliest value a Date can hold, so a range read
    ''' before assignment begins before any real date. _dateRangeDays is a separate Integer, and
    ''' nothing in these declarations keeps it equal to the span between _fromDate and _toDate.
    ''' </summary>
    Private _fromDate As Date
    Private _toDate As Date
    Private _isDateChanged As Boolean
    ''' <summary>
    ''' The flash-view dates are separate from _fromDate and _toDate, so setting one range leaves
    ''' the other untouched.
    ''' </summary>
    Private _flashFromDate As Date
    Private _flashToDate As Date

    ''' <summary>
    ''' A Point field starts at (0, 0), equal to Point.Empty, so a location read before assignment
    ''' is the origin of whatever coordinate space the caller uses.
    ''' </summary>
    Private _flickerLocation As System.Drawing.Point
    Private _clickedColumn As Integer
    Private _exportFileName As String
    Private _currentUser As SchedulerHost
    Private _availabilityLoader As DailyActivityReport
    ''' <summary>
    ''' _contextMenuOpen and _isContextMenuOpen are two separate flags. Setting one leaves the other
    ''' unchanged.
    ''' </summary>
    Private _contextMenuOpen As Boolean
    Private _activeTabIndex As Integer
    Private _isContextMenuOpen As Boolean
    ''' <summary>
    ''' _defaultMenuItem holds a reference to one of the Krypton menu items, not a copy. Changes
    ''' made through it show on that item in its menu.
    ''' </summary>
    Private _defaultMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem

#End Region


    Private _minNights As Integer
    ''' <summary>
    ''' These detail counts are separate from the counts declared earlier, such as _checkInCount and
    ''' _dirtyCount. A change to one set leaves the other as it was.
    ''' </summary>
    Private _checkInDetailCount As Integer
    Private _dirtyDetailCount As Integer
    Private _cleanedDetailCount As Integer
    Private _blockedDetailCount As Integer
    Private _bcrRowIndex As Integer
    Private _allDetailCount As Integer
    ''' <summary>
    ''' _bcrDays and _minNights are Integers that start at 0. A loop For i = 1 To _bcrDays runs zero
    ''' times until one is assigned.
    ''' </summary>
    Private _bcrDays As Integer
    Private _availableDetailCount As Integer
    Private _lastSelectedColumn As Integer

    ''' <summary>
    ''' _failedUpdates starts at 0 and changes only when code writes it. As an Integer it is subject
    ''' to the overflow check described for the counters above.
    ''' </summary>
    Private _failedUpdates As Integer
    Private _floorPlan As BookingChart
#End Region

End Class
