<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DateSelectDialog
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlBottom As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents pnlFill As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgSelectDate As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dtpSelectDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents chkDoNotAskAgain As ComponentFactory.Krypton.Toolkit.KryptonCheckBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DateSelectDialog))
        Me.pnlBottom = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.chkDoNotAskAgain = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.pnlFill = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.hgSelectDate = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.dtpSelectDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        CType(Me.pnlFill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFill.SuspendLayout()
        CType(Me.hgSelectDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgSelectDate.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgSelectDate.Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.chkDoNotAskAgain)
        Me.pnlBottom.Controls.Add(Me.btnClose)
        resources.ApplyResources(Me.pnlBottom, "pnlBottom")
        Me.pnlBottom.Name = "pnlBottom"
        '
        'chkDoNotAskAgain
        '
        resources.ApplyResources(Me.chkDoNotAskAgain, "chkDoNotAskAgain")
        Me.chkDoNotAskAgain.Name = "chkDoNotAskAgain"
        Me.chkDoNotAskAgain.Values.Text = resources.GetString("chkDoNotAskAgain.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'pnlFill
        '
        Me.pnlFill.Controls.Add(Me.hgSelectDate)
        resources.ApplyResources(Me.pnlFill, "pnlFill")
        Me.pnlFill.Name = "pnlFill"
        Me.pnlFill.StateCommon.Color1 = System.Drawing.Color.White
        '
        'hgSelectDate
        '
        resources.ApplyResources(Me.hgSelectDate, "hgSelectDate")
        Me.hgSelectDate.HeaderVisibleSecondary = False
        Me.hgSelectDate.Name = "hgSelectDate"
        Me.hgSelectDate.Panel.Controls.Add(Me.dtpSelectDate)
        Me.hgSelectDate.ValuesPrimary.Heading = resources.GetString("hgSelectDate.ValuesPrimary.Heading")
        Me.hgSelectDate.ValuesPrimary.Image = Nothing
        '
        'dtpSelectDate
        '
        resources.ApplyResources(Me.dtpSelectDate, "dtpSelectDate")
        Me.dtpSelectDate.Name = "dtpSelectDate"
        '
        'DateSelectDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.pnlFill)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DateSelectDialog"
        Me.ShowInTaskbar = False
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlBottom.PerformLayout()
        CType(Me.pnlFill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFill.ResumeLayout(False)
        CType(Me.hgSelectDate.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSelectDate.Panel.ResumeLayout(False)
        CType(Me.hgSelectDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
