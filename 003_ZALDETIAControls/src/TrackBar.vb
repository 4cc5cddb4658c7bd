' Puts a Track control on a ToolStrip or StatusStrip by hosting it as a tool strip item. Each
' property reads or writes the hosted Track directly, so the item keeps no slider state of its
' own. The Track's ValueChanged event reaches this item's subscribers through a handler that is
' attached when the host subscribes to its control's events and detached when it unsubscribes.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

<ToolStripItemDesignerAvailability(ToolStripItemDesignerAvailability.ToolStrip _
 Or ToolStripItemDesignerAvailability.StatusStrip)> _
<DefaultEvent("ValueChanged")> _
Public Class TrackBar
    Inherits ToolStripContainer

    Public Event ValueChanged(ByVal Sender As Track, ByVal e As Track.SliderEventArgs)

    Public Sub New()
        ' The host's Control is set here and nowhere else, so every TryCast to Track below finds
        ' this instance.
        MyBase.New(New Track())
    End Sub

    <Category("Control")> _
      Public ReadOnly Property Tracker() As Track
        Get
            Return TryCast(Control, Track)
        End Get
    End Property

    ''' <summary>
    ''' DefaultValue only guides designer serialization and reset; the actual size comes from the
    ''' Track.
    ''' </summary>
    <DefaultValue(GetType(Size), "140, 16")> _
    <Category("Slider Values")> _
    Public Property TrackerSize() As Size
        Get
            Return TryCast(Control, Track).Size
        End Get
        Set(ByVal value As Size)
            TryCast(Control, Track).Size = value
        End Set
    End Property

    <DefaultValue(1)> _
    <Category("Slider Values")> _
    Public Property Value() As Integer
        Get
            Return TryCast(Control, Track).Value
        End Get
        Set(ByVal value As Integer)
            TryCast(Control, Track).Value = value
        End Set
    End Property

    <Category("Slider Values")> _
    Public Property Maximum() As Integer
        Get
            Return TryCast(Control, Track).Maximum
        End Get
        Set(ByVal value As Integer)
            TryCast(Control, Track).Maximum = value
        End Set
    End Property

    <DefaultValue(1)> _
    <Category("Slider Values")> _
    Public Property Steps() As Integer
        Get
            Return TryCast(Control, Track).Steps
        End Get
        Set(ByVal value As Integer)
            TryCast(Control, Track).Steps = value
        End Set
    End Property

    <Category("Slider Values")> _
    Public Property Minimum() As Integer
        Get
            Return TryCast(Control, Track).Minimum
        End Get
        Set(ByVal value As Integer)
            TryCast(Control, Track).Minimum = value
        End Set
    End Property

    ''' <summary>
    ''' The Track is passed on as the sender, so subscribers receive the slider rather than this
    ''' tool strip item.
    ''' </summary>
    Private Sub OnValueChanged(ByVal Sender As Track, ByVal e As ZALDETIA.Controls.Track.SliderEventArgs)
        RaiseEvent ValueChanged(Sender, e)
    End Sub

    Protected Overrides Sub OnSubscribeControlEvents(ByVal c As System.Windows.Forms.Control)
        ' Odd name, shouldn't it be OnControlEventsSubscribed
        MyBase.OnSubscribeControlEvents(c)
        ' Hook into events you care about
        AddHandler TryCast(Control, Track).ValueChanged, _
        New Track.ValueChangedEventHandler(AddressOf OnValueChanged)
    End Sub

    ''' <summary>
    ''' RemoveHandler with a new delegate still detaches the handler, because VB delegates compare
    ''' equal when their target and method match.
    ''' </summary>
    Protected Overrides Sub OnUnsubscribeControlEvents(ByVal c As System.Windows.Forms.Control)
        ' Odd name, shouldn't it be OnControlEventsUnsubscribed
        MyBase.OnUnsubscribeControlEvents(c)
        ' Unhook events
        RemoveHandler TryCast(Control, Track).ValueChanged, _
        New Track.ValueChangedEventHandler(AddressOf OnValueChanged)
    End Sub
End Class
