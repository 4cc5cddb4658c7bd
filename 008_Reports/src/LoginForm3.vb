' Presents a maximized lock screen that asks for a password before the application can continue.
' Load sizes the form, places the controls panel near the lower right, picks a background from the
' active Krypton palette and starts a timer whose ticks bounce an icon panel around the screen. A
' correct password sets _validLogin and closes the form. Any other way of closing, including the
' Cancel button, goes through FormClosing, which asks for confirmation and then either hands off
' to TapeChartForm's closing handler or cancels the close.
Imports ComponentFactory.Krypton.Toolkit

Public Class LoginForm3

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private _issuer As String = "FrmStartUp"
    Private dX As Integer
    Private dY As Integer
    Private _limitX As Integer
    Private _limitY As Integer
    Private _currentPositionX As Integer = 0
    Private _currentPositionY As Integer = 0
    ''' <summary>
    ''' Set only after a successful password check; lets FormClosing skip the exit prompt.
    ''' </summary>
    Private _validLogin As Boolean = False

    Private Sub FrmScreenSaver_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub

    Private Sub FrmStartUp_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not _validLogin Then

            If (zaldetiaMsgBox.Show("Are you sure you want to close %APPNAME% ?".Replace("%APPNAME%", AppState.AppTitle), AppState.AppTitle, zaldetiaMsgBoxButtons.YesNo, zaldetiaMsgBoxIcons.Question) = DialogResult.Yes) Then
                My.Forms.TapeChartForm.OnMainFormClosing(sender, e)
            Else
                ' Answering No keeps the lock screen open.
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub FrmStartUp_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Me.lblELTETIX.Text = AppState.AppTitle
            Me.lblDeskUserName.Text = AppState.DisabledMessage
            Me.WindowState = FormWindowState.Maximized
            ' Anchors the controls panel 240 pixels from the right and 112 from the bottom of the
            ' current form size.
            pnlControls.Location = New Point(Me.Size.Width - 240, Me.Size.Height - 112)
            ' A 1 ms interval asks for the fastest tick the timer allows; each tick moves the icon
            ' one pixel on each axis.
            tmrScreenSaver.Interval = 1
            tmrScreenSaver.Enabled = True
            ' Bounce limits keep the icon panel fully inside the form; for example, a 1920-wide
            ' form and a 200-wide panel give _limitX 1720.
            _limitX = Me.Size.Width - pnlIcon.Width
            _limitY = Me.Size.Height - pnlIcon.Height
            dX = 1
            dY = 1
            pnlControls.BringToFront()
            Me.lblVersion.Text = "Version " & AppState.FrontEndVersion


            ' Blue palettes use the client panel's first back colour, silver and black use the
            ' grid sheet's second colour, and any other palette falls back to the grid sheet's
            ' first colour.
            If (KryptonManager.CurrentGlobalPalette Is KryptonManager.PaletteOffice2007Blue Or KryptonManager.CurrentGlobalPalette Is KryptonManager.PaletteOffice2010Blue) Then
                Me.BackColor = KryptonManager.CurrentGlobalPalette.GetBackColor1(ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelClient, ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
            ElseIf (KryptonManager.CurrentGlobalPalette Is KryptonManager.PaletteOffice2007Silver Or KryptonManager.CurrentGlobalPalette Is KryptonManager.PaletteOffice2007Black Or KryptonManager.CurrentGlobalPalette Is KryptonManager.PaletteOffice2010Silver) Then
                Me.BackColor = KryptonManager.CurrentGlobalPalette.GetBackColor2(ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet, ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
            Else
                Me.BackColor = KryptonManager.CurrentGlobalPalette.GetBackColor1(ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet, ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
            End If

        Catch ex As Exception
            AppState.HandleError(_issuer & ": Error loading form: ", ex.Message, "")
        End Try
    End Sub

    Private Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        Dim l_insLogin As CheckoutService = New CheckoutService
        Try

            ' The flag is set before Close so the resulting FormClosing passes without the exit
            ' prompt.
            If l_insLogin.ValidateCustomerAccess(AppState.ClientModuleId, txtPassword.Text, False) Then
                _validLogin = True
                Me.Close()
            Else
                ' A failed check shows no message; it clears the box and refocuses so the user can
                ' retype.
                txtPassword.Text = ""
                txtPassword.Focus()
            End If
        Catch ex As Exception
            AppState.HandleError(_issuer & ": Login error has occured: ", ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Goes through FormClosing, so the user is still asked to confirm leaving the application.
        Me.Close()
    End Sub

    Private Sub tmrScreenSaver_Tick(sender As Object, e As EventArgs) Handles tmrScreenSaver.Tick
        _currentPositionX += dX
        _currentPositionY += dY
        ' The test runs after the move, so the direction flips when the panel reaches an edge and
        ' the next tick steps back: starting from 0 the panel goes 1, 2 up to _limitX, then
        ' _limitX - 1.
        If _currentPositionX <= 0 Or _currentPositionX >= _limitX Then dX = -dX
        If _currentPositionY <= 0 Or _currentPositionY >= _limitY Then dY = -dY
        pnlIcon.Location = New Point(_currentPositionX, _currentPositionY)
    End Sub


End Class
