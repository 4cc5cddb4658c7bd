' Declares the controls of a Krypton-styled settings form, plus private state fields that every
' part of this partial class can read and write. Each control sits in a Friend WithEvents field.
' Any method in the class whose Handles clause names one of these fields is bound to that
' control's events, and assigning a new instance to the field moves those bindings to the new
' object. Most text and combo boxes are paired with a caption label, and related controls are
' gathered under header groups and one navigator page. The private fields hold their type defaults
' until other code assigns them.
Imports ComponentFactory.Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class GeneralSettingsForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend scope lets other code in the same assembly reach these controls directly. Because of
    ''' WithEvents, the field must keep pointing at the live control for Handles-based event wiring
    ''' to fire.
    ''' </summary>
    Friend WithEvents cboCountry As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblCountry As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblState As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblZip As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtState As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents ZipTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    ''' <summary>
    ''' Each tax value box (occupancy, sales, and the flat per-stay and per-day boxes further down)
    ''' is declared next to its own caption label. Renaming either half of a pair means updating any
    ''' Handles clauses or references that use that field name.
    ''' </summary>
    Friend WithEvents txtOccupancyTaxText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblTax1Caption As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtsalesTaxText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblTax2Caption As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtCurrency As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblCurrency As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblNumberFormat As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtNumberFormat As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    ''' <summary>
    ''' The check box and the file text box below it form a pair. Code that reads or toggles one of
    ''' them usually has to consider the other.
    ''' </summary>
    Friend WithEvents chkZipCode As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtZipCodeFile As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    ''' <summary>
    ''' The fiscal-year header group carries four combo boxes that give a from/to range, each end
    ''' split into a month and a day. A range is only meaningful when all four have a selection.
    ''' </summary>
    Friend WithEvents hgFiscalYear As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents cboToMonth As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboToDay As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboFromMonth As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboFromDay As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    ''' <summary>
    ''' These two radio buttons share a container. When one becomes checked, the other is cleared
    ''' automatically, so at most one of the two choices is active at a time.
    ''' </summary>
    Friend WithEvents rdbtnSale As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents rdbtnAuthorization As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    ''' <summary>
    ''' The credit-card header group has a header button (ButtonSpecHeaderGroup) with its own Click
    ''' event. Declaring it WithEvents lets a Handles clause react to that button just as it would
    ''' to an ordinary control.
    ''' </summary>
    Friend WithEvents hgOnLineCreditCard As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents picBoxImage As System.Windows.Forms.PictureBox
    Friend WithEvents cboCreditCardService As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents btnOnlineCreditCardOn As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    ''' <summary>
    ''' The six label and text box pairs that follow each hold one connection or account value for
    ''' the service chosen in the combo box above. They are declared in label/text pairs, but not
    ''' always with the label first.
    ''' </summary>
    Friend WithEvents lblSlimCDServerName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtSlimCDServerName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtSlimCDPassword As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblSlimCDPassword As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtSlimCDSiteID As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblSlimCDSiteID As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtSlimCDKey As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblSlimCDKey As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtSlimCDPriceID As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblSlimCDPriceID As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtSlimCDClientID As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblSlimCDClientID As ComponentFactory.Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' The folio number group repeats the same three-part pattern several times: a type combo, a
    ''' prefix text box and a number text box. There is one plain set, one complimentary set, and
    ''' further sets with the Res and Booking suffixes. Changing one set usually means changing the
    ''' matching fields in the others.
    ''' </summary>
    Friend WithEvents hgFolioNoOption As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents cboReceiptType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtReceiptIncremental As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblReceiptNumber As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonBorderEdge1 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents cboTypeofFolioNo As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtFolioPrefix As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtLastFolioNo As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtCompliFolioNo As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboTypeofCompliFolioNo As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtCompliFolioPrefix As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtCompliFolioNoRes As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboTypeofCompliFolioNoRes As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtCompliFolioPrefixRes As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtLastFolioNoRes As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboTypeofFolioNoRes As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtFolioPrefixRes As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblFolioNumberComplimentary As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtCompliFolioNoBooking As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboTypeofCompliFolioNoBooking As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtCompliFolioPrefixBooking As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    ''' <summary>
    ''' The seven day check boxes are independent, so any combination can be checked, including none
    ''' or all seven. They are declared out of calendar order, so code must not rely on field order
    ''' to map them to days.
    ''' </summary>
    Friend WithEvents hgWeekendDays As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents chkTuesDay As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkSaturday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkFriday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkThrusday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkMonday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkWednesday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkSunday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    ''' <summary>
    ''' As with the credit-card group, this header group has its own header button declared
    ''' WithEvents, alongside a combo box for the selected option.
    ''' </summary>
    Friend WithEvents hgCallLogging As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnCallLoggingOn As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents cboCallLogging As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    ''' <summary>
    ''' These border edges only draw separator lines. Their numbering has gaps, so the numbers carry
    ''' no meaning beyond naming.
    ''' </summary>
    Friend WithEvents KryptonBorderEdge6 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents KryptonBorderEdge8 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents KryptonBorderEdge9 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents KryptonBorderEdge10 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents KryptonBorderEdge11 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents KryptonBorderEdge13 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents chkCreditCardValidation As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkMultipleCurrency As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkDisplayPetImage As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkDisplayHandicappedImage As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtBackupPath As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    ''' <summary>
    ''' The ButtonSpecAny here is a button embedded in the backup path text box. Its Click event is
    ''' the hook for picking a path, and the same arrangement repeats for the report export path and
    ''' the second backup path.
    ''' </summary>
    Friend WithEvents btnBrouser_BackupPath As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents lblBackupPath As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtFlatTaxPerStayText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblFlatTaxPerStayCaption As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtFlatTaxPerDayText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblFlatTaxPerDayCaption As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents chkDisplayDirtyUnitForReservationAndCheckIn As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblReservationYears As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboNoOfYear As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboReportFontSize As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblReportFontSize As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtReportExportPath As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnReportExportPath As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents hgEmailAddress As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents txtReportEmailAddress As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboResBookingStatus As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblReportExportPath As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents chkGuestNameHouseKeeping As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    ''' <summary>
    ''' The from and to balance boxes define a range, so code reading them has to handle either one
    ''' being empty or holding non-numeric text.
    ''' </summary>
    Friend WithEvents txtToBalance As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblToBalance As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtFromBalance As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblFrom As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtBackupPath2 As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnBrouser_BackupPath2 As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents lblBackupPath2 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboReportEmailFormat As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblReportEmailFormat As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents chkEmailErrorsToZALDETIASupport As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkMultipleUnitStay As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    ''' <summary>
    ''' This is a separate KryptonButton rather than a header ButtonSpec, so it raises the usual
    ''' control Click event on its own.
    ''' </summary>
    Friend WithEvents btnEmailVerification As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents chkDepositRefundOnCheckOut As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents KryptonBorderEdge14 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    ''' <summary>
    ''' The two vacancy check boxes are independent. Both, one, or neither can be checked, unlike
    ''' the radio-button pairs elsewhere on this form.
    ''' </summary>
    Friend WithEvents hgCountUnitStatusToAvailableUnit As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents chkVacantDirtyAsAvailableUnit As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkVacantCleanAsAvailableUnit As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    ''' <summary>
    ''' This is the only field typed from the Krypton Navigator namespace. The Imports statement at
    ''' the top covers only the Toolkit namespace, so the full name is required here as it stands.
    ''' </summary>
    Friend WithEvents tbpCRSSettings As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents hgCRSSettings As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' The check-in time radio buttons work like the pair above: checking one clears the other
    ''' because they share the same parent container.
    ''' </summary>
    Friend WithEvents hgCRSCheckInTime As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents rdbtnDefaultCheckInTime As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents rdbtnSystemTime As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents hgPrintEmailDownloadBooking As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents txtDownloadBookingEmail As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtDownloadBookingPath As ComponentFactory.Krypton.Toolkit.KryptonTextBox

    ''' <summary>
    ''' This holds its default of Nothing until some other code assigns it, so any read before that
    ''' point must allow for Nothing.
    ''' </summary>
    Private _settingsData As ValueTable
    ''' <summary>
    ''' The Boolean fields here and below start as False, the numeric fields start at zero, and the
    ''' String fields start as Nothing.
    ''' </summary>
    Private _isActive As Boolean
    Private _retryCount As Integer
    Private _rate As Double
    Private _isReadOnly As Boolean
    ''' <summary>
    ''' These two constants, 0 and 1, are compile-time values, so every use is replaced by the
    ''' literal. Changing either one changes every comparison that uses it.
    ''' </summary>
    Private Const _disabledState As Integer = 0
    Private Const _enabledState As Integer = 1
    Private _isInitialized As Boolean
    Private _fontFamily As String
    Private _fontSize As Integer
    Private _fontStyle As Integer
    Private _caption As String
    ''' <summary>
    ''' This value is held as a plain String in memory for the life of the form instance.
    ''' </summary>
    Private _password As String
    ''' <summary>
    ''' The counter and limit both start at zero. Any comparison between them will therefore see
    ''' them as equal until one is assigned.
    ''' </summary>
    Private _counter As Integer
    Private _limit As Integer

End Class
