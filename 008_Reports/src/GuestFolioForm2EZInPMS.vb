' Holds the state of a Krypton-styled guest folio form as declarations only: a public folio
' number, private fields for booking, guest, card payment and report details, and Double money
' totals. Integer constants name the form's action states and its views. None of the members here
' are assigned or read in these lines.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Net.Sockets
Imports System.Threading
Imports System.IO.Ports
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.Win32
Imports CrystalDecisions.ReportSource
Imports ZALDETIA.LanguageTranslation
Imports Ionic.Zip
Imports System.Data.SqlClient
Imports SigPlusNET
Imports System.ComponentModel
Imports ZALDETIA.Libraries
Imports ComponentFactory.Krypton.Toolkit


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class GuestFolioForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

#Region "Fields"

    ''' <summary>
    ''' Public, unlike every other field here, so code outside the class can set the folio number
    ''' directly.
    ''' </summary>
    Public FolioNumber As String
    Private _roomCount As Integer
    Private _currencyCode As String
    Private _bookingReference As String
    Private _isPrinting As Boolean
    Private _expiryDate As Date
    Private _rowIndex As Integer
    Private _columnIndex As Integer
    Private _guestPicture As Bitmap
    Private _pictureFileName As String
    Private _passportNumber As String

#End Region

#Region "Constants"

    ''' <summary>
    ''' The states run from 0 to 8 in order. An Integer field defaults to 0, so one holding these
    ''' codes starts as StateIdle.
    ''' </summary>
    Private Const StateIdle As Integer = 0
    Private Const StateAdd As Integer = 1
    Private Const StateEdit As Integer = 2
    Private Const StateRemove As Integer = 3
    Private Const StateCancel As Integer = 4
    Private Const StatePrint As Integer = 5
    Private Const StateSearch As Integer = 6
    Private Const StateSave As Integer = 7
    Private Const StateClose As Integer = 8
#End Region

#Region "Fields"

    Private _isLocked As Boolean
    ''' <summary>
    ''' The view codes start at 1, so a default Integer value of 0 matches no view.
    ''' </summary>
    Private Const ViewFolio As Integer = 1
    Private Const ViewGuest As Integer = 2
    Private Const ViewPayment As Integer = 3
    ''' <summary>
    ''' Both percentages are Integer, so they hold only whole rates such as 15, never 7.5.
    ''' </summary>
    Private _discountPercent As Integer
    Private _isTaxExempt As Boolean
    Private _taxPercent As Integer

    ''' <summary>
    ''' Money values are Double, while the rates above are Integer.
    ''' </summary>
    Private _amountTotal As Double
    Private _balance As Double
    Private _discount As Double
    Private _taxTotal As Double
    Private _isGroupBooking As Boolean
    Private _isLinked As Boolean
    Private _stayDays As Integer
    Private _isCheckedIn As Boolean

    Private _receiptNo As String
    Private _confirmationNo As String
    Private _bookingNo As String
    Private _operatorName As String
    Private _cashierName As String
    Private _paymentMethod As String
    Private _cardNumber As String
    Private _cardHolder As String
    ''' <summary>
    ''' Card expiry is held as free text here, with the year kept separately as an Integer.
    ''' </summary>
    Private _expiryText As String
    Private _cardExpiryYear As Integer
    Private _authCode As String
    Private _transactionId As String
    Private _currencyName As String
    Private _sortField As String
    Private _filterText As String
    Private _reportTitle As String
    Private _guestTitle As String
    Private _nationality As String
    Private _occupation As String
    Private _purposeOfVisit As String
    Private _arrivalFlight As String

#End Region

End Class
