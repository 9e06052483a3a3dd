' Base element of a diagram editor: each component keeps a rectangle, derives eight handle squares
' from it, paints or prints itself, and passes editor, lock, move, selection and z-order changes
' recursively down its Parts list. Every geometry setter calls geometryChange so the handle list
' matches the rectangle, and moves then call geometryChange on each attached GraphicPathComponent
' so connected paths follow. Selection, ordering and disposal act through the owning
' GraphicEditorControl and its lists, so Editor must be set before those calls. Text placement is
' cached as an offset from the centre and recomputed while _textDirty is set; arrowheads are built
' from slopes via relativerPunkt.
Option Strict Off
Option Explicit On

Imports System

''' <summary>
''' Implements XMLDataStorage with empty loadXML and saveXML bodies, so persisting any state is left
''' to subclasses that override them.
''' </summary>
Public Class GraphicComponent
    Implements XMLDataStorage

    ''' <summary>
    ''' Set by Clone and cleared by clearParts; adding a component to Parts does not set it, so code
    ''' that builds groups by hand has to assign it as well.
    ''' </summary>
    Private parentComponent As GraphicComponent = Nothing
    Private isSelected As Boolean = False
    Private isSelectable As Boolean = True
    Private isVisible As Boolean = True
    Private componentID As String = ""
    Private _text As String = ""
    Private isEditable As Boolean = False
    Private isEditing As Boolean = False
    Private isMovable As Boolean = True
    Private isLockable As Boolean = True
    Private isLocked As Boolean = False
    Private isConnectable As Boolean = True
    Private _isGroup As Boolean = False
    ''' <summary>
    ''' Child components, exposed as Parts. Locking, moving, selecting, z-ordering, Editor
    ''' assignment, hit testing and cloning all recurse through this list; it is Protected so Clone
    ''' can fill the new instance's list directly.
    ''' </summary>
    Protected groupMembers As New System.Collections.ArrayList
    ''' <summary>
    ''' Paths attached to this component, exposed as Connections. addConnection keeps entries
    ''' unique, both move methods call geometryChange on each entry, and Dispose drains the list
    ''' through the editor.
    ''' </summary>
    Protected connectionsList As New System.Collections.ArrayList
    Private _editor As GraphicEditorControl = Nothing
    Protected _textEditor As Object = Nothing
    Private _userData As Object = Nothing
    Private isHoverable As Boolean = True
    Private isHovering As Boolean = False
    ''' <summary>
    ''' Re-entry guard for Dispose: once set, further Dispose calls return at once.
    ''' </summary>
    Protected _disposing As Boolean = False
    ''' <summary>
    ''' Backing store for Bounds, Location, Size, X, Y, Width and Height. Writing the field
    ''' directly, as subclasses can, skips geometryChange and leaves the handle list at the old
    ''' geometry.
    ''' </summary>
    Protected _bounds As Rectangle = New Rectangle(0, 0, 0, 0)
    Protected _foregroundColor As Color = Color.Black
    Protected _textColor As Color = Color.Black
    Protected _textFont As Font = New Font("Arial", 10, FontStyle.Regular)
    Protected _textPosition As SelectionPoint = SelectionPoint.TopCenter

    ''' <summary>
    ''' Starts True so the first calculateTextPosition run measures the text; the Text and
    ''' TextPosition setters set it again and calculateTextPosition clears it.
    ''' </summary>
    Protected _textDirty As Boolean = True
    ''' <summary>
    ''' Offset from the component's centre to the text's top-left corner, filled by
    ''' calculateTextPosition, so the text can follow a move without being measured again.
    ''' </summary>
    Protected _textPositionDelta As Size = New Size(0, 0)
    ''' <summary>
    ''' Width in pixels of the text at its last measurement in calculateTextPosition.
    ''' </summary>
    Protected _textWidth As Integer = 0

    Protected _idColor As Color = Color.Blue
    Protected _idBrush As Brush = New SolidBrush(_idColor)
    Protected _idFont As Font = New Font("Arial", 8, FontStyle.Bold)

    Protected _backgroundColor As Color = Color.White
    Protected _selectionForegroundColor As Color = Color.LightGreen
    Protected _selectionBackgroundColor As Color = Color.White
    Protected _hoverForegroundColor As Color = Color.Red
    Protected _shadowColor As Color = Color.Gray
    ''' <summary>
    ''' Brushes and pens are created from the colour fields when the object is constructed; each
    ''' colour setter replaces the matching brush or pen, so code holding one of these objects must
    ''' read it again after a colour change.
    ''' </summary>
    Protected drawingBrush As Brush = New SolidBrush(_backgroundColor)
    Protected drawingForegroundBrush As Brush = New SolidBrush(_foregroundColor)
    Protected drawingPen As Pen = New Pen(_foregroundColor, 2)
    Protected selectionDrawingBrush As Brush = New SolidBrush(_selectionForegroundColor)
    Protected hoverDrawingBrush As Brush = New SolidBrush(_hoverForegroundColor)
    Protected hoverDrawingPen As Pen = New Pen(_hoverForegroundColor, 1)
    Protected selectionBackgroundDrawingBrush As Brush = New SolidBrush(_selectionBackgroundColor)
    Protected selectionDrawingPen As Pen = New Pen(_selectionForegroundColor, 1)
    Protected shadowDrawingPen As Pen = New Pen(_shadowColor, 1)
    Protected _textBrush As Brush = New SolidBrush(_textColor)
    ''' <summary>
    ''' Side length in pixels of each square handle; geometryChange insets the right, bottom and
    ''' centre handles by this amount so every handle stays inside the bounds.
    ''' </summary>
    Private _SelectionPointSize As Integer = 7
    ''' <summary>
    ''' Top-left corners of the eight handles in the order TopLeft, TopCenter, TopRight, MiddleLeft,
    ''' MiddleRight, BottomLeft, BottomCenter, BottomRight; GetSelectionPoint(SelectionPoint) relies
    ''' on exactly these indices.
    ''' </summary>
    Private _selectionPointList As New ArrayList

    ''' <summary>
    ''' The speech-buffer flags below and TreeNodeExpanded are only stored in this class; no method
    ''' here reads them.
    ''' </summary>
    Protected _clearSpeakBuffer As Boolean = False
    Public Overridable Property ClearSpeakBuffer() As Boolean
        Get
            Return _clearSpeakBuffer
        End Get
        Set(ByVal Value As Boolean)
            _clearSpeakBuffer = Value
        End Set
    End Property


    Protected _addToSpeakBuffer As Boolean = False
    Public Property AddToSpeakBuffer() As Boolean
        Get
            Return _addToSpeakBuffer
        End Get
        Set(ByVal Value As Boolean)
            _addToSpeakBuffer = Value
        End Set
    End Property

    Protected _speakAndWaitFor As Boolean = False
    Public Property SpeakAndWaitFor() As Boolean
        Get
            Return _speakAndWaitFor
        End Get
        Set(ByVal Value As Boolean)
            _speakAndWaitFor = Value
        End Set
    End Property

    ''' <summary>
    ''' Empty hook; the base class produces no speech and ignores both arguments.
    ''' </summary>
    Public Overridable Sub doSpeak(ByVal text As String, Optional ByVal waitFor As Boolean = False)
        'Do nothing
    End Sub

    Protected _treeNodeExpanded As Boolean = False
    Public Overridable Property TreeNodeExpanded() As Boolean
        Get
            Return _treeNodeExpanded
        End Get
        Set(ByVal Value As Boolean)
            _treeNodeExpanded = Value
        End Set
    End Property

    ''' <summary>
    ''' Recursively resets pointerToClone on this component and every descendant in Parts; the field
    ''' is public and no method of this class assigns it.
    ''' </summary>
    Public Sub clearPointerToClone()
        pointerToClone = Nothing
        For i As Integer = 0 To Parts.Count - 1
            CType(Parts(i), GraphicComponent).clearPointerToClone()
        Next
    End Sub

    Public Property Connectable() As Boolean
        Get
            Return isConnectable
        End Get
        Set(ByVal Value As Boolean)
            isConnectable = Value
        End Set
    End Property
    ''' <summary>
    ''' Replacing the list swaps the whole set of attached paths at once; addConnection and
    ''' removeConnection then work on the new list.
    ''' </summary>
    Public Property Connections() As ArrayList
        Get
            Return connectionsList
        End Get
        Set(ByVal Value As ArrayList)
            connectionsList = Value
        End Set
    End Property
    ''' <summary>
    ''' The Contains check keeps each path at most once, so repeated attach calls do not make the
    ''' path receive geometryChange more than once per move.
    ''' </summary>
    Public Sub addConnection(ByVal gpc As GraphicPathComponent)
        If Not Connections.Contains(gpc) Then
            Connections.Add(gpc)
        End If
    End Sub
    Public Sub removeConnection(ByVal gpc As GraphicPathComponent)
        ' ArrayList.Remove drops only the first match, so looping until Contains is false removes
        ' every copy, including any added straight through the Connections list.
        While Connections.Contains(gpc)
            Connections.Remove(gpc)
        End While
    End Sub
    Public Property Hoverable() As Boolean
        Get
            ' Read by Paint: only hoverable components show handles and the hover highlight in
            ' connect mode.
            Return isHoverable
        End Get
        Set(ByVal Value As Boolean)
            isHoverable = Value
        End Set
    End Property
    Public Property Hovering() As Boolean
        Get
            ' Component-level flag; Paint decides about hover drawing from Editor.Hovering, not
            ' from this value.
            Return isHovering
        End Get
        Set(ByVal Value As Boolean)
            isHovering = Value
        End Set
    End Property
    ''' <summary>
    ''' geometryChange runs immediately so the handle list holds eight points before any bounds are
    ''' assigned; with the default empty rectangle and size 7 they get negative coordinates, for
    ''' example (-7,-7) for BottomRight.
    ''' </summary>
    Public Sub New(ByVal ed As GraphicEditorControl)
        _editor = ed
        geometryChange()
    End Sub

    ' Editor control
    Public Property Editor() As GraphicEditorControl
        Get
            Return _editor
        End Get
        Set(ByVal Value As GraphicEditorControl)
            _editor = Value
            ' Assigning an editor pushes the same value down the whole Parts tree, so members make
            ' their selection and ordering calls on the same control as their parent.
            For i As Integer = 0 To Parts.Count - 1
                CType(Parts(i), GraphicComponent).Editor = Value
            Next
        End Set
    End Property

    ' Object which shows an inplace text editor control
    Public Overridable Property TextEditor() As Object
        Get
            Return _textEditor
        End Get
        Set(ByVal Value As Object)
            _textEditor = Value
        End Set
    End Property

    ' The list of snapping points for connections
    Public Property SelectionPointList() As ArrayList
        Get
            ' Replacing this list triggers no rebuild; the next geometryChange clears and refills
            ' whichever list is assigned at that moment.
            Return _selectionPointList
        End Get
        Set(ByVal Value As ArrayList)
            _selectionPointList = Value
        End Set
    End Property
    ''' <summary>
    ''' Picks the handle whose centre lies closest to pt; the +3 approximates the centre of a
    ''' 7-pixel handle whose stored point is its top-left corner. Ties keep the lower index because
    ''' the test is strictly less-than, and an empty list returns 0. Example with handles for bounds
    ''' (10,20,100,50): pt (60,25) is about 2.2 pixels from TopCenter's centre (59,23), so 1 is
    ''' returned.
    ''' </summary>
    Public Function getNearestSelectionPoint(ByVal pt As Point) As Integer
        Dim result As Integer = 0
        ' The start value only has to exceed any on-screen distance; if every handle were farther
        ' away, index 0 would be returned by default.
        Dim minDistance As Double = 1000000
        For i As Integer = 0 To SelectionPointList.Count - 1
            Dim p As Point = CType(SelectionPointList.Item(i), Point)
            Dim dx As Double = pt.X - (p.X + 3)
            Dim dy As Double = pt.Y - (p.Y + 3)
            Dim distance As Double = Math.Sqrt((dx * dx) + (dy * dy))

            If distance < minDistance Then
                minDistance = distance
                result = i
            End If
        Next
        Return result
    End Function

    ' Return the index of a selection point or find nearest 
    Public Function getSelectionPointIndex(ByVal pt As Point) As Integer
        ' Exact hit first: each handle is tested as a SelectionPointSize square, where
        ' Rectangle.Contains includes the left and top edges but not the right and bottom ones. A
        ' miss falls back to the nearest handle, so the result is a real index whenever the list
        ' is non-empty and there is no not-found value.
        Dim sr As Rectangle
        For i As Integer = 0 To SelectionPointList.Count - 1
            Dim p As Point = CType(SelectionPointList.Item(i), Point)
            sr = New Rectangle(p.X, p.Y, SelectionPointSize, SelectionPointSize)
            If sr.Contains(pt) Then Return i
        Next

        Return getNearestSelectionPoint(pt)
    End Function

    ' Return the location of a selection point
    Public Function GetSelectionPoint(ByVal idx As Integer) As Point
        ' An index at or past the end of the list yields (0,0) instead of throwing.
        If _selectionPointList.Count > idx Then
            Return CType(_selectionPointList.Item(idx), Point)
        End If
        Return New Point
    End Function

    ' Return the location of a selectionpoint by side
    Public Function GetSelectionPoint(ByVal idx As SelectionPoint) As Point
        ' Maps each named side to the fixed index used by geometryChange; when the list is shorter
        ' than that index, or the value is none of the eight sides, (0,0) is returned.
        Select Case idx
            Case SelectionPoint.TopLeft
                If _selectionPointList.Count > 0 Then
                    Return CType(_selectionPointList.Item(0), Point)
                End If
            Case SelectionPoint.TopCenter
                If _selectionPointList.Count > 1 Then
                    Return CType(_selectionPointList.Item(1), Point)
                End If
            Case SelectionPoint.TopRight
                If _selectionPointList.Count > 2 Then
                    Return CType(_selectionPointList.Item(2), Point)
                End If
            Case SelectionPoint.MiddleLeft
                If _selectionPointList.Count > 3 Then
                    Return CType(_selectionPointList.Item(3), Point)
                End If
            Case SelectionPoint.MiddleRight
                If _selectionPointList.Count > 4 Then
                    Return CType(_selectionPointList.Item(4), Point)
                End If
            Case SelectionPoint.BottomLeft
                If _selectionPointList.Count > 5 Then
                    Return CType(_selectionPointList.Item(5), Point)
                End If
            Case SelectionPoint.BottomCenter
                If _selectionPointList.Count > 6 Then
                    Return CType(_selectionPointList.Item(6), Point)
                End If
            Case SelectionPoint.BottomRight
                If _selectionPointList.Count > 7 Then
                    Return CType(_selectionPointList.Item(7), Point)
                End If
            Case Else
                Return New Point
        End Select
        Return New Point
    End Function

    ' Return or set the size of a selection point
    Public Property SelectionPointSize() As Integer
        Get
            ' Read by geometryChange, the hit tests and Paint, so all of them use the same handle
            ' size.
            Return _SelectionPointSize
        End Get
        Set(ByVal Value As Integer)
            ' Handle positions are inset by this size, so changing it rebuilds the list.
            _SelectionPointSize = Value
            geometryChange()
        End Set
    End Property


    'Update the list of selection points
    Public Overridable Sub geometryChange()
        ' Rebuilds the eight handle corners from Bounds: right and bottom handles are pulled in by
        ' SelectionPointSize, centre handles are offset by half the remaining span. Example with
        ' bounds (10,20,100,50) and size 7: TopLeft (10,20), TopCenter X from 10 + 93/2 = 56.5,
        ' TopRight (103,20), MiddleLeft Y from 20 + 43/2 = 41.5, BottomRight (103,63), so the
        ' right handles end exactly at the right edge 110.
        SelectionPointList.Clear()
        With SelectionPointList
            .Add(New Point(Bounds.X, Bounds.Y))
            ' The / operator yields a Double; with Option Strict Off it is converted to Integer by
            ' rounding half to even, so 56.5 becomes 56 and 41.5 becomes 42.
            .Add(New Point((Bounds.X + ((Bounds.Width - SelectionPointSize) / 2)), Bounds.Y))
            .Add(New Point((Bounds.X + Bounds.Width - SelectionPointSize), Bounds.Y))
            .Add(New Point(Bounds.X, (Bounds.Y + ((Bounds.Height - SelectionPointSize) / 2))))
            .Add(New Point((Bounds.X + Bounds.Width - SelectionPointSize), (Bounds.Y + ((Bounds.Height - SelectionPointSize) / 2))))
            .Add(New Point(Bounds.X, (Bounds.Y + Bounds.Height - SelectionPointSize)))
            .Add(New Point((Bounds.X + ((Bounds.Width - SelectionPointSize) / 2)), (Bounds.Y + Bounds.Height - SelectionPointSize)))
            .Add(New Point((Bounds.X + Bounds.Width - SelectionPointSize), (Bounds.Y + Bounds.Height - SelectionPointSize)))
        End With
    End Sub

    ' get or set the bounds
    Public Property Bounds() As Rectangle
        Get
            Return _bounds
        End Get
        Set(ByVal Value As Rectangle)
            ' Each geometry setter ends with geometryChange so the handle list never lags behind a
            ' rectangle set through these properties.
            _bounds = Value
            geometryChange()
        End Set
    End Property


    ' get or set the location
    Public Property Location() As Point
        Get
            Return _bounds.Location
        End Get
        Set(ByVal Value As Point)
            ' Writes the field rather than Bounds because Rectangle is a structure: assigning a
            ' member of the value returned by the Bounds property would only change a copy.
            _bounds.Location = Value
            geometryChange()
        End Set
    End Property


    ' Return or set the size
    Public Property Size() As Size
        Get
            Return _bounds.Size
        End Get
        Set(ByVal Value As Size)
            _bounds.Size = Value
            geometryChange()
        End Set
    End Property


    ' Return or set the X coordinate
    Public Property X() As Integer
        Get
            Return _bounds.X
        End Get
        Set(ByVal Value As Integer)
            ' X and Y each rebuild the handle list on their own, so setting both runs
            ' geometryChange twice.
            _bounds.X = Value
            geometryChange()
        End Set
    End Property


    ' Return or set the Y coordinate
    Public Property Y() As Integer
        Get
            Return _bounds.Y
        End Get
        Set(ByVal Value As Integer)
            _bounds.Y = Value
            geometryChange()
        End Set
    End Property


    ' Return or set the width
    Public Property Width() As Integer
        Get
            Return _bounds.Width
        End Get
        Set(ByVal Value As Integer)
            ' Width and Height change only the size; the top-left corner and the TopLeft handle
            ' stay where they are.
            _bounds.Width = Value
            geometryChange()
        End Set
    End Property


    ' Return or set the height
    Public Property Height() As Integer
        Get
            Return _bounds.Height
        End Get
        Set(ByVal Value As Integer)
            _bounds.Height = Value
            geometryChange()
        End Set
    End Property


    ' Return or set the foreground color
    Public Property ForegroundColor() As Color
        Get
            Return _foregroundColor
        End Get
        Set(ByVal Value As Color)
            ' The old pen is disposed before it is replaced, and the new one keeps width 2 to
            ' match the outline drawn by Paint.
            _foregroundColor = Value
            If Not drawingPen Is Nothing Then drawingPen.Dispose()
            drawingPen = New Pen(_foregroundColor, 2)
        End Set
    End Property


    ' Return or set the background color
    Public Property BackgroundColor() As Color
        Get
            Return _backgroundColor
        End Get
        Set(ByVal Value As Color)
            ' drawingBrush is what Paint uses to fill the interior, so this colour shows on the
            ' next repaint.
            _backgroundColor = Value
            drawingBrush = New SolidBrush(_backgroundColor)
        End Set
    End Property


    ' Return or set the Highlight foreground color
    Public Property SelectionForegroundColor() As Color
        Get
            Return _selectionForegroundColor
        End Get
        Set(ByVal Value As Color)
            ' Besides the selection brush and pen, this setter also rebuilds
            ' drawingForegroundBrush from the current foreground colour.
            _selectionForegroundColor = Value
            selectionDrawingBrush = New SolidBrush(_selectionForegroundColor)
            drawingForegroundBrush = New SolidBrush(_foregroundColor)
            selectionDrawingPen = New Pen(_selectionForegroundColor, 1)
        End Set
    End Property


    ' Return or set the Highlight background color
    Public Property SelectionBackgroundColor() As Color
        Get
            Return _selectionBackgroundColor
        End Get
        Set(ByVal Value As Color)
            _selectionBackgroundColor = Value
            selectionBackgroundDrawingBrush = New SolidBrush(_selectionBackgroundColor)
        End Set
    End Property


    ' Return or set the shadow color
    Public Property ShadowColor() As Color
        Get
            Return _shadowColor
        End Get
        Set(ByVal Value As Color)
            _shadowColor = Value
            ' shadowDrawingPen is the only drawing object PaintShadow uses.
            shadowDrawingPen = New Pen(_shadowColor, 1)
        End Set
    End Property


    ' Return or set userdata
    Public Property UserData() As Object
        Get
            Return _userData
        End Get
        Set(ByVal Value As Object)
            _userData = Value
        End Set
    End Property


    ' Return or set the parent
    Public Property Parent() As GraphicComponent
        Get
            Return parentComponent
        End Get
        Set(ByVal Value As GraphicComponent)
            ' Plain reference; setting it neither adds this component to the parent's Parts nor
            ' removes it from a previous parent.
            parentComponent = Value
        End Set
    End Property


    ' Returns true, if the object is selectable
    Public Property Selectable() As Boolean
        Get
            Return isSelectable
        End Get
        Set(ByVal Value As Boolean)
            ' Checked by doSelect, doDeselect and isSelectedByRect; a non-selectable component is
            ' skipped by all three.
            isSelectable = Value
        End Set
    End Property

    ' Returns or sets true, if the object is selected
    Public Property Selected() As Boolean
        Get
            Return isSelected
        End Get
        Set(ByVal Value As Boolean)
            ' Stored flag only; doSelect and doDeselect do not write it, they read it and then
            ' call the editor.
            isSelected = Value
        End Set
    End Property


    ' Returns or sets true, if the object is visible
    Public Property Visible() As Boolean
        Get
            Return isVisible
        End Get
        Set(ByVal Value As Boolean)
            ' Read by Paint, PaintShadow, Contains and isSelectedByRect; getComponentAt does not
            ' consult it.
            isVisible = Value
        End Set
    End Property

    ' Return or sets the unique identifier
    Public Property ID() As String
        Get
            Return componentID
        End Get
        Set(ByVal Value As String)
            componentID = Value
        End Set
    End Property


    ' Returns or set the text
    Public Overridable Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal Value As String)
            ' Marks the cached text offset stale so the next calculateTextPosition measures the
            ' new string.
            _text = Value
            _textDirty = True
        End Set
    End Property


    ' Returns or sets the position of the text
    Public Overridable Property TextPosition() As SelectionPoint
        Get
            Return _textPosition
        End Get
        Set(ByVal Value As SelectionPoint)
            ' A new position changes which side the text is placed on, so the cached offset is
            ' marked stale as well.
            _textPosition = Value
            _textDirty = True
        End Set
    End Property


    ' Returns or sets true, if the object is editable
    Public Property Editable() As Boolean
        Get
            Return isEditable
        End Get
        Set(ByVal Value As Boolean)
            isEditable = Value
        End Set
    End Property


    ' Returns or sets true, if the object is in edit mode
    Public Property Editing() As Boolean
        Get
            Return isEditing
        End Get
        Set(ByVal Value As Boolean)
            ' Written by EditorStart, EditorCancel and EditorEnd in the base class.
            isEditing = Value
        End Set
    End Property


    ' Returns or sets true, if the object is movable
    Public Property Movable() As Boolean
        Get
            Return isMovable
        End Get
        Set(ByVal Value As Boolean)
            ' The move methods check this only after moving the members, so an immovable parent
            ' still lets its parts move.
            isMovable = Value
        End Set
    End Property


    ' Returns or sets true, if the object may be locked
    Public Property Lockable() As Boolean
        Get
            Return isLockable
        End Get
        Set(ByVal Value As Boolean)
            isLockable = Value
        End Set
    End Property


    ' Returns or sets true, if the object is locked
    Public Property Locked() As Boolean
        Get
            Return isLocked
        End Get
        Set(ByVal Value As Boolean)
            ' Setting this directly affects only this component; lock is the call that cascades to
            ' the members.
            isLocked = Value
        End Set
    End Property


    ' Returns or sets true, if the object is a group
    Public Property isGroup() As Boolean
        Get
            Return _isGroup
        End Get
        Set(ByVal Value As Boolean)
            ' A group is added to or removed from the selection as a single unit by doSelect and
            ' doDeselect, and Contains hits it only through its members.
            _isGroup = Value
        End Set
    End Property

    ' Returns or set the sub components
    Public Property Parts() As ArrayList
        Get
            Return groupMembers
        End Get
        Set(ByVal Value As ArrayList)
            ' Replacing the list does not update the members' Parent references.
            groupMembers = Value
        End Set
    End Property


    ' Removes all sub components
    Public Sub clearParts()
        ' Depth-first: each member's own parts are cleared before that member is detached from
        ' this component, and then the list is emptied. Members are only unlinked here, not
        ' removed from the editor.
        For i As Integer = 0 To groupMembers.Count - 1
            CType(groupMembers.Item(i), GraphicComponent).clearParts()
            CType(groupMembers.Item(i), GraphicComponent).Parent = Nothing
        Next
        groupMembers.Clear()
    End Sub


    ''' <summary>
    ''' A non-lockable component returns before locking itself or touching its members, so this call
    ''' also leaves its whole subtree unlocked.
    ''' </summary>
    Public Overridable Sub lock()
        If Not Lockable Then
            Exit Sub
        End If
        Locked = True
        For i As Integer = 0 To groupMembers.Count - 1
            CType(groupMembers.Item(i), GraphicComponent).lock()
        Next
    End Sub

    ' Absolute move to
    Public Overridable Sub moveAbsoluteTo(ByVal pt As Point)
        ' Moves this component so that its top-left corner becomes pt, carrying members and
        ' attached paths along.
        Dim i As Integer
        Dim delta As Size
        Dim p As GraphicPathComponent

        ' Move all sub objects
        For i = 0 To groupMembers.Count - 1
            ' Members are shifted by the distance from this component's current corner to pt,
            ' computed before this component moves; after the move that distance would be zero.
            ' Example: at (10,20) moving to (50,60) shifts each member by (40,40), even when this
            ' component itself is immovable or locked.
            CType(groupMembers.Item(i), GraphicComponent).moveRelativeTo(New Size(pt.X - X, pt.Y - Y))
        Next

        If Not Movable Then Exit Sub
        If Locked Then Exit Sub

        ' Move the object
        Location = pt

        ' Adjust all connections
        For i = 0 To Connections.Count - 1
            ' At this point Location has already been set, so each attached path recomputes its
            ' geometry against the new position.
            p = CType(Connections.Item(i), GraphicPathComponent)
            p.geometryChange()
        Next
    End Sub

    ' Move by relative coordinates
    Public Overridable Sub moveRelativeTo(ByVal delta As Size)
        ' Shifts this component and its members by delta, then lets attached paths recompute.
        Dim i As Integer
        Dim p As GraphicPathComponent

        ' Move all sub objects
        For i = 0 To groupMembers.Count - 1
            ' Members move first and unconditionally by the same delta; each one applies its own
            ' Movable and Locked checks.
            CType(groupMembers.Item(i), GraphicComponent).moveRelativeTo(delta)
        Next

        If Not Movable Then Exit Sub
        If Locked Then Exit Sub

        ' Move the object
        X = X + delta.Width
        ' X is set before Y, each triggering geometryChange; the handle list is correct after this
        ' second call.
        Y = Y + delta.Height

        ' Adjust all connections
        For i = 0 To Connections.Count - 1
            ' Paths are updated after both coordinates have changed, so they see the final
            ' position.
            p = CType(Connections.Item(i), GraphicPathComponent)
            p.geometryChange()
        Next
    End Sub


    ' Select the object
    Public Overridable Sub doSelect()
        ' Selection goes through Editor.AddSelected for this component and, unless it is a group,
        ' for its members and for path end points anchored here. Non-selectable or already
        ' selected components return at once.
        Dim i As Integer
        Dim g As GraphicComponent
        Dim p As GraphicPathComponent
        Dim m As GraphicPathPointComponent

        If Not Selectable Then Exit Sub
        If Selected Then Exit Sub

        ' Select all sub objects
        If Not isGroup Then
            ' Only non-group components cascade to their members; a group is added to the
            ' selection alone.
            For i = 0 To groupMembers.Count - 1
                g = CType(groupMembers.Item(i), GraphicComponent)
                If Not Selected Then g.doSelect()
            Next

            ' Select all connected points of the current connections
            For i = 0 To Connections.Count - 1
                ' For each attached path, its start point joins the selection only when it is
                ' anchored to this component as the start, and the end point only when anchored
                ' here as the end, so points tied to the path's other component are left out.
                p = CType(Connections.Item(i), GraphicPathComponent)
                m = p.StartPathPoint()
                If Not m Is Nothing Then
                    If CType(m.StartPointGraphicComponent, GraphicComponent) Is Me Then Editor.AddSelected(CType(m, GraphicComponent))
                End If

                m = p.EndPathPoint()
                If Not m Is Nothing Then
                    If CType(m.EndPointGraphicComponent, GraphicComponent) Is Me Then Editor.AddSelected(CType(m, GraphicComponent))
                End If
            Next
        End If

        ' Select the object
        Editor.AddSelected(Me)
    End Sub

    ' Deselect the object
    Public Overridable Sub doDeselect()
        ' Mirror of doSelect: the same components are removed from the editor's selection, in the
        ' same order, with the same early exits.
        Dim i As Integer
        Dim g As GraphicComponent
        Dim p As GraphicPathComponent
        Dim m As GraphicPathPointComponent

        If Not Selectable Then Exit Sub
        If Not Selected Then Exit Sub

        ' Deselect all sub objects
        If Not isGroup Then
            For i = 0 To groupMembers.Count - 1
                g = CType(groupMembers.Item(i), GraphicComponent)
                If Selected Then g.doDeselect()
            Next

            ' Deselect all connected points of the current connections
            For i = 0 To Connections.Count - 1
                p = CType(Connections.Item(i), GraphicPathComponent)
                m = p.StartPathPoint()
                If Not m Is Nothing Then
                    If CType(m.StartPointGraphicComponent, GraphicComponent) Is Me Then Editor.RemoveSelected(CType(m, GraphicComponent))
                End If

                m = p.EndPathPoint()
                If Not m Is Nothing Then
                    If CType(m.EndPointGraphicComponent, GraphicComponent) Is Me Then Editor.RemoveSelected(CType(m, GraphicComponent))
                End If
            Next
        End If

        ' Deselect the object
        Editor.RemoveSelected(Me)
    End Sub


    ' Move to front
    Public Overridable Sub doMoveToFront()
        ' Front means the end of the editor's lists. This component moves to the end first and its
        ' members afterwards, so the members finish after their parent and stay above it; the
        ' selection list is reordered as well when this component is selected.
        If Selected Then
            Editor.SelectedGraphicComponentList.Remove(Me)
            Editor.SelectedGraphicComponentList.Add(Me)
        End If
        Editor.GraphicComponentList.Remove(Me)
        Editor.GraphicComponentList.Add(Me)

        ' Move all group members to front
        For i As Integer = 0 To Parts.Count - 1
            CType(Parts.Item(i), GraphicComponent).doMoveToFront()
        Next
    End Sub
    ' Move to back
    Public Overridable Sub doMoveToBack()

        ' For back, members are sent to index 0 first and this component is inserted at 0 last, so
        ' the parent ends up before its members in the list, again keeping them above it.
        For i As Integer = 0 To Parts.Count - 1
            CType(Parts.Item(i), GraphicComponent).doMoveToBack()
        Next
        If Selected Then
            Editor.SelectedGraphicComponentList.Remove(Me)
            Editor.SelectedGraphicComponentList.Insert(0, Me)
        End If
        Editor.GraphicComponentList.Remove(Me)
        Editor.GraphicComponentList.Insert(0, Me)
    End Sub
    ''' <summary>
    ''' Splits a length along a line of slope deltaD into x and y offsets: dx = distanz / sqrt(1 +
    ''' m²) and dy = distanz * sqrt(1 - 1/(1 + m²)), which equals distanz * |m| / sqrt(1 + m²). Both
    ''' parts take the sign of distanz, not of the slope, which is why callers mirror coordinates or
    ''' negate the distance per quadrant. Example: m = 1 and distanz = 17 give about 12.02 each,
    ''' returned as (12,12).
    ''' </summary>
    Public Overridable Function relativerPunkt(ByVal deltaD As Double, ByVal distanz As Integer) As Size
        Dim t As Double = 1 + deltaD * deltaD
        Dim dx As Double = distanz / System.Math.Sqrt(t)
        Dim dy As Double = distanz * System.Math.Sqrt(1 - (1 / t))

        ' Each part is rounded to the nearest integer, halves going to the even value.
        Return New Size(CType(dx, Integer), CType(dy, Integer))
    End Function

    ''' <summary>
    ''' Fills a triangle whose tip is p2, pointing from p1 toward p2. Its base centre lies
    ''' distanceFromArrowTip back along the shaft and its two corners lie tailRadius to either side
    ''' of it; both lengths grow with the pen width. Vertical and horizontal shafts are handled
    ''' directly, all other directions by quadrant.
    ''' </summary>
    Public Overridable Sub PaintArrow(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal p1 As Point, ByVal p2 As Point, ByVal _pen As System.Drawing.Pen)

        ' The brush takes the pen's colour and is disposed at the end of the method.
        Dim _brush As System.Drawing.Brush = New SolidBrush(_pen.Color)
        Dim distanceFromArrowTip As Integer = 15 + CType(_pen.Width, Integer) 'The number of pixels back that the tail corners will originate
        Dim tailRadius As Integer = 5 + CType(_pen.Width, Integer) 'The distance from the tip to the corners of the arrow tail

        Dim dx As Integer = p2.X - p1.X
        Dim dy As Integer = p2.Y - p1.Y
        Dim ndy As Integer = -p2.Y + p1.Y
        ' The vertical case also avoids dividing by dx below. Example: p1 (100,0), p2 (100,100),
        ' pen width 2: base centre (100,83), corners (93,83) and (107,83).
        If dx = 0 Then
            'Quick solution for completely vertical arrows
            Dim ofst As Size
            If p1.Y < p2.Y Then
                ofst = New Size(0, -distanceFromArrowTip)
            Else
                ofst = New Size(0, distanceFromArrowTip)
            End If

            Dim backTip As Point = New Point(p2.X + ofst.Width, p2.Y + ofst.Height)
            Dim LeftCorner As Point = New Point(backTip.X - tailRadius, backTip.Y)
            Dim RightCorner As Point = New Point(backTip.X + tailRadius, backTip.Y)
            Dim curvePoints As Point() = New Point(3) {p2, LeftCorner, RightCorner, p2}
            e.Graphics.FillPolygon(_brush, curvePoints)
        ElseIf dy = 0 Then
            'Quick solution for completely horizontal arrows
            Dim ofst As Size
            ' The offset points back toward p1 along x, and the corners are spread vertically by
            ' tailRadius around the base centre.
            If p1.X < p2.X Then
                ofst = New Size(-distanceFromArrowTip, 0)
            Else
                ofst = New Size(distanceFromArrowTip, 0)

            End If
            Dim backTip As Point = New Point(p2.X + ofst.Width, p2.Y + ofst.Height)
            Dim LeftCorner As Point = New Point(backTip.X, backTip.Y + tailRadius)
            Dim RightCorner As Point = New Point(backTip.X, backTip.Y - tailRadius)
            Dim curvePoints As Point() = New Point(3) {p2, LeftCorner, RightCorner, p2}
            e.Graphics.FillPolygon(_brush, curvePoints)
        Else

            ' Slope of the shaft in screen coordinates, where y grows downward; dx is non-zero
            ' here because the vertical case was taken first.
            Dim mOrgToDest As Double = CType(dy, Double) / CType(dx, Double)
            Dim mm As Double = CType(ndy, Double) / CType(dx, Double)


            'Quadrant 1
            If (p1.X < p2.X And p1.Y < p2.Y) Then
                ' Right and down. Example p1 (0,0), p2 (100,100), pen width 2: offset (12,12)
                ' gives base centre (88,88); with mLeft = 1 the side offsets are ±(5,5), giving
                ' corners (93,83) and (83,93), so the triangle is (100,100), (93,83), (83,93).
                Dim ofst As Size = relativerPunkt(mOrgToDest, distanceFromArrowTip)
                Dim backTip As Point = New Point(p2.X - ofst.Width, p2.Y - ofst.Height)

                ' Feeding dx/dy to relativerPunkt, then adding the width and subtracting the
                ' height, steps along (1, -1/m), which is perpendicular to the shaft direction (1,
                ' m) for a positive slope.
                Dim mLeft As Double = CType(dx, Double) / CType(dy, Double)
                Dim ofstLeft As Size = relativerPunkt(mLeft, tailRadius)
                Dim LeftCorner As Point = New Point(backTip.X + ofstLeft.Width, backTip.Y - ofstLeft.Height)

                Dim ofstRight As Size = relativerPunkt(mLeft, (-tailRadius))
                Dim RightCorner As Point = New Point(backTip.X + ofstRight.Width, backTip.Y - ofstRight.Height)

                Dim curvePoints As Point() = New Point(3) {p2, LeftCorner, RightCorner, p2}
                e.Graphics.FillPolygon(_brush, curvePoints)
            ElseIf (p1.X < p2.X And p1.Y > p2.Y) Then
                'Quadrant 4:Actually we first translate to quadrant 1
                'The translation is to simply mirror the sign of the delta y's in the slope equasion such
                'That we solve the problem in quadrant to and then translate the results back before painting
                Dim newP1, newP2 As Point
                ' Right and up: y is negated so the shaft points right and down, the
                ' right-and-down construction is applied, and each corner's y is negated back; the
                ' tip remains the unmirrored p2.
                newP1 = New Point(p1.X, p1.Y * -1)
                newP2 = New Point(p2.X, p2.Y * -1)

                dx = newP2.X - newP1.X
                dy = newP2.Y - newP1.Y


                mOrgToDest = CType(dy, Double) / CType(dx, Double)

                Dim ofst As Size = relativerPunkt(mOrgToDest, distanceFromArrowTip)
                Dim backTip As Point = New Point(newP2.X - ofst.Width, newP2.Y - ofst.Height)

                Dim mLeft As Double = CType(dx, Double) / CType(dy, Double)
                Dim ofstLeft As Size = relativerPunkt(mLeft, tailRadius)
                Dim LeftCorner As Point = New Point(backTip.X + ofstLeft.Width, backTip.Y - ofstLeft.Height)
                LeftCorner = New Point(LeftCorner.X, LeftCorner.Y * -1)

                Dim ofstRight As Size = relativerPunkt(mLeft, (-tailRadius))
                Dim RightCorner As Point = New Point(backTip.X + ofstRight.Width, backTip.Y - ofstRight.Height)
                RightCorner = New Point(RightCorner.X, RightCorner.Y * -1)

                Dim curvePoints As Point() = New Point(3) {p2, LeftCorner, RightCorner, p2}
                e.Graphics.FillPolygon(_brush, curvePoints)
            Else
                ' The remaining cases have p1.X greater than p2.X, so the arrow points left; a
                ' negative distance makes relativerPunkt return an offset in negative x, and
                ' subtracting it puts the base centre to the right of p2, toward p1.
                If (p1.Y < p2.Y) Then
                    'Quadrant 2: We will translate to quadrant 1
                    Dim newP1, newP2 As Point
                    ' Left and down: mirrored in y as in the right-and-up case, then solved with
                    ' the negative distance and mirrored back.
                    newP1 = New Point(p1.X, p1.Y * -1)
                    newP2 = New Point(p2.X, p2.Y * -1)
                    dx = newP2.X - newP1.X
                    dy = newP2.Y - newP1.Y

                    mOrgToDest = CType(dy, Double) / CType(dx, Double)

                    Dim ofst As Size = relativerPunkt(mOrgToDest, -distanceFromArrowTip)
                    Dim backTip As Point = New Point(newP2.X - ofst.Width, newP2.Y - ofst.Height)

                    Dim mLeft As Double = CType(dx, Double) / CType(dy, Double)
                    Dim ofstLeft As Size = relativerPunkt(mLeft, tailRadius)
                    Dim LeftCorner As Point = New Point(backTip.X + ofstLeft.Width, backTip.Y - ofstLeft.Height)
                    LeftCorner = New Point(LeftCorner.X, LeftCorner.Y * -1)

                    Dim ofstRight As Size = relativerPunkt(mLeft, -tailRadius)
                    Dim RightCorner As Point = New Point(backTip.X + ofstRight.Width, backTip.Y - ofstRight.Height)
                    RightCorner = New Point(RightCorner.X, RightCorner.Y * -1)

                    Dim curvePoints As Point() = New Point(3) {p2, LeftCorner, RightCorner, p2}
                    e.Graphics.FillPolygon(_brush, curvePoints)

                Else
                    'Quadrant 3: Just solve as quadrant 1)
                    Dim ofst As Size = relativerPunkt(mOrgToDest, -distanceFromArrowTip)
                    ' Left and up: the slope is positive as in the right-and-down case, so no
                    ' mirroring is needed. Example p1 (100,100), p2 (0,0), pen width 2: offset
                    ' (-12,-12) gives base centre (12,12), and side offsets ±(5,5) give corners
                    ' (17,7) and (7,17).
                    Dim backTip As Point = New Point(p2.X - ofst.Width, p2.Y - ofst.Height)

                    Dim mLeft As Double = CType(dx, Double) / CType(dy, Double)
                    Dim ofstLeft As Size = relativerPunkt(mLeft, tailRadius)
                    Dim LeftCorner As Point = New Point(backTip.X + ofstLeft.Width, backTip.Y - ofstLeft.Height)

                    Dim ofstRight As Size = relativerPunkt(mLeft, -tailRadius)
                    Dim RightCorner As Point = New Point(backTip.X + ofstRight.Width, backTip.Y - ofstRight.Height)

                    Dim curvePoints As Point() = New Point(3) {p2, LeftCorner, RightCorner, p2}
                    e.Graphics.FillPolygon(_brush, curvePoints)
                End If
            End If
        End If
        _brush.Dispose()
    End Sub

    ''' <summary>
    ''' Builds the same triangle as PaintArrow and renders it into the print document as a black
    ''' polygon; the pen supplies only its width, which sizes the head exactly as on screen.
    ''' </summary>
    Public Overridable Sub PrintArrow(ByVal doc As C1.C1PrintDocument.C1PrintDocument, ByVal p1 As Point, ByVal p2 As Point, ByVal _pen As System.Drawing.Pen, ByVal scale As Double, Optional ByVal offsetX As Integer = 0, Optional ByVal offsetY As Integer = 0)

        Dim _brush As System.Drawing.Brush = New SolidBrush(_pen.Color)
        Dim distanceFromArrowTip As Integer = 15 + CType(_pen.Width, Integer) 'The number of pixels back that the tail corners will originate
        Dim tailRadius As Integer = 5 + CType(_pen.Width, Integer) 'The distance from the tip to the corners of the arrow tail

        Dim dx As Integer = p2.X - p1.X
        Dim dy As Integer = p2.Y - p1.Y
        Dim ndy As Integer = -p2.Y + p1.Y
        If dx = 0 Then
            'Quick solution for completely vertical arrows
            Dim ofst As Size
            If p1.Y < p2.Y Then
                ofst = New Size(0, -distanceFromArrowTip)
            Else
                ofst = New Size(0, distanceFromArrowTip)
            End If

            Dim backTip As Point = New Point(p2.X + ofst.Width, p2.Y + ofst.Height)
            Dim LeftCorner As Point = New Point(backTip.X - tailRadius, backTip.Y)
            Dim RightCorner As Point = New Point(backTip.X + tailRadius, backTip.Y)
            Dim curvePoints As Point() = New Point(3) {p2, LeftCorner, RightCorner, p2}
            doc.RenderDirectPolygon(curvePoints, Color.Black, 1, Color.Black)
        ElseIf dy = 0 Then
            'Quick solution for completely horizontal arrows
            Dim ofst As Size
            If p1.X < p2.X Then
                ofst = New Size(-distanceFromArrowTip, 0)
            Else
                ofst = New Size(distanceFromArrowTip, 0)

            End If
            Dim backTip As Point = New Point(p2.X + ofst.Width, p2.Y + ofst.Height)
            Dim LeftCorner As Point = New Point(backTip.X, backTip.Y + tailRadius)
            Dim RightCorner As Point = New Point(backTip.X, backTip.Y - tailRadius)
            Dim curvePoints As Point() = New Point(3) {p2, LeftCorner, RightCorner, p2}
            doc.RenderDirectPolygon(curvePoints, Color.Black, 1, Color.Black)
        Else

            ' Same slope and quadrant handling as PaintArrow, so a change to the geometry of one
            ' method needs the same change in the other to keep screen and print output alike.
            Dim mOrgToDest As Double = CType(dy, Double) / CType(dx, Double)
            Dim mm As Double = CType(ndy, Double) / CType(dx, Double)


            'Quadrant 1
            If (p1.X < p2.X And p1.Y < p2.Y) Then
                Dim ofst As Size = relativerPunkt(mOrgToDest, distanceFromArrowTip)
                Dim backTip As Point = New Point(p2.X - ofst.Width, p2.Y - ofst.Height)

                Dim mLeft As Double = CType(dx, Double) / CType(dy, Double)
                Dim ofstLeft As Size = relativerPunkt(mLeft, tailRadius)
                Dim LeftCorner As Point = New Point(backTip.X + ofstLeft.Width, backTip.Y - ofstLeft.Height)

                Dim ofstRight As Size = relativerPunkt(mLeft, (-tailRadius))
                Dim RightCorner As Point = New Point(backTip.X + ofstRight.Width, backTip.Y - ofstRight.Height)

                Dim curvePoints As Point() = New Point(3) {p2, LeftCorner, RightCorner, p2}
                doc.RenderDirectPolygon(curvePoints, Color.Black, 1, Color.Black)
            ElseIf (p1.X < p2.X And p1.Y > p2.Y) Then
                'Quadrant 4:Actually we first translate to quadrant 1
                'The translation is to simply mirror the sign of the delta y's in the slope equasion such
                'That we solve the problem in quadrant to and then translate the results back before painting
                Dim newP1, newP2 As Point
                newP1 = New Point(p1.X, p1.Y * -1)
                newP2 = New Point(p2.X, p2.Y * -1)

                dx = newP2.X - newP1.X
                dy = newP2.Y - newP1.Y


                mOrgToDest = CType(dy, Double) / CType(dx, Double)

                Dim ofst As Size = relativerPunkt(mOrgToDest, distanceFromArrowTip)
                Dim backTip As Point = New Point(newP2.X - ofst.Width, newP2.Y - ofst.Height)

                Dim mLeft As Double = CType(dx, Double) / CType(dy, Double)
                Dim ofstLeft As Size = relativerPunkt(mLeft, tailRadius)
                Dim LeftCorner As Point = New Point(backTip.X + ofstLeft.Width, backTip.Y - ofstLeft.Height)
                LeftCorner = New Point(LeftCorner.X, LeftCorner.Y * -1)

                Dim ofstRight As Size = relativerPunkt(mLeft, (-tailRadius))
                Dim RightCorner As Point = New Point(backTip.X + ofstRight.Width, backTip.Y - ofstRight.Height)
                RightCorner = New Point(RightCorner.X, RightCorner.Y * -1)

                Dim curvePoints As Point() = New Point(3) {p2, LeftCorner, RightCorner, p2}
                doc.RenderDirectPolygon(curvePoints, Color.Black, 1, Color.Black)
            Else
                If (p1.Y < p2.Y) Then
                    'Quadrant 2: We will translate to quadrant 1
                    Dim newP1, newP2 As Point
                    newP1 = New Point(p1.X, p1.Y * -1)
                    newP2 = New Point(p2.X, p2.Y * -1)
                    dx = newP2.X - newP1.X
                    dy = newP2.Y - newP1.Y

                    mOrgToDest = CType(dy, Double) / CType(dx, Double)

                    Dim ofst As Size = relativerPunkt(mOrgToDest, -distanceFromArrowTip)
                    Dim backTip As Point = New Point(newP2.X - ofst.Width, newP2.Y - ofst.Height)

                    Dim mLeft As Double = CType(dx, Double) / CType(dy, Double)
                    Dim ofstLeft As Size = relativerPunkt(mLeft, tailRadius)
                    Dim LeftCorner As Point = New Point(backTip.X + ofstLeft.Width, backTip.Y - ofstLeft.Height)
                    LeftCorner = New Point(LeftCorner.X, LeftCorner.Y * -1)

                    Dim ofstRight As Size = relativerPunkt(mLeft, -tailRadius)
                    Dim RightCorner As Point = New Point(backTip.X + ofstRight.Width, backTip.Y - ofstRight.Height)
                    RightCorner = New Point(RightCorner.X, RightCorner.Y * -1)

                    Dim curvePoints As Point() = New Point(3) {p2, LeftCorner, RightCorner, p2}
                    doc.RenderDirectPolygon(curvePoints, Color.Black, 1, Color.Black)

                Else
                    'Quadrant 3: Just solve as quadrant 1)
                    Dim ofst As Size = relativerPunkt(mOrgToDest, -distanceFromArrowTip)
                    Dim backTip As Point = New Point(p2.X - ofst.Width, p2.Y - ofst.Height)

                    Dim mLeft As Double = CType(dx, Double) / CType(dy, Double)
                    Dim ofstLeft As Size = relativerPunkt(mLeft, tailRadius)
                    Dim LeftCorner As Point = New Point(backTip.X + ofstLeft.Width, backTip.Y - ofstLeft.Height)

                    Dim ofstRight As Size = relativerPunkt(mLeft, -tailRadius)
                    Dim RightCorner As Point = New Point(backTip.X + ofstRight.Width, backTip.Y - ofstRight.Height)

                    Dim curvePoints As Point() = New Point(3) {p2, LeftCorner, RightCorner, p2}
                    doc.RenderDirectPolygon(curvePoints, Color.Black, 1, Color.Black)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Renders the bounding rectangle into the print document with left, top, right and bottom each
    ''' multiplied by scale. Example: bounds (10,20,100,50) at scale 0.5 give 5, 10, 55 and 35.
    ''' </summary>
    Public Overridable Sub Print(ByVal doc As C1.C1PrintDocument.C1PrintDocument, ByVal scale As Double, Optional ByVal offsetX As Integer = 0, Optional ByVal offsetY As Integer = 0)
        Dim l As New C1.C1PrintDocument.LineDef(Color.Black, 1)
        doc.RenderDirectRectangle(X * scale, Y * scale, (X + Width) * scale, (Y + Height) * scale, l, Color.Black)
    End Sub

    ' Paint the object
    Public Overridable Sub Paint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Invisible components draw nothing, handles included. The body is filled inset by 2
        ' pixels and outlined inset by 3 with the 2-pixel pen; for bounds (10,20,100,50) that is a
        ' fill at (12,22,96,46) and an outline at (13,23,94,44).
        If Not Visible Then Return

        ' Draw background
        e.Graphics.FillRectangle(drawingBrush, X + 2, Y + 2, Width - 4, Height - 4)

        ' Draw rect
        e.Graphics.DrawRectangle(drawingPen, X + 3, Y + 3, Width - 6, Height - 6)

        ' Handles are shown when the component is selected, or while the editor is in connect
        ' mode, hovering is on and the mouse, converted from screen to editor client coordinates,
        ' lies inside this component.
        If Selected OrElse (Hoverable AndAlso Editor.EditorMode = EditorMode.CONNECT AndAlso Editor.Hovering AndAlso Contains(Editor.PointToClient(Control.MousePosition))) Then

            'Graphicscomponent or Path has been selected->draw the 8 resize points
            e.Graphics.FillEllipse(selectionDrawingBrush, GetSelectionPoint(SelectionPoint.TopLeft).X, GetSelectionPoint(SelectionPoint.TopLeft).Y, SelectionPointSize, SelectionPointSize)
            e.Graphics.FillEllipse(selectionDrawingBrush, GetSelectionPoint(SelectionPoint.TopCenter).X, GetSelectionPoint(SelectionPoint.TopCenter).Y, SelectionPointSize, SelectionPointSize)
            e.Graphics.FillEllipse(selectionDrawingBrush, GetSelectionPoint(SelectionPoint.TopRight).X, GetSelectionPoint(SelectionPoint.TopRight).Y, SelectionPointSize, SelectionPointSize)
            e.Graphics.FillEllipse(selectionDrawingBrush, GetSelectionPoint(SelectionPoint.MiddleLeft).X, GetSelectionPoint(SelectionPoint.MiddleRight).Y, SelectionPointSize, SelectionPointSize)
            e.Graphics.FillEllipse(selectionDrawingBrush, GetSelectionPoint(SelectionPoint.MiddleRight).X, GetSelectionPoint(SelectionPoint.MiddleRight).Y, SelectionPointSize, SelectionPointSize)
            e.Graphics.FillEllipse(selectionDrawingBrush, GetSelectionPoint(SelectionPoint.BottomLeft).X, GetSelectionPoint(SelectionPoint.BottomLeft).Y, SelectionPointSize, SelectionPointSize)
            e.Graphics.FillEllipse(selectionDrawingBrush, GetSelectionPoint(SelectionPoint.BottomCenter).X, GetSelectionPoint(SelectionPoint.BottomCenter).Y, SelectionPointSize, SelectionPointSize)
            e.Graphics.FillEllipse(selectionDrawingBrush, GetSelectionPoint(SelectionPoint.BottomRight).X, GetSelectionPoint(SelectionPoint.BottomRight).Y, SelectionPointSize, SelectionPointSize)
        End If

        ' In the same connect-mode hover state, the handle square under the mouse is painted again
        ' with the hover brush over the selection brush, so the handle a connection would snap to
        ' stands out.
        If (Hoverable AndAlso Editor.EditorMode = EditorMode.CONNECT AndAlso Editor.Hovering AndAlso Contains(Editor.PointToClient(Control.MousePosition))) Then
            Dim sr As Rectangle
            Dim tmpP As Point = Editor.PointToClient(New Point(Control.MousePosition.X, Control.MousePosition.Y))
            Dim s As Size = New Size(SelectionPointSize, SelectionPointSize)

            sr = New Rectangle(GetSelectionPoint(SelectionPoint.TopLeft), s)
            If sr.Contains(tmpP) Then e.Graphics.FillEllipse(hoverDrawingBrush, sr)
            sr = New Rectangle(GetSelectionPoint(SelectionPoint.TopCenter), s)
            If sr.Contains(tmpP) Then e.Graphics.FillEllipse(hoverDrawingBrush, sr)
            sr = New Rectangle(GetSelectionPoint(SelectionPoint.TopCenter), s)
            If sr.Contains(tmpP) Then e.Graphics.FillEllipse(hoverDrawingBrush, sr)
            sr = New Rectangle(GetSelectionPoint(SelectionPoint.TopRight), s)
            If sr.Contains(tmpP) Then e.Graphics.FillEllipse(hoverDrawingBrush, sr)
            sr = New Rectangle(GetSelectionPoint(SelectionPoint.MiddleLeft), s)
            If sr.Contains(tmpP) Then e.Graphics.FillEllipse(hoverDrawingBrush, sr)
            sr = New Rectangle(GetSelectionPoint(SelectionPoint.MiddleRight), s)
            If sr.Contains(tmpP) Then e.Graphics.FillEllipse(hoverDrawingBrush, sr)
            sr = New Rectangle(GetSelectionPoint(SelectionPoint.BottomLeft), s)
            If sr.Contains(tmpP) Then e.Graphics.FillEllipse(hoverDrawingBrush, sr)
            sr = New Rectangle(GetSelectionPoint(SelectionPoint.BottomCenter), s)
            If sr.Contains(tmpP) Then e.Graphics.FillEllipse(hoverDrawingBrush, sr)
            sr = New Rectangle(GetSelectionPoint(SelectionPoint.BottomRight), s)
            If sr.Contains(tmpP) Then e.Graphics.FillEllipse(hoverDrawingBrush, sr)
        End If
    End Sub

    ' Calculates the text position
    Public Overridable Sub calculateTextPosition(ByVal e As System.Windows.Forms.PaintEventArgs)

        ' Get the text dimensions
        Dim textsize As SizeF = e.Graphics.MeasureString("" & Text, _textFont)
        ' The "" & Text concatenation turns a Nothing text into an empty string before measuring
        ' with _textFont, and the measured Single sizes are converted to whole pixels.
        Dim textheight As Integer = textsize.Height
        Dim textwidth As Integer = textsize.Width
        _textWidth = textwidth
        ' Get the location
        Dim p As Point = New Point(X + (Width / 2), Y + (Height / 2))
        ' The starting point is the centre of the bounds; the Case Else branch centres the text on
        ' it.
        Dim textX As Integer = p.X
        Dim textY As Integer = p.Y

        ' Each named position places the text outside the rectangle, touching the chosen side or
        ' corner. Example: bounds (10,20,100,50), text 40×12, TopCenter: centre (60,45), text
        ' corner (40,8), stored offset (-20,-37).
        Select Case TextPosition

            Case SelectionPoint.TopLeft
                textX = X - textwidth
                textY = Y - textheight

            Case SelectionPoint.TopCenter
                textX = p.X - textwidth / 2
                textY = Y - textheight

            Case SelectionPoint.TopRight
                textX = X + Width
                textY = Y - textheight

            Case SelectionPoint.MiddleLeft
                textX = X - textwidth
                textY = p.Y - textheight / 2

            Case SelectionPoint.MiddleRight
                textX = X + Width
                textY = p.Y - textheight / 2

            Case SelectionPoint.BottomLeft
                textX = X - textwidth
                textY = Y + Height

            Case SelectionPoint.BottomCenter
                textX = p.X - textwidth / 2
                textY = Y + Height

            Case SelectionPoint.BottomRight
                textX = X + Width
                textY = Y + Height
            Case Else
                textX = p.X - textwidth / 2
                textY = p.Y - textheight / 2
        End Select

        ' Only the offset from the centre is kept, so after a move the text can be placed at
        ' centre plus offset without measuring again; the offset depends on Width and Height as
        ' well as on text and position.
        _textPositionDelta.Width = textX - p.X
        _textPositionDelta.Height = textY - p.Y
        _textDirty = False
    End Sub
    ''' <summary>
    ''' Empty hook in the base class; no text is printed.
    ''' </summary>
    Public Overridable Sub PrintText(ByVal doc As C1.C1PrintDocument.C1PrintDocument, ByVal scale As Double, ByVal outlineRect As Rectangle, ByVal text As String, ByVal pos As SelectionPoint)

    End Sub

    ' Paint the object's shadow
    Public Overridable Sub PaintShadow(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal delta As Size)
        ' Outline at the same inset as the border in Paint, shifted by delta and drawn with the
        ' shadow pen.
        If Not Visible Then Return

        ' Draw rect
        e.Graphics.DrawRectangle(shadowDrawingPen, X + 3 + delta.Width, Y + 3 + delta.Height, Width - 6, Height - 6)
    End Sub

    ' Returns true, if the object contains the given point
    Public Overridable Function Contains(ByVal pt As Point) As Boolean
        ' Hit test: invisible components never hit, not even through members. Any component with
        ' members, group or not, is hit only through a member, so its own rectangle is not tested;
        ' a leaf tests Bounds, which excludes the right and bottom edges.
        Dim i As Integer
        Dim g As GraphicComponent

        ' Either this component is visible...
        If Not Visible Then Return False

        ' ...or it is a group...
        If isGroup Then
            For i = 0 To groupMembers.Count - 1
                g = CType(groupMembers.Item(i), GraphicComponent)
                If g.Contains(pt) Then Return True
            Next
            Return False

            ' ...or it has sub components...
        ElseIf groupMembers.Count > 0 Then
            For i = 0 To groupMembers.Count - 1
                g = CType(groupMembers.Item(i), GraphicComponent)
                If g.Contains(pt) Then Return True
            Next
            Return False

            ' ...or it is a single object...
        Else
            Return Bounds.Contains(pt)
        End If
    End Function


    ' Returns true, if the object is coincided by the given rectangle
    Public Overridable Function isSelectedByRect(ByVal rect As Rectangle) As Boolean
        ' Any overlap with rect counts, so a drag rectangle need not enclose the component;
        ' invisible or unselectable components are excluded, and members are not consulted.
        If Not Visible Then Return False
        If Not Selectable Then Return False

        Return rect.IntersectsWith(Bounds)
    End Function


    ' Return the topmost object which contains the given point
    Public Overridable Function getComponentAt(ByVal pt As Point) As GraphicComponent
        ' Descends depth-first into members and returns the first leaf, in Parts order, whose
        ' Bounds contains pt; a component with members never returns itself, and Visible is not
        ' checked here as it is in Contains.
        Dim g As GraphicComponent
        Dim i As Integer

        ' If we have children, return child component
        If groupMembers.Count > 0 Then
            For i = 0 To groupMembers.Count - 1
                g = CType(groupMembers.Item(i), GraphicComponent)
                g = g.getComponentAt(pt)
                If Not g Is Nothing Then Return g
            Next
            Return Nothing

            ' ...or if we are a single component and contain the point
        ElseIf Bounds.Contains(pt) Then
            Return Me
        End If

        Return Nothing
    End Function

    ' Start editing mode
    Public Overridable Sub EditorStart()
        ' Non-editable components divert to DoubleClickAction, which in the base class returns at
        ' once for them; an override of DoubleClickAction that called EditorStart without its own
        ' Editable check would recurse without end.
        If Not Editable Then
            DoubleClickAction()
            Return
        End If

        Editing = True
    End Sub


    ' Stop editing mode without saving data
    Public Overridable Sub EditorCancel()
        ' The base versions of cancel and end only clear the flag; discarding or keeping edits is
        ' up to overriding classes.
        Editing = False
    End Sub


    ' Stop editing mode and save data
    Public Overridable Sub EditorEnd()
        Editing = False
    End Sub


    ' An action wich should happen on doubleclick
    Public Overridable Sub DoubleClickAction()
        ' Editable components enter in-place editing on a double-click; others do nothing here.
        If Not Editable Then Return
        EditorStart()
    End Sub


    ' Create a clone
    Public Overridable Function Clone(ByVal newID As Boolean) As GraphicComponent
        ' Builds a plain GraphicComponent on the same editor and clones each member recursively,
        ' passing newID down and making the new instance the parent of the copies. Only the member
        ' tree is carried over: bounds, text, colours, flags and connections keep their defaults
        ' in the copy, so subclasses that need them copied must override this.
        Dim i As Integer
        Dim t As GraphicComponent = New GraphicComponent(Editor)
        Dim c As GraphicComponent

        For i = 0 To groupMembers.Count - 1
            c = CType(groupMembers.Item(i), GraphicComponent).Clone(newID)
            c.Parent = t
            t.groupMembers.Add(c)
        Next

        Return t
    End Function
    ''' <summary>
    ''' Public link cleared recursively by clearPointerToClone; no method of this class assigns it.
    ''' </summary>
    Public pointerToClone As GraphicComponent = Nothing

    ' Destroy the object and remove it from the drawing area and the model
    Public Overridable Sub Dispose()
        ' Detaches this component from the editor's model; it is not an IDisposable
        ' implementation. The flag makes any second call, including one made while removal is in
        ' progress, return at once.
        If _disposing = True Then Return
        _disposing = True
        ' All members are handed to the editor together, by passing the Parts list itself to one
        ' Remove call.
        If Parts.Count > 0 Then Editor.Remove(Parts)
        ' Each pass takes the first entry, so the loop ends only when Editor.Remove takes that
        ' path out of this component's Connections list.
        While Connections.Count > 0
            Editor.Remove(CType(CType(Connections.Item(0), GraphicPathComponent), GraphicComponent))
        End While
    End Sub


    ' Load data
    Public Overridable Sub loadXML(ByVal reader As System.Xml.XmlTextReader) Implements XMLDataStorage.loadXML

    End Sub

    ' Save data
    Public Overridable Sub saveXML(ByVal writer As System.Xml.XmlTextWriter) Implements XMLDataStorage.saveXML

    End Sub

End Class
