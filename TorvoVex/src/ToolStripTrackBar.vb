Imports System.Windows.Forms
Imports System.Drawing

Public Class ToolStripTrackBar
    Inherits ToolStripControlHost

    Sub New()
        MyBase.New(New TrackBar())
        ' The range is 1 to 60 with a tick every 10.
        Me.TrackBarControl.TickFrequency = 10
        Me.TrackBarControl.Maximum = 60
        Me.TrackBarControl.Minimum = 1
        Me.TrackBarControl.BackColor = Color.FromKnownColor(KnownColor.ControlDark)
    End Sub

    ' Add new properties and accessors to the class.
    Public ReadOnly Property TrackBarControl() As TrackBar
        Get
            Return CType(Me.Control, TrackBar)
        End Get
    End Property

    Public Property Value() As Single
        Get
            ' Always an integer, widened to Single.
            Return Me.TrackBarControl.Value
        End Get
        Set(ByVal val As Single)
            ' CInt rounds half to even, so 2.5 gives 2. Values outside 1 to 60 are rejected by the
            ' TrackBar.
            Me.TrackBarControl.Value = CInt(val)
        End Set
    End Property

    Protected Overrides Sub OnSubscribeControlEvents(ByVal c As Control)
        ' Unsubscribe mirrors this, so the handler is attached once per hosted control.
        MyBase.OnSubscribeControlEvents(c)

        ' Cast the control to a TrackBar control.
        Dim trackBar As TrackBar = CType(c, TrackBar)

        ' Add event handler.
        AddHandler trackBar.Scroll, AddressOf Me.HandleScroll
    End Sub

    Protected Overrides Sub OnUnsubscribeControlEvents(ByVal c As Control)
        MyBase.OnUnsubscribeControlEvents(c)

        ' Cast the control to a TrackBar control.
        Dim trackBar As TrackBar = CType(c, TrackBar)

        ' Remove event handler.
        RemoveHandler trackBar.Scroll, AddressOf Me.HandleScroll
    End Sub
    ' Declare a Scroll event.
    Public Event Scroll As EventHandler

    ' Handle the hosted TrackBar's Scroll event
    ' and forward it as this item's Scroll event.
    Private Sub HandleScroll(ByVal sender As Object, ByVal e As EventArgs)
        ' Raised with this item as sender, not the hosted TrackBar.
        RaiseEvent Scroll(Me, e)
    End Sub
End Class
