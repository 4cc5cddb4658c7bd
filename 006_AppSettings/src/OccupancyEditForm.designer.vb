Imports ComponentFactory.Krypton.Toolkit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OccupancyEditForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OccupancyEditForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnColor = New ComponentFactory.Krypton.Toolkit.KryptonColorButton()
        Me.chkActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.lblDescription = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtDescription = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtAlias = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblAlias = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.nduBasePet = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.nduBaseInfant = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.nduBaseTeen = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.nduBaseChild = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.nduBaseAdult = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.lblInfant = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblChild = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.PetLabel = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblTeen = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblAdult = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblBaseOccupacy = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.SeparatorLine = New ComponentFactory.Krypton.Toolkit.KryptonBorderEdge()
        Me.KryptonLabel2 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel3 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtOverBooking = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.hdrProperties = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        Me.KryptonLabel4 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonTextBox1 = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.KryptonLabel5 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonTextBox2 = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.KryptonTextBox3 = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.KryptonLabel6 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblOverBooking = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSaveClose
        '
        resources.ApplyResources(Me.btnSaveClose, "btnSaveClose")
        Me.btnSaveClose.Name = "btnSaveClose"
        Me.btnSaveClose.Values.Text = resources.GetString("btnSaveClose.Values.Text")
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.btnColor)
        Me.gbMain.Panel.Controls.Add(Me.chkActive)
        Me.gbMain.Panel.Controls.Add(Me.lblDescription)
        Me.gbMain.Panel.Controls.Add(Me.txtDescription)
        Me.gbMain.Panel.Controls.Add(Me.lblName)
        Me.gbMain.Panel.Controls.Add(Me.txtName)
        Me.gbMain.Panel.Controls.Add(Me.txtAlias)
        Me.gbMain.Panel.Controls.Add(Me.lblAlias)
        Me.gbMain.Panel.Controls.Add(Me.nduBasePet)
        Me.gbMain.Panel.Controls.Add(Me.nduBaseInfant)
        Me.gbMain.Panel.Controls.Add(Me.nduBaseTeen)
        Me.gbMain.Panel.Controls.Add(Me.nduBaseChild)
        Me.gbMain.Panel.Controls.Add(Me.nduBaseAdult)
        Me.gbMain.Panel.Controls.Add(Me.lblInfant)
        Me.gbMain.Panel.Controls.Add(Me.lblChild)
        Me.gbMain.Panel.Controls.Add(Me.PetLabel)
        Me.gbMain.Panel.Controls.Add(Me.lblTeen)
        Me.gbMain.Panel.Controls.Add(Me.lblAdult)
        Me.gbMain.Panel.Controls.Add(Me.lblBaseOccupacy)
        Me.gbMain.Panel.Controls.Add(Me.SeparatorLine)
        Me.gbMain.Panel.Controls.Add(Me.KryptonLabel2)
        Me.gbMain.Panel.Controls.Add(Me.KryptonLabel3)
        Me.gbMain.Panel.Controls.Add(Me.txtOverBooking)
        Me.gbMain.Panel.Controls.Add(Me.hdrProperties)
        Me.gbMain.Panel.Controls.Add(Me.KryptonLabel4)
        Me.gbMain.Panel.Controls.Add(Me.KryptonTextBox1)
        Me.gbMain.Panel.Controls.Add(Me.KryptonLabel5)
        Me.gbMain.Panel.Controls.Add(Me.KryptonTextBox2)
        Me.gbMain.Panel.Controls.Add(Me.KryptonTextBox3)
        Me.gbMain.Panel.Controls.Add(Me.KryptonLabel6)
        Me.gbMain.Panel.Controls.Add(Me.lblOverBooking)
        '
        'btnColor
        '
        resources.ApplyResources(Me.btnColor, "btnColor")
        Me.btnColor.Name = "btnColor"
        Me.btnColor.SelectedRect = New System.Drawing.Rectangle(0, 0, 16, 16)
        Me.btnColor.Values.Image = CType(resources.GetObject("btnColor.Values.Image"), System.Drawing.Image)
        Me.btnColor.Values.Text = Nothing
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
        'txtDescription
        '
        Me.txtDescription.AlwaysActive = False
        Me.txtDescription.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        Me.lblName.Values.Text = resources.GetString("lblName.Values.Text")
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
        'lblAlias
        '
        resources.ApplyResources(Me.lblAlias, "lblAlias")
        Me.lblAlias.Name = "lblAlias"
        Me.lblAlias.Values.Text = resources.GetString("lblAlias.Values.Text")
        '
        'nduBasePet
        '
        Me.nduBasePet.AlwaysActive = False
        Me.nduBasePet.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduBasePet, "nduBasePet")
        Me.nduBasePet.Name = "nduBasePet"
        '
        'nduBaseInfant
        '
        Me.nduBaseInfant.AlwaysActive = False
        Me.nduBaseInfant.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduBaseInfant, "nduBaseInfant")
        Me.nduBaseInfant.Name = "nduBaseInfant"
        '
        'nduBaseTeen
        '
        Me.nduBaseTeen.AlwaysActive = False
        Me.nduBaseTeen.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduBaseTeen, "nduBaseTeen")
        Me.nduBaseTeen.Name = "nduBaseTeen"
        '
        'nduBaseChild
        '
        Me.nduBaseChild.AlwaysActive = False
        Me.nduBaseChild.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduBaseChild, "nduBaseChild")
        Me.nduBaseChild.Name = "nduBaseChild"
        '
        'nduBaseAdult
        '
        Me.nduBaseAdult.AlwaysActive = False
        Me.nduBaseAdult.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduBaseAdult, "nduBaseAdult")
        Me.nduBaseAdult.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nduBaseAdult.Name = "nduBaseAdult"
        Me.nduBaseAdult.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblInfant
        '
        resources.ApplyResources(Me.lblInfant, "lblInfant")
        Me.lblInfant.Name = "lblInfant"
        Me.lblInfant.Values.Text = resources.GetString("lblInfant.Values.Text")
        '
        'lblChild
        '
        resources.ApplyResources(Me.lblChild, "lblChild")
        Me.lblChild.Name = "lblChild"
        Me.lblChild.Values.Text = resources.GetString("lblChild.Values.Text")
        '
        'PetLabel
        '
        resources.ApplyResources(Me.PetLabel, "lblPet")
        Me.PetLabel.Name = "lblPet"
        Me.PetLabel.Values.Text = resources.GetString("lblPet.Values.Text")
        '
        'lblTeen
        '
        resources.ApplyResources(Me.lblTeen, "lblTeen")
        Me.lblTeen.Name = "lblTeen"
        Me.lblTeen.Values.Text = resources.GetString("lblTeen.Values.Text")
        '
        'lblAdult
        '
        resources.ApplyResources(Me.lblAdult, "lblAdult")
        Me.lblAdult.Name = "lblAdult"
        Me.lblAdult.Values.Text = resources.GetString("lblAdult.Values.Text")
        '
        'lblBaseOccupacy
        '
        resources.ApplyResources(Me.lblBaseOccupacy, "lblBaseOccupacy")
        Me.lblBaseOccupacy.Name = "lblBaseOccupacy"
        Me.lblBaseOccupacy.Values.Text = resources.GetString("lblBaseOccupacy.Values.Text")
        '
        'SeparatorLine
        '
        resources.ApplyResources(Me.SeparatorLine, "line")
        Me.SeparatorLine.Name = "line"
        '
        'KryptonLabel2
        '
        resources.ApplyResources(Me.KryptonLabel2, "KryptonLabel2")
        Me.KryptonLabel2.Name = "KryptonLabel2"
        Me.KryptonLabel2.Values.Text = resources.GetString("KryptonLabel2.Values.Text")
        '
        'KryptonLabel3
        '
        resources.ApplyResources(Me.KryptonLabel3, "KryptonLabel3")
        Me.KryptonLabel3.Name = "KryptonLabel3"
        Me.KryptonLabel3.Values.Text = resources.GetString("KryptonLabel3.Values.Text")
        '
        'txtOverBooking
        '
        Me.txtOverBooking.AlwaysActive = False
        Me.txtOverBooking.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtOverBooking, "txtOverBooking")
        Me.txtOverBooking.Name = "txtOverBooking"
        '
        'hdrProperties
        '
        resources.ApplyResources(Me.hdrProperties, "hdrProperties")
        Me.hdrProperties.Name = "hdrProperties"
        Me.hdrProperties.Values.Heading = resources.GetString("hdrProperties.Values.Heading")
        Me.hdrProperties.Values.Image = Nothing
        '
        'KryptonLabel4
        '
        resources.ApplyResources(Me.KryptonLabel4, "KryptonLabel4")
        Me.KryptonLabel4.Name = "KryptonLabel4"
        Me.KryptonLabel4.Values.Text = resources.GetString("KryptonLabel4.Values.Text")
        '
        'KryptonTextBox1
        '
        Me.KryptonTextBox1.AlwaysActive = False
        Me.KryptonTextBox1.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.KryptonTextBox1, "KryptonTextBox1")
        Me.KryptonTextBox1.Name = "KryptonTextBox1"
        '
        'KryptonLabel5
        '
        resources.ApplyResources(Me.KryptonLabel5, "KryptonLabel5")
        Me.KryptonLabel5.Name = "KryptonLabel5"
        Me.KryptonLabel5.Values.Text = resources.GetString("KryptonLabel5.Values.Text")
        '
        'KryptonTextBox2
        '
        Me.KryptonTextBox2.AlwaysActive = False
        Me.KryptonTextBox2.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.KryptonTextBox2, "KryptonTextBox2")
        Me.KryptonTextBox2.Name = "KryptonTextBox2"
        '
        'KryptonTextBox3
        '
        Me.KryptonTextBox3.AlwaysActive = False
        Me.KryptonTextBox3.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.KryptonTextBox3, "KryptonTextBox3")
        Me.KryptonTextBox3.Name = "KryptonTextBox3"
        '
        'KryptonLabel6
        '
        resources.ApplyResources(Me.KryptonLabel6, "KryptonLabel6")
        Me.KryptonLabel6.Name = "KryptonLabel6"
        Me.KryptonLabel6.Values.Text = resources.GetString("KryptonLabel6.Values.Text")
        '
        'lblOverBooking
        '
        resources.ApplyResources(Me.lblOverBooking, "lblOverBooking")
        Me.lblOverBooking.Name = "lblOverBooking"
        Me.lblOverBooking.Values.Text = resources.GetString("lblOverBooking.Values.Text")
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnSaveClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, "hdrTitle")
        Me.hdrTitle.Name = "hdrTitle"
        Me.hdrTitle.Values.Description = Nothing
        Me.hdrTitle.Values.Heading = resources.GetString("hdrTitle.Values.Heading")
        Me.hdrTitle.Values.Image = Nothing
        '
        'OccupancyEditForm
        '
        Me.AcceptButton = Me.btnSave
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.hdrTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fv"
        Me.ShowInTaskbar = False
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        Me.gbMain.Panel.PerformLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents chkActive As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblDescription As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtDescription As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblAlias As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtAlias As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents btnColor As ComponentFactory.Krypton.Toolkit.KryptonColorButton
    Friend WithEvents nduBasePet As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents nduBaseInfant As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents nduBaseTeen As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents nduBaseChild As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents nduBaseAdult As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents lblInfant As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblChild As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents PetLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblTeen As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAdult As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblBaseOccupacy As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents SeparatorLine As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents KryptonLabel2 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel3 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtOverBooking As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents hdrProperties As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents KryptonLabel4 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonTextBox1 As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents KryptonLabel5 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonTextBox2 As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents KryptonTextBox3 As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents KryptonLabel6 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblOverBooking As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
