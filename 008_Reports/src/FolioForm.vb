' Designer-declared layout of a Krypton-styled form that shows folio figures across a tabbed
' navigator, with rental, other-charge and amount-paid pages, total labels, a delete button, and a
' context menu of print and preview entries. The form holds its working state (guest, unit, stay
' and folio identifiers, check-in and check-out dates, counts and mode flags) in private fields.
' Dispose releases the designer component container before handing off to the Krypton base form.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FolioForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal e As Boolean)
        ' The flag is True only for an explicit Dispose call, so the container is released then
        ' and not during finalization; the Nothing check covers a form whose designer created no
        ' container.
        If e AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not the flag is set, so the form's own window resources
        ' are always released.
        MyBase.Dispose(e)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers declared with Handles clauses bind to these controls and menu
    ''' items.
    ''' </summary>
    Friend WithEvents cmsFolio As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuFolio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFolio1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFolio2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintFolio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPreviewFolio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintFolio1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPreviewFolio1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents muPrintFolio2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPreviewFolio2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbMain As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents tbpRental As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents tbpOtherCharges As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents tbpAmountPaid As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents gbSubTotalOtherCharges As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents lblTotalOther As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbSubTotalAmountPaid As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents lblTotalAmount As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents lblTotalRent As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblTotalRentalTax As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblTotalChargeAmount As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblTotalAmountPaid As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblOtherChargeTax As ComponentFactory.Krypton.Toolkit.KryptonLabel

#Region "Variables"
    ''' <summary>
    ''' None of these fields is initialised here, so each starts at its type default: Nothing for
    ''' object and string fields, 0 for integers, False for the flags, and Date.MinValue for the
    ''' dates.
    ''' </summary>
    Private _currentFolio As TransactionRecord2
    Private _currentGuestName As String
    Private _guestCount As Integer
    Private _currentUnitName As String
    Private _currentLicense As String
    Private _folioId As Integer
    Private _stayId As Integer
    Private _guestCount2 As Integer
    Private _checkInDate As Date
    Private _checkInDateTime As Date
    Private _checkOutDate As Date
    Private _checkOutDateTime As Date
    Private _calculationEnabled As Boolean
    Private _deleteMode As Boolean
    Private _chargeCount As Integer
    Private _idCount As Integer
    Private _discountPercent As Integer
    Private _folioRepository As SchedulerHost
#End Region

End Class
