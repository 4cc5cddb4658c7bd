' Stand-in replacement of the Krypton toolkit on Windows Forms: the Krypton controls, each built on the
' Windows Forms control that does its work. Values.Text/Image/ExtraText and header texts show on screen;
' the State*/Override* palette values are held for the code that reads them back.

Namespace ComponentFactory.Krypton.Toolkit

    ''' <summary>Values of a button, label or check box: Text is the control's Text, Image its Image.</summary>
    Public Class ButtonValues
        Private ReadOnly _owner As Control
        Private _image As Image
        Private _extraText As String = ""

        Friend Sub New(owner As Control)
            _owner = owner
        End Sub
        Public Property Text As String
            Get
                Return _owner.Text
            End Get
            Set(value As String)
                _owner.Text = value
            End Set
        End Property
        Public Property ExtraText As String
            Get
                Return _extraText
            End Get
            Set(value As String)
                _extraText = If(value, "")
                _owner.Invalidate()
                If TypeOf _owner Is Label Then DirectCast(_owner, Label).PerformLayout()
            End Set
        End Property
        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                If TypeOf _owner Is ButtonBase Then
                    With DirectCast(_owner, ButtonBase)
                        .Image = value
                        .TextImageRelation = If(value Is Nothing, TextImageRelation.Overlay, TextImageRelation.ImageBeforeText)
                    End With
                ElseIf TypeOf _owner Is Label Then
                    DirectCast(_owner, Label).Image = value
                    DirectCast(_owner, Label).ImageAlign = ContentAlignment.MiddleLeft
                End If
            End Set
        End Property
        Public Property ImageTransparentColor As Color
        Public Property Description As String = ""
        Public Property Heading As String = ""
    End Class

    ''' <summary>Collection whose AddRange callers use and which tells its owner of every change.</summary>
    Public Class KryptonCollection(Of T)
        Inherits ObjectModel.Collection(Of T)
        Public Event Changed As EventHandler

        Public Sub AddRange(items As T())
            For Each i As T In items
                Add(i)
            Next
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As T)
            MyBase.SetItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class KryptonForm
        Inherits Form
        Public Sub New()
            ButtonSpecs = New KryptonCollection(Of ButtonSpecAny)
        End Sub
        ''' <summary>
        ''' TextExtra, ButtonSpecs and the palette settings are only held in this stub, so the
        ''' window keeps the system caption; Krypton's form draws its own chrome, with the extra
        ''' text after the title and the button specs on the caption bar.
        ''' </summary>
        Public Property TextExtra As String = ""
        Public Property AllowFormChrome As Boolean = True
        Public Property AllowStatusStripMerge As Boolean = True
        Public Property AllowButtonSpecToolTips As Boolean
        Public Property UseDropShadow As Boolean
        Public Property PaletteMode As PaletteMode
        Public Property Palette As PaletteBase
        Public Property GroupBackStyle As PaletteBackStyle
        Public Property HeaderStyle As HeaderStyle
        Public Property CustomCaptionArea As Rectangle
        Public ReadOnly Property ButtonSpecs As KryptonCollection(Of ButtonSpecAny)
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateActive As New PaletteContentRedirect
        Public ReadOnly Property StateInactive As New PaletteContentRedirect
    End Class

    Public Class KryptonButton
        Inherits Button
        Public Sub New()
            Values = New ButtonValues(Me)
        End Sub
        Public ReadOnly Property Values As ButtonValues
        Public Property ButtonStyle As ButtonStyle
        Public Property PaletteMode As PaletteMode
        Public Property Palette As PaletteBase
        Public Property Orientation As VisualOrientation
        Public Property KryptonCommand As KryptonCommand
        Public Property KryptonContextMenu As KryptonContextMenu
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
        Public ReadOnly Property StatePressed As New PaletteContentRedirect
        Public ReadOnly Property StateTracking As New PaletteContentRedirect
        Public ReadOnly Property OverrideDefault As New PaletteContentRedirect
        Public ReadOnly Property OverrideFocus As New PaletteContentRedirect
        ''' <summary>Raises Click before the form takes the button's DialogResult: Mono closes a modal form
        ''' at once, while Windows Forms closes it after the Click handlers have run.</summary>
        Protected Overrides Sub OnClick(e As EventArgs)
            Dim result As DialogResult = DialogResult
            DialogResult = DialogResult.None
            MyBase.OnClick(e)
            DialogResult = result
            If KryptonCommand IsNot Nothing Then KryptonCommand.PerformExecute()
            Dim f As Form = FindForm()
            If result <> DialogResult.None AndAlso f IsNot Nothing Then f.DialogResult = result
        End Sub
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button = MouseButtons.Right AndAlso KryptonContextMenu IsNot Nothing Then KryptonContextMenu.Show(Me, PointToScreen(e.Location))
        End Sub
    End Class

    Public Enum ButtonStyle
        Standalone
        Alternate
        LowProfile
        BreadCrumb
        ListItem
        Command
        ButtonSpec
        Cluster
        Gallery
        NavigatorStack
        NavigatorOverflow
        NavigatorMini
        InputControl
        Form
        FormClose
        Custom1
        Custom2
        Custom3
    End Enum

    ''' <summary>A button that opens its KryptonContextMenu below itself when pressed.</summary>
    Public Class KryptonDropButton
        Inherits KryptonButton
        ''' <summary>
        ''' Splitter has no effect in this stub: any click raises Click, then DropDown, then shows
        ''' the menu, whereas in Krypton a split button opens the menu only from its arrow part and
        ''' raises Click alone for the rest.
        ''' </summary>
        Public Property Splitter As Boolean = True
        ''' <summary>
        ''' The menu opens at the button's bottom-left corner whatever DropDownPosition and
        ''' DropDownOrientation hold, while Krypton places it by them.
        ''' </summary>
        Public Property DropDownPosition As VisualOrientation = VisualOrientation.Bottom
        Public Property DropDownOrientation As VisualOrientation = VisualOrientation.Bottom
        Public Event DropDown As EventHandler(Of ContextPositionMenuArgs)
        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            Dim args As New ContextPositionMenuArgs(KryptonContextMenu)
            RaiseEvent DropDown(Me, args)
            If Not args.Cancel AndAlso args.KryptonContextMenu IsNot Nothing Then args.KryptonContextMenu.Show(Me, PointToScreen(New Point(0, Height)))
        End Sub
    End Class

    ''' <summary>A push button that stays pressed while Checked.</summary>
    Public Class KryptonCheckButton
        Inherits CheckBox
        Public Sub New()
            Appearance = Appearance.Button
            TextAlign = ContentAlignment.MiddleCenter
            Values = New ButtonValues(Me)
        End Sub
        Public ReadOnly Property Values As ButtonValues
        Public Property ButtonStyle As ButtonStyle
        Public Property PaletteMode As PaletteMode
        Public Property Orientation As VisualOrientation
        Public Property KryptonCommand As KryptonCommand
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
        Public ReadOnly Property StatePressed As New PaletteContentRedirect
        Public ReadOnly Property StateTracking As New PaletteContentRedirect
        Public ReadOnly Property StateCheckedNormal As New PaletteContentRedirect
        Public ReadOnly Property StateCheckedPressed As New PaletteContentRedirect
        Public ReadOnly Property StateCheckedTracking As New PaletteContentRedirect
        Public ReadOnly Property OverrideDefault As New PaletteContentRedirect
        Public ReadOnly Property OverrideFocus As New PaletteContentRedirect
    End Class

    ''' <summary>Keeps one of its check buttons checked at a time.</summary>
    Public Class KryptonCheckSet
        Inherits Component
        Implements ISupportInitialize
        Private _checked As KryptonCheckButton
        Public Event CheckedButtonChanged As EventHandler

        Public Sub New()
            CheckButtons = New KryptonCollection(Of KryptonCheckButton)
            AddHandler CheckButtons.Changed, AddressOf Hook
        End Sub
        Public Sub New(container As IContainer)
            Me.New()
            container.Add(Me)
        End Sub
        Public ReadOnly Property CheckButtons As KryptonCollection(Of KryptonCheckButton)
        Public Property AllowUncheck As Boolean
        Public Property CheckedButton As KryptonCheckButton
            Get
                Return _checked
            End Get
            Set(value As KryptonCheckButton)
                If value Is _checked Then Return
                _checked = value
                For Each b As KryptonCheckButton In CheckButtons
                    b.Checked = b Is value
                Next
                RaiseEvent CheckedButtonChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property CheckedIndex As Integer
            Get
                Return CheckButtons.IndexOf(_checked)
            End Get
            Set(value As Integer)
                CheckedButton = If(value >= 0 AndAlso value < CheckButtons.Count, CheckButtons(value), Nothing)
            End Set
        End Property
        Private Sub Hook(sender As Object, e As EventArgs)
            For Each b As KryptonCheckButton In CheckButtons
                RemoveHandler b.CheckedChanged, AddressOf ButtonChecked
                AddHandler b.CheckedChanged, AddressOf ButtonChecked
            Next
        End Sub
        Private Sub ButtonChecked(sender As Object, e As EventArgs)
            Dim b As KryptonCheckButton = DirectCast(sender, KryptonCheckButton)
            If b.Checked Then
                CheckedButton = b
            ElseIf b Is _checked AndAlso Not AllowUncheck Then
                b.Checked = True
            End If
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ColorEventArgs
        Inherits EventArgs
        Public Sub New(color As Color)
            Me.Color = color
        End Sub
        Public ReadOnly Property Color As Color
    End Class

    ''' <summary>A button that picks a colour; the chosen colour shows as a strip under its text.</summary>
    Public Class KryptonColorButton
        Inherits KryptonButton
        Private _selected As Color = Color.Red
        Public Event SelectedColorChanged As EventHandler(Of ColorEventArgs)

        Public Property SelectedColor As Color
            Get
                Return _selected
            End Get
            Set(value As Color)
                If value = _selected Then Return
                _selected = value
                Invalidate()
                RaiseEvent SelectedColorChanged(Me, New ColorEventArgs(value))
            End Set
        End Property
        Public Property DropDownPosition As VisualOrientation = VisualOrientation.Bottom
        Public Property EmptyBorderColor As Color
        Public Property SelectedRect As Rectangle
        ''' <summary>
        ''' VisibleNoColor, VisibleMoreColors, VisibleRecent and the recent-colour settings are held
        ''' only, since this stub shows no colour menu; in Krypton they choose the entries of the
        ''' drop-down colour menu.
        ''' </summary>
        Public Property VisibleNoColor As Boolean = True
        Public Property VisibleMoreColors As Boolean = True
        Public Property VisibleRecent As Boolean = True
        Public Property Splitter As Boolean = True
        Public Property AutoRecentColors As Boolean = True
        Public Property MaxRecentColors As Integer = 10
        ''' <summary>
        ''' A click here goes straight to the ColorDialog, seeded with the current colour, unlike
        ''' Krypton, where the colour button drops a menu of colour columns and opens the dialog
        ''' only from its More Colors entry.
        ''' </summary>
        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            Using dlg As New ColorDialog With {.Color = _selected}
                If dlg.ShowDialog(FindForm()) = DialogResult.OK Then SelectedColor = dlg.Color
            End Using
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using b As New SolidBrush(_selected)
                e.Graphics.FillRectangle(b, 4, Height - 7, Width - 8, 4)
            End Using
        End Sub
    End Class

    Public Class KryptonLabel
        Inherits Label
        Public Sub New()
            Values = New ButtonValues(Me)
            AutoSize = True
            BackColor = Color.Transparent
        End Sub
        Public ReadOnly Property Values As ButtonValues
        Public Property LabelStyle As LabelStyle
        Public Property PaletteMode As PaletteMode
        Public Property Orientation As VisualOrientation
        Public Property Target As Control
        Public Property KryptonCommand As KryptonCommand
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Dim s As Size = MyBase.GetPreferredSize(proposedSize)
            If Values.ExtraText <> "" Then s.Width += TextRenderer.MeasureText(" " & Values.ExtraText, Font).Width
            Return s
        End Function
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Values.ExtraText <> "" Then
                Dim x As Integer = TextRenderer.MeasureText(Text, Font).Width + If(Image Is Nothing, 0, Image.Width)
                TextRenderer.DrawText(e.Graphics, " " & Values.ExtraText, Font, New Point(x, Padding.Top), ForeColor)
            End If
        End Sub
    End Class

    ''' <summary>A label that wraps its text to its width.</summary>
    Public Class KryptonWrapLabel
        Inherits Label
        Public Sub New()
            AutoSize = True
            BackColor = Color.Transparent
        End Sub
        Public Property LabelStyle As LabelStyle
        Public Property PaletteMode As PaletteMode
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
    End Class

    Public Class KryptonLinkLabel
        Inherits LinkLabel
        Public Sub New()
            Values = New ButtonValues(Me)
            AutoSize = True
            BackColor = Color.Transparent
        End Sub
        Public ReadOnly Property Values As ButtonValues
        Public Property LabelStyle As LabelStyle
        Public Property PaletteMode As PaletteMode
        Public Property Orientation As VisualOrientation
        Public Property KryptonCommand As KryptonCommand
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
        Public ReadOnly Property OverrideFocus As New PaletteContentRedirect
        Public ReadOnly Property OverrideNotVisited As New PaletteContentRedirect
        Public ReadOnly Property OverridePressed As New PaletteContentRedirect
        Public ReadOnly Property OverrideVisited As New PaletteContentRedirect
    End Class

    Public Class KryptonCheckBox
        Inherits CheckBox
        Public Sub New()
            Values = New ButtonValues(Me)
            AutoSize = True
            BackColor = Color.Transparent
        End Sub
        Public ReadOnly Property Values As ButtonValues
        Public Property LabelStyle As LabelStyle
        Public Property PaletteMode As PaletteMode
        Public Property Orientation As VisualOrientation
        Public Property CheckPosition As VisualOrientation = VisualOrientation.Left
        Public Property KryptonCommand As KryptonCommand
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
        Public ReadOnly Property OverrideFocus As New PaletteContentRedirect
    End Class

    Public Class KryptonRadioButton
        Inherits RadioButton
        Public Sub New()
            Values = New ButtonValues(Me)
            AutoSize = True
            BackColor = Color.Transparent
        End Sub
        Public ReadOnly Property Values As ButtonValues
        Public Property LabelStyle As LabelStyle
        Public Property PaletteMode As PaletteMode
        Public Property Orientation As VisualOrientation
        Public Property CheckPosition As VisualOrientation = VisualOrientation.Left
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
        Public ReadOnly Property OverrideFocus As New PaletteContentRedirect
    End Class

    Public Class KryptonTextBox
        Inherits TextBox
        Public Sub New()
            ButtonSpecs = New KryptonCollection(Of ButtonSpecAny)
            ButtonSpecView.Attach(Me, ButtonSpecs)
        End Sub
        Public ReadOnly Property ButtonSpecs As KryptonCollection(Of ButtonSpecAny)
        Public Property InputControlStyle As InputControlStyle
        Public Property PaletteMode As PaletteMode
        Public Property AlwaysActive As Boolean = True
        Public Property AllowButtonSpecToolTips As Boolean
        Public Property KryptonContextMenu As KryptonContextMenu
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
        Public ReadOnly Property StateActive As New PaletteContentRedirect
    End Class

    Public Class KryptonMaskedTextBox
        Inherits MaskedTextBox
        Public Sub New()
            ButtonSpecs = New KryptonCollection(Of ButtonSpecAny)
            ButtonSpecView.Attach(Me, ButtonSpecs)
        End Sub
        Public ReadOnly Property ButtonSpecs As KryptonCollection(Of ButtonSpecAny)
        Public Property InputControlStyle As InputControlStyle
        Public Property PaletteMode As PaletteMode
        Public Property AlwaysActive As Boolean = True
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
        Public ReadOnly Property StateActive As New PaletteContentRedirect
    End Class

    Public Class KryptonRichTextBox
        Inherits RichTextBox
        Public Property InputControlStyle As InputControlStyle
        Public Property PaletteMode As PaletteMode
        Public Property AlwaysActive As Boolean = True
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
        Public ReadOnly Property StateActive As New PaletteContentRedirect
    End Class

    Public Class KryptonComboBox
        Inherits ComboBox
        Implements ISupportInitialize
        Public Sub New()
            ButtonSpecs = New KryptonCollection(Of ButtonSpecAny)
            ButtonSpecView.Attach(Me, ButtonSpecs)
        End Sub
        Public ReadOnly Property ButtonSpecs As KryptonCollection(Of ButtonSpecAny)
        Public Property InputControlStyle As InputControlStyle
        Public Property DropButtonStyle As ButtonStyle
        Public Property AllowButtonSpecToolTips As Boolean
        Public Property PaletteMode As PaletteMode
        Public Property AlwaysActive As Boolean = True
        Public Property KryptonContextMenu As KryptonContextMenu
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
        Public ReadOnly Property StateActive As New PaletteContentRedirect
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class KryptonNumericUpDown
        Inherits NumericUpDown
        Public Property InputControlStyle As InputControlStyle
        Public Property PaletteMode As PaletteMode
        Public Property AlwaysActive As Boolean = True
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
        Public ReadOnly Property StateActive As New PaletteContentRedirect
    End Class

    Public Class KryptonDateTimePicker
        Inherits DateTimePicker
        Public Property InputControlStyle As InputControlStyle
        Public Property PaletteMode As PaletteMode
        Public Property AlwaysActive As Boolean = True
        Public Property CalendarTodayDate As Date = Date.Today
        ''' <summary>The value, or Nothing (DBNull) when the check box is shown and cleared. A date outside MinDate to MaxDate (the designer's New Date(0)) is held at the nearer bound.</summary>
        Public Property ValueNullable As Object
            Get
                Return If(ShowCheckBox AndAlso Not Checked, CObj(DBNull.Value), Value)
            End Get
            Set(value As Object)
                If value Is Nothing OrElse TypeOf value Is DBNull Then
                    If ShowCheckBox Then Checked = False
                Else
                    Me.Value = If(CDate(value) < MinDate, MinDate, If(CDate(value) > MaxDate, MaxDate, CDate(value)))
                    If ShowCheckBox Then Checked = True
                End If
            End Set
        End Property
        ''' <summary>
        ''' The Calendar* settings are held only and the drop-down stays the stock month calendar,
        ''' whereas Krypton's picker shows a today button with this text and honours the first-day
        ''' and close-on-today settings.
        ''' </summary>
        Public Property CalendarTodayText As String = "Today:"
        Public Property CalendarShowToday As Boolean = True
        Public Property CalendarCloseOnTodayClick As Boolean
        Public Property CalendarFirstDayOfWeek As Day = Day.Default
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
        Public ReadOnly Property StateActive As New PaletteContentRedirect
        Public Event CheckedChanged As EventHandler
        Private _wasChecked As Boolean = True
        Protected Overrides Sub OnValueChanged(e As EventArgs)
            MyBase.OnValueChanged(e)
            If Checked <> _wasChecked Then
                _wasChecked = Checked
                RaiseEvent CheckedChanged(Me, EventArgs.Empty)
            End If
        End Sub
    End Class

    ''' <summary>A panel painted with its StateCommon/StateNormal back colour, or the global palette's.</summary>
    Public Class KryptonPanel
        Inherits Panel
        Implements ISupportInitialize

        Public Property PanelBackStyle As PaletteBackStyle = PaletteBackStyle.PanelClient
        Public Property PaletteMode As PaletteMode
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            Dim c As Color = If(Not StateCommon.Color1.IsEmpty, StateCommon.Color1, StateNormal.Color1)
            If c.IsEmpty AndAlso Not (BackColor = Parent?.BackColor OrElse BackColor = SystemColors.Control) Then c = BackColor
            If c.IsEmpty Then c = KryptonManager.CurrentGlobalPalette.GetBackColor1(PanelBackStyle, PaletteState.Normal)
            Using b As New SolidBrush(c)
                e.Graphics.FillRectangle(b, ClientRectangle)
            End Using
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A bordered group whose child controls go into .Panel.</summary>
    Public Class KryptonGroup
        Inherits Control
        Implements ISupportInitialize

        Public Sub New()
            Panel = New KryptonPanel With {.Dock = DockStyle.Fill}
            Padding = New Padding(1)
            Controls.Add(Panel)
        End Sub
        Public ReadOnly Property Panel As KryptonPanel
        Public Property GroupBackStyle As PaletteBackStyle
            Get
                Return Panel.PanelBackStyle
            End Get
            Set(value As PaletteBackStyle)
                Panel.PanelBackStyle = value
                Panel.Invalidate()
            End Set
        End Property
        Public Property GroupBorderStyle As PaletteBorderStyle
        Public Property PaletteMode As PaletteMode
        Public Property AutoScroll As Boolean
            Get
                Return Panel.AutoScroll
            End Get
            Set(value As Boolean)
                Panel.AutoScroll = value
            End Set
        End Property
        Public ReadOnly Property StateCommon As PaletteContentRedirect
            Get
                Return Panel.StateCommon
            End Get
        End Property
        Public ReadOnly Property StateNormal As PaletteContentRedirect
            Get
                Return Panel.StateNormal
            End Get
        End Property
        Public ReadOnly Property StateDisabled As PaletteContentRedirect
            Get
                Return Panel.StateDisabled
            End Get
        End Property
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
        End Sub
        ''' <summary>Lays out the header(s) and panel once shown: the form may size the group while its layout is suspended.</summary>
        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            PerformLayout()
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A thin line between controls.</summary>
    Public Class KryptonBorderEdge
        Inherits Control
        Public Sub New()
            Size = New Size(50, 1)
        End Sub
        Public Property Orientation As Orientation = Orientation.Horizontal
        Public Property BorderStyle As PaletteBorderStyle
        Public Property PaletteMode As PaletteMode
        Public Property AutoSize As Boolean
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim c As Color = If(StateCommon.Color1.IsEmpty, SystemColors.ControlDark, StateCommon.Color1)
            Using b As New SolidBrush(c)
                e.Graphics.FillRectangle(b, ClientRectangle)
            End Using
        End Sub
    End Class

    Public Class HeaderValuesBase
        Private ReadOnly _owner As Control
        Private _heading As String = ""
        Private _description As String = ""
        Private _image As Image

        Friend Sub New(owner As Control)
            _owner = owner
        End Sub
        Public Property Heading As String
            Get
                Return _heading
            End Get
            Set(value As String)
                _heading = If(value, "")
                _owner.Invalidate()
            End Set
        End Property
        Public Property Description As String
            Get
                Return _description
            End Get
            Set(value As String)
                _description = If(value, "")
                _owner.Invalidate()
            End Set
        End Property
        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                _owner.Invalidate()
            End Set
        End Property
        Public Property ImageTransparentColor As Color
    End Class

    Public Class HeaderValues
        Inherits HeaderValuesBase
        Friend Sub New(owner As Control)
            MyBase.New(owner)
        End Sub
    End Class

    Public Class HeaderGroupValuesPrimary
        Inherits HeaderValuesBase
        Friend Sub New(owner As Control)
            MyBase.New(owner)
        End Sub
    End Class

    Public Class HeaderGroupValuesSecondary
        Inherits HeaderValuesBase
        Friend Sub New(owner As Control)
            MyBase.New(owner)
        End Sub
    End Class

    ''' <summary>A header bar: image, heading and description, with its ButtonSpecs as buttons on the far side.</summary>
    Public Class KryptonHeader
        Inherits Control
        Implements ISupportInitialize
        Friend _values As HeaderValuesBase

        Public Sub New()
            Me.New(Nothing)
        End Sub
        Friend Sub New(values As HeaderValuesBase)
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            _values = If(values, New HeaderValues(Me))
            ButtonSpecs = New KryptonCollection(Of ButtonSpecAny)
            ButtonSpecView.Attach(Me, ButtonSpecs)
            Size = New Size(200, 29)
        End Sub
        Public ReadOnly Property Values As HeaderValues
            Get
                Return TryCast(_values, HeaderValues)
            End Get
        End Property
        Public ReadOnly Property ButtonSpecs As KryptonCollection(Of ButtonSpecAny)
        Public Property HeaderStyle As HeaderStyle
        Public Property Orientation As VisualOrientation
        Public Property PaletteMode As PaletteMode
        Public Property AllowButtonSpecToolTips As Boolean
        Public Property AutoSize As Boolean
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
        Public Overrides Property Text As String
            Get
                Return _values.Heading
            End Get
            Set(value As String)
                _values.Heading = value
            End Set
        End Property
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim pal As PaletteBase = KryptonManager.CurrentGlobalPalette
            Dim back As Color = If(StateCommon.Back.Color1.IsEmpty, pal.HeaderColor, StateCommon.Back.Color1)
            Using b As New Drawing2D.LinearGradientBrush(ClientRectangle, ControlPaint.Light(back), back, 90.0F)
                e.Graphics.FillRectangle(b, ClientRectangle)
            End Using
            Dim x As Integer = 4
            If _values.Image IsNot Nothing Then
                e.Graphics.DrawImage(_values.Image, x, (Height - _values.Image.Height) \ 2)
                x += _values.Image.Width + 4
            End If
            Dim fore As Color = If(StateCommon.Content.ShortText.Color1.IsEmpty, pal.TextColor, StateCommon.Content.ShortText.Color1)
            Dim f As Font = If(StateCommon.Content.ShortText.Font, If(HeaderStyle = HeaderStyle.Primary, New Font(Font, FontStyle.Bold), Font))
            Dim s As String = _values.Heading & If(_values.Description = "", "", "  " & _values.Description)
            TextRenderer.DrawText(e.Graphics, s, f, New Rectangle(x, 0, Width - x, Height), fore, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A group with a primary header above and a secondary header below its .Panel.</summary>
    Public Class KryptonHeaderGroup
        Inherits Control
        Implements ISupportInitialize
        Private ReadOnly _primary As KryptonHeader
        Private ReadOnly _secondary As KryptonHeader
        Private _collapsed As Boolean
        Private _expandedHeight As Integer
        Public Event CollapsedChanged As EventHandler

        Public Sub New()
            ValuesPrimary = New HeaderGroupValuesPrimary(Me)
            ValuesSecondary = New HeaderGroupValuesSecondary(Me)
            _primary = New KryptonHeader(ValuesPrimary) With {.Dock = DockStyle.Top, .HeaderStyle = HeaderStyle.Primary}
            _secondary = New KryptonHeader(ValuesSecondary) With {.Dock = DockStyle.Bottom, .Height = 22, .HeaderStyle = HeaderStyle.Secondary}
            Panel = New KryptonPanel With {.Dock = DockStyle.Fill}
            ButtonSpecs = New KryptonCollection(Of ButtonSpecHeaderGroup)
            AddHandler ButtonSpecs.Changed, Sub() SpreadButtonSpecs()
            Padding = New Padding(1)
            Controls.Add(Panel)
            Controls.Add(_secondary)
            Controls.Add(_primary)
            Size = New Size(200, 150)
        End Sub
        Public ReadOnly Property Panel As KryptonPanel
        Public ReadOnly Property ValuesPrimary As HeaderGroupValuesPrimary
        Public ReadOnly Property ValuesSecondary As HeaderGroupValuesSecondary
        Public ReadOnly Property ButtonSpecs As KryptonCollection(Of ButtonSpecHeaderGroup)
        Public ReadOnly Property StateCommon As PaletteContentRedirect
            Get
                Return Panel.StateCommon
            End Get
        End Property
        Public ReadOnly Property StateNormal As PaletteContentRedirect
            Get
                Return Panel.StateNormal
            End Get
        End Property
        Public ReadOnly Property StateDisabled As PaletteContentRedirect
            Get
                Return Panel.StateDisabled
            End Get
        End Property
        Public Property PaletteMode As PaletteMode
        Public Property GroupBackStyle As PaletteBackStyle
            Get
                Return Panel.PanelBackStyle
            End Get
            Set(value As PaletteBackStyle)
                Panel.PanelBackStyle = value
            End Set
        End Property
        Public Property GroupBorderStyle As PaletteBorderStyle
        Public Property HeaderStylePrimary As HeaderStyle
            Get
                Return _primary.HeaderStyle
            End Get
            Set(value As HeaderStyle)
                _primary.HeaderStyle = value
            End Set
        End Property
        Public Property HeaderStyleSecondary As HeaderStyle
            Get
                Return _secondary.HeaderStyle
            End Get
            Set(value As HeaderStyle)
                _secondary.HeaderStyle = value
            End Set
        End Property
        Public Property HeaderVisiblePrimary As Boolean
            Get
                Return _primary.Visible
            End Get
            Set(value As Boolean)
                _primary.Visible = value
            End Set
        End Property
        Public Property HeaderVisibleSecondary As Boolean
            Get
                Return _secondary.Visible
            End Get
            Set(value As Boolean)
                _secondary.Visible = value
            End Set
        End Property
        ''' <summary>
        ''' Both positions are stored only: the primary header stays docked at the top and the
        ''' secondary at the bottom, while Krypton moves each header to the edge these name.
        ''' </summary>
        Public Property HeaderPositionPrimary As VisualOrientation
        Public Property HeaderPositionSecondary As VisualOrientation = VisualOrientation.Bottom
        ''' <summary>
        ''' Stored only: an arrow button spec does not toggle Collapsed in this stub, while in
        ''' Krypton it does when this is set.
        ''' </summary>
        Public Property AutoCollapseArrow As Boolean = True
        Public Property AllowButtonSpecToolTips As Boolean
        Public Property CollapseTarget As Integer
        Public Property Collapsed As Boolean
            Get
                Return _collapsed
            End Get
            Set(value As Boolean)
                If value = _collapsed Then Return
                _collapsed = value
                If value Then
                    _expandedHeight = Height
                    Height = _primary.Height + 2
                ElseIf _expandedHeight > 0 Then
                    Height = _expandedHeight
                End If
                RaiseEvent CollapsedChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Private Sub SpreadButtonSpecs()
            Dim top As New List(Of ButtonSpecAny), bottom As New List(Of ButtonSpecAny)
            For Each s As ButtonSpecHeaderGroup In ButtonSpecs
                If s.HeaderLocation = HeaderLocation.SecondaryHeader Then bottom.Add(s) Else top.Add(s)
            Next
            _primary.ButtonSpecs.Clear()
            _primary.ButtonSpecs.AddRange(top.ToArray())
            _secondary.ButtonSpecs.Clear()
            _secondary.ButtonSpecs.AddRange(bottom.ToArray())
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
        End Sub
        ''' <summary>Lays out the header(s) and panel once shown: the form may size the group while its layout is suspended.</summary>
        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            PerformLayout()
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class KryptonSplitterPanel
        Inherits KryptonPanel
        Public Sub New()
            Dock = DockStyle.Fill
        End Sub
    End Class

    Public Enum HeaderLocation
        PrimaryHeader
        SecondaryHeader
    End Enum

    Public Class KryptonSplitContainer
        Inherits SplitContainer
        ' Each side is a KryptonPanel filling the base panel, as the code's designers use them.
        Public Shadows ReadOnly Property Panel1 As New KryptonSplitterPanel
        Public Shadows ReadOnly Property Panel2 As New KryptonSplitterPanel
        Public Sub New()
            MyBase.Panel1.Controls.Add(Panel1)
            MyBase.Panel2.Controls.Add(Panel2)
        End Sub
        Public Property PaletteMode As PaletteMode
        Public Property ContainerBackStyle As PaletteBackStyle
        Public Property SeparatorStyle As Integer
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
    End Class

    ''' <summary>The grid's style choices (GridStyles.Style, StyleColumn ...).</summary>
    Public Class DataGridViewStyles
        Public Property Style As DataGridViewStyle
        Public Property StyleBackground As PaletteBackStyle
        Public Property StyleColumn As GridStyle
        Public Property StyleDataCells As GridStyle
        Public Property StyleRow As GridStyle
    End Class

    Public Class KryptonDataGridView
        Inherits DataGridView
        Public Sub New()
            BackgroundColor = SystemColors.Window
        End Sub
        ''' <summary>
        ''' GridStyles and the State* values are held only; the grid paints with stock DataGridView
        ''' colours, whereas Krypton's grid takes its look from these styles and the palette.
        ''' </summary>
        Public ReadOnly Property GridStyles As New DataGridViewStyles
        Public Property PaletteMode As PaletteMode
        Public Property HideOuterBorders As Boolean
        Public Property KryptonContextMenu As KryptonContextMenu
        Public ReadOnly Property StateCommon As New PaletteContentRedirect
        Public ReadOnly Property StateNormal As New PaletteContentRedirect
        Public ReadOnly Property StateDisabled As New PaletteContentRedirect
        Public ReadOnly Property StateTracking As New PaletteContentRedirect
        Public ReadOnly Property StatePressed As New PaletteContentRedirect
        Public ReadOnly Property StateSelected As New PaletteContentRedirect
    End Class

    Public Class KryptonDataGridViewTextBoxColumn
        Inherits DataGridViewTextBoxColumn
    End Class

    Public Class KryptonDataGridViewCheckBoxColumn
        Inherits DataGridViewCheckBoxColumn
        Public Sub New()
            CellTemplate = New KryptonDataGridViewCheckBoxCell
        End Sub
    End Class

    Public Class KryptonDataGridViewCheckBoxCell
        Inherits DataGridViewCheckBoxCell
    End Class

    Public Class KryptonDataGridViewButtonCell
        Inherits DataGridViewButtonCell
    End Class

    Public Class KryptonDataGridViewLinkCell
        Inherits DataGridViewLinkCell
    End Class

End Namespace
