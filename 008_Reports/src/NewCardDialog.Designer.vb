<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewCardDialog
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal e As Boolean)
        If e AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(e)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewCardDialog))
        Me.pnlButtons = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.btnNewCardAndClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnNewCard = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgNewCard = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.lblMin = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel4 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel2 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblYear = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtDateOutMin = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtDateOutHour = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtDateOutDay = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtDateOutMonth = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtDateOutYear = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtDateInMin = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtDateInHour = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtDateInDay = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtDateInMonth = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtDateInYear = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtRoom = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtFloor = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtBuilding = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtFirstName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtLastName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.KryptonLabel6 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblRoom = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblFloor = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel3 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblBuilding = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblFirstName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblLastName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        CType(Me.pnlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        CType(Me.hgNewCard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgNewCard.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgNewCard.Panel.SuspendLayout()
        Me.hgNewCard.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnNewCardAndClose)
        Me.pnlButtons.Controls.Add(Me.btnClose)
        Me.pnlButtons.Controls.Add(Me.btnNewCard)
        resources.ApplyResources(Me.pnlButtons, "pnlButtons")
        Me.pnlButtons.Name = "pnlButtons"
        '
        'btnNewCardAndClose
        '
        resources.ApplyResources(Me.btnNewCardAndClose, "btnNewCardAndClose")
        Me.btnNewCardAndClose.Name = "btnNewCardAndClose"
        Me.btnNewCardAndClose.Values.Text = resources.GetString("btnNewCardAndClose.Values.Text")
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'btnNewCard
        '
        resources.ApplyResources(Me.btnNewCard, "btnNewCard")
        Me.btnNewCard.Name = "btnNewCard"
        Me.btnNewCard.Values.Text = resources.GetString("btnNewCard.Values.Text")
        '
        'hgNewCard
        '
        resources.ApplyResources(Me.hgNewCard, "hgNewCard")
        Me.hgNewCard.HeaderVisibleSecondary = False
        Me.hgNewCard.Name = "hgNewCard"
        '
        'hgNewCard.Panel
        '
        Me.hgNewCard.Panel.Controls.Add(Me.lblMin)
        Me.hgNewCard.Panel.Controls.Add(Me.KryptonLabel4)
        Me.hgNewCard.Panel.Controls.Add(Me.KryptonLabel2)
        Me.hgNewCard.Panel.Controls.Add(Me.KryptonLabel1)
        Me.hgNewCard.Panel.Controls.Add(Me.lblYear)
        Me.hgNewCard.Panel.Controls.Add(Me.txtDateOutMin)
        Me.hgNewCard.Panel.Controls.Add(Me.txtDateOutHour)
        Me.hgNewCard.Panel.Controls.Add(Me.txtDateOutDay)
        Me.hgNewCard.Panel.Controls.Add(Me.txtDateOutMonth)
        Me.hgNewCard.Panel.Controls.Add(Me.txtDateOutYear)
        Me.hgNewCard.Panel.Controls.Add(Me.txtDateInMin)
        Me.hgNewCard.Panel.Controls.Add(Me.txtDateInHour)
        Me.hgNewCard.Panel.Controls.Add(Me.txtDateInDay)
        Me.hgNewCard.Panel.Controls.Add(Me.txtDateInMonth)
        Me.hgNewCard.Panel.Controls.Add(Me.txtDateInYear)
        Me.hgNewCard.Panel.Controls.Add(Me.txtRoom)
        Me.hgNewCard.Panel.Controls.Add(Me.txtFloor)
        Me.hgNewCard.Panel.Controls.Add(Me.txtBuilding)
        Me.hgNewCard.Panel.Controls.Add(Me.txtFirstName)
        Me.hgNewCard.Panel.Controls.Add(Me.txtLastName)
        Me.hgNewCard.Panel.Controls.Add(Me.KryptonLabel6)
        Me.hgNewCard.Panel.Controls.Add(Me.lblRoom)
        Me.hgNewCard.Panel.Controls.Add(Me.lblFloor)
        Me.hgNewCard.Panel.Controls.Add(Me.KryptonLabel3)
        Me.hgNewCard.Panel.Controls.Add(Me.lblBuilding)
        Me.hgNewCard.Panel.Controls.Add(Me.lblFirstName)
        Me.hgNewCard.Panel.Controls.Add(Me.lblLastName)
        Me.hgNewCard.ValuesPrimary.Description = resources.GetString("hgNewCard.ValuesPrimary.Description")
        Me.hgNewCard.ValuesPrimary.Heading = resources.GetString("hgNewCard.ValuesPrimary.Heading")
        Me.hgNewCard.ValuesPrimary.Image = Nothing
        '
        'lblMin
        '
        resources.ApplyResources(Me.lblMin, "lblMin")
        Me.lblMin.Name = "lblMin"
        Me.lblMin.Values.Text = resources.GetString("lblMin.Values.Text")
        '
        'KryptonLabel4
        '
        resources.ApplyResources(Me.KryptonLabel4, "KryptonLabel4")
        Me.KryptonLabel4.Name = "KryptonLabel4"
        Me.KryptonLabel4.Values.Text = resources.GetString("KryptonLabel4.Values.Text")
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
        'lblYear
        '
        resources.ApplyResources(Me.lblYear, "lblYear")
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Values.Text = resources.GetString("lblYear.Values.Text")
        '
        'txtDateOutMin
        '
        resources.ApplyResources(Me.txtDateOutMin, "txtDateOutMin")
        Me.txtDateOutMin.Name = "txtDateOutMin"
        Me.txtDateOutMin.ReadOnly = True
        '
        'txtDateOutHour
        '
        resources.ApplyResources(Me.txtDateOutHour, "txtDateOutHour")
        Me.txtDateOutHour.Name = "txtDateOutHour"
        Me.txtDateOutHour.ReadOnly = True
        '
        'txtDateOutDay
        '
        resources.ApplyResources(Me.txtDateOutDay, "txtDateOutDay")
        Me.txtDateOutDay.Name = "txtDateOutDay"
        Me.txtDateOutDay.ReadOnly = True
        '
        'txtDateOutMonth
        '
        resources.ApplyResources(Me.txtDateOutMonth, "txtDateOutMonth")
        Me.txtDateOutMonth.Name = "txtDateOutMonth"
        Me.txtDateOutMonth.ReadOnly = True
        '
        'txtDateOutYear
        '
        resources.ApplyResources(Me.txtDateOutYear, "txtDateOutYear")
        Me.txtDateOutYear.Name = "txtDateOutYear"
        Me.txtDateOutYear.ReadOnly = True
        '
        'txtDateInMin
        '
        resources.ApplyResources(Me.txtDateInMin, "txtDateInMin")
        Me.txtDateInMin.Name = "txtDateInMin"
        Me.txtDateInMin.ReadOnly = True
        '
        'txtDateInHour
        '
        resources.ApplyResources(Me.txtDateInHour, "txtDateInHour")
        Me.txtDateInHour.Name = "txtDateInHour"
        Me.txtDateInHour.ReadOnly = True
        '
        'txtDateInDay
        '
        resources.ApplyResources(Me.txtDateInDay, "txtDateInDay")
        Me.txtDateInDay.Name = "txtDateInDay"
        Me.txtDateInDay.ReadOnly = True
        '
        'txtDateInMonth
        '
        resources.ApplyResources(Me.txtDateInMonth, "txtDateInMonth")
        Me.txtDateInMonth.Name = "txtDateInMonth"
        Me.txtDateInMonth.ReadOnly = True
        '
        'txtDateInYear
        '
        resources.ApplyResources(Me.txtDateInYear, "txtDateInYear")
        Me.txtDateInYear.Name = "txtDateInYear"
        Me.txtDateInYear.ReadOnly = True
        '
        'txtRoom
        '
        resources.ApplyResources(Me.txtRoom, "txtRoom")
        Me.txtRoom.Name = "txtRoom"
        Me.txtRoom.ReadOnly = True
        '
        'txtFloor
        '
        resources.ApplyResources(Me.txtFloor, "txtFloor")
        Me.txtFloor.Name = "txtFloor"
        Me.txtFloor.ReadOnly = True
        '
        'txtBuilding
        '
        resources.ApplyResources(Me.txtBuilding, "txtBuilding")
        Me.txtBuilding.Name = "txtBuilding"
        Me.txtBuilding.ReadOnly = True
        '
        'txtFirstName
        '
        resources.ApplyResources(Me.txtFirstName, "txtFirstName")
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.ReadOnly = True
        '
        'txtLastName
        '
        resources.ApplyResources(Me.txtLastName, "txtLastName")
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.ReadOnly = True
        '
        'KryptonLabel6
        '
        resources.ApplyResources(Me.KryptonLabel6, "KryptonLabel6")
        Me.KryptonLabel6.Name = "KryptonLabel6"
        Me.KryptonLabel6.Values.Text = resources.GetString("KryptonLabel6.Values.Text")
        '
        'lblRoom
        '
        resources.ApplyResources(Me.lblRoom, "lblRoom")
        Me.lblRoom.Name = "lblRoom"
        Me.lblRoom.Values.Text = resources.GetString("lblRoom.Values.Text")
        '
        'lblFloor
        '
        resources.ApplyResources(Me.lblFloor, "lblFloor")
        Me.lblFloor.Name = "lblFloor"
        Me.lblFloor.Values.Text = resources.GetString("lblFloor.Values.Text")
        '
        'KryptonLabel3
        '
        resources.ApplyResources(Me.KryptonLabel3, "KryptonLabel3")
        Me.KryptonLabel3.Name = "KryptonLabel3"
        Me.KryptonLabel3.Values.Text = resources.GetString("KryptonLabel3.Values.Text")
        '
        'lblBuilding
        '
        resources.ApplyResources(Me.lblBuilding, "lblBuilding")
        Me.lblBuilding.Name = "lblBuilding"
        Me.lblBuilding.Values.Text = resources.GetString("lblBuilding.Values.Text")
        '
        'lblFirstName
        '
        resources.ApplyResources(Me.lblFirstName, "lblFirstName")
        Me.lblFirstName.Name = "lblFirstName"
        Me.lblFirstName.Values.Text = resources.GetString("lblFirstName.Values.Text")
        '
        'lblLastName
        '
        resources.ApplyResources(Me.lblLastName, "lblLastName")
        Me.lblLastName.Name = "lblLastName"
        Me.lblLastName.Values.Text = resources.GetString("lblLastName.Values.Text")
        '
        'NewCardDialog
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgNewCard)
        Me.Controls.Add(Me.pnlButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NewCardDialog"
        Me.ShowInTaskbar = False
        CType(Me.pnlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.hgNewCard.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgNewCard.Panel.ResumeLayout(False)
        Me.hgNewCard.Panel.PerformLayout()
        CType(Me.hgNewCard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgNewCard.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlButtons As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents hgNewCard As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnNewCard As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents txtFloor As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtBuilding As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtFirstName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtLastName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents KryptonLabel6 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblRoom As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFloor As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel3 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblBuilding As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFirstName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblLastName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtDateOutMin As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtDateOutHour As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtDateOutDay As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtDateOutMonth As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtDateOutYear As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtDateInMin As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtDateInHour As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtDateInDay As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtDateInMonth As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtDateInYear As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtRoom As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblMin As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel4 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel2 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblYear As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnNewCardAndClose As ComponentFactory.Krypton.Toolkit.KryptonButton
End Class
