' Shared control of 006 and 008, written from their callers: a spinning "loading circle" of
' LoopDensity spokes between the inner and outer radius. While it runs, the lit spoke moves on
' every RotationSpeed milliseconds and Running is raised.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace Global.ZALDETIA.Libraries

    ''' <summary>
    ''' Spinner control driven by a private timer, where each tick advances the lit spoke, repaints
    ''' and raises Running.
    ''' </summary>
    Public Class ProgressBar
        Inherits Control

        Public Event Running()

        ''' <summary>
        ''' The timer's Enabled flag is the running state, and its Interval is RotationSpeed, 100 ms
        ''' by default.
        ''' </summary>
        Private WithEvents mtmrRotation As New Timer With {.Interval = 100}
        ''' <summary>
        ''' Index of the brightest spoke, kept in 0 to LoopDensity - 1 by the tick handler.
        ''' </summary>
        Private mintLeadSpoke As Integer
        Private mclrColor As System.Drawing.Color = System.Drawing.Color.DarkGray

        ''' <summary>
        ''' The radius, density and thickness setters do not invalidate, so new values show on the
        ''' next paint, which is at the next tick while running.
        ''' </summary>
        Public Property InnerCircleRadius As Integer = 8
        Public Property OuterCircleRadius As Integer = 10
        Public Property LoopDensity As Integer = 10
        Public Property LoopLineThickness As Integer = 4

        Public Sub New()
            ' User painting with double buffering avoids flicker on every tick, and a transparent
            ' BackColor is allowed.
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            container.Add(Me)
        End Sub

        Public Property Color() As System.Drawing.Color
            Get
                Return mclrColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                mclrColor = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Milliseconds between two steps of the circle.
        ''' </summary>
        Public Property RotationSpeed() As Integer
            Get
                Return mtmrRotation.Interval
            End Get
            Set(ByVal value As Integer)
                mtmrRotation.Interval = value
            End Set
        End Property

        Public Property isRunning() As Boolean
            Get
                ' Run and Stop only set this, so starting and stopping are just timer enable and
                ' disable.
                Return mtmrRotation.Enabled
            End Get
            Set(ByVal value As Boolean)
                mtmrRotation.Enabled = value
            End Set
        End Property

        Public Sub Run()
            isRunning = True
        End Sub

        Public Sub [Stop]()
            isRunning = False
        End Sub

        Private Sub mtmrRotation_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mtmrRotation.Tick
            ' Guarded so a density of zero never reaches Mod, e.g. with density 10 the lead goes 9
            ' then 0.
            If LoopDensity > 0 Then mintLeadSpoke = (mintLeadSpoke + 1) Mod LoopDensity
            Invalidate()
            ' Invalidate only queues the repaint, so handlers of Running run before the new frame
            ' is drawn.
            RaiseEvent Running()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            ' No spokes are drawn for a density of zero or less, which also keeps the divisions
            ' below from dividing by zero.
            If LoopDensity <= 0 Then Return
            Dim pntCenter As New PointF(Width / 2.0F, Height / 2.0F)
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            For intSpoke As Integer = 0 To LoopDensity - 1
                ' Spokes behind the lit one fade out, so the light seems to run round.
                Dim intAge As Integer = (mintLeadSpoke - intSpoke + LoopDensity) Mod LoopDensity
                ' Multiplication runs before integer division, so with density 10 an age of 9
                ' gives 255 - 2070 \ 10 = 48. The alpha stays above 25 for any density.
                Dim intAlpha As Integer = 255 - intAge * 230 \ LoopDensity
                ' Spokes are evenly spaced from 3 o'clock. Screen y grows downward, so rising
                ' angles and the rising lead index turn the light clockwise.
                Dim dblAngle As Double = 2 * Math.PI * intSpoke / LoopDensity
                Dim sngCos As Single = CSng(Math.Cos(dblAngle)), sngSin As Single = CSng(Math.Sin(dblAngle))
                Using pen As New Pen(System.Drawing.Color.FromArgb(intAlpha, mclrColor), LoopLineThickness)
                    pen.StartCap = LineCap.Round
                    pen.EndCap = LineCap.Round
                    ' Each spoke runs along its angle from the inner radius out to the outer
                    ' radius around the control's centre.
                    e.Graphics.DrawLine(pen, pntCenter.X + InnerCircleRadius * sngCos, pntCenter.Y + InnerCircleRadius * sngSin, _
                                        pntCenter.X + OuterCircleRadius * sngCos, pntCenter.Y + OuterCircleRadius * sngSin)
                End Using
            Next
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' The timer is released only on an explicit Dispose, not during finalization.
            If disposing Then mtmrRotation.Dispose()
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
