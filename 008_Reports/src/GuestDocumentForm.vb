' Declares the controls and per-instance state of a Krypton-styled form, builds the form in its
' constructor and releases its component container when the form is disposed. The state fields are
' plain strings, integers, flags, dictionaries keyed by integer and an ArrayList, and several
' strings start as empty text rather than Nothing.
Imports ZALDETIA.Libraries
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries
Imports ZALDETIAPaymentGateway
Imports System.Drawing.Printing
Imports ComponentFactory.Krypton.Ribbon
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class GuestDocumentForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to this print document's events, such as PrintPage,
    ''' without wiring them by hand.
    ''' </summary>
    Friend WithEvents printImageDocument As Drawing.Printing.PrintDocument
    Friend WithEvents btnPrintImage As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents chkPrimary As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSavaAsImage As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnFlipImage As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup

    ''' <summary>
    ''' Starts as an empty string, so any text built from it begins without a prefix until one is
    ''' assigned.
    ''' </summary>
    Private ErrorTitlePrefix As String = ""
    Private ScanFileBaseName As String
    Private _cardSwipeLength As Integer
    Private _pageIndex As Integer
    Private _imageCount As Integer
    Private _imageIndex As Integer
    Private DocumentCountry As String
    Private CardReaderCount As Integer
    Private _retryCount As Integer
    Private _paymentRecord As PaymentRecord2
    Private _hasCompletedEntry As Boolean
    Private _imageSlot As Integer
    Private _documentMasks As Dictionary(Of Integer, String)
    Private _isCardPresent As Boolean
    Private _imageWidth As Integer
    Private _issuePlaceValue As String
    Private _documentTypeIndex As Integer
    Private _isDirty As Boolean
    ''' <summary>
    ''' Like the other string fields given an initial "", this starts as an empty string rather than
    ''' Nothing, so string operations on it work before it is first set.
    ''' </summary>
    Private _nameValue As String = ""
    Private _documentNoValue As String = ""
    Private _countryValue As String = ""
    Private _cardNoLength As Integer
    Private _pendingImages As ArrayList
    Private _imageFlipStates As Dictionary(Of Integer, Boolean)
    Private _imageLabels As Dictionary(Of Integer, String)
    Private _isImageLoaded As Boolean
    Private _cityValue As String = ""
    ''' <summary>
    ''' Explicitly starts at zero; an Integer field without an initializer would also default to
    ''' zero.
    ''' </summary>
    Private _swipeSourceIndex As Integer = 0
    Private _stateCode As Integer
    Private _isSwipeEnabled As Boolean = False
    Private _remarkValue As String = ""
    Private _isCopyShared As Boolean = False
    Private _cardSide As String = ""
    Private _fullName As String = ""
    Private _dateOfBirth As String = ""
    Private _gender As String = ""
    Private _address As String = ""
    Private _city As String = ""
    Private _state As String = ""
    Private _ccValidTillValue As String = ""
    Private _country As String = ""
    Private _firstName As String = ""
    Private _lastName As String = ""
    Private _middleName As String = ""
    Private _idNumber As String = ""
    Private _ccvNoValue As String = ""
    Private _barcodeRawData As String = ""

    ''' <summary>
    ''' InitializeComponent runs before anything else, so the declared controls exist once
    ''' construction ends.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal e As Boolean)
        ' The container is disposed only when e is True, meaning Dispose was called from code
        ' rather than from finalization, and only if a container was created.
        If e AndAlso _components IsNot Nothing Then
            _components.Dispose()
        End If
        ' The base call always runs, whether or not the container was disposed above.
        MyBase.Dispose(e)
    End Sub
End Class
