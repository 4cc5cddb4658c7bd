' Declares the controls and per-instance state of a Krypton form, covering its caption, tab
' positions, and the payment, currency, date and receipt values the rest of the class works with.
' Field initializers run when an instance is created, and then the constructor builds the controls
' through InitializeComponent. Dispose frees the components container only on an explicit dispose,
' and then always passes the call to the base form.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class PaymentEntryForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Controls"

    ''' <summary>
    ''' Container for non-control components added by the designer; Dispose frees it along with its
    ''' contents.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets handler methods declared with Handles attach automatically whenever these
    ''' fields are assigned.
    ''' </summary>
    Friend WithEvents cboBusinessSource As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblRefUnitName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtRefUnitName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblRefGuest As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtRefGuestName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnSearch As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblRefund As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents cmsAddOflinePayment As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsOfflinePayment As System.Windows.Forms.ToolStripMenuItem

#End Region

#Region "Constants"

    ''' <summary>
    ''' Looked up once per instance from the string table by numeric key, while the field
    ''' initializers run.
    ''' </summary>
    Private _caption As String = Resources2.StringTable.GetString2(108252)
    ''' <summary>
    ''' Zero-based tab positions 0, 1 and 2, set when the instance is created.
    ''' </summary>
    Private _creditCardTabIndex As Integer = 0
    Private _businessSourceTabIndex As Integer = 1
    Private _defaultTabIndex As Integer = 2
#End Region

#Region "Public Variables"

    ''' <summary>
    ''' Public so callers can read the guest name, reference number and Saved flag; Saved starts
    ''' False until it is set.
    ''' </summary>
    Public _guestName As String
    Public _referenceNo As String
    Public Saved As Boolean

#End Region

#Region "Private Variables"

    Private _amountPaidLoader As PaymentRecord7
    Private _currencyCode As String
    Private _authorizationCode As String
    Private _authorizeEnabled As Boolean
    Private _creditsBalance As Integer
    Private _authCount As Integer
    Private _refundsBalance As Integer
    Private _sessionUserId As Integer
    Private _currencyTable As System.Data.DataTable
    Private _isLoading As Boolean
    Private _amountPaid As Double
    Private _batchNo As Integer
    Private _lodgingKind As Integer
    Private _currencyLabel As String
    Dim _paymentDate As System.DateTime
    Dim _checkInDate As System.DateTime
    Dim _endDate As System.DateTime
    Dim _bookingDate As System.DateTime
    Private _stageIndex As Integer
    Private _isReadOnly As Boolean
    Private _codeMap As System.Collections.Generic.Dictionary(Of Integer, String)
    Private _guestId As Integer
    Private _sourceId As Integer
    Private _refUnitName As String
    Private _cardNumber As String
    Private _refGuestCode As String
    Private _accountName As String
    Private _displayOnFolioDefault As Boolean
    Private _isApplyingPayment As Boolean
    Private _paymentTypeId As Integer
    Private _gridLoaded As Boolean = False
    Private _currencyId As Integer
    Private _amountPaidTable As System.Data.DataTable
    Private _isLoaded As Boolean = False
    ''' <summary>
    ''' Starts at -1, outside any zero-based index, so the state before any selection can be told
    ''' apart.
    ''' </summary>
    Private _selectedPayIndex As Integer = -1
    Private _pendingReceipt As String = ""
    Private _previousValue As String = ""
    Private _hasDefaultSet As Boolean = False
    Private _calendarRow As Integer = 0
    Private _calendarColumn As Integer = 0
    Private _unitName As String = ""
    Private _authorizeRefId As Integer = 0
    Private _clickCount As Integer = 0
    ''' <summary>
    ''' Each form instance gets its own store.
    ''' </summary>
    Private _paymentModel As KeyValueStore = New KeyValueStore()
    Private _receiptModel As CheckInInfoLoader
    ''' <summary>
    ''' Copied from AppState.ReferenceDate when the form is created; as a DateTime value, it does
    ''' not follow later changes to AppState.
    ''' </summary>
    Private _defaultDate As System.DateTime = AppState.ReferenceDate
    Private _isDateChangeConfirmed As Boolean = False
    Private _existingDepositCount As Integer
    Private _cardTypeMap As System.Collections.Generic.Dictionary(Of Integer, Integer) = Nothing
    Private _isOffline As Boolean = False
    Private _amountToApply As Double = 0
    Private _decimalPlaces As Integer = 0
    Private _amountDue As Double = 0
    Private _currencyId2 As Integer

#End Region

#Region " Form Control"

    ''' <summary>
    ''' VB runs the field initializers above after the base KryptonForm constructor and before this
    ''' body, so they finish before InitializeComponent creates the controls.
    ''' </summary>
    Public Sub New()
        '--------------------
        'PURPOSE: Constructor
        'PARAMETERS: NONE
        '--------------------

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False the call comes from finalization, so managed components are left
        ' alone; a Nothing container is also skipped.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths so the base form always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
