Partial Public Class NotificationPopup2
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    '#-------------------------------
    '# Main Window V2 related
    '#-------------------------------
    Private optionsMenu As ContextMenuStrip
    Private yesButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Private optionsButton As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Private currentDocumentItem As ToolStripMenuItem
    Private currentPageItem As ToolStripMenuItem
    Private allPagesItem As ToolStripMenuItem
    Private leftPagesItem As ToolStripMenuItem
    Private rightPagesItem As ToolStripMenuItem
    Private onlineHelpItem As ToolStripMenuItem
    Private troubleshootersItem As ToolStripMenuItem
    Private featuresUsageItem As ToolStripMenuItem
    Private userGuideItem As ToolStripMenuItem
    Private tutorialItem As ToolStripMenuItem
    Private classesOverviewItem As ToolStripMenuItem
    Private fullScreenItem As ToolStripMenuItem

    Private Sub InitializeComponent()
        '
        'obBasicActionbar
        '
        Me.SuspendLayout()
        Me.ClientSize = New System.Drawing.Size(260, 120)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "obBasicActionbar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True

        Me.ResumeLayout(False)
    End Sub
End Class
