Imports ComponentFactory.Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnitDetailsForm
    Inherits KryptonForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnitDetailsForm))
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgUnitDetails = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.picUnitImage = New System.Windows.Forms.PictureBox()
        Me.lblFloorname = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblUnitType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblUnitName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.hgUnitRateDetails = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.dgUnitRate = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.hgUnitComment = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.txtUnitComments = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.hgUnitAmenitiesDetails = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.dgUnitAmenities = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        CType(Me.hgUnitDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgUnitDetails.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgUnitDetails.Panel.SuspendLayout()
        Me.hgUnitDetails.SuspendLayout()
        CType(Me.picUnitImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgUnitRateDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgUnitRateDetails.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgUnitRateDetails.Panel.SuspendLayout()
        Me.hgUnitRateDetails.SuspendLayout()
        CType(Me.dgUnitRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgUnitComment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgUnitComment.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgUnitComment.Panel.SuspendLayout()
        Me.hgUnitComment.SuspendLayout()
        CType(Me.hgUnitAmenitiesDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgUnitAmenitiesDetails.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgUnitAmenitiesDetails.Panel.SuspendLayout()
        Me.hgUnitAmenitiesDetails.SuspendLayout()
        CType(Me.dgUnitAmenities, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButton
        '
        resources.ApplyResources(Me.gbButton, "gbButton")
        Me.gbButton.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.ButtonToolBar
        Me.gbButton.Name = "gbButton"
        '
        'gbButton.Panel
        '
        Me.gbButton.Panel.Controls.Add(Me.btnClose)
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'hgUnitDetails
        '
        resources.ApplyResources(Me.hgUnitDetails, "hgUnitDetails")
        Me.hgUnitDetails.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgUnitDetails.HeaderVisibleSecondary = False
        Me.hgUnitDetails.Name = "hgUnitDetails"
        '
        'hgUnitDetails.Panel
        '
        Me.hgUnitDetails.Panel.Controls.Add(Me.picUnitImage)
        Me.hgUnitDetails.Panel.Controls.Add(Me.lblFloorname)
        Me.hgUnitDetails.Panel.Controls.Add(Me.lblUnitType)
        Me.hgUnitDetails.Panel.Controls.Add(Me.lblUnitName)
        Me.hgUnitDetails.ValuesPrimary.Heading = resources.GetString("hgUnitDetails.ValuesPrimary.Heading")
        Me.hgUnitDetails.ValuesPrimary.Image = Nothing
        '
        'picUnitImage
        '
        Me.picUnitImage.BackColor = System.Drawing.Color.White
        Me.picUnitImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picUnitImage, "picUnitImage")
        Me.picUnitImage.Name = "picUnitImage"
        Me.picUnitImage.TabStop = False
        '
        'lblFloorname
        '
        resources.ApplyResources(Me.lblFloorname, "lblFloorname")
        Me.lblFloorname.Name = "lblFloorname"
        Me.lblFloorname.Values.Text = resources.GetString("lblFloorname.Values.Text")
        '
        'lblUnitType
        '
        resources.ApplyResources(Me.lblUnitType, "lblUnitType")
        Me.lblUnitType.Name = "lblUnitType"
        Me.lblUnitType.Values.Text = resources.GetString("lblUnitType.Values.Text")
        '
        'lblUnitName
        '
        resources.ApplyResources(Me.lblUnitName, "lblUnitName")
        Me.lblUnitName.Name = "lblUnitName"
        Me.lblUnitName.Values.Text = resources.GetString("lblUnitName.Values.Text")
        '
        'hgUnitRateDetails
        '
        resources.ApplyResources(Me.hgUnitRateDetails, "hgUnitRateDetails")
        Me.hgUnitRateDetails.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgUnitRateDetails.HeaderVisibleSecondary = False
        Me.hgUnitRateDetails.Name = "hgUnitRateDetails"
        '
        'hgUnitRateDetails.Panel
        '
        Me.hgUnitRateDetails.Panel.Controls.Add(Me.dgUnitRate)
        Me.hgUnitRateDetails.ValuesPrimary.Heading = resources.GetString("hgUnitRateDetails.ValuesPrimary.Heading")
        Me.hgUnitRateDetails.ValuesPrimary.Image = Nothing
        '
        'dgUnitRate
        '
        Me.dgUnitRate.AllowUserToAddRows = False
        Me.dgUnitRate.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgUnitRate, "dgUnitRate")
        Me.dgUnitRate.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgUnitRate.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgUnitRate.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnitRate.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnitRate.HideOuterBorders = True
        Me.dgUnitRate.Name = "dgUnitRate"
        Me.dgUnitRate.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgUnitRate.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgUnitRate.StandardTab = True
        Me.dgUnitRate.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'hgUnitComment
        '
        resources.ApplyResources(Me.hgUnitComment, "hgUnitComment")
        Me.hgUnitComment.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgUnitComment.HeaderVisibleSecondary = False
        Me.hgUnitComment.Name = "hgUnitComment"
        '
        'hgUnitComment.Panel
        '
        Me.hgUnitComment.Panel.Controls.Add(Me.txtUnitComments)
        Me.hgUnitComment.ValuesPrimary.Heading = resources.GetString("hgUnitComment.ValuesPrimary.Heading")
        Me.hgUnitComment.ValuesPrimary.Image = Nothing
        '
        'txtUnitComments
        '
        resources.ApplyResources(Me.txtUnitComments, "txtUnitComments")
        Me.txtUnitComments.Name = "txtUnitComments"
        Me.txtUnitComments.ReadOnly = True
        '
        'hgUnitAmenitiesDetails
        '
        resources.ApplyResources(Me.hgUnitAmenitiesDetails, "hgUnitAmenitiesDetails")
        Me.hgUnitAmenitiesDetails.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgUnitAmenitiesDetails.HeaderVisibleSecondary = False
        Me.hgUnitAmenitiesDetails.Name = "hgUnitAmenitiesDetails"
        '
        'hgUnitAmenitiesDetails.Panel
        '
        Me.hgUnitAmenitiesDetails.Panel.Controls.Add(Me.dgUnitAmenities)
        Me.hgUnitAmenitiesDetails.ValuesPrimary.Heading = resources.GetString("hgUnitAmenitiesDetails.ValuesPrimary.Heading")
        Me.hgUnitAmenitiesDetails.ValuesPrimary.Image = Nothing
        '
        'dgUnitAmenities
        '
        resources.ApplyResources(Me.dgUnitAmenities, "dgUnitAmenities")
        Me.dgUnitAmenities.Name = "dgUnitAmenities"
        Me.dgUnitAmenities.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'PriceAnalysisUnitDetail
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgUnitAmenitiesDetails)
        Me.Controls.Add(Me.hgUnitComment)
        Me.Controls.Add(Me.hgUnitRateDetails)
        Me.Controls.Add(Me.hgUnitDetails)
        Me.Controls.Add(Me.gbButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PriceAnalysisUnitDetail"
        Me.ShowInTaskbar = False
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        CType(Me.hgUnitDetails.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitDetails.Panel.ResumeLayout(False)
        Me.hgUnitDetails.Panel.PerformLayout()
        CType(Me.hgUnitDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitDetails.ResumeLayout(False)
        CType(Me.picUnitImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgUnitRateDetails.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitRateDetails.Panel.ResumeLayout(False)
        CType(Me.hgUnitRateDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitRateDetails.ResumeLayout(False)
        CType(Me.dgUnitRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgUnitComment.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitComment.Panel.ResumeLayout(False)
        Me.hgUnitComment.Panel.PerformLayout()
        CType(Me.hgUnitComment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitComment.ResumeLayout(False)
        CType(Me.hgUnitAmenitiesDetails.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitAmenitiesDetails.Panel.ResumeLayout(False)
        CType(Me.hgUnitAmenitiesDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitAmenitiesDetails.ResumeLayout(False)
        CType(Me.dgUnitAmenities, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgUnitDetails As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblUnitName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents hgUnitRateDetails As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblFloorname As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblUnitType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents hgUnitComment As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents txtUnitComments As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents dgUnitRate As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents picUnitImage As System.Windows.Forms.PictureBox
    Friend WithEvents hgUnitAmenitiesDetails As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgUnitAmenities As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
End Class
