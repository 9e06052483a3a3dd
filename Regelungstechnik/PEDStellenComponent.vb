' Draws a circular component that shows an integer Marken count and an optional limit value, and
' lets the user edit either one in place through a RichTextBox laid over the editor. A
' double-click leads to EditorStart, which picks the limit editor or the Marken editor from the
' mouse position. EditorEnd or EditorCancel then dispatch on _editingMarken to the matching end or
' cancel routine, which finds the open box through textEditor, so a start must come before its end
' or cancel. Paint and Print use the same layout arithmetic based on eighths of the size, one for
' the screen and one for a C1 print document. Clone, loadXML and saveXML copy or persist the id,
' position, Marken, limit and label, with saveXML writing the "place" element that loadXML reads.
Imports System.Drawing
Imports System.Drawing.Rectangle
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Xml

Public Class PEDStellenComponent
    Inherits GraphicComponent

    ''' <summary>
    ''' Count shown in the circle: Paint draws 1 to 4 as dot patterns and larger values as a number.
    ''' Only the inline editors clamp it; the property and loadXML store any value.
    ''' </summary>
    Protected _marken As Integer = 0
    Protected _markenColor As Color = color.Black
    Protected _markenBrush As Brush = New SolidBrush(_markenColor)
    Protected _markenFont As Font = New Font("Arial", 12, FontStyle.Bold)
    ''' <summary>
    ''' Dot diameter in pixels; Paint and Print offset each dot by half of it so the dot is centred
    ''' on its anchor.
    ''' </summary>
    Protected _markenPointSize As Integer = 7


    ''' <summary>
    ''' Capacity, where 0 means no limit: nothing is drawn for it and Marken is not capped by it.
    ''' </summary>
    Protected _limit As Integer = 0
    Protected _limitColor As Color = Color.Red
    Protected _limitBrush As Brush = New SolidBrush(_limitColor)
    Protected _limitFont As Font = New Font("Arial", 8, FontStyle.Regular)
    ''' <summary>
    ''' Length of the diagonal limit stroke on each axis, also used to size the click region in
    ''' EditorStart.
    ''' </summary>
    Protected _limitStrokeSize As Integer = 8

    ''' <summary>
    ''' Tells EditorEnd and EditorCancel which editor is open; the two start routines set it.
    ''' </summary>
    Protected _editingMarken As Boolean = True

    Public Sub New(ByVal ed As GraphicEditorControl)
        MyBase.New(ed)
        isGroup = False
        editable = True
        ' Initial size is 50x50 at the origin; geometryChange derives the selection points from
        ' these bounds.
        Bounds = New Rectangle(0, 0, 50, 50)
    End Sub

    ''' <summary>
    ''' Stores the value unchecked; range and Marken capping happen only in LimitEditorEnd.
    ''' </summary>
    Public Property Limit() As Integer
        Get
            Return _limit
        End Get
        Set(ByVal Value As Integer)
            _limit = Value
        End Set
    End Property

    Public Property Marken() As Integer
        Get
            Return _marken
        End Get
        Set(ByVal Value As Integer)
            _marken = Value
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            MyBase.Text = Value
            ' Repaints at once so the changed label shows without waiting for another event.
            Editor.Refresh()
        End Set
    End Property

    Public Overrides Property TextPosition() As SelectionPoint
        Get
            Return MyBase.TextPosition
        End Get
        Set(ByVal Value As SelectionPoint)
            MyBase.TextPosition = Value
            Editor.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the 16 selection points: three along each diagonal arc, the top and bottom centres,
    ''' and the left and right middles, placed at eighths, fiftieths and 1/3.75 of the size. Points
    ''' on the right or bottom subtract selectionPointSize so their squares stay inside the bounds.
    ''' For 50x50: cpx = 6, txo = 1, lxo = 50/3.75 = 13.33, which rounds to 13.
    ''' </summary>
    Public Overrides Sub geometryChange()
        Dim cpx As Integer = bounds.Width / 8
        Dim cpy As Integer = bounds.Height / 8
        Dim txo As Integer = bounds.Width / 50
        Dim tyo As Integer = bounds.Height / 50
        Dim lxo As Integer = bounds.Width / 3.75
        Dim lyo As Integer = bounds.Height / 3.75
        ' Clearing first keeps repeated geometry changes from piling up old points.
        Me.selectionPointList.Clear()
        With Me.selectionPointList
            .Add(New Point(bounds.X + txo, bounds.Y + lyo))
            .Add(New Point(bounds.X + cpx, bounds.Y + cpy))
            .Add(New Point(bounds.X + lxo, bounds.Y + tyo))
            .Add(New Point(bounds.X + (bounds.Width - selectionPointSize) / 2, bounds.Y))
            .Add(New Point(bounds.X + bounds.Width - selectionPointSize - lxo, bounds.Y + tyo))
            .Add(New Point(bounds.X + bounds.Width - selectionPointSize - cpx, bounds.Y + cpy))
            .Add(New Point(bounds.X + bounds.Width - selectionPointSize - txo, bounds.Y + lyo))
            .Add(New Point(bounds.X, bounds.Y + (bounds.Height - selectionPointSize) / 2))
            .Add(New Point(bounds.X + bounds.Width - selectionPointSize, bounds.Y + (bounds.Height - selectionPointSize) / 2))
            .Add(New Point(bounds.X + txo, bounds.Y + bounds.Height - selectionPointSize - lyo))
            .Add(New Point(bounds.X + cpx, bounds.Y + bounds.Height - selectionPointSize - cpy))
            .Add(New Point(bounds.X + lxo, bounds.Y + bounds.Height - selectionPointSize - tyo))
            .Add(New Point(bounds.X + (bounds.Width - selectionPointSize) / 2, bounds.Y + bounds.Height - selectionPointSize))
            .Add(New Point(bounds.X + bounds.Width - selectionPointSize - lxo, bounds.Y + bounds.Height - selectionPointSize - tyo))
            .Add(New Point(bounds.X + bounds.Width - selectionPointSize - cpx, bounds.Y + bounds.Height - selectionPointSize - cpy))
            .Add(New Point(bounds.X + bounds.Width - selectionPointSize - txo, bounds.Y + bounds.Height - selectionPointSize - lyo))
        End With
    End Sub


    Public Overrides Sub Paint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If Not visible Then Exit Sub

        ' The fill is inset by 2 and the outline by 3, so the pen stroke stays inside the bounds.
        e.Graphics.FillEllipse(drawingBrush, x + 2, y + 2, Width - 4, Height - 4)
        e.Graphics.DrawEllipse(drawingPen, x + 3, y + 3, Width - 6, Height - 6)

        'Markenpunkte einzeichnen
        Dim center As Point = New Point(x + CInt(Width / 2), y + CInt(Height / 2))
        ' Dot offsets from the centre; ps is 7/2 = 3.5 converted to Integer, which rounds to 4.
        ' For a 50x50 circle at the origin, two Marken put dots at x = 25-6-4 = 15 and 25+6-4 =
        ' 27, each 7 px wide.
        Dim xp As Integer = Width / 8
        Dim yp As Integer = Height / 8
        Dim ps As Integer = _markenPointSize / 2
        If marken > 0 Then
            If marken = 1 Then
                e.Graphics.FillEllipse(_markenBrush, center.X - ps, center.Y - ps, _markenPointSize, _markenPointSize)
            ElseIf marken = 2 Then
                e.Graphics.FillEllipse(_markenBrush, center.X - xp - ps, center.Y - ps, _markenPointSize, _markenPointSize)
                e.Graphics.FillEllipse(_markenBrush, center.X + xp - ps, center.Y - ps, _markenPointSize, _markenPointSize)
            ElseIf marken = 3 Then
                e.Graphics.FillEllipse(_markenBrush, center.X - ps, center.Y - yp - ps, _markenPointSize, _markenPointSize)
                e.Graphics.FillEllipse(_markenBrush, center.X - xp - ps, center.Y + yp - ps, _markenPointSize, _markenPointSize)
                e.Graphics.FillEllipse(_markenBrush, center.X + xp - ps, center.Y + yp - ps, _markenPointSize, _markenPointSize)
            ElseIf marken = 4 Then
                e.Graphics.FillEllipse(_markenBrush, center.X - xp - ps, center.Y - yp - ps, _markenPointSize, _markenPointSize)
                e.Graphics.FillEllipse(_markenBrush, center.X - xp - ps, center.Y + yp - ps, _markenPointSize, _markenPointSize)
                e.Graphics.FillEllipse(_markenBrush, center.X + xp - ps, center.Y - yp - ps, _markenPointSize, _markenPointSize)
                e.Graphics.FillEllipse(_markenBrush, center.X + xp - ps, center.Y + yp - ps, _markenPointSize, _markenPointSize)
            Else
                ' Values of 5 and above are written as digits, moved left 5 px per digit to sit
                ' roughly centred; zero or negative counts draw nothing.
                e.Graphics.DrawString("" & marken, _markenFont, _markenBrush, center.X - 5 * ("" & marken).Length, center.Y - CInt(_markenFont.Height / 2))

            End If
        End If

        'Stellenbeschraenkung einzeichnen
        If _limit > 0 AndAlso CType(editor, PEDGraphicEditorControl).showStellenLimit Then
            ' The stroke ends xp and yp in from the bottom-right corner and runs back
            ' _limitStrokeSize on each axis; for 50x50 at the origin it goes from (36,36) to
            ' (44,44). The number is drawn right of the end point and centred on it vertically.
            Dim lp1 As Point = New Point((Bounds.X + Bounds.Width) - xp - _limitStrokeSize, (Bounds.Y + Bounds.Height) - yp - _limitStrokeSize)
            Dim lp2 As Point = New Point((Bounds.X + Bounds.Width) - xp, (Bounds.Y + Bounds.Height) - yp)
            e.Graphics.DrawLine(drawingPen, lp1, lp2)
            e.Graphics.DrawString("" & _limit, _limitFont, _limitBrush, lp2.X, CInt(lp2.Y - _limitFont.Height / 2))
        End If

        ' Selection points show when the component is selected, or when the mouse hovers over it
        ' in CONNECT mode.
        If (selected) OrElse (hoverable AndAlso (editor.editorMode = editorMode.CONNECT) AndAlso (editor.hovering) AndAlso (Me.Contains(editor.PointToClient(Control.MousePosition)))) Then
            For i As Integer = 0 To selectionPointList.Count - 1
                e.Graphics.FillEllipse(selectionDrawingBrush, GetSelectionPoint(i).X, GetSelectionPoint(i).Y, selectionPointSize, selectionPointSize)
            Next
        End If
        ' In the same hover case, the point whose square holds the mouse (converted to editor
        ' coordinates) is filled again with the hover brush.
        If ((hoverable AndAlso (editor.editorMode = editorMode.CONNECT) AndAlso (editor.hovering) AndAlso (Me.Contains(editor.PointToClient(Control.MousePosition))))) Then
            Dim pnt As Point = editor.PointToClient(New Point(Control.MousePosition.X, Control.MousePosition.Y))
            Dim size As Size = New Size(selectionPointSize, selectionPointSize)
            Dim selectionPointBounds As Rectangle
            For i As Integer = 0 To selectionPointList.Count - 1
                selectionPointBounds = New Rectangle(GetSelectionPoint(i), size)
                If selectionPointBounds.Contains(pnt) Then
                    e.Graphics.FillEllipse(hoverDrawingBrush, selectionPointBounds)
                End If
            Next
        End If

        If CType(editor, PEDGraphicEditorControl).showID Then
            ' The ID is measured so its right edge lines up with the component's left edge.
            Dim stringSize As SizeF = e.Graphics.MeasureString("" & ID, _idFont)
            Dim stringWidth As Integer = stringSize.Width
            e.Graphics.DrawString("" & ID, _idFont, _idBrush, x - stringWidth, y)
        End If

        If CType(editor, PEDGraphicEditorControl).showText Then
            ' The label position is worked out again only when marked dirty; the label is then
            ' drawn at the centre plus _textPositionDelta.
            If (_textDirty) Then calculateTextPosition(e)
            e.Graphics.DrawString("" & Text, _textFont, _textBrush, _
                center.X + _textPositionDelta.Width, _
                center.Y + _textPositionDelta.Height)
        End If
    End Sub
    ''' <summary>
    ''' Mirrors Paint for the print document: positions and the xp/yp offsets are multiplied by
    ''' scale and shifted by the offsets. Dot size, ps and the limit stroke length stay in unscaled
    ''' units, and the circle is inset by 5 with a 2-unit black line and a white fill.
    ''' </summary>
    Public Overrides Sub Print(ByVal doc As C1.C1PrintDocument.C1PrintDocument, ByVal scale As Double, Optional ByVal offsetX As Integer = 0, Optional ByVal offsetY As Integer = 0)
        Dim d As New C1.C1PrintDocument.LineDef(Color.Black, 2)
        doc.RenderDirectEllipse((X * scale) + 5 - offsetX, (Y * scale) + 5 - offsetY, (Width * scale) - 10, (Height * scale) - 10, d, Color.White)

        'Markenpunkte einzeichnen
        Dim center As Point = New Point(CInt((x + Width / 2) * scale) - offsetX, CInt((y + Height / 2) * scale) - offsetY)
        Dim xp As Integer = CInt(Width * scale / 8)
        Dim yp As Integer = CInt(Height * scale / 8)
        Dim ps As Integer = Me._markenPointSize / 2
        If marken > 0 Then
            If marken = 1 Then
                doc.RenderDirectEllipse(center.X - ps, center.Y - ps, _markenPointSize, _markenPointSize, d, Color.Black)
            ElseIf marken = 2 Then
                doc.RenderDirectEllipse(center.X - xp - ps, center.Y - ps, _markenPointSize, _markenPointSize, d, Color.Black)
                doc.RenderDirectEllipse(center.X + xp - ps, center.Y - ps, _markenPointSize, _markenPointSize, d, Color.Black)
            ElseIf marken = 3 Then
                doc.RenderDirectEllipse(center.X - ps, center.Y - yp - ps, _markenPointSize, _markenPointSize, d, Color.Black)
                doc.RenderDirectEllipse(center.X - xp - ps, center.Y + yp - ps, _markenPointSize, _markenPointSize, d, Color.Black)
                doc.RenderDirectEllipse(center.X + xp - ps, center.Y + yp - ps, _markenPointSize, _markenPointSize, d, Color.Black)
            ElseIf marken = 4 Then
                doc.RenderDirectEllipse(center.X - xp - ps, center.Y - yp - ps, _markenPointSize, _markenPointSize, d, Color.Black)
                doc.RenderDirectEllipse(center.X - xp - ps, center.Y + yp - ps, _markenPointSize, _markenPointSize, d, Color.Black)
                doc.RenderDirectEllipse(center.X + xp - ps, center.Y - yp - ps, _markenPointSize, _markenPointSize, d, Color.Black)
                doc.RenderDirectEllipse(center.X + xp - ps, center.Y + yp - ps, _markenPointSize, _markenPointSize, d, Color.Black)
            Else
                ' Large counts are centred by the print text call over a box as wide as the scaled
                ' component.
                doc.RenderDirectText(CInt(X * scale) - offsetX, center.Y - CInt(_markenFont.Height / 2), "" & marken, CInt(Width * scale), _markenFont, _markenColor, C1.C1PrintDocument.AlignHorzEnum.Center)
            End If
        End If

        'Stellenbeschraenkung einzeichnen
        If _limit > 0 AndAlso CType(editor, PEDGraphicEditorControl).showStellenLimit Then
            Dim lp1 As Point = New Point(CInt((Bounds.X + Bounds.Width) * scale) - xp - _limitStrokeSize - offsetX, CInt((Bounds.Y + Bounds.Height) * scale) - yp - _limitStrokeSize - offsetY)
            Dim lp2 As Point = New Point(CInt((Bounds.X + Bounds.Width) * scale) - xp - offsetX, CInt((Bounds.Y + Bounds.Height) * scale) - yp - offsetY)
            doc.RenderDirectLine(lp1.X, lp1.Y, lp2.X, lp2.Y, Color.Black, 2)
            ' The limit number is left-aligned 2 units right of the stroke end, in a 50-unit-wide
            ' box.
            doc.RenderDirectText(lp2.X + 2, CInt(lp2.Y - _limitFont.Height / 2), "" & _limit, 50, _limitFont, _limitColor, C1.C1PrintDocument.AlignHorzEnum.Left)
        End If

        If CType(editor, PEDGraphicEditorControl).showText Then
            doc.RenderDirectText(center.X + CInt(_textPositionDelta.Width * scale), center.Y + CInt(_textPositionDelta.Height * scale), "" & Text, 500, _textFont, _textColor, C1.C1PrintDocument.AlignHorzEnum.Left)
        End If
    End Sub
    ''' <summary>
    ''' Only the outline is drawn, moved by delta and with the same inset of 3 that Paint uses.
    ''' </summary>
    Public Overrides Sub PaintShadow(ByVal e As PaintEventArgs, ByVal delta As Size)
        If Not visible Then Exit Sub

        Dim col As Size = New Size(delta.Width, delta.Height)
        Dim colDelta As Size = col
        e.Graphics.DrawEllipse(shadowDrawingPen, x + 3 + colDelta.Width, y + 3 + colDelta.Height, Width - 6, Height - 6)
    End Sub

    ''' <summary>
    ''' Opens a borderless box inside the circle, inset by one eighth plus 5 px on each side: for
    ''' 50x50 it sits at (x+11, y+11) with size 28x28. The current count is selected so typing
    ''' replaces it, and textEditor keeps the box for the end or cancel call.
    ''' </summary>
    Public Overridable Sub MarkenEditorStart()
        Dim tb As New RichTextBox
        With tb
            Dim pointDist As Integer = bounds.Width / 8
            Dim pointHeight As Integer = bounds.Height / 8
            .font = _markenFont
            .ForeColor = _markenColor
            .BorderStyle = BorderStyle.None
            .ScrollBars = RichTextBoxScrollBars.None
            .WordWrap = False
            .Text = "" & marken
            .Location = New Point(bounds.X + pointDist + 5, bounds.Y + pointHeight + 5)
            .Size = New Size(bounds.Width - 2 * pointDist - 10, bounds.Height - 2 * pointHeight - 10)
        End With

        textEditor = tb
        editor.Controls.Add(tb)
        tb.SelectAll()
        tb.Focus()

        _editingMarken = True
    End Sub

    ''' <summary>
    ''' Drops the box without parsing, so Marken keeps its old value.
    ''' </summary>
    Public Overridable Sub MarkenEditorCancel()
        Dim tb As RichTextBox = CType(textEditor, RichTextBox)
        editor.Controls.Remove(tb)
        tb.Dispose()
    End Sub

    ''' <summary>
    ''' Text that is not an integer leaves the old count, because the exception is swallowed. The
    ''' sign is then dropped and the value capped first by MaxMarkenProStelle and then by _limit
    ''' when one is set. For example, "-12" with a maximum of 10 and a limit of 5 gives 12, then 10,
    ''' then 5.
    ''' </summary>
    Public Overridable Sub MarkenEditorEnd()
        Dim tb As RichTextBox = CType(textEditor, RichTextBox)

        editor.Controls.Remove(tb)
        Try
            Marken = Integer.Parse(tb.Text)
        Catch ex As Exception
        End Try
        tb.Dispose()
        If marken < 0 Then marken = -marken
        If marken > CType(Editor, PEDGraphicEditorControl).pedClient.Manager.MaxMarkenProStelle Then marken = CType(Editor, PEDGraphicEditorControl).pedClient.Manager.MaxMarkenProStelle
        If _limit > 0 AndAlso _marken > _limit Then _marken = _limit
        textEditor = Nothing
    End Sub

    ''' <summary>
    ''' Opens a small box over the limit label near the bottom-right corner: 30 px wide and one font
    ''' line plus 5 px tall, vertically centred on the stroke end.
    ''' </summary>
    Public Overridable Sub LimitEditorStart()
        Dim tb As New RichTextBox
        With tb
            Dim pointDist As Integer = bounds.Width / 8
            Dim pointHeight As Integer = bounds.Height / 8
            .font = _limitFont
            .ForeColor = _limitColor
            .BorderStyle = BorderStyle.None
            .ScrollBars = RichTextBoxScrollBars.None
            .WordWrap = False
            .Text = "" & _limit
            .Location = New Point((Bounds.X + Bounds.Width) - pointDist, (Bounds.Y + Bounds.Height) - pointHeight - _limitFont.Height / 2)
            .Size = New Size(30, _limitFont.Height + 5)
        End With

        textEditor = tb
        editor.Controls.Add(tb)
        tb.SelectAll()
        tb.Focus()

        _editingMarken = False
    End Sub

    ''' <summary>
    ''' Drops the box without parsing; the limit is unchanged.
    ''' </summary>
    Public Overridable Sub LimitEditorCancel()
        Dim tb As RichTextBox = CType(textEditor, RichTextBox)
        editor.Controls.Remove(tb)
        tb.Dispose()
    End Sub

    ''' <summary>
    ''' Parsing, sign removal and capping by MaxMarkenProStelle work as in MarkenEditorEnd. A
    ''' positive new limit below the current count also lowers Marken: with 7 Marken, a new limit of
    ''' 4 leaves 4. A limit of 0 leaves Marken as it is.
    ''' </summary>
    Public Overridable Sub LimitEditorEnd()
        Dim tb As RichTextBox = CType(textEditor, RichTextBox)

        editor.Controls.Remove(tb)
        Try
            _limit = Integer.Parse(tb.Text)
        Catch ex As Exception
        End Try
        tb.Dispose()
        If _limit < 0 Then _limit = -_limit
        If _limit > CType(Editor, PEDGraphicEditorControl).pedClient.Manager.MaxMarkenProStelle Then _limit = CType(Editor, PEDGraphicEditorControl).pedClient.Manager.MaxMarkenProStelle
        If _limit > 0 AndAlso _marken > _limit Then _marken = _limit
        textEditor = Nothing
    End Sub

    Public Overrides Sub EditorStart()
        ' In this class DoubleClickAction returns at once when editable is False, so a
        ' non-editable component opens no editor.
        If Not editable Then DoubleClickAction() : Exit Sub
        Dim p As Point = editor.PointToClient(New Point(Control.MousePosition.X, Control.MousePosition.Y))
        Dim pdiv As Integer = bounds.Width / 8
        Dim pdivh As Integer = bounds.Height / 8
        ' The hit region runs from the stroke start to the bottom-right corner of the bounds; for
        ' 50x50 at the origin it is the square from (36,36) that is 14 px wide. A click there
        ' edits the limit, and a click anywhere else edits Marken.
        Dim lp As Point = New Point((Bounds.X + Bounds.Width) - pdiv - _limitStrokeSize, _
                                    (Bounds.Y + Bounds.Height) - pdivh - _limitStrokeSize)

        Dim r As New Rectangle(lp.X, lp.Y, (Bounds.X + Bounds.Width) - lp.X, (Bounds.Y + Bounds.Height) - lp.Y)
        If r.Contains(p) Then LimitEditorStart() Else MarkenEditorStart()
        editing = True
    End Sub

    Public Overrides Sub EditorCancel()
        If _editingMarken Then
            MarkenEditorCancel()
        Else
            LimitEditorCancel()
        End If
        editing = False
        editor.Refresh()
    End Sub

    ''' <summary>
    ''' After the value is committed, RUN and VIEW modes have the manager evaluate
    ''' evalFeuerbereiteTransitionen again, since counts may have changed. Other modes only flag the
    ''' client as dirty.
    ''' </summary>
    Public Overrides Sub EditorEnd()
        If _editingMarken Then
            MarkenEditorEnd()
        Else
            LimitEditorEnd()
        End If
        editing = False
        If editor.EditorMode = EditorMode.RUN OrElse editor.editorMode = EditorMode.VIEW Then
            CType(Editor, PEDGraphicEditorControl).pedClient.Manager.evalFeuerbereiteTransitionen()
        Else
            CType(Editor, PEDGraphicEditorControl).pedClient.setDirty(True)
        End If
        editor.Refresh()
    End Sub

    Public Overrides Sub DoubleClickAction()
        If Not editable Then Exit Sub
        EditorStart()
    End Sub

    ''' <summary>
    ''' With newID, the copy keeps this id if testNewIDValidity accepts it and otherwise receives a
    ''' fresh one. Group members are cloned recursively with the copy as their parent, and
    ''' pointerToClone records the new object.
    ''' </summary>
    Public Overrides Function Clone(ByVal newID As Boolean) As GraphicComponent
        Dim ret As New PEDStellenComponent(editor)
        With ret
            If newID Then
                If CType(Editor, PEDGraphicEditorControl).testNewIDValidity(ret, Me.id) Then .ID = Me.id Else .ID = CType(Editor, PEDGraphicEditorControl).getNewIDFor(ret)
            Else
                .ID = Me.id
            End If
            .Text = Me.Text
            .TextPosition = Me.TextPosition
            .Marken = Me.Marken
            .Limit = Me.Limit
            .X = Me.X
            .Y = Me.Y
        End With
        Dim pcomp As GraphicComponent
        For i As Integer = 0 To groupMembers.Count - 1
            pcomp = CType(groupMembers(i), GraphicComponent).Clone(newID)
            pcomp.Parent = ret
            ret.Parts.Add(pcomp)
        Next
        pointerToClone = ret
        Return ret
    End Function

    ''' <summary>
    ''' Acts only on a "place" element. The x, y, value and limit attributes must be present and
    ''' numeric or Int32.Parse throws, while textposition is optional. Loaded values are not
    ''' clamped.
    ''' </summary>
    Public Overrides Sub loadXML(ByVal reader As XmlTextReader)
        If reader.Name.Equals("place") Then
            ID = reader.GetAttribute("id")
            x = System.Int32.Parse(reader.GetAttribute("x"))
            y = System.Int32.Parse(reader.GetAttribute("y"))
            marken = System.Int32.Parse(reader.GetAttribute("value"))
            Limit = System.Int32.Parse(reader.GetAttribute("limit"))
            Text = reader.GetAttribute("text")
            If Not reader.GetAttribute("textposition") Is Nothing Then
                TextPosition = CInt(reader.GetAttribute("textposition"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes every value as a string; TextPosition is stored as its integer value so the CInt in
    ''' loadXML reads it back.
    ''' </summary>
    Public Overrides Sub saveXML(ByVal writer As XmlTextWriter)
        writer.WriteStartElement("place")
        writer.WriteAttributeString("id", Me.ID)
        writer.WriteAttributeString("x", "" & x)
        writer.WriteAttributeString("y", "" & y)
        writer.WriteAttributeString("value", "" & marken)
        writer.WriteAttributeString("limit", "" & Limit)
        writer.WriteAttributeString("text", "" & Text)
        writer.WriteAttributeString("textposition", "" & CInt(TextPosition))
        writer.WriteEndElement()
    End Sub

End Class
