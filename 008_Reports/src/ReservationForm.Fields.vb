' Declares the stored state of a Krypton-styled reservation form. It releases the designer's
' component container on disposal and holds many private fields for text, flags, record ids, row
' indexes and page counters. The constructor builds the controls. Each field initializer runs for
' each new instance before the constructor body, so the defaults below are in place when
' InitializeComponent runs.
Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Windows Form Designer generated code "
    'Required by the Windows Form Designer
    ''' <summary>
    ''' Called with e True from Dispose, when the designer's components must be released; with e
    ''' False only the base class runs.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal e As Boolean)
        ' Only an explicit Dispose releases _components; the finalizer path passes False and
        ' leaves the managed objects alone.
        If e Then
            ' The Nothing check avoids a NullReferenceException when no component container was
            ' ever created.
            If Not _components Is Nothing Then
                _components.Dispose()
            End If
        End If
        ' The base call runs in both cases, so KryptonForm still releases its own resources
        ' whatever e is.
        MyBase.Dispose(e)
    End Sub
#End Region

    ''' <summary>
    ''' The prefix is looked up in the resource string table once per form instance, by numeric key,
    ''' when the fields are initialised.
    ''' </summary>
    Private _errorPrefix As String = Resources2.StringTable.GetString2(206240)
    Private ConflictFound As Boolean = False
    Private ConflictCount As Integer = 0
    Private _maxRetries As Integer = 0
    Private _errorCount As Integer = 0
    Private _items As New ArrayList()
    Private _currentRowIndex As Integer = 0
    Private _isDirty As Boolean = False
    Private TextSlot01 As String = ""
    Private TextSlot02 As String = ""
    Private TextSlot03 As String = ""
    Private TextSlot04 As String = ""
    Private TextSlot05 As String = ""
    Private TextSlot06 As String = ""
    Private TextSlot07 As String = ""
    Private TextSlot08 As String = ""
    Private TextSlot09 As String = ""
    Private TextSlot10 As String = ""
    Private TextSlot11 As String = ""
    Private TextSlot12 As String = ""
    Private TextSlot13 As String = ""
    Private TextSlot14 As String = ""
    Private TextSlot15 As String = ""
    Private TextSlot16 As String = ""
    Private TextSlot17 As String = ""
    Private TextSlot18 As String = ""
    Private _businessFaxNo As String = ""
    Private TextSlot20 As String = ""
    Private TextSlot21 As String = ""
    Private _homeFaxNo As String = ""
    Private _mobileNo As String = ""
    Private _otherPhoneNo As String = ""
    Private _otherFaxNo As String = ""
    Private _isLoaded As Boolean = False
    ''' <summary>
    ''' These ids start at -1 rather than 0, so a comparison with -1 can tell an id that was never
    ''' set apart from one set to 0.
    ''' </summary>
    Private ChargeCodeA As Integer = -1
    Private ChargeCodeB As Integer = -1
    Private _primaryRateId As Integer = -1
    Private _reservationId As Integer = -1
    Private _tertiaryRateId As Integer = -1
    Private _hasDiscount As Boolean = False
    Private _hasDeposit As Boolean = False
    Private _hasSaved As Boolean = False
    Private _isMainGuest As Boolean = False
    Private _isOptionE As Boolean = False
    Private _allowEdit As Boolean = False
    Private _allowCheckIn As Boolean = False
    Private _activeRowIndex As Integer = -1
    Private _isTaxExempt As Boolean = False
    Private _hasPendingUpdate As Boolean = False
    Private _lastIndex As Integer = -1
    ''' <summary>
    ''' A Visual Basic array bound gives the upper index, so New Integer(3) {} holds four zeroed
    ''' elements, indexes 0 through 3.
    ''' </summary>
    Private SelectedRoomIds() As Integer = New Integer(3) {}
    Private _isChecked As Boolean = False
    Private UseDateFormat As Boolean = False
    ''' <summary>
    ''' Unlike _currentPage, this counter starts at 1.
    ''' </summary>
    Private _reportPage As Integer = 1
    Private _isPictureLoaded As Boolean = False
    Private _guestPhotoFolder As String = ""
    Private _labelText2 As String = ""
    Private _labelText3 As String = ""
    Private _labelText4 As String = ""
    Private _currentPage As Integer = 0
    Private _pendingNote As String = ""
    Private ResultId As Integer = 0
    Private _maxValue As Integer = 0
    Private _isInitialized As Boolean = False
    Private _isClosing As Boolean = False
    Private _connectionString As String = ""
    Private _isDirtyForm As Boolean = False
    Private _nameText As String = ""
    Private _codeText As String = ""
    Private _contactEmail As String = ""
    Private _contactPhone As String = ""
    Private _contactFax As String = ""
    Private _contactMobile As String = ""
    Private _contactAddress As String = ""
    Private _isAdminUser As Boolean = False
    Private _messageText As String = ""
    Private _housekeepingMode As Integer = 1
    Private _endStep As Integer = 0
    Private _isFirstLoad As Boolean = False
    Private _isClosing2 As Boolean = False
    Private _isEnabledDefault As Boolean = True
    ''' <summary>
    ''' This is the only public field, so outside code can read and write it directly; it stays 0
    ''' until something assigns it.
    ''' </summary>
    Public ExchangeRate As Double = 0

    ''' <summary>
    ''' The implicit MyBase.New call and then the field initializers run first, so the controls
    ''' built here see the default values.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
