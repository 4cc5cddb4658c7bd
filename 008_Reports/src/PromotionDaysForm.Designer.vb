<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PromotionDaysForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal e As Boolean)
        If e AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(e)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PromotionDaysForm))
        Me.hgUnitType = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.chkAllUnitType = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgUnitType = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.hgPromo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.chkAllPromo = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgPromo = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnUpdate = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnUpdateAndClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.hgDays = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnSelectAllDays = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.chkSunday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkMonDay = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkTuesDay = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkWednesday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkThrusday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkFriday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkSaturday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.hgValue = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtPromoValue = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkPromoValue = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.lblPromoValue = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hgDateMonth = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnToday = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnThisWeek = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnNextWeek = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnThisWeekEnd = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnNextWeekEnd = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnThisMonth = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnCalendarYear = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnCurrentDateYear = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.dtpFromDate = New System.Windows.Forms.DateTimePicker
        Me.dtpToDate = New System.Windows.Forms.DateTimePicker
        Me.lblFromDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblToDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        CType(Me.hgUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgUnitType.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgUnitType.Panel.SuspendLayout()
        Me.hgUnitType.SuspendLayout()
        CType(Me.dgUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgPromo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgPromo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgPromo.Panel.SuspendLayout()
        Me.hgPromo.SuspendLayout()
        CType(Me.dgPromo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        CType(Me.hgDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDays.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgDays.Panel.SuspendLayout()
        Me.hgDays.SuspendLayout()
        CType(Me.hgValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgValue.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgValue.Panel.SuspendLayout()
        Me.hgValue.SuspendLayout()
        CType(Me.hgDateMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDateMonth.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgDateMonth.Panel.SuspendLayout()
        Me.hgDateMonth.SuspendLayout()
        Me.SuspendLayout()
        '
        'hgUnitType
        '
        resources.ApplyResources(Me.hgUnitType, "hgUnitType")
        Me.hgUnitType.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgUnitType.HeaderVisiblePrimary = False
        Me.hgUnitType.HeaderVisibleSecondary = False
        Me.hgUnitType.Name = "hgUnitType"
        '
        'hgUnitType.Panel
        '
        Me.hgUnitType.Panel.Controls.Add(Me.chkAllUnitType)
        Me.hgUnitType.Panel.Controls.Add(Me.dgUnitType)
        Me.hgUnitType.StateCommon.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgUnitType.StateCommon.HeaderPrimary.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgUnitType.ValuesPrimary.Heading = resources.GetString("hgUnitType.ValuesPrimary.Heading")
        Me.hgUnitType.ValuesPrimary.Image = Nothing
        '
        'chkAllUnitType
        '
        resources.ApplyResources(Me.chkAllUnitType, "chkAllUnitType")
        Me.chkAllUnitType.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAllUnitType.Name = "chkAllUnitType"
        Me.chkAllUnitType.Values.Text = resources.GetString("chkAllUnitType.Values.Text")
        '
        'dgUnitType
        '
        Me.dgUnitType.AllowUserToAddRows = False
        Me.dgUnitType.AllowUserToDeleteRows = False
        Me.dgUnitType.AllowUserToOrderColumns = True
        Me.dgUnitType.AllowUserToResizeRows = False
        Me.dgUnitType.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        resources.ApplyResources(Me.dgUnitType, "dgUnitType")
        Me.dgUnitType.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgUnitType.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgUnitType.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnitType.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnitType.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnitType.HideOuterBorders = True
        Me.dgUnitType.Name = "dgUnitType"
        Me.dgUnitType.RowHeadersVisible = False
        Me.dgUnitType.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgUnitType.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgUnitType.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgUnitType.StateCommon.BackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        '
        'hgPromo
        '
        resources.ApplyResources(Me.hgPromo, "hgPromo")
        Me.hgPromo.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgPromo.HeaderVisiblePrimary = False
        Me.hgPromo.HeaderVisibleSecondary = False
        Me.hgPromo.Name = "hgPromo"
        '
        'hgPromo.Panel
        '
        Me.hgPromo.Panel.Controls.Add(Me.chkAllPromo)
        Me.hgPromo.Panel.Controls.Add(Me.dgPromo)
        Me.hgPromo.ValuesPrimary.Heading = resources.GetString("hgPromo.ValuesPrimary.Heading")
        Me.hgPromo.ValuesPrimary.Image = Nothing
        '
        'chkAllPromo
        '
        resources.ApplyResources(Me.chkAllPromo, "chkAllPromo")
        Me.chkAllPromo.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAllPromo.Name = "chkAllPromo"
        Me.chkAllPromo.Values.Text = resources.GetString("chkAllPromo.Values.Text")
        '
        'dgPromo
        '
        Me.dgPromo.AllowUserToAddRows = False
        Me.dgPromo.AllowUserToDeleteRows = False
        Me.dgPromo.AllowUserToOrderColumns = True
        Me.dgPromo.AllowUserToResizeRows = False
        Me.dgPromo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        resources.ApplyResources(Me.dgPromo, "dgPromo")
        Me.dgPromo.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgPromo.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgPromo.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgPromo.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgPromo.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgPromo.HideOuterBorders = True
        Me.dgPromo.Name = "dgPromo"
        Me.dgPromo.RowHeadersVisible = False
        Me.dgPromo.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgPromo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgPromo.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgPromo.StateCommon.BackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        '
        'gbButton
        '
        resources.ApplyResources(Me.gbButton, "gbButton")
        Me.gbButton.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButton.Name = "gbButton"
        '
        'gbButton.Panel
        '
        Me.gbButton.Panel.Controls.Add(Me.btnUpdate)
        Me.gbButton.Panel.Controls.Add(Me.btnUpdateAndClose)
        Me.gbButton.Panel.Controls.Add(Me.btnClose)
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Values.Text = resources.GetString("btnUpdate.Values.Text")
        '
        'btnUpdateAndClose
        '
        resources.ApplyResources(Me.btnUpdateAndClose, "btnUpdateAndClose")
        Me.btnUpdateAndClose.Name = "btnUpdateAndClose"
        Me.btnUpdateAndClose.Values.Text = resources.GetString("btnUpdateAndClose.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'hgDays
        '
        Me.hgDays.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnSelectAllDays})
        resources.ApplyResources(Me.hgDays, "hgDays")
        Me.hgDays.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgDays.HeaderVisibleSecondary = False
        Me.hgDays.Name = "hgDays"
        '
        'hgDays.Panel
        '
        Me.hgDays.Panel.Controls.Add(Me.chkSunday)
        Me.hgDays.Panel.Controls.Add(Me.chkMonDay)
        Me.hgDays.Panel.Controls.Add(Me.chkTuesDay)
        Me.hgDays.Panel.Controls.Add(Me.chkWednesday)
        Me.hgDays.Panel.Controls.Add(Me.chkThrusday)
        Me.hgDays.Panel.Controls.Add(Me.chkFriday)
        Me.hgDays.Panel.Controls.Add(Me.chkSaturday)
        Me.hgDays.ValuesPrimary.Heading = resources.GetString("hgDays.ValuesPrimary.Heading")
        Me.hgDays.ValuesPrimary.Image = Nothing
        '
        'btnSelectAllDays
        '
        resources.ApplyResources(Me.btnSelectAllDays, "btnSelectAllDays")
        Me.btnSelectAllDays.UniqueName = "A6447374366749FDA3C1A1390B1CDFC2"
        '
        'chkSunday
        '
        Me.chkSunday.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkSunday, "chkSunday")
        Me.chkSunday.Name = "chkSunday"
        Me.chkSunday.Values.Text = resources.GetString("chkSunday.Values.Text")
        '
        'chkMonDay
        '
        Me.chkMonDay.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkMonDay, "chkMonDay")
        Me.chkMonDay.Name = "chkMonDay"
        Me.chkMonDay.Values.Text = resources.GetString("chkMonDay.Values.Text")
        '
        'chkTuesDay
        '
        Me.chkTuesDay.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkTuesDay, "chkTuesDay")
        Me.chkTuesDay.Name = "chkTuesDay"
        Me.chkTuesDay.Values.Text = resources.GetString("chkTuesDay.Values.Text")
        '
        'chkWednesday
        '
        Me.chkWednesday.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkWednesday, "chkWednesday")
        Me.chkWednesday.Name = "chkWednesday"
        Me.chkWednesday.Values.Text = resources.GetString("chkWednesday.Values.Text")
        '
        'chkThrusday
        '
        Me.chkThrusday.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkThrusday, "chkThrusday")
        Me.chkThrusday.Name = "chkThrusday"
        Me.chkThrusday.Values.Text = resources.GetString("chkThrusday.Values.Text")
        '
        'chkFriday
        '
        Me.chkFriday.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkFriday, "chkFriday")
        Me.chkFriday.Name = "chkFriday"
        Me.chkFriday.Values.Text = resources.GetString("chkFriday.Values.Text")
        '
        'chkSaturday
        '
        Me.chkSaturday.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkSaturday, "chkSaturday")
        Me.chkSaturday.Name = "chkSaturday"
        Me.chkSaturday.StateNormal.LongText.Color1 = System.Drawing.Color.Red
        Me.chkSaturday.Values.Text = resources.GetString("chkSaturday.Values.Text")
        '
        'hgValue
        '
        resources.ApplyResources(Me.hgValue, "hgValue")
        Me.hgValue.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgValue.HeaderVisibleSecondary = False
        Me.hgValue.Name = "hgValue"
        '
        'hgValue.Panel
        '
        Me.hgValue.Panel.Controls.Add(Me.txtPromoValue)
        Me.hgValue.Panel.Controls.Add(Me.chkPromoValue)
        Me.hgValue.Panel.Controls.Add(Me.lblPromoValue)
        Me.hgValue.StateCommon.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgValue.StateCommon.HeaderPrimary.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgValue.ValuesPrimary.Heading = resources.GetString("hgValue.ValuesPrimary.Heading")
        Me.hgValue.ValuesPrimary.Image = Nothing
        '
        'txtPromoValue
        '
        Me.txtPromoValue.AlwaysActive = False
        Me.txtPromoValue.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPromoValue, "txtPromoValue")
        Me.txtPromoValue.Name = "txtPromoValue"
        '
        'chkPromoValue
        '
        Me.chkPromoValue.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPromoValue, "chkPromoValue")
        Me.chkPromoValue.Name = "chkPromoValue"
        Me.chkPromoValue.Values.Text = resources.GetString("chkPromoValue.Values.Text")
        '
        'lblPromoValue
        '
        resources.ApplyResources(Me.lblPromoValue, "lblPromoValue")
        Me.lblPromoValue.Name = "lblPromoValue"
        Me.lblPromoValue.Values.Text = resources.GetString("lblPromoValue.Values.Text")
        '
        'hgDateMonth
        '
        Me.hgDateMonth.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnToday, Me.btnThisWeek, Me.btnNextWeek, Me.btnThisWeekEnd, Me.btnNextWeekEnd, Me.btnThisMonth, Me.btnCalendarYear, Me.btnCurrentDateYear})
        resources.ApplyResources(Me.hgDateMonth, "hgDateMonth")
        Me.hgDateMonth.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgDateMonth.HeaderVisibleSecondary = False
        Me.hgDateMonth.Name = "hgDateMonth"
        '
        'hgDateMonth.Panel
        '
        Me.hgDateMonth.Panel.Controls.Add(Me.dtpFromDate)
        Me.hgDateMonth.Panel.Controls.Add(Me.dtpToDate)
        Me.hgDateMonth.Panel.Controls.Add(Me.lblFromDate)
        Me.hgDateMonth.Panel.Controls.Add(Me.lblToDate)
        Me.hgDateMonth.StateCommon.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgDateMonth.ValuesPrimary.Heading = resources.GetString("hgDateMonth.ValuesPrimary.Heading")
        Me.hgDateMonth.ValuesPrimary.Image = Nothing
        '
        'btnToday
        '
        resources.ApplyResources(Me.btnToday, "btnToday")
        Me.btnToday.UniqueName = "09EE47707F2F4654WEWEA19C5BB0C919"
        '
        'btnThisWeek
        '
        resources.ApplyResources(Me.btnThisWeek, "btnThisWeek")
        Me.btnThisWeek.UniqueName = "2B8CD3DBC5694D376E720D052B58DCC4"
        '
        'btnNextWeek
        '
        resources.ApplyResources(Me.btnNextWeek, "btnNextWeek")
        Me.btnNextWeek.UniqueName = "CDBFD0F16E5D47419DE019A7FB97ECB6"
        '
        'btnThisWeekEnd
        '
        resources.ApplyResources(Me.btnThisWeekEnd, "btnThisWeekEnd")
        Me.btnThisWeekEnd.UniqueName = "9899D9E030A74EC61C526CB11D73D7B9"
        '
        'btnNextWeekEnd
        '
        resources.ApplyResources(Me.btnNextWeekEnd, "btnNextWeekEnd")
        Me.btnNextWeekEnd.UniqueName = "2C4E100568EA451D69DD134FD4AF2E3A"
        '
        'btnThisMonth
        '
        resources.ApplyResources(Me.btnThisMonth, "btnThisMonth")
        Me.btnThisMonth.UniqueName = "12424A4D1EF54FAC69F12B7307C16EB9"
        '
        'btnCalendarYear
        '
        resources.ApplyResources(Me.btnCalendarYear, "btnCalendarYear")
        Me.btnCalendarYear.UniqueName = "91BF25C31E0F45478AC13FC6D3DE1AB6"
        '
        'btnCurrentDateYear
        '
        resources.ApplyResources(Me.btnCurrentDateYear, "btnCurrentDateYear")
        Me.btnCurrentDateYear.UniqueName = "A3676A01C959481F3D1CE36E94A7A8E6"
        '
        'dtpFromDate
        '
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpFromDate, "dtpFromDate")
        Me.dtpFromDate.Name = "dtpFromDate"
        '
        'dtpToDate
        '
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpToDate, "dtpToDate")
        Me.dtpToDate.Name = "dtpToDate"
        '
        'lblFromDate
        '
        resources.ApplyResources(Me.lblFromDate, "lblFromDate")
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.Values.Text = resources.GetString("lblFromDate.Values.Text")
        '
        'lblToDate
        '
        resources.ApplyResources(Me.lblToDate, "lblToDate")
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Values.Text = resources.GetString("lblToDate.Values.Text")
        '
        'PromotionDaysForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.hgPromo)
        Me.Controls.Add(Me.hgUnitType)
        Me.Controls.Add(Me.hgValue)
        Me.Controls.Add(Me.hgDateMonth)
        Me.Controls.Add(Me.hgDays)
        Me.Controls.Add(Me.gbButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PromotionDaysForm"
        CType(Me.hgUnitType.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitType.Panel.ResumeLayout(False)
        CType(Me.hgUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitType.ResumeLayout(False)
        CType(Me.dgUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgPromo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgPromo.Panel.ResumeLayout(False)
        CType(Me.hgPromo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgPromo.ResumeLayout(False)
        CType(Me.dgPromo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        CType(Me.hgDays.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDays.Panel.ResumeLayout(False)
        Me.hgDays.Panel.PerformLayout()
        CType(Me.hgDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDays.ResumeLayout(False)
        CType(Me.hgValue.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgValue.Panel.ResumeLayout(False)
        Me.hgValue.Panel.PerformLayout()
        CType(Me.hgValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgValue.ResumeLayout(False)
        CType(Me.hgDateMonth.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDateMonth.Panel.ResumeLayout(False)
        Me.hgDateMonth.Panel.PerformLayout()
        CType(Me.hgDateMonth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDateMonth.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents hgUnitType As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents hgPromo As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnUpdateAndClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnUpdate As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dgUnitType As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents hgDays As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgPromo As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents chkSunday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkMonDay As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkTuesDay As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkWednesday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkThrusday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkFriday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkSaturday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkPromoValue As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents hgDateMonth As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnToday As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnThisWeek As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnNextWeek As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnThisWeekEnd As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnNextWeekEnd As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnThisMonth As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnCalendarYear As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnCurrentDateYear As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents lblFromDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblToDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblPromoValue As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents hgValue As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnSelectAllDays As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents dtpFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkAllUnitType As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkAllPromo As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtPromoValue As ComponentFactory.Krypton.Toolkit.KryptonTextBox

End Class
