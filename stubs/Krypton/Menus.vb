' Stand-in replacement of the Krypton toolkit on Windows Forms: ButtonSpecs, KryptonCommand and
' KryptonContextMenu with its items. A context menu is shown as a ContextMenuStrip built from its items;
' the items raise Click (and their other events) when the user picks them.

Namespace ComponentFactory.Krypton.Toolkit

    Public Enum PaletteRelativeEdgeAlign
        Inherit = -1
        Near
        Far
    End Enum

    Public Enum PaletteButtonOrientation
        Inherit = -1
        Auto
        FixedTop
        FixedBottom
        FixedLeft
        FixedRight
    End Enum

    ''' <summary>A small button a control shows in its header, text box or form caption.</summary>
    Public Class ButtonSpec
        Inherits Component
        Private ReadOnly _values As New Dictionary(Of String, Object)
        Public Event Click As EventHandler
        Public Event ButtonSpecPropertyChanged As PropertyChangedEventHandler

        Private Function GetValue(Of T)(name As String, defaultValue As T) As T
            Dim v As Object = Nothing
            Return If(_values.TryGetValue(name, v), DirectCast(v, T), defaultValue)
        End Function
        Private Sub SetValue(name As String, value As Object)
            _values(name) = value
            RaiseEvent ButtonSpecPropertyChanged(Me, New PropertyChangedEventArgs(name))
        End Sub

        Public Property Text As String
            Get
                Return GetValue("Text", "")
            End Get
            Set(value As String)
                SetValue("Text", value)
            End Set
        End Property
        Public Property ExtraText As String
            Get
                Return GetValue("ExtraText", "")
            End Get
            Set(value As String)
                SetValue("ExtraText", value)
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
        Public Property Visible As Boolean
            Get
                Return GetValue("Visible", True)
            End Get
            Set(value As Boolean)
                SetValue("Visible", value)
            End Set
        End Property
        Public Property Enabled As ButtonEnabled
            Get
                Return GetValue("Enabled", ButtonEnabled.Container)
            End Get
            Set(value As ButtonEnabled)
                SetValue("Enabled", value)
            End Set
        End Property
        Public Property Checked As ButtonCheckState
            Get
                Return GetValue("Checked", ButtonCheckState.NotCheckButton)
            End Get
            Set(value As ButtonCheckState)
                SetValue("Checked", value)
            End Set
        End Property
        Public Property Type As PaletteButtonSpecStyle
            Get
                Return GetValue("Type", PaletteButtonSpecStyle.Generic)
            End Get
            Set(value As PaletteButtonSpecStyle)
                SetValue("Type", value)
            End Set
        End Property
        Public Property ToolTipTitle As String = ""
        Public Property ToolTipBody As String = ""
        Public Property ToolTipImage As Image
        Public Property Style As PaletteButtonStyle
        ''' <summary>
        ''' Edge and Orientation are stored but never read in this stub: every ButtonSpecView docks
        ''' on the right of its host, or sits over the right end of a text box or combo box. Krypton
        ''' instead uses Edge to put the button on the near or far edge of its host.
        ''' </summary>
        Public Property Edge As PaletteRelativeEdgeAlign = PaletteRelativeEdgeAlign.Inherit
        Public Property Orientation As PaletteButtonOrientation = PaletteButtonOrientation.Inherit
        Public Property UniqueName As String
        Public Property Tag As Object
        Public Property KryptonContextMenu As KryptonContextMenu
        Public Property ContextMenuStrip As ContextMenuStrip
        Public Property KryptonCommand As KryptonCommand
        Public Property ImageTransparentColor As Color
        Public Property AllowInheritImage As Boolean = True
        Public Property AllowInheritText As Boolean = True
        Public Property AllowInheritExtraText As Boolean = True
        Public Property AllowInheritToolTipTitle As Boolean = True

        Public Sub PerformClick()
            If Checked <> ButtonCheckState.NotCheckButton Then Checked = If(Checked = ButtonCheckState.Checked, ButtonCheckState.Unchecked, ButtonCheckState.Checked)
            RaiseEvent Click(Me, EventArgs.Empty)
            If KryptonCommand IsNot Nothing Then KryptonCommand.PerformExecute()
        End Sub
    End Class

    Public Class ButtonSpecAny
        Inherits ButtonSpec
    End Class

    Public Class ButtonSpecHeaderGroup
        Inherits ButtonSpecAny
        Public Property HeaderLocation As HeaderLocation
    End Class

    ''' <summary>The button that shows a ButtonSpec on its host control, docked on the far side.</summary>
    Friend Class ButtonSpecView
        Inherits Button
        Private ReadOnly _spec As ButtonSpec
        Friend ReadOnly Property Spec As ButtonSpec
            Get
                Return _spec
            End Get
        End Property

        Private Sub New(spec As ButtonSpec)
            _spec = spec
            Dock = DockStyle.Right
            FlatStyle = FlatStyle.Flat
            FlatAppearance.BorderSize = 0
            BackColor = Color.Transparent
            TabStop = False
            Cursor = Cursors.Default
            AddHandler spec.ButtonSpecPropertyChanged, Sub() Sync()
            Sync()
        End Sub
        Private Sub Sync()
            Dim glyph As String = Nothing
            Select Case _spec.Type
                Case PaletteButtonSpecStyle.ArrowDown, PaletteButtonSpecStyle.DropDown : glyph = "▼"
                Case PaletteButtonSpecStyle.ArrowUp : glyph = "▲"
                Case PaletteButtonSpecStyle.ArrowLeft : glyph = "◄"
                Case PaletteButtonSpecStyle.ArrowRight : glyph = "►"
                Case PaletteButtonSpecStyle.Close, PaletteButtonSpecStyle.FormClose : glyph = "✕"
                Case PaletteButtonSpecStyle.FormMax : glyph = "□"
                Case PaletteButtonSpecStyle.FormMin : glyph = "_"
                Case PaletteButtonSpecStyle.FormRestore : glyph = "❐"
                Case PaletteButtonSpecStyle.Context : glyph = "▾"
            End Select
            Image = _spec.Image
            Text = If(glyph, If(_spec.Image Is Nothing OrElse _spec.Text <> "", _spec.Text, ""))
            TextImageRelation = TextImageRelation.ImageBeforeText
            Visible = _spec.Visible
            Enabled = _spec.Enabled <> ButtonEnabled.False
            FlatAppearance.BorderSize = If(_spec.Checked = ButtonCheckState.Checked, 1, 0)
            Width = Math.Max(22, If(Image Is Nothing, 0, Image.Width + 8) + If(Text = "", 0, TextRenderer.MeasureText(Text, Font).Width + 8))
        End Sub
        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            _spec.PerformClick()
            If _spec.KryptonContextMenu IsNot Nothing Then _spec.KryptonContextMenu.Show(Me, PointToScreen(New Point(0, Height)))
            If _spec.ContextMenuStrip IsNot Nothing Then _spec.ContextMenuStrip.Show(Me, New Point(0, Height))
        End Sub

        ''' <summary>Shows the specs of the collection on the host, and again whenever it changes.
        ''' A text box or combo box does not draw child controls, so their buttons go on the parent over its right end.</summary>
        Friend Shared Sub Attach(Of T As ButtonSpec)(host As Control, specs As KryptonCollection(Of T))
            Dim views As New List(Of ButtonSpecView)
            Dim beside As Boolean = TypeOf host Is TextBoxBase OrElse TypeOf host Is ComboBox
            Dim place As Action =
                Sub()
                    Dim x As Integer = host.Right - 1
                    For Each v As ButtonSpecView In views
                        If beside AndAlso v.Parent IsNot host.Parent Then
                            v.Parent?.Controls.Remove(v)
                            host.Parent?.Controls.Add(v)
                        End If
                        If beside Then
                            x -= v.Width
                            v.SetBounds(x, host.Top + 1, v.Width, host.Height - 2)
                            v.Visible = host.Visible AndAlso v.Spec.Visible
                            v.BringToFront()
                        End If
                    Next
                End Sub
            AddHandler specs.Changed,
                Sub()
                    For Each old As ButtonSpecView In views
                        old.Parent?.Controls.Remove(old)
                    Next
                    views.Clear()
                    For Each s As T In specs
                        Dim v As New ButtonSpecView(s)
                        If beside Then v.Dock = DockStyle.None Else host.Controls.Add(v)
                        views.Add(v)
                    Next
                    place()
                End Sub
            If beside Then
                AddHandler host.ParentChanged, Sub() place()
                AddHandler host.LocationChanged, Sub() place()
                AddHandler host.SizeChanged, Sub() place()
                AddHandler host.VisibleChanged, Sub() place()
            End If
        End Sub
    End Class

    ''' <summary>An action shared by buttons and menu items; Execute runs when one of them is clicked.</summary>
    Public Class KryptonCommand
        Inherits Component
        Public Event Execute As EventHandler
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub
        Public Property Text As String = ""
        Public Property ExtraText As String = ""
        Public Property TextLine1 As String = ""
        Public Property TextLine2 As String = ""
        Public Property ImageSmall As Image
        Public Property ImageLarge As Image
        Public Property Checked As Boolean
        Public Property CheckState As CheckState
        Public Property Enabled As Boolean = True
        Public Sub PerformExecute()
            If Enabled Then RaiseEvent Execute(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ContextMenuArgs
        Inherits CancelEventArgs
        Public Sub New(menu As KryptonContextMenu)
            KryptonContextMenu = menu
        End Sub
        Public Property KryptonContextMenu As KryptonContextMenu
    End Class

    Public Class ContextPositionMenuArgs
        Inherits ContextMenuArgs
        Public Sub New(menu As KryptonContextMenu)
            MyBase.New(menu)
        End Sub
        Public Property PositionH As KryptonContextMenuPositionH
        Public Property PositionV As KryptonContextMenuPositionV
    End Class

    Public MustInherit Class KryptonContextMenuItemBase
        Inherits Component
        Public Property Visible As Boolean = True
        Public Property Tag As Object
        ''' <summary>The menu strip items that show this entry.</summary>
        Friend MustOverride Function CreateItems() As IEnumerable(Of ToolStripItem)
    End Class

    Public Class KryptonContextMenuCollection
        Inherits KryptonCollection(Of KryptonContextMenuItemBase)
        Friend Function CreateItems() As ToolStripItem()
            Dim list As New List(Of ToolStripItem)
            For Each i As KryptonContextMenuItemBase In Me
                If i.Visible Then list.AddRange(i.CreateItems())
            Next
            Return list.ToArray()
        End Function
    End Class

    ''' <summary>A menu of Krypton items, shown as a ContextMenuStrip.</summary>
    Public Class KryptonContextMenu
        Inherits Component
        Private _strip As ContextMenuStrip
        Public Event Opening As CancelEventHandler
        Public Event Opened As EventHandler
        Public Event Closed As ToolStripDropDownClosedEventHandler

        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub
        Public ReadOnly Property Items As New KryptonContextMenuCollection
        Public Property Enabled As Boolean = True
        ''' <summary>
        ''' PaletteMode, StateCommon and StateNormal are kept but never applied to the
        ''' ContextMenuStrip that CreateStrip builds, so the menu takes the default Windows Forms
        ''' look. Krypton styles its context menu from these settings.
        ''' </summary>
        Public Property PaletteMode As PaletteMode
        Public Property Caller As Object
        Public Property Tag As Object
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect

        ''' <summary>A fresh strip with the current items; it shows Checked/Text/Visible as they are now.</summary>
        Friend Function CreateStrip() As ContextMenuStrip
            If _strip IsNot Nothing Then _strip.Dispose()
            _strip = New ContextMenuStrip
            _strip.Items.AddRange(Items.CreateItems())
            AddHandler _strip.Opened, Sub(s, e) RaiseEvent Opened(Me, e)
            AddHandler _strip.Closed, Sub(s, e) RaiseEvent Closed(Me, e)
            Return _strip
        End Function
        Private Function Opens(caller As Object) As Boolean
            Me.Caller = caller
            Dim e As New CancelEventArgs
            RaiseEvent Opening(Me, e)
            Return Enabled AndAlso Not e.Cancel
        End Function
        Public Function Show(caller As Object) As Boolean
            Return Show(caller, Cursor.Position)
        End Function
        Public Function Show(caller As Object, screenPt As Point) As Boolean
            If Not Opens(caller) Then Return False
            CreateStrip().Show(screenPt)
            Return True
        End Function
        Public Function Show(caller As Object, screenRect As Rectangle, horz As KryptonContextMenuPositionH, vert As KryptonContextMenuPositionV) As Boolean
            Dim x As Integer = If(horz = KryptonContextMenuPositionH.Left OrElse horz = KryptonContextMenuPositionH.Before, screenRect.Left, screenRect.Right)
            Dim y As Integer = If(vert = KryptonContextMenuPositionV.Top OrElse vert = KryptonContextMenuPositionV.Above, screenRect.Top, screenRect.Bottom)
            Return Show(caller, New Point(x, y))
        End Function
        Public Function Show(caller As Object, horz As KryptonContextMenuPositionH, vert As KryptonContextMenuPositionV) As Boolean
            Dim target As Control = TryCast(caller, Control)
            If target Is Nothing Then Return Show(caller)
            Return Show(caller, target.RectangleToScreen(target.ClientRectangle), horz, vert)
        End Function
        Public Sub Close()
            If _strip IsNot Nothing Then _strip.Close()
        End Sub
    End Class

    ''' <summary>A group of items shown in the menu one after another.</summary>
    Public Class KryptonContextMenuItems
        Inherits KryptonContextMenuItemBase
        Public Sub New()
        End Sub
        Public Sub New(children As KryptonContextMenuItemBase())
            Items.AddRange(children)
        End Sub
        Public ReadOnly Property Items As New KryptonContextMenuCollection
        ''' <summary>
        ''' ImageColumn and StandardStyle are never read in this stub, and the group's children are
        ''' added flat into the parent strip. Krypton uses ImageColumn to decide whether the group
        ''' draws an image column.
        ''' </summary>
        Public Property ImageColumn As Boolean = True
        Public Property StandardStyle As Boolean = True
        Friend Overrides Function CreateItems() As IEnumerable(Of ToolStripItem)
            Return Items.CreateItems()
        End Function
    End Class

    Public Class KryptonContextMenuItem
        Inherits KryptonContextMenuItemBase
        Private _checkState As CheckState
        Public Event Click As EventHandler
        Public Event CheckedChanged As EventHandler

        Public Sub New()
        End Sub
        Public Sub New(initialText As String)
            Text = initialText
        End Sub
        Public Sub New(initialText As String, clickHandler As EventHandler)
            Text = initialText
            If clickHandler IsNot Nothing Then AddHandler Click, clickHandler
        End Sub
        Public Sub New(initialText As String, initialImage As Image, clickHandler As EventHandler)
            Me.New(initialText, clickHandler)
            Image = initialImage
        End Sub
        Public ReadOnly Property Items As New KryptonContextMenuCollection
        Public Property Text As String = ""
        Public Property ExtraText As String = ""
        Public Property Image As Image
        Public Property ImageTransparentColor As Color
        Public Property Enabled As Boolean = True
        ''' <summary>
        ''' AutoClose, SplitSubMenu and ToolTipValues are stored but never read in this stub.
        ''' Clicking the ToolStripMenuItem closes the strip whatever AutoClose holds, whereas in
        ''' Krypton an item with AutoClose set to false leaves the context menu open after a click.
        ''' </summary>
        Public Property AutoClose As Boolean = True
        Public Property CheckOnClick As Boolean
        Public Property ShortcutKeys As Keys
        Public Property SplitSubMenu As Boolean
        Public Property ToolTipValues As Object
        Public Property KryptonCommand As KryptonCommand
        Public Property Checked As Boolean
            Get
                Return _checkState <> CheckState.Unchecked
            End Get
            Set(value As Boolean)
                CheckState = If(value, CheckState.Checked, CheckState.Unchecked)
            End Set
        End Property
        Public Property CheckState As CheckState
            Get
                Return _checkState
            End Get
            Set(value As CheckState)
                If value = _checkState Then Return
                _checkState = value
                RaiseEvent CheckedChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Public Sub PerformClick()
            If CheckOnClick Then Checked = Not Checked
            RaiseEvent Click(Me, EventArgs.Empty)
            If KryptonCommand IsNot Nothing Then KryptonCommand.PerformExecute()
        End Sub
        Friend Overrides Function CreateItems() As IEnumerable(Of ToolStripItem)
            Dim mi As New ToolStripMenuItem(Text & If(ExtraText = "", "", "  " & ExtraText), Image) With {
                .Enabled = Enabled, .CheckState = CheckState, .ShortcutKeys = ShortcutKeys, .Tag = Me}
            If Items.Count > 0 Then mi.DropDownItems.AddRange(Items.CreateItems())
            AddHandler mi.Click, Sub() PerformClick()
            Return {mi}
        End Function
    End Class

    Public Class KryptonContextMenuHeading
        Inherits KryptonContextMenuItemBase
        Public Sub New()
        End Sub
        Public Sub New(initialText As String)
            Text = initialText
        End Sub
        Public Property Text As String = ""
        Public Property ExtraText As String = ""
        Public Property Image As Image
        Public Property ImageTransparentColor As Color
        Friend Overrides Function CreateItems() As IEnumerable(Of ToolStripItem)
            Dim l As New ToolStripLabel(Text & If(ExtraText = "", "", "  " & ExtraText), Image) With {
                .Font = New Font(Control.DefaultFont, FontStyle.Bold), .BackColor = KryptonManager.CurrentGlobalPalette.HeaderColor,
                .TextAlign = ContentAlignment.MiddleLeft, .ImageAlign = ContentAlignment.MiddleLeft}
            Return {l}
        End Function
    End Class

    Public Class KryptonContextMenuSeparator
        Inherits KryptonContextMenuItemBase
        ''' <summary>
        ''' Horizontal is never read in this stub, so every separator comes out as a horizontal
        ''' ToolStripSeparator. Krypton draws a vertical separator when Horizontal is false.
        ''' </summary>
        Public Property Horizontal As Boolean = True
        Friend Overrides Function CreateItems() As IEnumerable(Of ToolStripItem)
            Return {New ToolStripSeparator}
        End Function
    End Class

    Public Class KryptonContextMenuCheckBox
        Inherits KryptonContextMenuItemBase
        Public Event CheckedChanged As EventHandler
        Public Event Click As EventHandler
        Private _checked As Boolean
        Public Property Text As String = ""
        Public Property ExtraText As String = ""
        Public Property Image As Image
        Public Property Enabled As Boolean = True
        ''' <summary>
        ''' AutoClose is never read in this stub, and the ToolStripMenuItem closes the strip on
        ''' every click. In Krypton this flag decides whether clicking the check box closes the
        ''' context menu.
        ''' </summary>
        Public Property AutoClose As Boolean
        Public Property AutoCheck As Boolean = True
        Public Property LabelStyle As LabelStyle
        Public Property CheckState As CheckState
            Get
                Return If(_checked, CheckState.Checked, CheckState.Unchecked)
            End Get
            Set(value As CheckState)
                Checked = value <> CheckState.Unchecked
            End Set
        End Property
        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                If value = _checked Then Return
                _checked = value
                RaiseEvent CheckedChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Friend Overrides Function CreateItems() As IEnumerable(Of ToolStripItem)
            Dim mi As New ToolStripMenuItem(Text, Image) With {.Checked = _checked, .Enabled = Enabled}
            AddHandler mi.Click,
                Sub()
                    If AutoCheck Then Checked = Not Checked
                    RaiseEvent Click(Me, EventArgs.Empty)
                End Sub
            Return {mi}
        End Function
    End Class

    ''' <summary>A grid of the images of an ImageList; picking one sets SelectedIndex.</summary>
    Public Class KryptonContextMenuImageSelect
        Inherits KryptonContextMenuItemBase
        Private _selected As Integer = -1
        Public Event SelectedIndexChanged As EventHandler
        Public Property ImageList As ImageList
        Public Property ImageIndexStart As Integer
        Public Property ImageIndexEnd As Integer = -1
        Public Property LineItems As Integer = 5
        Public Property AutoClose As Boolean = True
        Public Property Padding As Padding = New Padding(2)
        Public Property ButtonStyle As ButtonStyle
        Public Property SelectedIndex As Integer
            Get
                Return _selected
            End Get
            Set(value As Integer)
                If value = _selected Then Return
                _selected = value
                RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Friend Overrides Function CreateItems() As IEnumerable(Of ToolStripItem)
            If ImageList Is Nothing Then Return {}
            Dim last As Integer = If(ImageIndexEnd < 0, ImageList.Images.Count - 1, Math.Min(ImageIndexEnd, ImageList.Images.Count - 1))
            Dim sz As Size = ImageList.ImageSize + New Size(8, 8)
            Dim flow As New FlowLayoutPanel With {.Width = Math.Max(1, LineItems) * (sz.Width + 2) + 4, .AutoSize = True, .BackColor = SystemColors.Window}
            Dim host As New ToolStripControlHost(flow)
            For i As Integer = ImageIndexStart To last
                Dim index As Integer = i
                Dim b As New Button With {.Image = ImageList.Images(i), .Size = sz, .Margin = New Padding(1), .FlatStyle = FlatStyle.Flat}
                b.FlatAppearance.BorderSize = If(i = _selected, 1, 0)
                AddHandler b.Click,
                    Sub()
                        SelectedIndex = index
                        If AutoClose Then TryCast(host.Owner, ToolStripDropDown)?.Close()
                    End Sub
                flow.Controls.Add(b)
            Next
            flow.MaximumSize = New Size(flow.Width, 0)
            Return {host}
        End Function
    End Class

    Public Class KryptonContextMenuMonthCalendar
        Inherits KryptonContextMenuItemBase
        Public Event DateChanged As DateRangeEventHandler
        Public Event DateSelected As DateRangeEventHandler
        Public Property SelectionStart As Date = Date.Today
        Public Property SelectionEnd As Date = Date.Today
        Public Property MaxSelectionCount As Integer = 7
        Public Property TodayDate As Date = Date.Today
        Public Property AutoClose As Boolean = True
        Public Property MinDate As Date = DateTimePicker.MinimumDateTime
        Public Property MaxDate As Date = DateTimePicker.MaximumDateTime
        Friend Overrides Function CreateItems() As IEnumerable(Of ToolStripItem)
            Dim cal As New MonthCalendar With {.MinDate = MinDate, .MaxDate = MaxDate, .MaxSelectionCount = MaxSelectionCount, .TodayDate = TodayDate}
            cal.SetSelectionRange(SelectionStart, SelectionEnd)
            Dim host As New ToolStripControlHost(cal)
            AddHandler cal.DateChanged,
                Sub(s, e)
                    SelectionStart = e.Start
                    SelectionEnd = e.End
                    RaiseEvent DateChanged(Me, e)
                End Sub
            AddHandler cal.DateSelected,
                Sub(s, e)
                    RaiseEvent DateSelected(Me, e)
                    If AutoClose Then TryCast(host.Owner, ToolStripDropDown)?.Close()
                End Sub
            Return {host}
        End Function
    End Class

    ''' <summary>Columns of colour swatches; picking one sets SelectedColor.</summary>
    Public Class KryptonContextMenuColorColumns
        Inherits KryptonContextMenuItemBase
        Private _selected As Color = Color.Empty
        Public Event SelectedColorChanged As EventHandler(Of ColorEventArgs)
        Public Property AutoClose As Boolean = True
        Public Property BlockSize As Size = New Size(13, 13)
        Public Property Colors As Color()() = {
            New Color() {Color.White, Color.Silver, Color.Gray, Color.Black},
            New Color() {Color.Red, Color.Maroon, Color.Orange, Color.Brown},
            New Color() {Color.Yellow, Color.Olive, Color.Lime, Color.Green},
            New Color() {Color.Cyan, Color.Teal, Color.Blue, Color.Navy},
            New Color() {Color.Magenta, Color.Purple, Color.Pink, Color.Gold}}
        Public Property SelectedColor As Color
            Get
                Return _selected
            End Get
            Set(value As Color)
                If value = _selected Then Return
                _selected = value
                RaiseEvent SelectedColorChanged(Me, New ColorEventArgs(value))
            End Set
        End Property
        Friend Overrides Function CreateItems() As IEnumerable(Of ToolStripItem)
            Dim panel As New TableLayoutPanel With {.AutoSize = True, .ColumnCount = Colors.Length, .BackColor = SystemColors.Window}
            Dim host As New ToolStripControlHost(panel)
            For c As Integer = 0 To Colors.Length - 1
                For r As Integer = 0 To Colors(c).Length - 1
                    Dim clr As Color = Colors(c)(r)
                    Dim sw As New Panel With {.BackColor = clr, .Size = BlockSize + New Size(4, 4), .Margin = New Padding(1), .BorderStyle = BorderStyle.FixedSingle}
                    AddHandler sw.Click,
                        Sub()
                            SelectedColor = clr
                            If AutoClose Then TryCast(host.Owner, ToolStripDropDown)?.Close()
                        End Sub
                    panel.Controls.Add(sw, c, r)
                Next
            Next
            Return {host}
        End Function
    End Class

End Namespace
