Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel

Partial Public Class OverviewControl

#Region "Public attributes"

    ' Reference to the graphic editor
    Protected _pedClient As PEDForm
    Public Property PEDClient() As PEDForm
        Get
            Return _pedClient
        End Get
        Set(ByVal Value As PEDForm)
            _pedClient = Value
        End Set
    End Property
    ''' <summary>
    ''' Overview pixels per editor pixel, replaced by updateScaleFactor. At 0.05, a 4000 pixel wide
    ''' drawing takes 200 pixels.
    ''' </summary>
    Public _scaleFactor As Single = 0.05F
    Public _backgroundColor As Color = Color.White
    Public _backgroundBrush As Brush = New SolidBrush(_backgroundColor)
    Public _viewFrameColor As Color = Color.Blue
    Public _viewFramePen As Pen = New Pen(_viewFrameColor, 2)
    Public _viewFrameRect As Rectangle = New Rectangle(0, 0, 0, 0)

    Public _pageLineColor As Color = Color.Gray
    Public _pageLinePen As Pen = New Pen(_pageLineColor, 1)

#End Region

    ''' <summary>
    ''' PEDClient, its Editor and its SideBar must be set first, because updateScaleFactor uses them
    ''' without checks.
    ''' </summary>
    Public Sub createAll()

        ' Double buffering avoids flicker, since OnPaint redraws the whole drawing on every
        ' refresh.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or _
                    ControlStyles.UserPaint Or _
                    ControlStyles.DoubleBuffer, True)

        ' Dash style of the pen to draw the view frame
        _viewFramePen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash

        ' Dash style of the pen to draw the page separation lines
        _pageLinePen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot

        updateScaleFactor()
    End Sub

    Public Sub updateScaleFactor()

        Dim factorX As Double  ' Scale in x-direction
        Dim factorY As Double  ' Scale in y-direction
        Dim w As Integer
        Dim h As Integer

        ' _maxWidth and _maxHeight must be non-zero. Zero makes the factors infinite, and the
        ' Integer conversions below then throw.
        w = Me.PEDClient.Editor._maxWidth
        h = Me.PEDClient.Editor._maxHeight

        ' Calculate what scaling in x-direction is needed so that the 
        '     editor pane's maximum width fits in the overview control
        factorX = (CDbl(Me.PEDClient.SideBar.Width) / CDbl(w))

        ' When the complete width of the editor pane will be displayed
        '     in the overview control, what height would the editor pane
        '     have then?
        Dim h0 As Integer = CType(h * factorX, _
          Integer)
        ' h0 is h * factorX rounded, so factorY differs from factorX only by that rounding. With a
        ' side bar of 248, width 4960 and height 7000: factorX = 0.05, h0 = 350, factorY = 0.05.
        factorY = (CType(h0, Double)) / CDbl(h)

        ' Use the smaller one of the both, so that the entire editor
        '     pane's maximum area fits in the overview control
        If (factorX <= factorY) Then
            Me._scaleFactor = CType(factorX, _
              Single)
        Else
            Me._scaleFactor = CType(factorY, _
              Single)
        End If

        ' Set the size of the overview control
        PEDClient.SideBar.SuspendLayout()
        ' The control takes the scaled size of the whole drawing. It is set between SuspendLayout
        ' and ResumeLayout so the side bar lays out once.
        Me.Size = New Size(CType(Me._scaleFactor * w, _
          Integer), CType(Me._scaleFactor * h, _
          Integer))
        PEDClient.SideBar.Invalidate()
        PEDClient.SideBar.ResumeLayout(True)
        Me.Refresh()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        ' Painting can happen before PEDClient or its editor is assigned, and nothing is drawn
        ' then.
        If Me.PEDClient Is Nothing OrElse Me.PEDClient.Editor Is Nothing Then Return

        ' Use scale factor adapting
        e.Graphics.ScaleTransform(Me._scaleFactor, Me._scaleFactor)

        ' Draw background
        e.Graphics.FillRectangle(Me._backgroundBrush, 0, 0, _
          Me.PEDClient.Editor._maxWidth, _
          Me.PEDClient.Editor._maxHeight)

        ' Draw page separation line pattern
        Dim w As Integer = Me.PEDClient.Editor._pixelProPageX
        Dim h As Integer = Me.PEDClient.Editor._pixelProPageY
        Dim i As Integer

        ' Count of the horizontal page separation lines
        Dim verticalCount As Integer = CType(Me.PEDClient. _
          Editor._maxWidth / w, Integer) + 1

        ' Count of the vertical page separation lines
        Dim horizontalCount As Integer = CType(Me.PEDClient. _
          Editor._maxHeight / h, Integer) + 1

        For i = 1 To verticalCount
            e.Graphics.DrawLine(Me._pageLinePen, 0, i * h, _
              Me.PEDClient.Editor._maxWidth, i * h)
        Next

        For i = 1 To horizontalCount
            e.Graphics.DrawLine(Me._pageLinePen, i * w, 0, _
              i * w, Me.PEDClient.Editor._maxHeight)
        Next

        ' Draw all graphic components

        Dim c As GraphicComponent
        For i = 0 To Me.PEDClient.Editor.GraphicComponentList. _
          Count - 1

            c = DirectCast(Me.PEDClient.Editor. _
              GraphicComponentList(i), GraphicComponent)

            ' The component paints in editor coordinates. The ScaleTransform at the start shrinks
            ' that to overview size.
            c.Paint(e)

            ' Selected components show their shadow at the editor's current drag offset, so a drag
            ' in progress appears here too.
            If (Me.PEDClient.Editor._drawShadows AndAlso c.Selected) Then
                c.PaintShadow(e, Me.PEDClient.Editor. _
                  mouseOriginDelta)
            End If
        Next

        ' Draw the free path segment if there is a free path
        If (Me.PEDClient.Editor._drawFreePathSegment) Then
            Me.PEDClient.Editor.drawFreePathSegment(e)
        End If

        ' Draw the mouse selection rectangle
        If (Me.PEDClient.Editor._drawMouseSelectionRectangle) Then
            Me.PEDClient.Editor.drawSelectionRectangle(e)
        End If

        ' Draw the view frame according to the content pane's current
        '     scroll position
        Me._viewFrameRect.X = 0 - Me.PEDClient.Content. _
          AutoScrollPosition.X
        ' AutoScrollPosition is negative when scrolled, so negating it gives the visible area's
        ' top left in editor coordinates.
        Me._viewFrameRect.Y = 0 - Me.PEDClient.Content. _
          AutoScrollPosition.Y
        ' One less than the content size, because DrawRectangle covers width + 1 and height + 1
        ' pixels.
        Me._viewFrameRect.Width = Me.PEDClient.Content.Width - 1
        Me._viewFrameRect.Height = Me.PEDClient.Content.Height - 1

        e.Graphics.DrawRectangle(Me._viewFramePen, _
          Me._viewFrameRect)
    End Sub

    ''' <summary>
    ''' Moves the editor's MousePuk point relative to pt, which is in editor coordinates, clamped to
    ''' the drawing's maximum area. Does nothing until PEDClient and its Content are set.
    ''' </summary>
    Public Overridable Sub centerOnPoint(ByVal pt As Point)

        If Me.PEDClient Is Nothing OrElse Me.PEDClient. _
          Content Is Nothing Then Return


        ' Save the view's dimension
        '     Left corner
        Dim frame As New Rectangle(0, 0, Me.PEDClient.Content. _
          Width, Me.PEDClient.Content.Height)
        With frame
            Dim leftx As Integer = 0 - _
              Me.PEDClient.Content.AutoScrollPosition.X
            Dim topy As Integer = 0 - _
              Me.PEDClient.Content.AutoScrollPosition.Y
            '     Visible width and height of the view window
            Dim difx As Integer = Me.PEDClient. _
              Content.Width
            Dim dify As Integer = Me.PEDClient. _
              Content.Height

            '** Inside frame
            .X = leftx + 30
            .Y = topy + 30
            .Width = difx - 60
            .Height = dify - 60
        End With

        ' Save the point's coordinates
        Dim ptx, pty As Integer
        ptx = pt.X : pty = pt.Y

        ' Save the view's center point
        Dim cpX, cpY As Integer
        ' Center of the visible area in editor coordinates. The / 2 is floating division, rounded
        ' by the conversion.
        cpX = CType(0 - Me.PEDClient.Content.AutoScrollPosition. _
            X + Me.PEDClient.Content.Width / 2, Integer)
        cpY = CType(0 - Me.PEDClient.Content.AutoScrollPosition. _
            Y + Me.PEDClient.Content.Height / 2, Integer)

        '** New visible frame 
        Dim newLeft, newTop As Integer
        newLeft = ptx : newTop = pty

        If ptx <= cpX Then
            '*** Point left of or on center point
            If pty <= cpY Then
                '*** Point above or on center point
                newLeft = CType(ptx - CDbl(Me.PEDClient.Content. _
                  Width) / 2, Integer)
                newTop = CType(pty - CDbl(Me.PEDClient.Content. _
                  Height) / 2, Integer)
            Else
                '*** Point under center point
                newLeft = CType(ptx - CDbl(Me.PEDClient.Content. _
                  Width) / 2, Integer)
                newTop = CType(pty + CDbl(Me.PEDClient.Content. _
                  Height) / 2, Integer)
            End If
        Else
            '*** Point right of center point
            If pty <= cpY Then
                '*** Point above or on the center point
                newLeft = CType(ptx + CDbl(Me.PEDClient.Content. _
                  Width) / 2, Integer)
                newTop = CType(pty - CDbl(Me.PEDClient.Content. _
                  Height) / 2, Integer)
            Else
                '*** Point under center point
                newLeft = CType(ptx + CDbl(Me.PEDClient.Content. _
                  Width) / 2, Integer)
                newTop = CType(pty + CDbl(Me.PEDClient.Content. _
                  Height) / 2, Integer)
            End If
        End If

        ' Display the new provisional point
        '     in the horizontal direction
        If newLeft < 0 Then newLeft = 0
        ' Clamped to the range 0 to _maxWidth, and 0 to _maxHeight below. The upper limit is the
        ' drawing size itself, not reduced by the view size.
        If newLeft > Me.PEDClient.Editor._maxWidth Then _
            newLeft = Me.PEDClient.Editor._maxWidth

        '     in the vertical direction
        If newTop < 0 Then newTop = 0
        If newTop > Me.PEDClient.Editor._maxHeight Then _
            newTop = Me.PEDClient.Editor._maxHeight

        ' Set the display point to the new provisional point
        Dim point1 As Point = Me.PEDClient.Editor.MousePuk
        ' MousePuk returns a copy of the Point structure, so it is changed in a local and assigned
        ' back whole.
        point1.X = newLeft
        point1.Y = newTop
        Me.PEDClient.Editor.MousePuk = point1
    End Sub

#Region "Private attributes of event handling"

    Protected isMousePressed As Boolean = False
    ''' <summary>
    ''' Held from MouseDown to MouseUp. Windows Forms raises Click before MouseUp, so the Click
    ''' handler still sees which button was pressed.
    ''' </summary>
    Protected mouseButtonPressed As System.Windows.Forms. _
      MouseButtons = MouseButtons.None

#End Region

    Private Sub OverviewControl_Click(ByVal sender As Object, _
      ByVal e As EventArgs) Handles Me.Click

        If Me.mouseButtonPressed = MouseButtons.Left Then
            '*** Left mouse button was clicked
            ' Display the clicked point. This point will be
            '  the center point itself.
            Dim pt As Point = Control.MousePosition

            pt = Me.PointToClient(pt)

            ' Converts overview pixels back to editor coordinates. With a scale of 0.05, a click
            ' at (10, 20) becomes (200, 400).
            Dim logPtX As Integer = CType(pt.X * (1.0F / _
              Me._scaleFactor), Integer)
            Dim logPtY As Integer = CType(pt.Y * (1.0F / _
              Me._scaleFactor), Integer)

            Me.centerOnPoint(New Point(logPtX, logPtY))
        ElseIf Me.mouseButtonPressed = MouseButtons.Right Then
            '*** Right mouse button was clicked
        End If
    End Sub

    Private Sub OverviewControl_MouseDown(ByVal sender As Object, _
  ByVal e As MouseEventArgs) Handles MyBase.MouseDown

        Me.mouseButtonPressed = e.Button
    End Sub

    Private Sub OverviewControl_MouseUp(ByVal sender As Object, _
      ByVal e As MouseEventArgs) Handles MyBase.MouseUp

        ' Reset so that a later Click without a MouseDown here does nothing.
        Me.mouseButtonPressed = MouseButtons.None
    End Sub


End Class
