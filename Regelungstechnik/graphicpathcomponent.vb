' Draws a connection line as a polyline through an ordered list of path-point children held in
' Parts, and keeps that polyline fixed to other components. The first and last parts can be
' anchored to a selection point of another component: AddStartPoint inserts at index 0 and
' AddEndPoint appends, so Parts order is the drawing order. geometryChange moves anchored points
' onto their anchors' current selection points and rebuilds SelectionPointList, one entry per
' part. Paint, Contains and isSelectedByRect all walk consecutive pairs of parts, using the
' segment geometry helpers PointNearLine, PointDistanceToLine and LineSelectedByRect.
Imports System.Xml
Imports System.Math

Public Class GraphicPathComponent
    Inherits GraphicComponent

    ''' <summary>
    ''' Component the path's start is fixed to; together with _startSelectionPointIndex it is
    ''' resolved by StartPoint into a location on every geometryChange.
    ''' </summary>
    Protected _startGraphicComponent As GraphicComponent = Nothing
    Protected _startSelectionPointIndex As Integer = 0
    Protected _endGraphicComponent As GraphicComponent = Nothing
    Protected _endSelectionPointIndex As Integer = 0
    Protected _pathColor As Color = Color.Black
    ''' <summary>
    ''' Built once from _pathColor during field initialisation, so assigning _pathColor afterwards
    ''' does not recolour this pen.
    ''' </summary>
    Protected _pathDrawingPen As Pen = New Pen(_pathColor, 1)
    ''' <summary>
    ''' Takes the inherited selection colour as it stands when this object's field initialisers run;
    ''' used for segments touching a selected point.
    ''' </summary>
    Protected _selectedPathDrawingPen As Pen = New Pen(_selectionForegroundColor, 1)

    ''' <summary>
    ''' Pixel tolerance handed to PointNearLine and LineSelectedByRect by Contains and
    ''' isSelectedByRect.
    ''' </summary>
    Protected _SelectionDelta As Integer = 5

    ''' <summary>
    ''' Records only the start anchor; no path point is in Parts yet, so geometryChange here merely
    ''' clears SelectionPointList.
    ''' </summary>
    Public Sub New(ByVal ed As GraphicEditorControl, ByVal startGC As GraphicComponent, ByVal startSPidx As Integer)
        MyBase.New(ed)
        Me.isGroup = False
        Me.Connectable = False
        Me.Hoverable = False
        Me.StartGraphicComponent = startGC
        Me.StartSelectionPointIndex = startSPidx
        geometryChange()
        Me.Bounds = New Rectangle(0, 0, 0, 0)
    End Sub

    Public Property StartGraphicComponent() As GraphicComponent
        Get
            Return _startGraphicComponent
        End Get
        Set(ByVal Value As GraphicComponent)
            _startGraphicComponent = Value
        End Set
    End Property

    Public Property StartSelectionPointIndex() As Integer
        Get
            Return _startSelectionPointIndex
        End Get
        Set(ByVal Value As Integer)
            _startSelectionPointIndex = Value
        End Set
    End Property

    Public Property EndGraphicComponent() As GraphicComponent
        Get
            Return _endGraphicComponent
        End Get
        Set(ByVal Value As GraphicComponent)
            _endGraphicComponent = Value
        End Set
    End Property

    Public Property EndSelectionPointIndex() As Integer
        Get
            Return _endSelectionPointIndex
        End Get
        Set(ByVal Value As Integer)
            _endSelectionPointIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Parts(0) only when it carries the StartPoint flag, otherwise Nothing; Parts(0) must
    ''' be a GraphicPathPointComponent or CType throws.
    ''' </summary>
    Public Overridable Function StartPathPoint() As GraphicPathPointComponent
        If Me.Parts.Count > 0 Then
            Dim tmp as GraphicPathPointComponent = CType(Me.Parts(0), GraphicPathPointComponent)
            If tmp.StartPoint
                Return tmp
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Looked up afresh on each read, so it follows the anchor component when that moves; an
    ''' unanchored path yields (0,0).
    ''' </summary>
    Public ReadOnly Property StartPoint() As Point
        Get
            If Not _startGraphicComponent Is Nothing
                Return _startGraphicComponent.GetSelectionPoint(_startSelectionPointIndex)
            End If
            Return New Point
        End Get
    End Property

    ''' <summary>
    ''' Unlike StartPathPoint this ignores the StartPoint flag and returns whatever part is first,
    ''' or (0,0) when Parts is empty.
    ''' </summary>
    Public Function getFirstPoint() As Point
        If Me.Parts.Count > 0 Then
            Dim tmp as GraphicPathPointComponent = CType(Me.Parts(0), GraphicPathPointComponent)
            Return tmp.getMidPoint
        End If
        Return New Point
    End Function

    Public Function getLastPoint() As Point
        If Me.Parts.Count > 0 Then
            Dim tmp as GraphicPathPointComponent = CType(Me.Parts(Me.Parts.Count - 1), GraphicPathPointComponent)
            Return tmp.getMidPoint
        End If
        Return New Point
    End Function

    ''' <summary>
    ''' Sets the anchor twice, on the path and on the point, and geometryChange reads the path-level
    ''' values through StartPoint. Registering the path in gc's connections lets gc reach it later;
    ''' RemoveStartPoint and Dispose undo that registration.
    ''' </summary>
    Public Sub AddStartPoint(ByVal gc As GraphicComponent, ByVal idx As Integer, ByVal ppt As GraphicPathPointComponent)
        StartGraphicComponent = gc
        StartSelectionPointIndex = idx
        ppt.addParent(Me)
        ppt.StartPointGraphicComponent = gc
        ppt.StartPointSelectionPointIndex = idx
        ppt.StartPoint = True
        Parts.Insert(0, ppt)
        gc.addConnection(Me)
        geometryChange()
    End Sub

    ''' <summary>
    ''' Needs a flagged start point at index 0; otherwise StartPathPoint returns Nothing and the
    ''' removeParent call throws a NullReferenceException.
    ''' </summary>
    Public Sub RemoveStartPoint()
        StartGraphicComponent = Nothing
        StartSelectionPointIndex = 0
        Dim ppt As GraphicPathPointComponent = Me.StartPathPoint()
        ppt.removeParent(Me)
        ' The connection is removed through the point's own anchor reference, because the
        ' path-level anchor has already been cleared above.
        ppt.StartPointGraphicComponent.removeConnection(Me)
        ppt.StartPointGraphicComponent = Nothing
        ppt.StartPointSelectionPointIndex = 0
        ppt.StartPoint = False
        Parts.Remove(ppt)
        geometryChange()
    End Sub

    ''' <summary>
    ''' Both flags are cleared so geometryChange treats the point as free and leaves its Location
    ''' alone. With insertAtStart the point takes index 0 literally, ahead of any existing start
    ''' point.
    ''' </summary>
    Public Sub AddPathPoint(ByVal ppt As GraphicPathPointComponent, Optional ByVal insertAtStart As Boolean = False)
        ppt.addParent(Me)
        ppt.StartPoint = False
        ppt.EndPoint = False
        If insertAtStart
            Parts.Insert(0, ppt)
        Else
            Parts.Add(ppt)
        End If
        geometryChange()
    End Sub

    Public Sub RemovePathPoint(ByVal ppt As GraphicPathPointComponent)
        ppt.removeParent(Me)
        Parts.Remove(ppt)
        geometryChange()
    End Sub

    Public Sub AddEndPoint(ByVal gc As GraphicComponent, ByVal idx As Integer, ByVal ppt As GraphicPathPointComponent)
        EndGraphicComponent = gc
        EndSelectionPointIndex = idx
        ppt.addParent(Me)
        ppt.EndPointGraphicComponent = gc
        ppt.EndPointSelectionPointIndex = idx
        ppt.EndPoint = True
        Parts.Add(ppt)
        gc.addConnection(Me)
        geometryChange()
    End Sub

    Public Sub RemoveEndPoint()
        EndGraphicComponent = Nothing
        EndSelectionPointIndex = 0
        Dim ppt As GraphicPathPointComponent = Me.EndPathPoint()
        ppt.removeParent(Me)
        ppt.EndPointGraphicComponent.removeConnection(Me)
        ppt.EndPointGraphicComponent = Nothing
        ppt.EndPointSelectionPointIndex = 0
        ppt.EndPoint = False
        Parts.Remove(ppt)
        geometryChange()
    End Sub

    ''' <summary>
    ''' A point at index 0, or one not in Parts (IndexOf gives -1), returns Nothing.
    ''' </summary>
    Public Overridable Function getLesserNeighbourPathPoint(ByVal ppt As GraphicPathPointComponent) As GraphicPathPointComponent
        Dim idx As Integer = Parts.IndexOf(ppt)
        If idx > 0 Then
            Return CType(Parts(idx - 1), GraphicPathPointComponent)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' For the last point this returns Nothing; a point not in Parts gives idx -1, which passes the
    ''' test whenever Parts is not empty, so Parts(0) is returned.
    ''' </summary>
    Public Overridable Function getUpperNeighbourPathPoint(ByVal ppt As GraphicPathPointComponent) As GraphicPathPointComponent
        Dim idx As Integer = Parts.IndexOf(ppt)
        If idx < Parts.Count - 1 Then
            Return CType(Parts(idx + 1), GraphicPathPointComponent)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' At either end the single existing neighbour is returned whatever lesser says. For example,
    ''' with four parts idx 3 returns Parts(2) even when lesser is False. A lone part gives Nothing.
    ''' </summary>
    Public Overridable Function getNeighbourPathPoint(ByVal ppt As GraphicPathPointComponent, Optional ByVal lesser As Boolean = True) As GraphicPathPointComponent
        Dim idx As Integer = Parts.IndexOf(ppt)
        If idx = 0
            If Parts.Count > 1
                Return CType(Parts(idx + 1), GraphicPathPointComponent)
            End If
        ElseIf idx = Parts.Count - 1
            Return CType(Parts(idx - 1), GraphicPathPointComponent)
        Else
            If lesser
                Return CType(Parts(idx - 1), GraphicPathPointComponent)
            Else
                Return CType(Parts(idx + 1), GraphicPathPointComponent)
            End If
        End If
        Return Nothing
    End Function

    Public Overridable Function EndPathPoint() As GraphicPathPointComponent
        If Me.Parts.Count > 0 Then
            Dim tmp as GraphicPathPointComponent = CType(Me.Parts(Me.Parts.Count - 1), GraphicPathPointComponent)
            If tmp.EndPoint
                Return tmp
            End If
        End If
        Return Nothing
    End Function

    Public ReadOnly Property EndPoint() As Point
        Get
            If Not _endGraphicComponent Is Nothing
                Return _endGraphicComponent.GetSelectionPoint(_endSelectionPointIndex)
            End If
            Return New Point
        End Get
    End Property

    ''' <summary>
    ''' Anchored points are first moved onto their anchor's current selection point, and only then
    ''' is their midpoint recorded. Free points keep their Location and just contribute their
    ''' midpoint. SelectionPointList therefore lines up index for index with Parts.
    ''' </summary>
    Public Overrides Sub geometryChange()
        Me.SelectionPointList.Clear
        If Not Parts Is Nothing
            For i as Integer = 0 To Parts.Count - 1
                Dim pt As Point
                Dim thisPl As GraphicPathPointComponent = CType(Parts(i), GraphicPathPointComponent)
                If thisPl.StartPoint
                    pt = StartPoint
                    thisPl.Location = pt
                    Me.SelectionPointList.Add(thisPl.getMidPoint)
                ElseIf thisPl.EndPoint
                    pt = EndPoint
                    thisPl.Location = pt
                    Me.SelectionPointList.Add(thisPl.getMidPoint)
                Else
                    Me.SelectionPointList.Add(thisPl.getMidPoint)
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Draws Parts.Count - 1 segments between consecutive midpoints, so zero or one part draws
    ''' nothing. A segment uses the selection pen when either of its end points is selected.
    ''' </summary>
    Public Overrides Sub Paint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If Not Visible Then Return
        For i as Integer=1 To Parts.Count-1
            Dim ppt1 As GraphicPathPointComponent = CType(Parts(i - 1), GraphicPathPointComponent)
            Dim ppt2 As GraphicPathPointComponent = CType(Parts(i), GraphicPathPointComponent)
            Dim pt1 As Point = ppt1.getMidPoint
            Dim pt2 As Point = ppt2.getMidPoint
            If ppt1.Selected OrElse ppt2.Selected Then
                e.Graphics.DrawLine(_selectedPathDrawingPen, pt1.X, pt1.Y, pt2.X, pt2.Y)
            Else
                e.Graphics.DrawLine(_pathDrawingPen, pt1.X, pt1.Y, pt2.X, pt2.Y)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Nothing is painted as a shadow for a path, visible or not.
    ''' </summary>
    Public Overrides Sub PaintShadow(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal delta As Size)
        If Not Visible Then Return
    End Sub

    ''' <summary>
    ''' Forwards the lock to the group members; nothing here changes this component's own Locked
    ''' state.
    ''' </summary>
    Public Overrides Sub lock()
        If Not Lockable Then Return
        For i As Integer = 0 To groupMembers.Count - 1
            Dim gc As GraphicComponent = CType(groupMembers(i), GraphicComponent)
            gc.lock()
        Next i
    End Sub

    ''' <summary>
    ''' The offset is taken from the current X and Y before anything moves. For example, from
    ''' (10,10) to (15,30) each member shifts by (5,20). Members move even when this component is
    ''' immovable or locked, because that check comes after the loop.
    ''' </summary>
    Public Overrides Sub moveAbsoluteTo(ByVal pt As Point)
        Dim sz As Size = New Size(pt.X - Me.X, pt.Y - Me.Y)
        For i as Integer = 0 to Me.groupMembers.Count - 1
            Dim gc as GraphicComponent = CType(Me.groupMembers(i), GraphicComponent)
            gc.moveRelativeTo(sz)
        Next i
        If Not Movable OrElse Locked then Return
        Me.Location = pt
        geometryChange
    End Sub

    ''' <summary>
    ''' As in moveAbsoluteTo, members always receive the delta, and only this component's own
    ''' position is subject to Movable and Locked.
    ''' </summary>
    Public Overrides Sub moveRelativeTo(ByVal delta As Size)
        For i as Integer = 0 to Me.groupMembers.Count - 1
            Dim gc as GraphicComponent = CType(Me.groupMembers(i), GraphicComponent)
            gc.moveRelativeTo(delta)
        Next i
        If Not Movable OrElse Locked then Return
        X = X + delta.Width
        Y = Y + delta.Height
        geometryChange
    End Sub

    ''' <summary>
    ''' Propagation to members happens only when isGroup is False, which the constructor sets; the
    ''' Selected checks keep repeated calls from cascading again.
    ''' </summary>
    Public Overrides Sub doDeselect()
        If Not Selectable Then Return
        If Not Selected Then Return
        If Not Me.isGroup
            For i as Integer = 0 to Me.groupMembers.Count - 1
                Dim gc as GraphicComponent = CType(Me.groupMembers(i), GraphicComponent)
                If gc.Selected then gc.doDeselect()
            Next i
        End If
        Selected = False
    End Sub

    ''' <summary>
    ''' Mirror of doDeselect: unselected members are selected first, then this component.
    ''' </summary>
    Public Overrides Sub doSelect()
        If Not Selectable Then Return
        If Selected Then Return
        If Not Me.isGroup
            For i as Integer = 0 to Me.groupMembers.Count - 1
                Dim gc as GraphicComponent = CType(Me.groupMembers(i), GraphicComponent)
                If Not gc.Selected then gc.doSelect()
            Next i
        End If
        Selected = True
    End Sub

    ''' <summary>
    ''' Swapping makes p1 the left end, so deltaX is never negative. Vertical, horizontal and
    ''' zero-length segments are tested against axis-aligned bands 2*delta wide. Any other segment
    ''' is rotated about p1 onto the horizontal and tested against a band of its length.
    ''' Rectangle.Contains excludes the right and bottom edges.
    ''' </summary>
    Public Overridable Function PointNearLine(ByVal pt As Point, ByVal p1 As Point, ByVal p2 As Point, ByVal delta As Integer) As Boolean
        If p2.X < p1.X
            Dim ptTemp as Point = p2
            p2 = p1
            p1 = ptTemp
        End If
        Dim deltaX As Double = p2.X - p1.X       'difference x
        Dim deltaY As Double = p2.Y - p1.Y       'difference y
        Dim m As Double = 0
        Dim alpha As Double = 0   'clockwise alpha
        If deltaX = 0  'segment senkrecht!
            If deltaY = 0 Then
                Return New Rectangle(p1.X - delta, p1.Y - delta, 2 * delta, 2 * delta).Contains(pt)
            End If
            If p1.Y <= p2.Y Then
                Return New Rectangle(p1.X - delta, p1.Y, 2 * delta, deltaY).Contains(pt)
            Else
                Return New Rectangle(p2.X - delta, p2.Y, 2 * delta, deltaY * -1).Contains(pt)
            End If
        End If
        If deltaY = 0 'segment waagrecht!
            If p1.X <= p2.X Then
                Return New Rectangle(p1.X, p1.Y - delta, deltaX, 2 * delta).Contains(pt)
            Else
                Return New Rectangle(p2.X, p2.Y - delta, deltaX * -1, 2 * delta).Contains(pt)
            End If
        End If
        ' The three target points equal the rectangle's own upper-left, upper-right and lower-left
        ' corners, so the matrix starts as identity even with a negative height. Rotating by
        ' -atan(m) about p1 lays the segment along the positive x axis. For example, with
        ' p1=(0,0), p2=(3,4) and delta 5 the angle is about -53.13°. pt (2,2) maps to about
        ' (2.8,-0.4), rounded to (3,0), which lies inside Rectangle(0,-5,5,10).
        m = deltaY / deltaX  'incline (steigung)
        alpha = (-Atan(m)) * 180 / PI        '-arcus_tan(incline)
        Dim pts() As Point
        Dim mx1 As Drawing2D.Matrix
        Dim pts2() As Point
        If p1.Y < p2.Y
            pts = { New Point(p1.X, p1.Y), New Point(p2.X, p1.Y), New Point(p1.X, p2.Y) }
            mx1 = New Drawing2D.Matrix(New Rectangle(p1.X, p1.Y, p2.X - p1.X, p2.Y - p1.Y), pts)
            mx1.RotateAt(alpha, New PointF(p1.X, p1.Y))
            pts2 = { New Point(pt.X, pt.Y) }
            mx1.TransformPoints(pts2)
            Return New Rectangle(p1.X, p1.Y - delta, Sqrt(deltaX * deltaX + deltaY * deltaY), 2 * delta).Contains(pts2(0))
        Else
            pts = { New Point(p1.X, p1.Y), New Point(p2.X, p1.Y), New Point(p1.X, p2.Y) }
            mx1 = New Drawing2D.Matrix(New Rectangle(p1.X, p1.Y, p2.X - p1.X, p2.Y - p1.Y), pts)
            mx1.RotateAt(alpha, New PointF(p1.X, p1.Y))
            pts2 = { New Point(pt.X, pt.Y) }
            mx1.TransformPoints(pts2)
            Return New Rectangle(p1.X, p1.Y - delta, Sqrt(deltaX * deltaX + deltaY * deltaY), 2 * delta).Contains(pts2(0))
        End If
    End Function

    ''' <summary>
    ''' Returns a signed offset rather than a plain distance; LineSelectedByRect uses only its sign
    ''' to tell on which side of the segment a point lies. Only a zero-length segment gives a true
    ''' Euclidean distance. For a vertical segment the result is pt.X - p1.X, and for a horizontal
    ''' one pt.Y - p1.Y.
    ''' </summary>
    Public Overridable Function PointDistanceToLine(ByVal pt As Point, ByVal p1 As Point, ByVal p2 As Point) As Double
        If p2.X < p1.X
            Dim ptTemp as Point = p2
            p2 = p1
            p1 = ptTemp
        End If
        Dim deltaX As Double = p2.X - p1.X       'difference x
        Dim deltaY As Double = p2.Y - p1.Y       'difference y
        Dim m As Double = 0
        Dim alpha As Double = 0   'clockwise alpha
        If deltaX = 0  'segment senkrecht!
            If deltaY = 0 Then
                Return Math.Sqrt((pt.X - p1.X) * (pt.X - p1.X) + (pt.Y - p1.Y) * (pt.Y - p1.Y))
            End If
            Return pt.X - p1.X
        End If
        If deltaY = 0 'segment waagrecht!
            Return pt.Y - p1.Y
        End If
        ' The same rotation as in PointNearLine; the rotated point's vertical offset from p1 is
        ' the signed perpendicular distance. TransformPoints on integer points rounds it, so (2,2)
        ' against (0,0)-(3,4) gives 0 rather than -0.4.
        m = deltaY / deltaX  'incline (steigung)
        alpha = (-Atan(m)) * 180 / PI        '-arcus_tan(incline)
        Dim pts() As Point
        Dim mx1 As Drawing2D.Matrix
        Dim pts2() As Point
        If p1.Y < p2.Y
            pts = { New Point(p1.X, p1.Y), New Point(p2.X, p1.Y), New Point(p1.X, p2.Y) }
            mx1 = New Drawing2D.Matrix(New Rectangle(p1.X, p1.Y, p2.X - p1.X, p2.Y - p1.Y), pts)
            mx1.RotateAt(alpha, New PointF(p1.X, p1.Y))
            pts2 = { New Point(pt.X, pt.Y) }
            mx1.TransformPoints(pts2)
            Return pts2(0).Y - p1.Y
        Else
            pts = { New Point(p1.X, p1.Y), New Point(p2.X, p1.Y), New Point(p1.X, p2.Y) }
            mx1 = New Drawing2D.Matrix(New Rectangle(p1.X, p1.Y, p2.X - p1.X, p2.Y - p1.Y), pts)
            mx1.RotateAt(alpha, New PointF(p1.X, p1.Y))
            pts2 = { New Point(pt.X, pt.Y) }
            mx1.TransformPoints(pts2)
            Return pts2(0).Y - p1.Y
        End If
    End Function

    ''' <summary>
    ''' A rectangle touching any path point's bounds never selects the line, so selecting a point
    ''' there does not also select the segment.
    ''' </summary>
    Public Overridable Function LineSelectedByRect(ByVal rect As Rectangle, ByVal p1 As Point, ByVal p2 As Point, ByVal delta As Integer) As Boolean
        'ersten Check durchführen
        For i as Integer = 0 to Me.Parts.Count - 1
            Dim ppt as GraphicPathPointComponent = CType(Me.Parts(i), GraphicPathPointComponent)
            If ppt.Bounds.IntersectsWith(rect) Then Return False
        Next i
        ' The segment's bounding box is clipped to rect. Axis-parallel segments use a
        ' one-pixel-thick strip instead, because their box has zero width or height.
        ' Rectangle.Intersect returns an empty rectangle when they do not meet.
        Dim linieTotalerRechteck As Rectangle
        If p1.X <= p2.X 'linke Punkt des Rechtecks ist links
            If p1.Y <= p2.Y
                linieTotalerRechteck = New Rectangle(p1.X, p1.Y, p2.X - p1.X, p2.Y - p1.Y)
            Else
                linieTotalerRechteck = New Rectangle(p1.X, p2.Y, p2.X - p1.X, p1.Y - p2.Y)
            End If
        Else
            If p1.Y <= p2.Y
                linieTotalerRechteck = New Rectangle(p2.X, p1.Y, p1.X - p2.X, p2.Y - p1.Y)
            Else
                linieTotalerRechteck = New Rectangle(p2.X, p2.Y, p1.X - p2.X, p1.Y - p2.Y)
            End If
        End If
        Dim linie As Rectangle
        If p1.X = p2.X ' vertikale Linie
            If p1.Y <= p2.Y
                linie = New Rectangle(p1.X, p1.Y, 1, Math.Abs(p2.Y - p1.Y))
                linieTotalerRechteck = Rectangle.Intersect(linie, rect)
            Else
                linie = New Rectangle(p1.X, p2.Y, 1, Math.Abs(p2.Y - p1.Y))
                linieTotalerRechteck = Rectangle.Intersect(linie, rect)
            End If
        ElseIf p1.Y = p2.Y 'horizontale Linie
            If p1.X <= p2.X 'linke Punkt des Rechtecks ist links
                linie = New Rectangle(p1.X, p1.Y, Math.Abs(p2.X - p1.X), 1)
                linieTotalerRechteck = Rectangle.Intersect(linie, rect)
            Else
                linie = New Rectangle(p2.X, p1.Y, Math.Abs(p2.X - p1.X), 1)
                linieTotalerRechteck = Rectangle.Intersect(linie, rect)
            End If
        Else
            linieTotalerRechteck = Rectangle.Intersect(rect, linieTotalerRechteck)
        End If
        ' The four corners of the clipped box are counted by side, with a result of zero or less
        ' counted as one side. Corners on both sides mean the segment crosses the box. For
        ' example, with p1=(0,0), p2=(10,10) and rect (0,4,10,2), corner (0,4) gives 3 and corner
        ' (10,4) gives -4, so the result is True. An empty clip puts all four corners at the
        ' origin on one side.
        Dim anzahl1 as Integer = 0
        Dim anzahl2 as Integer = 0
        If (PointDistanceToLine(linieTotalerRechteck.Location, p1, p2) <= 0)
            anzahl1 += 1
        Else
            anzahl2 += 1
        End If
        If (PointDistanceToLine(New Point(linieTotalerRechteck.X + linieTotalerRechteck.Width, linieTotalerRechteck.Y), p1, p2) <= 0)
            anzahl1 += 1
        Else
            anzahl2 += 1
        End If
        If (PointDistanceToLine(New Point(linieTotalerRechteck.X, linieTotalerRechteck.Y + linieTotalerRechteck.Height), p1, p2) <= 0)
            anzahl1 += 1
        Else
            anzahl2 += 1
        End If
        If (PointDistanceToLine(New Point(linieTotalerRechteck.X + linieTotalerRechteck.Width, linieTotalerRechteck.Y + linieTotalerRechteck.Height), p1, p2) <= 0)
            anzahl1 += 1
        Else
            anzahl2 += 1
        End If
        If (anzahl1 <> 0) AndAlso (anzahl2 <> 0)
            Return True
        ElseIf (rect.Width <= 3 * delta) AndAlso (rect.Height <= 3 * delta)
            Dim p0 As Point = New Point(rect.X + CInt(rect.Width / 2), rect.Y + CInt(rect.Height / 2))
            Return PointNearLine(p0, p1, p2, delta)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' A rectangle that selects any of the path's own points leaves the path unselected. Otherwise
    ''' the path is selected when any segment between consecutive midpoints passes
    ''' LineSelectedByRect.
    ''' </summary>
    Public Overrides Function isSelectedByRect(ByVal rect As Rectangle) As Boolean
        If Not Visible Then Return False
        If Not Selectable Then Return False

        For i As Integer = 0 To Me.Parts.Count - 1

            Dim gc2 As GraphicComponent = CType(Me.Parts.Item(i), GraphicComponent)
            If gc2.isSelectedByRect(rect) Then Return False

        Next i

        For i As Integer = 1 To Me.Parts.Count - 1

            Dim anfang As GraphicPathPointComponent = CType(Me.Parts(i - 1), GraphicPathPointComponent)
            Dim ende As GraphicPathPointComponent = CType(Me.Parts(i), GraphicPathPointComponent)
            If LineSelectedByRect(rect, anfang.getMidPoint, ende.getMidPoint, _SelectionDelta) Then Return True
        Next i

        Return False
    End Function

    ''' <summary>
    ''' A hit on any path point counts first; otherwise the point must lie within _SelectionDelta of
    ''' some segment.
    ''' </summary>
    Public Overrides Function Contains(ByVal pt As Point) As Boolean
        If Not Visible Then Return False

        For i As Integer = 0 To Me.Parts.Count - 1

            Dim gc2 As GraphicComponent = CType(Me.Parts.Item(i), GraphicComponent)
            If gc2.Contains(pt) Then Return True

        Next i

        For i As Integer = 1 To Me.Parts.Count - 1
            Dim anfang As GraphicPathPointComponent = CType(Me.Parts(i - 1), GraphicPathPointComponent)
            Dim ende As GraphicPathPointComponent = CType(Me.Parts(i), GraphicPathPointComponent)
            If PointNearLine(pt, anfang.getMidPoint, ende.getMidPoint, _SelectionDelta) Then Return True
        Next i

        Return False
    End Function

    ''' <summary>
    ''' _disposing makes the body run only once. The path's points and its connections are removed
    ''' from the editor, and the path is unregistered from both anchor components. The pens are
    ''' disposed, so Paint cannot draw this object afterwards.
    ''' </summary>
    Public Overrides Sub Dispose()
        If Not _disposing
            _disposing = True
            Me.Editor.Remove(Me.Parts)
            If Not Me.StartGraphicComponent Is Nothing
                Me.StartGraphicComponent.removeConnection(Me)
            End If
            If Not Me.EndGraphicComponent Is Nothing
                Me.EndGraphicComponent.removeConnection(Me)
            End If
            Me.Editor.Remove(Me.Connections)
            _pathDrawingPen.Dispose()
            _selectedPathDrawingPen.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The copy is a base GraphicComponent holding clones of the group members as its Parts;
    ''' anchors, path points and pens are not carried over.
    ''' </summary>
    Public Overrides Function Clone(ByVal newID as Boolean) As GraphicComponent
        Dim gc As GraphicComponent = New GraphicComponent(Editor)
        For i As Integer = 0 To groupMembers.Count - 1
            Dim gc2 As GraphicComponent = CType(groupMembers(i), GraphicComponent).Clone(newID)
            CType(gc2, GraphicComponent).Parent = gc
            CType(gc, GraphicComponent).Parts.Add(gc2)
        Next i
        Return gc
    End Function

    ''' <summary>
    ''' No path state is read or written in XML.
    ''' </summary>
    Public Overrides Sub loadXML(ByVal reader As XmlTextReader)
    End Sub

    Public Overrides Sub saveXML(ByVal writer As XmlTextWriter)
    End Sub
End Class
