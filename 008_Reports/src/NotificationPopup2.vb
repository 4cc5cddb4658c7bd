' Draws a borderless-style notification form that stays out of the taskbar, painting its whole
' look from a NotificationPopup settings object: a theme background, close glyph, icon, title,
' message and link. Mouse moves update hover flags for the close box and the title area, then
' repaint. For persistent popups, the first paint also builds a "Yes,add" button and an Options
' drop button with a twelve-item menu, wires their handlers once and records the animation state.
' Each click passes that state, plus a menu index for menu items, to a ReminderActions instance
' and then raises Completed. Failures go to AppState.HandleError instead.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

<System.ComponentModel.DesignTimeVisible(False)> _
Partial Public Class NotificationPopup2

    '#-------------------------------
    '# Form level variables
    '#-------------------------------
    Private errorSource As String = ""
    '#-------------------------------
    '# Develope related
    '#-------------------------------
    Private reminderActions As ReminderActions
    ''' <summary>
    ''' Animation state read from the settings when the buttons are built, and passed unchanged to
    ''' every ReminderActions call, so a later settings change does not alter it.
    ''' </summary>
    Private stateCode As Integer
    ''' <summary>
    ''' True while the pointer is inside CloseBounds; it is only updated when the settings say
    ''' animated, which is also the only case in which the close glyph is drawn.
    ''' </summary>
    Private closeHover As Boolean = False
    ''' <summary>
    ''' True while the pointer is inside TextBounds; Paint uses it to choose the brush for the
    ''' title.
    ''' </summary>
    Private textHover As Boolean = False
    Private isPressed As Boolean = False
    ''' <summary>
    ''' Height of one body-font line, measured during Paint; it is 0 until the first paint, so
    ''' TextBounds computed before then uses a zero line height.
    ''' </summary>
    Private lineHeight As Integer
    '#-------------------------------
    '# Event(s)
    '#-------------------------------
    Public Event CommandRequested As CommandHandler
    Public Event Completed As CompletedHandler
    ''' <summary>
    ''' Source of every color, font, text, size and flag used here; nothing checks it for Nothing,
    ''' so it must be set before the form paints or receives mouse input.
    ''' </summary>
    Private _settings As NotificationPopup
    ''' <summary>
    ''' Stops of the highlight-mid-highlight background used only by themes other than Classic and
    ''' ModernAndGradientTitle; until set they keep the default empty Color.
    ''' </summary>
    Private highlightColor As Color
    Private midColor As Color

    ''' <summary>
    ''' Completed is raised only after an action has been handed to ReminderActions without an
    ''' exception; both delegates take no arguments, so listeners cannot tell which action ran.
    ''' </summary>
    Public Delegate Sub CompletedHandler()
    Public Delegate Sub CommandHandler()

    '#-------------------------------
    '# Constructor
    '#-------------------------------
    Public Sub New(ByVal settings As NotificationPopup)
        MyBase.New()

        ' Stored before anything else because all later layout and drawing read through
        ' GetSettings.
        _settings = settings

        'This form is optimized to draw each pixel once and prevent flicker.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' ResizeRedraw matters because every rectangle here is derived from Width and Height; with
        ' AllPaintingInWmPaint and double buffering, Paint is the single drawing pass.
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        ShowInTaskbar = False
        ' One ReminderActions instance per popup serves the Yes button and all menu items.
        reminderActions = New ReminderActions
    End Sub

#Region "Properties"

    ''' <summary>
    ''' Nothing here caches settings values except lineHeight and stateCode, so a swap through
    ''' SetSettings shows at the next repaint.
    ''' </summary>
    Public Function GetSettings() As NotificationPopup
        Return _settings
    End Function

    Public Sub SetSettings(ByVal value As NotificationPopup)
        _settings = value
    End Sub

    Public Function GetHighlightColor() As Color
        Return highlightColor
    End Function

    Public Sub SetHighlightColor(ByVal value As Color)
        highlightColor = value
    End Sub

    Public Function GetMidColor() As Color
        Return midColor
    End Function

    Public Sub SetMidColor(ByVal value As Color)
        midColor = value
    End Sub

#End Region
#Region "Methods"
    ''' <summary>
    ''' Rectangle the title is wrapped into, and the hover test area. Its left edge clears the icon,
    ''' its top skips the doubled top padding plus line heights, and its width leaves a 16 px close
    ''' column and gaps. Example, non-Classic with icon, Location.X 10, icon 32 wide, padding 8,
    ''' lineHeight 15, Width 300: X = 10+32+8+5 = 55, Y = 8+8+30+5 = 51, width =
    ''' 300-32-10-16-5-8-8-5 = 216.
    ''' </summary>
    Private ReadOnly Property TextBounds() As RectangleF
        Get
            If GetSettings().GetIcon() IsNot Nothing Then
                ' Not binds tighter than Or, so this reads (Not theme = Classic) Or (theme =
                ' ModernAndGradientTitle), which holds for every theme except Classic; the same
                ' test recurs below and always picks the layout with extra 5 px insets.
                If Not GetSettings().GetTheme() = NotificationPopup.ThemeKind.Classic Or GetSettings().GetTheme() = NotificationPopup.ThemeKind.ModernAndGradientTitle Then
                    Return New RectangleF(GetSettings().GetLocation().X + GetSettings().GetIconSize().Width + GetSettings().GetPadding().Left + 5, GetSettings().GetPadding().Top + GetSettings().GetPadding().Top + 2 * lineHeight + 5, CSng(Width - GetSettings().GetIconSize().Width - GetSettings().GetLocation().X - 16 - 5 - GetSettings().GetPadding().Left - GetSettings().GetPadding().Right - 5), CSng(Height - GetSettings().GetSpacing() - GetSettings().GetPadding().Top - GetSettings().GetPadding().Top - GetSettings().GetPadding().Bottom - lineHeight - 1 - 5))
                Else
                    ' Classic with icon: the text starts below the header band (Spacing) instead
                    ' of 5 px lower, and width and height keep the 5 px the other themes trim.
                    Return New RectangleF(GetSettings().GetLocation().X + GetSettings().GetIconSize().Width + GetSettings().GetPadding().Left + 5, GetSettings().GetPadding().Top + GetSettings().GetPadding().Top + 2 * lineHeight + GetSettings().GetSpacing(), CSng(Width - GetSettings().GetIconSize().Width - GetSettings().GetLocation().X - 16 - 5 - GetSettings().GetPadding().Left - GetSettings().GetPadding().Right), CSng(Height - GetSettings().GetSpacing() - GetSettings().GetPadding().Top - GetSettings().GetPadding().Top - GetSettings().GetPadding().Bottom - lineHeight - 1))
                End If
            ElseIf Not GetSettings().GetTheme() = NotificationPopup.ThemeKind.Classic Or GetSettings().GetTheme() = NotificationPopup.ThemeKind.ModernAndGradientTitle Then
                ' No icon, non-Classic: the text starts 5 px right of the left padding and only
                ' one line height below the doubled top padding.
                Return New RectangleF(GetSettings().GetPadding().Left + 5, GetSettings().GetPadding().Top + GetSettings().GetPadding().Top + lineHeight + 5, CSng(Width - 16 - 5 - GetSettings().GetPadding().Left - GetSettings().GetPadding().Right - 5), CSng(Height - GetSettings().GetSpacing() - GetSettings().GetPadding().Top - GetSettings().GetPadding().Top - GetSettings().GetPadding().Bottom - lineHeight - 1 - 5))
            Else
                ' No icon, Classic: the text starts exactly at the left padding, two line heights
                ' plus the header band down.
                Return New RectangleF(GetSettings().GetPadding().Left, GetSettings().GetPadding().Top + GetSettings().GetPadding().Top + 2 * lineHeight + GetSettings().GetSpacing(), CSng(Width - 16 - 5 - GetSettings().GetPadding().Left - GetSettings().GetPadding().Right), CSng(Height - GetSettings().GetSpacing() - GetSettings().GetPadding().Top - GetSettings().GetPadding().Top - GetSettings().GetPadding().Bottom - lineHeight - 1))
            End If
        End Get
    End Property

    ''' <summary>
    ''' The 16x16 box for the close glyph and its hover test. Non-Classic themes put it 6 px from
    ''' the top; Classic drops it below the header band. With Width 300: non-Classic gives X 277, Y
    ''' 6; Classic with Spacing 20 gives X 279, Y 32.
    ''' </summary>
    Private ReadOnly Property CloseBounds() As Rectangle
        Get
            If Not GetSettings().GetTheme() = NotificationPopup.ThemeKind.Classic Or GetSettings().GetTheme() = NotificationPopup.ThemeKind.ModernAndGradientTitle Then
                Return New Rectangle(CInt(Width - 5 - 12 - 6), 6, 16, 16)
            ElseIf GetSettings().GetTheme() = NotificationPopup.ThemeKind.ModernAndGradientTitle Or GetSettings().GetTheme() = NotificationPopup.ThemeKind.Classic Then
                Return New Rectangle(CInt(Width - 5 - 16), CInt(12 + GetSettings().GetSpacing()), 16, 16)
            End If
            Return New Rectangle
        End Get
    End Property

    ''' <summary>
    ''' Recomputes both hover flags on every move and invalidates the whole form, so each pointer
    ''' move causes a full repaint.
    ''' </summary>
    Private Sub NotificationPopup2_MouseMove(ByVal e As Object, ByVal args As MouseEventArgs) Handles Me.MouseMove
        ' Close hover is tracked only when animated, matching when the glyph is drawn; otherwise
        ' closeHover keeps its last value.
        If GetSettings().GetIsAnimated() Then
            If CloseBounds.Contains(args.X, args.Y) Then
                closeHover = True
            Else
                closeHover = False
            End If
        End If

        ' TextBounds uses lineHeight from the most recent paint.
        If (TextBounds.Contains(CSng(args.X), CSng(args.Y))) Then
            textHover = True
        Else
            textHover = False
        End If
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Draws in a fixed order: theme background, close glyph, icon, line-height measurement, title,
    ''' message and link, then for persistent popups a one-time build of the buttons. The
    ''' measurement has to come before the title, because the title is placed in TextBounds, which
    ''' depends on lineHeight.
    ''' </summary>
    Private Sub NotificationPopup2_Paint(ByVal e As Object, ByVal args As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        '# Get rectangle(s) to draw on
        Dim commonBound As New Rectangle(0, 0, Width, Height)
        ' The header band is Spacing tall, and its upper gloss band is Spacing/2.2 rounded, so
        ' Spacing 22 gives 10. LinearGradientBrush throws for a zero-height rectangle, so Spacing
        ' must be at least 2 (Spacing 1 rounds to 0).
        Dim actionbarRegion As New Rectangle(0, 0, Width, GetSettings().GetSpacing())
        Dim actionbarRegion2 As New Rectangle(0, 0, Width, CInt(GetSettings().GetSpacing() / 2.2))
        ' Uses the form's own Padding, not the settings padding, and is one pixel smaller so the
        ' border drawn by DrawRectangle stays inside the client area.
        Dim bgRect As New Rectangle(Padding.Left, Padding.Top, Width - Padding.Left - Padding.Right - 1, Height - Padding.Top - Padding.Bottom - 1)
        ' Inset 5 px on each side; the third theme paints its content here so the outer gradient
        ' shows as a 5 px frame.
        Dim bgRect2 As Rectangle = New Rectangle(commonBound.X + 5, commonBound.Y + 5, commonBound.Width - 10, commonBound.Height - 10)
        Dim commonBoundRect As Rectangle = New Rectangle(commonBound.X, commonBound.Y, commonBound.Width, commonBound.Height)

        'Define rendering quality
        args.Graphics.CompositingQuality = CompositingQuality.HighQuality
        args.Graphics.SmoothingMode = SmoothingMode.HighQuality
        args.Graphics.CompositingMode = CompositingMode.SourceOver
        args.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
        args.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        '#Define brush
        Dim tonedBrush As Brush = New Drawing2D.LinearGradientBrush(actionbarRegion, GetSettings().GetAccentColor(), GetSettings().GetAccentHoverColor(), LinearGradientMode.Vertical)
        ' Semi-transparent white gloss fading from alpha 120 to 90.
        Dim tonedBrush2 As Brush = New Drawing2D.LinearGradientBrush(actionbarRegion2, Color.FromArgb(120, 255, 255, 255), Color.FromArgb(90, 255, 255, 255), LinearGradientMode.Vertical)
        Dim baseBrush As Brush
        ' The topmost flag picks a gradient base; otherwise only GradientStart is used, as a solid
        ' fill.
        If GetSettings().GetIsTopmost() = True Then
            baseBrush = New Drawing2D.LinearGradientBrush(commonBound, GetSettings().GetGradientStart(), GetSettings().GetGradientEnd(), GetSettings().GetGradientDirection())
        Else
            baseBrush = New SolidBrush(GetSettings().GetGradientStart())
        End If

        ' Pull the Graphics into a more managable variable...
        With args.Graphics
            ' Draw the base form
            If GetSettings().GetTheme() = NotificationPopup.ThemeKind.Classic Then
                ' Paint the actual form content first
                .FillRectangle(baseBrush, commonBound)
                ' Draw the header region of our form.
                .FillRectangle(tonedBrush, actionbarRegion)

                ' The gloss on the upper part of the header is drawn only for draggable popups.
                If GetSettings().GetIsDraggable() Then
                    ' Draw the header region of our form.
                    .FillRectangle(tonedBrush2, actionbarRegion2)
                End If

                ' Draw in the border for our form background
                .DrawRectangle(New Pen(GetSettings().GetMessageColor()), bgRect)

                'Paint the close button if it was turned on
                If GetSettings().GetIsAnimated() Then
                    ' Hover look: shadow fill, white gloss over the top 7 px (16/2.2 rounded), and
                    ' a link-colored outline.
                    If closeHover Then
                        .FillRectangle(New SolidBrush(GetSettings().GetShadowColor()), CloseBounds)
                        .FillRectangle(New SolidBrush(Color.FromArgb(100, 255, 255, 255)), New Rectangle(CloseBounds.X, CloseBounds.Y, CloseBounds.Width, CInt(CloseBounds.Height / 2.2)))
                        .DrawRectangle(New Pen(GetSettings().GetLinkColor()), CloseBounds)
                    End If
                    ' The glyph is two 2 px diagonals inset 4 px; for CloseBounds at (277,6) they
                    ' run (281,10)-(289,18) and (281,18)-(289,10).
                    .DrawLine(New Pen(GetSettings().GetTitleColor(), 2), CSng(CloseBounds.Left + 4), CSng(CloseBounds.Top + 4), CSng(CloseBounds.Right - 4), CSng(CloseBounds.Bottom - 4))
                    .DrawLine(New Pen(GetSettings().GetTitleColor(), 2), CSng(CloseBounds.Left + 4), CSng(CloseBounds.Bottom - 4), CSng(CloseBounds.Right - 4), CSng(CloseBounds.Top + 4))
                End If
            ElseIf GetSettings().GetTheme() = NotificationPopup.ThemeKind.ModernAndGradientTitle Then
                ' Paint the actual form content first
                .FillRectangle(baseBrush, commonBound)
                ' Draw in the border for our form background
                .DrawRectangle(New Pen(GetSettings().GetMessageColor()), bgRect)

                'Paint the close button if it was turned on
                If GetSettings().GetIsAnimated() Then
                    ' The close-glyph drawing is repeated in each theme branch, so a change to it
                    ' has to be made in all three.
                    If closeHover Then
                        .FillRectangle(New SolidBrush(GetSettings().GetShadowColor()), CloseBounds)
                        .FillRectangle(New SolidBrush(Color.FromArgb(100, 255, 255, 255)), New Rectangle(CloseBounds.X, CloseBounds.Y, CloseBounds.Width, CInt(CloseBounds.Height / 2.2)))
                        .DrawRectangle(New Pen(GetSettings().GetLinkColor()), CloseBounds)
                    End If
                    .DrawLine(New Pen(GetSettings().GetTitleColor(), 2), CSng(CloseBounds.Left + 4), CSng(CloseBounds.Top + 4), CSng(CloseBounds.Right - 4), CSng(CloseBounds.Bottom - 4))
                    .DrawLine(New Pen(GetSettings().GetTitleColor(), 2), CSng(CloseBounds.Left + 4), CSng(CloseBounds.Bottom - 4), CSng(CloseBounds.Right - 4), CSng(CloseBounds.Top + 4))
                End If
            ElseIf Not GetSettings().GetTheme() = NotificationPopup.ThemeKind.Classic Or GetSettings().GetTheme() = NotificationPopup.ThemeKind.ModernAndGradientTitle Then
                ' This branch handles every theme other than the two above; the White colors given
                ' to the brush are replaced by the InterpolationColors set below.
                Dim windowBrushTop As Brush = New Drawing2D.LinearGradientBrush(commonBoundRect, Color.White, Color.White, LinearGradientMode.Vertical)
                Dim windowBrushTopCast As Drawing2D.LinearGradientBrush = CType(windowBrushTop, Drawing2D.LinearGradientBrush)
                Dim cblendGradientAndTitleBrushTop As Drawing2D.ColorBlend = New Drawing2D.ColorBlend(3)
                ' Set the positions
                cblendGradientAndTitleBrushTop.Positions(0) = 0.0F ' stop color at point 0.0
                ' Three stops put the highlight color at the top and bottom edges and the mid
                ' color at half height.
                cblendGradientAndTitleBrushTop.Colors(0) = GetHighlightColor()
                cblendGradientAndTitleBrushTop.Positions(1) = 0.5F
                cblendGradientAndTitleBrushTop.Colors(1) = GetMidColor()
                cblendGradientAndTitleBrushTop.Positions(2) = 1.0F ' stop color at point 1.0
                cblendGradientAndTitleBrushTop.Colors(2) = GetHighlightColor()
                ' Set the color blend for our brush
                windowBrushTopCast.InterpolationColors = cblendGradientAndTitleBrushTop
                ' This only drops the typed alias; the brush is still filled with and disposed
                ' through windowBrushTop.
                windowBrushTopCast = Nothing
                .FillRectangle(windowBrushTop, commonBoundRect)
                windowBrushTop.Dispose()

                ' White gloss over the top half, inset 1 px at each side, fading from alpha 35 to
                ' 80.
                .FillRectangle(New Drawing2D.LinearGradientBrush(New Rectangle(commonBoundRect.X + 1, commonBoundRect.Y, commonBoundRect.Width - 2, CInt(commonBoundRect.Height / 2)), Color.FromArgb(35, 255, 255, 255), Color.FromArgb(80, 255, 255, 255), LinearGradientMode.Vertical), New Rectangle(commonBoundRect.X + 1, commonBoundRect.Y, commonBoundRect.Width - 2, CInt(commonBoundRect.Height / 2)))

                'Paint each part
                .FillRectangle(baseBrush, bgRect2)

                ' Vertical shadow strips, alpha 20 at both ends and 120 at mid-height, painted 3
                ' px wide along the left and right inner edges of bgRect2.
                Dim windowBrushLemiter As Brush = New Drawing2D.LinearGradientBrush(New Rectangle(bgRect2.X, bgRect2.Y, 2, bgRect2.Height), Color.White, Color.White, LinearGradientMode.Vertical)
                Dim windowBrushLeminterCast As Drawing2D.LinearGradientBrush = CType(windowBrushLemiter, Drawing2D.LinearGradientBrush)
                Dim cblendGradientAndTitleBrushLeftInterLemiter As Drawing2D.ColorBlend = New Drawing2D.ColorBlend(3)
                ' Set the positions
                cblendGradientAndTitleBrushLeftInterLemiter.Positions(0) = 0.0F ' stop color at point 0.0
                cblendGradientAndTitleBrushLeftInterLemiter.Colors(0) = Color.FromArgb(20, 0, 0, 0)
                cblendGradientAndTitleBrushLeftInterLemiter.Positions(1) = 0.5F
                cblendGradientAndTitleBrushLeftInterLemiter.Colors(1) = Color.FromArgb(120, 0, 0, 0)
                cblendGradientAndTitleBrushLeftInterLemiter.Positions(2) = 1.0F ' stop color at point 1.0
                cblendGradientAndTitleBrushLeftInterLemiter.Colors(2) = Color.FromArgb(20, 0, 0, 0)
                ' Set the color blend for our brush
                windowBrushLeminterCast.InterpolationColors = cblendGradientAndTitleBrushLeftInterLemiter
                windowBrushLeminterCast = Nothing
                .FillRectangle(windowBrushLemiter, New Rectangle(bgRect2.X, bgRect2.Y, 3, bgRect2.Height))
                .FillRectangle(windowBrushLemiter, New Rectangle(bgRect2.X + bgRect2.Width - 3, bgRect2.Y, 3, bgRect2.Height))
                windowBrushLemiter.Dispose()

                ' Draw in the border for our form background
                .DrawLine(New Pen(Color.FromArgb(150, 0, 0, 0), 2), bgRect2.X, bgRect2.Y, bgRect2.X + bgRect2.Width, bgRect2.Y)

                'Paint the close button if it was turned on
                If GetSettings().GetIsAnimated() Then
                    If closeHover Then
                        .FillRectangle(New SolidBrush(GetSettings().GetShadowColor()), CloseBounds)
                        .FillRectangle(New SolidBrush(Color.FromArgb(100, 255, 255, 255)), New Rectangle(CloseBounds.X, CloseBounds.Y, CloseBounds.Width, CInt(CloseBounds.Height / 2.2)))
                        .DrawRectangle(New Pen(GetSettings().GetLinkColor()), CloseBounds)
                    End If
                    .DrawLine(New Pen(GetSettings().GetTitleColor(), 2), CSng(CloseBounds.Left + 4), CSng(CloseBounds.Top + 4), CSng(CloseBounds.Right - 4), CSng(CloseBounds.Bottom - 4))
                    .DrawLine(New Pen(GetSettings().GetTitleColor(), 2), CSng(CloseBounds.Left + 4), CSng(CloseBounds.Bottom - 4), CSng(CloseBounds.Right - 4), CSng(CloseBounds.Top + 4))
                End If
            End If

            '#Render picture
            If GetSettings().GetIcon() IsNot Nothing Then
                ' Non-Classic themes draw the icon 5 px further in and 5 px larger in each
                ' dimension than IconSize; Classic uses the exact location and size.
                If Not GetSettings().GetTheme() = NotificationPopup.ThemeKind.Classic Or GetSettings().GetTheme() = NotificationPopup.ThemeKind.ModernAndGradientTitle Then
                    .DrawImage(GetSettings().GetIcon(), GetSettings().GetLocation().X + 5, GetSettings().GetLocation().Y + 5, GetSettings().GetIconSize().Width + 5, GetSettings().GetIconSize().Height + 5)
                Else
                    .DrawImage(GetSettings().GetIcon(), GetSettings().GetLocation().X, GetSettings().GetLocation().Y, GetSettings().GetIconSize().Width, GetSettings().GetIconSize().Height)
                End If
            End If

            ' Measured from a sample string in the body font; TextBounds reads it just below and
            ' on later mouse moves.
            lineHeight = CInt(.MeasureString("ZYXW", GetSettings().GetBodyFont()).Height)
            ' Left x of the message and link, clearing the icon: Location.X 10, icon 32 and
            ' padding 8 give 50, and non-Classic themes add 5 to reach 55.
            Dim obLeftGapForTitleText As Integer
            If GetSettings().GetIcon() IsNot Nothing Then
                obLeftGapForTitleText = GetSettings().GetLocation().X + GetSettings().GetIconSize().Width + GetSettings().GetPadding().Left
            Else
                obLeftGapForTitleText = GetSettings().GetPadding().Left
            End If

            '# Draw title and describes
            If textHover Then
                ' A hovered title is drawn in the back color, inverting its look.
                .DrawString(GetSettings().GetTitle(), GetSettings().GetTitleFont(), New SolidBrush(GetSettings().GetBackColor()), TextBounds)
            Else
                ' The cursor is reset only on the non-hover path; nothing shown here sets a
                ' different cursor.
                Me.Cursor = System.Windows.Forms.Cursors.Default
                .DrawString(GetSettings().GetTitle(), GetSettings().GetTitleFont(), New SolidBrush(GetSettings().GetTitleColor()), TextBounds)

            End If

            If Not GetSettings().GetTheme() = NotificationPopup.ThemeKind.Classic Or GetSettings().GetTheme() = NotificationPopup.ThemeKind.ModernAndGradientTitle Then
                ' Message line: non-Classic themes place it 5 px under the top padding; Classic
                ' places it under the header band. It is drawn unwrapped at a point, in the border
                ' color.
                .DrawString(GetSettings().GetMessage(), GetSettings().GetBodyFont(), New SolidBrush(GetSettings().GetBorderColor()), obLeftGapForTitleText + 5, GetSettings().GetPadding().Top + 5)
            Else
                .DrawString(GetSettings().GetMessage(), GetSettings().GetBodyFont(), New SolidBrush(GetSettings().GetBorderColor()), obLeftGapForTitleText, GetSettings().GetPadding().Top + GetSettings().GetSpacing())
            End If
            If Not GetSettings().GetTheme() = NotificationPopup.ThemeKind.Classic Or GetSettings().GetTheme() = NotificationPopup.ThemeKind.ModernAndGradientTitle Then
                ' The link sits 10 px below the message start in both layouts and is likewise
                ' unwrapped.
                .DrawString(GetSettings().GetLink(), GetSettings().GetBodyFont(), New SolidBrush(GetSettings().GetBorderColor()), obLeftGapForTitleText + 5, GetSettings().GetPadding().Top + 15)
            Else
                .DrawString(GetSettings().GetLink(), GetSettings().GetBodyFont(), New SolidBrush(GetSettings().GetBorderColor()), obLeftGapForTitleText, GetSettings().GetPadding().Top + GetSettings().GetSpacing() + 15)
            End If
        End With
        ' These three brushes are created on every paint, so they are released here at its end.
        tonedBrush.Dispose()
        tonedBrush2.Dispose()
        baseBrush.Dispose()

        '# Place containners to the form
        If GetSettings().GetIsPersistent() = True Then
            ' Paint runs many times, so the controls, menu and handlers are built only while both
            ' button fields are still Nothing.
            If yesButton Is Nothing And optionsButton Is Nothing Then
                yesButton = New ComponentFactory.Krypton.Toolkit.KryptonButton
                optionsButton = New ComponentFactory.Krypton.Toolkit.KryptonDropButton

                yesButton.Text = "Yes,add"
                optionsButton.Text = "Options"

                ' Menu position defines the action: the item at position n (0 to 11) is the one
                ' whose click handler passes n to SendAlert, so reordering items means updating
                ' those indices.
                optionsMenu = New ContextMenuStrip

                currentDocumentItem = New ToolStripMenuItem
                currentDocumentItem.Text = "Current Document"

                currentPageItem = New ToolStripMenuItem
                currentPageItem.Text = "Current Page"

                allPagesItem = New ToolStripMenuItem
                allPagesItem.Text = "All Pages"

                leftPagesItem = New ToolStripMenuItem
                leftPagesItem.Text = "Left Pages"

                rightPagesItem = New ToolStripMenuItem
                rightPagesItem.Text = "Right Pages"

                onlineHelpItem = New ToolStripMenuItem
                onlineHelpItem.Text = "Online Help"

                featuresUsageItem = New ToolStripMenuItem
                featuresUsageItem.Text = "Features Usage"

                troubleshootersItem = New ToolStripMenuItem
                troubleshootersItem.Text = "Troubleshooters"

                userGuideItem = New ToolStripMenuItem
                userGuideItem.Text = "User Guide"

                tutorialItem = New ToolStripMenuItem
                tutorialItem.Text = "Tutorial"

                classesOverviewItem = New ToolStripMenuItem
                classesOverviewItem.Text = "Classes Overview"

                fullScreenItem = New ToolStripMenuItem
                fullScreenItem.Text = "Full Screen (Hide 3 menus)"

                optionsMenu.Items.Add(currentDocumentItem)
                optionsMenu.Items.Add(currentPageItem)
                optionsMenu.Items.Add(allPagesItem)
                optionsMenu.Items.Add(leftPagesItem)
                optionsMenu.Items.Add(rightPagesItem)
                optionsMenu.Items.Add(onlineHelpItem)
                optionsMenu.Items.Add(featuresUsageItem)
                optionsMenu.Items.Add(troubleshootersItem)
                optionsMenu.Items.Add(userGuideItem)
                optionsMenu.Items.Add(tutorialItem)
                optionsMenu.Items.Add(classesOverviewItem)
                optionsMenu.Items.Add(fullScreenItem)

                ' Each button is 30 px narrower than its default width.
                yesButton.Size = New Size(yesButton.Size.Width - 30, yesButton.Height)
                optionsButton.Size = New Size(optionsButton.Size.Width - 30, optionsButton.Height)

                optionsButton.ContextMenuStrip = optionsMenu

                ' The Options button sits at a fixed (188,90) whatever the form size. The Yes
                ' button's X is the Options X minus the Options width minus 6, so the gap is 6 px
                ' only when both widths match; an Options width of 60 gives X 122.
                optionsButton.Location = New Point(188, 90)
                yesButton.Location = New Point(optionsButton.Location.X - optionsButton.Size.Width - 6, 90)

                Me.Controls.Add(yesButton)
                Me.Controls.Add(optionsButton)
                ' Handlers are attached inside the one-time block; another call would attach
                ' duplicates and run each action twice per click.
                Call WireControlEvents()
                ' Read once, here; every later click uses this value.
                stateCode = GetSettings().GetAnimationState()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hands the captured state to ProcessStatusCode. Completed follows only if that succeeds; on
    ''' an exception the error is reported and listeners are not told the popup completed.
    ''' </summary>
    Private Sub YesButton_Click(ByVal e As Object, ByVal args As EventArgs)
        Try
            reminderActions.ProcessStatusCode(stateCode)
            RaiseEvent Completed()
        Catch excp As Exception
            AppState.HandleError(errorSource & "obKryptonBtn_Click", excp.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Menu handlers share one shape: SendAlert(menu position, captured state), then Completed,
    ''' with errors reported instead of completing; Current Document is position 0.
    ''' </summary>
    Private Sub CurrentDocumentItem_Click(ByVal e As Object, ByVal args As EventArgs)
        Try
            reminderActions.SendAlert(0, stateCode)
            RaiseEvent Completed()
        Catch excp As Exception
            AppState.HandleError(errorSource & "obInsertCurrentDocument_Click", excp.Message, "")
        End Try
    End Sub
    Private Sub CurrentPageItem_Click(ByVal e As Object, ByVal args As EventArgs)
        Try
            reminderActions.SendAlert(1, stateCode)
            RaiseEvent Completed()
        Catch excp As Exception
            AppState.HandleError(errorSource & "obInsertCurrentPage_Click", excp.Message, "")
        End Try
    End Sub
    Private Sub UserGuideItem_Click(ByVal e As Object, ByVal args As EventArgs)
        Try
            reminderActions.SendAlert(8, stateCode)
            RaiseEvent Completed()
        Catch excp As Exception
            AppState.HandleError(errorSource & "obBasicUserGuide_Click", excp.Message, "")
        End Try
    End Sub
    Private Sub AllPagesItem_Click(ByVal e As Object, ByVal args As EventArgs)
        Try
            reminderActions.SendAlert(2, stateCode)
            RaiseEvent Completed()
        Catch excp As Exception
            AppState.HandleError(errorSource & "obInsertAllPages_Click", excp.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Full Screen is the last menu item, position 11.
    ''' </summary>
    Private Sub FullScreenItem_Click(ByVal e As Object, ByVal args As EventArgs)
        Try
            reminderActions.SendAlert(11, stateCode)
            RaiseEvent Completed()
        Catch excp As Exception
            AppState.HandleError(errorSource & "obNavigateFullScreen_Click", excp.Message, "")
        End Try
    End Sub
    Private Sub RightPagesItem_Click(ByVal e As Object, ByVal args As EventArgs)
        Try
            reminderActions.SendAlert(4, stateCode)
            RaiseEvent Completed()
        Catch excp As Exception
            AppState.HandleError(errorSource & "obInsertRightPages_Click", excp.Message, "")
        End Try
    End Sub
    Private Sub TutorialItem_Click(ByVal e As Object, ByVal args As EventArgs)
        Try
            reminderActions.SendAlert(9, stateCode)
            RaiseEvent Completed()
        Catch excp As Exception
            AppState.HandleError(errorSource & "obBasicTroubleShooting_Click", excp.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Online Help is position 5; its error label is not its own name.
    ''' </summary>
    Private Sub OnlineHelpItem_Click(ByVal e As Object, ByVal args As EventArgs)
        Try
            reminderActions.SendAlert(5, stateCode)
            RaiseEvent Completed()
        Catch excp As Exception
            AppState.HandleError(errorSource & "obInsertLeftPages_Click", excp.Message, "")
        End Try
    End Sub
    Private Sub LeftPagesItem_Click(ByVal e As Object, ByVal args As EventArgs)
        Try
            reminderActions.SendAlert(3, stateCode)
            RaiseEvent Completed()
        Catch excp As Exception
            AppState.HandleError(errorSource & "obBasicOnlineHeplp_Click", excp.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Classes Overview is position 10.
    ''' </summary>
    Private Sub ClassesOverviewItem_Click(ByVal e As Object, ByVal args As EventArgs)
        Try
            reminderActions.SendAlert(10, stateCode)
            RaiseEvent Completed()
        Catch excp As Exception
            AppState.HandleError(errorSource & "obBasicPowerPoint_Click", excp.Message, "")
        End Try
    End Sub
    Private Sub FeaturesUsageItem_Click(ByVal e As Object, ByVal args As EventArgs)
        Try
            reminderActions.SendAlert(6, stateCode)
            RaiseEvent Completed()
        Catch excp As Exception
            AppState.HandleError(errorSource & "obBasicUsageGuide_Click", excp.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Troubleshooters is position 7, like the others in this group raising Completed only when
    ''' SendAlert does not throw.
    ''' </summary>
    Private Sub TroubleshootersItem_Click(ByVal e As Object, ByVal args As EventArgs)
        Try
            reminderActions.SendAlert(7, stateCode)
            RaiseEvent Completed()
        Catch excp As Exception
            AppState.HandleError(errorSource & "obBasicDiagnostic_Click", excp.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the main part of the drop button runs the Current Document action (SendAlert 0);
    ''' that handler catches its own exceptions.
    ''' </summary>
    Private Sub OptionsButton_Click(ByVal e As Object, ByVal args As EventArgs)
        Try
            Call CurrentDocumentItem_Click(e, args)
        Catch excp As Exception
            AppState.HandleError(errorSource & "obMainWindow_Click", excp.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Reattaches the same menu each time the drop arrow is used.
    ''' </summary>
    Private Sub OptionsButton_DropDown(ByVal e As Object, ByVal args As ComponentFactory.Krypton.Toolkit.ContextPositionMenuArgs)
        Try
            optionsButton.ContextMenuStrip = Me.optionsMenu
        Catch excp As Exception
            AppState.HandleError(errorSource & "obPopupMenuMainWindow_Menu", excp.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Must run after every button and menu item exists; a Nothing field throws on AddHandler,
    ''' which is caught and reported, leaving the later handlers unattached.
    ''' </summary>
    Private Sub WireControlEvents()
        Try
            AddHandler yesButton.Click, AddressOf YesButton_Click
            AddHandler optionsButton.Click, AddressOf OptionsButton_Click
            AddHandler optionsButton.DropDown, AddressOf OptionsButton_DropDown
            AddHandler currentDocumentItem.Click, AddressOf CurrentDocumentItem_Click
            AddHandler currentPageItem.Click, AddressOf CurrentPageItem_Click
            AddHandler allPagesItem.Click, AddressOf AllPagesItem_Click
            AddHandler leftPagesItem.Click, AddressOf LeftPagesItem_Click
            AddHandler rightPagesItem.Click, AddressOf RightPagesItem_Click
            AddHandler onlineHelpItem.Click, AddressOf OnlineHelpItem_Click
            AddHandler featuresUsageItem.Click, AddressOf FeaturesUsageItem_Click
            AddHandler troubleshootersItem.Click, AddressOf TroubleshootersItem_Click
            AddHandler userGuideItem.Click, AddressOf UserGuideItem_Click
            AddHandler tutorialItem.Click, AddressOf TutorialItem_Click
            AddHandler classesOverviewItem.Click, AddressOf ClassesOverviewItem_Click
            AddHandler fullScreenItem.Click, AddressOf FullScreenItem_Click
        Catch excp As Exception
            AppState.HandleError(errorSource & "vr", excp.Message, "")
        End Try
    End Sub

#End Region
End Class
