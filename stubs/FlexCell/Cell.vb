' Stand-in replacement of the FlexCell grid: its cells, ranges, rows, columns and enums.
Namespace FlexCell

    Public Class Cell
        Private ReadOnly mGrid As Grid
        Private ReadOnly mCol As Integer
        Private mRow As Integer
        Private mText As String = ""
        Private mFont As Font
        Private mBackColor As Color = Color.Empty
        Private mForeColor As Color = Color.Empty
        Friend MergeArea As Range
        Private ReadOnly mBorders As New Dictionary(Of EdgeEnum, LineStyleEnum)

        Friend Sub New(ByVal g As Grid, ByVal r As Integer, ByVal c As Integer)
            mGrid = g
            mRow = r
            mCol = c
        End Sub

        Public Property Row() As Integer
            Get
                Return mRow
            End Get
            Friend Set(ByVal value As Integer)
                mRow = value
            End Set
        End Property

        Public ReadOnly Property Col() As Integer
            Get
                Return mCol
            End Get
        End Property

        Public Property Tag() As String = ""
        Public Property Alignment() As AlignmentEnum = AlignmentEnum.GeneralGeneral
        Public Property WrapText() As Boolean
        Public Property Locked() As Boolean
        Public Property CellType() As CellTypeEnum = CellTypeEnum.TextBox
        Private mImageKey As String = ""
        Friend Printable As Boolean = True

        Friend Sub ClearFormat()
            mFont = Nothing
            mBackColor = Color.Empty
            mForeColor = Color.Empty
            Alignment = AlignmentEnum.GeneralGeneral
            WrapText = False
            mBorders.Clear()
            mGrid.Changed()
        End Sub

        Public Property Text() As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                mText = If(value, "")
                mGrid.Changed()
            End Set
        End Property

        ' A check box cell's value is its check state; other cells' value is their text.
        Public Property Value() As Object
            Get
                If CellType = CellTypeEnum.CheckBox Then Return mText = "1" OrElse mText.Equals("True", StringComparison.OrdinalIgnoreCase)
                Return mText
            End Get
            Set(ByVal v As Object)
                If CellType = CellTypeEnum.CheckBox Then
                    Text = If(CBool(v), "1", "0")
                Else
                    Text = Convert.ToString(v)
                End If
            End Set
        End Property

        Public Property BackColor() As Color
            Get
                Return mBackColor
            End Get
            Set(ByVal value As Color)
                mBackColor = value
                mGrid.Changed()
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Return mForeColor
            End Get
            Set(ByVal value As Color)
                mForeColor = value
                mGrid.Changed()
            End Set
        End Property

        Public Property Font() As Font
            Get
                Return If(mFont, mGrid.Font)
            End Get
            Set(ByVal value As Font)
                mFont = value
                mGrid.Changed()
            End Set
        End Property

        Private Sub SetStyle(ByVal s As FontStyle, ByVal value As Boolean)
            Dim f As Font = Font
            Font = New Font(f, If(value, f.Style Or s, f.Style And Not s))
        End Sub

        Public Property FontBold() As Boolean
            Get
                Return Font.Bold
            End Get
            Set(ByVal value As Boolean)
                SetStyle(FontStyle.Bold, value)
            End Set
        End Property

        Public Property FontUnderline() As Boolean
            Get
                Return Font.Underline
            End Get
            Set(ByVal value As Boolean)
                SetStyle(FontStyle.Underline, value)
            End Set
        End Property

        Public Property FontStrikeout() As Boolean
            Get
                Return Font.Strikeout
            End Get
            Set(ByVal value As Boolean)
                SetStyle(FontStyle.Strikeout, value)
            End Set
        End Property

        Public Property FontSize() As Single
            Get
                Return Font.Size
            End Get
            Set(ByVal value As Single)
                Font = New Font(Font.FontFamily, value, Font.Style)
            End Set
        End Property

        Public Property FontName() As String
            Get
                Return Font.Name
            End Get
            Set(ByVal value As String)
                Font = New Font(value, Font.Size, Font.Style)
            End Set
        End Property

        Public Property Border(ByVal edge As EdgeEnum) As LineStyleEnum
            Get
                Dim s As LineStyleEnum
                mBorders.TryGetValue(edge, s)
                Return s
            End Get
            Set(ByVal value As LineStyleEnum)
                mBorders(edge) = value
            End Set
        End Property

        Public ReadOnly Property MergeCell() As Boolean
            Get
                Return MergeArea IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property Bounds() As Rectangle
            Get
                Return mGrid.CellBounds(Me)
            End Get
        End Property

        Public Sub SetFocus()
            mGrid.MoveTo(Row, Col)
        End Sub

        ' The key of an image in the grid's Images, drawn at the cell's left.
        Public ReadOnly Property ImageKey() As String
            Get
                Return mImageKey
            End Get
        End Property

        Public Sub SetImage(ByVal key As String)
            mImageKey = key
            mGrid.Changed()
        End Sub
    End Class

    ' A block of cells from FirstRow, FirstCol to LastRow, LastCol; setting a property sets it on
    ' every cell of the block.
    Public Class Range
        Private ReadOnly mGrid As Grid
        Public ReadOnly FirstRow, FirstCol, LastRow, LastCol As Integer

        Friend Sub New(ByVal g As Grid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer)
            mGrid = g
            FirstRow = r1 : FirstCol = c1 : LastRow = r2 : LastCol = c2
        End Sub

        Private Iterator Function Cells() As IEnumerable(Of Cell)
            For r As Integer = FirstRow To LastRow
                For c As Integer = FirstCol To LastCol
                    Yield mGrid.Cell(r, c)
                Next
            Next
        End Function

        Public Sub Merge()
            For Each c As Cell In Cells()
                c.MergeArea = Me
            Next
            mGrid.Changed()
        End Sub

        Public WriteOnly Property MergeCells() As Boolean
            Set(ByVal value As Boolean)
                For Each c As Cell In Cells()
                    c.MergeArea = If(value, Me, Nothing)
                Next
                mGrid.Changed()
            End Set
        End Property

        Public WriteOnly Property Borders(ByVal edge As EdgeEnum) As LineStyleEnum
            Set(ByVal value As LineStyleEnum)
                For Each c As Cell In Cells()
                    c.Border(edge) = value
                Next
            End Set
        End Property

        Public WriteOnly Property Printable() As Boolean
            Set(ByVal value As Boolean)
                For Each c As Cell In Cells()
                    c.Printable = value
                Next
            End Set
        End Property

        Public WriteOnly Property FontUnderline() As Boolean
            Set(ByVal value As Boolean)
                For Each c As Cell In Cells()
                    c.FontUnderline = value
                Next
            End Set
        End Property

        Public Sub ClearBackColor()
            BackColor = Color.Empty
        End Sub

        ' Clears the formats, keeping text, tags and merges.
        Public Sub ClearFormat()
            For Each c As Cell In Cells()
                c.ClearFormat()
            Next
        End Sub

        Public Sub ClearText()
            For Each c As Cell In Cells()
                c.Text = ""
            Next
        End Sub

        ' Clears text, formats and merges.
        Public Sub ClearAll()
            Dim auto As Boolean = mGrid.AutoRedraw
            mGrid.AutoRedraw = False
            For r As Integer = FirstRow To LastRow
                For c As Integer = FirstCol To LastCol
                    mGrid.ResetCell(r, c)
                Next
            Next
            mGrid.AutoRedraw = auto
        End Sub

        Public WriteOnly Property BackColor() As Color
            Set(ByVal value As Color)
                For Each c As Cell In Cells()
                    c.BackColor = value
                Next
            End Set
        End Property

        Public WriteOnly Property ForeColor() As Color
            Set(ByVal value As Color)
                For Each c As Cell In Cells()
                    c.ForeColor = value
                Next
            End Set
        End Property

        Public WriteOnly Property Alignment() As AlignmentEnum
            Set(ByVal value As AlignmentEnum)
                For Each c As Cell In Cells()
                    c.Alignment = value
                Next
            End Set
        End Property

        Public WriteOnly Property Font() As Font
            Set(ByVal value As Font)
                For Each c As Cell In Cells()
                    c.Font = value
                Next
            End Set
        End Property

        Public WriteOnly Property FontBold() As Boolean
            Set(ByVal value As Boolean)
                For Each c As Cell In Cells()
                    c.FontBold = value
                Next
            End Set
        End Property

        Public WriteOnly Property WrapText() As Boolean
            Set(ByVal value As Boolean)
                For Each c As Cell In Cells()
                    c.WrapText = value
                Next
            End Set
        End Property

        Public WriteOnly Property Locked() As Boolean
            Set(ByVal value As Boolean)
                For Each c As Cell In Cells()
                    c.Locked = value
                Next
            End Set
        End Property
    End Class

    Public Class Row
        Private ReadOnly mGrid As Grid
        Private mHeight As Short
        Private mVisible As Boolean = True

        Friend Sub New(ByVal g As Grid)
            mGrid = g
            mHeight = g.DefaultRowHeight
        End Sub

        Public Property Height() As Short
            Get
                Return mHeight
            End Get
            Set(ByVal value As Short)
                mHeight = value
                mGrid.LayoutChanged()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                mGrid.LayoutChanged()
            End Set
        End Property
    End Class

    Public Class Column
        Private ReadOnly mGrid As Grid
        Private mWidth As Short = 64
        Private mVisible As Boolean = True
        Friend Index As Integer

        Friend Sub New(ByVal g As Grid, ByVal i As Integer)
            mGrid = g
            Index = i
        End Sub

        Public Property Locked() As Boolean
        Public Property TabStop() As Boolean = True

        ' The column's left edge in the grid's client area.
        Public ReadOnly Property Position() As Integer
            Get
                Return mGrid.ColLeft(Index) + mGrid.AutoScrollPosition.X
            End Get
        End Property

        ' Widens the column to its longest text.
        Public Sub AutoFit()
            Dim w As Integer = 20
            For r As Integer = 0 To mGrid.Rows - 1
                Dim c As Cell = mGrid.Cell(r, Index)
                w = Math.Max(w, TextRenderer.MeasureText(c.Text, c.Font).Width + 6)
            Next
            Width = CShort(Math.Min(w, Short.MaxValue))
        End Sub

        Public Property Width() As Short
            Get
                Return mWidth
            End Get
            Set(ByVal value As Short)
                mWidth = value
                mGrid.LayoutChanged()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                mGrid.LayoutChanged()
            End Set
        End Property

        Public WriteOnly Property Alignment() As AlignmentEnum
            Set(ByVal value As AlignmentEnum)
                For r As Integer = 0 To mGrid.Rows - 1
                    mGrid.Cell(r, Index).Alignment = value
                Next
            End Set
        End Property
    End Class

    ' The value is 4 * horizontal + vertical, each part 0 general, then left/top, center, right/bottom.
    Public Enum AlignmentEnum
        GeneralGeneral = 0
        LeftGeneral = 4
        LeftTop
        LeftCenter
        LeftBottom
        CenterGeneral
        CenterTop
        CenterCenter
        CenterBottom
        RightGeneral
        RightTop
        RightCenter
        RightBottom
        MiddleCenter = CenterCenter
        CenterMiddle = CenterCenter
        LeftMiddle = LeftCenter
        RightMiddle = RightCenter
        CenterRight = RightCenter
        flexAlignCenterTop = CenterTop
        flexAlignCenterCenter = CenterCenter
        flexAlignBottomRight = RightBottom
    End Enum

    Public Enum ResizeEnum
        None = 0
        Columns
        Rows
        Both
        flexResizeNone = None
        flcResizeNone = None
        flexResizeBoth = Both
    End Enum

    Public Enum BorderStyleEnum
        None = 0
        FixedSingle
        FlatBorder
        FlexBorderNone = None
    End Enum

    Public Enum SelectionModeEnum
        Free = 0
        ByRow
        ByColumn
        ByRange
        flexSelectionFree = Free
        ex_CellMode = Free
    End Enum

    Public Enum CellTypeEnum
        TextBox = 0
        ComboBox
        CheckBox
        HyperLink
        Button
    End Enum

    Public Enum LineStyleEnum
        None = 0
        Thin
        [Single] = Thin
        [Double]
        flcThin = Thin
        flexLineNone = None
    End Enum

    Public Enum ScrollBarsEnum
        None = 0
        Horizontal
        Vertical
        Both
        flcNone = None
        flexScrollHorizontal = Horizontal
        flexScrollVertical = Vertical
        flexScrollBarVertical = Vertical
        flexScrollBoth = Both
    End Enum

    <Flags()> Public Enum EdgeEnum
        Left = 1
        Top = 2
        Right = 4
        Bottom = 8
        DiagonalUp = 16
        DiagonalDown = 32
        Outside = Left Or Top Or Right Or Bottom
        All = Outside
        flcAll = All
        flexEdgeAll = All
    End Enum

    Public Enum FocusRectEnum
        None = 0
        Solid
    End Enum

    Public Enum AlignToEnum
        Grid = 0
        ReportTitle
    End Enum

    Public Enum DrawModeEnum
        Normal = 0
        OwnerDraw
        flexDMCustom = OwnerDraw
    End Enum

    Public Enum MoveToEnum
        NextRow = 0
        NextCol
    End Enum

End Namespace
