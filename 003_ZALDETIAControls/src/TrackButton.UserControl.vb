' Draws a small round button whose background, border and glyph colours come from the current
' global Krypton palette, and raises TrackButtonFire on each click and on each tick of timer1.
' Mouse events set a hover flag and a pressed flag, which GetButtonState turns into a palette
' state that OnPaint and OnLayout pass to the renderer. The palette is reached through one
' PaletteRedirect shared by the back, border and content inheritors, so a global palette change
' only has to retarget that redirect, move the PalettePaint subscription and reread the grip
' colours. Render mementos returned by the renderer are kept in fields and handed back on the next
' call.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports ComponentFactory.Krypton.Toolkit

''' <summary>
''' The control implements IContentValues so OnLayout can pass the control itself as the content
''' source, which supplies no image and empty text.
''' </summary>
<ToolboxItem(False)> _
Public Class TrackButton
    Inherits UserControl
    Implements IContentValues

    ''' <summary>
    ''' Selects which glyph OnPaint draws over the round background.
    ''' </summary>
    Public Enum ButtonStyles
        PlusButton
        MinusButton
    End Enum

    'Fields
    Private k_manager As New KryptonManager
    ' Experimental For Tooltips
    Private m_paletteBack As PaletteBackInheritRedirect
    Private m_paletteBorder As PaletteBorderInheritRedirect
    Private m_paletteContent As PaletteContentInheritRedirect
    ''' <summary>
    ''' Content memento from OnLayout; the old one is disposed before each replacement.
    ''' </summary>
    Private m_mementoContent As IDisposable
    ''' <summary>
    ''' Memento for the standalone background pass in OnPaint, passed back to DrawBack and replaced
    ''' by its result.
    ''' </summary>
    Private m_mementoBack1 As IDisposable
    ''' <summary>
    ''' Memento for the stateful background pass, kept apart from the first pass so each pass reuses
    ''' its own cached state.
    ''' </summary>
    Private m_mementoBack2 As IDisposable
    ''' <summary>
    ''' Current global palette; when it is Nothing, OnPaint and OnLayout skip all palette rendering.
    ''' </summary>
    Private _palette As IPalette
    ''' <summary>
    ''' The three inheritors share this one redirect, so retargeting it switches all of them at
    ''' once.
    ''' </summary>
    Private _paletteRedirect As PaletteRedirect
    ''' <summary>
    ''' Fill for the glyph's inner bar; InitColors replaces it with the palette's GripDark.
    ''' </summary>
    Private m_innerColor As Color = Color.FromArgb(&H63, &H6A, &H74)
    ''' <summary>
    ''' Fill for the glyph's one-pixel rim; InitColors replaces it with the palette's GripLight.
    ''' </summary>
    Private m_outerColor As Color = Color.FromArgb(&HEC, &HEC, &HEC)
    Private m_highlight As Boolean = False
    ''' <summary>
    ''' Set between MouseDown and MouseUp; while set, EventFireRate ignores new values.
    ''' </summary>
    Private m_down As Boolean = False
    Private m_orientation As VisualOrientation = VisualOrientation.Top
    Private m_buttonstyle As ButtonStyles = ButtonStyles.MinusButton
    ''' <summary>
    ''' Style for the stateful background, border and content; the first background pass uses
    ''' ButtonStandalone instead.
    ''' </summary>
    Private m_visuallook As PaletteBackStyle = PaletteBackStyle.GridBackgroundList
    Public Event TrackButtonFire(ByVal Sender As TrackButton, ByVal e As EventArgs)

    'Constructors
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()

        ' Double-buffered user painting with a full redraw on resize keeps the two background
        ' passes and the glyph from flickering.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.UserPaint, True)

        ' Get notified when global palette changes
        AddHandler KryptonManager.GlobalPaletteChanged, AddressOf OnGlobalPaletteChanged

        _palette = KryptonManager.CurrentGlobalPalette

        If _palette IsNot Nothing Then
            AddHandler _palette.PalettePaint, AddressOf OnPalettePaint
        End If

        ' Create the palette redirector with the initial target
        _paletteRedirect = New PaletteRedirect(_palette)

        ' Create the back/border/content redirection objects used for drawing the text
        m_paletteBack = New PaletteBackInheritRedirect(_paletteRedirect)
        m_paletteBorder = New PaletteBorderInheritRedirect(_paletteRedirect)
        m_paletteContent = New PaletteContentInheritRedirect(_paletteRedirect)

        'Setup BackColor/ForeColor
        Me.BackColor = Color.Transparent
        ' The painting rectangles and glyph offsets are built for this 16x16 size.
        Me.Size = New Size(16, 16)

        'Setup Colors
        InitColors()
    End Sub

    'Properties
    Public Property Orientation As VisualOrientation
        Get
            Return m_orientation
        End Get
        Set(ByVal value As VisualOrientation)
            If m_orientation <> value Then
                m_orientation = value
                ' Layout runs first so OnLayout rebuilds the content memento with the new
                ' orientation before the repaint.
                Me.PerformLayout()
                Me.Invalidate()
            End If
        End Set
    End Property
    Public Property ButtonStyle As ButtonStyles
        Get
            Return m_buttonstyle
        End Get
        Set(ByVal Value As ButtonStyles)
            m_buttonstyle = Value
            Me.Invalidate()
        End Set
    End Property
    Public Property VisualLook As PaletteBackStyle
        Get
            Return m_visuallook
        End Get
        Set(ByVal value As PaletteBackStyle)
            If (m_visuallook <> value) Then
                m_visuallook = value
                Me.Invalidate()
            End If
        End Set
    End Property
    Public Property EventFireRate As Integer ' Time in ms between events
        Get
            Return timer1.Interval
        End Get
        Set(ByVal Value As Integer)
            ' And evaluates both sides; a value set while the button is held is dropped, not
            ' applied after release.
            If timer1.Interval <> Value And m_down = False Then
                timer1.Interval = Value
            End If
        End Set
    End Property

    'Methods
    Public Function GetRoundedSquarePath(ByVal bounds As RectangleF) As GraphicsPath
        ' Builds an ellipse inscribed in bounds; the caller owns and disposes the returned path.
        Dim path As New GraphicsPath
        path.AddEllipse(bounds)
        path.CloseFigure()
        Return path
    End Function
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Rect is a fixed render area; RectR stops at 15.1 so the ellipse and its border stay
        ' within pixels 0 to 15.
        Dim Rect As New Rectangle(0, 0, 16, 16)
        Dim RectR As New RectangleF(0, 0, 15.1F, 15.1F)

        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit

        MyBase.OnPaint(e)

        If _palette IsNot Nothing Then
            ' Find the correct palette renderer
            Dim renderer As IRenderer = _palette.GetRenderer

            ' Create a rendering context to pass onto the renderer
            Using context As New RenderContext(Me, e.Graphics, Rect, renderer)

                ' The first pass paints the standalone button background, using only Normal or
                ' Disabled state; the style is then switched to VisualLook for the stateful pass.
                m_paletteBack.Style = PaletteBackStyle.ButtonStandalone

                ' Draw Initial Background Onto Container
                ' Draw the button background as a standard background
                Using btnPath As GraphicsPath = GetButtonPath(Rect)
                    ' IIf returns Object, converted back to PaletteState; this pass sees only
                    ' Normal or Disabled, never hover or pressed.
                    Me.m_mementoBack1 = renderer.RenderStandardBack.DrawBack(context, Rect, _
                                                    btnPath, m_paletteBack, m_orientation, IIf(Me.Enabled, PaletteState.Normal, _
                                                    PaletteState.Disabled), Me.m_mementoBack1)
                End Using

                Dim buttonState As PaletteState = GetButtonState()

                ' Update Style for Customer or Track Button
                m_paletteBack.Style = m_visuallook
                m_paletteBorder.Style = m_visuallook
                m_paletteContent.Style = m_visuallook

                ' Each layer is drawn only if the palette, for VisualLook and the current state,
                ' asks for it.
                If (m_paletteBack.GetBackDraw(buttonState) = InheritBool.True) Then

                    Using pathTooltip As GraphicsPath = GetRoundedSquarePath(RectR)

                        Me.m_mementoBack2 = renderer.RenderStandardBack.DrawBack(context, Rect, _
                                                        pathTooltip, m_paletteBack, m_orientation, buttonState, Me.m_mementoBack2)

                    End Using

                End If

                If (m_paletteBorder.GetBorderDraw(buttonState) = InheritBool.True) Then
                    e.Graphics.DrawEllipse(New Pen(m_paletteBorder.GetBorderColor2(buttonState)), RectR)
                End If

                ' Smoothing is turned off so the glyph's rectangles keep hard pixel edges instead
                ' of antialiased blur.
                e.Graphics.SmoothingMode = SmoothingMode.None

                Select Case m_buttonstyle
                    ' With Height 16 the outer bar spans x 3 to 12 and y 6 to 9 and the inner bar
                    ' x 4 to 11 and y 7 to 8, leaving a one-pixel rim. Height / 2 is a Double that
                    ' CType rounds, so Height 15 gives 5.5, rounded to even 6.
                    Case ButtonStyles.MinusButton
                        'Outer
                        Dim rectMOuter As New Rectangle(3, CType(Me.Height / 2 - 2, Int32), 10, 4)
                        Dim rectMInner As New Rectangle(4, CType(Me.Height / 2 - 1, Int32), 8, 2)
                        e.Graphics.FillRectangle(New SolidBrush(m_outerColor), rectMOuter)
                        e.Graphics.FillRectangle(New SolidBrush(m_innerColor), rectMInner)

                    Case ButtonStyles.PlusButton
                        ' The outer cross is drawn first, so the inner cross covers the crossing
                        ' point and only the rim shows the outer colour.
                        DrawPlusOuter(e.Graphics, m_outerColor)
                        DrawPlusInner(e.Graphics, m_innerColor)
                End Select
            End Using
        End If
    End Sub
    Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
        ' For Custom Tooltip Support
        If _palette IsNot Nothing Then
            Dim buttonState As PaletteState = GetButtonState()

            ' Create the display rectangle
            Dim Rect As New Rectangle(0, 0, 16, 16)

            ' Find the correct palette renderer
            Dim renderer As IRenderer = _palette.GetRenderer()

            ' Create a rendering context to pass onto the renderer
            Using context As New ViewLayoutContext(Me, renderer)

                ' Define palette sources used to obtain actual values for rendering
                m_paletteContent.Style = m_visuallook

                ' The previous layout memento is released before a new one replaces it.
                If Me.m_mementoContent IsNot Nothing Then
                    Me.m_mementoContent.Dispose()
                End If

                ' Me is the content source; its IContentValues members give no image and empty
                ' texts, so only the palette's content settings take effect.
                Me.m_mementoContent = renderer.RenderStandardContent.LayoutContent(context, Rect, _
                                                    m_paletteContent, Me, m_orientation, buttonState, False)

            End Using
        End If

        MyBase.OnLayout(e)
    End Sub
    Private Function GetButtonState() As PaletteState
        ' Priority is disabled, then pressed, then hover; for example m_down True with m_highlight
        ' False, after the pointer leaves while held, gives Pressed, and with both True gives
        ' CheckedPressed.
        If Me.Enabled = False Then
            Return PaletteState.Disabled
        ElseIf m_down = True Then
            If m_highlight = True Then
                Return PaletteState.CheckedPressed
            Else
                Return PaletteState.Pressed
            End If
        ElseIf m_highlight = True Then
            Return PaletteState.Tracking
        Else
            Return PaletteState.Normal
        End If
    End Function
    Private Function GetButtonPath(ByVal Bounds As RectangleF) As GraphicsPath
        Dim Path As New GraphicsPath

        Path.AddEllipse(Bounds)

        Return Path
    End Function

    Private Sub DrawPlusOuter(ByVal Gfx As Graphics, ByVal Fill As Color)
        ' Horizontal bar as in the minus glyph plus a vertical bar centred on Width; with Width 16
        ' the vertical bar spans x 6 to 9 and y 3 to 12.
        Gfx.FillRectangle(New SolidBrush(Fill), New Rectangle(3, CType(Me.Height / 2 - 2, Int32), 10, 4))
        Gfx.FillRectangle(New SolidBrush(Fill), New Rectangle(CType(Me.Width / 2 - 2, Int32), 3, 4, 10))
    End Sub
    Private Sub DrawPlusInner(ByVal Gfx As Graphics, ByVal Fill As Color)
        Gfx.FillRectangle(New SolidBrush(Fill), New Rectangle(4, CType(Me.Height / 2 - 1, Int32), 8, 2))
        Gfx.FillRectangle(New SolidBrush(Fill), New Rectangle(CType(Me.Width / 2 - 1, Int32), 4, 2, 8))
    End Sub

    'Events
    Private Sub zaldetiaTrackButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
        ' A click raises the event exactly once; the timer raises the same event once per
        ' Interval while it runs.
        RaiseEvent TrackButtonFire(Me, New EventArgs)
        ' Repaint so the state after the click is shown.
        Me.Invalidate()
    End Sub
    Private Sub zaldetiaTrackButton_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        ' Any mouse button sets the pressed state, and MouseUp clears it.
        m_down = True
        Me.Invalidate()
    End Sub
    Private Sub zaldetiaTrackButton_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MouseEnter
        m_highlight = True
        Me.Invalidate()
    End Sub
    Private Sub zaldetiaTrackButton_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MouseLeave
        m_highlight = False
        Me.Invalidate()
    End Sub
    Private Sub zaldetiaTrackButton_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp
        ' WinForms captures the mouse on a press, so MouseUp arrives here even if the pointer left
        ' the control, and the pressed state is always cleared.
        m_down = False
        Me.Invalidate()
    End Sub

    ' Functions for IContentValues interface
    Public Function GetImage(ByVal state As PaletteState) As System.Drawing.Image Implements IContentValues.GetImage
        ' Nothing and empty strings leave the content layout nothing to place.
        Return Nothing
    End Function
    Public Function GetImageTransparentColor(ByVal state As PaletteState) As Color Implements IContentValues.GetImageTransparentColor
        Return Color.Empty
    End Function
    Public Function GetLongText() As String Implements IContentValues.GetLongText
        Return String.Empty
    End Function
    Public Function GetShortText() As String Implements IContentValues.GetShortText
        Return String.Empty
    End Function

    ' Events for custom tooltip
    Private Sub k_palette_BasePaletteChanged(ByVal sender As Object, ByVal e As EventArgs)
        Me.Invalidate()
    End Sub
    Private Sub k_palette_BaseRendererChanged(ByVal sender As Object, ByVal e As EventArgs)
        Me.Invalidate()
    End Sub
    Private Sub k_palette_PalettePaint(ByVal sender As Object, ByVal e As PaletteLayoutEventArgs)
        Me.Invalidate()
    End Sub

    ' Track Timer
    Private Sub timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer1.Tick
        ' Fires every Interval milliseconds while timer1 is enabled; EventFireRate reads and sets
        ' that Interval.
        RaiseEvent TrackButtonFire(Me, New EventArgs)
    End Sub

    Private Sub OnPalettePaint(ByVal sender As Object, ByVal e As PaletteLayoutEventArgs)
        Me.Invalidate()
    End Sub

    Private Sub OnGlobalPaletteChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Remove paint handler from old palette instance
        If _palette IsNot Nothing Then
            ' Unhook from the old palette first so its paint notifications no longer repaint this
            ' control.
            RemoveHandler _palette.PalettePaint, AddressOf OnPalettePaint
        End If

        _palette = KryptonManager.CurrentGlobalPalette

        ' Retargeting the shared redirect makes the back, border and content inheritors resolve
        ' against the new palette.
        _paletteRedirect.Target = _palette

        ' With no palette, the subscription and the colour refresh are skipped and the previous
        ' glyph colours stay in use.
        If _palette IsNot Nothing Then
            AddHandler _palette.PalettePaint, AddressOf OnPalettePaint

            'Update Color Schemes
            InitColors()
        End If

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' GripDark fills the glyph centre and GripLight its rim.
    ''' </summary>
    Private Sub InitColors()
        ' Set Default Colors
        m_innerColor = _palette.ColorTable.GripDark
        m_outerColor = _palette.ColorTable.GripLight
    End Sub
End Class
