' Defines the designer half of a Krypton-styled form that offers a guest's folio and related
' reports. It declares the form's controls as WithEvents fields. These include tool strip items
' for previewing or printing guest info, other charges and rental charges, an export button with a
' save dialog, and email and franchise folio text boxes. A Krypton context menu holds headings and
' image-select pickers for folio, business source folio, registration form, payment and charges
' reports. The form's working state starts at zero, False, True or Nothing, and the component
' container is released on disposal.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class GuestFolioForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private _components As System.ComponentModel.IContainer

#Region "Controls"

    ''' <summary>
    ''' WithEvents lets any method of this class bind to these controls' events through a Handles
    ''' clause, and Friend keeps them reachable from the rest of the assembly.
    ''' </summary>
    Friend WithEvents tsPreviewAmountPaidReceipt As Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsOtherChargesReport As Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPrintOtherCharges As Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPreviewOtherCharges As Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsRentalChargesReport As Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPreviewRentalCharges As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As Windows.Forms.ToolStripSeparator
    Friend WithEvents tsGuestInfo As Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPrintGuestInfo As Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPreviewGuestInfo As Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnExport As ComponentFactory.Krypton.Toolkit.KryptonButton
    ''' <summary>
    ''' The save dialog sits beside the export button because exporting needs a target file path
    ''' chosen by the user.
    ''' </summary>
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents txtDocumentNoCC As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents lblEmail As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtEmail As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblFranchasieFolioNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtFranchiseFolioNo As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents kcmPrint As ComponentFactory.Krypton.Toolkit.KryptonContextMenu
    Friend WithEvents KryptonContextMenuItems1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents kcmFolioParent As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmFolioHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    ''' <summary>
    ''' A Krypton image-select entry shows a grid of images inside the menu from which one is
    ''' picked. Each report kind therefore pairs a heading with its own picker.
    ''' </summary>
    Friend WithEvents kcmFolio As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmFolio1Heading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmFolio1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmFolio2Heading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmFolio2 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmSeparator1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents kcmSplitFolioParent As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents kcmSplitFolio As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmFolioRegistrationFormParent As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmFolioRegistrationFormHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmFolioRegistrationForm As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmSeparator2 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents kcmPaymentReportParent As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmPaymentReportHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmPaymentReport As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmPaymentReceiptReportParent As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents kcmPaymentReceiptReport As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmOtherChargesReportParent As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmOtherChargesReportHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmOtherChargesReport As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmRentalChargesReportParent As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmRentalChargesReportHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmRentalChargesReport As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents btnGuestHistory As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents KryptonContextMenuItem1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmBusinessSourceFolioHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmBusinessSourceFolio As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmBusinessSourceFolio1Heading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmBusinessSourceFolio1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents KryptonContextMenuHeading1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmBusinessSourceFolio2 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmBusinessSourceFolio2Heading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
#End Region

    ''' <summary>
    ''' Both identifiers start at zero and keep that value until something assigns them.
    ''' </summary>
    Private _reservationId As Integer = 0
    Private _groupId As Integer = 0
    ''' <summary>
    ''' This is the one flag that starts True, so code testing it sees a main selection by default.
    ''' </summary>
    Private _hasMainSelection As Boolean = True
    Private _isDirty As Boolean = False
    ''' <summary>
    ''' Both dictionaries start as Nothing rather than empty. Any read or add before one is assigned
    ''' would throw a NullReferenceException.
    ''' </summary>
    Private _pageTitles As Dictionary(Of Integer, String) = Nothing
    Private _fieldValues As Dictionary(Of Integer, String) = Nothing
    ''' <summary>
    ''' The grid and scheduler references also start as Nothing and need the same check before use.
    ''' </summary>
    Private _folioData As GuestGrid = Nothing
    Private _folioService As SchedulerHost = Nothing
    ''' <summary>
    ''' A VB field initializer runs inside the constructor after the base constructor and before
    ''' InitializeComponent. The string table lookup therefore happens once for every form created,
    ''' before any control exists.
    ''' </summary>
    Private _captionPrefix As String = Resources2.StringTable.GetString2(106580)

    ''' <summary>
    ''' The form is unusable until InitializeComponent has created and placed the controls declared
    ''' above.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' DebuggerNonUserCode lets the debugger step over this method under Just My Code.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False the call comes from finalization, so managed components are left
        ' alone. The Nothing check covers a form whose container was never created.
        If disposing AndAlso _components IsNot Nothing Then
            _components.Dispose()
        End If
        ' The base call runs whether or not disposing is True, so the Krypton form always releases
        ' its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
