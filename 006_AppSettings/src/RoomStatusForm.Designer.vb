<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RoomStatusForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RoomStatusForm))
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.tbStatus = New ComponentFactory.Krypton.Navigator.KryptonNavigator
        Me.tbStatusColor = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.lblReservedBookingColor = New ComponentFactory.Krypton.Toolkit.KryptonColorButton
        Me.lblCheckInDirtyColor = New ComponentFactory.Krypton.Toolkit.KryptonColorButton
        Me.lblReservedColor = New ComponentFactory.Krypton.Toolkit.KryptonColorButton
        Me.lblBlockedColor = New ComponentFactory.Krypton.Toolkit.KryptonColorButton
        Me.lblCleanedColor = New ComponentFactory.Krypton.Toolkit.KryptonColorButton
        Me.lblCheckOutColor = New ComponentFactory.Krypton.Toolkit.KryptonColorButton
        Me.lblCheckInColor = New ComponentFactory.Krypton.Toolkit.KryptonColorButton
        Me.lblVacantColor = New ComponentFactory.Krypton.Toolkit.KryptonColorButton
        Me.hdrStatusColor = New ComponentFactory.Krypton.Toolkit.KryptonHeader
        Me.btnDefault = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.tbStatusTitle = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.txtReservationBooking = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.hdrStatusTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader
        Me.btnStatusTitle = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.lblReservationBooking = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtVacantReady = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtReservationReady = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblVacantReady = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblReservationReady = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblOccupiedClean = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtVacantMaintenance = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblOccupiedDirty = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblVacantMaintenance = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblVacantDirty = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtVacantClean = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblVacantClean = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtVacantDirty = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtOccupiedClean = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtOccupiedDirty = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.tbStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbStatus.SuspendLayout()
        CType(Me.tbStatusColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbStatusColor.SuspendLayout()
        CType(Me.tbStatusTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbStatusTitle.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.tbStatus)
        '
        'tbStatus
        '
        Me.tbStatus.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.OneNote
        Me.tbStatus.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tbStatus.Button.ContextButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        resources.ApplyResources(Me.tbStatus, "tbStatus")
        Me.tbStatus.Name = "tbStatus"
        Me.tbStatus.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tbStatusColor, Me.tbStatusTitle})
        Me.tbStatus.SelectedIndex = 0
        Me.tbStatus.StateCommon.Panel.Color1 = System.Drawing.Color.White
        '
        'tbStatusColor
        '
        Me.tbStatusColor.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbStatusColor.Controls.Add(Me.lblReservedBookingColor)
        Me.tbStatusColor.Controls.Add(Me.lblCheckInDirtyColor)
        Me.tbStatusColor.Controls.Add(Me.lblReservedColor)
        Me.tbStatusColor.Controls.Add(Me.lblBlockedColor)
        Me.tbStatusColor.Controls.Add(Me.lblCleanedColor)
        Me.tbStatusColor.Controls.Add(Me.lblCheckOutColor)
        Me.tbStatusColor.Controls.Add(Me.lblCheckInColor)
        Me.tbStatusColor.Controls.Add(Me.lblVacantColor)
        Me.tbStatusColor.Controls.Add(Me.hdrStatusColor)
        Me.tbStatusColor.Flags = 65534
        Me.tbStatusColor.LastVisibleSet = True
        Me.tbStatusColor.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbStatusColor.Name = "tbStatusColor"
        resources.ApplyResources(Me.tbStatusColor, "tbStatusColor")
        Me.tbStatusColor.UniqueName = "85E8DEED3FC249E340FC3D6DFE7F22B2"
        '
        'lblReservedBookingColor
        '
        Me.lblReservedBookingColor.DropDownPosition = ComponentFactory.Krypton.Toolkit.VisualOrientation.Bottom
        resources.ApplyResources(Me.lblReservedBookingColor, "lblReservedBookingColor")
        Me.lblReservedBookingColor.Name = "lblReservedBookingColor"
        Me.lblReservedBookingColor.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2007Blue
        Me.lblReservedBookingColor.SelectedRect = New System.Drawing.Rectangle(0, 0, 16, 16)
        Me.lblReservedBookingColor.Splitter = False
        Me.lblReservedBookingColor.StateCommon.Content.LongText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblReservedBookingColor.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.lblReservedBookingColor.StateCommon.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblReservedBookingColor.Values.ExtraText = resources.GetString("lblReservedBookingColor.Values.ExtraText")
        Me.lblReservedBookingColor.Values.Image = CType(resources.GetObject("lblReservedBookingColor.Values.Image"), System.Drawing.Image)
        Me.lblReservedBookingColor.Values.Text = resources.GetString("lblReservedBookingColor.Values.Text")
        '
        'lblCheckInDirtyColor
        '
        Me.lblCheckInDirtyColor.DropDownPosition = ComponentFactory.Krypton.Toolkit.VisualOrientation.Bottom
        resources.ApplyResources(Me.lblCheckInDirtyColor, "lblCheckInDirtyColor")
        Me.lblCheckInDirtyColor.Name = "lblCheckInDirtyColor"
        Me.lblCheckInDirtyColor.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2007Blue
        Me.lblCheckInDirtyColor.SelectedRect = New System.Drawing.Rectangle(0, 0, 16, 16)
        Me.lblCheckInDirtyColor.Splitter = False
        Me.lblCheckInDirtyColor.StateCommon.Content.LongText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblCheckInDirtyColor.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.lblCheckInDirtyColor.StateCommon.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblCheckInDirtyColor.Values.ExtraText = resources.GetString("lblCheckInDirtyColor.Values.ExtraText")
        Me.lblCheckInDirtyColor.Values.Image = CType(resources.GetObject("lblCheckInDirtyColor.Values.Image"), System.Drawing.Image)
        Me.lblCheckInDirtyColor.Values.Text = resources.GetString("lblCheckInDirtyColor.Values.Text")
        '
        'lblReservedColor
        '
        Me.lblReservedColor.DropDownPosition = ComponentFactory.Krypton.Toolkit.VisualOrientation.Bottom
        resources.ApplyResources(Me.lblReservedColor, "lblReservedColor")
        Me.lblReservedColor.Name = "lblReservedColor"
        Me.lblReservedColor.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2007Blue
        Me.lblReservedColor.SelectedRect = New System.Drawing.Rectangle(0, 0, 16, 16)
        Me.lblReservedColor.Splitter = False
        Me.lblReservedColor.StateCommon.Content.LongText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblReservedColor.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.lblReservedColor.StateCommon.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblReservedColor.Values.ExtraText = resources.GetString("lblReservedColor.Values.ExtraText")
        Me.lblReservedColor.Values.Image = CType(resources.GetObject("lblReservedColor.Values.Image"), System.Drawing.Image)
        Me.lblReservedColor.Values.Text = resources.GetString("lblReservedColor.Values.Text")
        '
        'lblBlockedColor
        '
        Me.lblBlockedColor.DropDownPosition = ComponentFactory.Krypton.Toolkit.VisualOrientation.Bottom
        resources.ApplyResources(Me.lblBlockedColor, "lblBlockedColor")
        Me.lblBlockedColor.Name = "lblBlockedColor"
        Me.lblBlockedColor.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2007Blue
        Me.lblBlockedColor.SelectedRect = New System.Drawing.Rectangle(0, 0, 16, 16)
        Me.lblBlockedColor.Splitter = False
        Me.lblBlockedColor.StateCommon.Content.LongText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblBlockedColor.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.lblBlockedColor.StateCommon.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblBlockedColor.Values.ExtraText = resources.GetString("lblBlockedColor.Values.ExtraText")
        Me.lblBlockedColor.Values.Image = CType(resources.GetObject("lblBlockedColor.Values.Image"), System.Drawing.Image)
        Me.lblBlockedColor.Values.Text = resources.GetString("lblBlockedColor.Values.Text")
        '
        'lblCleanedColor
        '
        Me.lblCleanedColor.DropDownPosition = ComponentFactory.Krypton.Toolkit.VisualOrientation.Bottom
        resources.ApplyResources(Me.lblCleanedColor, "lblCleanedColor")
        Me.lblCleanedColor.Name = "lblCleanedColor"
        Me.lblCleanedColor.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2007Blue
        Me.lblCleanedColor.SelectedRect = New System.Drawing.Rectangle(0, 0, 16, 16)
        Me.lblCleanedColor.Splitter = False
        Me.lblCleanedColor.StateCommon.Content.LongText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblCleanedColor.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.lblCleanedColor.StateCommon.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblCleanedColor.Values.ExtraText = resources.GetString("lblCleanedColor.Values.ExtraText")
        Me.lblCleanedColor.Values.Image = CType(resources.GetObject("lblCleanedColor.Values.Image"), System.Drawing.Image)
        Me.lblCleanedColor.Values.Text = resources.GetString("lblCleanedColor.Values.Text")
        '
        'lblCheckOutColor
        '
        Me.lblCheckOutColor.DropDownPosition = ComponentFactory.Krypton.Toolkit.VisualOrientation.Bottom
        resources.ApplyResources(Me.lblCheckOutColor, "lblCheckOutColor")
        Me.lblCheckOutColor.Name = "lblCheckOutColor"
        Me.lblCheckOutColor.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2007Blue
        Me.lblCheckOutColor.SelectedRect = New System.Drawing.Rectangle(0, 0, 16, 16)
        Me.lblCheckOutColor.Splitter = False
        Me.lblCheckOutColor.StateCommon.Content.LongText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblCheckOutColor.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.lblCheckOutColor.StateCommon.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblCheckOutColor.Values.ExtraText = resources.GetString("lblCheckOutColor.Values.ExtraText")
        Me.lblCheckOutColor.Values.Image = CType(resources.GetObject("lblCheckOutColor.Values.Image"), System.Drawing.Image)
        Me.lblCheckOutColor.Values.Text = resources.GetString("lblCheckOutColor.Values.Text")
        '
        'lblCheckInColor
        '
        Me.lblCheckInColor.DropDownPosition = ComponentFactory.Krypton.Toolkit.VisualOrientation.Bottom
        resources.ApplyResources(Me.lblCheckInColor, "lblCheckInColor")
        Me.lblCheckInColor.Name = "lblCheckInColor"
        Me.lblCheckInColor.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2007Blue
        Me.lblCheckInColor.SelectedRect = New System.Drawing.Rectangle(0, 0, 16, 16)
        Me.lblCheckInColor.Splitter = False
        Me.lblCheckInColor.StateCommon.Content.LongText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblCheckInColor.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.lblCheckInColor.StateCommon.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblCheckInColor.Values.ExtraText = resources.GetString("lblCheckInColor.Values.ExtraText")
        Me.lblCheckInColor.Values.Image = CType(resources.GetObject("lblCheckInColor.Values.Image"), System.Drawing.Image)
        Me.lblCheckInColor.Values.Text = resources.GetString("lblCheckInColor.Values.Text")
        '
        'lblVacantColor
        '
        Me.lblVacantColor.DropDownPosition = ComponentFactory.Krypton.Toolkit.VisualOrientation.Bottom
        resources.ApplyResources(Me.lblVacantColor, "lblVacantColor")
        Me.lblVacantColor.Name = "lblVacantColor"
        Me.lblVacantColor.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2007Blue
        Me.lblVacantColor.SelectedRect = New System.Drawing.Rectangle(0, 0, 16, 16)
        Me.lblVacantColor.Splitter = False
        Me.lblVacantColor.StateCommon.Content.LongText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblVacantColor.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.lblVacantColor.StateCommon.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblVacantColor.Values.ExtraText = resources.GetString("lblVacantColor.Values.ExtraText")
        Me.lblVacantColor.Values.Image = CType(resources.GetObject("lblVacantColor.Values.Image"), System.Drawing.Image)
        Me.lblVacantColor.Values.Text = resources.GetString("lblVacantColor.Values.Text")
        '
        'hdrStatusColor
        '
        resources.ApplyResources(Me.hdrStatusColor, "hdrStatusColor")
        Me.hdrStatusColor.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnDefault})
        Me.hdrStatusColor.Name = "hdrStatusColor"
        Me.hdrStatusColor.Values.Description = resources.GetString("hdrStatusColor.Values.Description")
        Me.hdrStatusColor.Values.Heading = resources.GetString("hdrStatusColor.Values.Heading")
        Me.hdrStatusColor.Values.Image = CType(resources.GetObject("hdrStatusColor.Values.Image"), System.Drawing.Image)
        '
        'btnDefault
        '
        resources.ApplyResources(Me.btnDefault, "btnDefault")
        Me.btnDefault.UniqueName = "C8FE38F019BD404D3CCC82F15072B901"
        '
        'tbStatusTitle
        '
        Me.tbStatusTitle.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbStatusTitle.Controls.Add(Me.txtReservationBooking)
        Me.tbStatusTitle.Controls.Add(Me.hdrStatusTitle)
        Me.tbStatusTitle.Controls.Add(Me.lblReservationBooking)
        Me.tbStatusTitle.Controls.Add(Me.txtVacantReady)
        Me.tbStatusTitle.Controls.Add(Me.txtReservationReady)
        Me.tbStatusTitle.Controls.Add(Me.lblVacantReady)
        Me.tbStatusTitle.Controls.Add(Me.lblReservationReady)
        Me.tbStatusTitle.Controls.Add(Me.lblOccupiedClean)
        Me.tbStatusTitle.Controls.Add(Me.txtVacantMaintenance)
        Me.tbStatusTitle.Controls.Add(Me.lblOccupiedDirty)
        Me.tbStatusTitle.Controls.Add(Me.lblVacantMaintenance)
        Me.tbStatusTitle.Controls.Add(Me.lblVacantDirty)
        Me.tbStatusTitle.Controls.Add(Me.txtVacantClean)
        Me.tbStatusTitle.Controls.Add(Me.lblVacantClean)
        Me.tbStatusTitle.Controls.Add(Me.txtVacantDirty)
        Me.tbStatusTitle.Controls.Add(Me.txtOccupiedClean)
        Me.tbStatusTitle.Controls.Add(Me.txtOccupiedDirty)
        Me.tbStatusTitle.Flags = 65534
        Me.tbStatusTitle.LastVisibleSet = True
        Me.tbStatusTitle.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbStatusTitle.Name = "tbStatusTitle"
        resources.ApplyResources(Me.tbStatusTitle, "tbStatusTitle")
        Me.tbStatusTitle.UniqueName = "16DEAE692EF94F5A9B4CC2C05CE035C3"
        '
        'txtReservationBooking
        '
        Me.txtReservationBooking.AlwaysActive = False
        Me.txtReservationBooking.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtReservationBooking, "txtReservationBooking")
        Me.txtReservationBooking.Name = "txtReservationBooking"
        '
        'hdrStatusTitle
        '
        resources.ApplyResources(Me.hdrStatusTitle, "hdrStatusTitle")
        Me.hdrStatusTitle.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnStatusTitle})
        Me.hdrStatusTitle.Name = "hdrStatusTitle"
        Me.hdrStatusTitle.Values.Description = resources.GetString("hdrStatusTitle.Values.Description")
        Me.hdrStatusTitle.Values.Heading = resources.GetString("hdrStatusTitle.Values.Heading")
        Me.hdrStatusTitle.Values.Image = Nothing
        '
        'btnStatusTitle
        '
        resources.ApplyResources(Me.btnStatusTitle, "btnStatusTitle")
        Me.btnStatusTitle.UniqueName = "CB9F46C96F76487B2AC371534996AA24"
        '
        'lblReservationBooking
        '
        resources.ApplyResources(Me.lblReservationBooking, "lblReservationBooking")
        Me.lblReservationBooking.Name = "lblReservationBooking"
        Me.lblReservationBooking.Values.Text = resources.GetString("lblReservationBooking.Values.Text")
        '
        'txtVacantReady
        '
        Me.txtVacantReady.AlwaysActive = False
        Me.txtVacantReady.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtVacantReady, "txtVacantReady")
        Me.txtVacantReady.Name = "txtVacantReady"
        '
        'txtReservationReady
        '
        Me.txtReservationReady.AlwaysActive = False
        Me.txtReservationReady.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtReservationReady, "txtReservationReady")
        Me.txtReservationReady.Name = "txtReservationReady"
        '
        'lblVacantReady
        '
        resources.ApplyResources(Me.lblVacantReady, "lblVacantReady")
        Me.lblVacantReady.Name = "lblVacantReady"
        Me.lblVacantReady.Values.Text = resources.GetString("lblVacantReady.Values.Text")
        '
        'lblReservationReady
        '
        resources.ApplyResources(Me.lblReservationReady, "lblReservationReady")
        Me.lblReservationReady.Name = "lblReservationReady"
        Me.lblReservationReady.Values.Text = resources.GetString("lblReservationReady.Values.Text")
        '
        'lblOccupiedClean
        '
        resources.ApplyResources(Me.lblOccupiedClean, "lblOccupiedClean")
        Me.lblOccupiedClean.Name = "lblOccupiedClean"
        Me.lblOccupiedClean.Values.Text = resources.GetString("lblOccupiedClean.Values.Text")
        '
        'txtVacantMaintenance
        '
        Me.txtVacantMaintenance.AlwaysActive = False
        Me.txtVacantMaintenance.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtVacantMaintenance, "txtVacantMaintenance")
        Me.txtVacantMaintenance.Name = "txtVacantMaintenance"
        '
        'lblOccupiedDirty
        '
        resources.ApplyResources(Me.lblOccupiedDirty, "lblOccupiedDirty")
        Me.lblOccupiedDirty.Name = "lblOccupiedDirty"
        Me.lblOccupiedDirty.Values.Text = resources.GetString("lblOccupiedDirty.Values.Text")
        '
        'lblVacantMaintenance
        '
        resources.ApplyResources(Me.lblVacantMaintenance, "lblVacantMaintenance")
        Me.lblVacantMaintenance.Name = "lblVacantMaintenance"
        Me.lblVacantMaintenance.Values.Text = resources.GetString("lblVacantMaintenance.Values.Text")
        '
        'lblVacantDirty
        '
        resources.ApplyResources(Me.lblVacantDirty, "lblVacantDirty")
        Me.lblVacantDirty.Name = "lblVacantDirty"
        Me.lblVacantDirty.Values.Text = resources.GetString("lblVacantDirty.Values.Text")
        '
        'txtVacantClean
        '
        Me.txtVacantClean.AlwaysActive = False
        Me.txtVacantClean.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtVacantClean, "txtVacantClean")
        Me.txtVacantClean.Name = "txtVacantClean"
        '
        'lblVacantClean
        '
        resources.ApplyResources(Me.lblVacantClean, "lblVacantClean")
        Me.lblVacantClean.Name = "lblVacantClean"
        Me.lblVacantClean.Values.Text = resources.GetString("lblVacantClean.Values.Text")
        '
        'txtVacantDirty
        '
        Me.txtVacantDirty.AlwaysActive = False
        Me.txtVacantDirty.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtVacantDirty, "txtVacantDirty")
        Me.txtVacantDirty.Name = "txtVacantDirty"
        '
        'txtOccupiedClean
        '
        Me.txtOccupiedClean.AlwaysActive = False
        Me.txtOccupiedClean.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtOccupiedClean, "txtOccupiedClean")
        Me.txtOccupiedClean.Name = "txtOccupiedClean"
        '
        'txtOccupiedDirty
        '
        Me.txtOccupiedDirty.AlwaysActive = False
        Me.txtOccupiedDirty.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtOccupiedDirty, "txtOccupiedDirty")
        Me.txtOccupiedDirty.Name = "txtOccupiedDirty"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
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
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'RoomStatusForm
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RoomStatusForm"
        Me.ShowInTaskbar = False
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.tbStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbStatus.ResumeLayout(False)
        CType(Me.tbStatusColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbStatusColor.ResumeLayout(False)
        CType(Me.tbStatusTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbStatusTitle.ResumeLayout(False)
        Me.tbStatusTitle.PerformLayout()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents tbStatus As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents tbStatusColor As ComponentFactory.Krypton.Navigator.KryptonPage
    Private WithEvents lblReservedBookingColor As ComponentFactory.Krypton.Toolkit.KryptonColorButton
    Private WithEvents lblCheckInDirtyColor As ComponentFactory.Krypton.Toolkit.KryptonColorButton
    Private WithEvents lblReservedColor As ComponentFactory.Krypton.Toolkit.KryptonColorButton
    Private WithEvents lblBlockedColor As ComponentFactory.Krypton.Toolkit.KryptonColorButton
    Private WithEvents lblCleanedColor As ComponentFactory.Krypton.Toolkit.KryptonColorButton
    Private WithEvents lblCheckOutColor As ComponentFactory.Krypton.Toolkit.KryptonColorButton
    Private WithEvents lblCheckInColor As ComponentFactory.Krypton.Toolkit.KryptonColorButton
    Private WithEvents lblVacantColor As ComponentFactory.Krypton.Toolkit.KryptonColorButton
    Friend WithEvents hdrStatusColor As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents btnDefault As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents tbStatusTitle As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents hdrStatusTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents btnStatusTitle As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents txtReservationBooking As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblReservationBooking As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtVacantReady As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtReservationReady As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblVacantReady As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblReservationReady As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblOccupiedClean As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtVacantMaintenance As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblOccupiedDirty As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblVacantMaintenance As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblVacantDirty As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtVacantClean As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblVacantClean As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtVacantDirty As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtOccupiedClean As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtOccupiedDirty As ComponentFactory.Krypton.Toolkit.KryptonTextBox
End Class
