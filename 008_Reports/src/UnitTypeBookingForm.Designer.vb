<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnitTypeBookingForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnitTypeBookingForm))
        Me.KryptonPanel = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.hgBottom = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.nvUnpostedBookings = New ComponentFactory.Krypton.Navigator.KryptonNavigator
        Me.tbpBookingWithUnitType = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.tbpBookingWithoutUnitType = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.dgListWithout = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboUnitType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.dtpToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.btnFind = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.dtpFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.chkDate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.lblUnitTypeID = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnUpdateUnitType = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.chkShowAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnPost = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgWakeupCall = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        CType(Me.KryptonPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPanel.SuspendLayout()
        CType(Me.hgBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgBottom.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgBottom.Panel.SuspendLayout()
        Me.hgBottom.SuspendLayout()
        CType(Me.nvUnpostedBookings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.nvUnpostedBookings.SuspendLayout()
        CType(Me.tbpBookingWithUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpBookingWithUnitType.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbpBookingWithoutUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpBookingWithoutUnitType.SuspendLayout()
        CType(Me.dgListWithout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.dgWakeupCall, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KryptonPanel
        '
        Me.KryptonPanel.Controls.Add(Me.hgBottom)
        Me.KryptonPanel.Controls.Add(Me.gbTop)
        Me.KryptonPanel.Controls.Add(Me.gbButtons)
        resources.ApplyResources(Me.KryptonPanel, "KryptonPanel")
        Me.KryptonPanel.Name = "KryptonPanel"
        '
        'hgBottom
        '
        resources.ApplyResources(Me.hgBottom, "hgBottom")
        Me.hgBottom.HeaderVisiblePrimary = False
        Me.hgBottom.Name = "hgBottom"
        '
        'hgBottom.Panel
        '
        Me.hgBottom.Panel.Controls.Add(Me.nvUnpostedBookings)
        Me.hgBottom.StateCommon.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgBottom.ValuesPrimary.Image = Nothing
        Me.hgBottom.ValuesSecondary.Heading = resources.GetString("hgBottom.ValuesSecondary.Heading")
        '
        'nvUnpostedBookings
        '
        Me.nvUnpostedBookings.AllowTabFocus = False
        Me.nvUnpostedBookings.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.StandardProfile
        Me.nvUnpostedBookings.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.nvUnpostedBookings.Button.CloseButtonShortcut = CType(resources.GetObject("nvUnpostedBookings.Button.CloseButtonShortcut"), System.Windows.Forms.Keys)
        Me.nvUnpostedBookings.Button.ContextButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.nvUnpostedBookings.Button.ContextButtonShortcut = CType(resources.GetObject("nvUnpostedBookings.Button.ContextButtonShortcut"), System.Windows.Forms.Keys)
        resources.ApplyResources(Me.nvUnpostedBookings, "nvUnpostedBookings")
        Me.nvUnpostedBookings.Name = "nvUnpostedBookings"
        Me.nvUnpostedBookings.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tbpBookingWithUnitType, Me.tbpBookingWithoutUnitType})
        Me.nvUnpostedBookings.SelectedIndex = 0
        Me.nvUnpostedBookings.StateCommon.Panel.Color1 = System.Drawing.Color.White
        Me.nvUnpostedBookings.StateSelected.Tab.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'tbpBookingWithUnitType
        '
        Me.tbpBookingWithUnitType.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpBookingWithUnitType.Controls.Add(Me.dgList)
        Me.tbpBookingWithUnitType.Flags = 65534
        Me.tbpBookingWithUnitType.LastVisibleSet = True
        Me.tbpBookingWithUnitType.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpBookingWithUnitType.Name = "tbpBookingWithUnitType"
        resources.ApplyResources(Me.tbpBookingWithUnitType, "tbpBookingWithUnitType")
        Me.tbpBookingWithUnitType.UniqueName = "7f2fe162eaa141d7b9cef81a064fd404"
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgList, "dgList")
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.Name = "dgList"
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StandardTab = True
        Me.dgList.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgList.StateCommon.BackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        '
        'tbpBookingWithoutUnitType
        '
        Me.tbpBookingWithoutUnitType.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpBookingWithoutUnitType.Controls.Add(Me.dgListWithout)
        Me.tbpBookingWithoutUnitType.Flags = 65534
        Me.tbpBookingWithoutUnitType.LastVisibleSet = True
        Me.tbpBookingWithoutUnitType.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpBookingWithoutUnitType.Name = "tbpBookingWithoutUnitType"
        resources.ApplyResources(Me.tbpBookingWithoutUnitType, "tbpBookingWithoutUnitType")
        Me.tbpBookingWithoutUnitType.UniqueName = "0e881b6312be420c88305ffea588f81d"
        '
        'dgListWithout
        '
        Me.dgListWithout.AllowUserToAddRows = False
        Me.dgListWithout.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgListWithout, "dgListWithout")
        Me.dgListWithout.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgListWithout.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgListWithout.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgListWithout.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgListWithout.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgListWithout.Name = "dgListWithout"
        Me.dgListWithout.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgListWithout.StandardTab = True
        Me.dgListWithout.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgListWithout.StateCommon.BackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        '
        'gbTop
        '
        resources.ApplyResources(Me.gbTop, "gbTop")
        Me.gbTop.HeaderVisibleSecondary = False
        Me.gbTop.Name = "gbTop"
        '
        'gbTop.Panel
        '
        Me.gbTop.Panel.Controls.Add(Me.cboUnitType)
        Me.gbTop.Panel.Controls.Add(Me.dtpToDate)
        Me.gbTop.Panel.Controls.Add(Me.btnFind)
        Me.gbTop.Panel.Controls.Add(Me.dtpFromDate)
        Me.gbTop.Panel.Controls.Add(Me.chkDate)
        Me.gbTop.Panel.Controls.Add(Me.lblUnitTypeID)
        Me.gbTop.Panel.Controls.Add(Me.KryptonLabel1)
        Me.gbTop.StateCommon.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.gbTop.StateNormal.HeaderPrimary.Content.LongText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.gbTop.ValuesPrimary.Heading = resources.GetString("gbTop.ValuesPrimary.Heading")
        Me.gbTop.ValuesPrimary.Image = Nothing
        '
        'cboUnitType
        '
        Me.cboUnitType.AlwaysActive = False
        Me.cboUnitType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboUnitType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboUnitType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitType.DropDownWidth = 56
        Me.cboUnitType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnitType, "cboUnitType")
        Me.cboUnitType.Name = "cboUnitType"
        '
        'dtpToDate
        '
        Me.dtpToDate.AlwaysActive = False
        Me.dtpToDate.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpToDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpToDate, "dtpToDate")
        Me.dtpToDate.Name = "dtpToDate"
        '
        'btnFind
        '
        resources.ApplyResources(Me.btnFind, "btnFind")
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Values.Text = resources.GetString("btnFind.Values.Text")
        '
        'dtpFromDate
        '
        Me.dtpFromDate.AlwaysActive = False
        Me.dtpFromDate.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFromDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpFromDate, "dtpFromDate")
        Me.dtpFromDate.Name = "dtpFromDate"
        '
        'chkDate
        '
        resources.ApplyResources(Me.chkDate, "chkDate")
        Me.chkDate.Name = "chkDate"
        Me.chkDate.Values.Text = resources.GetString("chkDate.Values.Text")
        '
        'lblUnitTypeID
        '
        resources.ApplyResources(Me.lblUnitTypeID, "lblUnitTypeID")
        Me.lblUnitTypeID.Name = "lblUnitTypeID"
        Me.lblUnitTypeID.Values.Text = resources.GetString("lblUnitTypeID.Values.Text")
        '
        'KryptonLabel1
        '
        resources.ApplyResources(Me.KryptonLabel1, "KryptonLabel1")
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.Values.Text = resources.GetString("KryptonLabel1.Values.Text")
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.FormMain
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.gbButtons.Panel.Controls.Add(Me.btnDelete)
        Me.gbButtons.Panel.Controls.Add(Me.btnUpdateUnitType)
        Me.gbButtons.Panel.Controls.Add(Me.chkShowAll)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnPost)
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Values.Text = resources.GetString("btnDelete.Values.Text")
        '
        'btnUpdateUnitType
        '
        resources.ApplyResources(Me.btnUpdateUnitType, "btnUpdateUnitType")
        Me.btnUpdateUnitType.Name = "btnUpdateUnitType"
        Me.btnUpdateUnitType.Values.Text = resources.GetString("btnUpdateUnitType.Values.Text")
        '
        'chkShowAll
        '
        resources.ApplyResources(Me.chkShowAll, "chkShowAll")
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Values.Text = resources.GetString("chkShowAll.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'btnPost
        '
        resources.ApplyResources(Me.btnPost, "btnPost")
        Me.btnPost.Name = "btnPost"
        Me.btnPost.Values.Text = resources.GetString("btnPost.Values.Text")
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Values.Text = Nothing
        '
        'dgWakeupCall
        '
        Me.dgWakeupCall.AllowUserToAddRows = False
        Me.dgWakeupCall.AllowUserToDeleteRows = False
        Me.dgWakeupCall.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgWakeupCall.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgWakeupCall.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgWakeupCall.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgWakeupCall.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgWakeupCall.HideOuterBorders = True
        resources.ApplyResources(Me.dgWakeupCall, "dgWakeupCall")
        Me.dgWakeupCall.Name = "dgWakeupCall"
        Me.dgWakeupCall.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgWakeupCall.StandardTab = True
        Me.dgWakeupCall.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'UnitTypeBookingForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.KryptonPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UnitTypeBookingForm"
        Me.ShowInTaskbar = False
        CType(Me.KryptonPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPanel.ResumeLayout(False)
        CType(Me.hgBottom.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBottom.Panel.ResumeLayout(False)
        CType(Me.hgBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBottom.ResumeLayout(False)
        CType(Me.nvUnpostedBookings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.nvUnpostedBookings.ResumeLayout(False)
        CType(Me.tbpBookingWithUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpBookingWithUnitType.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbpBookingWithoutUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpBookingWithoutUnitType.ResumeLayout(False)
        CType(Me.dgListWithout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(False)
        Me.gbTop.Panel.PerformLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.ResumeLayout(False)
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.dgWakeupCall, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents KryptonPanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dtpToDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents KryptonLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboUnitType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblUnitTypeID As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpFromDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents btnFind As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgBottom As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnPost As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dgWakeupCall As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents chkDate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkShowAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents nvUnpostedBookings As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents tbpBookingWithUnitType As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents tbpBookingWithoutUnitType As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents dgListWithout As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents btnUpdateUnitType As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton

End Class
