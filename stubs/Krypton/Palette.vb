' Stand-in replacement of the Krypton toolkit on Windows Forms: palette values, palettes, the manager,
' a small gradient renderer and the enums.
' State and palette objects only hold the values that forms set, so that code reading them back gets them.
Imports System.Runtime.CompilerServices

Namespace ComponentFactory.Krypton.Toolkit

    Public Enum PaletteMode
        [Global]
        ProfessionalSystem
        ProfessionalOffice2003
        Office2007Blue
        Office2007Silver
        Office2007Black
        Office2010Blue
        Office2010Silver
        Office2010Black
        SparkleBlue
        SparkleOrange
        SparklePurple
        Custom
    End Enum

    Public Enum PaletteModeManager
        ProfessionalSystem = 1
        ProfessionalOffice2003
        Office2007Blue
        Office2007Silver
        Office2007Black
        Office2010Blue
        Office2010Silver
        Office2010Black
        SparkleBlue
        SparkleOrange
        SparklePurple
        Custom
    End Enum

    Public Enum PaletteBackStyle
        ButtonStandalone
        ButtonAlternate
        ButtonLowProfile
        ButtonBreadCrumb
        ButtonListItem
        ButtonCommand
        ButtonCommandAlternate
        ButtonButtonSpec
        ButtonCluster
        ButtonGallery
        ButtonNavigatorStack
        ButtonNavigatorOverflow
        ButtonNavigatorMini
        ButtonInputControl
        ButtonForm
        ButtonFormClose
        ButtonCustom1
        ButtonCustom2
        ButtonCustom3
        ButtonCommon
        ButtonColumnSheet
        ButtonContextMenu
        ButtonSheet
        ButtonToolBar
        ButtonToolStrip
        ContextMenuHeading
        ContextRibbonTabGroupArea
        ControlClient
        ControlAlternate
        ControlGroupBox
        ControlToolTip
        ControlRibbon
        ControlRibbonAppMenu
        ControlParagraph
        ControlCustom1
        FormMain
        FormCustom1
        FormClient
        FormMainLowProfile
        GridBackgroundList
        GridBackgroundSheet
        GridBackgroundCustom1
        GridBackgroundLowProfile
        GridDataCellList
        GridDataCellSheet
        GridHeaderColumnList
        GridHeaderColumnSheet
        GridHeaderRowList
        GridHeaderRowSheet
        HeaderPrimary
        HeaderSecondary
        HeaderDockInactive
        HeaderDockActive
        HeaderCalendar
        HeaderForm
        HeaderCustom1
        HeaderCustom2
        HeaderStrong
        InputControlStandalone
        InputControlRibbon
        InputControlCustom1
        GroupAlternate
        GroupBackAlternate
        GroupBackLowProfile
        GroupBackPanel
        GroupBackgroundTab
        GroupBorder
        GroupClient
        GroupClusterContainer
        GroupGlassPanel
        GroupLabel
        GroupLowProfile
        GroupPanel
        GroupPanelBreadCrumb
        GroupToolBar
        GroupToolCluster
        GroupToolControl
        GroupToolRibbon
        GroupToolStrip
        PanelClient
        PanelAlternate
        PanelBuffered
        PanelCustom1
        PanelCustom2
        PanelMenuGroup
        PanelRibbonForm
        PanelRibbonInactive
        PanelSeparator
        PanelStandalone
        TabStandardProfile
        TabLowProfile
        TabOneNote
        TabDock
    End Enum

    Public Enum PaletteBorderStyle
        ButtonStandalone
        ControlClient
        GridBackgroundList
        GridBackgroundSheet
        GridDataCellList
        GridDataCellSheet
        GridHeaderColumnList
        GridHeaderColumnSheet
        GridHeaderRowList
        GridHeaderRowSheet
        GridHeaderSheet
        GroupBorder
        HeaderPrimary
        HeaderSecondary
        HeaderDockInactive
        HeaderDockActive
        HeaderCustom1
        HeaderCustom2
        InputControlStandalone
    End Enum

    Public Enum PaletteContentStyle
        ButtonStandalone
        LabelNormalControl
        LabelNormalPanel
        HeaderPrimary
        HeaderSecondary
        GridHeaderColumnList
        GridHeaderColumnSheet
        GridHeaderColumnCustom1
        GridDataCellList
        GridDataCellSheet
        InputControlStandalone
    End Enum

    Public Enum PaletteState
        Normal = 1
        Disabled
        Tracking
        Pressed
        CheckedNormal
        CheckedTracking
        CheckedPressed
        FocusOverride
        LinkNotVisitedOverride
        LinkVisitedOverride
        LinkPressedOverride
        BoldedOverride
        ContextNormal
        ContextTracking
        ContextPressed
        ContextCheckedNormal
        ContextCheckedTracking
        NormalDefaultOverride
    End Enum

    <Flags>
    Public Enum PaletteDrawBorders
        None = 0
        Top = 1
        Bottom = 2
        Left = 4
        Right = 8
        TopBottom = 3
        TopLeft = 5
        TopRight = 9
        BottomLeft = 6
        BottomRight = 10
        LeftRight = 12
        TopBottomLeft = 7
        TopBottomRight = 11
        TopLeftRight = 13
        BottomLeftRight = 14
        All = 15
        Inherit = 16
    End Enum

    Public Enum PaletteRelativeAlign
        Inherit = -1
        Near
        Center
        Far
    End Enum

    Public Enum PaletteRectangleAlign
        Inherit = -1
        Local
        Control
        Form
    End Enum

    Public Enum PaletteImageStyle
        Inherit = -1
        Stretch
        Tile
        TileFlipX
        TileFlipY
        TileFlipXY
        CenterMiddle
        TopLeft
        TopMiddle
        TopRight
        CenterLeft
        CenterRight
        BottomLeft
        BottomMiddle
        BottomRight
    End Enum

    Public Enum PaletteColorStyle
        Inherit = -1
        Solid
        Linear
        Sigma
        HalfCut
        QuarterPhase
        GlassNormalFull
        GlassCheckedFull
        ExpertTracking
        Rounded
    End Enum

    Public Enum PaletteImageEffect
        Inherit = -1
        Normal
        Disabled
        GrayScale
        Light
        Dark
    End Enum

    Public Enum PaletteTextTrim
        Inherit = -1
        Hide
        Character
        Word
        EllipsisCharacter
        EllipsisWord
        Path
    End Enum

    Public Enum PaletteTextHotkeyPrefix
        Inherit = -1
        None
        Show
        Hide
    End Enum

    Public Enum PaletteTextHint
        Inherit = -1
        AntiAlias
        ClearTypeGridFit
        SystemDefault
    End Enum

    Public Enum PaletteButtonStyle
        Inherit
        Standalone
        Alternate
        LowProfile
        ButtonSpec
        Cluster
        Custom1
    End Enum

    Public Enum PaletteButtonSpecStyle
        Generic
        Close
        Context
        ArrowLeft
        ArrowRight
        ArrowUp
        ArrowDown
        DropDown
        FormClose
        FormMin
        FormMax
        FormRestore
    End Enum

    Public Enum InheritBool
        Inherit
        [True]
        [False]
    End Enum

    Public Enum InputControlStyle
        Standalone
        Ribbon
        Custom1
    End Enum

    Public Enum LabelStyle
        NormalControl
        BoldControl
        ItalicControl
        TitleControl
        AlternateControl
        NormalPanel
        BoldPanel
        ItalicPanel
        TitlePanel
        GroupBoxCaption
        ToolTip
        SuperTip
        KeyTip
        Custom1
    End Enum

    Public Enum HeaderStyle
        Primary
        Secondary
        DockInactive
        DockActive
        Form
        Calendar
        Custom1
        Custom2
    End Enum

    Public Enum TabStyle
        HighProfile
        StandardProfile
        LowProfile
        OneNote
        Dock
        DockAutoHidden
    End Enum

    Public Enum GridStyle
        List
        Sheet
        Custom1
    End Enum

    Public Enum DataGridViewStyle
        List
        Sheet
        Custom1
        Mixed
    End Enum

    Public Enum ButtonCheckState
        NotCheckButton
        Unchecked
        Checked
    End Enum

    Public Enum ButtonEnabled
        Container
        [True]
        [False]
    End Enum

    Public Enum ButtonOrientation
        Auto
        FixedTop
        FixedBottom
        FixedLeft
        FixedRight
    End Enum

    Public Enum VisualOrientation
        Top
        Bottom
        Left
        Right
    End Enum

    Public Enum KryptonContextMenuPositionH
        After
        Before
        Left
        Right
    End Enum

    Public Enum KryptonContextMenuPositionV
        Above
        Below
        Bottom
        Top
    End Enum

    ''' <summary>A palette state: the values a form sets on Back, Border, Content and the other parts of a control.
    ''' Parts are made on first use.</summary>
    Public Class PaletteTripleRedirect
        ''' <summary>
        ''' Unlike Krypton, where each state object has its own fixed set of parts of distinct
        ''' types, every part here is another instance of this class (a PaletteContentRedirect for
        ''' Content), created on first read and kept under the name of the property that asked for
        ''' it.
        ''' </summary>
        Private ReadOnly _parts As New Dictionary(Of String, PaletteTripleRedirect)

        Protected Function Part(<CallerMemberName> Optional name As String = Nothing) As PaletteTripleRedirect
            Dim p As PaletteTripleRedirect = Nothing
            If Not _parts.TryGetValue(name, p) Then
                p = If(name = "Content", New PaletteContentRedirect, New PaletteTripleRedirect)
                _parts(name) = p
            End If
            Return p
        End Function

        Public Property Color1 As Color
        Public Property Color2 As Color
        Public Property ColorStyle As PaletteColorStyle = PaletteColorStyle.Inherit
        Public Property ColorAlign As PaletteRectangleAlign = PaletteRectangleAlign.Inherit
        Public Property ColorAngle As Single = -1
        Public Property Image As Image
        Public Property ImageStyle As PaletteImageStyle = PaletteImageStyle.Inherit
        Public Property ImageAlign As PaletteRectangleAlign = PaletteRectangleAlign.Inherit
        Public Property ImageH As PaletteRelativeAlign = PaletteRelativeAlign.Inherit
        Public Property ImageV As PaletteRelativeAlign = PaletteRelativeAlign.Inherit
        Public Property Effect As PaletteImageEffect = PaletteImageEffect.Inherit
        Public Property Draw As InheritBool
        Public Property DrawFocus As InheritBool
        Public Property MultiLine As InheritBool
        Public Property DrawBorders As PaletteDrawBorders = PaletteDrawBorders.Inherit
        Public Property Width As Integer = -1
        Public Property Rounding As Integer = -1
        Public Property Font As Font
        Public Property TextH As PaletteRelativeAlign = PaletteRelativeAlign.Inherit
        Public Property TextV As PaletteRelativeAlign = PaletteRelativeAlign.Inherit
        Public Property Trim As PaletteTextTrim = PaletteTextTrim.Inherit
        Public Property Prefix As PaletteTextHotkeyPrefix = PaletteTextHotkeyPrefix.Inherit
        Public Property Hint As PaletteTextHint = PaletteTextHint.Inherit
        Public Property Padding As Padding = New Padding(-1)
        Public Property ButtonPadding As Padding = New Padding(-1)
        Public Property HeaderPadding As Padding = New Padding(-1)
        Public Property BackStyle As PaletteBackStyle
        Public Property ContentStyle As PaletteContentStyle
        Public Property BorderStyle As PaletteBorderStyle
        Public Property TabStyle As TabStyle

        Public Sub SetStyles(style As TabStyle)
            TabStyle = style
        End Sub

        Public ReadOnly Property Back As PaletteTripleRedirect
            Get
                Return Part()
            End Get
        End Property
        Public ReadOnly Property Border As PaletteTripleRedirect
            Get
                Return Part()
            End Get
        End Property
        Public ReadOnly Property Content As PaletteContentRedirect
            Get
                Return Part()
            End Get
        End Property
        Public ReadOnly Property ShortText As PaletteTripleRedirect
            Get
                Return Part()
            End Get
        End Property
        Public ReadOnly Property LongText As PaletteTripleRedirect
            Get
                Return Part()
            End Get
        End Property
        Public ReadOnly Property Background As PaletteTripleRedirect
            Get
                Return Part()
            End Get
        End Property
        Public ReadOnly Property Panel As PaletteTripleRedirect
            Get
                Return Part()
            End Get
        End Property
        Public ReadOnly Property Page As PaletteTripleRedirect
            Get
                Return Part()
            End Get
        End Property
        Public ReadOnly Property Tab As PaletteTripleRedirect
            Get
                Return Part()
            End Get
        End Property
        Public ReadOnly Property HeaderPrimary As PaletteTripleRedirect
            Get
                Return Part()
            End Get
        End Property
        Public ReadOnly Property HeaderSecondary As PaletteTripleRedirect
            Get
                Return Part()
            End Get
        End Property
        Public ReadOnly Property HeaderRow As PaletteTripleRedirect
            Get
                Return Part()
            End Get
        End Property
        Public ReadOnly Property HeaderColumn As PaletteTripleRedirect
            Get
                Return Part()
            End Get
        End Property
        Public ReadOnly Property DataCell As PaletteTripleRedirect
            Get
                Return Part()
            End Get
        End Property
        Public ReadOnly Property ComboBox As PaletteTripleRedirect
            Get
                Return Part()
            End Get
        End Property
    End Class

    ''' <summary>Content values: text settings plus an Image part (ImageH, ImageV, Effect).</summary>
    Public Class PaletteContentRedirect
        Inherits PaletteTripleRedirect

        Public Shadows ReadOnly Property Image As PaletteTripleRedirect
            Get
                Return Part()
            End Get
        End Property
    End Class

    Public Class PaletteLayoutEventArgs
        Inherits EventArgs
        Public Sub New(needLayout As Boolean, needColorTable As Boolean)
            Me.NeedLayout = needLayout
            Me.NeedColorTable = needColorTable
        End Sub
        Public ReadOnly Property NeedLayout As Boolean
        Public ReadOnly Property NeedColorTable As Boolean
    End Class

    ''' <summary>A named palette with the colours of its look; controls take their colours from the global one.</summary>
    Public Class PaletteBase
        Implements IPalette
        Private Shared ReadOnly _renderer As New RenderStandard
        Public Event PalettePaint As EventHandler(Of PaletteLayoutEventArgs) Implements IPalette.PalettePaint

        Public Sub New(mode As PaletteModeManager, header As Color, back As Color, text As Color)
            Me.Mode = mode
            HeaderColor = header
            BackColor = back
            TextColor = text
        End Sub
        Public ReadOnly Property Mode As PaletteModeManager
        Public ReadOnly Property HeaderColor As Color
        Public ReadOnly Property BackColor As Color
        Public ReadOnly Property TextColor As Color
        Public ReadOnly Property ColorTable As ProfessionalColorTable = New ProfessionalColorTable Implements IPalette.ColorTable

        Public Function GetRenderer() As IRenderer Implements IPalette.GetRenderer
            Return _renderer
        End Function

        ''' <summary>
        ''' Tracking and pressed states, checked or not, get the same two fixed colours in every
        ''' mode, and otherwise the style matters only through its name: one starting with Header
        ''' gives HeaderColor and all others BackColor; Krypton's built-in palettes give each style
        ''' and state colours of their own.
        ''' </summary>
        Public Function GetBackColor1(style As PaletteBackStyle, state As PaletteState) As Color
            Select Case state
                Case PaletteState.Tracking, PaletteState.CheckedTracking : Return Color.FromArgb(255, 231, 162)
                Case PaletteState.Pressed, PaletteState.CheckedPressed : Return Color.FromArgb(251, 160, 90)
            End Select
            If style.ToString().StartsWith("Header") Then Return HeaderColor
            Return BackColor
        End Function
        Public Function GetBackColor2(style As PaletteBackStyle, state As PaletteState) As Color
            Return ControlPaint.Light(GetBackColor1(style, state))
        End Function
        ''' <summary>
        ''' Style and state are ignored, so every border gets the same darkened HeaderColor, while
        ''' Krypton's palettes choose border colours per style and state.
        ''' </summary>
        Public Function GetBorderColor1(style As PaletteBorderStyle, state As PaletteState) As Color
            Return ControlPaint.Dark(HeaderColor, 0.1F)
        End Function
        Public Function GetContentLongTextColor1(style As PaletteContentStyle, state As PaletteState) As Color
            Return GetContentShortTextColor1(style, state)
        End Function
        Public Function GetContentShortTextColor1(style As PaletteContentStyle, state As PaletteState) As Color
            Return If(state = PaletteState.Disabled, SystemColors.GrayText, TextColor)
        End Function
        ''' <summary>
        ''' State is ignored and only HeaderPrimary differs from the rest, unlike Krypton's
        ''' palettes, which choose fonts per content style.
        ''' </summary>
        Public Function GetContentShortTextFont(style As PaletteContentStyle, state As PaletteState) As Font
            Return If(style = PaletteContentStyle.HeaderPrimary, New Font("Segoe UI", 9.0F, FontStyle.Bold), New Font("Segoe UI", 8.25F))
        End Function
        Protected Sub OnPalettePaint(e As PaletteLayoutEventArgs)
            RaiseEvent PalettePaint(Me, e)
        End Sub
    End Class

    Public Interface IPalette
        Event PalettePaint As EventHandler(Of PaletteLayoutEventArgs)
        ReadOnly Property ColorTable As ProfessionalColorTable
        Function GetRenderer() As IRenderer
    End Interface

    ''' <summary>The text and image a renderer lays out for a control.</summary>
    Public Interface IContentValues
        Function GetImage(state As PaletteState) As Image
        Function GetImageTransparentColor(state As PaletteState) As Color
        Function GetShortText() As String
        Function GetLongText() As String
    End Interface

    ''' <summary>Passes palette requests on to its Target palette.</summary>
    Public Class PaletteRedirect
        Public Sub New(target As IPalette)
            Me.Target = target
        End Sub
        Public Property Target As IPalette
        Friend ReadOnly Property Palette As PaletteBase
            Get
                Return If(TryCast(Target, PaletteBase), KryptonManager.CurrentGlobalPalette)
            End Get
        End Property
    End Class

    ''' <summary>Background values of one back style, taken from the redirect's palette.</summary>
    Public Class PaletteBackInheritRedirect
        Private ReadOnly _redirect As PaletteRedirect
        Public Sub New(redirect As PaletteRedirect)
            _redirect = redirect
        End Sub
        Public Property Style As PaletteBackStyle
        ''' <summary>A background is drawn while the pointer is over or pressing the control.</summary>
        Public Function GetBackDraw(state As PaletteState) As InheritBool
            Return If(state = PaletteState.Normal OrElse state = PaletteState.Disabled, InheritBool.False, InheritBool.True)
        End Function
        Public Function GetBackColor1(state As PaletteState) As Color
            Return _redirect.Palette.GetBackColor1(Style, state)
        End Function
        Public Function GetBackColor2(state As PaletteState) As Color
            Return _redirect.Palette.GetBackColor2(Style, state)
        End Function
    End Class

    Public Class PaletteBorderInheritRedirect
        Private ReadOnly _redirect As PaletteRedirect
        Public Sub New(redirect As PaletteRedirect)
            _redirect = redirect
        End Sub
        Public Property Style As PaletteBorderStyle
        Public Function GetBorderDraw(state As PaletteState) As InheritBool
            Return If(state = PaletteState.Disabled, InheritBool.False, InheritBool.True)
        End Function
        Public Function GetBorderColor1(state As PaletteState) As Color
            Return _redirect.Palette.GetBorderColor1(Style, state)
        End Function
        Public Function GetBorderColor2(state As PaletteState) As Color
            Return ControlPaint.Dark(GetBorderColor1(state))
        End Function
    End Class

    Public Class PaletteContentInheritRedirect
        Private ReadOnly _redirect As PaletteRedirect
        Public Sub New(redirect As PaletteRedirect)
            _redirect = redirect
        End Sub
        Public Property Style As PaletteContentStyle
        Public Function GetContentShortTextColor1(state As PaletteState) As Color
            Return _redirect.Palette.GetContentShortTextColor1(Style, state)
        End Function
        Public Function GetContentShortTextFont(state As PaletteState) As Font
            Return _redirect.Palette.GetContentShortTextFont(Style, state)
        End Function
    End Class

    ''' <summary>What a renderer draws with: the control, its graphics and the area.</summary>
    Public Class ViewLayoutContext
        Implements IDisposable
        Public Sub New(control As Control, renderer As IRenderer)
            Me.Control = control
            Me.Renderer = renderer
        End Sub
        Public ReadOnly Property Control As Control
        Public ReadOnly Property Renderer As IRenderer
        Public Overridable Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class RenderContext
        Inherits ViewLayoutContext
        Public Sub New(control As Control, graphics As Graphics, clipRect As Rectangle, renderer As IRenderer)
            MyBase.New(control, renderer)
            Me.Graphics = graphics
            Me.ClipRect = clipRect
        End Sub
        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property ClipRect As Rectangle
    End Class

    Public Interface IRenderer
        ReadOnly Property RenderStandardBack As IRenderBack
        ReadOnly Property RenderStandardContent As IRenderContent
    End Interface

    Public Interface IRenderBack
        Function DrawBack(context As RenderContext, rect As Rectangle, path As Drawing2D.GraphicsPath, palette As PaletteBackInheritRedirect,
                          orientation As VisualOrientation, state As PaletteState, memento As IDisposable) As IDisposable
    End Interface

    Public Interface IRenderContent
        Function LayoutContent(context As ViewLayoutContext, availableRect As Rectangle, palette As PaletteContentInheritRedirect, values As IContentValues,
                               orientation As VisualOrientation, state As PaletteState, composition As Boolean) As IDisposable
    End Interface

    ''' <summary>Draws backgrounds as a gradient of the palette's two colours inside the given path.</summary>
    Public Class RenderStandard
        Implements IRenderer, IRenderBack, IRenderContent

        Public ReadOnly Property RenderStandardBack As IRenderBack Implements IRenderer.RenderStandardBack
            Get
                Return Me
            End Get
        End Property
        Public ReadOnly Property RenderStandardContent As IRenderContent Implements IRenderer.RenderStandardContent
            Get
                Return Me
            End Get
        End Property
        Public Function DrawBack(context As RenderContext, rect As Rectangle, path As Drawing2D.GraphicsPath, palette As PaletteBackInheritRedirect,
                                 orientation As VisualOrientation, state As PaletteState, memento As IDisposable) As IDisposable Implements IRenderBack.DrawBack
            ' Left and right orientations give a horizontal gradient (angle 0), the others a
            ' vertical one (90). The gradient is drawn whatever GetBackDraw says, and the memento
            ' passed in is returned unchanged, whereas Krypton's renderer picks its drawing from
            ' the palette's colour style and returns a memento of its own.
            Dim angle As Single = If(orientation = VisualOrientation.Left OrElse orientation = VisualOrientation.Right, 0.0F, 90.0F)
            Using b As New Drawing2D.LinearGradientBrush(rect, palette.GetBackColor2(state), palette.GetBackColor1(state), angle)
                context.Graphics.FillPath(b, path)
            End Using
            Return memento
        End Function
        ''' <summary>The content drawn here is the control's own, so there is nothing to keep between layouts.</summary>
        Public Function LayoutContent(context As ViewLayoutContext, availableRect As Rectangle, palette As PaletteContentInheritRedirect, values As IContentValues,
                                      orientation As VisualOrientation, state As PaletteState, composition As Boolean) As IDisposable Implements IRenderContent.LayoutContent
            ' Nothing is measured or placed here and callers always get Nothing back, where
            ' Krypton's renderer lays out the text and image and returns a memento used to draw
            ' them.
            Return Nothing
        End Function
    End Class

    ''' <summary>Sets the palette of the whole application.</summary>
    Public Class KryptonManager
        Inherits Component

        Private Shared ReadOnly _palettes As New Dictionary(Of PaletteModeManager, PaletteBase)
        Private Shared _current As PaletteModeManager = PaletteModeManager.Office2007Blue
        Public Shared Event GlobalPaletteChanged As EventHandler

        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Shared Function GetPaletteForMode(mode As PaletteModeManager) As PaletteBase
            If Not _palettes.ContainsKey(mode) Then
                ' Office2007Blue, Office2010Blue and Custom all fall to Case Else and share the
                ' blue colours, and the three Sparkle modes share one set, unlike Krypton, where
                ' each of these modes has its own look.
                Select Case mode
                    Case PaletteModeManager.Office2007Silver, PaletteModeManager.Office2010Silver
                        _palettes(mode) = New PaletteBase(mode, Color.FromArgb(208, 212, 221), Color.FromArgb(239, 241, 244), Color.Black)
                    Case PaletteModeManager.Office2007Black, PaletteModeManager.Office2010Black
                        _palettes(mode) = New PaletteBase(mode, Color.FromArgb(83, 83, 83), Color.FromArgb(220, 220, 220), Color.Black)
                    Case PaletteModeManager.ProfessionalSystem, PaletteModeManager.ProfessionalOffice2003
                        _palettes(mode) = New PaletteBase(mode, SystemColors.ActiveCaption, SystemColors.Control, SystemColors.ControlText)
                    Case PaletteModeManager.SparkleBlue, PaletteModeManager.SparkleOrange, PaletteModeManager.SparklePurple
                        _palettes(mode) = New PaletteBase(mode, Color.FromArgb(67, 76, 92), Color.FromArgb(230, 232, 236), Color.Black)
                    Case Else
                        _palettes(mode) = New PaletteBase(mode, Color.FromArgb(191, 219, 255), Color.FromArgb(227, 239, 255), Color.FromArgb(21, 66, 139))
                End Select
            End If
            Return _palettes(mode)
        End Function

        Public Property GlobalPaletteMode As PaletteModeManager
            Get
                Return _current
            End Get
            Set(value As PaletteModeManager)
                If value = _current Then Return
                _current = value
                RaiseEvent GlobalPaletteChanged(Nothing, EventArgs.Empty)
            End Set
        End Property
        Public Property GlobalPalette As PaletteBase
            Get
                Return CurrentGlobalPalette
            End Get
            Set(value As PaletteBase)
                ' Only the given palette's Mode is kept: reading GlobalPalette back returns the
                ' cached palette of that mode, not the object that was set, whereas Krypton uses
                ' the palette object itself.
                If value IsNot Nothing Then GlobalPaletteMode = value.Mode
            End Set
        End Property
        ''' <summary>
        ''' These two only store their values and nothing in this stub reads them, while in Krypton
        ''' they decide whether forms get custom chrome and whether tool strips are drawn with the
        ''' global palette.
        ''' </summary>
        Public Property GlobalAllowFormChrome As Boolean = True
        Public Property GlobalApplyToolstrips As Boolean = True

        Public Shared ReadOnly Property CurrentGlobalPalette As PaletteBase
            Get
                Return GetPaletteForMode(_current)
            End Get
        End Property
        Public Shared ReadOnly Property PaletteOffice2007Blue As PaletteBase
            Get
                Return GetPaletteForMode(PaletteModeManager.Office2007Blue)
            End Get
        End Property
        Public Shared ReadOnly Property PaletteOffice2007Silver As PaletteBase
            Get
                Return GetPaletteForMode(PaletteModeManager.Office2007Silver)
            End Get
        End Property
        Public Shared ReadOnly Property PaletteOffice2007Black As PaletteBase
            Get
                Return GetPaletteForMode(PaletteModeManager.Office2007Black)
            End Get
        End Property
        Public Shared ReadOnly Property PaletteOffice2010Blue As PaletteBase
            Get
                Return GetPaletteForMode(PaletteModeManager.Office2010Blue)
            End Get
        End Property
        Public Shared ReadOnly Property PaletteOffice2010Silver As PaletteBase
            Get
                Return GetPaletteForMode(PaletteModeManager.Office2010Silver)
            End Get
        End Property
    End Class

End Namespace
