' Stand-in replacement of the FlexCell grid: the grid's image list, combo list, page set-up,
' report titles and chart settings.
Namespace FlexCell

    Public Class ImageCollection
        Private ReadOnly mImages As New Dictionary(Of String, Image)

        ' Keeps a copy, so the caller may dispose its image.
        Public Sub Add(ByVal img As Image, ByVal key As String)
            mImages(key) = New Bitmap(img)
        End Sub

        Friend Function Contains(ByVal key As String) As Boolean
            Return mImages.ContainsKey(key)
        End Function

        Default Friend ReadOnly Property Item(ByVal key As String) As Image
            Get
                Return mImages(key)
            End Get
        End Property
    End Class

    Public Class GridCombo
        Public ReadOnly Property Items() As New List(Of Object)
        Public Property DropDownWidth() As Integer
        Public Property DropDownFont() As Font
        ' A locked list takes no typed text, only picks.
        Public Property Locked() As Boolean
    End Class

    Public Class PageSetup
        Public Property TopMargin() As Single
        Public Property BottomMargin() As Single
        Public Property LeftMargin() As Single
        Public Property RightMargin() As Single
        Public Property LeftFooter() As String
        Public Property LeftFooterFont() As Font
        Public Property PrintFixedColumn() As Boolean
        Public Property PrintFixedRow() As Boolean
        Public Property PrintGridLines() As Boolean
        Public Property BlackAndWhite() As Boolean
        Public Property DocumentName() As String
        Public Property Zoom() As Single
        Public Property Landscape() As Boolean
        Public Property PrinterName() As String
        Public Property PaperSize() As Drawing.Printing.PaperSize
        Public Property PrintRows() As Integer
        Public Property CenterHorizontally() As Boolean
    End Class

    Public Class ReportTitle
        Public Sub New(ByVal text As String, ByVal font As Font, ByVal align As HorizontalAlignment, ByVal color As Color, ByVal printOnAllPages As Boolean, Optional ByVal spacing As Integer = 0)
            Me.Text = text
            Me.Font = font
            Me.Alignment = align
            Me.Color = color
        End Sub
        Public Property Text() As String
        Public Property Font() As Font
        Public Property Alignment() As HorizontalAlignment
        Public Property Color() As Color
        Public Property AlignTo() As AlignToEnum
    End Class

    ' A chart is a renderer's work: a plain stand-in that keeps its settings and draws nothing.
    Public Class Chart
        Public Enum ChartTypeEnum
            flcColumnClustered = 0
            flc3DClusteredBar = 1
        End Enum
        Public Enum PlotTypeEnum
            flcColumns = 0
            flcRows = 1
        End Enum
        Public Property ChartType() As ChartTypeEnum
        Public Property PlotBy() As PlotTypeEnum
        Public Property DisplayDataLabels() As Boolean
        Public Property DisplayGridLines() As Boolean
        Public Property XAxisLabelAngle() As Integer
        Public Property WallColor() As Color
        Public Property HideDecimalAxisLabel() As Boolean
        Public Property LineWidth() As Integer
        Public Property DisplayAxes() As Boolean
        ''' <summary>
        ''' The cell range is dropped in this stub, while FlexCell's chart takes its series from the
        ''' cells between the two given corners.
        ''' </summary>
        Public Sub SetDataSource(ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
        End Sub
        Public Sub SetSeriesColor(ByVal series As Integer, ByVal c As Color)
        End Sub
    End Class

End Namespace
