<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutForm))
        Me.lblProductName = New System.Windows.Forms.Label()
        Me.lblDatabaseVersion = New System.Windows.Forms.Label()
        Me.lblOperationMode = New System.Windows.Forms.Label()
        Me.lblLicenseTo = New System.Windows.Forms.Label()
        Me.lblPropertyName = New System.Windows.Forms.Label()
        Me.lblCopyRight = New System.Windows.Forms.Label()
        Me.btnOk = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblLine = New System.Windows.Forms.Label()
        Me.lblCompanyName = New System.Windows.Forms.Label()
        Me.lblPropertyCity = New System.Windows.Forms.Label()
        Me.lblCompiledDate = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblProductName
        '
        resources.ApplyResources(Me.lblProductName, "lblProductName")
        Me.lblProductName.BackColor = System.Drawing.Color.Transparent
        Me.lblProductName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(217, Byte), Integer))
        Me.lblProductName.Name = "lblProductName"
        '
        'lblDatabaseVersion
        '
        resources.ApplyResources(Me.lblDatabaseVersion, "lblDatabaseVersion")
        Me.lblDatabaseVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblDatabaseVersion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblDatabaseVersion.Name = "lblDatabaseVersion"
        '
        'lblOperationMode
        '
        resources.ApplyResources(Me.lblOperationMode, "lblOperationMode")
        Me.lblOperationMode.BackColor = System.Drawing.Color.Transparent
        Me.lblOperationMode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblOperationMode.Name = "lblOperationMode"
        '
        'lblLicenseTo
        '
        resources.ApplyResources(Me.lblLicenseTo, "lblLicenseTo")
        Me.lblLicenseTo.BackColor = System.Drawing.Color.Transparent
        Me.lblLicenseTo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblLicenseTo.Name = "lblLicenseTo"
        '
        'lblPropertyName
        '
        resources.ApplyResources(Me.lblPropertyName, "lblPropertyName")
        Me.lblPropertyName.BackColor = System.Drawing.Color.Transparent
        Me.lblPropertyName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblPropertyName.Name = "lblPropertyName"
        '
        'lblCopyRight
        '
        resources.ApplyResources(Me.lblCopyRight, "lblCopyRight")
        Me.lblCopyRight.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyRight.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblCopyRight.Name = "lblCopyRight"
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Values.Text = resources.GetString("btnOk.Values.Text")
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblDescription.Name = "lblDescription"
        '
        'lblLine
        '
        Me.lblLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblLine, "lblLine")
        Me.lblLine.Name = "lblLine"
        '
        'lblCompanyName
        '
        resources.ApplyResources(Me.lblCompanyName, "lblCompanyName")
        Me.lblCompanyName.BackColor = System.Drawing.Color.Transparent
        Me.lblCompanyName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(217, Byte), Integer))
        Me.lblCompanyName.Name = "lblCompanyName"
        '
        'lblPropertyCity
        '
        resources.ApplyResources(Me.lblPropertyCity, "lblPropertyCity")
        Me.lblPropertyCity.BackColor = System.Drawing.Color.Transparent
        Me.lblPropertyCity.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblPropertyCity.Name = "lblPropertyCity"
        '
        'lblCompiledDate
        '
        resources.ApplyResources(Me.lblCompiledDate, "lblCompiledDate")
        Me.lblCompiledDate.BackColor = System.Drawing.Color.Transparent
        Me.lblCompiledDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblCompiledDate.Name = "lblCompiledDate"
        '
        'AboutForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.lblCompiledDate)
        Me.Controls.Add(Me.lblPropertyCity)
        Me.Controls.Add(Me.lblCompanyName)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblCopyRight)
        Me.Controls.Add(Me.lblPropertyName)
        Me.Controls.Add(Me.lblLicenseTo)
        Me.Controls.Add(Me.lblOperationMode)
        Me.Controls.Add(Me.lblDatabaseVersion)
        Me.Controls.Add(Me.lblProductName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "AboutBox"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblProductName As System.Windows.Forms.Label
    Friend WithEvents lblDatabaseVersion As System.Windows.Forms.Label
    Friend WithEvents lblOperationMode As System.Windows.Forms.Label
    Friend WithEvents lblLicenseTo As System.Windows.Forms.Label
    Friend WithEvents lblPropertyName As System.Windows.Forms.Label
    Friend WithEvents lblCopyRight As System.Windows.Forms.Label
    Friend WithEvents btnOk As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName As Label
    Friend WithEvents lblPropertyCity As Label
    Friend WithEvents lblCompiledDate As Label
End Class
