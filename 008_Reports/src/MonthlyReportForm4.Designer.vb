<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MonthlyReportForm4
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MonthlyReportForm4))
        Me.cboMonth = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.cboYear = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboBusinessSourceCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblBusinessCategory = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.chkIncludeReservation = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBusinessSourceCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboMonth
        '
        Me.cboMonth.AlwaysActive = False
        Me.cboMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonth.DropDownWidth = 134
        Me.cboMonth.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboMonth, "cboMonth")
        Me.cboMonth.Name = "cboMonth"
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
        '
        'cboYear
        '
        Me.cboYear.AlwaysActive = False
        Me.cboYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboYear.DropDownWidth = 104
        Me.cboYear.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboYear, "cboYear")
        Me.cboYear.Name = "cboYear"
        '
        'cboBusinessSourceCategory
        '
        Me.cboBusinessSourceCategory.AlwaysActive = False
        Me.cboBusinessSourceCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBusinessSourceCategory.DropDownWidth = 134
        Me.cboBusinessSourceCategory.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBusinessSourceCategory, "cboBusinessSourceCategory")
        Me.cboBusinessSourceCategory.Name = "cboBusinessSourceCategory"
        '
        'lblBusinessCategory
        '
        resources.ApplyResources(Me.lblBusinessCategory, "lblBusinessCategory")
        Me.lblBusinessCategory.Name = "lblBusinessCategory"
        Me.lblBusinessCategory.Values.Text = resources.GetString("lblBusinessCategory.Values.Text")
        '
        'chkIncludeReservation
        '
        Me.chkIncludeReservation.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkIncludeReservation, "chkIncludeReservation")
        Me.chkIncludeReservation.Name = "chkIncludeReservation"
        Me.chkIncludeReservation.Values.Text = resources.GetString("chkIncludeReservation.Values.Text")
        '
        'frmServices
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.chkIncludeReservation)
        Me.Controls.Add(Me.lblBusinessCategory)
        Me.Controls.Add(Me.cboBusinessSourceCategory)
        Me.Controls.Add(Me.btnShow)
        Me.Controls.Add(Me.cboYear)
        Me.Controls.Add(Me.cboMonth)
        Me.Name = "frmServices"
        Me.ShowInTaskbar = False
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBusinessSourceCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboMonth As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents cboYear As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboBusinessSourceCategory As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblBusinessCategory As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents chkIncludeReservation As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
End Class
