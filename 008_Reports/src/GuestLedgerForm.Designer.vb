<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GuestLedgerForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GuestLedgerForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lblNote = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btnPreview = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.cboBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.tbGuestLedger = New ComponentFactory.Krypton.Navigator.KryptonNavigator()
        Me.tbpInHouseGuest = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.grpInHouse = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.dgInHouse = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.tbpToChkOut = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.grpToChkOut = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.dgToChkOut = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.tbpCheckedOut = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.grpCheckedOut = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.dgCheckedOut = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.tbpRes = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.grpRes = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.dgRes = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.tbpBooking = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.grpBooking = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.dgBooking = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.cboBuildingName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbGuestLedger, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbGuestLedger.SuspendLayout()
        CType(Me.tbpInHouseGuest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpInHouseGuest.SuspendLayout()
        CType(Me.grpInHouse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpInHouse.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpInHouse.Panel.SuspendLayout()
        Me.grpInHouse.SuspendLayout()
        CType(Me.dgInHouse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbpToChkOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpToChkOut.SuspendLayout()
        CType(Me.grpToChkOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpToChkOut.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpToChkOut.Panel.SuspendLayout()
        Me.grpToChkOut.SuspendLayout()
        CType(Me.dgToChkOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbpCheckedOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpCheckedOut.SuspendLayout()
        CType(Me.grpCheckedOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpCheckedOut.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCheckedOut.Panel.SuspendLayout()
        Me.grpCheckedOut.SuspendLayout()
        CType(Me.dgCheckedOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbpRes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpRes.SuspendLayout()
        CType(Me.grpRes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpRes.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpRes.Panel.SuspendLayout()
        Me.grpRes.SuspendLayout()
        CType(Me.dgRes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbpBooking, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpBooking.SuspendLayout()
        CType(Me.grpBooking, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpBooking.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBooking.Panel.SuspendLayout()
        Me.grpBooking.SuspendLayout()
        CType(Me.dgBooking, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.lblNote)
        Me.gbButtons.Panel.Controls.Add(Me.btnPreview)
        Me.gbButtons.Panel.Controls.Add(Me.cboBuildingName)
        Me.gbButtons.Panel.Controls.Add(Me.lblBuildingName)
        Me.gbButtons.Panel.Controls.Add(Me.btnPrint)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'lblNote
        '
        resources.ApplyResources(Me.lblNote, "lblNote")
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Values.Text = resources.GetString("lblNote.Values.Text")
        '
        'btnPreview
        '
        resources.ApplyResources(Me.btnPreview, "btnPreview")
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Values.Text = resources.GetString("btnPreview.Values.Text")
        '
        'cboBuildingName
        '
        Me.cboBuildingName.AlwaysActive = False
        Me.cboBuildingName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuildingName.DropDownWidth = 150
        Me.cboBuildingName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBuildingName, "cboBuildingName")
        Me.cboBuildingName.Name = "cboBuildingName"
        '
        'lblBuildingName
        '
        resources.ApplyResources(Me.lblBuildingName, "lblBuildingName")
        Me.lblBuildingName.Name = "lblBuildingName"
        Me.lblBuildingName.Values.Text = resources.GetString("lblBuildingName.Values.Text")
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Values.Text = resources.GetString("btnPrint.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'tbGuestLedger
        '
        Me.tbGuestLedger.AllowTabFocus = False
        Me.tbGuestLedger.Bar.ItemSizing = ComponentFactory.Krypton.Navigator.BarItemSizing.SameWidthAndHeight
        Me.tbGuestLedger.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.StandardProfile
        Me.tbGuestLedger.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tbGuestLedger.Button.CloseButtonShortcut = CType(resources.GetObject("tbGuestLedger.Button.CloseButtonShortcut"), System.Windows.Forms.Keys)
        Me.tbGuestLedger.Button.ContextButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tbGuestLedger.Button.ContextButtonShortcut = CType(resources.GetObject("tbGuestLedger.Button.ContextButtonShortcut"), System.Windows.Forms.Keys)
        resources.ApplyResources(Me.tbGuestLedger, "tbGuestLedger")
        Me.tbGuestLedger.Name = "tbGuestLedger"
        Me.tbGuestLedger.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tbpInHouseGuest, Me.tbpToChkOut, Me.tbpCheckedOut, Me.tbpRes, Me.tbpBooking})
        Me.tbGuestLedger.SelectedIndex = 0
        Me.tbGuestLedger.StateCommon.Panel.Color1 = System.Drawing.Color.White
        Me.tbGuestLedger.StateSelected.Tab.Content.ShortText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'tbpInHouseGuest
        '
        Me.tbpInHouseGuest.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpInHouseGuest.Controls.Add(Me.grpInHouse)
        Me.tbpInHouseGuest.Flags = 65534
        Me.tbpInHouseGuest.LastVisibleSet = True
        Me.tbpInHouseGuest.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpInHouseGuest.Name = "tbpInHouseGuest"
        resources.ApplyResources(Me.tbpInHouseGuest, "tbpInHouseGuest")
        Me.tbpInHouseGuest.UniqueName = "28948CC341754B6561A9A392E1DCAB49"
        '
        'grpInHouse
        '
        resources.ApplyResources(Me.grpInHouse, "grpInHouse")
        Me.grpInHouse.Name = "grpInHouse"
        '
        'grpInHouse.Panel
        '
        Me.grpInHouse.Panel.Controls.Add(Me.dgInHouse)
        '
        'dgInHouse
        '
        Me.dgInHouse.AllowUserToAddRows = False
        Me.dgInHouse.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgInHouse, "dgInHouse")
        Me.dgInHouse.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgInHouse.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgInHouse.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgInHouse.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgInHouse.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgInHouse.HideOuterBorders = True
        Me.dgInHouse.Name = "dgInHouse"
        Me.dgInHouse.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgInHouse.StandardTab = True
        Me.dgInHouse.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'tbpToChkOut
        '
        Me.tbpToChkOut.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpToChkOut.Controls.Add(Me.grpToChkOut)
        Me.tbpToChkOut.Flags = 65534
        Me.tbpToChkOut.LastVisibleSet = True
        Me.tbpToChkOut.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpToChkOut.Name = "tbpToChkOut"
        resources.ApplyResources(Me.tbpToChkOut, "tbpToChkOut")
        Me.tbpToChkOut.UniqueName = "0C59C079A9C54CB840C1055F3ADF9D60"
        '
        'grpToChkOut
        '
        resources.ApplyResources(Me.grpToChkOut, "grpToChkOut")
        Me.grpToChkOut.Name = "grpToChkOut"
        '
        'grpToChkOut.Panel
        '
        Me.grpToChkOut.Panel.Controls.Add(Me.dgToChkOut)
        '
        'dgToChkOut
        '
        Me.dgToChkOut.AllowUserToAddRows = False
        Me.dgToChkOut.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgToChkOut, "dgToChkOut")
        Me.dgToChkOut.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgToChkOut.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgToChkOut.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgToChkOut.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgToChkOut.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgToChkOut.HideOuterBorders = True
        Me.dgToChkOut.Name = "dgToChkOut"
        Me.dgToChkOut.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgToChkOut.StandardTab = True
        Me.dgToChkOut.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'tbpCheckedOut
        '
        Me.tbpCheckedOut.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpCheckedOut.Controls.Add(Me.grpCheckedOut)
        Me.tbpCheckedOut.Flags = 65534
        Me.tbpCheckedOut.LastVisibleSet = True
        Me.tbpCheckedOut.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpCheckedOut.Name = "tbpCheckedOut"
        resources.ApplyResources(Me.tbpCheckedOut, "tbpCheckedOut")
        Me.tbpCheckedOut.UniqueName = "670C7149F4C94B1C0D4C9B7D454B5387"
        '
        'grpCheckedOut
        '
        resources.ApplyResources(Me.grpCheckedOut, "grpCheckedOut")
        Me.grpCheckedOut.Name = "grpCheckedOut"
        '
        'grpCheckedOut.Panel
        '
        Me.grpCheckedOut.Panel.Controls.Add(Me.dgCheckedOut)
        '
        'dgCheckedOut
        '
        Me.dgCheckedOut.AllowUserToAddRows = False
        Me.dgCheckedOut.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgCheckedOut, "dgCheckedOut")
        Me.dgCheckedOut.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgCheckedOut.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgCheckedOut.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgCheckedOut.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgCheckedOut.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgCheckedOut.HideOuterBorders = True
        Me.dgCheckedOut.Name = "dgCheckedOut"
        Me.dgCheckedOut.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgCheckedOut.StandardTab = True
        Me.dgCheckedOut.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'tbpRes
        '
        Me.tbpRes.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpRes.Controls.Add(Me.grpRes)
        Me.tbpRes.Flags = 65534
        Me.tbpRes.LastVisibleSet = True
        Me.tbpRes.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpRes.Name = "tbpRes"
        resources.ApplyResources(Me.tbpRes, "tbpRes")
        Me.tbpRes.UniqueName = "D286C696F1CE41DE77FE30ED6B8DE544"
        '
        'grpRes
        '
        resources.ApplyResources(Me.grpRes, "grpRes")
        Me.grpRes.Name = "grpRes"
        '
        'grpRes.Panel
        '
        Me.grpRes.Panel.Controls.Add(Me.dgRes)
        '
        'dgRes
        '
        Me.dgRes.AllowUserToAddRows = False
        Me.dgRes.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgRes, "dgRes")
        Me.dgRes.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgRes.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgRes.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgRes.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgRes.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgRes.HideOuterBorders = True
        Me.dgRes.Name = "dgRes"
        Me.dgRes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgRes.StandardTab = True
        Me.dgRes.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'tbpBooking
        '
        Me.tbpBooking.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpBooking.Controls.Add(Me.grpBooking)
        Me.tbpBooking.Flags = 65534
        Me.tbpBooking.LastVisibleSet = True
        Me.tbpBooking.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpBooking.Name = "tbpBooking"
        resources.ApplyResources(Me.tbpBooking, "tbpBooking")
        Me.tbpBooking.UniqueName = "1410D20757D045465D6B5EB66AED27AF"
        '
        'grpBooking
        '
        resources.ApplyResources(Me.grpBooking, "grpBooking")
        Me.grpBooking.Name = "grpBooking"
        '
        'grpBooking.Panel
        '
        Me.grpBooking.Panel.Controls.Add(Me.dgBooking)
        '
        'dgBooking
        '
        Me.dgBooking.AllowUserToAddRows = False
        Me.dgBooking.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgBooking, "dgBooking")
        Me.dgBooking.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgBooking.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgBooking.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgBooking.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgBooking.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgBooking.HideOuterBorders = True
        Me.dgBooking.Name = "dgBooking"
        Me.dgBooking.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgBooking.StandardTab = True
        Me.dgBooking.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'inhoseguest
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.tbGuestLedger)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "inhoseguest"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.cboBuildingName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbGuestLedger, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbGuestLedger.ResumeLayout(False)
        CType(Me.tbpInHouseGuest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpInHouseGuest.ResumeLayout(False)
        CType(Me.grpInHouse.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpInHouse.Panel.ResumeLayout(False)
        CType(Me.grpInHouse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpInHouse.ResumeLayout(False)
        CType(Me.dgInHouse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbpToChkOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpToChkOut.ResumeLayout(False)
        CType(Me.grpToChkOut.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpToChkOut.Panel.ResumeLayout(False)
        CType(Me.grpToChkOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpToChkOut.ResumeLayout(False)
        CType(Me.dgToChkOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbpCheckedOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpCheckedOut.ResumeLayout(False)
        CType(Me.grpCheckedOut.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCheckedOut.Panel.ResumeLayout(False)
        CType(Me.grpCheckedOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCheckedOut.ResumeLayout(False)
        CType(Me.dgCheckedOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbpRes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpRes.ResumeLayout(False)
        CType(Me.grpRes.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpRes.Panel.ResumeLayout(False)
        CType(Me.grpRes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpRes.ResumeLayout(False)
        CType(Me.dgRes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbpBooking, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpBooking.ResumeLayout(False)
        CType(Me.grpBooking.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBooking.Panel.ResumeLayout(False)
        CType(Me.grpBooking, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBooking.ResumeLayout(False)
        CType(Me.dgBooking, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents tbGuestLedger As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents tbpInHouseGuest As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents tbpToChkOut As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents tbpCheckedOut As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents tbpRes As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents tbpBooking As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents dgInHouse As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents dgToChkOut As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents dgCheckedOut As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents dgRes As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents dgBooking As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents cboBuildingName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblBuildingName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents grpInHouse As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents grpToChkOut As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents grpCheckedOut As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents grpRes As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents grpBooking As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnPreview As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblNote As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
