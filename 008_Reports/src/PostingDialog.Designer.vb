<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PostingDialog
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnPost = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.hgMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.hgCriteria = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.chkbtnByMonthYear = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.chkbtnByDate = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.hgMonthAndYear = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.lblMonth = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblYear = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboMonth = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboYear = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.hgDate = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker()
        Me.chksetCriteria = New ComponentFactory.Krypton.Toolkit.KryptonCheckSet(Me.components)
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMain.Panel.SuspendLayout()
        Me.hgMain.SuspendLayout()
        CType(Me.hgCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCriteria.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgCriteria.Panel.SuspendLayout()
        Me.hgCriteria.SuspendLayout()
        CType(Me.hgMonthAndYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMonthAndYear.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMonthAndYear.Panel.SuspendLayout()
        Me.hgMonthAndYear.SuspendLayout()
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDate.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgDate.Panel.SuspendLayout()
        Me.hgDate.SuspendLayout()
        CType(Me.chksetCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButton
        '
        Me.gbButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.gbButton.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButton.Location = New System.Drawing.Point(0, 327)
        Me.gbButton.Name = "gbButton"
        '
        'gbButton.Panel
        '
        Me.gbButton.Panel.Controls.Add(Me.btnPost)
        Me.gbButton.Panel.Controls.Add(Me.btnClose)
        Me.gbButton.Size = New System.Drawing.Size(663, 53)
        Me.gbButton.TabIndex = 0
        '
        'btnPost
        '
        Me.btnPost.Location = New System.Drawing.Point(480, 11)
        Me.btnPost.Name = "btnPost"
        Me.btnPost.Size = New System.Drawing.Size(82, 28)
        Me.btnPost.TabIndex = 2
        Me.btnPost.Values.Text = ""
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(568, 11)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(82, 28)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Values.Text = ""
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        Me.dgList.AllowUserToResizeRows = False
        Me.dgList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgList.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.HideOuterBorders = True
        Me.dgList.Location = New System.Drawing.Point(0, 0)
        Me.dgList.Name = "dgList"
        Me.dgList.RowHeadersVisible = False
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.Size = New System.Drawing.Size(661, 213)
        Me.dgList.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgList.StateCommon.BackStyle = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgList.TabIndex = 1
        '
        'chkAll
        '
        Me.chkAll.AutoSize = False
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAll.Location = New System.Drawing.Point(11, 11)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(14, 14)
        Me.chkAll.TabIndex = 3
        Me.chkAll.Values.Text = ""
        '
        'hgMain
        '
        Me.hgMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.hgMain.HeaderVisiblePrimary = False
        Me.hgMain.Location = New System.Drawing.Point(0, 91)
        Me.hgMain.Name = "hgMain"
        '
        'hgMain.Panel
        '
        Me.hgMain.Panel.Controls.Add(Me.chkAll)
        Me.hgMain.Panel.Controls.Add(Me.dgList)
        Me.hgMain.Size = New System.Drawing.Size(663, 236)
        Me.hgMain.TabIndex = 3
        Me.hgMain.ValuesSecondary.Heading = ""
        '
        'hgCriteria
        '
        Me.hgCriteria.Dock = System.Windows.Forms.DockStyle.Top
        Me.hgCriteria.HeaderVisibleSecondary = False
        Me.hgCriteria.Location = New System.Drawing.Point(0, 0)
        Me.hgCriteria.Name = "hgCriteria"
        '
        'hgCriteria.Panel
        '
        Me.hgCriteria.Panel.Controls.Add(Me.chkbtnByMonthYear)
        Me.hgCriteria.Panel.Controls.Add(Me.chkbtnByDate)
        Me.hgCriteria.Panel.Controls.Add(Me.hgMonthAndYear)
        Me.hgCriteria.Panel.Controls.Add(Me.hgDate)
        Me.hgCriteria.Size = New System.Drawing.Size(663, 91)
        Me.hgCriteria.TabIndex = 4
        Me.hgCriteria.ValuesPrimary.Heading = ""
        Me.hgCriteria.ValuesPrimary.Image = Nothing
        '
        'chkbtnByMonthYear
        '
        Me.chkbtnByMonthYear.Checked = True
        Me.chkbtnByMonthYear.Location = New System.Drawing.Point(12, 16)
        Me.chkbtnByMonthYear.Name = "chkbtnByMonthYear"
        Me.chkbtnByMonthYear.Size = New System.Drawing.Size(133, 26)
        Me.chkbtnByMonthYear.TabIndex = 0
        Me.chkbtnByMonthYear.Values.Text = ""
        '
        'chkbtnByDate
        '
        Me.chkbtnByDate.Location = New System.Drawing.Point(152, 16)
        Me.chkbtnByDate.Name = "chkbtnByDate"
        Me.chkbtnByDate.Size = New System.Drawing.Size(88, 26)
        Me.chkbtnByDate.TabIndex = 1
        Me.chkbtnByDate.Values.Text = ""
        '
        'hgMonthAndYear
        '
        Me.hgMonthAndYear.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgMonthAndYear.HeaderVisibleSecondary = False
        Me.hgMonthAndYear.Location = New System.Drawing.Point(384, 3)
        Me.hgMonthAndYear.Name = "hgMonthAndYear"
        '
        'hgMonthAndYear.Panel
        '
        Me.hgMonthAndYear.Panel.Controls.Add(Me.lblMonth)
        Me.hgMonthAndYear.Panel.Controls.Add(Me.lblYear)
        Me.hgMonthAndYear.Panel.Controls.Add(Me.cboMonth)
        Me.hgMonthAndYear.Panel.Controls.Add(Me.cboYear)
        Me.hgMonthAndYear.Size = New System.Drawing.Size(266, 51)
        Me.hgMonthAndYear.TabIndex = 2
        Me.hgMonthAndYear.ValuesPrimary.Heading = ""
        Me.hgMonthAndYear.ValuesPrimary.Image = Nothing
        '
        'lblMonth
        '
        Me.lblMonth.Location = New System.Drawing.Point(3, 5)
        Me.lblMonth.Name = "lblMonth"
        Me.lblMonth.Size = New System.Drawing.Size(47, 20)
        Me.lblMonth.TabIndex = 0
        Me.lblMonth.Values.Text = ""
        '
        'lblYear
        '
        Me.lblYear.Location = New System.Drawing.Point(140, 5)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Size = New System.Drawing.Size(34, 20)
        Me.lblYear.TabIndex = 2
        Me.lblYear.Values.Text = ""
        '
        'cboMonth
        '
        Me.cboMonth.AlwaysActive = False
        Me.cboMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonth.DropDownWidth = 200
        Me.cboMonth.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboMonth.Location = New System.Drawing.Point(53, 3)
        Me.cboMonth.Name = "cboMonth"
        Me.cboMonth.Size = New System.Drawing.Size(81, 21)
        Me.cboMonth.TabIndex = 1
        '
        'cboYear
        '
        Me.cboYear.AlwaysActive = False
        Me.cboYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboYear.DropDownWidth = 200
        Me.cboYear.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboYear.Location = New System.Drawing.Point(178, 3)
        Me.cboYear.Name = "cboYear"
        Me.cboYear.Size = New System.Drawing.Size(76, 21)
        Me.cboYear.TabIndex = 3
        '
        'hgDate
        '
        Me.hgDate.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgDate.HeaderVisibleSecondary = False
        Me.hgDate.Location = New System.Drawing.Point(384, 3)
        Me.hgDate.Name = "hgDate"
        '
        'hgDate.Panel
        '
        Me.hgDate.Panel.Controls.Add(Me.lblDate)
        Me.hgDate.Panel.Controls.Add(Me.dtpDate)
        Me.hgDate.Size = New System.Drawing.Size(266, 51)
        Me.hgDate.TabIndex = 3
        Me.hgDate.ValuesPrimary.Heading = ""
        Me.hgDate.ValuesPrimary.Image = Nothing
        '
        'lblDate
        '
        Me.lblDate.Location = New System.Drawing.Point(3, 5)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(36, 20)
        Me.lblDate.TabIndex = 0
        Me.lblDate.Values.Text = ""
        '
        'dtpDate
        '
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(53, 4)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(85, 20)
        Me.dtpDate.TabIndex = 1
        '
        'chksetCriteria
        '
        Me.chksetCriteria.CheckButtons.Add(Me.chkbtnByDate)
        Me.chksetCriteria.CheckButtons.Add(Me.chkbtnByMonthYear)
        Me.chksetCriteria.CheckedButton = Me.chkbtnByMonthYear
        '
        'PostingDialog
        '
        Me.AcceptButton = Me.btnPost
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(663, 380)
        Me.Controls.Add(Me.hgMain)
        Me.Controls.Add(Me.gbButton)
        Me.Controls.Add(Me.hgCriteria)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PostingDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ""
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.Panel.ResumeLayout(False)
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.ResumeLayout(False)
        CType(Me.hgCriteria.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCriteria.Panel.ResumeLayout(False)
        CType(Me.hgCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCriteria.ResumeLayout(False)
        CType(Me.hgMonthAndYear.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMonthAndYear.Panel.ResumeLayout(False)
        Me.hgMonthAndYear.Panel.PerformLayout()
        CType(Me.hgMonthAndYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMonthAndYear.ResumeLayout(False)
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgDate.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDate.Panel.ResumeLayout(False)
        Me.hgDate.Panel.PerformLayout()
        CType(Me.hgDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDate.ResumeLayout(False)
        CType(Me.chksetCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnPost As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents hgMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents hgCriteria As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents chkbtnByMonthYear As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents chkbtnByDate As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents hgMonthAndYear As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblMonth As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblYear As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboMonth As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboYear As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents hgDate As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents chksetCriteria As ComponentFactory.Krypton.Toolkit.KryptonCheckSet

End Class
