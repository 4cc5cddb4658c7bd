<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TaxDetailForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TaxDetailForm))
        Me.pnlBottom = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.btnUpdate = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.pnlTop = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.cboDetailTaxName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.btnAddTax = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        Me.txtExemptAfterDays = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.chkOccTaxExemptDays = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.txtDetailedTaxRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.btnSpecTaxRate = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        Me.lblTaxRate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblDetailedTaxName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.hdrDetailedTax = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        Me.pnlFill = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.hdrBottom = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.hdrAppliedDetailedTaxes = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.cboDetailTaxName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlFill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFill.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnUpdate)
        Me.pnlBottom.Controls.Add(Me.btnDelete)
        Me.pnlBottom.Controls.Add(Me.btnClose)
        resources.ApplyResources(Me.pnlBottom, "pnlBottom")
        Me.pnlBottom.Name = "pnlBottom"
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Values.Text = resources.GetString("btnUpdate.Values.Text")
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Values.Text = resources.GetString("btnDelete.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Values.Text = resources.GetString("btnAdd.Values.Text")
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cboDetailTaxName)
        Me.pnlTop.Controls.Add(Me.txtExemptAfterDays)
        Me.pnlTop.Controls.Add(Me.txtDetailedTaxRate)
        Me.pnlTop.Controls.Add(Me.chkOccTaxExemptDays)
        Me.pnlTop.Controls.Add(Me.btnAdd)
        Me.pnlTop.Controls.Add(Me.lblTaxRate)
        Me.pnlTop.Controls.Add(Me.lblDetailedTaxName)
        Me.pnlTop.Controls.Add(Me.hdrDetailedTax)
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.StateCommon.Color1 = System.Drawing.Color.White
        '
        'cboDetailTaxName
        '
        Me.cboDetailTaxName.AlwaysActive = False
        Me.cboDetailTaxName.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnAddTax})
        Me.cboDetailTaxName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDetailTaxName.DropDownWidth = 130
        Me.cboDetailTaxName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboDetailTaxName, "cboDetailTaxName")
        Me.cboDetailTaxName.Name = "cboDetailTaxName"
        '
        'btnAddTax
        '
        resources.ApplyResources(Me.btnAddTax, "btnAddTax")
        Me.btnAddTax.UniqueName = "3BFB0FEF20394A80CE2273E3EE1FE9A3"
        '
        'txtExemptAfterDays
        '
        Me.txtExemptAfterDays.AlwaysActive = False
        resources.ApplyResources(Me.txtExemptAfterDays, "txtExemptAfterDays")
        Me.txtExemptAfterDays.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtExemptAfterDays.Name = "txtExemptAfterDays"
        '
        'chkOccTaxExemptDays
        '
        Me.chkOccTaxExemptDays.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkOccTaxExemptDays, "chkOccTaxExemptDays")
        Me.chkOccTaxExemptDays.Name = "chkOccTaxExemptDays"
        Me.chkOccTaxExemptDays.Values.Text = resources.GetString("chkOccTaxExemptDays.Values.Text")
        '
        'txtDetailedTaxRate
        '
        Me.txtDetailedTaxRate.AlwaysActive = False
        Me.txtDetailedTaxRate.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnSpecTaxRate})
        Me.txtDetailedTaxRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDetailedTaxRate, "txtDetailedTaxRate")
        Me.txtDetailedTaxRate.Name = "txtDetailedTaxRate"
        '
        'btnSpecTaxRate
        '
        resources.ApplyResources(Me.btnSpecTaxRate, "btnSpecTaxRate")
        Me.btnSpecTaxRate.UniqueName = "CD434F2D2A7C4C0B8FE81E3765FE3B17"
        '
        'lblTaxRate
        '
        resources.ApplyResources(Me.lblTaxRate, "lblTaxRate")
        Me.lblTaxRate.Name = "lblTaxRate"
        Me.lblTaxRate.Values.Text = resources.GetString("lblTaxRate.Values.Text")
        '
        'lblDetailedTaxName
        '
        resources.ApplyResources(Me.lblDetailedTaxName, "lblDetailedTaxName")
        Me.lblDetailedTaxName.Name = "lblDetailedTaxName"
        Me.lblDetailedTaxName.Values.Text = resources.GetString("lblDetailedTaxName.Values.Text")
        '
        'hdrDetailedTax
        '
        resources.ApplyResources(Me.hdrDetailedTax, "hdrDetailedTax")
        Me.hdrDetailedTax.Name = "hdrDetailedTax"
        Me.hdrDetailedTax.Values.Description = resources.GetString("hdrDetailedTax.Values.Description")
        Me.hdrDetailedTax.Values.Heading = resources.GetString("hdrDetailedTax.Values.Heading")
        Me.hdrDetailedTax.Values.Image = Nothing
        '
        'pnlFill
        '
        Me.pnlFill.Controls.Add(Me.hdrBottom)
        Me.pnlFill.Controls.Add(Me.dgList)
        Me.pnlFill.Controls.Add(Me.hdrAppliedDetailedTaxes)
        resources.ApplyResources(Me.pnlFill, "pnlFill")
        Me.pnlFill.Name = "pnlFill"
        Me.pnlFill.StateCommon.Color1 = System.Drawing.Color.White
        '
        'hdrBottom
        '
        resources.ApplyResources(Me.hdrBottom, "hdrBottom")
        Me.hdrBottom.Name = "hdrBottom"
        Me.hdrBottom.Values.Description = resources.GetString("hdrBottom.Values.Description")
        Me.hdrBottom.Values.Heading = resources.GetString("hdrBottom.Values.Heading")
        Me.hdrBottom.Values.Image = Nothing
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgList, "dgList")
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.HideOuterBorders = True
        Me.dgList.Name = "dgList"
        Me.dgList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StandardTab = True
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'hdrAppliedDetailedTaxes
        '
        resources.ApplyResources(Me.hdrAppliedDetailedTaxes, "hdrAppliedDetailedTaxes")
        Me.hdrAppliedDetailedTaxes.Name = "hdrAppliedDetailedTaxes"
        Me.hdrAppliedDetailedTaxes.Values.Description = resources.GetString("hdrAppliedDetailedTaxes.Values.Description")
        Me.hdrAppliedDetailedTaxes.Values.Heading = resources.GetString("hdrAppliedDetailedTaxes.Values.Heading")
        Me.hdrAppliedDetailedTaxes.Values.Image = Nothing
        '
        'Form
        '
        Me.AcceptButton = Me.btnAdd
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.pnlFill)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form"
        Me.ShowInTaskbar = False
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.cboDetailTaxName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlFill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFill.ResumeLayout(False)
        Me.pnlFill.PerformLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBottom As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents pnlTop As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents hdrDetailedTax As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents lblTaxRate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblDetailedTaxName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtDetailedTaxRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnSpecTaxRate As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents pnlFill As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents hdrAppliedDetailedTaxes As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents txtExemptAfterDays As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkOccTaxExemptDays As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents btnUpdate As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hdrBottom As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents cboDetailTaxName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents btnAddTax As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
End Class
