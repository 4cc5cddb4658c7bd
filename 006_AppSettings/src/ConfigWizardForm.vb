' Declares the controls and working state of a Krypton-styled form whose content is spread over
' thirteen KryptonPage fields held by a KryptonNavigator, with header groups, text boxes, combo
' boxes, grids and check boxes for those pages and a panel with three buttons. The private fields
' after the controls hold data tables, Boolean flags, integer counters and indexes, and references
' to helper objects, and every method of the class shares them. None of them is given a value in
' its declaration, so each starts at its type default until code assigns it. Integer constants
' name steps, tabs, modes, kinds and levels; because they are all plain Integers with overlapping
' values, the compiler accepts a constant from one set wherever another set is meant.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class ConfigWizardForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Wizard Controls
    Private _components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Every control below is a Friend WithEvents field, so any code in the assembly can reach it.
    ''' Assigning a new instance moves the Handles-bound handlers onto that instance, and assigning
    ''' Nothing unhooks them.
    ''' </summary>
    Friend WithEvents _openFileDialog As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' A declaration only fixes the type. Which container a control sits in comes from its Parent
    ''' or from the Controls collection it is added to, not from the order of these lines.
    ''' </summary>
    Friend WithEvents _buttonsPanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents _cancelButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _backButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _nextButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _leftGroup As ComponentFactory.Krypton.Toolkit.KryptonGroup
    ''' <summary>
    ''' Each KryptonHeaderGroup field is a separate instance, so a header text or style set on one
    ''' group never reaches another.
    ''' </summary>
    Friend WithEvents _firstPanelGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _startupMessageText As ComponentFactory.Krypton.Toolkit.KryptonRichTextBox
    Friend WithEvents _localizationGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' A KryptonComboBox with no selected item reports a SelectedIndex of -1, so code that reads
    ''' this combo or _countryCombo has to handle -1 before using it as a list index.
    ''' </summary>
    Friend WithEvents _businessTypeCombo As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents _businessTypeLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _countryLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _countryCombo As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents _countryAliasLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _countryAliasText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _currencyText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _currencyLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _stateProvinceText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _stateProvinceLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _zipPostalCodeText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _zipPostalCodeLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' _localizationOccupancyTaxText and _occupancyTaxText are two separate text boxes. A value
    ''' typed into one shows up in the other only if code copies it across.
    ''' </summary>
    Friend WithEvents _localizationOccupancyTaxText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _occupancyTaxLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' _localizationSalesTaxText and _salesTaxText are also separate instances with their own Text,
    ''' so the two can hold different values at the same time.
    ''' </summary>
    Friend WithEvents _localizationSalesTaxText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _salesTaxLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _propertyInfoGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _removeLink As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    ''' <summary>
    ''' _imageBox and _leftImageBox are plain System.Windows.Forms.PictureBox controls among Krypton
    ''' ones, so only standard PictureBox members are available on them.
    ''' </summary>
    Friend WithEvents _imageBox As System.Windows.Forms.PictureBox
    Friend WithEvents _urlText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _faxText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    ''' <summary>
    ''' _propertyCountryText and _stateText are free-text boxes, apart from _countryCombo and
    ''' _stateProvinceText. No declaration here links the two sets of fields.
    ''' </summary>
    Friend WithEvents _propertyCountryText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _stateText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _emailText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _phoneText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _cityText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _emailLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _phoneFaxLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _zipCountryLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _cityStateLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _addressLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _addressText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _nameLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _propertyNameText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _unitInfoGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _leftImageBox As System.Windows.Forms.PictureBox
    Friend WithEvents _unitTypeNameLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _unitTypeNameText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _unitTypeAliasText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _unitTypeAliasLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' There are five KryptonDataGridView fields: this one, _planTypeGrid, _buildingGrid,
    ''' _floorGrid and _microUnitOperationGrid. They derive from DataGridView, so the usual Rows,
    ''' Columns and CurrentCell members apply to all five.
    ''' </summary>
    Friend WithEvents _unitOperationGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents _addButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _deleteButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _planTypeGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' _planRecurrenceText and _planRecurrenceCombo are two controls of different types. Nothing in
    ''' these declarations keeps their values in step.
    ''' </summary>
    Friend WithEvents _planRecurrenceText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _planRecurrenceCombo As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents _planTypeNameLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _planNameText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _planAliasText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _daysLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _planTypeAliasLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _planAddButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _planDeleteButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _planTypeGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents _buildingGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _buildingDescriptionLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _buildingDescriptionText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _buildingNameLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _buildingNameText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _buildingAddButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _buildingDeleteButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _buildingGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents _floorGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _floorGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents _floorAddButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _floorDeleteButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _floorDescriptionLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _floorDescriptionText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _floorNameLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _floorNameText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _taxGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _occupancyTaxText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    ''' <summary>
    ''' ButtonSpecAny fields are buttons attached to the edge of a Krypton control rather than
    ''' standalone controls. Because they are WithEvents, their Click events can be handled with
    ''' Handles clauses like any other control.
    ''' </summary>
    Friend WithEvents _discountPercentageSign As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents _occTaxPanelLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _lastPanelGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _congratulationsText As ComponentFactory.Krypton.Toolkit.KryptonRichTextBox
    Friend WithEvents _guestTitleText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _guestTitleLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _planTypeTitleText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _planTypeTitleLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _unitTitleText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _unitTitleLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' _allCheck, _allPlanCheck, _allBuildingCheck, _allFloorCheck and _allMicroUnitCheck are five
    ''' independent check boxes. Any tie between one of them and a grid has to be made in code.
    ''' </summary>
    Friend WithEvents _allCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _allPlanCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _allBuildingCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _occupancyTaxHeader As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _occupancyFlatPerDayText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _occupancyFlatPerStayLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _occupancyFlatPerDayLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _occupancyFlatPerStayText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    ''' <summary>
    ''' There are eight ButtonSpecAny fields in all. Each one works on the single control whose
    ''' ButtonSpecs collection it is added to, so moving one means removing it from that collection
    ''' first.
    ''' </summary>
    Friend WithEvents _occupancyPerDaySign As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents _occupancyPerStaySign As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents _salesTaxHeader As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _salesTaxText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _salesTaxSign As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents _salesTaxPanelLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _salesFlatPerStayLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _salesFlatPerDayText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _salesPerStaySign As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents _salesFlatPerStayText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _salesPerDaySign As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents _salesFlatPerDayLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' The thirteen KryptonPage fields do not set the navigator's page order. That order comes from
    ''' the order in which pages sit in the navigator's Pages collection, so an index into that
    ''' collection may not match the order of these declarations.
    ''' </summary>
    Friend WithEvents _wizardNavigator As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents _firstPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _localizationPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _propertyInfoPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _unitTypePage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _planTypePage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _buildingPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _floorPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _taxPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _lastPage As ComponentFactory.Krypton.Navigator.KryptonPage
    ''' <summary>
    ''' _floorPanel, _buildingPanel, _planTypePanel, _unitTypePanel and _microUnitPanel are distinct
    ''' KryptonPanel instances. Hiding or disabling one does not affect the others.
    ''' </summary>
    Friend WithEvents _floorPanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents _buildingPanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents _planTypePanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents _unitTypePanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents _allFloorCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _featuresPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _featuresGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' A KryptonCheckBox starts unchecked unless code sets it. Checked is a Boolean, and CheckState
    ''' can only be Indeterminate when ThreeState is turned on.
    ''' </summary>
    Friend WithEvents _shiftCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _noSmokingImageCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _smokingImageCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _taxInclusiveCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _reservationCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _unitTransferCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _businessSourceCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _detailedTaxCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _bookingAvailableCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _groupCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    ''' <summary>
    ''' The three KryptonBorderEdge fields carry numbers instead of descriptive names, so the number
    ''' is all that tells them apart.
    ''' </summary>
    Friend WithEvents _borderEdge1 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents _imagesLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _borderEdge2 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents _generalLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _othersLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _borderEdge3 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    ''' <summary>
    ''' _microUnitText and _microUnitCheck are separate controls. Checking the box does not by
    ''' itself enable or clear the text box.
    ''' </summary>
    Friend WithEvents _microUnitText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _microUnitCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _automaticRentCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _unitTypeRatePage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _unitTypeRateHeader As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' _rateGrid and _microUnitRateGrid are FlexCell grids, not KryptonDataGridView like the other
    ''' grids. Code written against the DataGridView members of those grids does not carry over to
    ''' these two.
    ''' </summary>
    Friend WithEvents _rateGrid As FlexCell.Grid
    Friend WithEvents _multipleCurrencyCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _microUnitTypePage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _microUnitInfoGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _microUnitAddButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _microUnitDeleteButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents _microUnitNameLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _microUnitTypeNameText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _microUnitTypeAliasText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _microUnitShortNameLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _microUnitPanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents _allMicroUnitCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _microUnitOperationGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents _microUnitRatePage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents _microUnitRateHeader As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents _microUnitRateGrid As FlexCell.Grid
    ''' <summary>
    ''' A ToolTip is a Component rather than a Control, so it never appears in a Controls
    ''' collection. Its text is attached to each control separately through SetToolTip.
    ''' </summary>
    Friend WithEvents _messageToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents _urlLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _petImageCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents _handicappedImageCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    ''' <summary>
    ''' KryptonColorButton is the only color-picking control in the form. The value it reports comes
    ''' from the control itself, not from any field here.
    ''' </summary>
    Friend WithEvents _colorButton As ComponentFactory.Krypton.Toolkit.KryptonColorButton
    ''' <summary>
    ''' _occupancyTax2Text, _occupancyTaxText and _localizationOccupancyTaxText are three separate
    ''' text boxes, each with its own Text, and _occupancyTax2Sign is a ButtonSpecAny separate from
    ''' the other signs.
    ''' </summary>
    Friend WithEvents _occupancyTax2Text As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _occupancyTax2Sign As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents _occTaxPanel2Label As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents _bindWithRackText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents _bindWithRackSign As ComponentFactory.Krypton.Toolkit.ButtonSpecAny

    ''' <summary>
    ''' None of the fields from here on get a value in their declaration. References start as
    ''' Nothing, Booleans as False and Integers as 0, so each reference must be assigned before its
    ''' members are used.
    ''' </summary>
    Private _dataTable As System.Data.DataTable
    ''' <summary>
    ''' _isDataLoaded and _isComboLoaded both read False on a new form, so any check that tests them
    ''' sees "not loaded" until code sets them to True.
    ''' </summary>
    Private _isDataLoaded As Boolean
    Private _isComboLoaded As Boolean
    ''' <summary>
    ''' _microRateTable is a separate DataTable reference from _dataTable. Both start as Nothing, so
    ''' reading Rows or Columns on either before assignment throws a NullReferenceException.
    ''' </summary>
    Private _microRateTable As System.Data.DataTable
    ''' <summary>
    ''' _hiddenPageCount and _pageCount are separate counters, and both are 0 on a new form.
    ''' </summary>
    Private _hiddenPageCount As Integer
    ''' <summary>
    ''' _columnIndex starts at 0, which is also a valid first-column index, so the default value
    ''' cannot be told apart from a real choice of column 0.
    ''' </summary>
    Private _columnIndex As Integer
    ''' <summary>
    ''' _settings and _buildingSetup share the UserRecord type but are separate fields. Assigning
    ''' one does not assign the other.
    ''' </summary>
    Private _settings As UserRecord
    ''' <summary>
    ''' _isDirty, _gridReady and _isNew all start False. On a form where nothing has assigned
    ''' _isNew, the field reads as not new.
    ''' </summary>
    Private _isDirty As Boolean
    Private _gridReady As Boolean
    Private _isNew As Boolean
    ''' <summary>
    ''' This field and the helper fields after it have declared types that differ from their field
    ''' names, for example _taxRules As PlanGridManager and _exporter As TaxCalculator. The members
    ''' that can be called on each come from its declared type.
    ''' </summary>
    Private _rateCalculator As RecordDetails
    Private _unitModel As BuildingGridManager
    Private _planModel As PlanModel
    Private _eventHub As EventHub
    Private _rateRules As RateRules
    Private _taxRules As PlanGridManager
    Private _unitFilter As OperationPanel
    Private _isSaving As Boolean
    ''' <summary>
    ''' _sessionKey starts as Nothing rather than an empty string, so calling a String instance
    ''' method on it before assignment throws.
    ''' </summary>
    Private _sessionKey As String
    Private _gridFormatter As SheetController
    Private _paletteHelper As ValueTable
    Private _isLocked As Boolean
    Private _planSetup As RecordRepository
    ''' <summary>
    ''' _pageCount is an Integer like _hiddenPageCount, so subtracting one from the other can give a
    ''' negative result if _hiddenPageCount ever grows larger.
    ''' </summary>
    Private _pageCount As Integer
    Private _localeInfo As DocumentRecord
    Private _currentStep As Integer
    ''' <summary>
    ''' StepNone is 0, the default of an Integer field, so _currentStep and _lastStep read as
    ''' StepNone until code assigns them. Changing StepNone to any other value would change what an
    ''' untouched form reports as its step.
    ''' </summary>
    Private Const StepNone As Integer = 0
    ''' <summary>
    ''' The Step constants are consecutive, so adding 1 moves to the next one: StepSix + 1 gives 7,
    ''' which is StepSeven, while StepSeven + 1 gives 8, which no constant names.
    ''' </summary>
    Private Const StepOne As Integer = 1
    Private Const StepTwo As Integer = 2
    Private Const StepThree As Integer = 3
    Private Const StepFour As Integer = 4
    Private Const StepFive As Integer = 5
    Private Const StepSix As Integer = 6
    Private Const StepSeven As Integer = 7
    ''' <summary>
    ''' The Tab constants run from 0 to 5, while the Step constants start at 1. TabFirst equals
    ''' StepNone and TabSecond equals StepOne, so passing a Step constant where a Tab index is
    ''' expected lands one place further on.
    ''' </summary>
    Private Const TabFirst As Integer = 0
    ''' <summary>
    ''' TabSixth is 5 while StepSix is 6, so the two sets line up with an offset of one throughout,
    ''' for example TabThird = 2 = StepTwo.
    ''' </summary>
    Private Const TabSecond As Integer = 1
    Private Const TabThird As Integer = 2
    Private Const TabFourth As Integer = 3
    Private Const TabFifth As Integer = 4
    Private Const TabSixth As Integer = 5
    Private _wizardFlow As LicenseRecord
    Private _lastStep As Integer
    Private _buildingSetup As UserRecord
    ''' <summary>
    ''' _buildingId and _floorId both start at 0, the same value ModeNone and KindNone hold, so an
    ''' unassigned id matches those constants in a numeric comparison.
    ''' </summary>
    Private _buildingId As Integer
    ''' <summary>
    ''' ModeNone is 0, the value every Integer field below holds before it is assigned. A field
    ''' compared against these constants reads as ModeNone until something sets it.
    ''' </summary>
    Private Const ModeNone As Integer = 0
    ''' <summary>
    ''' ModeOne through ModeThree are 1 to 3. Any other value, such as 4, matches none of the Mode
    ''' constants.
    ''' </summary>
    Private Const ModeOne As Integer = 1
    Private Const ModeTwo As Integer = 2
    Private Const ModeThree As Integer = 3
    Private _floorSetup As Account2
    Private _floorId As Integer
    ''' <summary>
    ''' KindNone through KindThree repeat the values 0 to 3 of ModeNone through ModeThree. Both sets
    ''' are plain Integers, so comparing a Mode value with a Kind constant compiles and matches on
    ''' the number alone.
    ''' </summary>
    Private Const KindNone As Integer = 0
    Private Const KindOne As Integer = 1
    Private Const KindTwo As Integer = 2
    Private Const KindThree As Integer = 3
    Private _sessionState As TertiaryRecord
    ''' <summary>
    ''' _selectedRow starts at 0, which is also the index of the first row, so an unassigned
    ''' selection and a real selection of row 0 look the same.
    ''' </summary>
    Private _selectedRow As Integer
    Private _exporter As TaxCalculator
    ''' <summary>
    ''' _isFirstLoad starts False, so on a new form it reads as not the first load unless code sets
    ''' it to True first.
    ''' </summary>
    Private _isFirstLoad As Boolean
    ''' <summary>
    ''' Only LevelOne (1) and LevelThree (3) are defined, so a value of 2 matches neither constant
    ''' in a comparison.
    ''' </summary>
    Private Const LevelOne As Integer = 1
    Private Const LevelThree As Integer = 3

End Class
