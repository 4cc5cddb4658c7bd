Imports ComponentFactory.Krypton.Toolkit

Partial Class ReservationForm
    Inherits KryptonForm

    Friend WithEvents lblPINNumberUsed As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtPINnumber As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblPINnumber As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboBusinessSourceCategory As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkAllShared As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dgShared As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents hgSharedGuests As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnDeleteShared As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents hgVehicleInfo As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnVehicleAdd As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnVehicleEdit As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnVehicleDelete As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents chkAllVehicle As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dgVehicleDetail As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents DnrHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents hgNewsPaper As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents hgStayHistory As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents pnlMiscellaneousLeft As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents dgGuestHistory As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents NoRadioButton As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents rdbtnYesWarnning As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents rdbtnYes As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents lnkDNRReason As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents lblUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnStayInfoBlank As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents gbGuestPicture As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents pnlTop As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents DnrGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents nduNoOfDays As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents nduNoOfHours As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents nduNoofGuest As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents cboPrimary As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkPrimary As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents hgMother As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgMonther As FlexCell.Grid
    Friend WithEvents hgBaby As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents cboMBRGender As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents dtpMBRDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboBabyNames As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents dgBaby As FlexCell.Grid
    Friend WithEvents txtMBRPhoneno As System.Windows.Forms.MaskedTextBox
    Friend WithEvents cboTypeOfDelivery As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboBloodGroup As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboTypeofFeeding As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboJewishSects As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lnkNoOfDays As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents btnChangeUnit As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents cmsChangeUnit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmChangeUnit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmChangeUnitHistory As System.Windows.Forms.ToolStripMenuItem
End Class
