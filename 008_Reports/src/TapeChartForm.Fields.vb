' Holds the per-instance state of a Krypton-based form and creates it. Every field below is set by
' its initializer, in declaration order, before the constructor body runs. This includes the
' resource-table strings, the flags and counters, the integer-keyed string dictionaries and the
' context menu collections. Construction then calls InitializeComponent, and disposal releases the
' component container before handing off to the base form.
Imports ZALDETIA.Shared
Imports System.Data.SqlClient
Imports ZALDETIA.DataLayer
Imports FLEXCELLib
Imports ZALDETIA.UserInterface
Imports MultilangLib.TranslationFileSupport
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries.Localization
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class TapeChartForm
    Inherits KryptonForm

    ''' <summary>
    ''' Looked up from the resource string table once, when each form instance is created, and not
    ''' again afterwards.
    ''' </summary>
    Private _errorPrefix As String = Resources2.StringTable.GetString2(170944)
    Private _isDirty As Boolean = False
    Private _pendingItems As Collection = New Collection()
    Private _reservationId As Integer = -1
    Private _extraDays As Integer = -1

    Private _buildingSelectionPending As Boolean = False
    Private _isEnabled As Boolean = True
    Private _isReady As Boolean = True

    Private _availabilityTable As DataTable = New DataTable()
    Private _bookingService As CheckInInfoLoader = New CheckInInfoLoader()
    Private _isAutoRefresh As Boolean = False
    Private _isBusy As Boolean = False

    ''' <summary>
    ''' Each of these integer-keyed dictionaries starts empty, not Nothing, so lookups and counts
    ''' work before anything is added; adding a key already present with Add throws
    ''' ArgumentException.
    ''' </summary>
    Private _fieldValues As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)()
    Private _pageTitles As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)()
    Private _flashUnitValues As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)()
    ''' <summary>
    ''' Public, so other code can set or clear this flag directly without any method on this form
    ''' being notified.
    ''' </summary>
    Public IsRefreshNeeded As Boolean = False
    Private _rootNode As TreeNode = New TreeNode()
    Private _indexNames As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)()
    Private _indexLabels As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)()
    Private _columnWidth As Integer = 1
    Private _dateRangeDays As Integer = 1

    Private _filterText As String = ""
    Private _sortText As String = ""
    Private _exportFolder As String = Resources2.StringTable.GetString2(170948)
    ''' <summary>
    ''' Field initializers run in declaration order, so _exportFolder must stay declared above
    ''' this line. The format is the trimmed text before the first match of the separator: if
    ''' the separator starts at position 6, Mid takes characters 1 to 5. Without the separator
    ''' InStr gives 0 and the format is empty.
    ''' </summary>
    Private _exportFormat As String = Trim(Mid(_exportFolder, 1, Math.Max(0, InStr(_exportFolder, Resources2.StringTable.GetString2(170952), CompareMethod.Binary) - 1)))

    Private _isInitialized2 As Boolean = False

    ''' <summary>
    ''' These menu headings and item collections are created per instance, so items added to one
    ''' form's menus never appear on another form.
    ''' </summary>
    Private _fileHeading As KryptonContextMenuHeading = New KryptonContextMenuHeading()
    Private _editHeading As KryptonContextMenuHeading = New KryptonContextMenuHeading()
    Private _fileMenuItems As KryptonContextMenuItems = New KryptonContextMenuItems()
    Private _editMenuItems As KryptonContextMenuItems = New KryptonContextMenuItems()

    Private _contextMenuLabels As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)()

    Private _folioMenuItems As KryptonContextMenuItems = New KryptonContextMenuItems()
    Private _reportMenuItems As KryptonContextMenuItems = New KryptonContextMenuItems()
    Private _helpMenuItems As KryptonContextMenuItems = New KryptonContextMenuItems()
    Private _helpLabels As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)()

    Private _contextMenuItems As KryptonContextMenuItems = New KryptonContextMenuItems()

    Private _contextLabels As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)()
    Private _isBcrDirty As Boolean = False
    Private _pendingUpdates As Integer = 0
    Private _minZoomStep As Integer = 0

    Public DiscountAmount As Double = 0

    ''' <summary>
    ''' By the time InitializeComponent runs, every field initializer above has already run, so
    ''' designer setup code can read them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose (disposing True), never when
        ' called from finalization.
        If disposing AndAlso _components IsNot Nothing Then
            _components.Dispose()
        End If
        ' The base form is disposed in every case, after this class's own cleanup.
        MyBase.Dispose(disposing)
    End Sub

End Class
