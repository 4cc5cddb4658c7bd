' Declares the editing form for a business source record, whose Krypton controls cover basic
' details, contact person, address list, commission and credit terms, per-guest rates, document
' types and a CRS engine choice. The controls are Friend WithEvents fields, and the constructor
' creates them by calling InitializeComponent. The private fields hold the form's working state:
' the record service and current record, an identifier and code, a row-version buffer, a saved
' flag, draft texts, amounts and two integer-keyed dictionaries. Dispose releases the component
' container and then hands off to the Krypton base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class BusinessSourceForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, any Handles clause bound to them is attached
    ''' when a control is assigned and moves to a new control if the field is reassigned. Each field
    ''' is Nothing until InitializeComponent runs.
    ''' </summary>
    Friend WithEvents SaveCloseButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents ButtonsGroup As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents SaveButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents CancelButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents ActiveCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents AliasTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents MainGroup As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents DescriptionLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents DescriptionTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents NameLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents NameTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents AliasLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' The category list works with AddCategoryButtonSpec below, a Krypton ButtonSpecAny that can
    ''' place a button inside a Krypton control's edge.
    ''' </summary>
    Friend WithEvents CategoryComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents CategoryLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents AddCategoryButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents CommissionDueDaysTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents CommissionDueDaysLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents CommissionAmountTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents CommissionAmountLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents OpeningBalanceCreditTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents OpeningBalanceCreditLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents CreditLimitTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents CreditLimitLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents CreditDaysTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents CreditDaysLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents MiddleNameTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents DesignationTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents LastNameTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents FirstNameTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents PercentageOnOtherChargeTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents PercentageOnOtherChargeLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents PercentageOnRentTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents PercentageRentLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents IataNumberTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents IataNumberLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' Grid for the address entries. AllCheckBox sits alongside it, and AddButton, EditButton and
    ''' DeleteButton are header-group buttons in AddressHeader.
    ''' </summary>
    Friend WithEvents ListGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents AllCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    ''' <summary>
    ''' The commission and credit fields are grouped under these two header groups. Each group gets
    ''' an apply button through a ButtonSpecHeaderGroup declared just below.
    ''' </summary>
    Friend WithEvents CommissionApplyHeader As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents CreditApplyHeader As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents CommissionApplyButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents CreditApplyButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents AddressHeader As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents AddButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents EditButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents DeleteButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents CommissionOnLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents CommissionOnComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents OpeningBalanceCommissionTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents OpeningBalanceCommissionLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' Four ButtonSpecAny buttons, which Krypton can attach to text or combo boxes. The field names
    ''' don't tie them to a particular control.
    ''' </summary>
    Friend WithEvents FirstButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents SecondButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents DesignationLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents TitleComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents CreditBalanceLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents CreditBalanceTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents SalesTaxPercentLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents OccupancyPercentLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents OccupancyPercentTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents ThirdButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents SalesTaxPercentTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents FourthButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents CreationDateLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents CreationDatePicker As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents RateHeader As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' The two radio buttons choose between the two rate modes. Each mode's inputs sit in their own
    ''' panel, PlanTypePanel or BindWithRackPanel.
    ''' </summary>
    Friend WithEvents BindWithRakeRadio As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents PlanTypeRadio As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents PlanTypeComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents PetTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents InfantTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents ChildTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents TeenTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents AdultTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    ''' <summary>
    ''' Base, adult, teen, child, infant and pet rates each pair a text box with a combo box and a
    ''' label.
    ''' </summary>
    Friend WithEvents BaseRateTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents PetComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents TeenComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents InfantComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents AdultComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents ChildComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents ChildLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents BaseComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents BaseRateLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents AdultLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents InfantLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents TeenLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents PetLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents PlanTypePanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents BindWithRackPanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents ContactPersonHeader As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents DocumentInfoHeader As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' The document type section repeats the address section's layout: a header group with add,
    ''' edit and delete buttons, an all check box and a grid.
    ''' </summary>
    Friend WithEvents DocumentAddButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents DocumentEditButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents DocumentDeleteButton As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents DocumentAllCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents DocumentTypeGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    ''' <summary>
    ''' Navigator that hosts the detail pages as KryptonPage tabs. The three ButtonSpecNavigator
    ''' fields put extra buttons on the navigator itself.
    ''' </summary>
    Friend WithEvents BusinessSourceNavigator As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents BusinessSourceDetailPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents BusinessDetailPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents BasicDetailHeader As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents PrepaidButtonSpec As ComponentFactory.Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents ApplyRateButtonSpec As ComponentFactory.Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents TaxExemptButtonSpec As ComponentFactory.Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents CrsEngineLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents CrsEngineComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox

#Region "Used Variable"
    ''' <summary>
    ''' Set by a field initializer, so the numeric string-table lookup runs once per form instance,
    ''' before the constructor body and before any control exists.
    ''' </summary>
    Private _errorPrefix As String = Resources2.StringTable.GetString2(118220)
    ''' <summary>
    ''' Service object for the record. It is not created by any code in this class's constructor.
    ''' </summary>
    Private _agentService As RecordManager
    Private _agentId As Integer
    ''' <summary>
    ''' Record currently being edited. It stays Nothing until some code assigns it.
    ''' </summary>
    Private _currentAgent As ReportRecord
    ''' <summary>
    ''' Eight-byte buffer, zero-filled for every new form instance, so it has a defined value before
    ''' any record is loaded.
    ''' </summary>
    Private _rowVersion As Byte() = New Byte() {0, 0, 0, 0, 0, 0, 0, 0}
    ''' <summary>
    ''' Flag that defaults to False. Code that reacts to grid events can check it to tell when the
    ''' grid is ready.
    ''' </summary>
    Private _gridReady As Boolean
    Private _agentCode As String
    ''' <summary>
    ''' Defaults to False for each new form.
    ''' </summary>
    Private _isSaved As Boolean
    ''' <summary>
    ''' Draft description, category and title strings. Each one starts as Nothing, not as an empty
    ''' string.
    ''' </summary>
    Private _draftDescription As String
    Private _draftCategory As String
    Private _draftTitle As String
    ''' <summary>
    ''' Double fields that start at 0.0 until set.
    ''' </summary>
    Private _basePrice As Double
    Private _commissionRate As Double
    Private _creditAmount As Double
    ''' <summary>
    ''' Both dictionaries are created by their initializers, so they are never Nothing after
    ''' construction. One maps integer keys to Double and the other to Integer, and adding a key
    ''' that is already present throws.
    ''' </summary>
    Private _amountsByRow As Dictionary(Of Integer, Double) = New Dictionary(Of Integer, Double)
    Private _countsByRow As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Explicitly starts at zero, which is the same as the Integer default.
    ''' </summary>
    Private _crsEngineIndex As Integer = 0
    ''' <summary>
    ''' Named integer constants from 0 through 8.
    ''' </summary>
    Private Const Index0 As Integer = 0
    Private Const Index1 As Integer = 1
    Private Const Index2 As Integer = 2
    Private Const Index3 As Integer = 3
    Private Const Index4 As Integer = 4
    Private Const Index5 As Integer = 5
    Private Const Index6 As Integer = 6
    Private Const Index7 As Integer = 7
    Private Const Index8 As Integer = 8
#End Region

#Region "Form Calling Convention"
    ''' <summary>
    ''' InitializeComponent must run first here, because until it does every WithEvents control
    ''' field is Nothing. Field initializers such as _errorPrefix and the dictionaries have already
    ''' run by the time this body executes.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose (disposing True) and only if a
        ' container was created. A finalizer call passes False and skips this step.
        If disposing AndAlso _components IsNot Nothing Then
            _components.Dispose()
        End If
        ' Called on every path, last, so the Krypton base form releases its own resources after
        ' the component container.
        MyBase.Dispose(disposing)
    End Sub

End Class
