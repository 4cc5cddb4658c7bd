' Stand-in replacement of the Krypton toolkit on Windows Forms: KryptonRibbon as a quick access strip
' (application button menu, QAT buttons, ButtonSpecs) above tab pages whose groups show their buttons
' and check boxes as Windows Forms controls. Items raise Click/CheckedChanged when the user uses them.
Imports ComponentFactory.Krypton.Toolkit

Namespace ComponentFactory.Krypton.Ribbon

    Public Enum GroupButtonType
        Push
        Check
        DropDown
        Split
    End Enum

    Public Enum GroupItemSize
        Small
        Medium
        Large
    End Enum

    Public Enum QATLocation
        Above
        Below
        Hidden
    End Enum

    ''' <summary>A part of the ribbon; setting one of its values updates what it shows.</summary>
    Public MustInherit Class RibbonElement
        Inherits Component
        Private ReadOnly _values As New Dictionary(Of String, Object)
        Friend View As Control

        Protected Function GetValue(Of T)(name As String, defaultValue As T) As T
            Dim v As Object = Nothing
            Return If(_values.TryGetValue(name, v), DirectCast(v, T), defaultValue)
        End Function
        Protected Sub SetValue(name As String, value As Object)
            _values(name) = value
            If View IsNot Nothing Then Sync()
        End Sub
        Public Property Visible As Boolean
            Get
                Return GetValue("Visible", True)
            End Get
            Set(value As Boolean)
                SetValue("Visible", value)
            End Set
        End Property
        Public Property Tag As Object
        Public Property KeyTip As String = ""
        ''' <summary>
        ''' KeyTip and the tool tip values are only stored in this stub. Nothing displays them,
        ''' except that a QAT button uses ToolTipBody. Krypton shows key tips when Alt is pressed
        ''' and shows styled tool tips on hover.
        ''' </summary>
        Public Property ToolTipTitle As String = ""
        Public Property ToolTipBody As String = ""
        Public Property ToolTipImage As Image
        Public Property ToolTipStyle As LabelStyle
        ''' <summary>Makes the control that shows this element.</summary>
        Friend MustOverride Function CreateView() As Control
        Friend Overridable Sub Sync()
            View.Visible = Visible
        End Sub
        Friend Function GetView() As Control
            View = CreateView()
            Sync()
            Return View
        End Function
    End Class

    Public MustInherit Class KryptonRibbonGroupItem
        Inherits RibbonElement
    End Class

    Public MustInherit Class KryptonRibbonGroupContainer
        Inherits KryptonRibbonGroupItem
    End Class

    Public Class KryptonRibbonGroupButton
        Inherits KryptonRibbonGroupItem
        Public Event Click As EventHandler
        Public Event DropDown As EventHandler(Of ContextMenuArgs)
        Public Event CheckedChanged As EventHandler
        Friend Large As Boolean = True

        Public Property TextLine1 As String
            Get
                Return GetValue("TextLine1", "")
            End Get
            Set(value As String)
                SetValue("TextLine1", value)
            End Set
        End Property
        Public Property TextLine2 As String
            Get
                Return GetValue("TextLine2", "")
            End Get
            Set(value As String)
                SetValue("TextLine2", value)
            End Set
        End Property
        Public Property ImageSmall As Image
            Get
                Return GetValue(Of Image)("ImageSmall", Nothing)
            End Get
            Set(value As Image)
                SetValue("ImageSmall", value)
            End Set
        End Property
        Public Property ImageLarge As Image
            Get
                Return GetValue(Of Image)("ImageLarge", Nothing)
            End Get
            Set(value As Image)
                SetValue("ImageLarge", value)
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return GetValue("Enabled", True)
            End Get
            Set(value As Boolean)
                SetValue("Enabled", value)
            End Set
        End Property
        Public Property Checked As Boolean
            Get
                Return GetValue("Checked", False)
            End Get
            Set(value As Boolean)
                If value = Checked Then Return
                SetValue("Checked", value)
                RaiseEvent CheckedChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property ButtonType As GroupButtonType
        Public Property KryptonContextMenu As KryptonContextMenu
        Public Property KryptonCommand As KryptonCommand
        Public Property ContextMenuStrip As ContextMenuStrip
        Public Property ImageTransparentColor As Color

        Public Sub PerformClick()
            If Not Enabled Then Return
            If ButtonType = GroupButtonType.Check Then Checked = Not Checked
            RaiseEvent Click(Me, EventArgs.Empty)
            If KryptonCommand IsNot Nothing Then KryptonCommand.PerformExecute()
            If ButtonType = GroupButtonType.DropDown OrElse ButtonType = GroupButtonType.Split Then
                Dim args As New ContextMenuArgs(KryptonContextMenu)
                RaiseEvent DropDown(Me, args)
                If Not args.Cancel AndAlso args.KryptonContextMenu IsNot Nothing AndAlso View IsNot Nothing Then args.KryptonContextMenu.Show(Me, View.PointToScreen(New Point(0, View.Height)))
                If ContextMenuStrip IsNot Nothing AndAlso View IsNot Nothing Then ContextMenuStrip.Show(View, New Point(0, View.Height))
            End If
        End Sub
        Friend Overrides Function CreateView() As Control
            Dim b As New Button With {.FlatStyle = FlatStyle.Flat, .AutoSize = True, .TabStop = False, .BackColor = Color.Transparent}
            b.FlatAppearance.BorderSize = 0
            AddHandler b.Click, Sub() PerformClick()
            Return b
        End Function
        Friend Overrides Sub Sync()
            MyBase.Sync()
            Dim b As Button = DirectCast(View, Button)
            Dim arrow As String = If(ButtonType = GroupButtonType.DropDown OrElse ButtonType = GroupButtonType.Split, " ▾", "")
            If Large Then
                b.Text = (TextLine1 & If(TextLine2 = "", "", vbLf & TextLine2)).Trim() & arrow
                b.Image = If(ImageLarge, ImageSmall)
                b.TextImageRelation = TextImageRelation.ImageAboveText
                b.MinimumSize = New Size(44, 66)
            Else
                b.Text = (TextLine1 & " " & TextLine2).Trim() & arrow
                b.Image = If(ImageSmall, ImageLarge)
                b.TextImageRelation = TextImageRelation.ImageBeforeText
                b.TextAlign = ContentAlignment.MiddleLeft
                b.ImageAlign = ContentAlignment.MiddleLeft
            End If
            b.Enabled = Enabled
            b.FlatAppearance.BorderSize = If(Checked, 1, 0)
        End Sub
    End Class

    Public Class KryptonRibbonGroupCheckBox
        Inherits KryptonRibbonGroupItem
        Public Event Click As EventHandler
        Public Event CheckedChanged As EventHandler
        Public Event CheckStateChanged As EventHandler

        Public Property TextLine1 As String
            Get
                Return GetValue("TextLine1", "")
            End Get
            Set(value As String)
                SetValue("TextLine1", value)
            End Set
        End Property
        Public Property TextLine2 As String
            Get
                Return GetValue("TextLine2", "")
            End Get
            Set(value As String)
                SetValue("TextLine2", value)
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return GetValue("Enabled", True)
            End Get
            Set(value As Boolean)
                SetValue("Enabled", value)
            End Set
        End Property
        Public Property CheckState As CheckState
            Get
                Return GetValue("CheckState", CheckState.Unchecked)
            End Get
            Set(value As CheckState)
                If value = CheckState Then Return
                SetValue("CheckState", value)
                RaiseEvent CheckedChanged(Me, EventArgs.Empty)
                RaiseEvent CheckStateChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property Checked As Boolean
            Get
                Return CheckState <> CheckState.Unchecked
            End Get
            Set(value As Boolean)
                CheckState = If(value, CheckState.Checked, CheckState.Unchecked)
            End Set
        End Property
        Public Property AutoCheck As Boolean = True
        ''' <summary>
        ''' ThreeState is stored but never read. With AutoCheck, a click here only toggles between
        ''' Checked and Unchecked. In Krypton, a three-state box also passes through Indeterminate.
        ''' </summary>
        Public Property ThreeState As Boolean
        Public Property KryptonCommand As KryptonCommand
        Friend Overrides Function CreateView() As Control
            Dim c As New CheckBox With {.AutoSize = True, .AutoCheck = False, .BackColor = Color.Transparent}
            AddHandler c.Click,
                Sub()
                    If Not Enabled Then Return
                    If AutoCheck Then Checked = Not Checked
                    RaiseEvent Click(Me, EventArgs.Empty)
                    If KryptonCommand IsNot Nothing Then KryptonCommand.PerformExecute()
                End Sub
            Return c
        End Function
        Friend Overrides Sub Sync()
            MyBase.Sync()
            Dim c As CheckBox = DirectCast(View, CheckBox)
            c.Text = (TextLine1 & " " & TextLine2).Trim()
            c.CheckState = CheckState
            c.Enabled = Enabled
        End Sub
    End Class

    Public Class KryptonRibbonGroupSeparator
        Inherits KryptonRibbonGroupContainer
        Friend Overrides Function CreateView() As Control
            Return New Label With {.Width = 2, .Height = 66, .BorderStyle = BorderStyle.Fixed3D, .Margin = New Padding(3)}
        End Function
    End Class

    ''' <summary>Up to three items stacked, or one large button.</summary>
    Public Class KryptonRibbonGroupTriple
        Inherits KryptonRibbonGroupContainer
        Public ReadOnly Property Items As New KryptonCollection(Of KryptonRibbonGroupItem)
        Public Property MaximumSize As GroupItemSize = GroupItemSize.Large
        Public Property MinimumSize As GroupItemSize = GroupItemSize.Small
        Public Property ItemAlignment As Integer
        Friend Overrides Function CreateView() As Control
            Dim flow As New FlowLayoutPanel With {.FlowDirection = FlowDirection.LeftToRight, .AutoSize = True, .WrapContents = False, .Margin = New Padding(0), .BackColor = Color.Transparent}
            Dim large As Boolean = MaximumSize = GroupItemSize.Large AndAlso Items.Count <= 1
            If Not large Then flow.FlowDirection = FlowDirection.TopDown
            For Each i As KryptonRibbonGroupItem In Items
                If TypeOf i Is KryptonRibbonGroupButton Then DirectCast(i, KryptonRibbonGroupButton).Large = large OrElse MaximumSize = GroupItemSize.Large AndAlso MinimumSize = GroupItemSize.Large
                flow.Controls.Add(i.GetView())
            Next
            If flow.FlowDirection = FlowDirection.LeftToRight AndAlso Items.Count > 1 Then flow.WrapContents = False
            Return flow
        End Function
    End Class

    ''' <summary>Items in two or three lines of small buttons.</summary>
    Public Class KryptonRibbonGroupLines
        Inherits KryptonRibbonGroupContainer
        Public ReadOnly Property Items As New KryptonCollection(Of KryptonRibbonGroupItem)
        Public Property MaximumSize As GroupItemSize = GroupItemSize.Large
        Public Property MinimumSize As GroupItemSize = GroupItemSize.Small
        Friend Overrides Function CreateView() As Control
            Dim flow As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .WrapContents = True, .MaximumSize = New Size(0, 72), .Margin = New Padding(0), .BackColor = Color.Transparent}
            For Each i As KryptonRibbonGroupItem In Items
                If TypeOf i Is KryptonRibbonGroupButton Then DirectCast(i, KryptonRibbonGroupButton).Large = False
                flow.Controls.Add(i.GetView())
            Next
            Return flow
        End Function
    End Class

    ''' <summary>A titled group of containers on a tab.</summary>
    Public Class KryptonRibbonGroup
        Inherits RibbonElement
        Public Event DialogBoxLauncherClick As EventHandler
        Public ReadOnly Property Items As New KryptonCollection(Of KryptonRibbonGroupContainer)
        Public Property TextLine1 As String
            Get
                Return GetValue("TextLine1", "")
            End Get
            Set(value As String)
                SetValue("TextLine1", value)
            End Set
        End Property
        Public Property TextLine2 As String
            Get
                Return GetValue("TextLine2", "")
            End Get
            Set(value As String)
                SetValue("TextLine2", value)
            End Set
        End Property
        Public Property Image As Image
        Public Property DialogBoxLauncher As Boolean = True
        Public Property AllowCollapsed As Boolean = True
        ''' <summary>
        ''' AllowCollapsed, MinimumWidth and MaximumWidth are only stored. In this stub a group
        ''' never collapses or resizes, whereas Krypton shrinks groups and collapses them to a
        ''' single button when the ribbon narrows.
        ''' </summary>
        Public Property MinimumWidth As Integer = -1
        Public Property MaximumWidth As Integer = -1
        Public Property KeyTipDialogLauncher As String = ""
        Friend Overrides Function CreateView() As Control
            Dim box As New GroupBox With {.AutoSize = True, .Margin = New Padding(2, 0, 2, 0), .Padding = New Padding(2, 0, 2, 2), .BackColor = Color.Transparent}
            Dim flow As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoSize = True, .WrapContents = False, .BackColor = Color.Transparent}
            For Each c As KryptonRibbonGroupContainer In Items
                flow.Controls.Add(c.GetView())
            Next
            box.Controls.Add(flow)
            If DialogBoxLauncher Then
                Dim launcher As New Button With {.Text = "↘", .Size = New Size(16, 16), .FlatStyle = FlatStyle.Flat, .Dock = DockStyle.Right, .TabStop = False}
                launcher.FlatAppearance.BorderSize = 0
                AddHandler launcher.Click, Sub() RaiseEvent DialogBoxLauncherClick(Me, EventArgs.Empty)
                box.Controls.Add(launcher)
            End If
            Return box
        End Function
        Friend Overrides Sub Sync()
            MyBase.Sync()
            View.Text = (TextLine1 & " " & TextLine2).Trim()
        End Sub
    End Class

    Public Class KryptonRibbonTab
        Inherits RibbonElement
        Public ReadOnly Property Groups As New KryptonCollection(Of KryptonRibbonGroup)
        Public Property Text As String
            Get
                Return GetValue("Text", "")
            End Get
            Set(value As String)
                SetValue("Text", value)
            End Set
        End Property
        ''' <summary>
        ''' ContextName is only stored. Build shows every visible tab whatever its ContextName and
        ''' SelectedContext are. Krypton shows a contextual tab only while SelectedContext names its
        ''' context.
        ''' </summary>
        Public Property ContextName As String = ""
        Friend Overrides Function CreateView() As Control
            Dim page As New TabPage With {.UseVisualStyleBackColor = False, .BackColor = KryptonManager.CurrentGlobalPalette.BackColor}
            Dim flow As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .AutoScroll = True, .BackColor = Color.Transparent}
            For Each g As KryptonRibbonGroup In Groups
                flow.Controls.Add(g.GetView())
            Next
            page.Controls.Add(flow)
            Return page
        End Function
        ''' <summary>
        ''' This override skips MyBase.Sync, so setting Visible on a tab that is already shown does
        ''' nothing until Build runs again. Build omits hidden tabs. In Krypton, the tab hides or
        ''' shows at once.
        ''' </summary>
        Friend Overrides Sub Sync()
            View.Text = Text
        End Sub
    End Class

    ''' <summary>A button of the quick access toolbar.</summary>
    Public Class KryptonRibbonQATButton
        Inherits RibbonElement
        Public Event Click As EventHandler
        Friend Item As ToolStripButton
        Public Property Text As String
            Get
                Return GetValue("Text", "")
            End Get
            Set(value As String)
                SetValue("Text", value)
            End Set
        End Property
        Public Property Image As Image
            Get
                Return GetValue(Of Image)("Image", Nothing)
            End Get
            Set(value As Image)
                SetValue("Image", value)
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return GetValue("Enabled", True)
            End Get
            Set(value As Boolean)
                SetValue("Enabled", value)
            End Set
        End Property
        Public Property Checked As Boolean
            Get
                Return GetValue("Checked", False)
            End Get
            Set(value As Boolean)
                SetValue("Checked", value)
            End Set
        End Property
        Public Property IsCheck As Boolean
        Public Property Shortcut As Keys
        Public Property KryptonCommand As KryptonCommand
        Public Sub PerformClick()
            If Not Enabled Then Return
            If IsCheck Then Checked = Not Checked
            RaiseEvent Click(Me, EventArgs.Empty)
            If KryptonCommand IsNot Nothing Then KryptonCommand.PerformExecute()
        End Sub
        Friend Overrides Function CreateView() As Control
            Return Nothing
        End Function
        Friend Function GetItem() As ToolStripButton
            Item = New ToolStripButton
            AddHandler Item.Click, Sub() PerformClick()
            View = New Control
            Sync()
            Return Item
        End Function
        Friend Overrides Sub Sync()
            If Item Is Nothing Then Return
            Item.Text = Text
            Item.ToolTipText = If(ToolTipBody <> "", ToolTipBody, Text)
            Item.Image = Image
            Item.DisplayStyle = If(Image Is Nothing, ToolStripItemDisplayStyle.Text, ToolStripItemDisplayStyle.Image)
            Item.Visible = Visible
            Item.Enabled = Enabled
            Item.Checked = Checked
        End Sub
    End Class

    Public Class ButtonSpecAppMenu
        Inherits ButtonSpecAny
    End Class

    Public Class RibbonAppButton
        Public Property AppButtonImage As Image
        Public Property AppButtonText As String = "File"
        ''' <summary>
        ''' AppButtonShowRecentDocs, AppButtonVisible and the base colours are ignored: Build always
        ''' adds the application button and lists no recent documents. Krypton hides the button when
        ''' AppButtonVisible is false.
        ''' </summary>
        Public Property AppButtonShowRecentDocs As Boolean = True
        Public Property AppButtonVisible As Boolean = True
        Public Property AppButtonBaseColorDark As Color
        Public Property AppButtonBaseColorLight As Color
        Public Property AppButtonMinRecentSize As Size
        Public ReadOnly Property AppButtonMenuItems As New KryptonContextMenuCollection
        Public ReadOnly Property AppButtonSpecs As New KryptonCollection(Of ButtonSpecAppMenu)
    End Class

    Public Class RibbonStrings
        Public Property CustomizeQuickAccessToolbar As String = "Customize Quick Access Toolbar"
        Public Property AppButtonKeyTip As String = "F"
        Public Property RecentDocuments As String = "Recent Documents"
        Public Property Minimize As String = "Minimize the Ribbon"
    End Class

    ''' <summary>The ribbon: a strip with the application button menu, QAT buttons and ButtonSpecs,
    ''' above tab pages showing the groups of each tab.</summary>
    Public Class KryptonRibbon
        Inherits Control
        Implements ISupportInitialize
        Private ReadOnly _strip As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
        Private ReadOnly _tabs As New TabControl With {.Dock = DockStyle.Fill}
        Private _building As Boolean
        Public Event SelectedTabChanged As EventHandler
        Public Event AppButtonMenuOpening As CancelEventHandler
        Public Event AppButtonMenuOpened As EventHandler
        Public Event ShowQATCustomizeMenu As EventHandler(Of ContextMenuArgs)
        Public Event ShowRibbonContextMenu As EventHandler(Of ContextMenuArgs)

        Public Sub New()
            Dock = DockStyle.Top
            Height = 150
            Controls.Add(_tabs)
            Controls.Add(_strip)
            ' Only these three collections trigger a rebuild. Adding groups or items to a tab, or
            ' adding items to a group, after the handle exists does not change the pages shown.
            ' Krypton lays the ribbon out again in that case.
            AddHandler RibbonTabs.Changed, AddressOf Changed
            AddHandler QATButtons.Changed, AddressOf Changed
            AddHandler ButtonSpecs.Changed, AddressOf Changed
            AddHandler _strip.MouseUp,
                Sub(s, e)
                    If e.Button = MouseButtons.Right Then ShowCustomizeMenu(_strip.PointToScreen(e.Location))
                End Sub
            AddHandler _tabs.MouseUp,
                Sub(s, e)
                    If e.Button <> MouseButtons.Right Then Return
                    Dim menu As New KryptonContextMenu
                    Dim entries As New KryptonContextMenuItems
                    entries.Items.Add(New KryptonContextMenuItem(RibbonStrings.Minimize, Sub() MinimizedMode = Not MinimizedMode))
                    menu.Items.Add(entries)
                    Dim args As New ContextMenuArgs(menu)
                    RaiseEvent ShowRibbonContextMenu(Me, args)
                    If Not args.Cancel Then args.KryptonContextMenu?.Show(Me, _tabs.PointToScreen(e.Location))
                End Sub
            AddHandler _tabs.SelectedIndexChanged,
                Sub()
                    If Not _building Then RaiseEvent SelectedTabChanged(Me, EventArgs.Empty)
                End Sub
        End Sub
        Public ReadOnly Property RibbonTabs As New KryptonCollection(Of KryptonRibbonTab)
        Public ReadOnly Property QATButtons As New KryptonCollection(Of Component)
        Public ReadOnly Property ButtonSpecs As New KryptonCollection(Of ButtonSpecAny)
        Public ReadOnly Property RibbonAppButton As New RibbonAppButton
        Public ReadOnly Property RibbonStrings As New RibbonStrings
        ''' <summary>
        ''' QATLocation, MinimizedMode and the flags around them only hold values, even when the
        ''' menus toggle them. The strip and the pages never move or collapse. In Krypton, Below
        ''' puts the toolbar under the tabs, Hidden removes it, and a minimized ribbon shows only
        ''' the tab headers.
        ''' </summary>
        Public Property QATLocation As QATLocation
        Public Property QATUserChange As Boolean = True
        Public Property AllowFormIntegrate As Boolean
        Public Property MinimizedMode As Boolean
        Public Property AllowMinimizedChange As Boolean = True
        Public Property ShowMinimizeButton As Boolean = True
        Public Property InDesignHelperMode As Boolean
        Public Property SelectedContext As String = ""
        Public Property PaletteMode As PaletteMode
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public Property SelectedTab As KryptonRibbonTab
            Get
                Return RibbonTabs.FirstOrDefault(Function(t) t.View IsNot Nothing AndAlso t.View Is _tabs.SelectedTab)
            End Get
            Set(value As KryptonRibbonTab)
                If value?.View IsNot Nothing AndAlso _tabs.TabPages.Contains(DirectCast(value.View, TabPage)) Then _tabs.SelectedTab = DirectCast(value.View, TabPage)
            End Set
        End Property

        ''' <summary>The QAT customize menu: a heading, then one entry per QAT button (checked while it shows)
        ''' followed by the ribbon's own entries.</summary>
        Private Sub ShowCustomizeMenu(screenPt As Point)
            Dim menu As New KryptonContextMenu
            Dim entries As New KryptonContextMenuItems
            For Each q As KryptonRibbonQATButton In QATButtons.OfType(Of KryptonRibbonQATButton)()
                Dim button As KryptonRibbonQATButton = q
                Dim entry As New KryptonContextMenuItem(q.Text) With {.Checked = q.Visible, .CheckOnClick = True}
                AddHandler entry.Click, Sub() button.Visible = entry.Checked
                entries.Items.Add(entry)
            Next
            entries.Items.Add(New KryptonContextMenuSeparator)
            entries.Items.Add(New KryptonContextMenuItem("Show Below the Ribbon", Sub() QATLocation = If(QATLocation = QATLocation.Below, QATLocation.Above, QATLocation.Below)))
            entries.Items.Add(New KryptonContextMenuItem(RibbonStrings.Minimize, Sub() MinimizedMode = Not MinimizedMode))
            menu.Items.Add(New KryptonContextMenuHeading(RibbonStrings.CustomizeQuickAccessToolbar))
            menu.Items.Add(entries)
            Dim args As New ContextMenuArgs(menu)
            RaiseEvent ShowQATCustomizeMenu(Me, args)
            If Not args.Cancel Then args.KryptonContextMenu?.Show(Me, screenPt)
        End Sub
        Private Sub Changed(sender As Object, e As EventArgs)
            If IsHandleCreated Then Build()
        End Sub
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            Build()
        End Sub
        ''' <summary>Builds the strip and the tab pages from the current tabs, groups and items.</summary>
        Private Sub Build()
            _building = True
            _strip.Items.Clear()
            Dim app As New ToolStripDropDownButton(RibbonAppButton.AppButtonText, RibbonAppButton.AppButtonImage) With {.ShowDropDownArrow = False}
            ' AppButtonMenuOpening is never raised by this stub, so its handlers cannot cancel the
            ' application menu as they can in Krypton.
            AddHandler app.DropDownOpened, Sub(s, e) RaiseEvent AppButtonMenuOpened(Me, e)
            AddHandler app.DropDownOpening,
                Sub()
                    app.DropDownItems.Clear()
                    app.DropDownItems.AddRange(RibbonAppButton.AppButtonMenuItems.CreateItems())
                    For Each s As ButtonSpecAppMenu In RibbonAppButton.AppButtonSpecs
                        Dim spec As ButtonSpecAppMenu = s
                        If s.Visible Then app.DropDownItems.Add(New ToolStripMenuItem(s.Text, s.Image, Sub() spec.PerformClick()))
                    Next
                End Sub
            app.DropDownItems.Add(New ToolStripSeparator)
            _strip.Items.Add(app)
            For Each q As KryptonRibbonQATButton In QATButtons.OfType(Of KryptonRibbonQATButton)()
                _strip.Items.Add(q.GetItem())
            Next
            For Each s As ButtonSpecAny In ButtonSpecs
                Dim spec As ButtonSpecAny = s
                Dim b As New ToolStripButton(s.Text, s.Image, Sub() spec.PerformClick()) With {.Alignment = ToolStripItemAlignment.Right, .Visible = s.Visible, .ToolTipText = s.ToolTipBody}
                If s.Image IsNot Nothing Then b.DisplayStyle = ToolStripItemDisplayStyle.Image
                AddHandler spec.ButtonSpecPropertyChanged,
                    Sub()
                        b.Text = spec.Text
                        b.Image = spec.Image
                        b.Visible = spec.Visible
                        b.Enabled = spec.Enabled <> ButtonEnabled.False
                    End Sub
                _strip.Items.Add(b)
            Next
            Dim selected As KryptonRibbonTab = SelectedTab
            _tabs.TabPages.Clear()
            For Each t As KryptonRibbonTab In RibbonTabs
                If t.Visible Then _tabs.TabPages.Add(DirectCast(t.GetView(), TabPage))
            Next
            _building = False
            If selected IsNot Nothing Then SelectedTab = selected
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
