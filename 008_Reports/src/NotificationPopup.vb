' Drives a NotificationPopup2 form as a toast that appears at the bottom right of TapeChartForm,
' optionally slides or fades in, waits, and then hides. Callers set appearance and timing through
' the Set methods, then call Show, which copies size and intervals onto the form and the two
' timers. With slides-in on, tmAnimation runs the entrance and hands off to tmWait; with it off,
' tmWait alone counts down to hiding. Hovering pauses tmWait. The form's Completed and
' CommandRequested events are relayed as Dismissed and Clicked.
Imports System.Drawing.Drawing2D

Partial Public Class NotificationPopup
    ''' <summary>
    ''' Both delegates take no arguments, so handlers of Clicked and Dismissed learn only that the
    ''' event happened.
    ''' </summary>
    Public Delegate Sub ClickedHandler()
    Public Delegate Sub DismissedHandler()
    Public Event Clicked As ClickedHandler
    Public Event Dismissed As DismissedHandler

    ''' <summary>
    ''' WithEvents lets the Handles clauses below receive the form's Completed, CommandRequested and
    ''' mouse events.
    ''' </summary>
    Private WithEvents fNotifier As NotificationPopup2

    ''' <summary>
    ''' tmWait measures how long the popup stays up; its Interval is copied from _waitInterval when
    ''' Show runs.
    ''' </summary>
    Private WithEvents tmWait As System.Windows.Forms.Timer

    ''' <summary>
    ''' tmAnimation moves or fades the popup one step per tick; its Interval is copied from
    ''' _animationInterval when Show runs.
    ''' </summary>
    Private WithEvents tmAnimation As System.Windows.Forms.Timer

#Region "Slide up and Fade in down"
    ''' <summary>
    ''' True from Show until the entrance reaches its end position; once it is False, animation
    ''' ticks only restore the stored position while the mouse is over the popup.
    ''' </summary>
    Private EnteredAnimation As Boolean
#End Region

    Public _isSticky As Boolean

    Private _animationState As Integer

    Private _isAnimated As Boolean

    Private _isTopmost As Boolean

    Private _isDraggable As Boolean

    Private _slidesIn As Boolean

    Private _accentColor As Color

    Private _accentHoverColor As Color

    Private _gradientStart As Color

    Private _gradientEnd As Color

    Private _borderColor As Color

    Private _titleColor As Color

    Private _messageColor As Color

    Private _linkColor As Color

    Private _shadowColor As Color

    Private _backColor As Color

    Private _titleFont As Font

    Private _bodyFont As Font

    Private _location As Point

    Private _iconSize As Size

    Private _icon As Image

    Private _title As String

    Private _message As String

    Private _link As String

    Private _padding As Padding

    Private _spacing As Integer

    Private _animationInterval As Integer

    Private _waitInterval As Integer

    Private _popupSize As Size

    Public Enum AnchorSide
        BottomToTop
        TopToBottom
        RightToLeft
        BottomRight
    End Enum

    Public Enum ThemeKind
        None
        Custom
        Classic
        ModernAndGradientTitle
        Gray
        Blue
        Yellow
        Orange
        Red
        WhiteAndBlack
        Office
        Office14
    End Enum

    Private _anchor As AnchorSide

    Private _theme As ThemeKind

    Private _isPersistent As Boolean

    Private _gradientDirection As LinearGradientMode

#Region "Slide up and Fade in down"
    ''' <summary>
    ''' Set while the mouse is over the popup, so an animation tick after the entrance restores the
    ''' stored position and stops.
    ''' </summary>
    Private blnEnter As Boolean

    ''' <summary>
    ''' Top edge and opacity captured when the entrance ends; hover ticks put them back.
    ''' </summary>
    Private intEnteredTopPossition As Int32

    Private dblEnteredOpacity As Double
#End Region

    Public Function GetAnimationState() As Integer
        Return _animationState
    End Function

    Public Sub SetAnimationState(ByVal value As Integer)
        _animationState = value
    End Sub

    Public Function GetIsAnimated() As Boolean
        Return _isAnimated
    End Function

    Public Sub SetIsAnimated(ByVal value As Boolean)
        _isAnimated = value
    End Sub

    Public Function GetIsTopmost() As Boolean
        Return _isTopmost
    End Function

    Public Sub SetIsTopmost(ByVal value As Boolean)
        _isTopmost = value
    End Sub

    Public Function GetIsDraggable() As Boolean
        Return _isDraggable
    End Function

    Public Sub SetIsDraggable(ByVal value As Boolean)
        _isDraggable = value
    End Sub

    Public Function GetSlidesIn() As Boolean
        Return _slidesIn
    End Function

    Public Sub SetSlidesIn(ByVal value As Boolean)
        _slidesIn = value
    End Sub

    Public Function GetAccentColor() As Color
        Return _accentColor
    End Function

    Public Sub SetAccentColor(ByVal value As Color)
        _accentColor = value
    End Sub

    Public Function GetAccentHoverColor() As Color
        Return _accentHoverColor
    End Function

    Public Sub SetAccentHoverColor(ByVal value As Color)
        _accentHoverColor = value
    End Sub

    Public Function GetGradientStart() As Color
        Return _gradientStart
    End Function

    Public Sub SetGradientStart(ByVal value As Color)
        _gradientStart = value
    End Sub

    Public Function GetGradientEnd() As Color
        Return _gradientEnd
    End Function

    Public Sub SetGradientEnd(ByVal value As Color)
        _gradientEnd = value
    End Sub

    Public Function GetBorderColor() As Color
        Return _borderColor
    End Function

    Public Sub SetBorderColor(ByVal value As Color)
        _borderColor = value
    End Sub

    Public Function GetTitleColor() As Color
        Return _titleColor
    End Function

    Public Sub SetTitleColor(ByVal value As Color)
        _titleColor = value
    End Sub

    Public Function GetMessageColor() As Color
        Return _messageColor
    End Function

    Public Sub SetMessageColor(ByVal value As Color)
        _messageColor = value
    End Sub

    Public Function GetLinkColor() As Color
        Return _linkColor
    End Function

    Public Sub SetLinkColor(ByVal value As Color)
        _linkColor = value
    End Sub

    Public Function GetShadowColor() As Color
        Return _shadowColor
    End Function

    Public Sub SetShadowColor(ByVal value As Color)
        _shadowColor = value
    End Sub

    Public Function GetBackColor() As Color
        Return _backColor
    End Function

    Public Sub SetBackColor(ByVal value As Color)
        _backColor = value
    End Sub

    Public Function GetTitleFont() As Font
        Return _titleFont
    End Function

    Public Sub SetTitleFont(ByVal value As Font)
        _titleFont = value
    End Sub

    Public Function GetBodyFont() As Font
        Return _bodyFont
    End Function

    Public Sub SetBodyFont(ByVal value As Font)
        _bodyFont = value
    End Sub

    Public Function GetLocation() As Point
        Return _location
    End Function

    Public Sub SetLocation(ByVal value As Point)
        _location = value
    End Sub

    ''' <summary>
    ''' A zero width counts as unset: the icon's own size is used if an icon exists, otherwise 32 by
    ''' 32. A size with a nonzero width and a zero height is returned as it is.
    ''' </summary>
    Public Function GetIconSize() As Size
        If _iconSize.Width = 0 Then
            If GetIcon() IsNot Nothing Then
                Return GetIcon().Size
            End If
            Return New Size(32, 32)
        End If
        Return _iconSize
    End Function

    Public Sub SetIconSize(ByVal value As Size)
        _iconSize = value
    End Sub

    Public Function GetIcon() As Image
        Return _icon
    End Function

    Public Sub SetIcon(ByVal value As Image)
        _icon = value
    End Sub

    Public Function GetTitle() As String
        Return _title
    End Function

    Public Sub SetTitle(ByVal value As String)
        _title = value
    End Sub

    Public Function GetMessage() As String
        Return _message
    End Function

    Public Sub SetMessage(ByVal value As String)
        _message = value
    End Sub

    Public Function GetLink() As String
        Return _link
    End Function

    Public Sub SetLink(ByVal value As String)
        _link = value
    End Sub

    Public Function GetPadding() As Padding
        Return _padding
    End Function

    Public Sub SetPadding(ByVal value As Padding)
        _padding = value
    End Sub

    Public Function GetSpacing() As Integer
        Return _spacing
    End Function

    Public Sub SetSpacing(ByVal value As Integer)
        _spacing = value
    End Sub

    Public Function GetAnimationInterval() As Integer
        Return _animationInterval
    End Function

    Public Sub SetAnimationInterval(ByVal value As Integer)
        _animationInterval = value
    End Sub

    Public Function GetWaitInterval() As Integer
        Return _waitInterval
    End Function

    Public Sub SetWaitInterval(ByVal value As Integer)
        _waitInterval = value
    End Sub

    Public Function GetPopupSize() As Size
        Return _popupSize
    End Function

    ''' <summary>
    ''' Widths under 150 are raised to 150 and the user is told. The message box result is not
    ''' checked, so the corrected size is stored even on Cancel; 120 by 80 is stored as 150 by 80.
    ''' </summary>
    Public Sub SetPopupSize(ByVal value As Size)
        If value.Width < 150 Then
            value.Width = 150
            zaldetiaMsgBox.Show(Localizer.GetMessage(66, Resources2.StringTable.GetString2(64936)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
        End If
        _popupSize = value
    End Sub

    Public Function GetAnchor() As AnchorSide
        Return _anchor
    End Function

    Public Sub SetAnchor(ByVal value As AnchorSide)
        _anchor = value
    End Sub

    Public Function GetTheme() As ThemeKind
        Return _theme
    End Function

    Public Sub SetTheme(ByVal value As ThemeKind)
        _theme = value
    End Sub

    Public Function GetIsPersistent() As Boolean
        Return _isPersistent
    End Function

    Public Sub SetIsPersistent(ByVal value As Boolean)
        _isPersistent = value
    End Sub

    Public Function GetGradientDirection() As LinearGradientMode
        Return _gradientDirection
    End Function

    Public Sub SetGradientDirection(ByVal value As LinearGradientMode)
        _gradientDirection = value
    End Sub

    ''' <summary>
    ''' Reads size, intervals, theme, anchor and slides-in once, so they must be set beforehand;
    ''' later Set calls do not move or resize a popup already shown.
    ''' </summary>
    Public Sub Show()
        Me.fNotifier.Size = Me.GetPopupSize()
        Me.tmAnimation.Interval = Me._animationInterval
        Me.tmWait.Interval = Me._waitInterval
        ' Not binds before Or, so this is true for every theme except Custom. ApplyTheme then
        ' leaves the colors alone for themes it has no case for.
        If Not Me.GetTheme() = ThemeKind.Custom Or Me.GetTheme() = ThemeKind.None Then
            Me.ApplyTheme()
        End If
        ' For every slide-in anchor, X puts the popup's right edge on TapeChartForm's right edge.
        ' When that form's X is zero or less, Y is its bottom edge, so the popup starts just below
        ' it. Otherwise Y already lines the popup's bottom up with the form's bottom.
        Dim intXCord As Integer, intYCord As Integer
        If Me.GetSlidesIn() Then
            ' RightToLeft starts transparent because its ticks raise opacity as it climbs.
            If Me.GetAnchor() = AnchorSide.RightToLeft Then
                If My.Forms.TapeChartForm.Location.X <= 0 Then
                    intXCord = My.Forms.TapeChartForm.Location.X + My.Forms.TapeChartForm.Width - Me.GetPopupSize().Width
                    intYCord = My.Forms.TapeChartForm.Location.Y + My.Forms.TapeChartForm.Height
                Else 'located on screen
                    intXCord = My.Forms.TapeChartForm.Location.X + My.Forms.TapeChartForm.Width - Me.GetPopupSize().Width
                    intYCord = My.Forms.TapeChartForm.Location.Y + My.Forms.TapeChartForm.Height - Me.GetPopupSize().Height
                End If
                Me.fNotifier.Opacity = 0
                Me.fNotifier.Location = New Point(intXCord, intYCord)
            ElseIf Me.GetAnchor() = AnchorSide.BottomToTop Then
                If My.Forms.TapeChartForm.Location.X <= 0 Then
                    intXCord = My.Forms.TapeChartForm.Location.X + My.Forms.TapeChartForm.Width - Me.GetPopupSize().Width
                    intYCord = My.Forms.TapeChartForm.Location.Y + My.Forms.TapeChartForm.Height
                Else 'located on screen
                    intXCord = My.Forms.TapeChartForm.Location.X + My.Forms.TapeChartForm.Width - Me.GetPopupSize().Width
                    intYCord = My.Forms.TapeChartForm.Location.Y + My.Forms.TapeChartForm.Height - Me.GetPopupSize().Height
                End If
                Me.fNotifier.Opacity = 1
                Me.fNotifier.Location = New Point(intXCord, intYCord)
            ElseIf Me.GetAnchor() = AnchorSide.TopToBottom Then
                If My.Forms.TapeChartForm.Location.X <= 0 Then
                    intXCord = My.Forms.TapeChartForm.Location.X + My.Forms.TapeChartForm.Width - Me.GetPopupSize().Width
                    intYCord = My.Forms.TapeChartForm.Location.Y + My.Forms.TapeChartForm.Height
                Else 'located on screen
                    intXCord = My.Forms.TapeChartForm.Location.X + My.Forms.TapeChartForm.Width - Me.GetPopupSize().Width
                    intYCord = My.Forms.TapeChartForm.Location.Y + My.Forms.TapeChartForm.Height - Me.GetPopupSize().Height
                End If
                Me.fNotifier.Opacity = 0
                Me.fNotifier.Location = New Point(intXCord, intYCord)
            End If

            ' Any other anchor, such as BottomRight, takes none of the branches above, so the form
            ' keeps its previous location and opacity.
            Me.fNotifier.Show()
            ' The flag is set before the timer starts so the first tick runs the entrance branch.
            EnteredAnimation = True
            Me.tmAnimation.Start()
        Else
            ' Without slides-in, the popup appears at once, opaque, in the bottom-right corner of
            ' TapeChartForm, and only tmWait runs.
            Me.fNotifier.Opacity = 1
            Me.fNotifier.Location = New Point(My.Forms.TapeChartForm.Location.X + My.Forms.TapeChartForm.Width - Me.GetPopupSize().Width, My.Forms.TapeChartForm.Location.Y + My.Forms.TapeChartForm.Height - Me.GetPopupSize().Height)
            Me.fNotifier.Show()
            Me.tmWait.Start()
        End If
    End Sub

    ''' <summary>
    ''' Sets only the two gradient colors on the form; Classic, ModernAndGradientTitle, Office and
    ''' the other unlisted kinds change nothing here.
    ''' </summary>
    Private Sub ApplyTheme()
        If Me.GetTheme() = ThemeKind.Gray Then 'gray color theme
            fNotifier.SetHighlightColor(Color.DimGray)
            fNotifier.SetMidColor(Color.Black)
        ElseIf Me.GetTheme() = ThemeKind.Blue Then
            fNotifier.SetHighlightColor(Color.MidnightBlue)
            fNotifier.SetMidColor(Color.Blue)
        ElseIf Me.GetTheme() = ThemeKind.Yellow Then
            fNotifier.SetHighlightColor(Color.Gold)
            fNotifier.SetMidColor(Color.Yellow)
        ElseIf Me.GetTheme() = ThemeKind.Orange Then
            fNotifier.SetHighlightColor(Color.DarkOrange)
            fNotifier.SetMidColor(Color.Orange)
        ElseIf Me.GetTheme() = ThemeKind.Red Then
            fNotifier.SetHighlightColor(Color.DarkRed)
            fNotifier.SetMidColor(Color.Red)
        ElseIf Me.GetTheme() = ThemeKind.WhiteAndBlack Then 'white and black
            fNotifier.SetHighlightColor(Color.Silver)
            fNotifier.SetMidColor(Color.LightGray)
        ElseIf Me.GetTheme() = ThemeKind.Office14 Then 'Office 14
            fNotifier.SetHighlightColor(Color.Gainsboro)
            fNotifier.SetMidColor(Color.WhiteSmoke)
        End If
    End Sub

    ''' <summary>
    ''' The popup is hidden before Dismissed is raised, so handlers see it already gone.
    ''' </summary>
    Private Sub fNotifier_Completed() Handles fNotifier.Completed
        fNotifier.Hide()
        RaiseEvent Dismissed()
    End Sub

    ''' <summary>
    ''' Click requests from the form are passed on unchanged as Clicked.
    ''' </summary>
    Private Sub fNotifier_CommandRequested() Handles fNotifier.CommandRequested
        RaiseEvent Clicked()
    End Sub

    ''' <summary>
    ''' Divides the distance from the popup's top to the bottom of the primary screen's working area
    ''' by the popup height plus 10; the multiply and divide by 100 cancel. With a working-area
    ''' height of 1040, Top 990 and height 90, it gives 50/100 = 0.5, so opacity grows as the popup
    ''' climbs.
    ''' </summary>
    Private Function getDefOpacity() As Single
        Dim intBottom As Integer = Screen.PrimaryScreen.WorkingArea.Height - fNotifier.Top
        Return (((intBottom * 100) / (Me._popupSize.Height + 10)) / 100)
    End Function

    ''' <summary>
    ''' Hovering stops the countdown, so the popup stays up as long as the mouse is over it.
    ''' </summary>
    Private Sub fNotifier_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles fNotifier.MouseEnter
        blnEnter = True
        tmWait.Stop()
    End Sub

    ''' <summary>
    ''' Start on a stopped timer begins a full interval, so leaving the popup gives the whole wait
    ''' time again rather than the remainder.
    ''' </summary>
    Private Sub fNotifier_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles fNotifier.MouseLeave
        blnEnter = False
        tmWait.Start()
    End Sub

    ''' <summary>
    ''' The timer is stopped first so the wait elapses only once. With slides-in, the animation
    ''' timer starts again, this time with EnteredAnimation False.
    ''' </summary>
    Private Sub tmWait_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmWait.Tick
        tmWait.Stop()
        If Me.GetSlidesIn() Then
            tmAnimation.Start()
        Else
            fNotifier.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Each anchor has an entrance branch while EnteredAnimation is True and a hover branch
    ''' afterwards. A tick after the entrance with the mouse away changes nothing.
    ''' </summary>
    Private Sub tmAnimation_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmAnimation.Tick
        If Me.GetAnchor() = AnchorSide.RightToLeft Then
            If EnteredAnimation Then
                ' The popup climbs 2 pixels per tick until its bottom plus 5 lies above
                ' TapeChartForm.Bottom. With Bottom 800 and height 100, a start at Top 700 stops
                ' at 694 after 3 ticks; a start at 800 stops at 694 after 53.
                fNotifier.Top = fNotifier.Top - 2
                fNotifier.Opacity = getDefOpacity()
                If fNotifier.Top + fNotifier.Height + 5 < My.Forms.TapeChartForm.Bottom Then
                    tmAnimation.Stop()
                    EnteredAnimation = False
                    ' Saving top and opacity here lets later hover ticks restore them; tmWait then
                    ' starts the display time.
                    intEnteredTopPossition = fNotifier.Top
                    dblEnteredOpacity = fNotifier.Opacity
                    tmWait.Start()
                End If
            ElseIf blnEnter Then
                fNotifier.Top = intEnteredTopPossition
                fNotifier.Opacity = dblEnteredOpacity
                tmAnimation.Stop()
            End If
        ElseIf Me.GetAnchor() = AnchorSide.BottomToTop Then
            If EnteredAnimation Then
                ' Same climb as RightToLeft, without touching opacity, which Show set to 1.
                fNotifier.Top = fNotifier.Top - 2
                If (fNotifier.Top + fNotifier.Height) + 5 < My.Forms.TapeChartForm.Bottom Then
                    tmAnimation.Stop()
                    EnteredAnimation = False
                    intEnteredTopPossition = fNotifier.Top
                    tmWait.Start()
                End If
            ElseIf blnEnter Then
                fNotifier.Top = intEnteredTopPossition
                tmAnimation.Stop()
            End If
        ElseIf Me.GetAnchor() = AnchorSide.TopToBottom Then
            If EnteredAnimation Then
                ' Opacity rises by 0.01 per tick, so a fade from 0 takes about 100 ticks; at a 20
                ' ms interval that is roughly two seconds.
                fNotifier.Opacity += 0.01
                If fNotifier.Opacity = 1 Then
                    tmAnimation.Stop()
                    EnteredAnimation = False
                    dblEnteredOpacity = fNotifier.Opacity
                    tmWait.Start()
                End If
            ElseIf blnEnter Then
                fNotifier.Opacity = dblEnteredOpacity
                tmAnimation.Stop()
            End If
        End If
    End Sub

End Class
