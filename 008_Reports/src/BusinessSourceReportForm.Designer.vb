<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BusinessSourceReportForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BusinessSourceReportForm))
        Me.dtpToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.dtpFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.KryptonLabel2 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.KryptonLabel3 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboBusinessSourceCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        CType(Me.cboBusinessSourceCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtpToDate
        '
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpToDate, Resources2.StringTable.GetString2(299228))
        Me.dtpToDate.Name = Resources2.StringTable.GetString2(299232)
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, Resources2.StringTable.GetString2(299236))
        Me.btnShow.Name = Resources2.StringTable.GetString2(299240)
        Me.btnShow.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnShow.Values.Text = resources.GetString(Resources2.StringTable.GetString2(299244))
        '
        'dtpFromDate
        '
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpFromDate, Resources2.StringTable.GetString2(299248))
        Me.dtpFromDate.Name = Resources2.StringTable.GetString2(299252)
        '
        'KryptonLabel1
        '
        resources.ApplyResources(Me.KryptonLabel1, Resources2.StringTable.GetString2(299256))
        Me.KryptonLabel1.Name = Resources2.StringTable.GetString2(299260)
        Me.KryptonLabel1.Values.Text = resources.GetString(Resources2.StringTable.GetString2(299264))
        '
        'KryptonLabel2
        '
        resources.ApplyResources(Me.KryptonLabel2, Resources2.StringTable.GetString2(299268))
        Me.KryptonLabel2.Name = Resources2.StringTable.GetString2(299272)
        Me.KryptonLabel2.Values.Text = resources.GetString(Resources2.StringTable.GetString2(299276))
        '
        'KryptonLabel3
        '
        resources.ApplyResources(Me.KryptonLabel3, Resources2.StringTable.GetString2(299280))
        Me.KryptonLabel3.Name = Resources2.StringTable.GetString2(299284)
        Me.KryptonLabel3.Values.Text = resources.GetString(Resources2.StringTable.GetString2(299288))
        '
        'cboBusinessSourceCategory
        '
        Me.cboBusinessSourceCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBusinessSourceCategory.DropDownWidth = 129
        resources.ApplyResources(Me.cboBusinessSourceCategory, Resources2.StringTable.GetString2(299292))
        Me.cboBusinessSourceCategory.Name = Resources2.StringTable.GetString2(299296)
        '
        'BusinessSourceReportForm
        '
        resources.ApplyResources(Me, Resources2.StringTable.GetString2(299300))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cboBusinessSourceCategory)
        Me.Controls.Add(Me.KryptonLabel3)
        Me.Controls.Add(Me.KryptonLabel2)
        Me.Controls.Add(Me.KryptonLabel1)
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.btnShow)
        Me.Name = Resources2.StringTable.GetString2(299304)
        Me.ShowInTaskbar = False
        CType(Me.cboBusinessSourceCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dtpToDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dtpFromDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents KryptonLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel2 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel3 As ComponentFactory.Krypton.Toolkit.KryptonLabel

    Friend WithEvents cboBusinessSourceCategory As ComponentFactory.Krypton.Toolkit.KryptonComboBox

End Class
