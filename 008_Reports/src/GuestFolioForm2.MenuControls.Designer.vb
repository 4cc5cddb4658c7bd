Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Workspace
Imports ComponentFactory.Krypton.Ribbon
Imports ComponentFactory.Krypton.Docking
Partial Class GuestFolioForm2
    Inherits KryptonForm

    Friend WithEvents cmsEmail As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmBusinessEmail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHomeEmail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOtherEmail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsPhoneNo As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmBusinessPhoneNo1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmBusinessPhoneNo2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmBusinessFaxNo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHomePhoneNo1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHomePhoneNo2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHomeFaxNo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmMobileNo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOtherPhoneNo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOtherFaxNo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsAddress As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmBusinessAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHomeAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOtherAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmsPrint As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsGuestInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsFolio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsAmuntPaidReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPrintGuestInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPreviewGuestInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsOtherChargesReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsRentalChargesReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsDirectBillingFolio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssplitFolio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPrintamountPaid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPreviewAmountPaid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPreviewAmountPaidReceipt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPrintOtherCharges As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPreviewOtherCharges As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPrintRentalCharges As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPreviewRentalCharges As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPrintFolio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPreviewFolio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsSepFolio3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsRegistrationForm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPrintRegistrationForm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPreviewRegistrationForm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txtSwipeCard As System.Windows.Forms.TextBox
    Friend WithEvents timerSwipeCard As System.Windows.Forms.Timer
    Friend WithEvents BottomToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents TopToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents RightToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents LeftToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ContentPanel As System.Windows.Forms.ToolStripContentPanel
    Friend WithEvents tsPreviewFolio1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KrypSwipeCard As ComponentFactory.Krypton.Toolkit.KryptonCommand
    Friend WithEvents KrypSearchGuest As ComponentFactory.Krypton.Toolkit.KryptonCommand
    Friend WithEvents KrypScanID As ComponentFactory.Krypton.Toolkit.KryptonCommand
    Friend WithEvents KrypScanPassport As ComponentFactory.Krypton.Toolkit.KryptonCommand
    Friend WithEvents KrypGuestSignature As ComponentFactory.Krypton.Toolkit.KryptonCommand
    Friend WithEvents tsPreviewFolio2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents btnUndo As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents cmsRemark As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCheckIn As ToolStripMenuItem
    Friend WithEvents tsmCheckOut As ToolStripMenuItem
    Friend WithEvents tsmInHouse As ToolStripMenuItem
End Class
