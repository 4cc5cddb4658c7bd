Imports ComponentFactory.Krypton.Toolkit

Partial Class FolioForm
    Inherits KryptonForm

    Private _errorCaption As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend WithEvents KryptonGroup1 As KryptonGroup
    Friend WithEvents btnClose As KryptonButton
    Friend WithEvents btnPrint As KryptonDropButton
    Friend WithEvents hgGuestInformation As KryptonHeaderGroup
    Friend WithEvents lblGuestName As KryptonLabel
    Friend WithEvents cboGuestName As KryptonComboBox
    Friend WithEvents lblAddress As KryptonLabel
    Friend WithEvents txtCountry As KryptonTextBox
    Friend WithEvents txtZipCode As KryptonTextBox
    Friend WithEvents txtState As KryptonTextBox
    Friend WithEvents txtCity As KryptonTextBox
    Friend WithEvents txtStreet As KryptonTextBox
    Friend WithEvents hgStayInformation As KryptonHeaderGroup
    Friend WithEvents lblNoOfGuest As KryptonLabel
    Friend WithEvents lblUnitName As KryptonLabel
    Friend WithEvents txtNoOfGuest As KryptonTextBox
    Friend WithEvents txtUnitName As KryptonTextBox
    Friend WithEvents lblFolio As KryptonLabel
    Friend WithEvents txtFolioNumber As KryptonTextBox
    Friend WithEvents lblDateOut As KryptonLabel
    Friend WithEvents lbldateIn As KryptonLabel
    Friend WithEvents txtDateOut As KryptonTextBox
    Friend WithEvents txtDateIn As KryptonTextBox
    Friend WithEvents dgRentalCharges As KryptonDataGridView
    Friend WithEvents dgAmountPaid As KryptonDataGridView
    Friend WithEvents dgOtherCharges As KryptonDataGridView
    Friend WithEvents chkAllAmount As KryptonCheckBox
    Friend WithEvents chkAllOther As KryptonCheckBox
    Friend WithEvents chkAllRental As KryptonCheckBox
    Friend WithEvents txtBalanceAmount As KryptonTextBox
    Friend WithEvents txtDiscount As KryptonTextBox
    Friend WithEvents lblBalance As KryptonLabel
    Friend WithEvents lblDiscount As KryptonLabel
    Friend WithEvents lblTotalRental As KryptonLabel
    Friend WithEvents ghBalanceAndDiscount As KryptonGroup
    Friend WithEvents gbSubTotalRental As KryptonGroup
    Friend WithEvents lblLicense As KryptonLabel
    Friend WithEvents lblCompany As KryptonLabel
    Friend WithEvents lblModelAndYear As KryptonLabel
    Friend WithEvents lblVehicleMake As KryptonLabel
    Friend WithEvents lblIdCountry As KryptonLabel
    Friend WithEvents lblIDState As KryptonLabel
    Friend WithEvents lblIdNumber As KryptonLabel
    Friend WithEvents lblIdType As KryptonLabel
    Friend WithEvents txtLicense As KryptonTextBox
    Friend WithEvents txtCompany As KryptonTextBox
    Friend WithEvents txtVehicleMake As KryptonTextBox
    Friend WithEvents txtModelAndYear As KryptonTextBox
    Friend WithEvents txtIDState As KryptonTextBox
    Friend WithEvents txtIDCountry As KryptonTextBox
    Friend WithEvents txtIDType As KryptonTextBox
    Friend WithEvents txtIDNo As KryptonTextBox
    Friend WithEvents btnSave As KryptonButton
End Class
