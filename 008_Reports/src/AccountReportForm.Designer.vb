<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountReportForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal e As Boolean)
        If e AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(e)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AccountReportForm))
        Me.dtpFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.dtpToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.cboAccounts = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.ToLabel = New System.Windows.Forms.Label()
        Me.lblAccounts = New System.Windows.Forms.Label()
        CType(Me.cboAccounts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtpFromDate
        '
        Me.dtpFromDate.AlwaysActive = False
        Me.dtpFromDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpFromDate, "dtpFromDate")
        Me.dtpFromDate.Name = "dtpFromDate"
        '
        'dtpToDate
        '
        Me.dtpToDate.AlwaysActive = False
        Me.dtpToDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpToDate, "dtpToDate")
        Me.dtpToDate.Name = "dtpToDate"
        '
        'cboAccounts
        '
        Me.cboAccounts.AlwaysActive = False
        Me.cboAccounts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccounts.DropDownWidth = 101
        Me.cboAccounts.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboAccounts, "cboAccounts")
        Me.cboAccounts.Name = "cboAccounts"
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
        '
        'lblFrom
        '
        resources.ApplyResources(Me.lblFrom, "lblFrom")
        Me.lblFrom.BackColor = System.Drawing.Color.Transparent
        Me.lblFrom.Name = "lblFrom"
        '
        'ToLabel
        '
        resources.ApplyResources(Me.ToLabel, "lblTo")
        Me.ToLabel.BackColor = System.Drawing.Color.Transparent
        Me.ToLabel.Name = "lblTo"
        '
        'lblAccounts
        '
        resources.ApplyResources(Me.lblAccounts, "lblAccounts")
        Me.lblAccounts.BackColor = System.Drawing.Color.Transparent
        Me.lblAccounts.Name = "lblAccounts"
        '
        'AccountReportForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.ToLabel)
        Me.Controls.Add(Me.cboAccounts)
        Me.Controls.Add(Me.lblAccounts)
        Me.Controls.Add(Me.btnShow)
        Me.Name = "frmAccountStatement"
        Me.ShowInTaskbar = False
        CType(Me.cboAccounts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dtpFromDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents dtpToDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents cboAccounts As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents ToLabel As System.Windows.Forms.Label
    Friend WithEvents lblAccounts As System.Windows.Forms.Label
End Class
