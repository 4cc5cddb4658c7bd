<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReceiptListForm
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
        Me.components = New System.ComponentModel.Container
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.lblBackup = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.btnBrowse = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.btnRedo = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.hgMiddle = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.gbSearchGuest = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.cboIssueReceipt = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblIssueReceipt = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtGuestName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnSearch = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.lblGuestName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.txtBrowseForFile = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.chksetCriteria = New ComponentFactory.Krypton.Toolkit.KryptonCheckSet(Me.components)
        Me.chkbtnByDate = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.chkbtnByMonthYear = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.lblMonth = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblYear = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hgMonthAndYear = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboMonth = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboYear = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.hgCriteria = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.hgDate = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.dtpDate = New System.Windows.Forms.DateTimePicker
        CType(Me.hgMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMiddle.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMiddle.Panel.SuspendLayout()
        Me.hgMiddle.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbSearchGuest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbSearchGuest.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSearchGuest.Panel.SuspendLayout()
        Me.gbSearchGuest.SuspendLayout()
        CType(Me.cboIssueReceipt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        CType(Me.chksetCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMonthAndYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMonthAndYear.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMonthAndYear.Panel.SuspendLayout()
        Me.hgMonthAndYear.SuspendLayout()
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCriteria.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgCriteria.Panel.SuspendLayout()
        Me.hgCriteria.SuspendLayout()
        CType(Me.hgDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDate.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgDate.Panel.SuspendLayout()
        Me.hgDate.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'lblBackup
        '
        Me.lblBackup.Location = New System.Drawing.Point(11, 15)
        Me.lblBackup.Name = "lblBackup"
        Me.lblBackup.Size = New System.Drawing.Size(67, 20)
        Me.lblBackup.TabIndex = 0
        Me.lblBackup.Values.Text = "Browse For :"
        '
        'btnBrowse
        '
        Me.btnBrowse.Image = My.Resources.Resources.Browse
        Me.btnBrowse.Style = CType(4, ComponentFactory.Krypton.Toolkit.PaletteButtonStyle)
        Me.btnBrowse.UniqueName = "2FE6C55CF9A547AFF98AB01E4AF4594B"
        '
        'btnRedo
        '
        Me.btnRedo.Location = New System.Drawing.Point(456, 11)
        Me.btnRedo.Name = "btnRedo"
        Me.btnRedo.Size = New System.Drawing.Size(82, 28)
        Me.btnRedo.TabIndex = 2
        Me.btnRedo.Values.Text = "Redo"
        '
        'hgMiddle
        '
        Me.hgMiddle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.hgMiddle.HeaderVisiblePrimary = False
        Me.hgMiddle.Location = New System.Drawing.Point(0, 87)
        Me.hgMiddle.Name = "hgMiddle"
        '
        'hgMiddle.Panel
        '
        Me.hgMiddle.Panel.Controls.Add(Me.chkAll)
        Me.hgMiddle.Panel.Controls.Add(Me.dgList)
        Me.hgMiddle.Panel.Controls.Add(Me.gbSearchGuest)
        Me.hgMiddle.Size = New System.Drawing.Size(727, 293)
        Me.hgMiddle.TabIndex = 5
        Me.hgMiddle.ValuesPrimary.Image = Nothing
        Me.hgMiddle.ValuesSecondary.Heading = ""
        '
        'chkAll
        '
        Me.chkAll.AutoSize = False
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAll.Location = New System.Drawing.Point(12, 55)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(14, 14)
        Me.chkAll.TabIndex = 2
        Me.chkAll.Text = ""
        '
        'dgList
        '
        Me.dgList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgList.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.Location = New System.Drawing.Point(0, 49)
        Me.dgList.Name = "dgList"
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.Size = New System.Drawing.Size(725, 221)
        Me.dgList.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgList.StateCommon.BackStyle = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgList.TabIndex = 1
        '
        'gbSearchGuest
        '
        Me.gbSearchGuest.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbSearchGuest.Location = New System.Drawing.Point(0, 0)
        Me.gbSearchGuest.Name = "gbSearchGuest"
        '
        'gbSearchGuest.Panel
        '
        Me.gbSearchGuest.Panel.Controls.Add(Me.cboIssueReceipt)
        Me.gbSearchGuest.Panel.Controls.Add(Me.lblIssueReceipt)
        Me.gbSearchGuest.Panel.Controls.Add(Me.txtGuestName)
        Me.gbSearchGuest.Panel.Controls.Add(Me.lblGuestName)
        Me.gbSearchGuest.Size = New System.Drawing.Size(725, 49)
        Me.gbSearchGuest.TabIndex = 0
        '
        'cboIssueReceipt
        '
        Me.cboIssueReceipt.AlwaysActive = False
        Me.cboIssueReceipt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIssueReceipt.DropDownWidth = 200
        Me.cboIssueReceipt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboIssueReceipt.Location = New System.Drawing.Point(626, 14)
        Me.cboIssueReceipt.Name = "cboIssueReceipt"
        Me.cboIssueReceipt.Size = New System.Drawing.Size(81, 21)
        Me.cboIssueReceipt.TabIndex = 8
        '
        'lblIssueReceipt
        '
        Me.lblIssueReceipt.Location = New System.Drawing.Point(542, 14)
        Me.lblIssueReceipt.Name = "lblIssueReceipt"
        Me.lblIssueReceipt.Size = New System.Drawing.Size(82, 20)
        Me.lblIssueReceipt.TabIndex = 7
        Me.lblIssueReceipt.Values.Text = "Issue Receipt :"
        '
        'txtGuestName
        '
        Me.txtGuestName.AlwaysActive = False
        Me.txtGuestName.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnSearch})
        Me.txtGuestName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtGuestName.Location = New System.Drawing.Point(97, 12)
        Me.txtGuestName.Name = "txtGuestName"
        Me.txtGuestName.Size = New System.Drawing.Size(406, 24)
        Me.txtGuestName.TabIndex = 0
        Me.txtGuestName.Text = "Actual Receipt No."
        '
        'btnSearch
        '
        Me.btnSearch.Style = CType(11, ComponentFactory.Krypton.Toolkit.PaletteButtonStyle)
        Me.btnSearch.Text = ""
        Me.btnSearch.UniqueName = "BBD8F5DBF5524DFC909321FFC09A18DE"
        '
        'lblGuestName
        '
        Me.lblGuestName.Location = New System.Drawing.Point(11, 14)
        Me.lblGuestName.Name = "lblGuestName"
        Me.lblGuestName.Size = New System.Drawing.Size(90, 20)
        Me.lblGuestName.TabIndex = 1
        Me.lblGuestName.Values.Text = "Actual Rcpt No. :"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(632, 11)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(82, 28)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Values.Text = "Close"
        '
        'txtBrowseForFile
        '
        Me.txtBrowseForFile.AlwaysActive = False
        Me.txtBrowseForFile.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnBrowse})
        Me.txtBrowseForFile.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtBrowseForFile.Location = New System.Drawing.Point(81, 12)
        Me.txtBrowseForFile.Name = "txtBrowseForFile"
        Me.txtBrowseForFile.Size = New System.Drawing.Size(263, 24)
        Me.txtBrowseForFile.TabIndex = 1
        Me.txtBrowseForFile.Text = "Default Database"
        '
        'gbButton
        '
        Me.gbButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.gbButton.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButton.Location = New System.Drawing.Point(0, 380)
        Me.gbButton.Name = "gbButton"
        '
        'gbButton.Panel
        '
        Me.gbButton.Panel.Controls.Add(Me.btnPrint)
        Me.gbButton.Panel.Controls.Add(Me.btnDelete)
        Me.gbButton.Panel.Controls.Add(Me.txtBrowseForFile)
        Me.gbButton.Panel.Controls.Add(Me.lblBackup)
        Me.gbButton.Panel.Controls.Add(Me.btnRedo)
        Me.gbButton.Panel.Controls.Add(Me.btnClose)
        Me.gbButton.Size = New System.Drawing.Size(727, 52)
        Me.gbButton.TabIndex = 1
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(368, 11)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(82, 28)
        Me.btnPrint.TabIndex = 6
        Me.btnPrint.Values.Text = "Print"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(544, 11)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(82, 28)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Values.Text = "Delete"
        '
        'chksetCriteria
        '
        Me.chksetCriteria.CheckButtons.Add(Me.chkbtnByDate)
        Me.chksetCriteria.CheckButtons.Add(Me.chkbtnByMonthYear)
        Me.chksetCriteria.CheckedButton = Me.chkbtnByMonthYear
        '
        'chkbtnByDate
        '
        Me.chkbtnByDate.Location = New System.Drawing.Point(151, 15)
        Me.chkbtnByDate.Name = "chkbtnByDate"
        Me.chkbtnByDate.Size = New System.Drawing.Size(88, 28)
        Me.chkbtnByDate.TabIndex = 1
        Me.chkbtnByDate.Values.Text = "By Date"
        '
        'chkbtnByMonthYear
        '
        Me.chkbtnByMonthYear.Checked = True
        Me.chkbtnByMonthYear.Location = New System.Drawing.Point(12, 15)
        Me.chkbtnByMonthYear.Name = "chkbtnByMonthYear"
        Me.chkbtnByMonthYear.Size = New System.Drawing.Size(133, 28)
        Me.chkbtnByMonthYear.TabIndex = 0
        Me.chkbtnByMonthYear.Values.Text = "By Month and Year"
        '
        'lblMonth
        '
        Me.lblMonth.Location = New System.Drawing.Point(3, 5)
        Me.lblMonth.Name = "lblMonth"
        Me.lblMonth.Size = New System.Drawing.Size(47, 20)
        Me.lblMonth.TabIndex = 0
        Me.lblMonth.Values.Text = "Month :"
        '
        'lblYear
        '
        Me.lblYear.Location = New System.Drawing.Point(140, 5)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Size = New System.Drawing.Size(34, 20)
        Me.lblYear.TabIndex = 2
        Me.lblYear.Values.Text = "Year :"
        '
        'hgMonthAndYear
        '
        Me.hgMonthAndYear.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgMonthAndYear.HeaderVisibleSecondary = False
        Me.hgMonthAndYear.Location = New System.Drawing.Point(453, 3)
        Me.hgMonthAndYear.Name = "hgMonthAndYear"
        '
        'hgMonthAndYear.Panel
        '
        Me.hgMonthAndYear.Panel.Controls.Add(Me.cboMonth)
        Me.hgMonthAndYear.Panel.Controls.Add(Me.cboYear)
        Me.hgMonthAndYear.Panel.Controls.Add(Me.lblMonth)
        Me.hgMonthAndYear.Panel.Controls.Add(Me.lblYear)
        Me.hgMonthAndYear.Size = New System.Drawing.Size(261, 51)
        Me.hgMonthAndYear.TabIndex = 2
        Me.hgMonthAndYear.ValuesPrimary.Heading = ""
        Me.hgMonthAndYear.ValuesPrimary.Image = Nothing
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
        'hgCriteria
        '
        Me.hgCriteria.Dock = System.Windows.Forms.DockStyle.Top
        Me.hgCriteria.HeaderVisibleSecondary = False
        Me.hgCriteria.Location = New System.Drawing.Point(0, 0)
        Me.hgCriteria.Name = "hgCriteria"
        '
        'hgCriteria.Panel
        '
        Me.hgCriteria.Panel.Controls.Add(Me.hgMonthAndYear)
        Me.hgCriteria.Panel.Controls.Add(Me.chkbtnByMonthYear)
        Me.hgCriteria.Panel.Controls.Add(Me.chkbtnByDate)
        Me.hgCriteria.Panel.Controls.Add(Me.hgDate)
        Me.hgCriteria.Size = New System.Drawing.Size(727, 87)
        Me.hgCriteria.TabIndex = 0
        Me.hgCriteria.ValuesPrimary.Heading = "Search By"
        Me.hgCriteria.ValuesPrimary.Image = Nothing
        '
        'hgDate
        '
        Me.hgDate.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgDate.HeaderVisibleSecondary = False
        Me.hgDate.Location = New System.Drawing.Point(453, 3)
        Me.hgDate.Name = "hgDate"
        '
        'hgDate.Panel
        '
        Me.hgDate.Panel.Controls.Add(Me.lblDate)
        Me.hgDate.Panel.Controls.Add(Me.dtpDate)
        Me.hgDate.Size = New System.Drawing.Size(261, 51)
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
        Me.lblDate.Values.Text = "Date :"
        '
        'dtpDate
        '
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(53, 4)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(85, 20)
        Me.dtpDate.TabIndex = 1
        '
        'ReceiptListForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(727, 432)
        Me.Controls.Add(Me.hgMiddle)
        Me.Controls.Add(Me.gbButton)
        Me.Controls.Add(Me.hgCriteria)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "obj"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Last Official Receipt"
        CType(Me.hgMiddle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMiddle.Panel.ResumeLayout(False)
        CType(Me.hgMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMiddle.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbSearchGuest.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSearchGuest.Panel.ResumeLayout(False)
        Me.gbSearchGuest.Panel.PerformLayout()
        CType(Me.gbSearchGuest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSearchGuest.ResumeLayout(False)
        CType(Me.cboIssueReceipt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        Me.gbButton.Panel.PerformLayout()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        CType(Me.chksetCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgMonthAndYear.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMonthAndYear.Panel.ResumeLayout(False)
        Me.hgMonthAndYear.Panel.PerformLayout()
        CType(Me.hgMonthAndYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMonthAndYear.ResumeLayout(False)
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgCriteria.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCriteria.Panel.ResumeLayout(False)
        CType(Me.hgCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCriteria.ResumeLayout(False)
        CType(Me.hgDate.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDate.Panel.ResumeLayout(False)
        Me.hgDate.Panel.PerformLayout()
        CType(Me.hgDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDate.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblBackup As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnBrowse As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents btnRedo As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgMiddle As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents gbSearchGuest As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents txtGuestName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnSearch As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents lblGuestName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents txtBrowseForFile As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents chksetCriteria As ComponentFactory.Krypton.Toolkit.KryptonCheckSet
    Friend WithEvents chkbtnByDate As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents chkbtnByMonthYear As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents lblMonth As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblYear As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents hgMonthAndYear As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents cboMonth As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboYear As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents hgCriteria As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents hgDate As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents cboIssueReceipt As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblIssueReceipt As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
