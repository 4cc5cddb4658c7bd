' Slider control whose every input path, including the Minimum and Maximum setters, mouse press
' and drag through MoveTo, and the arrow keys, ends in the Value setter. That setter is the one
' place that clamps, repaints and raises ValueChanged. Painting maps values to pixels over a track
' inset 4 pixels on each side, with the same formula for the thumb and the ticks, and MoveTo
' inverts it. Steps drives tick spacing, the arrow-key increment and mouse snapping.
Imports System.ComponentModel

''' <summary>
''' The slider that TrackBar hosts: a thumb on a line from Minimum to Maximum, moved by the
''' mouse or by Steps with the arrow keys. Every change of Value raises ValueChanged.
''' </summary>
<ToolboxItem(False)> _
Public Class Track
    Inherits Control

    ''' <summary>
    ''' Carries no data, so handlers read the new position from the sender's Value.
    ''' </summary>
    Public Class SliderEventArgs
        Inherits EventArgs
    End Class

    Public Delegate Sub ValueChangedEventHandler(ByVal sender As Track, ByVal e As SliderEventArgs)
    Public Event ValueChanged As ValueChangedEventHandler

    Private m_minimum As Integer = 0
    Private m_maximum As Integer = 10
    Private m_steps As Integer = 1
    Private m_value As Integer = 1

    Public Sub New()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.Selectable, True)
        Me.Size = New Size(140, 16)
    End Sub

    Public Property Minimum() As Integer
        Get
            Return m_minimum
        End Get
        Set(ByVal value As Integer)
            m_minimum = value
            ' Raising Minimum above Maximum drags Maximum along, so the range is never inverted.
            If m_maximum < value Then m_maximum = value
            ' Re-assigning Value re-clamps it into the new range, e.g. value 1 with Minimum set to
            ' 5 becomes 5 and raises ValueChanged.
            Me.Value = m_value
            Me.Invalidate()
        End Set
    End Property

    Public Property Maximum() As Integer
        Get
            Return m_maximum
        End Get
        Set(ByVal value As Integer)
            m_maximum = value
            If m_minimum > value Then m_minimum = value
            Me.Value = m_value
            Me.Invalidate()
        End Set
    End Property

    Public Property Steps() As Integer
        Get
            Return m_steps
        End Get
        Set(ByVal value As Integer)
            ' Steps is kept at 1 or more, so the tick loop and the snapping division in MoveTo
            ' never see zero or a negative step.
            m_steps = Math.Max(1, value)
        End Set
    End Property

    ''' <summary>
    ''' Kept between Minimum and Maximum.
    ''' </summary>
    Public Property Value() As Integer
        Get
            Return m_value
        End Get
        Set(ByVal value As Integer)
            ' Clamp first, e.g. 15 in a 0 to 10 range becomes 10.
            value = Math.Max(m_minimum, Math.Min(m_maximum, value))
            ' An assignment that clamps to the current value neither repaints nor raises the
            ' event.
            If value <> m_value Then
                m_value = value
                Me.Invalidate()
                RaiseEvent ValueChanged(Me, New SliderEventArgs)
            End If
        End Set
    End Property

    Private Function ThumbX() As Integer
        ' An empty range puts the thumb at the left inset and avoids dividing by zero.
        If m_maximum = m_minimum Then Return 4
        ' With width 140, range 0 to 10 and value 5, this gives 4 + CInt(132 * 5 / 10) = 70.
        Return 4 + CInt((Me.Width - 8) * (m_value - m_minimum) / (m_maximum - m_minimum))
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim y As Integer = Me.Height \ 2
        e.Graphics.DrawLine(SystemPens.ControlDark, 4, y, Me.Width - 4, y)
        ' Ticks start at Minimum, so Maximum gets one only when the range divides by Steps, e.g. 0
        ' to 10 with step 3 gives ticks at 0, 3, 6 and 9.
        For v As Integer = m_minimum To m_maximum Step m_steps
            Dim x As Integer = 4 + If(m_maximum = m_minimum, 0, CInt((Me.Width - 8) * (v - m_minimum) / (m_maximum - m_minimum)))
            e.Graphics.DrawLine(SystemPens.ControlDark, x, y - 2, x, y + 2)
        Next
        ' The thumb is 7 px wide, centred on ThumbX, and 12 px tall, centred on the line.
        Dim thumb As New Rectangle(ThumbX() - 3, y - 6, 7, 12)
        e.Graphics.FillRectangle(SystemBrushes.ControlDarkDark, thumb)
    End Sub

    ''' <summary>
    ''' A press or drag moves the thumb to the nearest step under the pointer.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Taking focus on click sends later arrow keys to this slider.
        Me.Focus()
        If e.Button = MouseButtons.Left Then MoveTo(e.X)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If e.Button = MouseButtons.Left Then MoveTo(e.X)
    End Sub

    Private Sub MoveTo(ByVal x As Integer)
        ' At 8 px or less there is no usable track, and the division below would fail.
        If Me.Width <= 8 Then Exit Sub
        ' Inverse of ThumbX, e.g. width 140, range 0 to 10, x = 70 gives raw 5.
        Dim raw As Double = m_minimum + (x - 4) * (m_maximum - m_minimum) / (Me.Width - 8)
        ' Snaps to the nearest step counted from Minimum, and Math.Round rounds halves to even.
        ' With step 3, raw 5 gives 5 / 3 ≈ 1.67, rounded to 2, so 6. The setter then clamps.
        Me.Value = m_minimum + CInt(Math.Round((raw - m_minimum) / m_steps)) * m_steps
    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        ' Arrows count as input keys, so they reach OnKeyDown instead of moving focus.
        If keyData = Keys.Left Or keyData = Keys.Right Then Return True
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        ' The setter clamps, so Left at Minimum or Right at Maximum changes nothing and raises no
        ' event.
        If e.KeyCode = Keys.Left Then Me.Value -= m_steps
        If e.KeyCode = Keys.Right Then Me.Value += m_steps
    End Sub
End Class
