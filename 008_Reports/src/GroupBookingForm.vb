' Declares a designer-built Krypton form whose fields hold two date-range pickers, a combo box,
' name text boxes, two data grids in a split container and a set of header-group buttons, plus
' private state for the active group, edit mode, per-column sort settings and counts. The
' constructor runs the base constructor and then InitializeComponent, so every control field stays
' Nothing until that call has run. Dispose releases the shared component container before handing
' off to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class GroupBookingForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods bind to these controls through Handles clauses, and re-binds
    ''' them whenever a field is assigned a new control.
    ''' </summary>
    Friend WithEvents lblDateIn As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblDateOut As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpOutDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpInDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents KryptonLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' These buttons are ButtonSpecHeaderGroup entries drawn inside a KryptonHeaderGroup header,
    ''' not standalone controls, so their click events come from the ButtonSpec objects.
    ''' </summary>
    Friend WithEvents btnFind As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnReset As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents DateTimePicker3 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker4 As System.Windows.Forms.DateTimePicker
    Friend WithEvents KryptonLabel2 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel3 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonComboBox1 As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents KryptonLabel4 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents spMiddle As ComponentFactory.Krypton.Toolkit.KryptonSplitContainer
    Friend WithEvents dgGroup As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents dgUnits As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents gbMiddle As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents hgGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents hgGroupMembers As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnUnitEdit As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnRemove As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnPrintMember As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnGroupDelete As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnGroupEdit As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnOperation As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnGroupAdd As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnOpenGroup As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnAllGroup As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnCheckOutGroup As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents txtGroupName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblLastName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFirstName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtLastName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtFirstName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblNoShow As System.Windows.Forms.Label
    Friend WithEvents lblNoShowColor As System.Windows.Forms.Label
    Friend WithEvents lblUnConfirm As System.Windows.Forms.Label
    Friend WithEvents lblConfirm As System.Windows.Forms.Label
    Friend WithEvents lblUnconfirmColor As System.Windows.Forms.Label
    Friend WithEvents lblConfirmColor As System.Windows.Forms.Label
    Friend WithEvents btnStayInformation As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnGroupCancel As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup

    ''' <summary>
    ''' Loaded by numeric key from the string table when the form is constructed, after MyBase.New
    ''' and before InitializeComponent, because VB runs field initializers at that point.
    ''' </summary>
    Private _errorPrefix As String = Resources2.StringTable.GetString2(153196)
    Private _isChanged As Boolean
    Private _activeGroupId As Integer
    Private _reportTemplate As String
    Private _isEditMode As Boolean
    ''' <summary>
    ''' No initializer, so it stays Nothing until some code assigns a dictionary, and any lookup
    ''' before then throws a NullReferenceException.
    ''' </summary>
    Private _groupNames As Dictionary(Of Integer, String)
    ''' <summary>
    ''' A VB upper bound of 3 gives four elements, indices 0 through 3, all starting at zero.
    ''' </summary>
    Private _counts(3) As Integer
    ''' <summary>
    ''' The sort direction and column fields are plain integers that start at 0, with separate
    ''' values kept for the group grid and the unit grid.
    ''' </summary>
    Private _groupSortDirection As Integer
    Private _unitSortDirection As Integer
    Private _groupSortColumn As Integer
    Private _unitSortColumn As Integer
    Private _bookingData As RateImporter

    ''' <summary>
    ''' MyBase.New must run first so the KryptonForm base is set up before InitializeComponent adds
    ''' controls to it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal e As Boolean)
        ' When e is True the call came from Dispose(), so owned components are released; when
        ' False, from finalization, they are left alone, and the Nothing check covers a form that
        ' registered no components.
        If e AndAlso _components IsNot Nothing Then
            _components.Dispose()
        End If
        ' Runs on both paths so the base form always frees its own resources.
        MyBase.Dispose(e)
    End Sub
End Class
