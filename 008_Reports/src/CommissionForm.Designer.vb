Imports Resources2

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommissionForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CommissionForm))
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.hgMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.hgSummary = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnIsPrepaidRent = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnIsTaxExempt = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.lblcreditInfo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDesign = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblContact = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDesc = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hgList = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnApplyBusinessSourceRate = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.hgCommission = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnCommissionApply = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.txtPercentageSalesTax = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.ButtonSpecAny4 = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.txtPercentageOccupancyTax = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.ButtonSpecAny2 = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.dtpDueDate = New System.Windows.Forms.DateTimePicker
        Me.cboCommissionOn = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtPercentageOnOtherCharge = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.ButtonSpecAny3 = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.lblCommissionAmt = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtCommissionAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtPercentageOnRent = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.ButtonSpecAny1 = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.lblPercentageOnOtherCharge = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblPercentagesalestax = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblPercentageOcupancyTax = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblPercentageRent = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblcommissionDueDays = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCommissionOn = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hgBusinessSource = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.grid = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgBusinessSource = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnOk = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMain.Panel.SuspendLayout()
        Me.hgMain.SuspendLayout()
        CType(Me.hgSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgSummary.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgSummary.Panel.SuspendLayout()
        Me.hgSummary.SuspendLayout()
        CType(Me.hgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgList.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgList.Panel.SuspendLayout()
        Me.hgList.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCommission, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCommission.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgCommission.Panel.SuspendLayout()
        Me.hgCommission.SuspendLayout()
        CType(Me.cboCommissionOn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgBusinessSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgBusinessSource.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgBusinessSource.Panel.SuspendLayout()
        Me.hgBusinessSource.SuspendLayout()
        CType(Me.grid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgBusinessSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'hgMain
        '
        resources.ApplyResources(Me.hgMain, StringTable.GetString2(123816))
        Me.hgMain.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgMain.HeaderVisiblePrimary = False
        Me.hgMain.HeaderVisibleSecondary = False
        Me.hgMain.Name = StringTable.GetString2(123820)
        '
        'hgMain.Panel
        '
        Me.hgMain.Panel.Controls.Add(Me.hgSummary)
        Me.hgMain.Panel.Controls.Add(Me.hgList)
        Me.hgMain.Panel.Controls.Add(Me.hgCommission)
        Me.hgMain.Panel.Controls.Add(Me.hgBusinessSource)
        Me.hgMain.ValuesPrimary.Heading = resources.GetString(StringTable.GetString2(123824))
        Me.hgMain.ValuesPrimary.Image = Nothing
        '
        'hgSummary
        '
        Me.hgSummary.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnIsPrepaidRent, Me.btnIsTaxExempt})
        resources.ApplyResources(Me.hgSummary, StringTable.GetString2(123828))
        Me.hgSummary.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgSummary.HeaderVisibleSecondary = False
        Me.hgSummary.Name = StringTable.GetString2(123832)
        '
        'hgSummary.Panel
        '
        Me.hgSummary.Panel.Controls.Add(Me.lblcreditInfo)
        Me.hgSummary.Panel.Controls.Add(Me.lblDesign)
        Me.hgSummary.Panel.Controls.Add(Me.lblContact)
        Me.hgSummary.Panel.Controls.Add(Me.lblDesc)
        Me.hgSummary.ValuesPrimary.Heading = resources.GetString(StringTable.GetString2(123836))
        Me.hgSummary.ValuesPrimary.Image = Nothing
        '
        'btnIsPrepaidRent
        '
        resources.ApplyResources(Me.btnIsPrepaidRent, StringTable.GetString2(123840))
        Me.btnIsPrepaidRent.UniqueName = StringTable.GetString2(123844)
        '
        'btnIsTaxExempt
        '
        resources.ApplyResources(Me.btnIsTaxExempt, StringTable.GetString2(123848))
        Me.btnIsTaxExempt.UniqueName = StringTable.GetString2(123852)
        '
        'lblcreditInfo
        '
        resources.ApplyResources(Me.lblcreditInfo, StringTable.GetString2(123856))
        Me.lblcreditInfo.Name = StringTable.GetString2(123860)
        Me.lblcreditInfo.Values.Text = resources.GetString(StringTable.GetString2(123864))
        '
        'lblDesign
        '
        resources.ApplyResources(Me.lblDesign, StringTable.GetString2(123868))
        Me.lblDesign.Name = StringTable.GetString2(123872)
        Me.lblDesign.Values.Text = resources.GetString(StringTable.GetString2(123876))
        '
        'lblContact
        '
        resources.ApplyResources(Me.lblContact, StringTable.GetString2(123880))
        Me.lblContact.Name = StringTable.GetString2(123884)
        Me.lblContact.Values.Text = resources.GetString(StringTable.GetString2(123888))
        '
        'lblDesc
        '
        resources.ApplyResources(Me.lblDesc, StringTable.GetString2(123892))
        Me.lblDesc.Name = StringTable.GetString2(123896)
        Me.lblDesc.Values.Text = resources.GetString(StringTable.GetString2(123900))
        '
        'hgList
        '
        Me.hgList.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnApplyBusinessSourceRate})
        resources.ApplyResources(Me.hgList, StringTable.GetString2(123904))
        Me.hgList.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgList.HeaderVisibleSecondary = False
        Me.hgList.Name = StringTable.GetString2(123908)
        '
        'hgList.Panel
        '
        Me.hgList.Panel.Controls.Add(Me.dgList)
        Me.hgList.ValuesPrimary.Heading = resources.GetString(StringTable.GetString2(123912))
        Me.hgList.ValuesPrimary.Image = Nothing
        '
        'btnApplyBusinessSourceRate
        '
        resources.ApplyResources(Me.btnApplyBusinessSourceRate, StringTable.GetString2(123916))
        Me.btnApplyBusinessSourceRate.UniqueName = StringTable.GetString2(123920)
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        Me.dgList.AllowUserToResizeColumns = False
        Me.dgList.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgList, StringTable.GetString2(123924))
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.Name = StringTable.GetString2(123928)
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'hgCommission
        '
        Me.hgCommission.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnCommissionApply})
        resources.ApplyResources(Me.hgCommission, StringTable.GetString2(123932))
        Me.hgCommission.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgCommission.HeaderVisibleSecondary = False
        Me.hgCommission.Name = StringTable.GetString2(123936)
        '
        'hgCommission.Panel
        '
        Me.hgCommission.Panel.Controls.Add(Me.txtPercentageSalesTax)
        Me.hgCommission.Panel.Controls.Add(Me.txtPercentageOccupancyTax)
        Me.hgCommission.Panel.Controls.Add(Me.dtpDueDate)
        Me.hgCommission.Panel.Controls.Add(Me.cboCommissionOn)
        Me.hgCommission.Panel.Controls.Add(Me.txtPercentageOnOtherCharge)
        Me.hgCommission.Panel.Controls.Add(Me.lblCommissionAmt)
        Me.hgCommission.Panel.Controls.Add(Me.txtCommissionAmt)
        Me.hgCommission.Panel.Controls.Add(Me.txtPercentageOnRent)
        Me.hgCommission.Panel.Controls.Add(Me.lblPercentageOnOtherCharge)
        Me.hgCommission.Panel.Controls.Add(Me.lblPercentagesalestax)
        Me.hgCommission.Panel.Controls.Add(Me.lblPercentageOcupancyTax)
        Me.hgCommission.Panel.Controls.Add(Me.lblPercentageRent)
        Me.hgCommission.Panel.Controls.Add(Me.lblcommissionDueDays)
        Me.hgCommission.Panel.Controls.Add(Me.lblCommissionOn)
        Me.hgCommission.ValuesPrimary.Heading = resources.GetString(StringTable.GetString2(123940))
        Me.hgCommission.ValuesPrimary.Image = Nothing
        '
        'btnCommissionApply
        '
        resources.ApplyResources(Me.btnCommissionApply, StringTable.GetString2(123944))
        Me.btnCommissionApply.UniqueName = StringTable.GetString2(123948)
        '
        'txtPercentageSalesTax
        '
        Me.txtPercentageSalesTax.AlwaysActive = False
        Me.txtPercentageSalesTax.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.ButtonSpecAny4})
        Me.txtPercentageSalesTax.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPercentageSalesTax, StringTable.GetString2(123952))
        Me.txtPercentageSalesTax.Name = StringTable.GetString2(123956)
        '
        'ButtonSpecAny4
        '
        resources.ApplyResources(Me.ButtonSpecAny4, StringTable.GetString2(123960))
        Me.ButtonSpecAny4.UniqueName = StringTable.GetString2(123964)
        '
        'txtPercentageOccupancyTax
        '
        Me.txtPercentageOccupancyTax.AlwaysActive = False
        Me.txtPercentageOccupancyTax.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.ButtonSpecAny2})
        Me.txtPercentageOccupancyTax.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPercentageOccupancyTax, StringTable.GetString2(123968))
        Me.txtPercentageOccupancyTax.Name = StringTable.GetString2(123972)
        '
        'ButtonSpecAny2
        '
        resources.ApplyResources(Me.ButtonSpecAny2, StringTable.GetString2(123976))
        Me.ButtonSpecAny2.UniqueName = StringTable.GetString2(123980)
        '
        'dtpDueDate
        '
        Me.dtpDueDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpDueDate, StringTable.GetString2(123984))
        Me.dtpDueDate.Name = StringTable.GetString2(123988)
        '
        'cboCommissionOn
        '
        Me.cboCommissionOn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCommissionOn.DropDownWidth = 88
        resources.ApplyResources(Me.cboCommissionOn, StringTable.GetString2(123992))
        Me.cboCommissionOn.Name = StringTable.GetString2(123996)
        '
        'txtPercentageOnOtherCharge
        '
        Me.txtPercentageOnOtherCharge.AlwaysActive = False
        Me.txtPercentageOnOtherCharge.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.ButtonSpecAny3})
        Me.txtPercentageOnOtherCharge.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPercentageOnOtherCharge, StringTable.GetString2(124000))
        Me.txtPercentageOnOtherCharge.Name = StringTable.GetString2(124004)
        '
        'ButtonSpecAny3
        '
        resources.ApplyResources(Me.ButtonSpecAny3, StringTable.GetString2(124008))
        Me.ButtonSpecAny3.UniqueName = StringTable.GetString2(124012)
        '
        'lblCommissionAmt
        '
        resources.ApplyResources(Me.lblCommissionAmt, StringTable.GetString2(124016))
        Me.lblCommissionAmt.Name = StringTable.GetString2(124020)
        Me.lblCommissionAmt.Values.Text = resources.GetString(StringTable.GetString2(124024))
        '
        'txtCommissionAmt
        '
        Me.txtCommissionAmt.AlwaysActive = False
        Me.txtCommissionAmt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCommissionAmt, StringTable.GetString2(124028))
        Me.txtCommissionAmt.Name = StringTable.GetString2(124032)
        '
        'txtPercentageOnRent
        '
        Me.txtPercentageOnRent.AlwaysActive = False
        Me.txtPercentageOnRent.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.ButtonSpecAny1})
        Me.txtPercentageOnRent.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPercentageOnRent, StringTable.GetString2(124036))
        Me.txtPercentageOnRent.Name = StringTable.GetString2(124040)
        '
        'ButtonSpecAny1
        '
        resources.ApplyResources(Me.ButtonSpecAny1, StringTable.GetString2(124044))
        Me.ButtonSpecAny1.UniqueName = StringTable.GetString2(124048)
        '
        'lblPercentageOnOtherCharge
        '
        resources.ApplyResources(Me.lblPercentageOnOtherCharge, StringTable.GetString2(124052))
        Me.lblPercentageOnOtherCharge.Name = StringTable.GetString2(124056)
        Me.lblPercentageOnOtherCharge.Values.Text = resources.GetString(StringTable.GetString2(124060))
        '
        'lblPercentagesalestax
        '
        resources.ApplyResources(Me.lblPercentagesalestax, StringTable.GetString2(124064))
        Me.lblPercentagesalestax.Name = StringTable.GetString2(124068)
        Me.lblPercentagesalestax.Values.Text = resources.GetString(StringTable.GetString2(124072))
        '
        'lblPercentageOcupancyTax
        '
        resources.ApplyResources(Me.lblPercentageOcupancyTax, StringTable.GetString2(124076))
        Me.lblPercentageOcupancyTax.Name = StringTable.GetString2(124080)
        Me.lblPercentageOcupancyTax.Values.Text = resources.GetString(StringTable.GetString2(124084))
        '
        'lblPercentageRent
        '
        resources.ApplyResources(Me.lblPercentageRent, StringTable.GetString2(124088))
        Me.lblPercentageRent.Name = StringTable.GetString2(124092)
        Me.lblPercentageRent.Values.Text = resources.GetString(StringTable.GetString2(124096))
        '
        'lblcommissionDueDays
        '
        resources.ApplyResources(Me.lblcommissionDueDays, StringTable.GetString2(124100))
        Me.lblcommissionDueDays.Name = StringTable.GetString2(124104)
        Me.lblcommissionDueDays.Values.Text = resources.GetString(StringTable.GetString2(124108))
        '
        'lblCommissionOn
        '
        resources.ApplyResources(Me.lblCommissionOn, StringTable.GetString2(124112))
        Me.lblCommissionOn.Name = StringTable.GetString2(124116)
        Me.lblCommissionOn.Values.Text = resources.GetString(StringTable.GetString2(124120))
        '
        'hgBusinessSource
        '
        resources.ApplyResources(Me.hgBusinessSource, StringTable.GetString2(124124))
        Me.hgBusinessSource.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgBusinessSource.HeaderVisibleSecondary = False
        Me.hgBusinessSource.Name = StringTable.GetString2(124128)
        '
        'hgBusinessSource.Panel
        '
        Me.hgBusinessSource.Panel.Controls.Add(Me.grid)
        Me.hgBusinessSource.Panel.Controls.Add(Me.dgBusinessSource)
        Me.hgBusinessSource.ValuesPrimary.Heading = resources.GetString(StringTable.GetString2(124132))
        Me.hgBusinessSource.ValuesPrimary.Image = Nothing
        '
        'grid
        '
        Me.grid.AllowUserToAddRows = False
        Me.grid.AllowUserToDeleteRows = False
        Me.grid.AllowUserToResizeColumns = False
        Me.grid.AllowUserToResizeRows = False
        Me.grid.BackgroundColor = System.Drawing.SystemColors.ActiveCaptionText
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        DataGridViewCellStyle13.Font = New System.Drawing.Font(StringTable.GetString2(124136), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
        Me.grid.EnableHeadersVisualStyles = False
        resources.ApplyResources(Me.grid, StringTable.GetString2(124140))
        Me.grid.Name = StringTable.GetString2(124144)
        Me.grid.RowHeadersVisible = False
        Me.grid.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.grid.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.grid.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.Gainsboro
        Me.grid.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.grid.RowTemplate.Height = 29
        Me.grid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grid.VirtualMode = True
        '
        'Column1
        '
        resources.ApplyResources(Me.Column1, StringTable.GetString2(124148))
        Me.Column1.Name = StringTable.GetString2(124152)
        '
        'dgBusinessSource
        '
        Me.dgBusinessSource.AllowUserToAddRows = False
        Me.dgBusinessSource.AllowUserToDeleteRows = False
        Me.dgBusinessSource.AllowUserToResizeColumns = False
        Me.dgBusinessSource.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgBusinessSource, StringTable.GetString2(124156))
        Me.dgBusinessSource.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgBusinessSource.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgBusinessSource.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgBusinessSource.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgBusinessSource.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgBusinessSource.Name = StringTable.GetString2(124160)
        Me.dgBusinessSource.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgBusinessSource.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'gbButton
        '
        resources.ApplyResources(Me.gbButton, StringTable.GetString2(124164))
        Me.gbButton.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButton.Name = StringTable.GetString2(124168)
        '
        'gbButton.Panel
        '
        Me.gbButton.Panel.Controls.Add(Me.btnCancel)
        Me.gbButton.Panel.Controls.Add(Me.btnOk)
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, StringTable.GetString2(124172))
        Me.btnCancel.Name = StringTable.GetString2(124176)
        Me.btnCancel.Values.Text = resources.GetString(StringTable.GetString2(124180))
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, StringTable.GetString2(124184))
        Me.btnOk.Name = StringTable.GetString2(124188)
        Me.btnOk.Values.Text = resources.GetString(StringTable.GetString2(124192))
        '
        'CommissionForm
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, StringTable.GetString2(124196))
        Me.Controls.Add(Me.gbButton)
        Me.Controls.Add(Me.hgMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = StringTable.GetString2(124200)
        Me.ShowInTaskbar = False
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.Panel.ResumeLayout(False)
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.ResumeLayout(False)
        CType(Me.hgSummary.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSummary.Panel.ResumeLayout(False)
        Me.hgSummary.Panel.PerformLayout()
        CType(Me.hgSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSummary.ResumeLayout(False)
        CType(Me.hgList.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgList.Panel.ResumeLayout(False)
        CType(Me.hgList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgList.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgCommission.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCommission.Panel.ResumeLayout(False)
        Me.hgCommission.Panel.PerformLayout()
        CType(Me.hgCommission, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCommission.ResumeLayout(False)
        CType(Me.cboCommissionOn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgBusinessSource.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBusinessSource.Panel.ResumeLayout(False)
        CType(Me.hgBusinessSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBusinessSource.ResumeLayout(False)
        CType(Me.grid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgBusinessSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents hgMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents hgBusinessSource As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgBusinessSource As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnOk As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgCommission As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnCommissionApply As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents hgList As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents txtPercentageSalesTax As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents ButtonSpecAny4 As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents txtPercentageOccupancyTax As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents ButtonSpecAny2 As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents dtpDueDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboCommissionOn As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtPercentageOnOtherCharge As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents ButtonSpecAny3 As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents lblCommissionAmt As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtCommissionAmt As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtPercentageOnRent As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents ButtonSpecAny1 As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents lblPercentageOnOtherCharge As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblPercentagesalestax As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblPercentageOcupancyTax As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblPercentageRent As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblcommissionDueDays As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents lblCommissionOn As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents hgSummary As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblDesign As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblContact As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblDesc As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblcreditInfo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents grid As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnApplyBusinessSourceRate As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnIsPrepaidRent As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnIsTaxExempt As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
End Class
