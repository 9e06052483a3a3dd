Imports System.Windows.Forms 
Imports System.Drawing

Public Class PEDContentPanel
	Inherits System.Windows.Forms.Panel

	Public Sub New()
		' Scroll bars then appear once child controls extend past the visible area.
		Me.AutoScroll = True
	End Sub

    Public Property VScrollbarVisible() As Boolean
        Get
            Return Me.VScroll
        End Get
        Set(ByVal Value As Boolean)
            Me.VScroll = Value
        End Set
    End Property


    Public Property HScrollbarVisible() As Boolean
        Get
            Return Me.HScroll
        End Get
        Set(ByVal Value As Boolean)
            Me.HScroll = Value
        End Set
    End Property

    Public Sub ScrollDelta(ByVal deltaX As Integer, ByVal deltaY As Integer)
        Dim newPosition As Point
        ' AutoScrollPosition is read as negative offsets but must be set as positive ones
        newPosition = New Point(-Me.AutoScrollPosition.X, -Me.AutoScrollPosition.Y)
        ' Deltas are pixels added to the current offset, so a positive deltaX scrolls right and a
        ' positive deltaY scrolls down.
        newPosition.X += deltaX
        newPosition.Y += deltaY
        Me.AutoScrollPosition = newPosition
    End Sub

    ' Mono's own ScrollControlIntoView counts the place of a control inside a child twice and
    ' scrolls past the end. Like Windows, this scrolls only as far as needed to show the control;
    ' its place is taken from its parent, since a control of no size has no window to ask.
    Public Shadows Sub ScrollControlIntoView(ByVal activeControl As Control)
        Dim r As Rectangle = RectangleToClient(activeControl.Parent.RectangleToScreen(activeControl.Bounds))
        Dim dx As Integer = Math.Max(0, r.Right - ClientSize.Width)
        Dim dy As Integer = Math.Max(0, r.Bottom - ClientSize.Height)
        dx = Math.Min(dx, r.Left)
        dy = Math.Min(dy, r.Top)
        If dx <> 0 OrElse dy <> 0 Then ScrollDelta(dx, dy)
    End Sub


End Class
