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
        Me.lblProductName = New System.Windows.Forms.Label
        Me.lblDatabaseVersion = New System.Windows.Forms.Label
        Me.lblOperationMode = New System.Windows.Forms.Label
        Me.lblLicenseTo = New System.Windows.Forms.Label
        Me.lblPropertyName = New System.Windows.Forms.Label
        Me.lblCopyRight = New System.Windows.Forms.Label
        Me.btnOk = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblLine = New System.Windows.Forms.Label
        Me.lblCompanyName = New System.Windows.Forms.Label
        Me.lblPropertyCity = New System.Windows.Forms.Label
        Me.lblCompiledDate = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblProductName
        '
        resources.ApplyResources(Me.lblProductName, Resources2.StringTable.GetString2(103828))
        Me.lblProductName.BackColor = System.Drawing.Color.Transparent
        Me.lblProductName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(217, Byte), Integer))
        Me.lblProductName.Name = Resources2.StringTable.GetString2(103832)
        '
        'lblDatabaseVersion
        '
        resources.ApplyResources(Me.lblDatabaseVersion, Resources2.StringTable.GetString2(103836))
        Me.lblDatabaseVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblDatabaseVersion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblDatabaseVersion.Name = Resources2.StringTable.GetString2(103840)
        '
        'lblOperationMode
        '
        resources.ApplyResources(Me.lblOperationMode, Resources2.StringTable.GetString2(103844))
        Me.lblOperationMode.BackColor = System.Drawing.Color.Transparent
        Me.lblOperationMode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblOperationMode.Name = Resources2.StringTable.GetString2(103848)
        '
        'lblLicenseTo
        '
        resources.ApplyResources(Me.lblLicenseTo, Resources2.StringTable.GetString2(103852))
        Me.lblLicenseTo.BackColor = System.Drawing.Color.Transparent
        Me.lblLicenseTo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblLicenseTo.Name = Resources2.StringTable.GetString2(103856)
        '
        'lblPropertyName
        '
        resources.ApplyResources(Me.lblPropertyName, Resources2.StringTable.GetString2(103860))
        Me.lblPropertyName.BackColor = System.Drawing.Color.Transparent
        Me.lblPropertyName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblPropertyName.Name = Resources2.StringTable.GetString2(103864)
        '
        'lblCopyRight
        '
        resources.ApplyResources(Me.lblCopyRight, Resources2.StringTable.GetString2(103868))
        Me.lblCopyRight.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyRight.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblCopyRight.Name = Resources2.StringTable.GetString2(103872)
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, Resources2.StringTable.GetString2(103876))
        Me.btnOk.Name = Resources2.StringTable.GetString2(103880)
        Me.btnOk.Values.Text = resources.GetString(Resources2.StringTable.GetString2(103884))
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblDescription, Resources2.StringTable.GetString2(103888))
        Me.lblDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblDescription.Name = Resources2.StringTable.GetString2(103892)
        '
        'lblLine
        '
        Me.lblLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblLine, Resources2.StringTable.GetString2(103896))
        Me.lblLine.Name = Resources2.StringTable.GetString2(103900)
        '
        'lblCompanyName
        '
        resources.ApplyResources(Me.lblCompanyName, Resources2.StringTable.GetString2(103904))
        Me.lblCompanyName.BackColor = System.Drawing.Color.Transparent
        Me.lblCompanyName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(217, Byte), Integer))
        Me.lblCompanyName.Name = Resources2.StringTable.GetString2(103908)
        '
        'lblPropertyCity
        '
        resources.ApplyResources(Me.lblPropertyCity, Resources2.StringTable.GetString2(103912))
        Me.lblPropertyCity.BackColor = System.Drawing.Color.Transparent
        Me.lblPropertyCity.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblPropertyCity.Name = Resources2.StringTable.GetString2(103916)
        '
        'lblCompiledDate
        '
        resources.ApplyResources(Me.lblCompiledDate, Resources2.StringTable.GetString2(103920))
        Me.lblCompiledDate.BackColor = System.Drawing.Color.Transparent
        Me.lblCompiledDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.lblCompiledDate.Name = Resources2.StringTable.GetString2(103924)
        '
        'AboutForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, Resources2.StringTable.GetString2(103928))
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblCompiledDate)
        Me.Controls.Add(Me.lblPropertyCity)
        Me.Controls.Add(Me.lblCompanyName)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblCopyRight)
        Me.Controls.Add(Me.lblPropertyName)
        Me.Controls.Add(Me.lblLicenseTo)
        Me.Controls.Add(Me.lblOperationMode)
        Me.Controls.Add(Me.lblDatabaseVersion)
        Me.Controls.Add(Me.lblProductName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = Resources2.StringTable.GetString2(103932)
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
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents lblPropertyCity As System.Windows.Forms.Label
    Friend WithEvents lblCompiledDate As System.Windows.Forms.Label


End Class
