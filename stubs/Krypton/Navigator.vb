' Stand-in replacement of the Krypton toolkit on Windows Forms: KryptonNavigator and KryptonPage as a
' TabControl with tab pages, plus the docking manager and workspace that place pages in navigators.
Imports ComponentFactory.Krypton.Toolkit

Namespace ComponentFactory.Krypton.Navigator

    Public Enum NavigatorMode
        BarTabGroup
        BarTabOnly
        BarRibbonTabGroup
        BarRibbonTabOnly
        BarCheckButtonGroupOutside
        BarCheckButtonGroupInside
        BarCheckButtonGroupOnly
        BarCheckButtonOnly
        HeaderBarCheckButtonGroup
        HeaderBarCheckButtonHeaderGroup
        HeaderBarCheckButtonOnly
        OutlookFull
        OutlookMini
        StackCheckButtonGroup
        StackCheckButtonHeaderGroup
        Group
        HeaderGroup
        HeaderGroupTab
        Panel
    End Enum

    Public Enum ButtonDisplay
        Hide
        ShowDisabled
        ShowEnabled
        Logic
    End Enum

    Public Enum ButtonDisplayLogic
        None
        Context
        NextPrevious
        ContextNextPrevious
    End Enum

    Public Enum CloseButtonAction
        None
        RemovePage
        RemovePageAndDispose
        HidePage
    End Enum

    Public Enum ContextButtonAction
        None
        SelectPage
    End Enum

    Public Enum BarItemSizing
        Individual
        SameHeight
        SameWidth
        SameWidthAndHeight
    End Enum

    Public Enum BarMultiline
        Singleline
        Multiline
        Shrinkline
        Exactline
        Expandline
    End Enum

    Public Enum MapKryptonPageText
        None
        Text
        TextTitle
        TextTitleText
        TextDescription
        Description
        ToolTipTitle
        ToolTipBody
    End Enum

    <Flags>
    Public Enum KryptonPageFlags
        None = 0
        AllowPageDrag = 1
        AllowPageReorder = 2
        AllowConfigSave = 4
        DockingAllowDocked = 8
        DockingAllowAutoHidden = 16
        DockingAllowFloating = 32
        DockingAllowWorkspace = 64
        DockingAllowNavigator = 128
        DockingAllowDropDown = 256
        DockingAllowClose = 512
        All = 1023
    End Enum

    Public Class ButtonSpecNavigator
        Inherits ButtonSpecAny
    End Class

    Public Class NavigatorBar
        Public Property TabStyle As TabStyle
        Public Property TabBorderStyle As Integer
        Public Property ItemSizing As BarItemSizing
        Public Property ItemMinimumSize As Size = New Size(20, 20)
        Public Property ItemMaximumSize As Size = New Size(200, 200)
        Public Property ItemOrientation As ButtonOrientation
        Public Property BarOrientation As VisualOrientation
        Public Property BarMultiline As BarMultiline
        Public Property BarMinimumHeight As Integer = 21
        Public Property CheckButtonStyle As ButtonStyle
    End Class

    Public Class NavigatorButton
        Public Property CloseButtonDisplay As ButtonDisplay = ButtonDisplay.Logic
        Public Property CloseButtonShortcut As Keys
        Public Property CloseButtonAction As CloseButtonAction
        Public Property ContextButtonDisplay As ButtonDisplay = ButtonDisplay.Logic
        Public Property ContextButtonShortcut As Keys
        Public Property ContextButtonAction As ContextButtonAction
        Public Property ButtonDisplayLogic As ButtonDisplayLogic
        Public ReadOnly Property ButtonSpecs As New KryptonCollection(Of ButtonSpecNavigator)
    End Class

    Public Class HeaderValuesMap
        Public Property MapHeading As MapKryptonPageText = MapKryptonPageText.TextTitle
        Public Property MapDescription As MapKryptonPageText = MapKryptonPageText.None
        Public Property MapImage As Integer
    End Class

    Public Class NavigatorHeader
        Public Property HeaderVisiblePrimary As Boolean = True
        Public Property HeaderVisibleSecondary As Boolean = True
        Public Property HeaderStylePrimary As HeaderStyle
        Public Property HeaderStyleSecondary As HeaderStyle = HeaderStyle.Secondary
        Public ReadOnly Property HeaderValuesPrimary As New HeaderValuesMap
        Public ReadOnly Property HeaderValuesSecondary As New HeaderValuesMap
    End Class

    Public Class NavigatorPanel
        Public Property PanelBackStyle As PaletteBackStyle
    End Class

    Public Class NavigatorGroup
        Public Property GroupBackStyle As PaletteBackStyle
        Public Property GroupBorderStyle As PaletteBorderStyle
    End Class

    ''' <summary>A page of a navigator: a tab page whose tab shows Text and ImageSmall.
    ''' Visible = False takes its tab away.</summary>
    Public Class KryptonPage
        Inherits TabPage
        Implements ISupportInitialize
        Private _visible As Boolean = True
        Private _imageSmall As Image

        Public Sub New()
            UseVisualStyleBackColor = False
            BackColor = SystemColors.Window
        End Sub
        Public Sub New(text As String)
            Me.New()
            Me.Text = text
        End Sub
        Friend ReadOnly Property Owner As KryptonNavigator
            Get
                Return Navigators.FirstOrDefault(Function(n) n.Pages.Contains(Me))
            End Get
        End Property
        Friend Shared ReadOnly Navigators As New List(Of KryptonNavigator)
        Public Property TextTitle As String = ""
        Public Property TextDescription As String = ""
        Public Property UniqueName As String = Guid.NewGuid().ToString("N")
        Public Property ImageMedium As Image
        Public Property ImageLarge As Image
        Public Property ToolTipTitle As String = ""
        Public Property ToolTipBody As String = ""
        Public Property ToolTipImage As Image
        Public Property LastVisibleSet As Boolean = True
        Public Property AutoHiddenSlideSize As Size = New Size(200, 200)
        ''' <summary>
        ''' Flags is only stored and tested by the methods below, and AllowPageDrag and
        ''' AllowPageReorder on the navigator are only stored too; nothing in this stub acts on
        ''' them, whereas Krypton uses these settings to allow or forbid dragging, closing and each
        ''' kind of docking of a page.
        ''' </summary>
        Public Property Flags As Integer = KryptonPageFlags.All
        Public Property PaletteMode As PaletteMode
        Public Property KryptonContextMenu As KryptonContextMenu
        Public ReadOnly Property ButtonSpecs As New KryptonCollection(Of ButtonSpecAny)
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
        Public ReadOnly Property StateSelected As New PaletteContentRedirect
        Public ReadOnly Property StateTracking As New PaletteContentRedirect
        Public ReadOnly Property StatePressed As New PaletteContentRedirect
        Public Property ImageSmall As Image
            Get
                Return _imageSmall
            End Get
            Set(value As Image)
                _imageSmall = value
                Owner?.ShowPages()
            End Set
        End Property
        Public Shadows Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                If value = _visible Then Return
                _visible = value
                LastVisibleSet = value
                Owner?.ShowPages()
            End Set
        End Property
        Public Sub SetFlags(value As KryptonPageFlags)
            Flags = Flags Or value
        End Sub
        Public Sub ClearFlags(value As KryptonPageFlags)
            Flags = Flags And Not value
        End Sub
        Public Function AreFlagsSet(value As KryptonPageFlags) As Boolean
            Return (Flags And value) = value
        End Function
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class KryptonPageCollection
        Inherits KryptonCollection(Of KryptonPage)
        ''' <summary>The page with this name (or unique name).</summary>
        Default Public Overloads ReadOnly Property Item(name As String) As KryptonPage
            Get
                Return Me.FirstOrDefault(Function(p) p.Name = name OrElse p.UniqueName = name)
            End Get
        End Property
    End Class

    ''' <summary>Pages in tabs. In Panel mode only the selected page shows, without tabs.</summary>
    Public Class KryptonNavigator
        Inherits TabControl
        Implements ISupportInitialize
        Private _mode As NavigatorMode
        Private ReadOnly _images As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit}
        Public Event SelectedPageChanged As EventHandler

        Public Sub New()
            Pages = New KryptonPageCollection
            AddHandler Pages.Changed, Sub() ShowPages()
            KryptonPage.Navigators.Add(Me)
            ImageList = _images
        End Sub
        Public ReadOnly Property Pages As KryptonPageCollection
        ''' <summary>
        ''' These setting objects only keep what is set, and nothing in this stub reads them, so
        ''' bar, button, header, panel and group settings change nothing on screen, unlike Krypton,
        ''' where they shape how the navigator is drawn.
        ''' </summary>
        Public ReadOnly Property Bar As New NavigatorBar
        Public ReadOnly Property Button As New NavigatorButton
        Public ReadOnly Property Header As New NavigatorHeader
        Public ReadOnly Property Panel As New NavigatorPanel
        Public ReadOnly Property Group As New NavigatorGroup
        Public Property PaletteMode As PaletteMode
        Public Property AllowPageDrag As Boolean
        Public Property KryptonContextMenu As KryptonContextMenu
        Public Property AllowPageReorder As Boolean
        Public Property AllowTabFocus As Boolean
        Public Property PageBackStyle As PaletteBackStyle
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
        Public ReadOnly Property StateSelected As New PaletteContentRedirect
        Public ReadOnly Property StateTracking As New PaletteContentRedirect
        Public ReadOnly Property StatePressed As New PaletteContentRedirect
        Public Property NavigatorMode As NavigatorMode
            Get
                Return _mode
            End Get
            Set(value As NavigatorMode)
                ' Only Panel is treated differently here; every other mode, the Outlook and stack
                ' modes included, shows ordinary tabs, whereas Krypton draws each navigator mode
                ' in its own way.
                _mode = value
                If value = NavigatorMode.Panel Then
                    Appearance = TabAppearance.FlatButtons
                    ItemSize = New Size(0, 1)
                    SizeMode = TabSizeMode.Fixed
                Else
                    Appearance = TabAppearance.Normal
                    SizeMode = TabSizeMode.Normal
                End If
            End Set
        End Property
        Public Property SelectedPage As KryptonPage
            Get
                Return TryCast(SelectedTab, KryptonPage)
            End Get
            Set(value As KryptonPage)
                If value IsNot Nothing AndAlso TabPages.Contains(value) Then SelectedTab = value
            End Set
        End Property
        ''' <summary>Puts the visible pages into the tabs, in order, with their small images.</summary>
        Friend Sub ShowPages()
            Dim selected As TabPage = SelectedTab
            ' The tabs are rebuilt without page-change events; one follows when the selected page
            ' is another one afterwards.
            _rebuilding = True
            _images.Images.Clear()
            TabPages.Clear()
            For Each p As KryptonPage In Pages
                If p.ImageSmall IsNot Nothing Then
                    _images.Images.Add(p.UniqueName, p.ImageSmall)
                    p.ImageKey = p.UniqueName
                End If
                If p.Visible Then TabPages.Add(p)
            Next
            If selected IsNot Nothing AndAlso TabPages.Contains(selected) Then SelectedTab = selected
            _rebuilding = False
            If SelectedTab IsNot selected AndAlso SelectedTab IsNot Nothing Then RaiseEvent SelectedPageChanged(Me, EventArgs.Empty)
        End Sub
        Private _rebuilding As Boolean
        ''' <summary>Selects the next visible page; after the last one, the first when wrap is set.</summary>
        Public Function SelectNextPage(wrap As Boolean) As Boolean
            If TabCount = 0 Then Return False
            If SelectedIndex < TabCount - 1 Then
                SelectedIndex += 1
            ElseIf wrap Then
                SelectedIndex = 0
            Else
                Return False
            End If
            Return True
        End Function
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button = MouseButtons.Right AndAlso KryptonContextMenu IsNot Nothing Then KryptonContextMenu.Show(Me, PointToScreen(e.Location))
        End Sub
        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If Not _rebuilding Then RaiseEvent SelectedPageChanged(Me, e)
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            KryptonPage.Navigators.Remove(Me)
            MyBase.Dispose(disposing)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace ComponentFactory.Krypton.Workspace

    ''' <summary>A navigator that a workspace holds its pages in.</summary>
    Public Class KryptonWorkspaceCell
        Inherits Navigator.KryptonNavigator
    End Class

    Public Class WorkspaceCellEventArgs
        Inherits EventArgs
        Public Sub New(cell As KryptonWorkspaceCell)
            Me.Cell = cell
        End Sub
        Public ReadOnly Property Cell As KryptonWorkspaceCell
    End Class

End Namespace

Namespace ComponentFactory.Krypton.Docking

    Public Enum DockingEdge
        Top
        Bottom
        Left
        Right
    End Enum

    ''' <summary>The area of a form that holds the workspace cells.</summary>
    Public Class KryptonDockableWorkspace
        Inherits Panel
        Public Event WorkspaceCellAdding As EventHandler(Of Workspace.WorkspaceCellEventArgs)
        Public Property PaletteMode As PaletteMode
        Friend Function AddCell() As Workspace.KryptonWorkspaceCell
            Dim cell As New Workspace.KryptonWorkspaceCell With {.Dock = DockStyle.Fill}
            RaiseEvent WorkspaceCellAdding(Me, New Workspace.WorkspaceCellEventArgs(cell))
            Controls.Add(cell)
            Return cell
        End Function
    End Class

    Public Class KryptonDockingWorkspace
        Public Sub New(workspace As KryptonDockableWorkspace)
            DockableWorkspaceControl = workspace
        End Sub
        Public ReadOnly Property DockableWorkspaceControl As KryptonDockableWorkspace
    End Class

    Public Class KryptonDockingControl
        Public Sub New(control As Control)
            Me.Control = control
        End Sub
        Public ReadOnly Property Control As Control
    End Class

    Public Class KryptonDockingDockspace
        Public Sub New(control As Navigator.KryptonNavigator)
            DockspaceControl = control
        End Sub
        Public ReadOnly Property DockspaceControl As Navigator.KryptonNavigator
    End Class

    ''' <summary>Places pages in the managed workspace, or in navigators docked at an edge of the managed control.</summary>
    Public Class KryptonDockingManager
        Inherits Component
        Private _workspace As KryptonDockingWorkspace
        Private _control As KryptonDockingControl
        Private _floating As Form

        Public Function ManageWorkspace(workspace As KryptonDockableWorkspace) As KryptonDockingWorkspace
            _workspace = New KryptonDockingWorkspace(workspace)
            Return _workspace
        End Function
        ''' <summary>
        ''' The workspace argument is ignored, and each call replaces the control kept by the
        ''' previous one.
        ''' </summary>
        Public Function ManageControl(c As Control, workspace As KryptonDockingWorkspace) As KryptonDockingControl
            _control = New KryptonDockingControl(c)
            Return _control
        End Function
        Public Sub ManageFloating(f As Form)
            ' The form is only stored; no page is ever floated into it, unlike Krypton, which can
            ' move pages into floating windows.
            _floating = f
        End Sub
        Public Sub AddToWorkspace(path As String, pages As Navigator.KryptonPage())
            ' The path is ignored and every call makes a new fill-docked cell in the workspace
            ' panel, rather than adding the pages to a cell already in the workspace as Krypton
            ' does.
            Dim cell As Workspace.KryptonWorkspaceCell = _workspace.DockableWorkspaceControl.AddCell()
            cell.Pages.AddRange(pages)
        End Sub
        Public Function AddDockspace(path As String, edge As DockingEdge, pages As Navigator.KryptonPage()) As KryptonDockingDockspace
            ' The dockspace here is a plain navigator of fixed size beside a splitter, so its
            ' pages cannot be auto-hidden, floated or dragged elsewhere, all of which Krypton's
            ' dockspaces allow.
            Dim nav As New Navigator.KryptonNavigator With {.Name = path, .Size = New Size(200, 200)}
            nav.Dock = CType([Enum].Parse(GetType(DockStyle), edge.ToString()), DockStyle)
            nav.Pages.AddRange(pages)
            Dim split As New Splitter With {.Dock = nav.Dock}
            _control.Control.Controls.Add(split)
            _control.Control.Controls.Add(nav)
            split.BringToFront()
            _workspace?.DockableWorkspaceControl.BringToFront()
            Return New KryptonDockingDockspace(nav)
        End Function
    End Class

End Namespace
