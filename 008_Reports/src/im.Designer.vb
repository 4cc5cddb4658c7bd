Imports ComponentFactory.Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class im
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form reference overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(im))
        Me.tabCRSLog = New ComponentFactory.Krypton.Navigator.KryptonNavigator
        Me.tpInventory = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.flxInventory = New FlexCell.Grid
        Me.tpRate = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.flxRate = New FlexCell.Grid
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnExport = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        CType(Me.tabCRSLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabCRSLog.SuspendLayout()
        CType(Me.tpInventory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpInventory.SuspendLayout()
        CType(Me.tpRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpRate.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabCRSLog
        '
        Me.tabCRSLog.AllowTabFocus = False
        Me.tabCRSLog.Bar.ItemSizing = ComponentFactory.Krypton.Navigator.BarItemSizing.SameWidthAndHeight
        Me.tabCRSLog.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.OneNote
        Me.tabCRSLog.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tabCRSLog.Button.CloseButtonShortcut = CType(resources.GetObject("tabCRSLog.Button.CloseButtonShortcut"), System.Windows.Forms.Keys)
        Me.tabCRSLog.Button.ContextButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tabCRSLog.Button.ContextButtonShortcut = CType(resources.GetObject("tabCRSLog.Button.ContextButtonShortcut"), System.Windows.Forms.Keys)
        resources.ApplyResources(Me.tabCRSLog, "tabCRSLog")
        Me.tabCRSLog.Name = "tabCRSLog"
        Me.tabCRSLog.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tpInventory, Me.tpRate})
        Me.tabCRSLog.SelectedIndex = 0
        Me.tabCRSLog.StateCommon.Panel.Color1 = System.Drawing.Color.White
        Me.tabCRSLog.StateSelected.Tab.Content.ShortText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'tpInventory
        '
        Me.tpInventory.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tpInventory.Controls.Add(Me.flxInventory)
        Me.tpInventory.Flags = 65534
        Me.tpInventory.LastVisibleSet = True
        Me.tpInventory.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tpInventory.Name = "tpInventory"
        resources.ApplyResources(Me.tpInventory, "tpInventory")
        Me.tpInventory.UniqueName = "d938fb9fb88641f1ad6f2412728e0008"
        '
        'flxInventory
        '
        Me.flxInventory.CheckedImage = CType(resources.GetObject("flxInventory.CheckedImage"), System.Drawing.Bitmap)
        resources.ApplyResources(Me.flxInventory, "flxInventory")
        Me.flxInventory.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.flxInventory.Name = "flxInventory"
        Me.flxInventory.UncheckedImage = CType(resources.GetObject("flxInventory.UncheckedImage"), System.Drawing.Bitmap)
        '
        'tpRate
        '
        Me.tpRate.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tpRate.Controls.Add(Me.flxRate)
        Me.tpRate.Flags = 65534
        Me.tpRate.LastVisibleSet = True
        Me.tpRate.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tpRate.Name = "tpRate"
        resources.ApplyResources(Me.tpRate, "tpRate")
        Me.tpRate.UniqueName = "cee306d443da4008abc98a33bf5281fe"
        '
        'flxRate
        '
        Me.flxRate.CheckedImage = CType(resources.GetObject("flxRate.CheckedImage"), System.Drawing.Bitmap)
        resources.ApplyResources(Me.flxRate, "flxRate")
        Me.flxRate.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.flxRate.Name = "flxRate"
        Me.flxRate.UncheckedImage = CType(resources.GetObject("flxRate.UncheckedImage"), System.Drawing.Bitmap)
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.HeaderPrimary
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnExport)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'btnExport
        '
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Values.Text = resources.GetString("btnExport.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'im
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tabCRSLog)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "im"
        Me.ShowInTaskbar = False
        CType(Me.tabCRSLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabCRSLog.ResumeLayout(False)
        CType(Me.tpInventory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpInventory.ResumeLayout(False)
        CType(Me.tpRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpRate.ResumeLayout(False)
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabCRSLog As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents tpInventory As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents tpRate As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents flxInventory As FlexCell.Grid
    Friend WithEvents flxRate As FlexCell.Grid
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnExport As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
End Class
