' Implements a transition element of a token net drawn on a graphic editor. It paints itself, lays
' out its connection points, persists to XML and prints to a C1PrintDocument. canFire decides from
' the mark counts of the places on its input and output paths whether it may fire. doFireStart
' notifies the start listeners; doFire moves marks and then notifies the end listeners. The two
' listener lists and the public isFiring flag are the state other code shares with it; Paint reads
' isFiring to overlay the firing colour.
Option Explicit On 

Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System
Imports System.Collections
Imports System.Drawing
Imports System.Xml
Imports C1.C1PrintDocument

Public Class PEDTransitionComponent
    Inherits GraphicComponent

    ''' <summary>
    ''' Selects which of the two twelve-point layouts geometryChange builds; it should only change
    ''' through Horizontal, which also rotates the bounds to match.
    ''' </summary>
    Protected isHorizontal As Boolean = True

    Protected _inactiveForegroundColor As Color = Color.Gray
    ''' <summary>
    ''' Built once from the colour above, so assigning _inactiveForegroundColor later does not
    ''' change the gray fill that Paint uses.
    ''' </summary>
    Protected _inactiveForegroundBrush As Brush = New SolidBrush(_inactiveForegroundColor)
    Protected _firingColor As Color = Color.Red
    ''' <summary>
    ''' Like the inactive brush, this one keeps the colour it was created with; reassigning
    ''' _firingColor afterwards has no effect on painting.
    ''' </summary>
    Protected _firingBrush As Brush = New SolidBrush(_firingColor)

    ''' <summary>
    ''' When True, Paint fills the body again with the firing brush, on top of the ready or inactive
    ''' fill, in every editor mode.
    ''' </summary>
    Public isFiring As Boolean = False

#Region "Events"
    ''' <summary>
    ''' Listeners called in list order by fireTransitionEventStart; adding does not check for
    ''' duplicates, so a listener added twice is called twice per firing.
    ''' </summary>
    Protected _transitionListenerStart As ArrayList = New ArrayList

    Public Sub addTransitionListenerStart(ByVal l As TransitionListener)
        _transitionListenerStart.Add(l)
    End Sub
    ''' <summary>
    ''' Puts the listener ahead of all others so it is notified first; on an empty list both
    ''' branches have the same result.
    ''' </summary>
    Public Sub addTransitionListenerStartAtFirstPos(ByVal l As TransitionListener)
        If _transitionListenerStart.Count > 0 Then
            _transitionListenerStart.Insert(0, l)
        Else
            _transitionListenerStart.Add(l)
        End If
    End Sub
    ''' <summary>
    ''' Removes every copy of the listener, then sends it exactly one removal notice, even if it was
    ''' never registered.
    ''' </summary>
    Public Sub removeTransitionListenerStart(ByVal l As TransitionListener)
        While _transitionListenerStart.Contains(l)
            _transitionListenerStart.Remove(l)
        End While
        fireTransitionListenerStartRemoveEvent(l)
    End Sub
    ''' <summary>
    ''' Always takes the current head, so each distinct listener is removed with all its copies and
    ''' gets one removal notice; the loop ends when the list is empty.
    ''' </summary>
    Public Sub removeAllTransitionListenerStart()
        While _transitionListenerStart.Count > 0
            Dim l As TransitionListener = _transitionListenerStart(0)
            removeTransitionListenerStart(l)
        End While
    End Sub
    Public Function getTransitionListenerStart() As ArrayList
        ' Returns the live list itself, so callers that add to or remove from it change who this
        ' transition notifies, and no removal notice is sent.
        Return _transitionListenerStart
    End Function
    Public Function containsTransitionListenerStart(ByVal l As TransitionListener) As Boolean
        Return _transitionListenerStart.Contains(l)
    End Function
    ''' <summary>
    ''' Called from doFireStart; each listener receives this transition and Nothing as the second
    ''' argument.
    ''' </summary>
    Public Overridable Sub fireTransitionEventStart()
        Dim i As Integer
        For i = 0 To _transitionListenerStart.Count - 1
            Dim l As TransitionListener = _transitionListenerStart(i)
            l.transitionFiredStart(Me, Nothing)
        Next
    End Sub
    Public Sub fireTransitionListenerStartRemoveEvent(ByVal l As TransitionListener)
        l.transitionRemovedStart(Me)
    End Sub

    ''' <summary>
    ''' End listeners, notified at the end of doFire after marks have been moved; the add, remove
    ''' and notify rules match the start list above.
    ''' </summary>
    Protected _transitionListenerEnd As ArrayList = New ArrayList

    Public Sub addTransitionListenerEnd(ByVal l As TransitionListener)
        _transitionListenerEnd.Add(l)
    End Sub
    Public Sub addTransitionListenerEndAtFirstPos(ByVal l As TransitionListener)
        If _transitionListenerEnd.Count > 0 Then
            _transitionListenerEnd.Insert(0, l)
        Else
            _transitionListenerEnd.Add(l)
        End If
    End Sub
    Public Sub removeTransitionListenerEnd(ByVal l As TransitionListener)
        While _transitionListenerEnd.Contains(l)
            _transitionListenerEnd.Remove(l)
        End While
        fireTransitionListenerEndRemoveEvent(l)
    End Sub
    Public Sub removeAllTransitionListenerEnd()
        While _transitionListenerEnd.Count > 0
            Dim l As TransitionListener = _transitionListenerEnd(0)
            removeTransitionListenerEnd(l)
        End While
    End Sub
    Public Function getTransitionListenerEnd() As ArrayList
        Return _transitionListenerEnd
    End Function
    Public Function containsTransitionListenerEnd(ByVal l As TransitionListener) As Boolean
        Return _transitionListenerEnd.Contains(l)
    End Function
    ''' <summary>
    ''' Invoked by doFire once all mark counts are updated, so listeners see the state after firing.
    ''' </summary>
    Public Overridable Sub fireTransitionEventEnd()
        Dim i As Integer
        For i = 0 To _transitionListenerEnd.Count - 1
            Dim l As TransitionListener = _transitionListenerEnd(i)
            l.transitionFiredEnd(Me, Nothing)
        Next
    End Sub
    Public Sub fireTransitionListenerEndRemoveEvent(ByVal l As TransitionListener)
        l.transitionRemovedEnd(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Rotates the component by a quarter turn about its centre when the orientation really
    ''' changes; setting the current value returns early and does nothing.
    ''' </summary>
    Property Horizontal() As Boolean
        Get
            Return isHorizontal
        End Get
        Set(ByVal Value As Boolean)
            If (isHorizontal AndAlso Not Value) Then
            ElseIf (Not isHorizontal AndAlso Value) Then
            Else
                Return
            End If
            ' Centre and half size go through VB's rounding to Integer; for the default bounds
            ' (0,0,66,15) this gives centre (33,8) and half size (33,8).
            Dim p As Point = New Point(Me.Bounds.X + Me.Bounds.Width / 2, Me.Bounds.Y + Me.Bounds.Height / 2)
            Dim s As Size = New Size(Me.Bounds.Width / 2, Me.Bounds.Height / 2)
            ' Old half height becomes the new half width and vice versa; with the numbers above
            ' X=33-8=25 and Y=8-33=-25, then width and height swap to 15 by 66.
            Me.X = p.X - s.Height
            Me.Y = p.Y - s.Width
            Dim h As Integer = Me.Width
            Me.Width = Me.Height
            Me.Height = h
            isHorizontal = Value
            ' Rebuilds the selection points for the new orientation and updates attached paths
            ' before the editor repaints.
            Me.geometryChange()
            Editor.Refresh()
        End Set
    End Property

    Public Sub New(ByVal ed As GraphicEditorControl)
        MyBase.New(ed)
        Me.isGroup = False
        ' Default size is horizontal (wide and flat), matching the initial isHorizontal value.
        Me.Bounds = New Rectangle(0, 0, 66, 15)
    End Sub

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            MyBase.Text = Value
            ' Repaint so the changed label shows at once.
            Editor.Refresh()
        End Set
    End Property
    Public Overrides Property TextPosition() As SelectionPoint
        Get
            Return MyBase.TextPosition
        End Get
        Set(ByVal Value As SelectionPoint)
            MyBase.TextPosition = Value
            ' Repaint so the label appears at its new anchor.
            Editor.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the twelve connection points from the current bounds and orientation, then makes
    ''' every connected path recompute its own geometry so its ends follow.
    ''' </summary>
    Public Overrides Sub geometryChange()
        ' Spacing of the outer points along the long side; Integer assignment rounds, so a 66
        ' pixel width gives dw=9 and a 15 pixel height gives dh=2.
        Dim dw As Integer = Me.Bounds.Width / 7
        Dim dh As Integer = Me.Bounds.Height / 7
        Me.SelectionPointList.Clear()
        Dim i As Integer
        If (Me.isHorizontal) Then
            ' Horizontal layout: five points along the top edge, left middle, right middle, then
            ' five along the bottom; with X=0 and width 66 the top row starts at x=9 and 19, the
            ' centre is (66-SelectionPointSize)/2, and the last two sit 20 and 10 pixels left of
            ' the right point position.
            With Me.SelectionPointList
                .Add(New Point(Me.Bounds.X + dw, Me.Bounds.Y))
                .Add(New Point(Me.Bounds.X + 2 * dw + 1, Me.Bounds.Y))
                .Add(New Point(Me.Bounds.X + (Me.Bounds.Width - SelectionPointSize) / 2, Me.Bounds.Y))
                .Add(New Point(Me.Bounds.X + Me.Bounds.Width - SelectionPointSize - dw * 2 - 2, Me.Bounds.Y))
                .Add(New Point(Me.Bounds.X + Me.Bounds.Width - SelectionPointSize - dw - 1, Me.Bounds.Y))
                .Add(New Point(Me.Bounds.X - 1, Me.Bounds.Y + (Me.Bounds.Height - SelectionPointSize) / 2))
                .Add(New Point(Me.Bounds.X + Me.Bounds.Width - SelectionPointSize, Me.Bounds.Y + (Me.Bounds.Height - SelectionPointSize) / 2))
                .Add(New Point(Me.Bounds.X + dw, Me.Bounds.Y + Me.Bounds.Height - SelectionPointSize))
                .Add(New Point(Me.Bounds.X + 2 * dw + 1, Me.Bounds.Y + Me.Bounds.Height - SelectionPointSize))
                .Add(New Point(Me.Bounds.X + (Me.Bounds.Width - SelectionPointSize) / 2, Me.Bounds.Y + Me.Bounds.Height - SelectionPointSize))
                .Add(New Point(Me.Bounds.X + Me.Bounds.Width - SelectionPointSize - dw * 2 - 2, Me.Bounds.Y + Me.Bounds.Height - SelectionPointSize))
                .Add(New Point(Me.Bounds.X + Me.Bounds.Width - SelectionPointSize - dw - 1, Me.Bounds.Y + Me.Bounds.Height - SelectionPointSize))
            End With
        Else
            ' Vertical layout keeps the same twelve slots in a rotated arrangement: two points on
            ' each long side near the top, top and bottom centres, left and right middles, and two
            ' per long side near the bottom.
            With Me.SelectionPointList
                .Add(New Point(Me.Bounds.X, Me.Bounds.Y + 2 * dh + 1))
                .Add(New Point(Me.Bounds.X, Me.Bounds.Y + dh))
                .Add(New Point(Me.Bounds.X + (Me.Bounds.Width - SelectionPointSize) / 2, Me.Bounds.Y))
                .Add(New Point(Me.Bounds.X + Me.Bounds.Width - SelectionPointSize, Me.Bounds.Y + dh))
                .Add(New Point(Me.Bounds.X + Me.Bounds.Width - SelectionPointSize, Me.Bounds.Y + 2 * dh + 1))
                .Add(New Point(Me.Bounds.X, Me.Bounds.Y + (Me.Bounds.Height - SelectionPointSize) / 2))
                .Add(New Point(Me.Bounds.X + Me.Bounds.Width - SelectionPointSize, Me.Bounds.Y + (Me.Bounds.Height - SelectionPointSize) / 2))
                .Add(New Point(Me.Bounds.X, Me.Bounds.Y + Me.Bounds.Height - SelectionPointSize - 2 * dh - 2))
                .Add(New Point(Me.Bounds.X, Me.Bounds.Y + Me.Bounds.Height - SelectionPointSize - dh - 1))
                .Add(New Point(Me.Bounds.X + (Me.Bounds.Width - SelectionPointSize) / 2, Me.Bounds.Y + Me.Bounds.Height - SelectionPointSize))
                .Add(New Point(Me.Bounds.X + Me.Bounds.Width - SelectionPointSize, Me.Bounds.Y + Me.Bounds.Height - SelectionPointSize - dh - 1))
                .Add(New Point(Me.Bounds.X + Me.Bounds.Width - SelectionPointSize, Me.Bounds.Y + Me.Bounds.Height - SelectionPointSize - 2 * dh - 2))
            End With
        End If

        For i = 0 To Me.Connections.Count - 1
            Dim con As GraphicPathComponent = Me.Connections(i)
            con.geometryChange()
        Next
    End Sub

    Public Overrides Sub Paint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If (Me.Visible = False) Then
            Return
        End If
        ' Text is anchored at the centre of the bounds and shifted by _textPositionDelta below.
        Dim center As Point = New Point(Me.X + CInt(Me.Width / 2), Me.Y + CInt(Me.Height / 2))
        Dim textPos As Point = center

        ' While running or viewing, the fill reflects manager.evalFeuerbereitschaft for this
        ' transition: the normal foreground when it returns True, gray otherwise; in edit modes
        ' the normal foreground is always used.
        If (Editor.EditorMode = EditorMode.RUN OrElse Editor.EditorMode = EditorMode.VIEW) Then
            Dim manager As PEDManager = CType(Editor, PEDGraphicEditorControl).pedClient.Manager
            If manager.evalFeuerbereitschaft(Me) Then
                ' Every fill is inset 3 pixels on each side, the same rectangle PaintShadow
                ' outlines.
                e.Graphics.FillRectangle(Me.drawingForegroundBrush, Me.X + 3, Me.Y + 3, Me.Width - 6, Me.Height - 6)
            Else
                e.Graphics.FillRectangle(_inactiveForegroundBrush, Me.X + 3, Me.Y + 3, Me.Width - 6, Me.Height - 6)
            End If
        Else
            e.Graphics.FillRectangle(Me.drawingForegroundBrush, Me.X + 3, Me.Y + 3, Me.Width - 6, Me.Height - 6)
        End If

        If Me.isFiring = True Then
            e.Graphics.FillRectangle(Me._firingBrush, Me.X + 3, Me.Y + 3, Me.Width - 6, Me.Height - 6)
        End If

        ' Connection points are shown when selected, or in CONNECT mode while the mouse is over
        ' this component.
        If (Me.Selected OrElse (Me.Hoverable AndAlso Editor.EditorMode = EditorMode.CONNECT AndAlso Editor.Hovering AndAlso Me.Contains(Editor.PointToClient(Control.MousePosition)))) Then
            Dim i As Integer
            For i = 0 To Me.SelectionPointList.Count - 1
                e.Graphics.FillEllipse(Me.selectionDrawingBrush, GetSelectionPoint(i).X, GetSelectionPoint(i).Y, Me.SelectionPointSize, Me.SelectionPointSize)
            Next
        End If

        ' In CONNECT mode the single point under the mouse is drawn again with the hover brush to
        ' show where a path would attach.
        If (Me.Hoverable AndAlso Editor.EditorMode = EditorMode.CONNECT AndAlso Editor.Hovering AndAlso Me.Contains(Editor.PointToClient(Control.MousePosition))) Then
            Dim m As Point = Editor.PointToClient(New Point(Control.MousePosition.X, Control.MousePosition.Y))
            Dim s As Size = New Size(Me.SelectionPointSize, Me.SelectionPointSize)
            Dim i As Integer
            For i = 0 To Me.SelectionPointList.Count - 1
                Dim r As Rectangle = New Rectangle(Me.GetSelectionPoint(i), s)
                If (r.Contains(m)) Then
                    e.Graphics.FillEllipse(Me.hoverDrawingBrush, r)
                End If
            Next
        End If
        ' The ID is drawn to the left of the body, its right end 10 pixels before X and vertically
        ' centred on the top edge.
        If (CType(Editor, PEDGraphicEditorControl).showID) Then
            Dim textSize As SizeF = e.Graphics.MeasureString("" & Me.ID, Me._idFont)
            Dim ofs As Integer = CInt(textSize.Width) + 10
            e.Graphics.DrawString("" & Me.ID, Me._idFont, Me._idBrush, Me.X - ofs, CInt(Me.Y - textSize.Height / 2))
        End If
        If (CType(Editor, PEDGraphicEditorControl).showText) Then
            ' The text offset is recalculated only when marked dirty, before drawing.
            If (_textDirty = True) Then Me.calculateTextPosition(e)
            e.Graphics.DrawString("" & Me.Text, Me._textFont, Me._textBrush, textPos.X + Me._textPositionDelta.Width, textPos.Y + Me._textPositionDelta.Height)
        End If

    End Sub

    ''' <summary>
    ''' Outlines the same inset rectangle as the body fill, displaced by delta (for example while
    ''' dragging).
    ''' </summary>
    Public Overrides Sub PaintShadow(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal delta As System.Drawing.Size)
        If (Me.Visible = False) Then
            Return
        End If
        Dim d As Size = New Size(delta.Width, delta.Height)
        e.Graphics.DrawRectangle(Me.shadowDrawingPen, Me.X + 3 + d.Width, Me.Y + 3 + d.Height, Me.Width - 6, Me.Height - 6)
    End Sub

    ''' <summary>
    ''' Coordinates are scaled first and then shifted by the page offset; the rectangle is passed as
    ''' scaled left/top and right/bottom corners, inset 5 units after scaling.
    ''' </summary>
    Public Overrides Sub Print(ByVal doc As C1PrintDocument, ByVal scale As Double, Optional ByVal offsetX As Integer = 0, Optional ByVal offsetY As Integer = 0)
        Dim ld As LineDef = New LineDef(System.Drawing.Color.Black, 2)
        doc.RenderDirectRectangle(Me.X * scale + 5 - offsetX, Me.Y * scale + 5 - offsetY, (Me.X + Me.Width) * scale - 5 - offsetX, (Me.Y + Me.Height) * scale - 5 - offsetY, ld, Color.Black)
        If (CType(Me.Editor, PEDGraphicEditorControl).showText) Then
            ' Text goes at the scaled centre plus the scaled text delta, with 500 as the width
            ' argument, matching where Paint places it on screen.
            Dim textPos As Point = New Point(CInt((Me.X + Me.Width / 2) * scale) - offsetX, CInt((Me.Y + Me.Height / 2) * scale) - offsetY)
            doc.RenderDirectText(textPos.X + CInt(Me._textPositionDelta.Width * scale), textPos.Y + CInt(Me._textPositionDelta.Height * scale), "" & Me.Text, 500, Me._textFont, Me._textColor)
        End If
    End Sub

    ''' <summary>
    ''' A non-editable transition hands off to DoubleClickAction instead; that method calls back
    ''' here only when Editable is True, so the pair cannot loop.
    ''' </summary>
    Public Overrides Sub EditorStart()
        If (Me.Editable = False) Then
            Me.DoubleClickAction()
            Return
        End If
        Me.Editing = True
    End Sub
    Public Overrides Sub EditorCancel()
        Me.Editing = False
    End Sub
    Public Overrides Sub EditorEnd()
        Me.Editing = False
    End Sub

    ''' <summary>
    ''' For a non-editable transition a double click in SELECTION mode flips the orientation; in
    ''' other modes it only repaints.
    ''' </summary>
    Public Overrides Sub DoubleClickAction()
        If (Me.Editable) Then
            EditorStart()
        Else
            Dim ed As PEDGraphicEditorControl = CType(Editor, PEDGraphicEditorControl)
            If (ed.EditorMode = EditorMode.SELECTION) Then
                Me.Horizontal = Not Me.Horizontal
            End If
            Editor.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Tests the firing rule without changing any marks. Every input path must be satisfied, every
    ''' output place with a positive Limit must have room, and there must be at least one input and
    ''' one output connection. Paths are expected to be PEDPathComponent objects linking to
    ''' PEDStellenComponent places.
    ''' </summary>
    Public Overridable Function canFire(ByVal manager As PEDManager) As Boolean
        Dim connectionsIn As ArrayList = manager.getInputConnections(Me)
        Dim connectionsOut As ArrayList = manager.getOutputConnections(Me)
        Dim outOK As Boolean = connectionsOut.Count > 0
        Dim inOK As Boolean = connectionsIn.Count > 0

        Dim i As Integer
        For i = 0 To connectionsIn.Count - 1
            Dim pedPath As PEDPathComponent = connectionsIn(i)
            Dim pedStelle As PEDStellenComponent = pedPath.StartGraphicComponent
            ' An input place holding more than the manager's maximum sets manager.Abort and blocks
            ' firing immediately.
            If (pedStelle.Marken > manager.MaxMarkenProStelle) Then
                manager.Abort = True
                Return False
            End If
            Select Case pedPath.Type
                ' Normal and Positiv paths both need at least Value marks in the place; Negativ
                ' needs fewer than Value, e.g. Value 1 only allows firing when the place is empty.
                Case PEDPathType.Normal
                    If (pedStelle.Marken < pedPath.Value) Then
                        Return False
                    End If
                Case PEDPathType.Positiv
                    If (pedStelle.Marken < pedPath.Value) Then
                        Return False
                    End If
                Case PEDPathType.Negativ
                    If (pedStelle.Marken >= pedPath.Value) Then
                        Return False
                    End If
            End Select
        Next

        For i = 0 To connectionsOut.Count - 1
            Dim pedPath As PEDPathComponent = connectionsOut(i)
            Dim pedStelle As PEDStellenComponent = pedPath.EndGraphicComponent
            ' An overfull output place also sets Abort, but unlike the input case the check goes
            ' on and may still return True.
            If (pedStelle.Marken > manager.MaxMarkenProStelle) Then
                manager.Abort = True
            End If
            ' Capacity check. If the same place also feeds this transition through a Normal path,
            ' the first such path's consumption is subtracted first. Example: Limit 3, 3 marks,
            ' output Value 1: without a feeding path 1+3>3 blocks; with a Normal input of Value 1
            ' it is 1+(3-1)=3, which is allowed.
            If (pedStelle.Limit > 0) Then
                Dim j As Integer
                Dim pedInPath As PEDPathComponent
                Dim pedInPathRepl As PEDPathComponent = Nothing
                For j = 0 To connectionsIn.Count - 1
                    pedInPath = connectionsIn(j)
                    If (pedInPath.StartGraphicComponent Is pedStelle) Then
                        If (pedInPath.Type = PEDPathType.Normal) Then
                            pedInPathRepl = pedInPath
                            Exit For
                        End If
                    End If
                Next
                If (pedInPathRepl Is Nothing) Then
                    If (pedPath.Value + pedStelle.Marken > pedStelle.Limit) Then
                        Return False
                    End If
                Else
                    If (pedPath.Value + (pedStelle.Marken - pedInPathRepl.Value) > pedStelle.Limit) Then
                        Return False
                    End If
                End If
            End If
        Next

        ' Reached only if no path blocked; a transition with no inputs or no outputs is never
        ' enabled.
        Return (inOK AndAlso outOK)
    End Function

    ''' <summary>
    ''' First half of a firing: only notifies the start listeners; marks are unchanged until doFire.
    ''' </summary>
    Public Overridable Sub doFireStart(ByVal manager As PEDManager)
        fireTransitionEventStart()
    End Sub

    ''' <summary>
    ''' Does not re-check canFire, so callers must do that first; otherwise a Normal input place can
    ''' drop below zero or an output place can exceed its Limit.
    ''' </summary>
    Public Overridable Function doFire(ByVal manager As PEDManager) As Object
        Dim connectionsIn As ArrayList = manager.getInputConnections(Me)
        Dim connectionsOut As ArrayList = manager.getOutputConnections(Me)

        Dim i As Integer
        For i = 0 To connectionsIn.Count - 1
            Dim pedPath As PEDPathComponent = connectionsIn(i)
            Dim pedStelle As PEDStellenComponent = pedPath.StartGraphicComponent
            ' Only Normal paths consume marks; Positiv and Negativ paths act as tests in canFire
            ' and leave their places unchanged.
            Select Case pedPath.Type
                Case PEDPathType.Normal
                    pedStelle.Marken = pedStelle.Marken - pedPath.Value
            End Select
        Next
        For i = 0 To connectionsOut.Count - 1
            Dim pedPath As PEDPathComponent = connectionsOut(i)
            Dim pedStelle As PEDStellenComponent = pedPath.EndGraphicComponent
            ' Every output place gains the path's Value, whatever the path type.
            pedStelle.Marken = pedStelle.Marken + pedPath.Value
        Next

        fireTransitionEventEnd()
        Return Nothing
    End Function

    ''' <summary>
    ''' Copies identity, geometry, label and speech flags, then clones group members recursively and
    ''' records the clone in pointerToClone.
    ''' </summary>
    Overrides Function Clone(ByVal newID As Boolean) As GraphicComponent
        Dim t As PEDTransitionComponent = New PEDTransitionComponent(Editor)
        With t
            ' With newID the original ID is kept only if the editor accepts it for the copy;
            ' otherwise the editor supplies a fresh one.
            If (newID) Then
                If (CType(Editor, PEDGraphicEditorControl).testNewIDValidity(t, Me.ID)) Then
                    .ID = Me.ID
                Else
                    .ID = CType(Editor, PEDGraphicEditorControl).getNewIDFor(t)
                End If
            Else
                .ID = Me.ID
            End If
            .Text = Me.Text
            .TextPosition = Me.TextPosition
            .X = Me.X
            .Y = Me.Y
            .Width = Me.Width
            .Height = Me.Height
            ' The field is assigned directly, not through Horizontal, because width and height
            ' were already copied in the rotated form; the property would rotate them a second
            ' time.
            .isHorizontal = Me.Horizontal
            .geometryChange()
            .ClearSpeakBuffer = Me.ClearSpeakBuffer
            .AddToSpeakBuffer = Me.AddToSpeakBuffer
            .SpeakAndWaitFor = Me.SpeakAndWaitFor
        End With
        Dim i As Integer
        Dim g As GraphicComponent
        ' Each member clone is given the new transition as Parent and added to its Parts.
        For i = 0 To groupMembers.Count - 1
            g = CType(groupMembers(i), GraphicComponent).Clone(newID)
            g.Parent = t
            t.Parts.Add(g)
        Next
        pointerToClone = t
        Return t
    End Function

    ''' <summary>
    ''' Reads only a "transition" element and leaves this component unchanged for any other. id,
    ''' horizontal, x and y are required; a missing or malformed x, y or horizontal value makes the
    ''' parse throw.
    ''' </summary>
    Public Overrides Sub loadXML(ByVal reader As System.Xml.XmlTextReader)
        If (reader.Name.Equals("transition") = False) Then
            Return
        End If
        Me.ID = reader.GetAttribute("id")
        ' Orientation is applied before x and y, because rotating moves X and Y; the stored
        ' position then overwrites that. Width and height are not stored, so the size is the
        ' constructor default, swapped when horizontal is False.
        Me.Horizontal = Boolean.Parse(reader.GetAttribute("horizontal"))
        Me.X = Integer.Parse(reader.GetAttribute("x"))
        Me.Y = Integer.Parse(reader.GetAttribute("y"))
        Me.Text = reader.GetAttribute("text")
        If Not (reader.GetAttribute("textposition") Is Nothing) Then
            ' Stored as the enum's number (see saveXML) and converted back with CInt.
            Me.TextPosition = CType(CInt(reader.GetAttribute("textposition")), SelectionPoint)
        End If
        ' The three speech flags are optional; when absent the component keeps its current values.
        If Not (reader.GetAttribute("clearSpeakBuffer") Is Nothing) Then
            Me.ClearSpeakBuffer = Boolean.Parse(reader.GetAttribute("clearSpeakBuffer"))
        End If
        If Not (reader.GetAttribute("addToSpeakBuffer") Is Nothing) Then
            Me.AddToSpeakBuffer = Boolean.Parse(reader.GetAttribute("addToSpeakBuffer"))
        End If
        If Not (reader.GetAttribute("speakAndWaitFor") Is Nothing) Then
            Me.SpeakAndWaitFor = Boolean.Parse(reader.GetAttribute("speakAndWaitFor"))
        End If
    End Sub
    ''' <summary>
    ''' Writes the attributes loadXML expects; "" &amp; converts booleans to "True"/"False", which
    ''' Boolean.Parse reads back, and the TextPosition enum to its number.
    ''' </summary>
    Public Overrides Sub saveXML(ByVal writer As System.Xml.XmlTextWriter)
        writer.WriteStartElement("transition")
        writer.WriteAttributeString("id", Me.ID)
        writer.WriteAttributeString("horizontal", "" & Me.Horizontal)
        writer.WriteAttributeString("x", "" & Me.X)
        writer.WriteAttributeString("y", "" & Me.Y)
        writer.WriteAttributeString("text", "" & Me.Text)
        writer.WriteAttributeString("textposition", "" & Me.TextPosition)
        ' Speech flags are written only when True; loadXML treats a missing attribute as leaving
        ' the value untouched.
        If Me.ClearSpeakBuffer Then
            writer.WriteAttributeString("clearSpeakBuffer", "True")
        End If
        If Me.AddToSpeakBuffer Then
            writer.WriteAttributeString("addToSpeakBuffer", "True")
        End If
        If Me.SpeakAndWaitFor Then
            writer.WriteAttributeString("speakAndWaitFor", "True")
        End If
        writer.WriteEndElement()
    End Sub

End Class
