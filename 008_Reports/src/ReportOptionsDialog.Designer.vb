<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ReportOptionsDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportOptionsDialog))
        Me.hgOptions = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.dtpDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.hgReport = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnEdit = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        CType(Me.hgOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgOptions.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgOptions.Panel.SuspendLayout()
        Me.hgOptions.SuspendLayout()
        CType(Me.hgReport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgReport.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgReport.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'hgOptions
        '
        resources.ApplyResources(Me.hgOptions, Resources2.StringTable.GetString2(376092))
        Me.hgOptions.HeaderVisibleSecondary = False
        Me.hgOptions.Name = Resources2.StringTable.GetString2(376096)
        '
        'hgOptions.Panel
        '
        Me.hgOptions.Panel.Controls.Add(Me.dtpDate)
        Me.hgOptions.ValuesPrimary.Heading = resources.GetString(Resources2.StringTable.GetString2(376100))
        Me.hgOptions.ValuesPrimary.Image = Nothing
        '
        'dtpDate
        '
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpDate, Resources2.StringTable.GetString2(376104))
        Me.dtpDate.Name = Resources2.StringTable.GetString2(376108)
        '
        'hgReport
        '
        resources.ApplyResources(Me.hgReport, Resources2.StringTable.GetString2(376112))
        Me.hgReport.HeaderVisibleSecondary = False
        Me.hgReport.Name = Resources2.StringTable.GetString2(376116)
        Me.hgReport.ValuesPrimary.Heading = resources.GetString(Resources2.StringTable.GetString2(376120))
        Me.hgReport.ValuesPrimary.Image = Nothing
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, Resources2.StringTable.GetString2(376124))
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = Resources2.StringTable.GetString2(376128)
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnPrint)
        Me.gbButtons.Panel.Controls.Add(Me.btnDelete)
        Me.gbButtons.Panel.Controls.Add(Me.btnEdit)
        Me.gbButtons.Panel.Controls.Add(Me.btnAdd)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, Resources2.StringTable.GetString2(376132))
        Me.btnPrint.Name = Resources2.StringTable.GetString2(376136)
        Me.btnPrint.Values.Text = resources.GetString(Resources2.StringTable.GetString2(376140))
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, Resources2.StringTable.GetString2(376144))
        Me.btnDelete.Name = Resources2.StringTable.GetString2(376148)
        Me.btnDelete.Values.Text = resources.GetString(Resources2.StringTable.GetString2(376152))
        '
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, Resources2.StringTable.GetString2(376156))
        Me.btnEdit.Name = Resources2.StringTable.GetString2(376160)
        Me.btnEdit.Values.Text = resources.GetString(Resources2.StringTable.GetString2(376164))
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, Resources2.StringTable.GetString2(376168))
        Me.btnAdd.Name = Resources2.StringTable.GetString2(376172)
        Me.btnAdd.Values.Text = resources.GetString(Resources2.StringTable.GetString2(376176))
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, Resources2.StringTable.GetString2(376180))
        Me.btnClose.Name = Resources2.StringTable.GetString2(376184)
        Me.btnClose.Values.Text = resources.GetString(Resources2.StringTable.GetString2(376188))
        '
        'ReportOptionsDialog
        '
        resources.ApplyResources(Me, Resources2.StringTable.GetString2(376192))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.hgReport)
        Me.Controls.Add(Me.hgOptions)
        Me.Controls.Add(Me.gbButtons)
        Me.Name = Resources2.StringTable.GetString2(376196)
        CType(Me.hgOptions.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgOptions.Panel.ResumeLayout(False)
        CType(Me.hgOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgOptions.ResumeLayout(False)
        CType(Me.hgReport.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgReport.ResumeLayout(False)
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents hgOptions As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents hgReport As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnEdit As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dtpDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
End Class
