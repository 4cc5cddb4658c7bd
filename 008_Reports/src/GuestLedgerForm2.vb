' Declares the designer-managed half of GuestLedgerForm2, a KryptonForm, holding its controls, its
' working state fields and a numbered set of phase constants. The constructor runs
' InitializeComponent, which under the Windows Forms designer convention creates and lays out the
' controls declared here. Every control field is WithEvents, so handler methods elsewhere in the
' class can attach to it through Handles clauses. Dispose releases the component container only on
' an explicit dispose, then always passes the call to the base form.
Imports ZALDETIA.Libraries.Common.Value
Imports ZALDETIA.Libraries.Common.FuncEx
Imports ZALDETIA.Libraries.Common.Enumerations
Imports ZALDETIA.Libraries.Common.ContainersEx
Imports ZALDETIA.Libraries.Common.Constant
Imports ZALDETIA.Libraries.Common.Keys
Imports ZALDETIA.Libraries.Common.VariablesEx
Imports ComponentFactory.Krypton.Toolkit
Imports System.Data.SqlClient
Imports ZALDETIA.Controls
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared.SharedConstants

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class GuestLedgerForm2
    Inherits KryptonForm
#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The folder dialog, txtPath and its btnBrowse button spec are separate fields, so any link
    ''' between them has to be made in code rather than through the declarations.
    ''' </summary>
    Friend WithEvents fldBrowserPath As System.Windows.Forms.FolderBrowserDialog
    ''' <summary>
    ''' The LinkLabels come in two groups of seven: value labels ending in Value and caption labels
    ''' without it, with each caption sharing its stem with one value label (Reserved, All, Cleaned,
    ''' Vacant, Blocked, CheckIn, Dirty).
    ''' </summary>
    Friend WithEvents lblReservedValue As System.Windows.Forms.LinkLabel
    Friend WithEvents lblAllValue As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCleanedValue As System.Windows.Forms.LinkLabel
    Friend WithEvents lblVacantValue As System.Windows.Forms.LinkLabel
    Friend WithEvents lblBlockedValue As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCheckInValue As System.Windows.Forms.LinkLabel
    Friend WithEvents lblDirtyValue As System.Windows.Forms.LinkLabel
    Friend WithEvents lblReserved As System.Windows.Forms.LinkLabel
    Friend WithEvents lblAll As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCleaned As System.Windows.Forms.LinkLabel
    Friend WithEvents lblVacant As System.Windows.Forms.LinkLabel
    Friend WithEvents lblBlocked As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCheckIn As System.Windows.Forms.LinkLabel
    Friend WithEvents lblDirty As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlLeft As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents hgTask As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents chkAutomaticBackup As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkCloseCCProcessBatch As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkAutomaticPrint As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtPath As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnBrowse As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents cboBuildingName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblBuildingName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents KryptonBorderEdge1 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents hgAutomaticNewDay As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnAutomaticNewDaySave As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents dtAutomaticNewDay As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkAutomaticNewDay As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    ''' <summary>
    ''' The navigator holds seven pages (in-house, to check out, checked out, reservations, booking,
    ''' other charges, change unit), and each page is paired with its own KryptonDataGridView field.
    ''' </summary>
    Friend WithEvents tbGuestLedger As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents tbpInHouseGuest As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents dgInHouse As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents tbpToChkOut As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents dgToChkOut As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents tbpCheckedOut As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents dgCheckedOut As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents tbpRes As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents dgRes As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents tbpBooking As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents dgBooking As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents tbpOtherCharge As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents dgOtherCharges As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents hdrStatus As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents chkNoShowReservation As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkAutoCheckOutStayOver As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkUploadBackup As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents tbpChangeUnit As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents dgChangeUnits As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents chkAllChangeUnit As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents calNewDay As ZALDETIA.Controls.Calender
    ''' <summary>
    ''' Declared WithEvents, so the class can handle the worker's events with Handles clauses
    ''' instead of wiring them by hand.
    ''' </summary>
    Friend WithEvents bkWorker As System.ComponentModel.BackgroundWorker
#End Region

#Region "Fields"
    ''' <summary>
    ''' Filled when the form instance is constructed, before InitializeComponent runs, from whatever
    ''' Dictionary.Item returns at that moment.
    ''' </summary>
    Private _errorCaption As String = Dictionary.Item(3173)
    Private _chargeLoader As ReportService
    Private _backupService As BillingRepository
    Private _calendarState As TransactionRecord3
    Private _printService As CheckoutService
    ''' <summary>
    ''' The Boolean and String fields that have no initializer start as False and Nothing.
    ''' </summary>
    Private _allowRowCheck As Boolean
    Private _isCancelled As Boolean
    Private _backupPath As String
    Private _printerName As String
    Private _batchStatus As String
    Private _lastError As String
    Private _isRefreshing As Boolean
    ''' <summary>
    ''' Starts as a freshly generated GUID string instead of Nothing or empty, so it holds a
    ''' non-null value from construction onward.
    ''' </summary>
    Private _selectedBuilding As String = Guid.NewGuid().ToString
    ''' <summary>
    ''' With no initializer a VB Date holds its default value, 1 January of year 1 at midnight,
    ''' until it is assigned.
    ''' </summary>
    Private _lastNewDay As Date
    ''' <summary>
    ''' These two flags are the only Booleans given explicit starting values, True for the calendar
    ''' flag and False for the busy flag.
    ''' </summary>
    Private _isCalendarReady As Boolean = True
    Private _isBusy As Boolean = False

    ''' <summary>
    ''' The phase values run without gaps from 0 (idle) to 9 (complete), so each later step in the
    ''' list has a larger number than the one before it.
    ''' </summary>
    Private Const PhaseIdle As Integer = 0
    Private Const PhaseBackup As Integer = 1
    Private Const PhasePrint As Integer = 2
    Private Const PhaseCheckOut As Integer = 3
    Private Const PhaseCleanup As Integer = 4
    Private Const PhaseSave As Integer = 5
    Private Const PhaseReport As Integer = 6
    Private Const PhaseNotify As Integer = 7
    Private Const PhaseClose As Integer = 8
    Private Const PhaseComplete As Integer = 9
#End Region

#Region "Initialize"

    ''' <summary>
    ''' Control fields stay Nothing until InitializeComponent returns, so any code that touches them
    ''' must run after this call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal e As Boolean)
        ' The flag is True for an explicit Dispose call and False when the object is being
        ' finalized; owned components are released only in the first case, when touching other
        ' managed objects is still valid.
        If e Then
            ' The container can still be Nothing if it was never created, and this check prevents
            ' a NullReferenceException in that case.
            If Not (_components Is Nothing) Then
                _components.Dispose()
            End If
        End If
        ' This call sits outside both If blocks, so the base form always cleans up its own
        ' resources, whatever the flag is.
        MyBase.Dispose(e)
    End Sub

#End Region

End Class
