<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Calender
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base UserControl is still disposed even when disposing the
            ' component container throws. When disposing is False, the container is left alone.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Calender))
        Me.flxCalender = New FlexCell.Grid
        Me.SuspendLayout()
        '
        'flxCalender
        '
        Me.flxCalender.BorderStyle = FlexCell.BorderStyleEnum.None
        Me.flxCalender.CheckedImage = CType(resources.GetObject("flxCalender.CheckedImage"), System.Drawing.Bitmap)
        Me.flxCalender.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxCalender.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.flxCalender.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.flxCalender.Location = New System.Drawing.Point(0, 0)
        Me.flxCalender.MultiSelect = False
        Me.flxCalender.Name = "flxCalender"
        Me.flxCalender.ReadonlyFocusRect = FlexCell.FocusRectEnum.None
        Me.flxCalender.Size = New System.Drawing.Size(250, 250)
        Me.flxCalender.TabIndex = 0
        Me.flxCalender.UncheckedImage = CType(resources.GetObject("flxCalender.UncheckedImage"), System.Drawing.Bitmap)
        '
        'Calender
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.flxCalender)
        Me.Name = "Calender"
        Me.Size = New System.Drawing.Size(250, 250)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents flxCalender As FlexCell.Grid

End Class
