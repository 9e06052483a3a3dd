' A Windows Forms drawing surface that holds three lists: graphic components, the currently
' selected ones, and a clipboard. It paints them in layers and turns mouse input into selecting,
' moving, pasting, editing and path-connecting operations. Every mouse event handler branches on
' the pair EditorMode and mouseState, and each do... method performs one step. doMouseReset is the
' only general way back to START, and it cancels any connecting, pasting or editing still open.
' The shared fields mouseOrigin and mouseOriginDelta hold the anchor and offset of the current
' drag, and the paint layers read them to draw the selection rectangle and the shadows of the
' selection. Copy, cut and paste work on clones kept in the clipboard list, and a paste ends in
' the PASTING state, so the pasted clones follow the mouse until the button is released.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Serialization.Formatters.Binary
Imports VB = Microsoft.VisualBasic

Partial Public Class GraphicEditorControl
    Inherits System.Windows.Forms.UserControl

#Region "Vars"

    ''' <summary>
    ''' Read by OnPaint to decide whether the dot grid is drawn; GridVisible wraps it and repaints
    ''' on change.
    ''' </summary>
    Protected _drawGrid As Boolean = True
    ''' <summary>
    ''' Only switches adjustToGrid on or off; hit testing and rectangle selection always use raw
    ''' mouse coordinates.
    ''' </summary>
    Protected _snapToGrid As Boolean = True
    ''' <summary>
    ''' Pixel spacing shared by the painted grid and by grid snapping. adjustToGrid takes Mod by
    ''' both sides, so a zero width or height makes snapping throw while SnapToGrid is on.
    ''' </summary>
    Protected _gridSize As Size = New Size(10, 10)
    Protected _gridColor As Color = Color.Gray
    ''' <summary>
    ''' Built once from the initial color; the GridColor setter replaces it, but assigning
    ''' _gridColor directly leaves this pen in the old color.
    ''' </summary>
    Protected _gridDrawingPen As Pen = New Pen(_gridColor, 1)
    ''' <summary>
    ''' OnPaint calls drawPageLines when this is set; the base drawPageLines paints nothing, so the
    ''' flag only matters in overriding classes.
    ''' </summary>
    Public _drawPageLines As Boolean = True
    Public _pageLineColor As Color = Color.Gray
    ''' <summary>
    ''' Gets its dotted dash style only when createAll is called.
    ''' </summary>
    Public _pageLinePen As Pen = New Pen(_pageLineColor, 1)
    ''' <summary>
    ''' Set while a move or paste drag is in progress, so OnPaint draws every selected component
    ''' shifted by mouseOriginDelta as a preview before the move is committed.
    ''' </summary>
    Public _drawShadows As Boolean = False
    ''' <summary>
    ''' True between doMouseSelectionStart and the end of the rubber-band drag;
    ''' drawSelectionRectangle draws the normalized rectangle from mouseOrigin and mouseOriginDelta.
    ''' </summary>
    Public _drawMouseSelectionRectangle As Boolean = False
    Protected _mouseSelectionRectangleColor As Color = Color.Blue
    Protected _mouseSelectionRectangleDrawingPen As Pen = New Pen(_mouseSelectionRectangleColor, 1)
    ''' <summary>
    ''' The editor mode chooses which branch of each mouse handler runs; changing it through the
    ''' property resets the mouse automaton.
    ''' </summary>
    Protected _editorMode As EditorMode = EditorMode.SELECTION

    ''' <summary>
    ''' Current step of the mouse automaton. Handlers move it through *_START, active and *_END
    ''' states, and doMouseReset returns it to START. Callers that finish an operation normally set
    ''' START before calling doMouseReset, so the cancel branches in doMouseReset do not undo their
    ''' work.
    ''' </summary>
    Public mouseState As MouseAutomatState = MouseAutomatState.START
    ''' <summary>
    ''' Anchor of the current drag in client coordinates; snapped to the grid for moving and
    ''' pasting, raw for rubber-band selection.
    ''' </summary>
    Public mouseOrigin As Point = New Point(0, 0)
    ''' <summary>
    ''' Signed offset from mouseOrigin to the current cursor; it may be negative in either
    ''' direction. One value serves as the rubber-band extent, the shadow offset and the final
    ''' argument to moveRelativeTo.
    ''' </summary>
    Public mouseOriginDelta As Size = New Size(0, 0)
    ''' <summary>
    ''' The component whose editor was started by a double click; doMouseReset calls EditorCancel on
    ''' it when the state is still EDITING, and the next left click ends the editor.
    ''' </summary>
    Protected mouseEditingSource As GraphicComponent = Nothing
    ''' <summary>
    ''' Remembered on MouseDown because the Click and DoubleClick events carry no button
    ''' information.
    ''' </summary>
    Protected pressedMouseButton As MouseButtons = Nothing
    ''' <summary>
    ''' Cleared by MouseMove during any drag state, so the Click event that follows the MouseUp of a
    ''' drag does not also run the click hooks; the Click handler sets it back to True.
    ''' </summary>
    Protected mouseButtonPressedValid As Boolean = True

    ''' <summary>
    ''' Point and component (possibly Nothing) captured by doMouseContextMenu on a right press in
    ''' selection mode.
    ''' </summary>
    Protected mouseOriginContextMenu As Point = New Point(0, 0)
    Protected mouseContextMenuComponent As GraphicComponent = Nothing

    ''' <summary>
    ''' Tells MouseUp whether a press on an already selected component was a drag (commit the move)
    ''' or a plain click (fall back to click selection).
    ''' </summary>
    Protected hasMouseMoved As Boolean = False
    Protected isHovering As Boolean = False

    ''' <summary>
    ''' True when a press on the start or end point of a selected path switched the editor from
    ''' selection to connect mode. When the reconnection completes, doMouseModeVisitingSwitchBack is
    ''' invoked.
    ''' </summary>
    Protected _isMouseModeVisiting As Boolean = False
    ''' <summary>
    ''' The path being built or re-anchored in connect mode; drawFreePathSegment draws from its
    ''' first or last point to the cursor.
    ''' </summary>
    Protected _actualPath As GraphicPathComponent = Nothing
    ''' <summary>
    ''' Turns on the rubber line from the path under construction to the mouse cursor.
    ''' </summary>
    Public _drawFreePathSegment As Boolean = False
    Protected _drawFreePathSegementColor As Color = Color.Black
    Protected _drawingFreePathSegementPen As Pen = New Pen(_drawFreePathSegementColor, 1)

    ''' <summary>
    ''' Drawing order list: drawGraphicComponents paints from the first entry to the last, so later
    ''' entries appear on top, and getGraphicComponentAt searches from the end for the same reason.
    ''' </summary>
    Protected _graphicComponentList As ArrayList = New ArrayList
    ''' <summary>
    ''' Components currently marked selected; AddSelected and RemoveSelected keep each component's
    ''' Selected flag in step with membership here.
    ''' </summary>
    Protected _selectedGraphicComponentList As ArrayList = New ArrayList
    ''' <summary>
    ''' Holds clones made by BearbeitenKopieren; BearbeitenEinfügen clones them again, so one
    ''' clipboard content can be pasted repeatedly.
    ''' </summary>
    Protected _clipboardList As ArrayList = New ArrayList
#End Region

    Private debug As Boolean = True

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

#Region "Properties"

    Public Property ActualPath() As GraphicPathComponent
        Get
            Return _actualPath
        End Get
        Set(ByVal Value As GraphicPathComponent)
            _actualPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the mode always calls doMouseReset, which cancels any open editing, connecting or
    ''' pasting and sets mouseState to START. Code that wants a specific state after switching modes
    ''' must assign mouseState after this setter.
    ''' </summary>
    Public Property EditorMode() As EditorMode
        Get
            Return _editorMode
        End Get
        Set(ByVal Value As EditorMode)
            _editorMode = Value
            doMouseReset()
        End Set
    End Property

    ''' <summary>
    ''' Replacing the list does not repaint and does not touch the selection list, which may then
    ''' still hold components from the old list.
    ''' </summary>
    Public Property GraphicComponentList() As ArrayList
        Get
            Return _graphicComponentList
        End Get
        Set(ByVal Value As ArrayList)
            _graphicComponentList = Value
        End Set
    End Property

    Public Property SelectedGraphicComponentList() As ArrayList
        Get
            Return _selectedGraphicComponentList
        End Get
        Set(ByVal Value As ArrayList)
            _selectedGraphicComponentList = Value
        End Set
    End Property

    Public Property ClipboardList() As ArrayList
        Get
            Return _clipboardList
        End Get
        Set(ByVal Value As ArrayList)
            _clipboardList = Value
        End Set
    End Property

    ''' <summary>
    ''' Repaints immediately, unlike the other boolean setters, because the grid is part of every
    ''' frame.
    ''' </summary>
    Public Property GridVisible() As Boolean
        Get
            Return _drawGrid
        End Get
        Set(ByVal Value As Boolean)
            _drawGrid = Value
            Refresh()
        End Set
    End Property

    Public Property SnapToGrid() As Boolean
        Get
            Return _snapToGrid
        End Get
        Set(ByVal Value As Boolean)
            _snapToGrid = Value
        End Set
    End Property

    ''' <summary>
    ''' A size change only repaints when the grid is shown; snapping uses the new size from the next
    ''' adjustToGrid call either way.
    ''' </summary>
    Public Property GridSize() As Size
        Get
            Return _gridSize
        End Get
        Set(ByVal Value As Size)
            _gridSize = Value
            If GridVisible Then
                Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the grid pen with width 1, so a custom pen set through GridDrawingPen is replaced.
    ''' </summary>
    Public Property GridColor() As Color
        Get
            Return _gridColor
        End Get
        Set(ByVal Value As Color)
            _gridColor = Value
            _gridDrawingPen = New Pen(_gridColor, 1)
            If GridVisible Then
                Refresh()
            End If
        End Set
    End Property

    Public Property GridDrawingPen() As Pen
        Get
            Return _gridDrawingPen
        End Get
        Set(ByVal Value As Pen)
            _gridDrawingPen = Value
            If GridVisible Then
                Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' No repaint here; the mouse methods that toggle shadows call Refresh themselves once all
    ''' their state is updated.
    ''' </summary>
    Public Property ShadowsVisible() As Boolean
        Get
            Return _drawShadows
        End Get
        Set(ByVal Value As Boolean)
            _drawShadows = Value
        End Set
    End Property

    ''' <summary>
    ''' Repaints at once; doMouseReset clears this flag, so it goes through this setter and repaints
    ''' during every reset.
    ''' </summary>
    Public Property FreePathSegmentVisible() As Boolean
        Get
            Return _drawFreePathSegment
        End Get
        Set(ByVal Value As Boolean)
            _drawFreePathSegment = Value
            Refresh()
        End Set
    End Property


    ''' <summary>
    ''' Like ShadowsVisible, callers repaint after changing this.
    ''' </summary>
    Public Property SelectionRectangleVisible() As Boolean
        Get
            Return _drawMouseSelectionRectangle
        End Get
        Set(ByVal Value As Boolean)
            _drawMouseSelectionRectangle = Value
        End Set
    End Property

    ''' <summary>
    ''' Recreates the rubber-band pen at width 1, replacing any pen set through
    ''' SelectionRectangleDrawingPen.
    ''' </summary>
    Public Property SelectionRectangleColor() As Color
        Get
            Return _mouseSelectionRectangleColor
        End Get
        Set(ByVal Value As Color)
            _mouseSelectionRectangleColor = Value
            _mouseSelectionRectangleDrawingPen = New Pen(_mouseSelectionRectangleColor, 1)
            If SelectionRectangleVisible Then
                Refresh()
            End If
        End Set
    End Property

    Public Property SelectionRectangleDrawingPen() As Pen
        Get
            Return _mouseSelectionRectangleDrawingPen
        End Get
        Set(ByVal Value As Pen)
            _mouseSelectionRectangleDrawingPen = Value
            If SelectionRectangleVisible Then
                Refresh()
            End If
        End Set
    End Property

    Public Property Hovering() As Boolean
        Get
            Return isHovering
        End Get
        Set(ByVal Value As Boolean)
            isHovering = Value
        End Set
    End Property

    ''' <summary>
    ''' Applies the dotted style to the page line pen; it is not called from the constructor.
    ''' </summary>
    Sub createAll()
        _pageLinePen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
    End Sub

    ''' <summary>
    ''' Empty hook for page boundary lines, called first in OnPaint so anything drawn here lies
    ''' beneath all other layers.
    ''' </summary>
    Overridable Sub drawPageLines(ByVal e As System.Windows.Forms.PaintEventArgs)
    End Sub

    ''' <summary>
    ''' Draws one dot per grid intersection across the whole control; the column and row counts come
    ''' from CInt division, which uses banker's rounding. Example with a 10 by 10 grid: width 205
    ''' gives CInt(20.5) = 20 columns, so x runs 0 to 200; width 215 gives CInt(21.5) = 22, so one
    ''' extra column lies past the edge and is clipped.
    ''' </summary>
    Overridable Sub drawGrid(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim grid_width As Integer = _gridSize.Width
        Dim grid_height As Integer = _gridSize.Height
        Dim counter_i As Integer
        Dim counter_j As Integer
        Dim ctrl_width As Integer = CInt(Me.Width / grid_width)
        Dim ctrl_height As Integer = CInt(Me.Height / grid_height)

        For counter_i = 0 To ctrl_width
            For counter_j = 0 To ctrl_height
                ' A line from x to x + 1 on the same row draws a two-pixel dot rather than a full
                ' grid line.
                e.Graphics.DrawLine(_gridDrawingPen, counter_i * grid_width, counter_j * grid_height, counter_i * grid_width + 1, counter_j * grid_height)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Paints components in list order, which makes the list position the stacking order.
    ''' </summary>
    Overridable Sub drawGraphicComponents(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim list_counter As Integer
        Dim gc As GraphicComponent

        For list_counter = 0 To GraphicComponentList.Count - 1
            gc = CType(GraphicComponentList.Item(list_counter), GraphicComponent)
            gc.Paint(e)
        Next

    End Sub

    ''' <summary>
    ''' Each selected component paints its own preview offset by mouseOriginDelta; the components
    ''' themselves stay in place until doMouseMovingEnd or doMousePastingEnd calls moveRelativeTo.
    ''' </summary>
    Overridable Sub drawShadows(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim list_counter As Integer
        Dim gc As GraphicComponent

        For list_counter = 0 To SelectedGraphicComponentList.Count - 1
            gc = CType(SelectedGraphicComponentList.Item(list_counter), GraphicComponent)
            gc.PaintShadow(e, mouseOriginDelta)
        Next
    End Sub

    ''' <summary>
    ''' Turns the signed origin and delta into a rectangle with positive width and height, whichever
    ''' way the user dragged. Example: origin (50, 40) and delta (-30, 20) take the first outer
    ''' branch and give the rectangle at (20, 40) with size 30 by 20.
    ''' </summary>
    Overridable Sub drawSelectionRectangle(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim r As Rectangle

        If mouseOriginDelta.Width < 0 Then
            If mouseOriginDelta.Height < 0 Then
                r = New Rectangle(mouseOrigin.X + mouseOriginDelta.Width, mouseOrigin.Y + mouseOriginDelta.Height, -mouseOriginDelta.Width, -mouseOriginDelta.Height)
            Else
                r = New Rectangle(mouseOrigin.X + mouseOriginDelta.Width, mouseOrigin.Y, -mouseOriginDelta.Width, mouseOriginDelta.Height)
            End If
        Else
            If mouseOriginDelta.Height < 0 Then
                r = New Rectangle(mouseOrigin.X, mouseOrigin.Y + mouseOriginDelta.Height, mouseOriginDelta.Width, -mouseOriginDelta.Height)
            Else
                r = New Rectangle(mouseOrigin, mouseOriginDelta)
            End If
        End If

        e.Graphics.DrawRectangle(_mouseSelectionRectangleDrawingPen, r)
    End Sub

    ''' <summary>
    ''' Draws nothing unless a path is being built. CONNECTING draws from the path's last point to
    ''' the cursor, and CONNECTING_NEWSTARTPOINT draws from the cursor to the path's first point.
    ''' The cursor is read from Control.MousePosition in screen coordinates and converted with
    ''' PointToClient, so the line follows the mouse even when painting is triggered by something
    ''' other than a mouse event.
    ''' </summary>
    Overridable Sub drawFreePathSegment(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim startPoint As Point
        Dim endPoint As Point
        Dim startSelectionPoint As Point
        Dim endSelectionPoint As Point

        If Not ActualPath Is Nothing Then
            If mouseState = MouseAutomatState.CONNECTING Then
                startPoint = ActualPath.getLastPoint()
                startPoint = New Point(startPoint.X, startPoint.Y)
                endPoint = New Point(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y)
                endPoint = PointToClient(endPoint)
                endPoint = New Point(endPoint.X, endPoint.Y)

                e.Graphics.DrawLine(_drawingFreePathSegementPen, startPoint.X, startPoint.Y, endPoint.X, endPoint.Y)
            ElseIf mouseState = MouseAutomatState.CONNECTING_NEWSTARTPOINT Then
                startSelectionPoint = ActualPath.getFirstPoint()
                startSelectionPoint = New Point(startSelectionPoint.X, startSelectionPoint.Y)
                endSelectionPoint = New Point(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y)
                endSelectionPoint = PointToClient(endSelectionPoint)
                endSelectionPoint = New Point(endSelectionPoint.X, endSelectionPoint.Y)

                e.Graphics.DrawLine(_drawingFreePathSegementPen, endSelectionPoint.X, endSelectionPoint.Y, startSelectionPoint.X, startSelectionPoint.Y)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Renders the whole drawing onto the Graphics carried by the supplied arguments: a white
    ''' background sized to the control, the grid when it is visible, then every OnPaint layer.
    ''' Passing Nothing does nothing.
    ''' </summary>
    Overridable Sub SnapShot(ByVal e As System.Windows.Forms.PaintEventArgs)
        If e Is Nothing Then Return
        Dim solidBrush As Brush
        solidBrush = New System.Drawing.SolidBrush(Color.White)
        e.Graphics.FillRectangle(solidBrush, 0, 0, Me.Width, Me.Height)
        solidBrush.Dispose()

        If GridVisible Then
            Dim grid_width As Integer = _gridSize.Width
            Dim grid_height As Integer = _gridSize.Height
            Dim counter_i As Integer
            Dim counter_j As Integer
            Dim ctrl_width As Integer = CInt(Me.Width / grid_width)
            Dim ctrl_height As Integer = CInt(Me.Height / grid_height)

            For counter_i = 0 To ctrl_width
                For counter_j = 0 To ctrl_height
                    e.Graphics.DrawLine(_gridDrawingPen, counter_i * grid_width, counter_j * grid_height, counter_i * grid_width + 1, counter_j * grid_height)
                Next
            Next
        End If

        OnPaint(e)
    End Sub

    ''' <summary>
    ''' Layer order matters: page lines and grid at the back, then the components, then the drag
    ''' previews (shadows, free path segment, rubber band), so the previews are always drawn over
    ''' the components.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        If _drawPageLines Then
            drawPageLines(e)
        End If

        If _drawGrid Then
            drawGrid(e)
        End If

        drawGraphicComponents(e)

        If (_drawShadows) Then
            drawShadows(e)
        End If

        If (_drawFreePathSegment) Then
            drawFreePathSegment(e)
        End If

        If _drawMouseSelectionRectangle Then
            drawSelectionRectangle(e)
        End If

    End Sub

    ''' <summary>
    ''' Keeps the list free of duplicates; adding a component that is already present only brings it
    ''' to the front.
    ''' </summary>
    Overridable Sub Add(ByVal gc As GraphicComponent)

        If Not GraphicComponentList.Contains(gc) Then
            GraphicComponentList.Add(gc)
            gc.doMoveToFront()
        Else
            gc.doMoveToFront()
        End If

    End Sub

    ''' <summary>
    ''' Adds in the given order, so the last entry of gcList ends up frontmost among the added ones.
    ''' </summary>
    Overridable Sub Add(ByVal gcList As ArrayList)
        Dim gc As GraphicComponent
        Dim counter_i As Integer

        For counter_i = 0 To gcList.Count - 1
            gc = CType(gcList.Item(counter_i), GraphicComponent)
            Add(gc)
        Next

    End Sub

    ''' <summary>
    ''' Removes every occurrence from the drawing and the selection, then disposes the component.
    ''' The caller must not reuse it afterwards.
    ''' </summary>
    Overridable Sub Remove(ByVal gc As GraphicComponent)

        While GraphicComponentList.Contains(gc)
            GraphicComponentList.Remove(gc)
        End While
        RemoveSelected(gc)
        gc.Dispose()
    End Sub

    ''' <summary>
    ''' Iterates a copy because gcList may be the selection list itself, which each Remove call
    ''' shrinks through RemoveSelected; walking the live list would skip entries or run past its
    ''' end.
    ''' </summary>
    Overridable Sub Remove(ByVal gcList As ArrayList)
        Dim listClone As ArrayList
        Dim counter_i As Integer

        listClone = New ArrayList(gcList)

        For counter_i = 0 To listClone.Count - 1
            Remove(CType(listClone.Item(counter_i), GraphicComponent))
        Next

    End Sub

    ''' <summary>
    ''' Clears the drawing list without disposing anything, then deselects and clears the selection.
    ''' </summary>
    Overridable Sub RemoveAll()

        Me.GraphicComponentList.Clear()
        Me.RemoveAllSelected()

    End Sub

    ''' <summary>
    ''' Non-selectable components are ignored entirely. Otherwise the component ends up in the list
    ''' exactly once, moved to the front and flagged Selected whether or not it was already there.
    ''' </summary>
    Overridable Sub AddSelected(ByVal gc As GraphicComponent)
        If (Not gc.Selectable) Then
            Return
        End If

        If Not SelectedGraphicComponentList.Contains(gc) Then
            SelectedGraphicComponentList.Add(gc)
            gc.doMoveToFront()
        Else
            gc.Selected = True
            gc.doMoveToFront()
        End If
        gc.Selected = True
    End Sub

    Overridable Sub AddSelected(ByVal gcList As ArrayList)
        Dim gc As GraphicComponent
        Dim counter_i As Integer

        For counter_i = 0 To gcList.Count - 1
            gc = CType(gcList.Item(counter_i), GraphicComponent)
            AddSelected(gc)
        Next

    End Sub

    ''' <summary>
    ''' Removes every occurrence and always clears the Selected flag, even when the component was
    ''' not in the list.
    ''' </summary>
    Overridable Sub RemoveSelected(ByVal gc As GraphicComponent)

        While SelectedGraphicComponentList.Contains(gc)
            SelectedGraphicComponentList.Remove(gc)
        End While
        gc.Selected = False

    End Sub

    Overridable Sub RemoveSelected(ByVal gcList As ArrayList)
        Dim gc As GraphicComponent
        Dim counter_i As Integer

        For counter_i = 0 To gcList.Count - 1
            gc = CType(gcList.Item(counter_i), GraphicComponent)
            RemoveSelected(gc)
        Next

    End Sub

    ''' <summary>
    ''' Calls doDeselect on a snapshot of the selection, so the loop stays valid whatever those
    ''' calls do to the selection list. The final Clear empties the list regardless of what
    ''' doDeselect left in it.
    ''' </summary>
    Overridable Sub RemoveAllSelected()
        Dim gc As GraphicComponent
        Dim counter_i As Integer
        Dim listClone As ArrayList

        listClone = New ArrayList(SelectedGraphicComponentList)

        For counter_i = 0 To listClone.Count - 1
            gc = CType(listClone.Item(counter_i), GraphicComponent)
            gc.doDeselect()
        Next

        Me.SelectedGraphicComponentList.Clear()
        listClone.Clear()

    End Sub

    ''' <summary>
    ''' Empty hooks for grouping and stacking commands, to be filled in by overriding classes.
    ''' </summary>
    Overridable Sub GroupSelection()
    End Sub

    Overridable Sub UngroupSelection()
    End Sub

    Overridable Sub SelectionToFront()
    End Sub

    Overridable Sub SelectionToBack()
    End Sub

    ''' <summary>
    ''' Progress hook: long operations call it with a 1-based index and total during work, and with
    ''' no arguments (both -1) when they finish; the base does nothing.
    ''' </summary>
    Overridable Sub pushProgress(Optional ByVal idx As Integer = -1, Optional ByVal count As Integer = -1)
    End Sub

    ''' <summary>
    ''' Copy must run before delete, because BearbeitenLöschen removes and disposes the selected
    ''' components that the copy reads.
    ''' </summary>
    Overridable Sub BearbeitenAusschneiden()
        Me.BearbeitenKopieren()
        Me.BearbeitenLöschen()
        Return
    End Sub

    ''' <summary>
    ''' With nothing selected it returns at once and leaves the clipboard untouched; otherwise the
    ''' clipboard is cleared and refilled. A path is copied only when both of its end components are
    ''' selected. A selected path point stands for the first path in its ParentList, which is copied
    ''' only if that path and both its ends are selected as well. Everything else is copied as a
    ''' plain component.
    ''' </summary>
    Overridable Sub BearbeitenKopieren()
        Dim counter_i As Integer
        Dim selected_pathComponentList As ArrayList
        Dim selected_gcList As ArrayList
        Dim gc As GraphicComponent
        Dim path As GraphicPathComponent
        Dim pathClone As GraphicPathComponent
        Dim pointComponent As GraphicPathPointComponent
        Dim gcClone As GraphicComponent

        If Me.SelectedGraphicComponentList.Count > 0 Then
            Me.ClipboardList.Clear()
            selected_pathComponentList = New ArrayList
            selected_gcList = New ArrayList
            For counter_i = 0 To Me.SelectedGraphicComponentList.Count - 1
                If (TypeOf Me.SelectedGraphicComponentList.Item(counter_i) Is GraphicPathComponent) Then
                    path = CType(Me.SelectedGraphicComponentList.Item(counter_i), GraphicPathComponent)
                    If path.StartGraphicComponent.Selected AndAlso path.EndGraphicComponent.Selected Then
                        If Not selected_pathComponentList.Contains(path) Then
                            selected_pathComponentList.Add(path)
                        End If
                    End If
                ElseIf (TypeOf Me.SelectedGraphicComponentList.Item(counter_i) Is GraphicPathPointComponent) Then
                    pointComponent = CType(Me.SelectedGraphicComponentList.Item(counter_i), GraphicPathPointComponent)
                    path = CType(pointComponent.ParentList.Item(0), GraphicPathComponent)
                    If path.Selected AndAlso path.StartGraphicComponent.Selected AndAlso path.EndGraphicComponent.Selected Then
                        If Not selected_pathComponentList.Contains(path) Then
                            selected_pathComponentList.Add(path)
                        End If
                    End If
                Else
                    selected_gcList.Add(Me.SelectedGraphicComponentList.Item(counter_i))
                End If
            Next

            ' Plain components are reported first, then paths, against one total. Example: 3
            ' components and 2 paths report 1, 2, 3 and then 4, 5 out of 5.
            Dim maxCount As Integer = selected_gcList.Count + selected_pathComponentList.Count
            For counter_i = 0 To selected_gcList.Count - 1
                pushProgress(counter_i + 1, maxCount)
                gc = CType(selected_gcList.Item(counter_i), GraphicComponent)
                ' Clones are made with False here and with True when pasting; the clones are
                ' marked Selected, and paste uses that flag to decide which clipboard paths still
                ' have both ends present.
                gcClone = gc.Clone(False)
                Me.ClipboardList.Add(gcClone)
                gcClone.Selected = True
            Next

            For counter_i = 0 To selected_pathComponentList.Count - 1
                pushProgress(selected_gcList.Count + counter_i + 1, maxCount)
                path = CType(selected_pathComponentList.Item(counter_i), GraphicPathComponent)
                pathClone = path.Clone(False)
                Me.ClipboardList.Add(pathClone)
                pathClone.Selected = True
                ' The cloned path is registered with the start and end components its clone
                ' reports, so those components know about the new connection.
                pathClone.StartGraphicComponent.addConnection(pathClone)
                pathClone.EndGraphicComponent.addConnection(pathClone)
            Next
            pushProgress(maxCount, maxCount)

            ' Runs on every selected original only after all clones exist, so both cloning loops
            ' can still use the pointers that clearPointerToClone resets.
            For counter_i = 0 To Me.SelectedGraphicComponentList.Count - 1
                gc = CType(Me.SelectedGraphicComponentList.Item(counter_i), GraphicComponent)
                gc.clearPointerToClone()
            Next

            Me.Refresh()
            pushProgress()
        Else

        End If
        Return
    End Sub

    ''' <summary>
    ''' Snapshots the selection first, because Remove takes each component out of the selection list
    ''' while the loop would still be reading it. Returns the removed and already disposed
    ''' components, or Nothing when nothing was selected.
    ''' </summary>
    Overridable Function BearbeitenLöschen() As ArrayList
        If Me.SelectedGraphicComponentList.Count > 0 Then
            Dim counter_i As Integer
            Dim done_list As ArrayList
            Dim gc As GraphicComponent

            done_list = New ArrayList
            For counter_i = 0 To Me.SelectedGraphicComponentList.Count - 1
                pushProgress(counter_i + 1, Me.SelectedGraphicComponentList.Count)

                gc = CType(Me.SelectedGraphicComponentList.Item(counter_i), GraphicComponent)
                done_list.Add(gc)
            Next
            pushProgress(Me.SelectedGraphicComponentList.Count, Me.SelectedGraphicComponentList.Count)

            Me.Remove(done_list)

            Me.Refresh()
            pushProgress()
            Return done_list
        Else

        End If

    End Function

    ''' <summary>
    ''' Clears the current selection, clones the clipboard again with Clone(True), and adds and
    ''' selects the new clones. It then enters the PASTING state with the drag anchor at the centre
    ''' of the pasted components, so they follow the mouse as shadows until MouseUp commits them.
    ''' Returns the new components, or Nothing when the clipboard is empty.
    ''' </summary>
    Overridable Function BearbeitenEinfügen() As ArrayList
        If Me.ClipboardList.Count > 0 Then
            Me.RemoveAllSelected()
            Dim counter_i As Integer
            Dim selected_pathComponentList As ArrayList
            Dim selected_gcList As ArrayList
            Dim gc As GraphicComponent
            Dim gcClone As GraphicComponent
            Dim path As GraphicPathComponent
            Dim pathClone As GraphicPathComponent
            Dim min_x, min_y, max_x, max_y As Integer
            Dim maxCount As Integer
            Dim offset_x, offset_y As Integer
            Dim point As Point
            Dim origin As Point
            Dim done_list As ArrayList
            Dim args As MouseEventArgs

            selected_pathComponentList = New ArrayList
            selected_gcList = New ArrayList
            For counter_i = 0 To Me.ClipboardList.Count - 1
                ' Paths are kept only if both of their end components carry the Selected flag;
                ' clipboard path points are skipped, because each path brings its own points.
                If (TypeOf Me.ClipboardList.Item(counter_i) Is GraphicPathComponent) Then
                    path = CType(Me.ClipboardList.Item(counter_i), GraphicPathComponent)
                    If path.StartGraphicComponent.Selected AndAlso path.EndGraphicComponent.Selected Then
                        selected_pathComponentList.Add(path)
                    End If
                ElseIf (TypeOf Me.ClipboardList.Item(counter_i) Is GraphicPathPointComponent) Then
                Else
                    selected_gcList.Add(Me.ClipboardList.Item(counter_i))
                End If
            Next

            ' Sentinels for the bounding box of the pasted plain components. Coordinates are
            ' assumed to lie within plus or minus 100000.
            min_x = 100000
            min_y = 100000
            max_x = -100000
            max_y = -100000
            maxCount = selected_gcList.Count + selected_pathComponentList.Count
            done_list = New ArrayList
            For counter_i = 0 To selected_gcList.Count - 1
                pushProgress(counter_i + 1, maxCount)
                gc = CType(selected_gcList.Item(counter_i), GraphicComponent)
                ' Both the clipboard item and its clone are bound to this editor before the clone
                ' is added.
                gc.Editor = Me
                gcClone = gc.Clone(True)
                gcClone.Editor = Me
                Me.Add(gcClone)

                If gcClone.X < min_x Then
                    min_x = gcClone.X
                End If
                If gcClone.Y < min_y Then
                    min_y = gcClone.Y
                End If
                If gcClone.X + gcClone.Width > max_x Then
                    max_x = gcClone.X + gcClone.Width
                End If
                If gcClone.Y + gcClone.Height > max_y Then
                    max_y = gcClone.Y + gcClone.Height
                End If
                ' Non-selectable clones are added to the drawing but stay out of the selection, so
                ' the paste drag does not move them.
                If gcClone.Selectable Then
                    Me.AddSelected(gcClone)
                    gcClone.Selected = True
                Else
                    gcClone.Selected = False
                End If

                done_list.Add(gcClone)
            Next

            For counter_i = 0 To selected_pathComponentList.Count - 1
                pushProgress(selected_gcList.Count + counter_i + 1, maxCount)
                path = CType(selected_pathComponentList.Item(counter_i), GraphicPathComponent)
                path.Editor = Me
                pathClone = path.Clone(True)
                pathClone.Editor = Me
                Me.Add(pathClone)
                ' As in copying, the cloned path is registered with the components at both of its
                ' ends before it is selected.
                pathClone.StartGraphicComponent.addConnection(pathClone)
                pathClone.EndGraphicComponent.addConnection(pathClone)
                pathClone.doSelect()
                done_list.Add(pathClone)
            Next
            pushProgress(maxCount, maxCount)

            ' Pointers are cleared on the clipboard items only after the path clones are made,
            ' mirroring the order in BearbeitenKopieren.
            For counter_i = 0 To Me.ClipboardList.Count - 1
                gc = CType(Me.ClipboardList.Item(counter_i), GraphicComponent)
                gc.clearPointerToClone()
            Next

            ' The anchor is the centre of the bounding box. Example: clones at (10, 20) sized 30
            ' by 40 and at (100, 50) sized 20 by 10 give min (10, 20) and max (130, 60), offsets
            ' 60 and 20, and an anchor of (70, 40). When only paths were pasted the sentinels stay
            ' in place, and the anchor works out to (0, 0).
            offset_x = CInt((max_x - min_x) / 2)
            offset_y = CInt((max_y - min_y) / 2)

            point = New Point(min_x + offset_x, min_y + offset_y)
            origin = point

            ' The state is set before doMousePastingStart and then advanced to PASTING, so the
            ' next MouseMove in selection mode goes straight to doMousePasting and MouseUp commits
            ' the paste. Any reset while still in PASTING calls doMousePastingCancel, which
            ' removes the pasted clones.
            mouseState = MouseAutomatState.PASTING_START
            args = New MouseEventArgs(0, 0, origin.X, origin.Y, 0)
            doMousePastingStart(args)

            mouseState = MouseAutomatState.PASTING
            Me.Refresh()
            pushProgress()

            Return done_list
        Else

        End If
        Return Nothing
    End Function

    Overridable Sub BearbeitenSelectAll()
    End Sub

    ''' <summary>
    ''' Depth-first search by ID through the given list (the drawing list by default), descending
    ''' into each component's Parts before moving on. Returns the first match in list order, or
    ''' Nothing.
    ''' </summary>
    Overridable Function getGraphicComponent(ByVal gcID As String, Optional ByVal list As ArrayList = Nothing) As GraphicComponent
        Dim counter_i As Integer
        Dim myGC, lastGC As GraphicComponent

        lastGC = Nothing
        If list Is Nothing Then
            list = Me.GraphicComponentList
        End If
        For counter_i = 0 To list.Count - 1
            myGC = CType(list.Item(counter_i), GraphicComponent)

            If myGC.ID.Equals(gcID) Then
                Return myGC
            End If

            If Not myGC.Parts Is Nothing AndAlso myGC.Parts.Count > 0 Then
                lastGC = getGraphicComponent(gcID, myGC.Parts)
                If Not lastGC Is Nothing Then
                    Return lastGC
                End If
            End If
        Next

        Return lastGC
    End Function

    Overridable Sub LoadGraphic(ByVal fname As String)
    End Sub

    Overridable Sub SaveGraphic(ByVal fname As String)
    End Sub

#End Region

#Region "Modi"

    ''' <summary>
    ''' Selected components are tested first, then the whole drawing, each from the last entry to
    ''' the first. The topmost hit wins, and a selected component beats an unselected one drawn
    ''' above it, so a selection stays grabbable under overlapping shapes.
    ''' </summary>
    Overridable Function getGraphicComponentAt(ByVal pt As Point) As GraphicComponent
        Dim counter_i As Integer

        For counter_i = 0 To SelectedGraphicComponentList.Count - 1
            Dim gc As GraphicComponent
            gc = CType(SelectedGraphicComponentList.Item(SelectedGraphicComponentList.Count - 1 - counter_i), GraphicComponent)
            If gc.Contains(pt) Then
                Return gc
            End If
        Next

        For counter_i = 0 To GraphicComponentList.Count - 1
            Dim gc As GraphicComponent
            gc = CType(GraphicComponentList.Item(GraphicComponentList.Count - 1 - counter_i), GraphicComponent)
            If gc.Contains(pt) Then
                Return gc
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Starts a rubber-band selection at the raw press point, with a zero extent so the first
    ''' repaint draws nothing visible.
    ''' </summary>
    Overridable Sub doMouseSelectionStart(ByVal e As System.Windows.Forms.MouseEventArgs)

        mouseOrigin.X = e.X
        mouseOrigin.Y = e.Y
        mouseOriginDelta.Width = 0
        mouseOriginDelta.Height = 0
        SelectionRectangleVisible = True
    End Sub

    ''' <summary>
    ''' Keeps the signed extent from the anchor to the cursor; drawSelectionRectangle and
    ''' doMouseSelectionEnd normalize it.
    ''' </summary>
    Overridable Sub doMouseSelection(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim deltaX, deltaY As Integer
        deltaX = e.X - mouseOrigin.X
        deltaY = e.Y - mouseOrigin.Y
        mouseOriginDelta.Width = deltaX
        mouseOriginDelta.Height = deltaY
        ShadowsVisible = False
        Refresh()
    End Sub

    Overridable Sub doSelect(ByVal gc As GraphicComponent)
    End Sub

    Overridable Sub doDeSelect(ByVal gc As GraphicComponent)
    End Sub

    ''' <summary>
    ''' Base hover hooks for selection, run and view modes only look up the component under the
    ''' cursor; overriding classes act on it.
    ''' </summary>
    Overridable Sub doMouseSelectionHover(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim gc As GraphicComponent
        Dim p As Point
        p = New Point(e.X, e.Y)
        gc = getGraphicComponentAt(p)

        If Not gc Is Nothing Then
        End If
    End Sub

    Overridable Sub doMouseRunningHover(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim gc As GraphicComponent
        Dim p As Point
        p = New Point(e.X, e.Y)
        gc = getGraphicComponentAt(p)

        If Not gc Is Nothing Then
        End If
    End Sub

    Overridable Sub doMouseViewingHover(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim gc As GraphicComponent
        Dim p As Point
        p = New Point(e.X, e.Y)
        gc = getGraphicComponentAt(p)

        If Not gc Is Nothing Then
        End If
    End Sub

    ''' <summary>
    ''' Without Ctrl held alone, the old selection is cleared first, so plain clicks and drags
    ''' replace it and Ctrl adds or toggles. A rectangle under 10 pixels in both width and height
    ''' counts as a click at its centre; anything larger selects every selectable component that
    ''' isSelectedByRect reports. Example: a drag from (100, 100) to (105, 130) is 5 by 30, so
    ''' rectangle selection is used.
    ''' </summary>
    Overridable Sub doMouseSelectionEnd(ByVal e As System.Windows.Forms.MouseEventArgs)
        If (System.Windows.Forms.Control.ModifierKeys <> Keys.Control) Then
            RemoveAllSelected()
        End If

        Dim r As Rectangle
        Dim listClone As ArrayList
        Dim gc As GraphicComponent
        Dim counter_i As Integer

        If mouseOriginDelta.Width < 0 Then
            If mouseOriginDelta.Height < 0 Then
                r = New Rectangle(mouseOrigin.X + mouseOriginDelta.Width, mouseOrigin.Y + mouseOriginDelta.Height, -mouseOriginDelta.Width, -mouseOriginDelta.Height)
            Else
                r = New Rectangle(mouseOrigin.X + mouseOriginDelta.Width, mouseOrigin.Y, -mouseOriginDelta.Width, mouseOriginDelta.Height)
            End If
        Else
            If mouseOriginDelta.Height < 0 Then
                r = New Rectangle(mouseOrigin.X, mouseOrigin.Y + mouseOriginDelta.Height, mouseOriginDelta.Width, -mouseOriginDelta.Height)
            Else
                r = New Rectangle(mouseOrigin, mouseOriginDelta)
            End If
        End If

        If (r.Width < 10 AndAlso r.Height < 10) Then
            gc = getGraphicComponentAt(New Point(CInt(r.X + r.Width / 2), CInt(r.Y + r.Height / 2)))
            If Not gc Is Nothing Then
                ' Ctrl-click toggles a selected component off. A plain click selects the component
                ' under the cursor, and a click on empty space reports doSelect(Nothing) to the
                ' hook.
                If gc.Selected AndAlso System.Windows.Forms.Control.ModifierKeys = Keys.Control Then
                    gc.doDeselect()
                    doDeSelect(gc)
                ElseIf (Not gc.Selected) Then
                    gc.doSelect()
                    doSelect(gc)
                Else
                End If
            Else
                doSelect(Nothing)
            End If
        Else
            'check for selection of normal objects
            listClone = New ArrayList(GraphicComponentList)
            For counter_i = 0 To listClone.Count - 1
                gc = CType(listClone.Item(counter_i), GraphicComponent)
                If gc.isSelectedByRect(r) AndAlso gc.Selectable Then
                    If Not gc.Selected Then
                        gc.doSelect()
                    End If
                End If
            Next
        End If

        ' Collapses the rubber band so it is not drawn again after the repaint below.
        mouseOrigin.X = 0
        mouseOrigin.Y = 0
        mouseOriginDelta.Width = 0
        mouseOriginDelta.Height = 0
        SelectionRectangleVisible = False
        Refresh()
    End Sub

    ''' <summary>
    ''' Undoes an unfinished path. If it has a start component but no end, it is unregistered from
    ''' the start and removed. Then every point is detached from the path, and points that belong to
    ''' no other path anymore are removed from the drawing. Finally the path's part list is emptied.
    ''' </summary>
    Overridable Sub doMouseConnectingCancel()
        If Not ActualPath Is Nothing Then
            If ActualPath.EndGraphicComponent Is Nothing Then
                If Not ActualPath.StartGraphicComponent Is Nothing Then
                    ActualPath.StartGraphicComponent.removeConnection(ActualPath)
                    Me.RemoveSelected(ActualPath)
                    Me.Remove(ActualPath)
                Else
                End If
            ElseIf ActualPath.StartGraphicComponent Is Nothing Then
            Else
            End If

            Dim counter_i As Integer
            Dim point As GraphicPathPointComponent
            For counter_i = 0 To ActualPath.Parts.Count - 1
                point = CType(ActualPath.Parts.Item(counter_i), GraphicPathPointComponent)
                point.removeParent(ActualPath)
                If point.ParentList.Count = 0 Then
                    point.Parent = Nothing
                    Me.RemoveSelected(point)
                    Me.Remove(point)
                End If
            Next
            ActualPath.Parts.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Cancels the operation the current state still has open (editor, unfinished connection or
    ''' unconfirmed paste), then clears all drag fields, hides every preview and repaints. Callers
    ''' that completed an operation set mouseState to START first, so nothing they just built is
    ''' cancelled.
    ''' </summary>
    Overridable Sub doMouseReset()
        ' Beendigung eventuell laufender Modi
        If mouseState = MouseAutomatState.EDITING Then
            mouseEditingSource.EditorCancel()
        End If
        If mouseState = MouseAutomatState.CONNECTING_START OrElse mouseState = MouseAutomatState.CONNECTING Then
            doMouseConnectingCancel()
        End If
        If mouseState = MouseAutomatState.PASTING_START OrElse mouseState = MouseAutomatState.PASTING Then
            doMousePastingCancel()
        End If

        mouseState = MouseAutomatState.START
        mouseEditingSource = Nothing
        pressedMouseButton = Nothing
        mouseButtonPressedValid = True
        mouseOrigin.X = 0
        mouseOrigin.Y = 0
        mouseOriginDelta.Width = 0
        mouseOriginDelta.Height = 0
        _isMouseModeVisiting = False

        hasMouseMoved = False
        SelectionRectangleVisible = False
        ShadowsVisible = False
        FreePathSegmentVisible = False

        Refresh()
    End Sub

    ''' <summary>
    ''' Anchors a move at the snapped press position, so the later delta is always a whole number of
    ''' grid steps.
    ''' </summary>
    Overridable Sub doMouseMovingStart(ByVal e As System.Windows.Forms.MouseEventArgs)
        mouseOrigin = PointToClient(New Point(e.X, e.Y))
        mouseOrigin = adjustToGrid(mouseOrigin)
        SelectionRectangleVisible = False
        hasMouseMoved = False
    End Sub

    ''' <summary>
    ''' Moves a point to the nearest grid intersection when snapping is on. A remainder up to
    ''' CInt(half the grid) rounds down, a larger one rounds up. Example with grid 10: x = 23 has
    ''' remainder 3, goes down by 3 to 20; x = 27 has remainder 7, goes up by 3 to 30; x = 25 has
    ''' remainder 5, which equals the half and goes down to 20.
    ''' </summary>
    Overridable Function adjustToGrid(ByVal pt As Point) As Point
        If Not SnapToGrid Then
            Return pt
        End If

        Dim dX As Integer
        Dim dY As Integer
        dX = pt.X Mod GridSize.Width
        dY = pt.Y Mod GridSize.Height


        If dX <= CInt(GridSize.Width / 2) Then
            dX = -dX
        Else
            dX = GridSize.Width - dX
        End If

        If dY <= CInt(GridSize.Height / 2) Then
            dY = -dY
        Else
            dY = GridSize.Height - dY
        End If

        pt.X += dX
        pt.Y += dY

        Return pt
    End Function

    ''' <summary>
    ''' Snaps the cursor before taking the difference, so the shadows jump in grid steps and the
    ''' committed move keeps grid-aligned components aligned. It also records that a real drag
    ''' happened.
    ''' </summary>
    Overridable Sub doMouseMoving(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim newPoint As Point
        Dim deltaX As Integer
        Dim deltaY As Integer
        newPoint = New Point(e.X, e.Y)
        newPoint = PointToClient(newPoint)
        newPoint = adjustToGrid(newPoint)
        deltaX = newPoint.X - mouseOrigin.X
        deltaY = newPoint.Y - mouseOrigin.Y
        mouseOriginDelta.Width = deltaX
        mouseOriginDelta.Height = deltaY
        hasMouseMoved = True
        ShadowsVisible = True
        Refresh()
    End Sub

    ''' <summary>
    ''' Commits the move by shifting each selected component by the accumulated delta, then hides
    ''' the shadows. mouseOriginDelta itself is cleared by the doMouseReset that follows in MouseUp.
    ''' </summary>
    Overridable Sub doMouseMovingEnd(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim counter_i As Integer
        Dim gc As GraphicComponent
        For counter_i = 0 To SelectedGraphicComponentList.Count - 1
            If TypeOf (SelectedGraphicComponentList.Item(counter_i)) Is GraphicComponent Then
                gc = CType(SelectedGraphicComponentList.Item(counter_i), GraphicComponent)
                gc.moveRelativeTo(mouseOriginDelta)
            End If
        Next
        ShadowsVisible = False
        hasMouseMoved = False
        Refresh()
    End Sub

    ''' <summary>
    ''' Same anchoring as doMouseMovingStart, used once by BearbeitenEinfügen with the centre of the
    ''' pasted components.
    ''' </summary>
    Overridable Sub doMousePastingStart(ByVal e As System.Windows.Forms.MouseEventArgs)
        mouseOrigin = PointToClient(New Point(e.X, e.Y))
        mouseOrigin = adjustToGrid(mouseOrigin)
        SelectionRectangleVisible = False
    End Sub

    ''' <summary>
    ''' Same delta computation as doMouseMoving, but does not set hasMouseMoved, which only the move
    ''' path reads.
    ''' </summary>
    Overridable Sub doMousePasting(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim newPoint As Point
        Dim deltaX As Integer
        Dim deltaY As Integer
        newPoint = New Point(e.X, e.Y)
        newPoint = PointToClient(newPoint)
        newPoint = adjustToGrid(newPoint)
        deltaX = newPoint.X - mouseOrigin.X
        deltaY = newPoint.Y - mouseOrigin.Y
        mouseOriginDelta.Width = deltaX
        mouseOriginDelta.Height = deltaY
        ShadowsVisible = True
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Commits the paste by shifting the selection (the pasted clones) by the drag delta.
    ''' </summary>
    Overridable Sub doMousePastingEnd(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim counter_i As Integer
        Dim gc As GraphicComponent
        For counter_i = 0 To SelectedGraphicComponentList.Count - 1
            If TypeOf (SelectedGraphicComponentList.Item(counter_i)) Is GraphicComponent Then
                gc = CType(SelectedGraphicComponentList.Item(counter_i), GraphicComponent)
                gc.moveRelativeTo(mouseOriginDelta)
            End If
        Next
        ShadowsVisible = False
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Removes and disposes the whole current selection, which during a paste is exactly the set of
    ''' pasted clones.
    ''' </summary>
    Overridable Sub doMousePastingCancel()
        Dim v As ArrayList
        v = New ArrayList(Me.SelectedGraphicComponentList)
        Me.Remove(v)
    End Sub

    ''' <summary>
    ''' Only acts when the pressed point really is the path's start point: the start point is
    ''' detached from the path and removed, so the path's remaining first point becomes the anchor
    ''' of the free segment drawn while a new start is chosen.
    ''' </summary>
    Overridable Sub doRemovePathStartPointStart(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal pc As GraphicPathComponent, ByVal ppc As GraphicPathPointComponent)
        If ppc Is pc.StartPathPoint() Then
            pc.RemoveStartPoint()
            RemoveSelected(ppc)
            Remove(ppc)
        End If
    End Sub

    ''' <summary>
    ''' Detaches and removes the pressed end point without checking which point it is; the caller
    ''' only calls it for points flagged as end points.
    ''' </summary>
    Overridable Sub doRemovePathEndPointStart(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal pc As GraphicPathComponent, ByVal ppc As GraphicPathPointComponent)
        pc.RemoveEndPoint()
        RemoveSelected(ppc)
        Remove(ppc)
    End Sub

    ''' <summary>
    ''' Hook run after a reconnection that began in selection mode; the base only clears the
    ''' visiting flag, and overriding classes can restore the previous mode here.
    ''' </summary>
    Overridable Sub doMouseModeVisitingSwitchBack(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal gc As GraphicComponent)
        _isMouseModeVisiting = False
    End Sub

    ''' <summary>
    ''' Records where and on what the right button was pressed; gc is Nothing when the press hit
    ''' empty space.
    ''' </summary>
    Overridable Sub doMouseContextMenu(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal gc As GraphicComponent)
        Me.mouseOriginContextMenu.X = e.X
        Me.mouseOriginContextMenu.Y = e.Y
        Me.mouseContextMenuComponent = gc
    End Sub

    ''' <summary>
    ''' A component that cannot be edited gets no editor, and the automaton is reset instead of
    ''' being left in EDITING.
    ''' </summary>
    Overridable Sub doMouseEditing(ByVal gc As GraphicComponent)
        If gc.Editable Then
            gc.EditorStart()
        Else
            doMouseReset()
        End If
    End Sub

    Overridable Sub doMouseEditingEnd(ByVal gc As GraphicComponent)
        If gc.Editable Then
            gc.EditorEnd()
        Else
            doMouseReset()
        End If
    End Sub

    Overridable Sub doMouseLeftButtonClickSelectionMode(ByVal pt As Point)
    End Sub

    Overridable Sub doMouseLeftButtonClickEditMode(ByVal pt As Point)
    End Sub

    Overridable Sub doMouseLeftButtonClickConnectionMode(ByVal pt As Point)
    End Sub

    Overridable Sub doMouseLeftButtonClickRunMode(ByVal pt As Point)
    End Sub

    Overridable Sub doMouseLeftButtonClickViewMode(ByVal pt As Point)
    End Sub


    ''' <summary>
    ''' Editable components open their editor through doMouseEditing instead, so the double-click
    ''' action only runs for non-editable ones.
    ''' </summary>
    Overridable Sub doMouseDoubleClickActionSelectionMode(ByVal gc As GraphicComponent)
        If Not gc.Editable Then
            gc.DoubleClickAction()
        End If
    End Sub

    Overridable Sub doMouseDoubleClickActionRunMode(ByVal gc As GraphicComponent)
        If Not gc.Editable Then
            gc.DoubleClickAction()
        End If
    End Sub

    ''' <summary>
    ''' With no path under construction, the hover flag is set on every move. While a path is being
    ''' built, it is set only over components that are both connectable and hoverable, and it is
    ''' cleared with a repaint when the cursor leaves them.
    ''' </summary>
    Overridable Sub doMouseConnectionHover(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim gc As GraphicComponent
        Dim p As Point
        p = New Point(e.X, e.Y)
        gc = getGraphicComponentAt(p)

        If ActualPath Is Nothing Then
            isHovering = True
            Refresh()
        Else
            If (Not gc Is Nothing AndAlso gc.Connectable AndAlso gc.Hoverable) Then
                isHovering = True
                Refresh()
            ElseIf isHovering Then
                isHovering = False
                Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A start needs a connectable component under the cursor; empty space never starts a path.
    ''' </summary>
    Overridable Function testConnectionStartPointValid(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal gc As GraphicComponent) As Boolean
        If Not gc Is Nothing AndAlso gc.Connectable Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Creates the path anchored at the selection point of gc nearest the press. If gc is a plain
    ''' component, a new start marker is placed 3 pixels up and left of the press point; if gc is an
    ''' existing path point, that point is reused and the path registered with it. The path is added
    ''' after its start point, so it comes later in the drawing list.
    ''' </summary>
    Overridable Sub doCreateStartGraphicPathComponent(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal gc As GraphicComponent)
        Dim selectionIndex As Integer
        Dim p As System.Drawing.Point
        Dim pt As GraphicPathPointComponent

        p = New Point(e.X, e.Y)
        selectionIndex = gc.getSelectionPointIndex(p)

        ActualPath = New GraphicPathComponent(Me, gc, selectionIndex)

        If Not TypeOf (gc) Is GraphicPathPointComponent Then

            pt = New GraphicPathPointComponent(Me, True, False)

            pt.Location = New Point(p.X - 3, p.Y - 3)
            ActualPath.AddStartPoint(gc, selectionIndex, pt)
            Me.Add(pt)
            pt.doSelect()

        Else
            Me.ActualPath.AddStartPoint(gc, selectionIndex, CType(gc, GraphicPathPointComponent))
            gc.addConnection(ActualPath)
        End If

        Me.Add(Me.ActualPath)
    End Sub

    ''' <summary>
    ''' Same anchoring as the start of a new path, but applied to the existing ActualPath while it
    ''' is re-anchored, so the path is not added again.
    ''' </summary>
    Overridable Sub doCreateNewStartSelectionPoint(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal gc As GraphicComponent)
        Dim selectionIndex As Integer
        Dim p As System.Drawing.Point
        Dim pt As GraphicPathPointComponent

        p = New Point(e.X, e.Y)
        selectionIndex = gc.getSelectionPointIndex(p)

        If Not TypeOf (gc) Is GraphicPathPointComponent Then
            pt = New GraphicPathPointComponent(Me, True, False)

            pt.Location = New Point(p.X - 3, p.Y - 3)
            ActualPath.AddStartPoint(gc, selectionIndex, pt)
            Me.Add(pt)
            pt.doSelect()
        Else
            ActualPath.AddStartPoint(gc, selectionIndex, CType(gc, GraphicPathPointComponent))
            gc.addConnection(ActualPath)
        End If
    End Sub

    ''' <summary>
    ''' Same test as for a start point: the end must be a connectable component.
    ''' </summary>
    Overridable Function testConnectionEndPointValid(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal gc As GraphicComponent) As Boolean
        If Not gc Is Nothing AndAlso gc.Connectable Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Empty hook run when a path gets its end point and before ActualPath is cleared; overriding
    ''' classes can validate or register the finished path here.
    ''' </summary>
    Overridable Sub doPathFinishing(ByVal path As GraphicPathComponent)

    End Sub

    ''' <summary>
    ''' Mirrors the start case with the point flags swapped, so the new marker is an end point.
    ''' After doPathFinishing the path is released, so later clicks start a new path.
    ''' </summary>
    Overridable Sub doCreateEndSelectionPoint(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal gc As GraphicComponent)
        Dim selectionIndex As Integer
        Dim p As System.Drawing.Point
        Dim pt As GraphicPathPointComponent

        p = New Point(e.X, e.Y)
        selectionIndex = gc.getSelectionPointIndex(p)

        If Not TypeOf (gc) Is GraphicPathPointComponent Then
            pt = New GraphicPathPointComponent(Me, False, True)

            pt.Location = New Point(p.X - 3, p.Y - 3)
            ActualPath.AddEndPoint(gc, selectionIndex, pt)
            Me.Add(pt)
            pt.doSelect()
        Else
            ActualPath.AddEndPoint(gc, selectionIndex, CType(gc, GraphicPathPointComponent))
            gc.addConnection(ActualPath)
        End If

        Me.doPathFinishing(ActualPath)
        ActualPath = Nothing
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Adds a free bend point at the click, offset 3 pixels up and left like the end markers, and
    ''' selects it. This is what a click on empty space does while a path is being extended.
    ''' </summary>
    Overridable Sub doCreateSelectionPoint(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim pt As GraphicPathPointComponent
        Dim p As System.Drawing.Point

        p = New Point(e.X - 3, e.Y - 3)

        pt = New GraphicPathPointComponent(Me, False, False)
        pt.Location = New Point(p.X, p.Y)
        pt.moveAbsoluteTo(pt.Location)
        ActualPath.AddPathPoint(pt, False)
        Me.Add(pt)
        pt.doSelect()

        Refresh()
    End Sub

    ''' <summary>
    ''' Differs from doCreateSelectionPoint only in passing True to AddPathPoint; it is used while
    ''' the user is choosing a new start for the path.
    ''' </summary>
    Overridable Sub doCreateNewFirstSelectionPoint(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim pt As GraphicPathPointComponent
        Dim p As System.Drawing.Point

        p = New Point(e.X - 3, e.Y - 3)

        pt = New GraphicPathPointComponent(Me, False, False)
        pt.Location = New Point(p.X, p.Y)
        pt.moveAbsoluteTo(pt.Location)
        ActualPath.AddPathPoint(pt, True)
        Me.Add(pt)
        pt.doSelect()

        Refresh()
    End Sub


    ''' <summary>
    ''' Press handling of the automaton. In selection mode, a left press on empty space or an
    ''' unselected component starts a rubber band. A press on the start or end point of a selected
    ''' path (without Ctrl) switches to connect mode to re-anchor that end. Any other press on a
    ''' selected component starts a move. In connect mode, presses start a path, add bend points or
    ''' finish at a connectable component.
    ''' </summary>
    Private Sub GraphicEditorControl_MouseDown(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

        pressedMouseButton = e.Button

        If (EditorMode = EditorMode.SELECTION) Then
            If mouseState = MouseAutomatState.START Then
                If e.Button = MouseButtons.Left Then
                    Dim gc As GraphicComponent
                    Dim p As Point

                    p = New Point(e.X, e.Y)
                    gc = getGraphicComponentAt(p)
                    ' Pressing an unselected component also begins a rubber band; MouseUp then
                    ' turns the tiny rectangle into a click that selects it, so it can only be
                    ' dragged on the next press.
                    If gc Is Nothing OrElse Not gc.Selected Then
                        mouseState = MouseAutomatState.SELECTION_START
                        doMouseSelectionStart(e)
                    ElseIf gc.Selected Then
                        If TypeOf (gc) Is GraphicPathPointComponent Then
                            Dim ppc As GraphicPathPointComponent
                            Dim pc As GraphicPathComponent
                            ppc = CType(gc, GraphicPathPointComponent)
                            ' The path is taken from the first entry of the point's ParentList; a
                            ' point shared by several paths re-anchors only that first path.
                            pc = CType(ppc.ParentList.Item(0), GraphicPathComponent)
                            ActualPath = pc
                            If (ppc.StartPoint AndAlso System.Windows.Forms.Control.ModifierKeys <> Keys.Control) Then
                                mouseState = MouseAutomatState.CONNECTING_NEWSTARTPOINT_START
                                doRemovePathStartPointStart(e, pc, ppc)
                                ' The EditorMode setter resets the automaton, which also clears
                                ' the free-segment and visiting flags. That is why mouseState,
                                ' _drawFreePathSegment and _isMouseModeVisiting are assigned after
                                ' the mode change; moving them before it would leave connect mode
                                ' in START with no rubber line.
                                EditorMode = EditorMode.CONNECT
                                mouseState = MouseAutomatState.CONNECTING_NEWSTARTPOINT
                                _drawFreePathSegment = True
                                _isMouseModeVisiting = True
                                Refresh()
                            ElseIf (ppc.EndPoint AndAlso System.Windows.Forms.Control.ModifierKeys <> Keys.Control) Then
                                doRemovePathEndPointStart(e, pc, ppc)
                                Me.EditorMode = EditorMode.CONNECT
                                mouseState = MouseAutomatState.CONNECTING
                                _drawFreePathSegment = True
                                _isMouseModeVisiting = True
                                Refresh()
                            Else
                                ' A Ctrl press on a path point, or a press on an inner bend point,
                                ' moves the selection instead of reconnecting.
                                mouseState = MouseAutomatState.MOVING_START
                                doMouseMovingStart(e)
                            End If
                        Else
                            mouseState = MouseAutomatState.MOVING_START
                            doMouseMovingStart(e)
                        End If
                    End If
                ElseIf e.Button = MouseButtons.Middle Then
                ElseIf e.Button = MouseButtons.Right Then
                    Dim gc As GraphicComponent
                    Dim p As Point
                    mouseState = MouseAutomatState.CONTEXTMENU
                    p = New Point(e.X, e.Y)
                    gc = getGraphicComponentAt(p)
                    doMouseContextMenu(e, gc)
                End If
            End If
        ElseIf (EditorMode = EditorMode.CONNECT) Then
            'Verbinden
            If e.Button = MouseButtons.Left Then
                If mouseState = MouseAutomatState.START Then
                    Dim gc As GraphicComponent
                    Dim p As Point

                    p = New Point(e.X, e.Y)
                    gc = getGraphicComponentAt(p)

                    If testConnectionStartPointValid(e, gc) Then
                        mouseState = MouseAutomatState.CONNECTING_START
                        doCreateStartGraphicPathComponent(e, gc)
                        ' CONNECTING_START holds only while the path is created; afterwards each
                        ' left press either finishes the path or adds a bend point.
                        mouseState = MouseAutomatState.CONNECTING
                    End If

                ElseIf mouseState = MouseAutomatState.CONNECTING Then
                    Dim gc As GraphicComponent
                    Dim p As Point

                    p = New Point(e.X, e.Y)
                    gc = getGraphicComponentAt(p)

                    If testConnectionEndPointValid(e, gc) Then
                        doCreateEndSelectionPoint(e, gc)
                        ' START is set before the switch-back hook and doMouseReset, so the reset
                        ' does not treat the just-finished path as unfinished and delete it.
                        mouseState = MouseAutomatState.START
                        If _isMouseModeVisiting Then
                            doMouseModeVisitingSwitchBack(e, gc)
                        End If
                        ActualPath = Nothing
                        doMouseReset()
                    Else
                        doCreateSelectionPoint(e)
                    End If
                ElseIf mouseState = MouseAutomatState.CONNECTING_NEWSTARTPOINT Then
                    Dim gc As GraphicComponent
                    Dim p As Point

                    p = New Point(e.X, e.Y)
                    gc = getGraphicComponentAt(p)

                    ' While re-anchoring the start, a connectable component becomes the new start
                    ' and ends the operation, and any other press adds another point through
                    ' doCreateNewFirstSelectionPoint.
                    If testConnectionStartPointValid(e, gc) Then
                        doCreateNewStartSelectionPoint(e, gc)
                        mouseState = MouseAutomatState.START
                        If _isMouseModeVisiting Then
                            doMouseModeVisitingSwitchBack(e, gc)
                        End If
                        ActualPath = Nothing
                        doMouseReset()
                    Else
                        doCreateNewFirstSelectionPoint(e)
                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Move handling: the first move after a press promotes each *_START state to its active state,
    ''' and every drag move marks the press as no longer a click. In connect mode every move
    ''' repaints, so the free path segment tracks the cursor.
    ''' </summary>
    Private Sub GraphicEditorControl_MouseMove(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove

        If (EditorMode = EditorMode.SELECTION) Then
            If mouseState = MouseAutomatState.START Then
                doMouseSelectionHover(e)
            ElseIf mouseState = MouseAutomatState.SELECTION_START _
             OrElse mouseState = MouseAutomatState.SELECTION Then
                mouseState = MouseAutomatState.SELECTION
                doMouseSelection(e)
                ' Any drag movement, even a single pixel, suppresses the click hooks for this
                ' press.
                mouseButtonPressedValid = False
            ElseIf mouseState = MouseAutomatState.MOVING_START _
             OrElse mouseState = MouseAutomatState.MOVING Then
                mouseState = MouseAutomatState.MOVING
                doMouseMoving(e)
                mouseButtonPressedValid = False
            ElseIf mouseState = MouseAutomatState.PASTING_START _
             OrElse mouseState = MouseAutomatState.PASTING Then
                mouseState = MouseAutomatState.PASTING
                doMousePasting(e)
                mouseButtonPressedValid = False
            Else
                ' do nothing
            End If
        ElseIf (EditorMode = EditorMode.CONNECT) Then
            If mouseState = MouseAutomatState.START Then
                doMouseConnectionHover(e)
            ElseIf mouseState = MouseAutomatState.CONNECTING_START _
             OrElse mouseState = MouseAutomatState.CONNECTING _
             OrElse mouseState = MouseAutomatState.CONNECTING_NEWSTARTPOINT_START _
             OrElse mouseState = MouseAutomatState.CONNECTING_NEWSTARTPOINT Then

                doMouseConnectionHover(e)
                _drawFreePathSegment = True
                Refresh()
            End If
        ElseIf EditorMode = EditorMode.RUN Then
            If mouseState = MouseAutomatState.START Then
                doMouseRunningHover(e)
            End If
        ElseIf EditorMode = EditorMode.VIEW Then
            If mouseState = MouseAutomatState.START Then
                doMouseViewingHover(e)
            End If
        End If



    End Sub

    ''' <summary>
    ''' Release handling in selection mode: it finishes rubber-band selection, moves and pastes,
    ''' then returns to START via doMouseReset. In connect mode releases do nothing, because paths
    ''' are built by successive presses.
    ''' </summary>
    Private Sub GraphicEditorControl_MouseUp(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp

        If EditorMode = EditorMode.SELECTION Then
            If e.Button = MouseButtons.Left Then

                ' START is included so a release that follows a press with no recorded state
                ' change still passes through click selection.
                If mouseState = MouseAutomatState.START _
                OrElse mouseState = MouseAutomatState.SELECTION _
                OrElse mouseState = MouseAutomatState.SELECTION_START Then
                    mouseState = MouseAutomatState.SELECTION_END
                    doMouseSelectionEnd(e)
                    mouseState = MouseAutomatState.START
                    doMouseReset()

                ElseIf mouseState = MouseAutomatState.MOVING _
                OrElse mouseState = MouseAutomatState.MOVING_START Then

                    ' A press and release on a selected component without movement is treated as a
                    ' click at the release point. The zero-size rectangle reaches the click branch
                    ' of doMouseSelectionEnd, so without Ctrl the selection shrinks to that one
                    ' component.
                    If Not hasMouseMoved Then
                        mouseState = MouseAutomatState.SELECTION_END
                        mouseOrigin.X = e.X
                        mouseOrigin.Y = e.Y
                        mouseOriginDelta.Width = 0
                        mouseOriginDelta.Height = 0
                        doMouseSelectionEnd(e)
                    Else
                        mouseState = MouseAutomatState.MOVING_END
                        doMouseMovingEnd(e)
                    End If
                    mouseState = MouseAutomatState.START
                    doMouseReset()
                ElseIf mouseState = MouseAutomatState.PASTING_START _
                OrElse mouseState = MouseAutomatState.PASTING Then

                    mouseState = MouseAutomatState.PASTING_END
                    doMousePastingEnd(e)
                    mouseState = MouseAutomatState.START
                    doMouseReset()

                End If
            ElseIf e.Button = MouseButtons.Middle Then
                'do nothing
            ElseIf e.Button = MouseButtons.Right Then
                ' A right press sets CONTEXTMENU and the matching release ends it, so the
                ' automaton never stays in the context-menu state.
                If mouseState = MouseAutomatState.CONTEXTMENU Then
                    mouseState = MouseAutomatState.START
                    doMouseReset()
                End If
            End If
        ElseIf EditorMode = EditorMode.CONNECT Then
            'do nothing
            If mouseState = MouseAutomatState.CONNECTING_START _
             OrElse mouseState = MouseAutomatState.CONNECTING Then
                'do nothing
            ElseIf mouseState = MouseAutomatState.CONNECTING_NEWSTARTPOINT_START Then
                'do nothing
            ElseIf mouseState = MouseAutomatState.CONNECTING_NEWSTARTPOINT Then
                'do nothing
            End If
        End If

    End Sub

    ''' <summary>
    ''' Click fires after MouseUp. After a drag it only ends a running editor; after a genuine click
    ''' it also calls the mode's click hook. The hooks receive Control.MousePosition, which is in
    ''' screen coordinates, not client coordinates.
    ''' </summary>
    Private Sub GraphicEditorControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click

        If Not mouseButtonPressedValid Then
            mouseButtonPressedValid = True
            If EditorMode = EditorMode.SELECTION Then
                If pressedMouseButton = MouseButtons.Left Then
                    If mouseState = MouseAutomatState.EDITING Then
                        doMouseEditingEnd(mouseEditingSource)
                        mouseState = MouseAutomatState.START
                        doMouseReset()
                    End If
                End If
            End If
        Else
            If EditorMode = EditorMode.SELECTION Then
                If pressedMouseButton = MouseButtons.Left Then
                    If mouseState = MouseAutomatState.EDITING Then
                        doMouseEditingEnd(mouseEditingSource)
                        mouseState = MouseAutomatState.START
                        doMouseReset()
                    End If
                    ' The selection-mode click hook runs after any running editor has been closed,
                    ' so a click outside an editor both commits it and counts as a normal click.
                    doMouseLeftButtonClickSelectionMode(System.Windows.Forms.Control.MousePosition)
                ElseIf pressedMouseButton = MouseButtons.Middle Then

                ElseIf pressedMouseButton = MouseButtons.Right Then

                End If
            ElseIf EditorMode = EditorMode.CONNECT Then
                If pressedMouseButton = MouseButtons.Left Then
                    doMouseLeftButtonClickConnectionMode(System.Windows.Forms.Control.MousePosition)
                ElseIf pressedMouseButton = MouseButtons.Middle Then

                ElseIf pressedMouseButton = MouseButtons.Right Then

                End If
            ElseIf EditorMode = EditorMode.EDIT Then
                If pressedMouseButton = MouseButtons.Left Then
                    doMouseLeftButtonClickEditMode(System.Windows.Forms.Control.MousePosition)
                ElseIf pressedMouseButton = MouseButtons.Middle Then

                ElseIf pressedMouseButton = MouseButtons.Right Then

                End If
            ElseIf Me.EditorMode = EditorMode.RUN Then
                If pressedMouseButton = MouseButtons.Left Then
                    If mouseState = MouseAutomatState.EDITING Then
                        doMouseEditingEnd(mouseEditingSource)
                        mouseState = MouseAutomatState.START
                        doMouseReset()
                    End If
                    doMouseLeftButtonClickRunMode(System.Windows.Forms.Control.MousePosition)
                ElseIf pressedMouseButton = MouseButtons.Middle Then

                ElseIf pressedMouseButton = MouseButtons.Right Then

                End If
            ElseIf Me.EditorMode = EditorMode.VIEW Then
                If pressedMouseButton = MouseButtons.Left Then
                    If mouseState = MouseAutomatState.EDITING Then
                        doMouseEditingEnd(mouseEditingSource)
                        mouseState = MouseAutomatState.START
                        doMouseReset()
                    End If
                    doMouseLeftButtonClickViewMode(System.Windows.Forms.Control.MousePosition)
                ElseIf pressedMouseButton = MouseButtons.Middle Then

                ElseIf pressedMouseButton = MouseButtons.Right Then

                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Double click in selection or run mode: the component under the cursor either opens its
    ''' editor, leaving the automaton in EDITING until the next click, or runs its double-click
    ''' action and resets at once. The cursor is read from Control.MousePosition and converted to
    ''' client coordinates, because the event carries no position.
    ''' </summary>
    Private Sub GraphicEditorControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick

        If EditorMode = EditorMode.SELECTION Then
            If pressedMouseButton = MouseButtons.Left Then
                If mouseState = MouseAutomatState.START _
                 OrElse mouseState = MouseAutomatState.MOVING_START _
                 OrElse mouseState = MouseAutomatState.MOVING _
                 OrElse mouseState = MouseAutomatState.SELECTION Then

                    Dim gc As GraphicComponent
                    Dim p As Point

                    p = Me.PointToClient(New Point(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y))
                    gc = getGraphicComponentAt(p)

                    If Not gc Is Nothing Then
                        ' Hides any shadows left from the first click of the double click before
                        ' the editor or action runs.
                        If Me.ShadowsVisible Then
                            Me.ShadowsVisible = False
                            Refresh()
                        End If

                        If gc.Editable Then
                            Me.mouseState = MouseAutomatState.EDITING
                            Me.mouseEditingSource = gc
                            Me.doMouseEditing(mouseEditingSource)
                        Else
                            Me.mouseState = MouseAutomatState.EDITING
                            Me.doMouseDoubleClickActionSelectionMode(gc)
                            ' START is set before the reset, so doMouseReset does not call
                            ' EditorCancel for the temporary EDITING state used during the action.
                            mouseState = MouseAutomatState.START
                            doMouseReset()
                        End If
                    End If
                End If
            ElseIf pressedMouseButton = MouseButtons.Middle Then
            ElseIf pressedMouseButton = MouseButtons.Right Then
            End If
        ElseIf EditorMode = EditorMode.EDIT Then
        ElseIf EditorMode = EditorMode.CONNECT Then
        ElseIf EditorMode = EditorMode.RUN Then
            ' Run mode repeats the selection-mode logic, but non-editable components use the
            ' run-mode double-click hook.
            If pressedMouseButton = MouseButtons.Left Then
                If mouseState = MouseAutomatState.START _
                 OrElse mouseState = MouseAutomatState.MOVING_START _
                 OrElse mouseState = MouseAutomatState.MOVING _
                 OrElse mouseState = MouseAutomatState.SELECTION Then

                    Dim gc As GraphicComponent
                    Dim p As Point

                    p = Me.PointToClient(New Point(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y))
                    gc = getGraphicComponentAt(p)

                    If Not gc Is Nothing Then
                        If Me.ShadowsVisible Then
                            Me.ShadowsVisible = False
                            Refresh()
                        End If
                        If gc.Editable Then
                            Me.mouseState = MouseAutomatState.EDITING
                            Me.mouseEditingSource = gc
                            Me.doMouseEditing(mouseEditingSource)
                        Else
                            Me.mouseState = MouseAutomatState.EDITING
                            Me.doMouseDoubleClickActionRunMode(gc)
                            mouseState = MouseAutomatState.START
                            doMouseReset()
                        End If
                    End If
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Double buffering with all painting in WM_PAINT avoids the flicker that the many Refresh
    ''' calls during drags would otherwise cause.
    ''' </summary>
    Private Sub GraphicEditorControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.SetStyle( _
             ControlStyles.DoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, _
             True _
         )

    End Sub

#End Region

End Class
