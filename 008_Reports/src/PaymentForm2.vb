' Declares the controls and working state of a payment entry form built on the Krypton toolkit.
' Its inputs cover card swipe and authorization, receipt number, payment date, currency and
' exchange rate, deposits, remarks, a grid of paid amounts, a colour legend and three navigator
' pages for different payment routes. The constructor runs InitializeComponent first, which
' creates these controls and assigns them to the WithEvents fields. The private fields below hold
' amounts, card data, flags and tables that the form's methods share. Dispose releases the
' component container before handing cleanup to the base form.
Imports System.Data.SqlClient
Imports ELTETIX.SharedFunctions
Imports CrystalDecisions.Shared
Imports System.Data.OleDb
Imports ZALDETIAPaymentGateway

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PaymentForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach through Handles clauses, and assigning a different control
    ''' to one of these fields moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents swipeCardTimer As System.Windows.Forms.Timer
    Friend WithEvents buttonGroup As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents deleteButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents updateButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents closeButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents bifurcationButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents topHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents payTypeLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cardNoLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents authorizedNoLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents validTillLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents swipeCardButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents infoLabel5 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents infoLabel7 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents infoLabel6 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents captionLabel1 As System.Windows.Forms.Label
    Friend WithEvents captionLabel3 As System.Windows.Forms.Label
    Friend WithEvents captionLabel2 As System.Windows.Forms.Label
    Friend WithEvents legendPanel As System.Windows.Forms.Panel
    Friend WithEvents saleLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents ccAuthLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents authLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents ccAuthColor As System.Windows.Forms.Label
    Friend WithEvents saleColor As System.Windows.Forms.Label
    Friend WithEvents authColor As System.Windows.Forms.Label
    Friend WithEvents dateLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents receiptNoLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents depositCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents amountPaidLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents exchangeRateLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents totalAmountLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents currencyAmountPaidBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents paymentDatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents exchangeRateBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents receiptNoBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents depositComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents totalAmountPaidBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents currencySignComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents guestNameLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents remarkBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents remarkLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents businessSourceComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents accountNameLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents middleHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents amountPaidGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents authorizeCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents searchButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents refGuestNameBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents refUnitNameBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents refGuestLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents refUnitNameLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents toolTip As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' These inputs use control types from the imported ZALDETIAPaymentGateway namespace rather
    ''' than Krypton types, so their behaviour comes from that library.
    ''' </summary>
    Friend WithEvents authorizeNoBox As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents cardValidTillBox As ZALDETIAPaymentGateway.pgMaskedTextBox
    Friend WithEvents payTypeComboBox As ZALDETIAPaymentGateway.pgComboBox
    Friend WithEvents swipeCardBox As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents guestNameBox As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents creditCardComboBox As ZALDETIAPaymentGateway.pgComboBox
    Friend WithEvents paymentTypeTabs As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents payTypePage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents directBillingPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents unitPage As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents addButton As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents addOfflineMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents offlinePaymentItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents creditCardRefundMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents creditCardRefundItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ccAuthToSaleButton As ComponentFactory.Krypton.Toolkit.KryptonButton

#Region "Define dim variable"
    ''' <summary>
    ''' As a field initializer this runs during construction, before the constructor body and
    ''' InitializeComponent, so an exception from the string lookup makes creating the form fail.
    ''' </summary>
    Private _caption As String = Resources2.StringTable.GetString2(139828)

    Private _paymentRecord As PaymentRecord3
    Private _allocator As PaymentRecord7
    Private _cardNumber As String
    Private _hasActivated As Boolean
    Private _amountPaidTable As DataTable
    Private _isDepositRequired As Boolean

    ''' <summary>
    ''' Both amounts are Double, so sums carry binary rounding: 0.1 + 0.2 gives 0.30000000000000004,
    ''' not 0.3. An exact equality test between due and paid can therefore fail by a tiny margin.
    ''' </summary>
    Private _amountDue As Double
    Private _amountPaid As Double

    Private _isRefund As Boolean
    ''' <summary>
    ''' Dim at class level declares a Private field, so these three have the same access as the
    ''' Private fields around them.
    ''' </summary>
    Dim _receiptNo As String
    ''' <summary>
    ''' Starting at "" rather than Nothing means string operations on the remark work before any
    ''' value is assigned.
    ''' </summary>
    Dim _remark As String = ""
    Dim _branchId As Integer

    Private _currencyCode As String = ""
    Private _amountRows As DataTable

    ''' <summary>
    ''' These are mutable fields rather than constants. They start as 0, 1 and 2, and any assignment
    ''' to them changes every later use of that index.
    ''' </summary>
    Private _cardTabIndex As Integer = 0
    Private _bankTabIndex As Integer = 1
    Private _otherTabIndex As Integer = 2
    Private _retryCount As Integer
    Private _itemCount As Integer
    Private _authorizeNo As String
    Private _cardType As String
    Private _swipeData As String
    Private _currencySign As String
    ''' <summary>
    ''' Explicitly False, which is also the Boolean default, until code sets it.
    ''' </summary>
    Private _isLoaded As Boolean = False
    Private _formMode As Integer
    Private _isSwiped As Boolean
    Private _memo As String = ""

    Private _auditTable As DataTable
    Private _isAmendment As Boolean = False
    ''' <summary>
    ''' Starts at 0, so there is no slack unless it is assigned.
    ''' </summary>
    Private _amountTolerance As Double = 0
    Private _pendingCount As Integer
#End Region

    ''' <summary>
    ''' Field initializers such as _caption have already run by the time InitializeComponent is
    ''' called here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Dispose form Clean up all object"
    ''' <summary>
    ''' With Just My Code enabled, this attribute makes the debugger step over the method.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal e As Boolean)
        ' When e is True the call comes from an explicit Dispose, so managed objects may be
        ' released. The Nothing check covers a form whose component container was never created.
        If e AndAlso _components IsNot Nothing Then
            _components.Dispose()
        End If
        ' The base call always runs, even when e is False, so the form still releases its own
        ' window and control resources.
        MyBase.Dispose(e)
    End Sub

#End Region

End Class
