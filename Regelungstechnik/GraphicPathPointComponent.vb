' Represents one small square handle on a connection path. A path holds several of these in its
' Parts list, and each point keeps back-references to the paths that use it in ParentList. Start
' and end points also remember the component they are anchored to. Moving a point shifts its group
' members and then calls geometryChange on every connected and parent path, so the lines follow
' it. Selecting the last unselected point of the first parent path selects that path, and
' deselecting a point clears its parents' selection. PaintShadow draws the drag preview and
' offsets only the parts that will actually move.
Imports System.Xml
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Collections

Public Class GraphicPathPointComponent
    Inherits GraphicComponent

    ''' <summary>
    ''' Edge length of the square handle in pixels. The constructor reads it once to size Bounds, so
    ''' changing it later does not resize an existing point.
    ''' </summary>
    Protected _PointSize As Integer = 7
    Public Property PointSize() As Integer
        Get
            Return _PointSize
        End Get
        Set(ByVal value As Integer)
            _PointSize = value
        End Set
    End Property
    ''' <summary>
    ''' Marks the first point of a path. Start and end points are drawn as outlines instead of
    ''' filled squares, and their shadow follows their anchor's selection instead of their own.
    ''' </summary>
    Protected isStartPoint As Boolean = False
    Public Property StartPoint() As Boolean
        Get
            Return isStartPoint
        End Get
        Set(ByVal value As Boolean)
            isStartPoint = value
        End Set
    End Property
    ''' <summary>
    ''' Component the start point is anchored to. PaintShadow reads its Selected flag whenever
    ''' StartPoint is true, so a start point needs this set before a drag preview is painted.
    ''' </summary>
    Protected _startPointGraphicComponent As GraphicComponent
    Public Property StartPointGraphicComponent() As GraphicComponent
        Get
            Return _startPointGraphicComponent
        End Get
        Set(ByVal value As GraphicComponent)
            _startPointGraphicComponent = value
        End Set
    End Property
    ''' <summary>
    ''' Index of the anchor's selection point that the start is attached to. It is only stored here
    ''' and copied by Clone.
    ''' </summary>
    Protected _startPointSelectionPointIndex As Integer = 0
    Public Property StartPointSelectionPointIndex() As Integer
        Get
            Return _startPointSelectionPointIndex
        End Get
        Set(ByVal value As Integer)
            _startPointSelectionPointIndex = value
        End Set
    End Property

    Protected isEndPoint As Boolean = False
    Public Property EndPoint() As Boolean
        Get
            Return isEndPoint
        End Get
        Set(ByVal value As Boolean)
            isEndPoint = value
        End Set
    End Property
    ''' <summary>
    ''' Anchor of the end point. PaintShadow reads its Selected flag whenever EndPoint is true.
    ''' </summary>
    Protected _endPointGraphicComponent As GraphicComponent
    Public Property EndPointGraphicComponent() As GraphicComponent
        Get
            Return _endPointGraphicComponent
        End Get
        Set(ByVal value As GraphicComponent)
            _endPointGraphicComponent = value
        End Set
    End Property
    Protected _endPointSelectionPointIndex As Integer = 0
    Public Property EndPointSelectionPointIndex() As Integer
        Get
            Return _endPointSelectionPointIndex
        End Get
        Set(ByVal value As Integer)
            _endPointSelectionPointIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Paths that contain this point. Every read casts the entries to GraphicPathComponent, so only
    ''' paths may be added; addParent keeps duplicates out.
    ''' </summary>
    Protected _parentList As New ArrayList
    Public ReadOnly Property ParentList() As ArrayList
        Get
            Return _parentList
        End Get
    End Property


    ''' <summary>
    ''' The point is neither a group nor a connection target, and Hoverable is off, so the hover
    ''' branches in Paint stay inactive unless it is switched on later. geometryChange runs before
    ''' Bounds is assigned, so its selection point uses the location held at that moment; with the
    ''' default PointSize of 7 the bounds become a 7 by 7 square at 0,0.
    ''' </summary>
    Public Sub New(ByVal ed As GraphicEditorControl, Optional ByVal startPt As Boolean = False, Optional ByVal endPt As Boolean = False)
        MyBase.New(ed)
        isStartPoint = startPt
        isEndPoint = endPt
        isGroup = False
        Connectable = False
        Hoverable = False
        geometryChange()
        Bounds = New Rectangle(0, 0, PointSize, PointSize)
    End Sub

    Public Overridable Sub addParent(ByVal gc As GraphicComponent)
        If Not ParentList.Contains(gc) Then
            ParentList.Add(gc)
        End If
    End Sub
    ''' <summary>
    ''' Keeps removing until no copy is left, so it also clears entries that were added to the list
    ''' directly, bypassing addParent.
    ''' </summary>
    Public Overridable Sub removeParent(ByVal gc As GraphicComponent)
        While ParentList.Contains(gc)
            ParentList.Remove(gc)
        End While
    End Sub
    Public Overridable Sub RemoveAllParents()
        ParentList.Clear()
    End Sub
    ''' <summary>
    ''' Returns Nothing for any out-of-range index, including on an empty list. doSelect and
    ''' doDeselect rely on this for points that belong to no path.
    ''' </summary>
    Public Overridable Function getParentAtIndex(ByVal idx As Integer) As GraphicComponent
        If Not ParentList Is Nothing AndAlso idx >= 0 AndAlso idx < ParentList.Count Then
            Return ParentList(idx)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' A point has exactly one selection point, its top-left corner, and the list is rebuilt on
    ''' every call.
    ''' </summary>
    Public Overrides Sub geometryChange()
        SelectionPointList.Clear()
        SelectionPointList.Add(New Point(X, Y))
    End Sub
    ''' <summary>
    ''' Centre of the handle, used as the line end in PaintShadow. CInt rounds half to even: a width
    ''' of 7 gives 3.5, which rounds to 4, so for a handle at X 10 the centre X is 14.
    ''' </summary>
    Public Overridable Function getMidPoint() As Point
        Dim midW As Integer = CInt(Width / 2)
        Dim midH As Integer = CInt(Height / 2)
        Return New Point(X + midW, Y + midH)
    End Function
    ''' <summary>
    ''' When there are group members, both branches test only the members; Bounds is used only when
    ''' the member list is empty.
    ''' </summary>
    Public Overrides Function Contains(ByVal pt As Point) As Boolean
        If Not Visible Then
            Return False
        End If
        If isGroup Then
            Dim i As Integer
            For i = 0 To groupMembers.Count - 1
                Dim tmp As GraphicComponent = groupMembers(i)
                If tmp.Contains(pt) Then
                    Return True
                End If
            Next
            Return False
        Else
            If groupMembers.Count > 0 Then
                Dim i As Integer
                For i = 0 To groupMembers.Count - 1
                    Dim tmp As GraphicComponent = groupMembers(i)
                    If tmp.Contains(pt) Then
                        Return True
                    End If
                Next
                Return False
            Else
                Dim rect As Rectangle = Me.Bounds
                Return rect.Contains(pt)
            End If
        End If
    End Function
    ''' <summary>
    ''' A rubber-band rectangle selects the point as soon as it overlaps the handle; it does not
    ''' have to enclose it.
    ''' </summary>
    Public Overrides Function isSelectedByRect(ByVal rect As Rectangle) As Boolean
        If Not Visible Then
            Return False
        ElseIf Not Selectable Then
            Return False
        End If
        Return rect.IntersectsWith(Bounds)
    End Function
    ''' <summary>
    ''' Group members are shifted by the offset from the current location even when this point is
    ''' locked or not movable. For example, moving from 10,10 to 25,40 shifts every member by 15,30.
    ''' </summary>
    Public Overrides Sub moveAbsoluteTo(ByVal pt As Point)
        Dim i As Integer
        Dim delta As Size
        For i = 0 To groupMembers.Count - 1
            Dim tmp As GraphicComponent = CType(groupMembers(i), GraphicComponent)
            delta = New Size(pt.X - X, pt.Y - Y)
            tmp.moveRelativeTo(delta)
        Next
        If Not Movable Then
            Return
        ElseIf Locked Then
            Return
        End If
        Location = pt
        ' Connected and parent paths recompute their geometry only after the new location is set,
        ' so their lines end at the moved point. Each entry is cast to GraphicPathComponent.
        For i = 0 To Connections.Count - 1
            Dim tmp As GraphicPathComponent = CType(Connections(i), GraphicPathComponent)
            tmp.geometryChange()
        Next
        For i = 0 To ParentList.Count - 1
            Dim tmp As GraphicPathComponent = CType(ParentList(i), GraphicPathComponent)
            tmp.geometryChange()
        Next
    End Sub
    ''' <summary>
    ''' Follows the same order as moveAbsoluteTo: members first, then the movable and locked checks,
    ''' then the point's own position and the dependent paths.
    ''' </summary>
    Public Overrides Sub moveRelativeTo(ByVal delta As Size)
        Dim i As Integer
        For i = 0 To groupMembers.Count - 1
            Dim tmp As GraphicComponent = CType(groupMembers(i), GraphicComponent)
            tmp.moveRelativeTo(delta)
        Next
        If Not Movable Then
            Return
        ElseIf Locked Then
            Return
        End If
        X += delta.Width
        Y += delta.Height
        For i = 0 To Connections.Count - 1
            Dim tmp As GraphicPathComponent = CType(Connections(i), GraphicPathComponent)
            tmp.geometryChange()
        Next
        For i = 0 To ParentList.Count - 1
            Dim tmp As GraphicPathComponent = CType(ParentList(i), GraphicPathComponent)
            tmp.geometryChange()
        Next
    End Sub
    ''' <summary>
    ''' Handles appear only in CONNECT or SELECTION mode, so they disappear in every other editor
    ''' mode.
    ''' </summary>
    Public Overrides Sub Paint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If Not Visible Then
            Return
        ElseIf Not (Editor.EditorMode = EditorMode.CONNECT OrElse Editor.EditorMode = EditorMode.SELECTION) Then
            Return
        Else
            If EndPoint OrElse StartPoint Then
                e.Graphics.DrawRectangle(shadowDrawingPen, X, Y, Width, Height)
            Else
                e.Graphics.FillRectangle(drawingForegroundBrush, X, Y, Width, Height)
            End If

            ' Besides real selection, a point under the cursor in CONNECT mode is highlighted too.
            ' The screen mouse position is converted to editor client coordinates before the hit
            ' test.
            If Selected OrElse (Hoverable AndAlso Editor.EditorMode = EditorMode.CONNECT AndAlso Editor.Hovering AndAlso Me.Contains(Me.Editor.PointToClient(System.Windows.Forms.Control.MousePosition))) Then
                If EndPoint OrElse StartPoint Then
                    e.Graphics.DrawRectangle(selectionDrawingPen, X, Y, Width, Height)
                Else
                    e.Graphics.FillRectangle(selectionDrawingBrush, X, Y, Width, Height)
                End If
            End If
            ' The hover marker is a SelectionPointSize square at the top-left selection point,
            ' drawn only while the cursor lies inside that square.
            If Hoverable AndAlso Editor.EditorMode = EditorMode.CONNECT AndAlso Editor.Hovering AndAlso Me.Contains(Me.Editor.PointToClient(System.Windows.Forms.Control.MousePosition)) Then
                Dim ptClient As Point = Me.Editor.PointToClient(New Point(Control.MousePosition.X, Control.MousePosition.Y))
                Dim delta As Size = New Size(SelectionPointSize, SelectionPointSize)
                Dim r As Rectangle = New Rectangle(GetSelectionPoint(SelectionPoint.TopLeft), delta)
                If r.Contains(ptClient) Then
                    If StartPoint OrElse EndPoint Then
                        e.Graphics.DrawRectangle(hoverDrawingPen, r)
                    Else
                        e.Graphics.FillRectangle(hoverDrawingBrush, r)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' delta is the drag offset. The point's own shadow square and pt, the line end, are offset
    ''' only when the point will move with the selection: free points always, start and end points
    ''' only when their anchor is selected.
    ''' </summary>
    Public Overrides Sub PaintShadow(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal delta As System.Drawing.Size)
        If Not Visible Then
            Return
        End If
        Dim tmp As GraphicPathComponent
        Dim tmp2 As GraphicPathPointComponent
        Dim i As Integer

        Dim pt As Point = getMidPoint()
        Dim deltaPoint As New Size(delta.Width, delta.Height)
        If (Not StartPoint) AndAlso (Not EndPoint) Then
            e.Graphics.DrawRectangle(shadowDrawingPen, X + deltaPoint.Width, Y + deltaPoint.Height, Width, Height)
            pt = New Point(pt.X + deltaPoint.Width, pt.Y + deltaPoint.Height)
        ElseIf StartPoint Then
            If StartPointGraphicComponent.Selected Then
                e.Graphics.DrawRectangle(shadowDrawingPen, X + deltaPoint.Width, Y + deltaPoint.Height, Width, Height)
                pt = New Point(pt.X + deltaPoint.Width, pt.Y + deltaPoint.Height)
            Else
                e.Graphics.DrawRectangle(shadowDrawingPen, X, Y, Width, Height)
            End If
        ElseIf EndPoint Then
            If EndPointGraphicComponent.Selected Then
                e.Graphics.DrawRectangle(shadowDrawingPen, X + deltaPoint.Width, Y + deltaPoint.Height, Width, Height)
                pt = New Point(pt.X + deltaPoint.Width, pt.Y + deltaPoint.Height)
            Else
                e.Graphics.DrawRectangle(shadowDrawingPen, X, Y, Width, Height)
            End If
        End If

        ' For each parent path, this draws the segments to the previous and next point from this
        ' point's shadow centre. A neighbour's end is offset only when that neighbour moves as
        ' well, that is, when it is selected or, for a start or end point, when its anchor is
        ' selected.
        For i = 0 To ParentList.Count - 1
            tmp = CType(ParentList(i), GraphicPathComponent)
            Dim pt2 As Point
            tmp2 = Nothing
            tmp2 = tmp.getLesserNeighbourPathPoint(Me)
            If Not tmp2 Is Nothing Then
                If tmp2.StartPoint Then
                    If tmp2.StartPointGraphicComponent.Selected Then
                        pt2 = tmp2.getMidPoint()
                        pt2 = New Point(pt2.X + deltaPoint.Width, pt2.Y + deltaPoint.Height)

                        e.Graphics.DrawLine(shadowDrawingPen, pt2, pt)
                        ' When this point ends the path, the arrowhead points into it.
                        If EndPoint Then
                            PaintArrow(e, pt2, pt, shadowDrawingPen)
                        End If
                    Else
                        e.Graphics.DrawLine(shadowDrawingPen, tmp2.getMidPoint, pt)
                        If EndPoint Then
                            PaintArrow(e, tmp2.getMidPoint, pt, shadowDrawingPen)
                        End If
                    End If
                Else
                    If tmp2.Selected Then
                        pt2 = tmp2.getMidPoint()
                        pt2 = New Point(pt2.X + deltaPoint.Width, pt2.Y + deltaPoint.Height)
                        If Not EndPoint Then
                            e.Graphics.DrawLine(shadowDrawingPen, pt2, pt)
                        End If
                    Else
                        e.Graphics.DrawLine(shadowDrawingPen, tmp2.getMidPoint, pt)
                        If EndPoint Then
                            PaintArrow(e, tmp2.getMidPoint, pt, shadowDrawingPen)
                        End If
                    End If
                End If
            End If
            ' This draws the segment toward the following point; when that neighbour is the path's
            ' end point, an arrowhead is drawn at it.
            tmp2 = Nothing
            tmp2 = tmp.getUpperNeighbourPathPoint(Me)
            If Not tmp2 Is Nothing Then
                If tmp2.EndPoint Then
                    If tmp2.EndPointGraphicComponent.Selected Then
                        pt2 = tmp2.getMidPoint()
                        pt2 = New Point(pt2.X + deltaPoint.Width, pt2.Y + deltaPoint.Height)
                        e.Graphics.DrawLine(shadowDrawingPen, pt, pt2)
                        PaintArrow(e, pt, pt2, shadowDrawingPen)
                    Else
                        e.Graphics.DrawLine(shadowDrawingPen, pt, tmp2.getMidPoint)
                        PaintArrow(e, pt, tmp2.getMidPoint, shadowDrawingPen)
                    End If
                Else
                    If tmp2.Selected Then
                        pt2 = tmp2.getMidPoint()
                        pt2 = New Point(pt2.X + deltaPoint.Width, pt2.Y + deltaPoint.Height)
                        If Not EndPoint AndAlso Not StartPoint Then
                            e.Graphics.DrawLine(shadowDrawingPen, pt, pt2)
                        End If
                    Else
                        e.Graphics.DrawLine(shadowDrawingPen, pt, tmp2.getMidPoint)
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' _disposing makes any later call return at once, so the parent cleanup runs only once. The
    ''' point is taken out of each parent's Parts, and that path is removed from the editor when
    ''' this point was a start or end, or when exactly one point remains.
    ''' </summary>
    Public Overrides Sub Dispose()
        If _disposing Then
            Return
        End If
        _disposing = True
        Dim i As Integer
        Dim tmp As GraphicPathComponent
        For i = 0 To ParentList.Count - 1
            tmp = CType(ParentList(i), GraphicPathComponent)
            While tmp.Parts.Contains(Me)
                tmp.Parts.Remove(Me)
            End While
            If (Not StartPoint) AndAlso (Not EndPoint) Then
                If tmp.Parts.Count <> 1 Then
                    Continue For
                End If
            End If
            Editor.Remove(tmp)
        Next
        ' The anchors and parent list are cleared only after every parent has been processed.
        StartPointGraphicComponent = Nothing
        EndPointGraphicComponent = Nothing
        RemoveAllParents()
    End Sub
    ''' <summary>
    ''' Copies size, bounds and anchor settings. The anchors are shared with the original, while
    ''' group members are cloned and added as Parts of the copy. The new object starts with an empty
    ''' ParentList, so it belongs to no path until it is added to one.
    ''' </summary>
    Public Overrides Function Clone(ByVal newID As Boolean) As GraphicComponent
        Dim result As New GraphicPathPointComponent(Me.Editor, StartPoint, EndPoint)
        result.PointSize = PointSize
        result.Bounds = Bounds
        result.StartPointGraphicComponent = StartPointGraphicComponent
        result.StartPointSelectionPointIndex = StartPointSelectionPointIndex
        result.EndPointGraphicComponent = EndPointGraphicComponent
        result.EndPointSelectionPointIndex = EndPointSelectionPointIndex
        result.geometryChange()
        Dim i As Integer

        For i = 0 To groupMembers.Count - 1
            Dim tmpGC As GraphicComponent = CType(groupMembers(i), GraphicComponent)
            Dim z As GraphicComponent = tmpGC.Clone(newID)
            z.Parent = result
            result.Parts.Add(z)
        Next
        Return result
    End Function
    Public Overrides Sub loadXML(ByVal reader As System.Xml.XmlTextReader)
    End Sub
    Public Overrides Sub saveXML(ByVal writer As System.Xml.XmlTextWriter)
    End Sub

    Public Overrides Sub doDeselect()
        If Not Selected Then
            Return
        End If
        MyBase.doDeselect()

        Dim i As Integer
        ' Parent paths lose their Selected flag directly, without their own doDeselect being
        ' called in this loop.
        For i = 0 To ParentList.Count - 1
            CType(ParentList(i), GraphicComponent).Selected = False
        Next
        Dim gpc As GraphicPathComponent = CType(getParentAtIndex(0), GraphicPathComponent)
        If gpc Is Nothing Then
            Return
        End If
        If gpc.Selected Then
            gpc.doDeselect()
        End If
    End Sub
    ''' <summary>
    ''' After selecting itself, the point checks every part of its first parent path and stops at
    ''' the first unselected one. Only when all parts are selected does the path select itself, so
    ''' selecting the points one by one ends up selecting the whole path. Each part is cast to
    ''' GraphicPathPointComponent.
    ''' </summary>
    Public Overrides Sub doSelect()
        If Selected Then
            Return
        End If
        MyBase.doSelect()
        Dim i As Integer

        Dim gpc As GraphicPathComponent = CType(getParentAtIndex(0), GraphicPathComponent)
        If gpc Is Nothing Then
            Return
        End If
        Dim tmp As GraphicPathPointComponent

        For i = 0 To gpc.Parts.Count - 1
            tmp = CType(gpc.Parts(i), GraphicPathPointComponent)
            If Not tmp.Selected Then
                Return
            End If
        Next
        If gpc.Selectable AndAlso (Not gpc.Selected) Then
            gpc.doSelect()
        End If
    End Sub
End Class
