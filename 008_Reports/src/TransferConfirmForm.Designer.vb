<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TransferConfirmForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents lblMsg As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnYes As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnNo As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents KryptonBorderEdge1 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents lblTo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblDateOut As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblDateIn As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblDestinationDateIn As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblSourceDateIn As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblToUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFromUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFrom As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblDestinationDateOut As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblSourceDateOut As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFromFloor As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblToFloor As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFloorName As ComponentFactory.Krypton.Toolkit.KryptonLabel

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TransferConfirmForm))
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.lblFromFloor = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblToFloor = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblFloorName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDestinationDateOut = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblSourceDateOut = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDestinationDateIn = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblSourceDateIn = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblFromUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblToUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblFrom = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblTo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDateOut = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDateIn = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.KryptonBorderEdge1 = New ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnYes = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnNo = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblMsg = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.lblFromFloor)
        Me.gbMain.Panel.Controls.Add(Me.lblToFloor)
        Me.gbMain.Panel.Controls.Add(Me.lblFloorName)
        Me.gbMain.Panel.Controls.Add(Me.lblDestinationDateOut)
        Me.gbMain.Panel.Controls.Add(Me.lblSourceDateOut)
        Me.gbMain.Panel.Controls.Add(Me.lblDestinationDateIn)
        Me.gbMain.Panel.Controls.Add(Me.lblSourceDateIn)
        Me.gbMain.Panel.Controls.Add(Me.lblFromUnit)
        Me.gbMain.Panel.Controls.Add(Me.lblToUnit)
        Me.gbMain.Panel.Controls.Add(Me.lblFrom)
        Me.gbMain.Panel.Controls.Add(Me.lblTo)
        Me.gbMain.Panel.Controls.Add(Me.lblDateOut)
        Me.gbMain.Panel.Controls.Add(Me.lblDateIn)
        Me.gbMain.Panel.Controls.Add(Me.lblUnit)
        Me.gbMain.Panel.Controls.Add(Me.KryptonBorderEdge1)
        Me.gbMain.Panel.Controls.Add(Me.gbButtons)
        Me.gbMain.Panel.Controls.Add(Me.lblMsg)
        '
        'lblFromFloor
        '
        resources.ApplyResources(Me.lblFromFloor, "lblFromFloor")
        Me.lblFromFloor.Name = "lblFromFloor"
        Me.lblFromFloor.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromFloor.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblFromFloor.Values.Text = resources.GetString("lblFromFloor.Values.Text")
        '
        'lblToFloor
        '
        resources.ApplyResources(Me.lblToFloor, "lblToFloor")
        Me.lblToFloor.Name = "lblToFloor"
        Me.lblToFloor.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToFloor.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblToFloor.Values.Text = resources.GetString("lblToFloor.Values.Text")
        '
        'lblFloorName
        '
        resources.ApplyResources(Me.lblFloorName, "lblFloorName")
        Me.lblFloorName.Name = "lblFloorName"
        Me.lblFloorName.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFloorName.Values.Text = resources.GetString("lblFloorName.Values.Text")
        '
        'lblDestinationDateOut
        '
        resources.ApplyResources(Me.lblDestinationDateOut, "lblDestinationDateOut")
        Me.lblDestinationDateOut.Name = "lblDestinationDateOut"
        Me.lblDestinationDateOut.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDestinationDateOut.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblDestinationDateOut.Values.Text = resources.GetString("lblDestinationDateOut.Values.Text")
        '
        'lblSourceDateOut
        '
        resources.ApplyResources(Me.lblSourceDateOut, "lblSourceDateOut")
        Me.lblSourceDateOut.Name = "lblSourceDateOut"
        Me.lblSourceDateOut.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceDateOut.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblSourceDateOut.Values.Text = resources.GetString("lblSourceDateOut.Values.Text")
        '
        'lblDestinationDateIn
        '
        resources.ApplyResources(Me.lblDestinationDateIn, "lblDestinationDateIn")
        Me.lblDestinationDateIn.Name = "lblDestinationDateIn"
        Me.lblDestinationDateIn.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDestinationDateIn.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblDestinationDateIn.Values.Text = resources.GetString("lblDestinationDateIn.Values.Text")
        '
        'lblSourceDateIn
        '
        resources.ApplyResources(Me.lblSourceDateIn, "lblSourceDateIn")
        Me.lblSourceDateIn.Name = "lblSourceDateIn"
        Me.lblSourceDateIn.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceDateIn.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblSourceDateIn.Values.Text = resources.GetString("lblSourceDateIn.Values.Text")
        '
        'lblFromUnit
        '
        resources.ApplyResources(Me.lblFromUnit, "lblFromUnit")
        Me.lblFromUnit.Name = "lblFromUnit"
        Me.lblFromUnit.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromUnit.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblFromUnit.Values.Text = resources.GetString("lblFromUnit.Values.Text")
        '
        'lblToUnit
        '
        resources.ApplyResources(Me.lblToUnit, "lblToUnit")
        Me.lblToUnit.Name = "lblToUnit"
        Me.lblToUnit.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToUnit.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblToUnit.Values.Text = resources.GetString("lblToUnit.Values.Text")
        '
        'lblFrom
        '
        resources.ApplyResources(Me.lblFrom, "lblFrom")
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblFrom.Values.Text = resources.GetString("lblFrom.Values.Text")
        '
        'lblTo
        '
        resources.ApplyResources(Me.lblTo, "lblTo")
        Me.lblTo.Name = "lblTo"
        Me.lblTo.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblTo.Values.Text = resources.GetString("lblTo.Values.Text")
        '
        'lblDateOut
        '
        resources.ApplyResources(Me.lblDateOut, "lblDateOut")
        Me.lblDateOut.Name = "lblDateOut"
        Me.lblDateOut.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateOut.Values.Text = resources.GetString("lblDateOut.Values.Text")
        '
        'lblDateIn
        '
        resources.ApplyResources(Me.lblDateIn, "lblDateIn")
        Me.lblDateIn.Name = "lblDateIn"
        Me.lblDateIn.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateIn.Values.Text = resources.GetString("lblDateIn.Values.Text")
        '
        'lblUnit
        '
        resources.ApplyResources(Me.lblUnit, "lblUnit")
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnit.Values.Text = resources.GetString("lblUnit.Values.Text")
        '
        'KryptonBorderEdge1
        '
        resources.ApplyResources(Me.KryptonBorderEdge1, "KryptonBorderEdge1")
        Me.KryptonBorderEdge1.Name = "KryptonBorderEdge1"
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelAlternate
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnYes)
        Me.gbButtons.Panel.Controls.Add(Me.btnNo)
        '
        'btnYes
        '
        resources.ApplyResources(Me.btnYes, "btnYes")
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Values.Text = resources.GetString("btnYes.Values.Text")
        '
        'btnNo
        '
        Me.btnNo.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnNo, "btnNo")
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Values.Text = resources.GetString("btnNo.Values.Text")
        '
        'lblMsg
        '
        resources.ApplyResources(Me.lblMsg, "lblMsg")
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.StateCommon.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblMsg.Values.Text = resources.GetString("lblMsg.Values.Text")
        '
        'ZES_MAIN
        '
        Me.AcceptButton = Me.btnYes
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnNo
        resources.ApplyResources(Me, "$this")
        Me.ControlBox = False
        Me.Controls.Add(Me.gbMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ZES_MAIN"
        Me.ShowInTaskbar = False
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        Me.gbMain.Panel.PerformLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
