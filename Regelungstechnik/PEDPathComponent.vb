' Draws, prints, hit-tests, edits and saves a directed path that runs through a chain of
' path-point parts and ends in an arrowhead. For any type other than Normal, it also draws a "+"
' or "-" label near the arrowhead. Value sets the pen width and the hit tolerance, and Type
' switches the pens to dashed. Both setters rebuild the pens through updateDrawingPen, so the pens
' always match the current state. Paint and Print walk Parts in neighbouring pairs: inner pairs
' get a full line, while the last pair gets a line cut short at getArrowBasePoint, the arrow, and
' the label at getLabelPoint. loadXML and saveXML use the same "path" element with nested
' "pathpoint" children, and loadXML binds the first and last points to the start and end
' components, which it looks up by ID.
#Region " Imports "

Imports C1.C1PrintDocument
Imports System.Drawing.Drawing2D
Imports System.Xml

#End Region

Public Class PEDPathComponent
    Inherits GraphicPathComponent

    ''' <summary>
    ''' Normal paths are drawn solid and unlabeled; every other type gets dashed pens and a sign
    ''' label at the arrowhead.
    ''' </summary>
    Protected _type As PEDPathType = PEDPathType.Normal
    ''' <summary>
    ''' The Value setter keeps this at 1 or more. It sets the pen width and also widens the hit
    ''' tolerance in Contains, getLineSegmentStartIndex and isSelectedByRect.
    ''' </summary>
    Protected _value As Integer = 1

    ''' <summary>
    ''' Font and color for the in-place RichTextBox that EditorStart opens to edit Value.
    ''' </summary>
    Protected _valueFont As New Font("Arial", 12, FontStyle.Bold)
    Protected _valueColor As Color = Color.Black
    Protected _valueBrush As New SolidBrush(_valueColor)

    ''' <summary>
    ''' Upper limit on the pen width, so large values still draw at a usable thickness; Value 8
    ''' draws with width 5.
    ''' </summary>
    Protected _maxValueUsedForPen As Integer = 5

    Protected _labelFont As New Font("Arial", 12, FontStyle.Bold)
    Protected _labelColor As Color = Color.Black
    Protected _labelBrush As New SolidBrush(_labelColor)
    ''' <summary>
    ''' The selected label brush is used when either end of the last segment is selected, so the
    ''' sign is highlighted along with the arrow.
    ''' </summary>
    Protected _selectedLabelColor As Color = Color.LightGreen
    Protected _selectedLabelBrush As New SolidBrush(_selectedLabelColor)

    ''' <summary>
    ''' Half the width and half the height of the edit box. The box is 50 by 20 and centered on the
    ''' mouse.
    ''' </summary>
    Protected _edDeltaX As Integer = 25
    Protected _edDeltaY As Integer = 10

    ' --- relative Position wichtig fuer next element ---
    Public _labelFactorX As Double = 1.25
    ''' <summary>
    ''' Multipliers on the arrow height that move the label back along the last segment (X factor)
    ''' and sideways from it (Y factor). They are saved and cloned only for non-Normal types.
    ''' </summary>
    Public _labelFactorY As Double = 0.5
    ' ---------------------------------------------------

    Private _debug As Boolean = True

    ''' <summary>
    ''' Makes the path editable, so a double-click opens the value editor. It builds the pens at
    ''' once, so Paint has pens before Value or Type is ever set.
    ''' </summary>
    Public Sub New(ByVal ed As GraphicEditorControl, ByVal startGC As GraphicComponent, ByVal startSPidx As Integer)
        MyBase.New(ed, startGC, startSPidx)

        Editable = True

        updateDrawingPen()
    End Sub

    Public Property Type() As PEDPathType
        Get
            Return Me._type
        End Get
        Set(ByVal t As PEDPathType)
            Me._type = t
            Me.updateDrawingPen()
        End Set
    End Property

    Public Property Value() As Integer
        Get
            Return Me._value
        End Get
        Set(ByVal val As Integer)
            ' Zero or negative input is stored as 1, so Value = -3 keeps 1 and the pen never gets
            ' width 0.
            If val <= 0 Then
                Me._value = 1
            Else
                Me._value = val
            End If
            Me.updateDrawingPen()
        End Set
    End Property

    ''' <summary>
    ''' Replaces both pens with new ones from _pathColor and _selectionForegroundColor, with the
    ''' width set to Value clamped to the range 1 to _maxValueUsedForPen. Because the pens are new
    ''' each time, switching the type back to Normal gives solid lines again. Call this after any
    ''' change that affects the pens; the Type and Value setters already do.
    ''' </summary>
    Public Overridable Sub updateDrawingPen()
        Dim v As Integer = Me._value
        If v <= 0 Then
            v = 1
        End If
        ' Example: Value 8 is cut to 5; Value 3 keeps width 3.
        If v > Me._maxValueUsedForPen Then
            v = Me._maxValueUsedForPen
        End If

        Me._pathDrawingPen = New Pen(Me._pathColor, v)
        Me._selectedPathDrawingPen = New Pen(Me._selectionForegroundColor, v)

        Me._pathDrawingPen.EndCap = LineCap.Round
        Me._selectedPathDrawingPen.EndCap = LineCap.Round

        If Me.Type <> PEDPathType.Normal Then
            Me._pathDrawingPen.DashStyle = DashStyle.Dash
            Me._selectedPathDrawingPen.DashStyle = DashStyle.Dash
        End If

    End Sub

    ''' <summary>
    ''' Returns the point on segment p1→p2 that lies back from p2 by the arrow length, 14 plus the
    ''' pen width, so the drawn line stops where the arrowhead begins. Vertical and horizontal
    ''' segments are offset directly. Sloped ones take their offset from relativerPunkt using the
    ''' slope. Example with width 1: p1=(0,0), p2=(0,100) gives a length of 15 and the point (0,85).
    ''' </summary>
    Public Overridable Function getArrowBasePoint(ByVal p1 As Point, ByVal p2 As Point, ByVal _pen As Pen) As Point

        Dim ARROW_HEIGHT As Integer = 15 + CInt(_pen.Width) - 1
        Dim ARROW_WIDTH As Integer = 5 + CInt(_pen.Width) - 1

        Dim retP As Point
        Dim relDistP As Size
        Dim dx As Integer = p2.X - p1.X
        Dim dy As Integer = p2.Y - p1.Y
        Dim dym As Integer = -p2.Y + p1.Y
        Dim gradient, b As Double
        Dim relDist As Size
        If dx = 0 Then
            If p1.Y < p2.Y Then
                relDist = New Size(0, -ARROW_HEIGHT)
            Else
                relDist = New Size(0, ARROW_HEIGHT)
            End If
            retP = New Point(p2.X, p2.Y + relDist.Height)
        ElseIf dy = 0 Then
            If p1.X < p2.X Then
                relDist = New Size(-ARROW_HEIGHT, 0)
            Else
                relDist = New Size(ARROW_HEIGHT, 0)
            End If
            retP = New Point(p2.X + relDist.Width, p2.Y)
        Else
            ' Both axis-aligned cases are handled above, so dx is nonzero here and the division is
            ' valid.
            gradient = dy / dx
            b = dym / dx

            If p1.X < p2.X Then
                If p1.Y < p2.Y Then
                    ' 1. Quadrant
                    relDist = relativerPunkt(gradient, ARROW_HEIGHT)
                    retP = New Point(p2.X - relDist.Width, p2.Y - relDist.Height)
                Else
                    ' 2. Quadrant
                    ' Punkte Transformieren und Punkte mit Funktion für relative Punkte holen

                    Dim op1 As Point = New Point(p1.X, p1.Y * -1)
                    ' For segments rising on screen, Y is negated so relativerPunkt works on a
                    ' mirrored slope; the result's Y is negated back below.
                    Dim op2 As Point = New Point(p2.X, p2.Y * -1)

                    dx = op2.X - op1.X
                    dy = op2.Y - op1.Y
                    gradient = dy / dx

                    relDist = relativerPunkt(gradient, ARROW_HEIGHT)

                    retP = New Point(op2.X - relDist.Width, (-op2.Y) + relDist.Height)
                End If
            Else
                If p1.Y < p2.Y Then
                    ' 4. Quadrant
                    ' Punkte Transformieren und Punkte mit Funktion für relative Punkte holen
                    Dim op1 As Point = New Point(p1.X, p1.Y * -1)
                    Dim op2 As Point = New Point(p2.X, p2.Y * -1)

                    dx = op2.X - op1.X
                    dy = op2.Y - op1.Y
                    gradient = dy / dx

                    ' When the segment runs right to left, the length is passed negated so the
                    ' offset is taken in the other direction.
                    relDist = relativerPunkt(gradient, -ARROW_HEIGHT)

                    retP = New Point(op2.X - relDist.Width, (-op2.Y) + relDist.Height)

                Else
                    ' 3. Quadrant
                    relDist = relativerPunkt(gradient, -ARROW_HEIGHT)
                    retP = New Point(p2.X - relDist.Width, p2.Y - relDist.Height)
                End If
            End If
        End If

        Return retP
    End Function

    ''' <summary>
    ''' Starts from the same arrow base point as getArrowBasePoint. It then moves further back along
    ''' the segment by _labelFactorX times the offset and sideways by _labelFactorY times the
    ''' offset. Example with width 1: p1=(0,0), p2=(0,100) gives offset −15 and base (0,85). The
    ''' label lands at X = 0 + 0.5·−15 → −8 and Y = 85 + 1.25·−15 = 66.25 → 66.
    ''' </summary>
    Public Overridable Function getLabelPoint(ByVal p1 As Point, ByVal p2 As Point, ByVal _pen As Pen) As Point
        Dim ARROW_HEIGHT As Integer = 15 + CInt(_pen.Width) - 1
        Dim ARROW_WIDTH As Integer = 5 + CInt(_pen.Width) - 1

        Dim retP As Point
        Dim relDistP As Size
        Dim dx As Integer = p2.X - p1.X
        Dim dy As Integer = p2.Y - p1.Y
        Dim dym As Integer = -p2.Y + p1.Y
        Dim gradient, b As Double
        Dim relDist As Size

        If dx = 0 Then
            If p1.Y < p2.Y Then
                relDist = New Size(0, -ARROW_HEIGHT)
            Else
                relDist = New Size(0, ARROW_HEIGHT)
            End If
            retP = New Point(p2.X, p2.Y + relDist.Height)
            ' For a vertical segment, distance along the line is Y and the sideways shift is X, so
            ' the two factors swap roles here.
            retP = New Point(CInt(retP.X + _labelFactorY * relDist.Height), CInt(retP.Y + _labelFactorX * relDist.Height))
        ElseIf dy = 0 Then
            If p1.X < p2.X Then
                relDist = New Size(-ARROW_HEIGHT, 0)
            Else
                relDist = New Size(ARROW_HEIGHT, 0)
            End If
            retP = New Point(p2.X + relDist.Width, p2.Y)
            ' Example: p1=(0,0), p2=(100,0) gives base (85,0) and a label at (66,−8).
            retP = New Point(CInt(retP.X + _labelFactorX * relDist.Width), CInt(retP.Y + _labelFactorY * relDist.Width))
        Else
            gradient = dy / dx
            b = dym / dx

            If p1.X < p2.X Then
                If p1.Y < p2.Y Then
                    ' 1. Quadrant
                    relDist = relativerPunkt(gradient, ARROW_HEIGHT)
                    retP = New Point(p2.X - relDist.Width, p2.Y - relDist.Height)
                    ' For sloped segments, the along-line part uses both offset components scaled
                    ' by _labelFactorX. The sideways part uses the offset rotated a quarter turn
                    ' and scaled by _labelFactorY.
                    retP = New Point(CInt(retP.X - _labelFactorX * relDist.Width - _labelFactorY * relDist.Height), _
                                    CInt(retP.Y - _labelFactorX * relDist.Height + _labelFactorY * relDist.Width))
                Else
                    ' 2. Quadrant
                    ' Punkte Transformieren und Punkte mit Funktion für relative Punkte holen

                    Dim op1 As Point = New Point(p1.X, p1.Y * -1)
                    Dim op2 As Point = New Point(p2.X, p2.Y * -1)

                    dx = op2.X - op1.X
                    dy = op2.Y - op1.Y
                    gradient = dy / dx

                    relDist = relativerPunkt(gradient, ARROW_HEIGHT)

                    retP = New Point(op2.X - relDist.Width, (-op2.Y) + relDist.Height)
                    ' Mirrored quadrant: the signs of the Y-derived terms are flipped to match the
                    ' negated Y used to compute relDist.
                    retP = New Point(CInt(retP.X - _labelFactorX * relDist.Width + _labelFactorY * relDist.Height), _
                                    CInt((retP.Y) + _labelFactorX * relDist.Height + _labelFactorY * relDist.Width))
                End If
            Else
                If p1.Y < p2.Y Then
                    ' 4. Quadrant
                    ' Punkte Transformieren und Punkte mit Funktion für relative Punkte holen
                    Dim op1 As Point = New Point(p1.X, p1.Y * -1)
                    Dim op2 As Point = New Point(p2.X, p2.Y * -1)

                    dx = op2.X - op1.X
                    dy = op2.Y - op1.Y
                    gradient = dy / dx

                    relDist = relativerPunkt(gradient, -ARROW_HEIGHT)

                    retP = New Point(op2.X - relDist.Width, (-op2.Y) + relDist.Height)
                    retP = New Point(CInt(retP.X - _labelFactorX * relDist.Width + _labelFactorY * relDist.Height), _
                                    CInt((retP.Y) + _labelFactorX * relDist.Height + _labelFactorY * relDist.Width))

                Else
                    ' 3. Quadrant
                    relDist = relativerPunkt(gradient, -ARROW_HEIGHT)
                    retP = New Point(p2.X - relDist.Width, p2.Y - relDist.Height)
                    retP = New Point(CInt(retP.X - _labelFactorX * relDist.Width - _labelFactorY * relDist.Height), _
                                    CInt(retP.Y - _labelFactorX * relDist.Height + _labelFactorY * relDist.Width))
                End If
            End If
        End If

        Return retP
    End Function

    ''' <summary>
    ''' Draws nothing when hidden. With fewer than two parts the loop does not run, so no line or
    ''' arrow appears.
    ''' </summary>
    Public Overrides Sub Paint(ByVal e As System.Windows.Forms.PaintEventArgs)

        If Not Me.Visible Then
            Exit Sub
        End If

        Dim i As Integer
        Dim pt1 As Point
        Dim pt2 As Point
        Dim gpPoint As GraphicPathPointComponent
        Dim gpPoint2 As GraphicPathPointComponent

        ' Alle Punkte im Pfad durchlaufen
        ' Bei mehr als einem Punkt koennen Linien gezogen werden ( siehe Laenge Parts )
        For i = 1 To Parts.Count - 1

            ' Segment i joins part i−1 to part i, using each point's middle.
            gpPoint = CType(Parts(i - 1), GraphicPathPointComponent)
            gpPoint2 = CType(Parts(i), GraphicPathPointComponent)
            pt1 = gpPoint.getMidPoint
            pt2 = gpPoint2.getMidPoint

            ' Falls letztes Paar von Punkten (Pfeilendpunkt zu letztem Punktkoordinate)
            If i = Parts.Count - 1 Then

                ' A segment is drawn with the selected pen when either of its points is selected.
                If gpPoint.Selected OrElse gpPoint2.Selected Then

                    ' The line ends at the arrow base, so it does not run through the arrowhead.
                    Dim ptBase As Point = getArrowBasePoint(pt1, pt2, Me._selectedPathDrawingPen)
                    e.Graphics.DrawLine(Me._selectedPathDrawingPen, pt1.X, pt1.Y, ptBase.X, ptBase.Y)

                    PaintArrow(e, pt1, pt2, Me._selectedPathDrawingPen)

                    If Me.Type <> PEDPathType.Normal Then
                        Dim relDistP As Size = New Size(pt2.X - ptBase.X, pt2.Y - ptBase.Y)

                        Dim ptLabel As Point = getLabelPoint(pt1, pt2, _selectedPathDrawingPen)

                        If Me.Type = PEDPathType.Positiv Then
                            e.Graphics.DrawString("+", Me._labelFont, Me._selectedLabelBrush, ptLabel.X, ptLabel.Y)
                        Else
                            e.Graphics.DrawString("-", Me._labelFont, Me._selectedLabelBrush, ptLabel.X, ptLabel.Y)
                        End If

                    End If
                Else

                    Dim ptBase As Point = getArrowBasePoint(pt1, pt2, Me._pathDrawingPen)
                    e.Graphics.DrawLine(Me._pathDrawingPen, pt1.X, pt1.Y, ptBase.X, ptBase.Y)

                    PaintArrow(e, pt1, pt2, Me._pathDrawingPen)

                    If Me.Type <> PEDPathType.Normal Then
                        Dim relDistP As Size = New Size(pt2.X - ptBase.X, pt2.Y - ptBase.Y)

                        ' The label position is computed with the selected pen even when
                        ' unselected. Both pens share the same width in updateDrawingPen, so the
                        ' position is the same either way.
                        Dim ptLabel As Point = getLabelPoint(pt1, pt2, _selectedPathDrawingPen)

                        If Me.Type = PEDPathType.Positiv Then
                            e.Graphics.DrawString("+", Me._labelFont, Me._labelBrush, ptLabel.X, ptLabel.Y)
                        Else
                            e.Graphics.DrawString("-", Me._labelFont, Me._labelBrush, ptLabel.X, ptLabel.Y)
                        End If

                    End If
                End If
            Else
                ' Ganz normales Paar von Punkten im Pfad ( siehe Laenge Parts )
                If gpPoint.Selected OrElse gpPoint2.Selected Then
                    ' Inner segments are drawn at full length with no arrow.
                    e.Graphics.DrawLine(Me._selectedPathDrawingPen, pt1.X, pt1.Y, pt2.X, pt2.Y)
                Else
                    e.Graphics.DrawLine(Me._pathDrawingPen, pt1.X, pt1.Y, pt2.X, pt2.Y)
                End If
            End If
        Next ' Schleife zum durchlaufen aller Punkte

    End Sub

    ''' <summary>
    ''' Prints a dashed line at height fromY by stepping X in pieces DASH_LENGTH long, which is 5
    ''' plus the line width, rounded. It draws the even-numbered pieces and skips the odd ones, and
    ''' clamps the last piece to toX. Example, width 1, 0 to 20: [0,6] drawn, [6,12] skipped,
    ''' [12,18] drawn, [18,20] skipped, then it stops.
    ''' </summary>
    Public Overridable Sub PrintHorizontalDashedLine(ByVal doc As C1PrintDocument, _
                                                     ByVal fromX As Integer, ByVal fromY As Integer, _
                                                     ByVal toX As Integer, ByVal toY As Integer, _
                                                     ByVal lineColor As Color, ByVal lineWidth As Double)

        Dim DASH_LENGTH As Integer = CInt(5 + lineWidth)

        ' Despite the name, this is the X difference, and its sign picks the stepping direction.
        Dim dy As Double = toX - fromX
        Dim stepsize As Double = DASH_LENGTH

        Dim ptA As Point = New Point(fromX, fromY)
        Dim ptB As New Point

        Dim i As Integer = 0
        Dim terminate As Boolean = False

        While Not terminate

            ' With no length, one zero-length piece is rendered and the check below ends the loop
            ' at once.
            If dy = 0 Then
                ptA.X = fromX
                ptB.X = fromX
            ElseIf dy > 0 Then
                ' 1. Quadrant
                ptA.X = CInt(fromX + (i * stepsize))
                ptB.X = CInt(fromX + ((i + 1) * stepsize))
            Else
                ' 4. Quadrant
                ptA.X = CInt(fromX - (i * stepsize))
                ptB.X = CInt(fromX - ((i + 1) * stepsize))
            End If

            ptA.Y = fromY
            ptB.Y = fromY

            If dy > 0 Then
                ' 1. Quadrant
                If ptB.X >= toX Then
                    ptB.X = toX
                    terminate = True
                End If
            Else
                ' 4. Quadrant
                If ptB.X <= toX Then
                    ptB.X = toX
                    terminate = True
                End If
            End If
            If i Mod 2 = 0 Then
                doc.RenderDirectLine(ptA.X, ptA.Y, ptB.X, ptB.Y, lineColor, lineWidth)
            End If
            i += 1
        End While

    End Sub

    ''' <summary>
    ''' Same stepping scheme as the horizontal version, applied to Y with X held at fromX.
    ''' </summary>
    Public Overridable Sub PrintVerticalDashedLine(ByVal doc As C1PrintDocument, _
                                                     ByVal fromX As Integer, ByVal fromY As Integer, _
                                                     ByVal toX As Integer, ByVal toY As Integer, _
                                                     ByVal lineColor As Color, ByVal lineWidth As Double)

        Dim DASH_LENGTH As Integer = CInt(5 + lineWidth)

        Dim dy As Double = toY - fromY
        Dim stepsize As Double = DASH_LENGTH

        Dim ptA As Point = New Point(fromX, fromY)
        Dim ptB As New Point

        Dim i As Integer = 0
        Dim terminate As Boolean = False

        While Not terminate

            ' The X coordinate stays at fromX, so toX has no effect on where the line is drawn.
            ptA.X = fromX
            ptB.X = fromX
            If dy = 0 Then
                ptA.Y = fromY
                ptB.Y = fromY
            ElseIf dy > 0 Then
                ' 1. Quadrant
                ptA.Y = CInt(fromY + (i * stepsize))
                ptB.Y = CInt(fromY + ((i + 1) * stepsize))
            Else
                ' 4. Quadrant
                ptA.Y = CInt(fromY - (i * stepsize))
                ptB.Y = CInt(fromY - ((i + 1) * stepsize))
            End If

            If dy > 0 Then
                ' 1. Quadrant
                If ptB.Y >= toY Then
                    ptB.Y = toY
                    terminate = True
                End If
            Else
                ' 4. Quadrant
                If ptB.Y <= toY Then
                    ptB.Y = toY
                    terminate = True
                End If
            End If
            If i Mod 2 = 0 Then
                doc.RenderDirectLine(ptA.X, ptA.Y, ptB.X, ptB.Y, lineColor, lineWidth)
            End If
            i += 1
        End While

    End Sub

    ''' <summary>
    ''' Solid lines are rendered directly. Dashed lines are sent to the horizontal or vertical
    ''' helper, or stepped along the slope here. Coincident end points print nothing.
    ''' </summary>
    Public Overridable Sub PrintLine(ByVal doc As C1PrintDocument, _
                                        ByVal fromX As Integer, ByVal fromY As Integer, _
                                        ByVal toX As Integer, ByVal toY As Integer, _
                                        ByVal lineColor As Color, ByVal lineWidth As Double, _
                                        ByVal dashed As Boolean)

        If Not dashed Then
            doc.RenderDirectLine(fromX, fromY, toX, toY, lineColor, lineWidth)
        Else
            Dim DASH_LENGTH As Integer = CInt(5 + lineWidth)

            Dim dx As Double = toX - fromX
            Dim dy As Double = toY - fromY

            Dim gradient As Double = 0

            ' Falls Anfangs und Endpunkt koinzident exit
            If dx = 0 AndAlso dy = 0 Then
                Exit Sub
            End If

            If dx = 0 Then
                ' vertikale Linie
                If dy = 0 Then
                    Exit Sub
                Else
                    PrintVerticalDashedLine(doc, fromX, fromY, toX, toY, lineColor, lineWidth)
                End If
            Else
                ' horizontale Linie
                If dy = 0 Then
                    Call PrintHorizontalDashedLine(doc, fromX, fromY, toX, toY, lineColor, lineWidth)
                Else
                    ' sonstige Lienen

                    ' Geradensteigung berechnen
                    gradient = dy / dx

                    ' X extent of one dash of length DASH_LENGTH along slope g, which is
                    ' DASH_LENGTH/√(1+g²). _deltaY is its Y extent, and the sign of dy supplies
                    ' the direction. Example: width 1, dx 30, dy 40 gives steps of 3.6 in X and
                    ' 4.8 in Y, which makes a dash of length 6.
                    Dim _stepsize As Double = Math.Sqrt(DASH_LENGTH * DASH_LENGTH / (1 + (gradient * gradient)))
                    Dim _deltaY As Double = Math.Abs(_stepsize * gradient)

                    Dim ptA As Point = New Point(fromX, fromY)
                    Dim ptB As New Point

                    Dim i As Integer = 0
                    Dim vx_comp As Boolean = False
                    Dim bx_comp As Boolean = False
                    Dim terminate As Boolean = False

                    ' Each coordinate is clamped to its end once reached. The loop stops only when
                    ' both X and Y have arrived, so rounding cannot end it early on one axis.
                    While Not terminate
                        If dx = 0 Then
                            ptA.X = fromX
                            ptB.X = fromX
                        ElseIf dx > 0 Then
                            ' 1. Quadrant
                            ptA.X = CInt(fromX + (i * _stepsize))
                            ptB.X = CInt(fromX + ((i + 1) * _stepsize))
                        Else
                            ' 4. Quadrant
                            ptA.X = CInt(fromX - (i * _stepsize))
                            ptB.X = CInt(fromX - ((i + 1) * _stepsize))
                        End If
                        If dy = 0 Then
                            ptA.Y = fromY
                            ptB.Y = fromY
                        ElseIf dy > 0 Then
                            ' 1. Quadrant
                            ptA.Y = CInt(fromY + (i * _deltaY))
                            ptB.Y = CInt(fromY + ((i + 1) * _deltaY))
                        Else
                            ' 4. Quadrant
                            ptA.Y = CInt(fromY - (i * _deltaY))
                            ptB.Y = CInt(fromY - ((i + 1) * _deltaY))
                        End If

                        If dx > 0 Then
                            ' 1. Quadrant
                            If ptB.X >= toX Then
                                ptB.X = toX
                                vx_comp = True
                            End If
                        Else
                            ' 4. Quadrant
                            If ptB.X <= toX Then
                                ptB.X = toX
                                vx_comp = True
                            End If
                        End If
                        If dy > 0 Then
                            ' 1. Quadrant
                            If ptB.Y >= toY Then
                                ptB.Y = toY
                                bx_comp = True
                            End If
                        Else
                            ' 4. Quadrant
                            If ptB.Y <= toY Then
                                ptB.Y = toY
                                bx_comp = True
                            End If
                        End If
                        ' Both flags stay set once raised, and the clamped coordinate is clamped
                        ' again on every later pass.
                        If vx_comp Then
                            If bx_comp Then
                                terminate = True
                            End If
                        End If
                        If i Mod 2 = 0 Then
                            doc.RenderDirectLine(ptA.X, ptA.Y, ptB.X, ptB.Y, lineColor, lineWidth)
                        End If
                        i += 1
                    End While
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same segment walk as Paint, with each point shifted by the print offset. Every line prints
    ''' in black, and lines are dashed for non-Normal types. Selection has no effect here.
    ''' </summary>
    Public Overrides Sub Print(ByVal doc As C1PrintDocument, ByVal scale As Double, Optional ByVal offsetX As Integer = 0, Optional ByVal offsetY As Integer = 0)

        Dim i As Integer
        Dim pt1 As Point
        Dim pt2 As Point
        Dim gpPoint As GraphicPathPointComponent
        Dim gpPoint2 As GraphicPathPointComponent

        ' Alle Punkte im Pfad durchlaufen
        ' Bei mehr als einem Punkt koennen Linien gezogen werden ( siehe Laenge Parts )
        For i = 1 To Parts.Count - 1

            gpPoint = CType(Parts(i - 1), GraphicPathPointComponent)
            gpPoint2 = CType(Parts(i), GraphicPathPointComponent)
            pt1 = gpPoint.getMidPoint
            pt1.X -= offsetX
            pt1.Y -= offsetY
            pt2 = gpPoint2.getMidPoint
            pt2.X -= offsetX
            pt2.Y -= offsetY

            ' Falls letztes Paar von Punkten (Pfeilendpunkt zu letztem Punktkoordinate)
            If i = Parts.Count - 1 Then

                ' The base point is taken with the selected pen, which has the same width as the
                ' normal pen.
                Dim ptBase As Point = getArrowBasePoint(pt1, pt2, Me._selectedPathDrawingPen)
                ' The pen width is passed as the line width, so the length of the printed dashes
                ' grows with Value.
                PrintLine(doc, pt1.X, pt1.Y, ptBase.X, ptBase.Y, System.Drawing.Color.Black, Me._pathDrawingPen.Width, (Me.Type <> PEDPathType.Normal))
                PrintArrow(doc, pt1, pt2, Me._selectedPathDrawingPen, 1, offsetX, offsetY)

                If Me.Type <> PEDPathType.Normal Then
                    Dim relDistP As Size = New Size(pt2.X - ptBase.X, pt2.Y - ptBase.Y)

                    Dim ptLabel As Point = getLabelPoint(pt1, pt2, _selectedPathDrawingPen)

                    If Me.Type = PEDPathType.Positiv Then
                        doc.RenderDirectText(ptLabel.X, ptLabel.Y, "+", 15, Me._labelFont, Me._labelColor, C1.C1PrintDocument.AlignHorzEnum.Center)
                    Else
                        doc.RenderDirectText(ptLabel.X, ptLabel.Y, "-", 15, Me._labelFont, Me._labelColor, C1.C1PrintDocument.AlignHorzEnum.Center)
                    End If

                End If

            Else
                ' Ganz normales Paar von Punkten im Pfad ( siehe Laenge Parts )
                PrintLine(doc, pt1.X, pt1.Y, pt2.X, pt2.Y, System.Drawing.Color.Black, Me._pathDrawingPen.Width, (Me.Type <> PEDPathType.Normal))
            End If
        Next ' Schleife zum durchlaufen aller Punkte

    End Sub

    ''' <summary>
    ''' If any path point lies in the rectangle, the path counts as selected only when all of them
    ''' do. If none do, a single segment within _SelectionDelta + Value of the rectangle is enough.
    ''' </summary>
    Public Overrides Function isSelectedByRect(ByVal rect As System.Drawing.Rectangle) As Boolean
        If Not Visible OrElse Not Selectable Then Return False

        Dim allSelected As Boolean = True
        Dim part As GraphicComponent
        Dim i As Integer
        Dim somethingSelected As Boolean = False

        For i = 0 To Parts.Count - 1
            part = CType(Parts(i), GraphicComponent)
            If Not part.isSelectedByRect(rect) Then
                allSelected = False
            Else
                somethingSelected = True
            End If
        Next
        If somethingSelected Then
            If allSelected Then Return True Else Return False
        Else
            Dim pt1 As GraphicPathPointComponent
            Dim pt2 As GraphicPathPointComponent

            ' Segment test, used only when no point hit the rectangle.
            For i = 1 To Parts.Count - 1
                pt1 = CType(Parts(i - 1), GraphicPathPointComponent)
                pt2 = CType(Parts(i), GraphicPathPointComponent)
                If LineSelectedByRect(rect, pt1.getMidPoint, pt2.getMidPoint, _SelectionDelta + Me.Value) Then
                    Return True
                End If
            Next
            Return False
        End If
    End Function

    ''' <summary>
    ''' Tests the points first, then each segment with a tolerance of _SelectionDelta + Value, so
    ''' thicker paths are easier to hit.
    ''' </summary>
    Public Overrides Function Contains(ByVal pt As Point) As Boolean

        If Not Me.Visible Then
            Return False
        End If

        Dim i As Integer
        Dim part As GraphicComponent
        For i = 0 To Parts.Count - 1
            part = CType(Parts(i), GraphicComponent)
            If part.Contains(pt) Then
                Return True
            End If
        Next

        Dim pt1 As GraphicPathPointComponent
        Dim pt2 As GraphicPathPointComponent

        For i = 1 To Parts.Count - 1
            pt1 = CType(Parts(i - 1), GraphicPathPointComponent)
            pt2 = CType(Parts(i), GraphicPathPointComponent)
            If PointNearLine(pt, pt1.getMidPoint, pt2.getMidPoint, _SelectionDelta + Me.Value) Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Returns the index of a path point under pt. Otherwise it returns the index of the first
    ''' point of the segment near pt, or −1 when hidden or nothing is hit. Point hits win over
    ''' segment hits.
    ''' </summary>
    Public Overridable Function getLineSegmentStartIndex(ByVal pt As Point) As Integer

        If Not Me.Visible Then
            Return -1
        End If

        Dim i As Integer
        Dim part As GraphicComponent
        For i = 0 To Parts.Count - 1
            part = CType(Parts(i), GraphicComponent)
            If part.Contains(pt) Then
                Return i
            End If
        Next

        Dim pt1 As GraphicPathPointComponent
        Dim pt2 As GraphicPathPointComponent

        For i = 1 To Parts.Count - 1
            pt1 = CType(Parts(i - 1), GraphicPathPointComponent)
            pt2 = CType(Parts(i), GraphicPathPointComponent)
            If PointNearLine(pt, pt1.getMidPoint, pt2.getMidPoint, _SelectionDelta + Me.Value) Then
                ' The segment between parts i−1 and i is reported by its start index, i−1.
                Return i - 1
            End If
        Next

        Return -1

    End Function

    ''' <summary>
    ''' When the path is not editable, control goes to DoubleClickAction. That method calls back
    ''' only when editable, so the two do not loop. Outside selection mode, editing is refused and
    ''' the mouse state is reset.
    ''' </summary>
    Public Overrides Sub EditorStart()

        If Not Me.Editable Then
            Me.DoubleClickAction()
            Exit Sub
        End If

        If Me.Editor.EditorMode <> EditorMode.SELECTION Then
            Me.Editor.doMouseReset()
            Exit Sub
        End If

        Dim txtBox As New RichTextBox
        Dim wM As Integer = CInt(Me.Bounds.Width / 8)
        Dim hM As Integer = CInt(Me.Bounds.Height / 8)

        With txtBox
            .Font = Me._valueFont
            .ForeColor = Me._valueColor
            .BorderStyle = BorderStyle.None
            .ScrollBars = RichTextBoxScrollBars.None
            .WordWrap = False
            ' The box opens with the current value, fully selected, so typing replaces it.
            .Text = "" & CStr(Me.Value)
        End With
        ' The screen mouse position is converted to editor client coordinates, because the box
        ' becomes a child control of the editor.
        Dim ptScreen As Point = New Point(Control.MousePosition.X, Control.MousePosition.Y)
        Dim pt As Point = ptScreen
        pt = Me.Editor.PointToClient(pt)
        ' create a rectangle around the MousePosition with the width 2 * _edDeltaX and the height 2 * _edDeltaY
        Dim rect As Rectangle = New Rectangle(pt.X - Me._edDeltaX, pt.Y - Me._edDeltaY, 2 * Me._edDeltaX, 2 * Me._edDeltaY)

        With txtBox
            .Location = rect.Location
            .Size = rect.Size
        End With

        ' Stored in TextEditor so EditorEnd or EditorCancel can later find, remove and dispose it.
        Me.TextEditor = txtBox
        Me.Editor.Controls.Add(txtBox)
        txtBox.SelectAll()
        txtBox.Focus()
        Me.Editing = True

    End Sub

    ''' <summary>
    ''' Closes the edit box without applying its text, so Value is unchanged.
    ''' </summary>
    Public Overrides Sub EditorCancel()
        Dim txtBox As RichTextBox = CType(Me.TextEditor, RichTextBox)
        Me.Editor.Controls.Remove(txtBox)
        txtBox.Dispose()
        Me.Editing = False
        Me.Editor.Refresh()
    End Sub

    ''' <summary>
    ''' Applies the typed value. Text that is not an integer throws, the exception is caught, and
    ''' Value is kept; zero or negative input becomes 1 through the setter.
    ''' </summary>
    Public Overrides Sub EditorEnd()
        Dim txtBox As RichTextBox = CType(Me.TextEditor, RichTextBox)
        Me.Editor.Controls.Remove(txtBox)

        Try
            Dim txt As String = txtBox.Text.Trim

            ' Before the parse, the type is forced back to Normal when a start or end component is
            ' missing, the path starts at a PEDTransitionComponent, or it ends at a
            ' PEDStellenComponent. This happens even if the text then fails to parse.
            If Me.StartGraphicComponent Is Nothing OrElse Me.EndGraphicComponent Is Nothing OrElse _
               (TypeOf Me.StartGraphicComponent Is PEDTransitionComponent) OrElse _
               (TypeOf Me.EndGraphicComponent Is PEDStellenComponent) Then
                Me.Type = PEDPathType.Normal
            End If

            Me.Value = Int32.Parse(txt)
        Catch ex As Exception
        End Try
        txtBox.Dispose()
        Me.TextEditor = Nothing
        Me.Editing = False

        ' In RUN or VIEW mode the change is passed to the manager's evalFeuerbereiteTransitionen.
        ' Otherwise the client is marked dirty. Both branches require the editor to be a
        ' PEDGraphicEditorControl.
        If Me.Editor.EditorMode = EditorMode.RUN OrElse Me.Editor.EditorMode = EditorMode.VIEW Then
            CType(Me.Editor, PEDGraphicEditorControl).pedClient.Manager.evalFeuerbereiteTransitionen()
        Else
            CType(Me.Editor, PEDGraphicEditorControl).pedClient.setDirty(True)
        End If

        Me.Editor.Refresh()
    End Sub

    Public Overrides Sub DoubleClickAction()
        If Me.Editable Then
            Me.EditorStart()
        End If
    End Sub

    ''' <summary>
    ''' The copy starts with no start component. When newID is set, it keeps the old ID if
    ''' testNewIDValidity accepts it, and otherwise takes a fresh ID from the editor.
    ''' </summary>
    Public Overrides Function Clone(ByVal newID As Boolean) As GraphicComponent
        Dim cloneC As New PEDPathComponent(Me.Editor, Nothing, 0)
        With cloneC
            If newID Then
                If CType(Me.Editor, PEDGraphicEditorControl).testNewIDValidity(cloneC, Me.ID) Then
                    .ID = Me.ID
                Else
                    .ID = CType(Me.Editor, PEDGraphicEditorControl).getNewIDFor(cloneC)
                End If
            Else
                .ID = Me.ID
            End If

            .Text = Me.Text
            .Value = Me.Value
            .Type = Me.Type
            .X = Me.X
            .Y = Me.Y
            ' Normal paths keep the default label factors in the copy, which matches saveXML
            ' writing them only for other types.
            If Me.Type <> PEDPathType.Normal Then
                ._labelFactorX = Me._labelFactorX
                ._labelFactorY = Me._labelFactorY
            End If

            ' Start and end are taken from the originals' pointerToClone. The start and end
            ' components must therefore be set and cloned before the path, so the copy links to
            ' their clones.
            .StartGraphicComponent = Me.StartGraphicComponent.pointerToClone
            .StartSelectionPointIndex = Me.StartSelectionPointIndex
            .EndGraphicComponent = Me.EndGraphicComponent.pointerToClone
            .EndSelectionPointIndex = Me.EndSelectionPointIndex
        End With

        ' Add ConnectionPoints of Path as Subcomponents_
        Dim i As Integer
        Dim cp As PEDPathPointComponent
        For i = 0 To Me.Parts.Count - 1
            ' Each point is cloned with the same ID rule and linked both ways to the new path.
            cp = CType(CType(Parts(i), PEDPathPointComponent).Clone(newID), PEDPathPointComponent)
            cp.ParentList.Add(cloneC)
            cloneC.Parts.Add(cp)
        Next

        ' Recorded so that anything cloned later that refers to this path can find the copy.
        Me.pointerToClone = cloneC
        Return cloneC
    End Function

    ' ====================================================
    '                       Load / Save
    ' ====================================================

    Public Overrides Sub loadXML(ByVal reader As XmlTextReader)

        ' Load Path
        If reader.Name.Equals("path") Then

            Dim startGC As GraphicComponent
            Dim endGC As GraphicComponent
            Dim gcID As String = ""
            Dim gcgpID As String = ""
            Dim startSelectionPointIndex As Integer = 0
            Dim endSelectionPointIndex As Integer = 0

            ' Variablen aus Attributen auslesen und Pfad konfigurieren
            Me.ID = reader.GetAttribute("id")
            ' The value, type, startSPI and endSPI attributes are parsed without checks, so a
            ' missing or non-numeric one throws. Type is stored as its integer value.
            Me.Value = Integer.Parse(reader.GetAttribute("value"))
            Me.Type = CType(Integer.Parse(reader.GetAttribute("type")), PEDPathType)
            gcID = reader.GetAttribute("start")
            gcgpID = reader.GetAttribute("end")
            startSelectionPointIndex = Integer.Parse(reader.GetAttribute("startSPI"))
            endSelectionPointIndex = Integer.Parse(reader.GetAttribute("endSPI"))
            Me.Text = reader.GetAttribute("text")
            ' The label factors are optional and keep their defaults when the attribute is absent.
            If reader.GetAttribute("labelDeltaX") IsNot Nothing Then
                Me._labelFactorX = Double.Parse(reader.GetAttribute("labelDeltaX"))
            End If
            If reader.GetAttribute("labelDeltaY") IsNot Nothing Then
                Me._labelFactorY = Double.Parse(reader.GetAttribute("labelDeltaY"))
            End If

            ' Pruefung ob Pfad elements enthaelt
            If reader.IsEmptyElement Then
                If Me._debug Then
                    Console.Out.WriteLine("Error loading: Path has no points! [" & Me.ID & "]")
                End If
                Exit Sub
            End If

            ' Elemente weiter laden, falls Pfad elements enthaelt
            If Not reader.IsEmptyElement Then
                ' Steps past the opening "path" tag to its first child node.
                reader.Read()

                ' GraphicPathPoints auslesen und in Liste von Path ("parts") einfuegen
                Do While reader.HasAttributes OrElse Not reader.Name.Equals("path")

                    If reader.Name.Equals("pathpoint") Then

                        ' Each point reads its own element, is linked to this path, and is added
                        ' to the editor's selection.
                        Dim gpp As PEDPathPointComponent = New PEDPathPointComponent(Me.Editor, False, False)
                        gpp.loadXML(reader)
                        Me.Parts.Add(gpp)
                        gpp.addParent(Me)
                        Me.Editor.AddSelected(gpp)

                    ElseIf reader.Name.Length > 0 Then
                        If Me._debug Then
                            Console.Out.WriteLine("Error loading: Wrong component in path! [" & Me.ID & "], <" & reader.Name & ">")
                        End If
                    Else
                    End If

                    ' Nodes with empty names are passed over without a message.
                    reader.Read()
                Loop

                ' Startpunkt holen
                startGC = Me.Editor.getGraphicComponent(gcID, Nothing)
                ' Endpunkt holen
                endGC = Me.Editor.getGraphicComponent(gcgpID, Nothing)

                ' Erstes Start Path Point durch Transition oder Stelle, bzw Last End Path Point
                ' durch Stelle oder Transition ersetzen
                If startGC IsNot Nothing Then
                    Me.StartGraphicComponent = startGC
                    Me.StartSelectionPointIndex = startSelectionPointIndex
                    ' Binds the first point to the start component. This assumes at least one
                    ' point was loaded.
                    Dim gpp As PEDPathPointComponent = CType(Me.Parts.Item(0), PEDPathPointComponent)
                    gpp.StartPointGraphicComponent = startGC
                    gpp.StartPointSelectionPointIndex = startSelectionPointIndex
                    gpp.StartPoint = True
                    ' Registers the path with the component at each end.
                    startGC.addConnection(Me)
                End If

                If endGC IsNot Nothing Then
                    Me.EndGraphicComponent = endGC
                    Me.EndSelectionPointIndex = endSelectionPointIndex
                    ' The last point is bound to the end component. With a single point, that same
                    ' point becomes both start and end.
                    Dim gpp As PEDPathPointComponent = CType(Me.Parts.Item(Parts.Count - 1), PEDPathPointComponent)
                    gpp.EndPointGraphicComponent = endGC
                    gpp.EndPointSelectionPointIndex = endSelectionPointIndex
                    gpp.EndPoint = True
                    endGC.addConnection(Me)
                End If

                ' Pruefen ob Pfad nach Bedeutung in 'Korrektzustand'
                If Me._debug Then
                    ' A path is reported as corrupt when either end is missing or it has fewer
                    ' than two points, the minimum for one segment.
                    If startGC Is Nothing OrElse endGC Is Nothing OrElse Me.Parts.Count < 2 Then
                        Console.Out.WriteLine("Error loading: Path is corrupt! [" & Me.ID & "]")
                    End If
                End If

            End If ' Kein EmptyElement

        End If ' Path !

    End Sub

    ''' <summary>
    ''' Writes the attributes that loadXML reads, with Type as its integer value, then nests each
    ''' part's own element. Start and end components must be set.
    ''' </summary>
    Public Overrides Sub saveXML(ByVal writer As XmlTextWriter)

        writer.WriteStartElement("path")
        writer.WriteAttributeString("id", Me.ID)
        writer.WriteAttributeString("value", "" & CStr(Me.Value))
        writer.WriteAttributeString("type", "" & CStr(Me.Type))
        writer.WriteAttributeString("start", Me.StartGraphicComponent.ID)
        writer.WriteAttributeString("startSPI", "" & CStr(Me.StartSelectionPointIndex))
        writer.WriteAttributeString("end", Me.EndGraphicComponent.ID)
        writer.WriteAttributeString("endSPI", "" & CStr(Me.EndSelectionPointIndex))
        writer.WriteAttributeString("text", "" & Me.Text)
        ' The label factors are written with two decimals, so 1.25 becomes "1.25". They are
        ' written only for non-Normal types.
        If Me.Type <> PEDPathType.Normal Then
            writer.WriteAttributeString("labelDeltaX", FormatNumber(Me._labelFactorX, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault))
            writer.WriteAttributeString("labelDeltaY", FormatNumber(Me._labelFactorY, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault))
        End If

        ' Savegehalt speichern
        Dim i As Integer
        Dim gc As GraphicComponent

        For i = 0 To Me.Parts.Count - 1
            gc = CType(Me.Parts(i), GraphicComponent)
            gc.saveXML(writer)
        Next

        writer.WriteEndElement()

    End Sub

End Class ' PEDPathComponent
