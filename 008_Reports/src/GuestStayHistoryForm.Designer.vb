<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GuestStayHistoryForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GuestStayHistoryForm))
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnReport = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgGuestStayHistory = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.nduNoOfStay = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.lblGuestStayHistory = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        CType(Me.hgGuestStayHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGuestStayHistory.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGuestStayHistory.Panel.SuspendLayout()
        Me.hgGuestStayHistory.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbButton
        '
        resources.ApplyResources(Me.gbButton, "gbButton")
        Me.gbButton.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GroupBorder
        Me.gbButton.Name = "gbButton"
        '
        'gbButton.Panel
        '
        Me.gbButton.Panel.Controls.Add(Me.btnClose)
        Me.gbButton.Panel.Controls.Add(Me.btnReport)
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'btnReport
        '
        resources.ApplyResources(Me.btnReport, "btnReport")
        Me.btnReport.Name = "btnReport"
        Me.btnReport.Values.Text = resources.GetString("btnReport.Values.Text")
        '
        'hgGuestStayHistory
        '
        resources.ApplyResources(Me.hgGuestStayHistory, "hgGuestStayHistory")
        Me.hgGuestStayHistory.HeaderVisibleSecondary = False
        Me.hgGuestStayHistory.Name = "hgGuestStayHistory"
        '
        'hgGuestStayHistory.Panel
        '
        Me.hgGuestStayHistory.Panel.Controls.Add(Me.nduNoOfStay)
        Me.hgGuestStayHistory.Panel.Controls.Add(Me.lblGuestStayHistory)
        Me.hgGuestStayHistory.ValuesPrimary.Heading = resources.GetString("hgGuestStayHistory.ValuesPrimary.Heading")
        Me.hgGuestStayHistory.ValuesPrimary.Image = Nothing
        '
        'nduNoOfStay
        '
        resources.ApplyResources(Me.nduNoOfStay, "nduNoOfStay")
        Me.nduNoOfStay.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nduNoOfStay.Name = "nduNoOfStay"
        Me.nduNoOfStay.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblGuestStayHistory
        '
        resources.ApplyResources(Me.lblGuestStayHistory, "lblGuestStayHistory")
        Me.lblGuestStayHistory.Name = "lblGuestStayHistory"
        Me.lblGuestStayHistory.Values.Text = resources.GetString("lblGuestStayHistory.Values.Text")
        '
        'GuestStayHistoryForm
        '
        Me.AcceptButton = Me.btnReport
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.hgGuestStayHistory)
        Me.Controls.Add(Me.gbButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = Resources2.StringTable.GetString2(165080)
        Me.ShowInTaskbar = False
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        CType(Me.hgGuestStayHistory.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestStayHistory.Panel.ResumeLayout(False)
        Me.hgGuestStayHistory.Panel.PerformLayout()
        CType(Me.hgGuestStayHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestStayHistory.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnReport As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgGuestStayHistory As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblGuestStayHistory As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents nduNoOfStay As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
End Class
