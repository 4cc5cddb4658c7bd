' Shared control of 006 and 008, written from their callers: a button with a glass shine over
' its back colour, or plain in its back colour when SolidBackground is set.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace Global.ZALDETIA.Libraries

    ''' <summary>
    ''' Button that keeps the Windows Forms flat button and paints two optional layers over it.
    ''' Setting CornerRadius, or resizing, rebuilds the clipping Region from the current size.
    ''' </summary>
    Public Class GlassButton
        Inherits Button

        Private mblnSolidBackground As Boolean
        ''' <summary>
        ''' Transparent has alpha 0, so OnPaint draws no inner border until a visible colour is
        ''' assigned.
        ''' </summary>
        Private mclrInnerBorderColor As System.Drawing.Color = System.Drawing.Color.Transparent
        Private mintCornerRadius As Integer

        Public Sub New()
            ' Flat style with a zero border leaves the inner border from OnPaint as the only
            ' outline.
            FlatStyle = FlatStyle.Flat
            FlatAppearance.BorderSize = 0
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            ' Adding itself to the designer container ties its disposal to that container.
            container.Add(Me)
        End Sub

        Public Property SolidBackground() As Boolean
            Get
                Return mblnSolidBackground
            End Get
            Set(ByVal value As Boolean)
                mblnSolidBackground = value
                Invalidate()
            End Set
        End Property

        Public Property InnerBorderColor() As System.Drawing.Color
            Get
                Return mclrInnerBorderColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                mclrInnerBorderColor = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Rounds the button's corners; 0 keeps them square.
        ''' </summary>
        Public Property CornerRadius() As Integer
            Get
                Return mintCornerRadius
            End Get
            Set(ByVal value As Integer)
                mintCornerRadius = value
                ' The region depends on both radius and size, so it is rebuilt here and again in
                ' OnSizeChanged.
                setRoundRegion()
            End Set
        End Property

        Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
            MyBase.OnSizeChanged(e)
            setRoundRegion()
        End Sub

        Private Sub setRoundRegion()
            If mintCornerRadius <= 0 OrElse Width <= 0 OrElse Height <= 0 Then
                ' A radius of zero or less, or an empty control, clears the region and the button
                ' clips as a plain rectangle.
                Region = Nothing
                Return
            End If
            ' d is the corner diameter, e.g. radius 6 on an 80 x 24 button gives 12 x 12 arcs at
            ' (0,0), (68,0), (68,12) and (0,12).
            Dim d As Integer = mintCornerRadius * 2
            Using path As New GraphicsPath
                ' Arcs run clockwise from the top-left corner (180°), and CloseFigure joins the
                ' bottom-left arc back to the first one.
                path.AddArc(0, 0, d, d, 180, 90)
                path.AddArc(Width - d, 0, d, d, 270, 90)
                path.AddArc(Width - d, Height - d, d, d, 0, 90)
                path.AddArc(0, Height - d, d, d, 90, 90)
                path.CloseFigure()
                Region = New Region(path)
            End Using
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            ' The base button paints first, so the shine and border land on top of its face.
            MyBase.OnPaint(e)
            ' Height above 1 keeps the shine rectangle (Height \ 2) at least one pixel tall.
            If Not mblnSolidBackground AndAlso Height > 1 Then
                ' The shine fades from the top edge to the middle.
                Dim rctShine As New Rectangle(0, 0, Width, Height \ 2)
                ' The brush is one pixel taller than the filled area, which stops the gradient
                ' from wrapping back to its start colour on the last row, fading from alpha 140 to
                ' 20.
                Using brush As New LinearGradientBrush(New Rectangle(0, 0, Width, rctShine.Height + 1), _
                        System.Drawing.Color.FromArgb(140, System.Drawing.Color.White), System.Drawing.Color.FromArgb(20, System.Drawing.Color.White), LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(brush, rctShine)
                End Using
            End If
            If mclrInnerBorderColor.A > 0 Then
                Using pen As New Pen(mclrInnerBorderColor)
                    ' DrawRectangle covers width + 1 pixels, so (1,1) with Width - 3 keeps the
                    ' outline one pixel inside each edge: on 80 x 24 it spans x 1 to 78 and y 1 to
                    ' 22.
                    e.Graphics.DrawRectangle(pen, 1, 1, Width - 3, Height - 3)
                End Using
            End If
        End Sub

    End Class

End Namespace
