Option Explicit On
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RateEditForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <DebuggerNonUserCode()> _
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
    <DebuggerStepThrough()> _
     Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RateEditForm2))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.pnlMain = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.hgRight = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.PetComboBox = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboInfant = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboChild = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboTeen = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboAdult = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboBase = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.txtPetRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtInfantRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtChildRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtTeenRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtAdultRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtDefaultRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.KryptonLabel6 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel5 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel4 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel3 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel2 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.chkPetRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkInfantRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkChildRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkTeenRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkAdultRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkDefaultRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.txtDays = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.cboDays = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.txtDescription = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtAlias = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.chkActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.lblDescription = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblDays = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblAlias = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.bkWorker = New System.ComponentModel.BackgroundWorker()
        Me.chkSyncCRSRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.SuspendLayout()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.SuspendLayout()
        CType(Me.hgRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgRight.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgRight.Panel.SuspendLayout()
        Me.hgRight.SuspendLayout()
        CType(Me.PetComboBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboInfant, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboChild, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTeen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAdult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hdrTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hdrTitle.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hdrTitle.Panel.SuspendLayout()
        Me.hdrTitle.SuspendLayout()
        CType(Me.cboDays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        Me.gbButtons.Controls.Add(Me.chkSyncCRSRate)
        Me.gbButtons.Controls.Add(Me.btnSave)
        Me.gbButtons.Controls.Add(Me.btnSaveClose)
        Me.gbButtons.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.Name = "gbButtons"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
        '
        'btnSaveClose
        '
        resources.ApplyResources(Me.btnSaveClose, "btnSaveClose")
        Me.btnSaveClose.Name = "btnSaveClose"
        Me.btnSaveClose.Values.Text = resources.GetString("btnSaveClose.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.hgRight)
        Me.pnlMain.Controls.Add(Me.hdrTitle)
        resources.ApplyResources(Me.pnlMain, "pnlMain")
        Me.pnlMain.Name = "pnlMain"
        '
        'hgRight
        '
        resources.ApplyResources(Me.hgRight, "hgRight")
        Me.hgRight.HeaderVisibleSecondary = False
        Me.hgRight.Name = "hgRight"
        '
        'hgRight.Panel
        '
        Me.hgRight.Panel.Controls.Add(Me.PetComboBox)
        Me.hgRight.Panel.Controls.Add(Me.cboInfant)
        Me.hgRight.Panel.Controls.Add(Me.cboChild)
        Me.hgRight.Panel.Controls.Add(Me.cboTeen)
        Me.hgRight.Panel.Controls.Add(Me.cboAdult)
        Me.hgRight.Panel.Controls.Add(Me.cboBase)
        Me.hgRight.Panel.Controls.Add(Me.txtPetRate)
        Me.hgRight.Panel.Controls.Add(Me.txtInfantRate)
        Me.hgRight.Panel.Controls.Add(Me.txtChildRate)
        Me.hgRight.Panel.Controls.Add(Me.txtTeenRate)
        Me.hgRight.Panel.Controls.Add(Me.txtAdultRate)
        Me.hgRight.Panel.Controls.Add(Me.txtDefaultRate)
        Me.hgRight.Panel.Controls.Add(Me.KryptonLabel6)
        Me.hgRight.Panel.Controls.Add(Me.KryptonLabel5)
        Me.hgRight.Panel.Controls.Add(Me.KryptonLabel4)
        Me.hgRight.Panel.Controls.Add(Me.KryptonLabel3)
        Me.hgRight.Panel.Controls.Add(Me.KryptonLabel2)
        Me.hgRight.Panel.Controls.Add(Me.KryptonLabel1)
        Me.hgRight.Panel.Controls.Add(Me.chkPetRate)
        Me.hgRight.Panel.Controls.Add(Me.chkInfantRate)
        Me.hgRight.Panel.Controls.Add(Me.chkChildRate)
        Me.hgRight.Panel.Controls.Add(Me.chkTeenRate)
        Me.hgRight.Panel.Controls.Add(Me.chkAdultRate)
        Me.hgRight.Panel.Controls.Add(Me.chkDefaultRate)
        Me.hgRight.ValuesPrimary.Heading = resources.GetString("hgRight.ValuesPrimary.Heading")
        Me.hgRight.ValuesPrimary.Image = Nothing
        '
        'PetComboBox
        '
        Me.PetComboBox.AlwaysActive = False
        Me.PetComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PetComboBox.DropDownWidth = 56
        resources.ApplyResources(Me.PetComboBox, "PetComboBox")
        Me.PetComboBox.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.PetComboBox.Name = "PetComboBox"
        '
        'cboInfant
        '
        Me.cboInfant.AlwaysActive = False
        Me.cboInfant.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInfant.DropDownWidth = 56
        resources.ApplyResources(Me.cboInfant, "cboInfant")
        Me.cboInfant.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboInfant.Name = "cboInfant"
        '
        'cboChild
        '
        Me.cboChild.AlwaysActive = False
        Me.cboChild.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChild.DropDownWidth = 56
        resources.ApplyResources(Me.cboChild, "cboChild")
        Me.cboChild.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboChild.Name = "cboChild"
        '
        'cboTeen
        '
        Me.cboTeen.AlwaysActive = False
        Me.cboTeen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeen.DropDownWidth = 56
        resources.ApplyResources(Me.cboTeen, "cboTeen")
        Me.cboTeen.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboTeen.Name = "cboTeen"
        '
        'cboAdult
        '
        Me.cboAdult.AlwaysActive = False
        Me.cboAdult.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdult.DropDownWidth = 56
        resources.ApplyResources(Me.cboAdult, "cboAdult")
        Me.cboAdult.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboAdult.Name = "cboAdult"
        '
        'cboBase
        '
        Me.cboBase.AlwaysActive = False
        Me.cboBase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBase.DropDownWidth = 56
        resources.ApplyResources(Me.cboBase, "cboBase")
        Me.cboBase.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboBase.Name = "cboBase"
        '
        'txtPetRate
        '
        Me.txtPetRate.AlwaysActive = False
        Me.txtPetRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPetRate, "txtPetRate")
        Me.txtPetRate.Name = "txtPetRate"
        '
        'txtInfantRate
        '
        Me.txtInfantRate.AlwaysActive = False
        Me.txtInfantRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtInfantRate, "txtInfantRate")
        Me.txtInfantRate.Name = "txtInfantRate"
        '
        'txtChildRate
        '
        Me.txtChildRate.AlwaysActive = False
        Me.txtChildRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtChildRate, "txtChildRate")
        Me.txtChildRate.Name = "txtChildRate"
        '
        'txtTeenRate
        '
        Me.txtTeenRate.AlwaysActive = False
        Me.txtTeenRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTeenRate, "txtTeenRate")
        Me.txtTeenRate.Name = "txtTeenRate"
        '
        'txtAdultRate
        '
        Me.txtAdultRate.AlwaysActive = False
        Me.txtAdultRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAdultRate, "txtAdultRate")
        Me.txtAdultRate.Name = "txtAdultRate"
        '
        'txtDefaultRate
        '
        Me.txtDefaultRate.AlwaysActive = False
        Me.txtDefaultRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDefaultRate, "txtDefaultRate")
        Me.txtDefaultRate.Name = "txtDefaultRate"
        '
        'KryptonLabel6
        '
        resources.ApplyResources(Me.KryptonLabel6, "KryptonLabel6")
        Me.KryptonLabel6.Name = "KryptonLabel6"
        Me.KryptonLabel6.Values.Text = resources.GetString("KryptonLabel6.Values.Text")
        '
        'KryptonLabel5
        '
        resources.ApplyResources(Me.KryptonLabel5, "KryptonLabel5")
        Me.KryptonLabel5.Name = "KryptonLabel5"
        Me.KryptonLabel5.Values.Text = resources.GetString("KryptonLabel5.Values.Text")
        '
        'KryptonLabel4
        '
        resources.ApplyResources(Me.KryptonLabel4, "KryptonLabel4")
        Me.KryptonLabel4.Name = "KryptonLabel4"
        Me.KryptonLabel4.Values.Text = resources.GetString("KryptonLabel4.Values.Text")
        '
        'KryptonLabel3
        '
        resources.ApplyResources(Me.KryptonLabel3, "KryptonLabel3")
        Me.KryptonLabel3.Name = "KryptonLabel3"
        Me.KryptonLabel3.Values.Text = resources.GetString("KryptonLabel3.Values.Text")
        '
        'KryptonLabel2
        '
        resources.ApplyResources(Me.KryptonLabel2, "KryptonLabel2")
        Me.KryptonLabel2.Name = "KryptonLabel2"
        Me.KryptonLabel2.Values.Text = resources.GetString("KryptonLabel2.Values.Text")
        '
        'KryptonLabel1
        '
        resources.ApplyResources(Me.KryptonLabel1, "KryptonLabel1")
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.Values.Text = resources.GetString("KryptonLabel1.Values.Text")
        '
        'chkPetRate
        '
        resources.ApplyResources(Me.chkPetRate, "chkPetRate")
        Me.chkPetRate.Name = "chkPetRate"
        Me.chkPetRate.Values.Text = resources.GetString("chkPetRate.Values.Text")
        '
        'chkInfantRate
        '
        resources.ApplyResources(Me.chkInfantRate, "chkInfantRate")
        Me.chkInfantRate.Name = "chkInfantRate"
        Me.chkInfantRate.Values.Text = resources.GetString("chkInfantRate.Values.Text")
        '
        'chkChildRate
        '
        resources.ApplyResources(Me.chkChildRate, "chkChildRate")
        Me.chkChildRate.Name = "chkChildRate"
        Me.chkChildRate.Values.Text = resources.GetString("chkChildRate.Values.Text")
        '
        'chkTeenRate
        '
        resources.ApplyResources(Me.chkTeenRate, "chkTeenRate")
        Me.chkTeenRate.Name = "chkTeenRate"
        Me.chkTeenRate.Values.Text = resources.GetString("chkTeenRate.Values.Text")
        '
        'chkAdultRate
        '
        resources.ApplyResources(Me.chkAdultRate, "chkAdultRate")
        Me.chkAdultRate.Name = "chkAdultRate"
        Me.chkAdultRate.Values.Text = resources.GetString("chkAdultRate.Values.Text")
        '
        'chkDefaultRate
        '
        resources.ApplyResources(Me.chkDefaultRate, "chkDefaultRate")
        Me.chkDefaultRate.Name = "chkDefaultRate"
        Me.chkDefaultRate.Values.Text = resources.GetString("chkDefaultRate.Values.Text")
        '
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, "hdrTitle")
        Me.hdrTitle.HeaderVisibleSecondary = False
        Me.hdrTitle.Name = "hdrTitle"
        '
        'hdrTitle.Panel
        '
        Me.hdrTitle.Panel.Controls.Add(Me.txtDays)
        Me.hdrTitle.Panel.Controls.Add(Me.cboDays)
        Me.hdrTitle.Panel.Controls.Add(Me.txtDescription)
        Me.hdrTitle.Panel.Controls.Add(Me.txtName)
        Me.hdrTitle.Panel.Controls.Add(Me.txtAlias)
        Me.hdrTitle.Panel.Controls.Add(Me.chkActive)
        Me.hdrTitle.Panel.Controls.Add(Me.lblDescription)
        Me.hdrTitle.Panel.Controls.Add(Me.lblName)
        Me.hdrTitle.Panel.Controls.Add(Me.lblDays)
        Me.hdrTitle.Panel.Controls.Add(Me.lblAlias)
        Me.hdrTitle.ValuesPrimary.Heading = resources.GetString("hdrTitle.ValuesPrimary.Heading")
        Me.hdrTitle.ValuesPrimary.Image = Nothing
        '
        'txtDays
        '
        Me.txtDays.AlwaysActive = False
        Me.txtDays.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDays, "txtDays")
        Me.txtDays.Name = "txtDays"
        '
        'cboDays
        '
        Me.cboDays.AlwaysActive = False
        Me.cboDays.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDays.DropDownWidth = 200
        Me.cboDays.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboDays, "cboDays")
        Me.cboDays.Name = "cboDays"
        '
        'txtDescription
        '
        Me.txtDescription.AlwaysActive = False
        Me.txtDescription.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        '
        'txtName
        '
        Me.txtName.AlwaysActive = False
        Me.txtName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtName, "txtName")
        Me.txtName.Name = "txtName"
        '
        'txtAlias
        '
        Me.txtAlias.AlwaysActive = False
        Me.txtAlias.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAlias, "txtAlias")
        Me.txtAlias.Name = "txtAlias"
        '
        'chkActive
        '
        resources.ApplyResources(Me.chkActive, "chkActive")
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Values.Text = resources.GetString("chkActive.Values.Text")
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Values.Text = resources.GetString("lblDescription.Values.Text")
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        Me.lblName.Values.Text = resources.GetString("lblName.Values.Text")
        '
        'lblDays
        '
        resources.ApplyResources(Me.lblDays, "lblDays")
        Me.lblDays.Name = "lblDays"
        Me.lblDays.Values.Text = resources.GetString("lblDays.Values.Text")
        '
        'lblAlias
        '
        resources.ApplyResources(Me.lblAlias, "lblAlias")
        Me.lblAlias.Name = "lblAlias"
        Me.lblAlias.Values.Text = resources.GetString("lblAlias.Values.Text")
        '
        'bkWorker
        '
        Me.bkWorker.WorkerSupportsCancellation = True
        '
        'chkSyncCRSRate
        '
        resources.ApplyResources(Me.chkSyncCRSRate, "chkSyncCRSRate")
        Me.chkSyncCRSRate.Name = "chkSyncCRSRate"
        Me.chkSyncCRSRate.Values.Text = resources.GetString("chkSyncCRSRate.Values.Text")
        '
        'RateEditForm2
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RateEditForm2"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        CType(Me.hgRight.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgRight.Panel.ResumeLayout(False)
        Me.hgRight.Panel.PerformLayout()
        CType(Me.hgRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgRight.ResumeLayout(False)
        CType(Me.PetComboBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboInfant, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboChild, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTeen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAdult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hdrTitle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hdrTitle.Panel.ResumeLayout(False)
        Me.hdrTitle.Panel.PerformLayout()
        CType(Me.hdrTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hdrTitle.ResumeLayout(False)
        CType(Me.cboDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents pnlMain As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents hgRight As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents txtDays As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboDays As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkActive As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblDescription As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtDescription As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtAlias As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblDays As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAlias As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents chkInfantRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkChildRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkTeenRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkAdultRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkDefaultRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkPetRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents KryptonLabel6 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel5 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel4 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel3 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel2 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtPetRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtInfantRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtChildRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtTeenRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtAdultRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtDefaultRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents bkWorker As BackgroundWorker
    Friend WithEvents PetComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboInfant As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboChild As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboTeen As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboAdult As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboBase As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkSyncCRSRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
End Class
