' Stand-in replacement of the FlexCell grid: a small grid drawn on a UserControl, with only the
' members that the hotel program calls. Row 0 and column 0 are the fixed header row and column.
Imports System.ComponentModel

Namespace FlexCell

    Public Class Grid
        Inherits UserControl

        Public Class LeaveCellEventArgs
            Inherits EventArgs
            Public Row, Col, NewRow, NewCol As Integer
            Public Cancel As Boolean
            Friend Sub New(ByVal r As Integer, ByVal c As Integer, ByVal nr As Integer, ByVal nc As Integer)
                Row = r : Col = c : NewRow = nr : NewCol = nc
            End Sub
            Public Sub New(ByVal r As Integer, ByVal c As Integer, ByVal text As String, ByVal nr As Integer, ByVal nc As Integer, ByVal cancel As Boolean)
                Me.New(r, c, nr, nc)
                Me.Cancel = cancel
            End Sub
        End Class

        Public Class EnterRowEventArgs
            Inherits EventArgs
            Public Row As Integer
            Friend Sub New(ByVal r As Integer)
                Row = r
            End Sub
        End Class

        Public Class RowColChangeEventArgs
            Inherits EventArgs
            Public Row, Col As Integer
            Friend Sub New(ByVal r As Integer, ByVal c As Integer)
                Row = r : Col = c
            End Sub
        End Class

        Public Class CellChangingEventArgs
            Inherits EventArgs
            Public Row, Col As Integer
            Public Cancel As Boolean
            Friend Sub New(ByVal r As Integer, ByVal c As Integer)
                Row = r : Col = c
            End Sub
        End Class

        Public Class GetCellTextEventArgs
            Inherits EventArgs
            Public Row, Col As Integer
            Public Text As String
            Public Changed As Boolean
            Friend Sub New(ByVal r As Integer, ByVal c As Integer, ByVal t As String)
                Row = r : Col = c : Text = t
            End Sub
        End Class

        Public Class OwnerDrawCellEventArgs
            Inherits EventArgs
            Public Row, Col As Integer
            Public Graphics As Graphics
            Public Bounds As Rectangle
            Public Handled As Boolean
            Friend Sub New(ByVal r As Integer, ByVal c As Integer, ByVal g As Graphics, ByVal b As Rectangle)
                Row = r : Col = c : Graphics = g : Bounds = b
            End Sub
        End Class

        Public Class ButtonClickEventArgs
            Inherits EventArgs
            Public Row, Col As Integer
            Friend Sub New(ByVal r As Integer, ByVal c As Integer)
                Row = r : Col = c
            End Sub
        End Class

        Public Class HyperLinkClickEventArgs
            Inherits EventArgs
            Public Row, Col As Integer
            Public URL As String
            Public Changed As Boolean
            Friend Sub New(ByVal r As Integer, ByVal c As Integer, ByVal u As String)
                Row = r : Col = c : URL = u
            End Sub
        End Class

        Public Class ComboDropDownEventArgs
            Inherits EventArgs
            Public Row, Col As Integer
            Friend Sub New(ByVal r As Integer, ByVal c As Integer)
                Row = r : Col = c
            End Sub
        End Class

        Public Event LeaveCell(ByVal sender As Object, ByVal e As LeaveCellEventArgs)
        Public Event EnterRow(ByVal sender As Object, ByVal e As EnterRowEventArgs)
        Public Event RowColChange(ByVal sender As Object, ByVal e As RowColChangeEventArgs)
        Public Event CellChanging(ByVal sender As Object, ByVal e As CellChangingEventArgs)
        Public Event GetCellText(ByVal sender As Object, ByVal e As GetCellTextEventArgs)
        Public Event OwnerDrawCell(ByVal sender As Object, ByVal e As OwnerDrawCellEventArgs)
        Public Event ButtonClick(ByVal sender As Object, ByVal e As ButtonClickEventArgs)
        Public Event HyperLinkClick(ByVal sender As Object, ByVal e As HyperLinkClickEventArgs)
        Public Event ComboDropDown(ByVal sender As Object, ByVal e As ComboDropDownEventArgs)

        Private ReadOnly mCells As New List(Of List(Of Cell))
        Private ReadOnly mRows As New List(Of Row)
        Private ReadOnly mCols As New List(Of Column)
        Private mActiveRow As Integer = 1
        Private mActiveCol As Integer = 1
        Private mAutoRedraw As Boolean = True
        Private mEditor As TextBox
        Private ReadOnly mCombos As New Dictionary(Of Integer, GridCombo)
        Private ReadOnly mCharts As New Dictionary(Of (Integer, Integer), Chart)

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            AutoScroll = True
            Rows = 10
            Cols = 5
        End Sub

#Region "Layout"
        Public Property Rows() As Integer
            Get
                Return mRows.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                While mRows.Count > value
                    mRows.RemoveAt(mRows.Count - 1)
                    mCells.RemoveAt(mCells.Count - 1)
                End While
                While mRows.Count < value
                    mRows.Add(New Row(Me))
                    Dim line As New List(Of Cell)
                    For c As Integer = 0 To mCols.Count - 1
                        line.Add(New Cell(Me, mRows.Count - 1, c))
                    Next
                    mCells.Add(line)
                End While
                If mActiveRow >= value Then mActiveRow = Math.Max(FixedRows, value - 1)
                LayoutChanged()
            End Set
        End Property

        Public Property Cols() As Integer
            Get
                Return mCols.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                While mCols.Count > value
                    mCols.RemoveAt(mCols.Count - 1)
                    For Each line As List(Of Cell) In mCells
                        line.RemoveAt(line.Count - 1)
                    Next
                End While
                While mCols.Count < value
                    mCols.Add(New Column(Me, mCols.Count))
                    For r As Integer = 0 To mCells.Count - 1
                        mCells(r).Add(New Cell(Me, r, mCols.Count - 1))
                    Next
                End While
                If mActiveCol >= value Then mActiveCol = Math.Max(FixedCols, value - 1)
                LayoutChanged()
            End Set
        End Property

        Public Function Cell(ByVal row As Integer, ByVal col As Integer) As Cell
            Return mCells(row)(col)
        End Function

        Public Function Range(ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer) As Range
            Return New Range(Me, Math.Min(row1, row2), Math.Min(col1, col2), Math.Max(row1, row2), Math.Max(col1, col2))
        End Function

        Public Function Row(ByVal index As Integer) As Row
            Return mRows(index)
        End Function

        Public Function Column(ByVal index As Integer) As Column
            Return mCols(index)
        End Function

        Public ReadOnly Property ActiveCell() As Cell
            Get
                If mActiveRow < 0 OrElse mActiveRow >= Rows OrElse mActiveCol < 0 OrElse mActiveCol >= Cols Then Return Nothing
                Return mCells(mActiveRow)(mActiveCol)
            End Get
        End Property

        Public Property FixedRows() As Integer = 1
        Public Property FixedCols() As Integer = 1

        ' Appends a row whose cells take the tab-separated parts of the text.
        Public Sub AddItem(ByVal itemText As String, Optional ByVal redraw As Boolean = True)
            Rows += 1
            Dim parts() As String = itemText.Split(ControlChars.Tab)
            For c As Integer = 0 To Math.Min(parts.Length, Cols) - 1
                mCells(Rows - 1)(c).Text = parts(c)
            Next
        End Sub

        Public Sub InsertRow(ByVal index As Integer, ByVal count As Integer)
            For i As Integer = 1 To count
                Dim line As New List(Of Cell)
                For c As Integer = 0 To Cols - 1
                    line.Add(New Cell(Me, index, c))
                Next
                mCells.Insert(index, line)
                mRows.Insert(index, New Row(Me))
            Next
            Renumber()
            LayoutChanged()
        End Sub

        Private Sub Renumber()
            For r As Integer = 0 To mCells.Count - 1
                For Each c As Cell In mCells(r)
                    c.Row = r
                Next
            Next
        End Sub

        Friend Sub Changed()
            If mAutoRedraw Then Invalidate()
        End Sub

        Friend Sub LayoutChanged()
            mColX = Nothing
            mRowY = Nothing
            If mAutoRedraw Then
                AutoScrollMinSize = New Size(If(ScrollBars And ScrollBarsEnum.Horizontal, ColLeft(Cols), 0), If(ScrollBars And ScrollBarsEnum.Vertical, RowTop(Rows), 0))
                Invalidate()
            End If
        End Sub

        Friend Sub ResetCell(ByVal r As Integer, ByVal c As Integer)
            mCells(r)(c) = New Cell(Me, r, c)
        End Sub

        ' Running sums of the visible widths and heights, rebuilt after a layout change.
        Private mColX(), mRowY() As Integer

        Private Shared Function Edges(ByVal sizes As IEnumerable(Of Integer)) As Integer()
            Dim list As New List(Of Integer) From {0}
            For Each size As Integer In sizes
                list.Add(list(list.Count - 1) + size)
            Next
            Return list.ToArray
        End Function

        Friend Function ColLeft(ByVal col As Integer) As Integer
            If mColX Is Nothing Then mColX = Edges(mCols.Select(Function(c) If(c.Visible, CInt(c.Width), 0)))
            Return mColX(Math.Min(col, Cols))
        End Function

        Friend Function RowTop(ByVal row As Integer) As Integer
            If mRowY Is Nothing Then mRowY = Edges(mRows.Select(Function(r) If(r.Visible, CInt(r.Height), 0)))
            Return mRowY(Math.Min(row, Rows))
        End Function

        ' The cell's area in client coordinates; a merged cell covers its whole merge.
        Friend Function CellBounds(ByVal c As Cell) As Rectangle
            Dim m As Range = If(c.MergeArea, New Range(Me, c.Row, c.Col, c.Row, c.Col))
            Dim x As Integer = ColLeft(m.FirstCol), y As Integer = RowTop(m.FirstRow)
            Return New Rectangle(x + AutoScrollPosition.X, y + AutoScrollPosition.Y, ColLeft(m.LastCol + 1) - x, RowTop(m.LastRow + 1) - y)
        End Function

        ' The cell under a client point (the first cell of a merge), or Nothing.
        Public Function HitTest(ByVal x As Integer, ByVal y As Integer) As Cell
            x -= AutoScrollPosition.X
            y -= AutoScrollPosition.Y
            Dim r As Integer = -1, c As Integer = -1
            For i As Integer = 0 To Rows - 1
                If y >= RowTop(i) AndAlso y < RowTop(i + 1) Then r = i : Exit For
            Next
            For i As Integer = 0 To Cols - 1
                If x >= ColLeft(i) AndAlso x < ColLeft(i + 1) Then c = i : Exit For
            Next
            If r < 0 OrElse c < 0 Then Return Nothing
            Dim hit As Cell = mCells(r)(c)
            If hit.MergeArea IsNot Nothing Then hit = mCells(hit.MergeArea.FirstRow)(hit.MergeArea.FirstCol)
            Return hit
        End Function

        Public Sub Redraw()
            LayoutChanged()
        End Sub

        Public Function CellFromPoint(ByVal x As Integer, ByVal y As Integer) As Cell
            Return HitTest(x, y)
        End Function
#End Region

#Region "Appearance"
        Public Property AutoRedraw() As Boolean
            Get
                Return mAutoRedraw
            End Get
            Set(ByVal value As Boolean)
                mAutoRedraw = value
                LayoutChanged()
            End Set
        End Property

        Public Property Locked() As Boolean
        Public Property GridColor() As Color = Color.Silver
        Public Property BackColor1() As Color = Color.White
        Public Property BackColorFixed() As Color = SystemColors.Control
        Public Property BackColorFixedSel() As Color = SystemColors.ControlDark
        Public Property BackColorBkg() As Color = SystemColors.AppWorkspace
        Public Property CellBorderColorFixed() As Color = Color.Gray
        Public Property CellBorderColor() As Color = Color.Silver
        Public Property BorderColor() As Color = Color.Gray
        Public Property SelectionBorderColor() As Color = Color.Black
        Public Property SelectionMode() As SelectionModeEnum
        Public Property AllowUserResizing() As ResizeEnum
        Public Property AllowUserReorderColumn() As Boolean
        Public Property AllowUserSort() As Boolean
        Private mScrollBars As ScrollBarsEnum = ScrollBarsEnum.Both
        Public Property ScrollBars() As ScrollBarsEnum
            Get
                Return mScrollBars
            End Get
            Set(ByVal value As ScrollBarsEnum)
                mScrollBars = value
                LayoutChanged()
            End Set
        End Property
        Public Property MultiSelect() As Boolean = True
        Public Property CheckedImage() As Bitmap
        Public Property UncheckedImage() As Bitmap
        Public Property NullText() As String = ""
        Public Property FrozenRows() As Integer
        Public Property FrozenCols() As Integer
        Public Property BoldFixedCell() As Boolean = True
        Public Property ReadonlyFocusRect() As FocusRectEnum
        Public Property DisplayFocusRect() As Boolean = True
        Public Property ExtendLastCol() As Boolean
        Public Property EnterKeyMoveTo() As MoveToEnum
        Public Property DrawMode() As DrawModeEnum
        Public Property StartRowNumber() As Integer = 1
        Private mDefaultRowHeight As Short = 18
        Public Property DefaultRowHeight() As Short
            Get
                Return mDefaultRowHeight
            End Get
            Set(ByVal value As Short)
                mDefaultRowHeight = value
                For Each r As Row In mRows
                    r.Height = value
                Next
            End Set
        End Property
        Public Property LockButton() As Boolean
        Public Shadows Property BorderStyle() As BorderStyleEnum = BorderStyleEnum.FixedSingle
#End Region

#Region "Parts"
        Public ReadOnly Property Images() As New ImageCollection
        Public ReadOnly Property PageSetup() As New PageSetup
        Public ReadOnly Property ReportTitles() As New List(Of ReportTitle)
        Public Property DefaultFont() As Font
            Get
                Return Font
            End Get
            Set(ByVal value As Font)
                Font = value
            End Set
        End Property

        ' The drop-down list that combo cells of a column use; ComboBox(0) serves the cells
        ' whose own CellType is ComboBox.
        Public Function ComboBox(ByVal col As Integer) As GridCombo
            If Not mCombos.ContainsKey(col) Then mCombos(col) = New GridCombo
            Return mCombos(col)
        End Function

        Public Sub AddChart(ByVal row As Integer, ByVal col As Integer)
            mCharts((row, col)) = New Chart
        End Sub

        Public Function Chart(ByVal row As Integer, ByVal col As Integer) As Chart
            Return mCharts((row, col))
        End Function

        ' Fills the grid from a DataTable or DataView: row 0 takes the column names, column 0
        ' stays free.
        Public Sub SetDataBinding(ByVal source As Object)
            Dim view As DataView = If(TryCast(source, DataView), CType(source, DataTable).DefaultView)
            mAutoRedraw = False
            Rows = view.Count + 1
            Cols = view.Table.Columns.Count + 1
            For c As Integer = 0 To view.Table.Columns.Count - 1
                mCells(0)(c + 1).Text = view.Table.Columns(c).ColumnName
                For r As Integer = 0 To view.Count - 1
                    mCells(r + 1)(c + 1).Text = Convert.ToString(view(r)(c))
                Next
            Next
            AutoRedraw = True
        End Sub

        ' Nothing unbinds the grid, which keeps its cells.
        Public Property DataSource() As Object

        ' Writes the visible cells as an HTML table (Excel opens the same file).
        Public Sub ExportToHTML(ByVal path As String)
            Dim sb As New System.Text.StringBuilder("<html><body><table border=""1"">")
            For r As Integer = 0 To Rows - 1
                If Not mRows(r).Visible Then Continue For
                sb.Append("<tr>")
                For c As Integer = 0 To Cols - 1
                    If mCols(c).Visible Then sb.Append("<td>").Append(System.Net.WebUtility.HtmlEncode(mCells(r)(c).Text)).Append("</td>")
                Next
                sb.AppendLine("</tr>")
            Next
            sb.Append("</table></body></html>")
            IO.File.WriteAllText(path, sb.ToString)
        End Sub

        ''' <summary>
        ''' Both option arguments are ignored here, and the file written is the same HTML table that
        ''' ExportToHTML makes, whereas the library's Excel export writes a spreadsheet workbook and
        ''' uses these options to decide what it includes.
        ''' </summary>
        Public Sub ExportToExcel(ByVal path As String, Optional ByVal withFormat As Boolean = True, Optional ByVal withFixed As Boolean = True)
            ExportToHTML(path)
        End Sub

        ' Writes rows of cells as XML elements.
        Public Sub ExportToXML(ByVal path As String)
            Dim doc As New Xml.Linq.XElement("Grid")
            For r As Integer = 0 To Rows - 1
                Dim row As New Xml.Linq.XElement("Row", New Xml.Linq.XAttribute("Index", r))
                For c As Integer = 0 To Cols - 1
                    row.Add(New Xml.Linq.XElement("Cell", New Xml.Linq.XAttribute("Col", c), mCells(r)(c).Text))
                Next
                doc.Add(row)
            Next
            doc.Save(path)
        End Sub

        ' Printing and PDF output are a renderer's work: a plain stand-in that prints nothing.
        Public Function ExportToPDF(ByVal path As String) As Boolean
            ' No file is created at the given path, so a caller that tests the result always takes
            ' its failure branch; the library's export would produce a PDF document of the grid.
            Return False
        End Function

        ''' <summary>
        ''' The empty body sends nothing to a printer and shows no dialog, whereas the library's
        ''' Print outputs the grid using its page setup and report titles.
        ''' </summary>
        Public Sub Print()
        End Sub

        ''' <summary>
        ''' Nothing is shown here, whereas the library's AboutBox opens a dialog about the
        ''' component.
        ''' </summary>
        Public Sub AboutBox()
        End Sub
#End Region

#Region "Painting"
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColorBkg)
            For r As Integer = 0 To Rows - 1
                If RowTop(r) + AutoScrollPosition.Y > e.ClipRectangle.Bottom Then Exit For
                If Not mRows(r).Visible Then Continue For
                For c As Integer = 0 To Cols - 1
                    If Not mCols(c).Visible Then Continue For
                    Dim cl As Cell = mCells(r)(c)
                    If cl.MergeArea IsNot Nothing AndAlso (cl.MergeArea.FirstRow <> r OrElse cl.MergeArea.FirstCol <> c) Then Continue For
                    Dim b As Rectangle = CellBounds(cl)
                    If b.Width <= 0 OrElse b.Height <= 0 OrElse Not b.IntersectsWith(e.ClipRectangle) Then Continue For
                    DrawCell(g, cl, b)
                Next
            Next
        End Sub

        Private Sub DrawCell(ByVal g As Graphics, ByVal cl As Cell, ByVal b As Rectangle)
            Dim fixedCell As Boolean = cl.Row < FixedRows OrElse cl.Col < FixedCols
            Dim selected As Boolean = Not fixedCell AndAlso cl.Row = mActiveRow AndAlso (cl.Col = mActiveCol OrElse SelectionMode = SelectionModeEnum.ByRow)
            Dim back As Color = If(fixedCell, BackColorFixed, If(cl.BackColor.IsEmpty, BackColor1, cl.BackColor))
            If selected AndAlso cl.BackColor.IsEmpty Then back = SystemColors.Highlight
            Using br As New SolidBrush(back)
                g.FillRectangle(br, b)
            End Using
            If DrawMode <> DrawModeEnum.Normal Then
                Dim od As New OwnerDrawCellEventArgs(cl.Row, cl.Col, g, b)
                RaiseEvent OwnerDrawCell(Me, od)
                If od.Handled Then Return
            End If
            Dim txt As String = cl.Text
            Dim gt As New GetCellTextEventArgs(cl.Row, cl.Col, txt)
            RaiseEvent GetCellText(Me, gt)
            If gt.Changed Then txt = gt.Text
            If cl.ImageKey <> "" AndAlso Images.Contains(cl.ImageKey) Then g.DrawImage(Images(cl.ImageKey), b.X + 1, b.Y + (b.Height - Images(cl.ImageKey).Height) \ 2)
            If cl.CellType = CellTypeEnum.CheckBox Then
                ControlPaint.DrawCheckBox(g, b.X + (b.Width - 13) \ 2, b.Y + (b.Height - 13) \ 2, 13, 13, If(CBool(cl.Value), ButtonState.Checked, ButtonState.Normal))
            Else
                Dim fore As Color = If(selected AndAlso cl.ForeColor.IsEmpty, SystemColors.HighlightText, If(cl.ForeColor.IsEmpty, ForeColor, cl.ForeColor))
                Dim flags As TextFormatFlags = AlignFlags(cl.Alignment) Or If(cl.WrapText, TextFormatFlags.WordBreak, TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis)
                Dim f As Font = cl.Font
                If fixedCell AndAlso BoldFixedCell AndAlso Not f.Bold Then f = New Font(f, FontStyle.Bold)
                TextRenderer.DrawText(g, txt, f, Rectangle.Inflate(b, -2, 0), fore, flags)
            End If
            Using p As New Pen(If(fixedCell, CellBorderColorFixed, GridColor))
                g.DrawLine(p, b.Right - 1, b.Top, b.Right - 1, b.Bottom - 1)
                g.DrawLine(p, b.Left, b.Bottom - 1, b.Right - 1, b.Bottom - 1)
            End Using
            If selected AndAlso cl.Col = mActiveCol AndAlso DisplayFocusRect AndAlso Focused AndAlso Not (Locked AndAlso ReadonlyFocusRect = FocusRectEnum.None) Then ControlPaint.DrawFocusRectangle(g, b)
        End Sub

        Private Shared Function AlignFlags(ByVal a As AlignmentEnum) As TextFormatFlags
            Dim f As TextFormatFlags
            Select Case CInt(a) \ 4
                Case 2 : f = TextFormatFlags.HorizontalCenter
                Case 3 : f = TextFormatFlags.Right
            End Select
            Select Case CInt(a) Mod 4
                Case 1 : f = f Or TextFormatFlags.Top
                Case 3 : f = f Or TextFormatFlags.Bottom
                Case Else : f = f Or TextFormatFlags.VerticalCenter
            End Select
            Return f
        End Function
#End Region

#Region "Mouse and keys"
        ' Moves the active cell, raising LeaveCell (which may cancel), EnterRow and RowColChange.
        Friend Function MoveTo(ByVal row As Integer, ByVal col As Integer) As Boolean
            If row = mActiveRow AndAlso col = mActiveCol Then Return True
            CommitEdit()
            Dim lc As New LeaveCellEventArgs(mActiveRow, mActiveCol, row, col)
            RaiseEvent LeaveCell(Me, lc)
            If lc.Cancel Then Return False
            Dim rowChanged As Boolean = row <> mActiveRow
            mActiveRow = row
            mActiveCol = col
            If rowChanged Then RaiseEvent EnterRow(Me, New EnterRowEventArgs(row))
            RaiseEvent RowColChange(Me, New RowColChangeEventArgs(row, col))
            Invalidate()
            Return True
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Focus()
            Dim hit As Cell = HitTest(e.X, e.Y)
            If hit IsNot Nothing AndAlso hit.Row >= FixedRows AndAlso hit.Col >= FixedCols Then
                If MoveTo(hit.Row, hit.Col) AndAlso e.Button = MouseButtons.Left AndAlso Not IsLocked(hit) Then
                    If hit.CellType = CellTypeEnum.CheckBox Then
                        SetByUser(hit, If(CBool(hit.Value), "0", "1"))
                    ElseIf hit.CellType = CellTypeEnum.ComboBox Then
                        BeginCombo(hit)
                    ElseIf hit.CellType = CellTypeEnum.Button Then
                        RaiseEvent ButtonClick(Me, New ButtonClickEventArgs(hit.Row, hit.Col))
                    ElseIf hit.CellType = CellTypeEnum.HyperLink Then
                        ' The handler may change the link; an empty one opens nothing.
                        Dim hl As New HyperLinkClickEventArgs(hit.Row, hit.Col, hit.Text)
                        RaiseEvent HyperLinkClick(Me, hl)
                        If hl.URL <> "" Then Process.Start(hl.URL)
                    End If
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            Dim a As Cell = ActiveCell
            If a IsNot Nothing AndAlso Not IsLocked(a) AndAlso a.CellType = CellTypeEnum.TextBox Then BeginEdit(a.Text)
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Enter
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            Select Case e.KeyCode
                Case Keys.Up : If mActiveRow > FixedRows Then MoveTo(mActiveRow - 1, mActiveCol)
                Case Keys.Down, Keys.Enter : If mActiveRow < Rows - 1 Then MoveTo(mActiveRow + 1, mActiveCol)
                Case Keys.Left : If mActiveCol > FixedCols Then MoveTo(mActiveRow, mActiveCol - 1)
                Case Keys.Right : If mActiveCol < Cols - 1 Then MoveTo(mActiveRow, mActiveCol + 1)
                Case Keys.F2 : If ActiveCell IsNot Nothing AndAlso Not IsLocked(ActiveCell) Then BeginEdit(ActiveCell.Text)
            End Select
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) Then Return
            Dim a As Cell = ActiveCell
            If mEditor IsNot Nothing AndAlso mEditor.Visible Then
                mEditor.SelectedText = e.KeyChar
            ElseIf a IsNot Nothing AndAlso Not IsLocked(a) AndAlso a.CellType = CellTypeEnum.TextBox Then
                BeginEdit(e.KeyChar.ToString)
            End If
        End Sub

        Private Function IsLocked(ByVal c As Cell) As Boolean
            Return Locked OrElse c.Locked OrElse mCols(c.Col).Locked OrElse c.Row < FixedRows OrElse c.Col < FixedCols
        End Function
#End Region

#Region "Editing"
        Private Sub BeginEdit(ByVal start As String)
            If mEditor Is Nothing Then
                mEditor = New TextBox With {.BorderStyle = Windows.Forms.BorderStyle.None, .Visible = False}
                AddHandler mEditor.KeyDown, AddressOf EditorKeyDown
                AddHandler mEditor.KeyPress, AddressOf EditorKeyPress
                AddHandler mEditor.Leave, Sub() CommitEdit()
                Controls.Add(mEditor)
            End If
            Dim b As Rectangle = CellBounds(ActiveCell)
            mEditor.SetBounds(b.X + 1, b.Y + 1, b.Width - 2, b.Height - 2)
            mEditor.Font = ActiveCell.Font
            mEditor.Text = start
            mEditor.Tag = ActiveCell
            mEditor.Visible = True
            mEditor.Focus()
            mEditor.SelectionStart = mEditor.Text.Length
        End Sub

        ' A combo cell's list is ComboBox(0): it is emptied, ComboDropDown fills it, and the
        ' pick becomes the cell's text.
        Private Sub BeginCombo(ByVal c As Cell)
            Dim list As GridCombo = ComboBox(0)
            list.Items.Clear()
            RaiseEvent ComboDropDown(Me, New ComboDropDownEventArgs(c.Row, c.Col))
            Dim box As New Windows.Forms.ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Bounds = CellBounds(c), .Font = If(list.DropDownFont, c.Font)}
            If list.DropDownWidth > 0 Then box.DropDownWidth = list.DropDownWidth
            box.Items.AddRange(list.Items.ToArray)
            box.SelectedItem = c.Text
            AddHandler box.SelectionChangeCommitted, Sub() SetByUser(c, box.Text)
            AddHandler box.DropDownClosed, Sub() BeginInvoke(New MethodInvoker(Sub() box.Dispose()))
            Controls.Add(box)
            box.Focus()
            box.DroppedDown = True
        End Sub

        ' The grid's own KeyPress handlers see the editor's keys too, as they filter input.
        Private Sub EditorKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
        End Sub

        Private Sub EditorKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                CommitEdit()
                Focus()
                e.Handled = True
            ElseIf e.KeyCode = Keys.Escape Then
                mEditor.Tag = Nothing
                mEditor.Visible = False
                Focus()
            End If
        End Sub

        Private Sub CommitEdit()
            If mEditor Is Nothing OrElse Not mEditor.Visible Then Return
            Dim c As Cell = TryCast(mEditor.Tag, Cell)
            mEditor.Tag = Nothing
            mEditor.Visible = False
            If c IsNot Nothing Then SetByUser(c, mEditor.Text)
        End Sub

        ' A user's change, which CellChanging may cancel.
        Private Sub SetByUser(ByVal c As Cell, ByVal text As String)
            Dim ce As New CellChangingEventArgs(c.Row, c.Col)
            RaiseEvent CellChanging(Me, ce)
            If ce.Cancel Then Return
            c.Text = text
        End Sub
#End Region

    End Class

End Namespace
