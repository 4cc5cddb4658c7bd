Partial Class PaymentEntryForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Windows Form Designer generated code "
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents btnUpdate As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCCAuthToSale As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents KryptonLabel5 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel7 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel6 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlLagends As System.Windows.Forms.Panel
    Friend WithEvents lblSale As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCCAuth As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAuth As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCCAuthColor As System.Windows.Forms.Label
    Friend WithEvents lblSaleColor As System.Windows.Forms.Label
    Friend WithEvents lblAuthColor As System.Windows.Forms.Label
    Friend WithEvents lblDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblReceiptNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents chkDeposit As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblAmtPaid As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblExRate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblTotalAmt As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtCurrencyAmtPaid As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents dtpPaymentDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtExchangeRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtReceiptNo As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboDeposit As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtTotalAmtPaid As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboCurrencySign As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblGuestName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtRemark As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblRemark As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbMiddle As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgAmtPaid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkIsDisplayOnFolio As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents btnRefund As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents cmsCreditCardRefund As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsCreditCardRefund As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtSwipeCard As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents txtGuestName As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents cmsDeletePayment As ComponentFactory.Krypton.Toolkit.KryptonContextMenu
    Friend WithEvents kcmCalender As ComponentFactory.Krypton.Toolkit.KryptonContextMenuMonthCalendar
    Friend WithEvents KryptonContextMenuSeparator1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents tabPaymentType As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents tpgPayType As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents tpgDirectBilling As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents tpgUnit As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents lblPayType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboPayType As ZALDETIAPaymentGateway.pgComboBox
    Friend WithEvents lblCardNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboCreditCard As ZALDETIAPaymentGateway.pgComboBox
    Friend WithEvents txtCardNo As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnSwipeCard As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblValidTill As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtCardValidTill As ZALDETIAPaymentGateway.pgMaskedTextBox
    Friend WithEvents lblAuthorizedNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtAuthorizeNo As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents chkAuthorize As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblAccName As ComponentFactory.Krypton.Toolkit.KryptonLabel
#End Region

End Class
