' Implements a text label for the graphic editor that sizes itself around its text, draws a dotted
' frame and eight selection handles, and edits its text in place. EditorStart places a RichTextBox
' over the label and sets Editing, which makes Paint skip the label. While typing, the TextChanged
' handler grows both the box and the label. EditorEnd copies the text back, resizes, disposes the
' box and marks the client dirty, while EditorCancel just discards the box. saveXML and loadXML
' store text and bounds as attributes of a "text" element, and Print renders the text scaled and
' offset.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Xml
Imports C1.C1PrintDocument


Public Class PEDBeschriftungsComponent
    Inherits GraphicComponent

#Region "Constructor"

    ''' <summary>
    ''' The default height of font height plus 15 is the same minimum that Paint and
    ''' getRTBoxPreferredSize enforce, so a new label already has its smallest allowed height.
    ''' </summary>
    Public Sub New(ByVal ed As GraphicEditorControl)
        MyBase.New(ed)

        isGroup = False
        Editable = True
        Connectable = False
        Hoverable = False

        _textFont = New Font("Arial", 10, FontStyle.Regular)
        _textColor = Color.Black
        _textBrush = New SolidBrush(_textColor)

        drawingPen.Width = 1
        drawingPen.DashStyle = DashStyle.Dot

        Me.Bounds = New Rectangle(0, 0, 50, _textFont.Height + 15)
    End Sub

#End Region

#Region "Geometry"

    ''' <summary>
    ''' Rebuilds the eight handle positions from Bounds, in the order top row left to right, middle
    ''' left, middle right, bottom row left to right. Each right or bottom handle is inset by
    ''' SelectionPointSize so every handle lies inside the bounds; for example, with X 0, Width 50
    ''' and a handle size of 6, the centre handles sit at X 22.
    ''' </summary>
    Overrides Sub geometryChange()

        SelectionPointList.Clear()

        ' Upper left
        Me.SelectionPointList.Add(New Point(Me.Bounds.X, Me.Bounds.Y))

        ' Upper center
        Me.SelectionPointList.Add(New Point(Me.Bounds.X + _
        (Me.Bounds.Width - SelectionPointSize) / 2, Me.Bounds.Y))

        ' Upper right
        Me.SelectionPointList.Add(New Point(Me.Bounds.X + _
        Me.Bounds.Width - SelectionPointSize, Me.Bounds.Y))

        ' Middle left
        Me.SelectionPointList.Add(New Point(Me.Bounds.X, Me.Bounds.Y + _
        (Me.Bounds.Height - SelectionPointSize) / 2))

        ' Middle right
        Me.SelectionPointList.Add(New Point(Me.Bounds.X + Me.Bounds.Width _
        - SelectionPointSize, Me.Bounds.Y + _
        (Me.Bounds.Height - SelectionPointSize) / 2))

        ' Lower left
        Me.SelectionPointList.Add(New Point(Me.Bounds.X, _
        Me.Bounds.Y + Me.Bounds.Height - SelectionPointSize))

        ' Lower center
        Me.SelectionPointList.Add(New Point(Me.Bounds.X _
        + (Me.Bounds.Width - SelectionPointSize) / 2, _
        Me.Bounds.Y + Me.Bounds.Height - SelectionPointSize))

        ' Lower right
        Me.SelectionPointList.Add(New Point(Me.Bounds.X _
        + Me.Bounds.Width - SelectionPointSize, Me.Bounds.Y _
        + Me.Bounds.Height - SelectionPointSize))
    End Sub

#End Region

#Region "Paint"

    ''' <summary>
    ''' Nothing is drawn while Editing is set, because the RichTextBox shows the text during that
    ''' time.
    ''' </summary>
    Overrides Sub Paint(ByVal e As PaintEventArgs)

        Dim w, h As Integer

        If (Me.Visible = False) Then
            Return
        End If

        If Me.Editing = False Then

            If Me._textDirty = True Then
                Dim textSize As SizeF
                ' Prefixing "" makes a Nothing text measure as an empty string instead of passing
                ' Nothing to MeasureString.
                textSize = e.Graphics.MeasureString("" + Me.Text, Me._textFont)

                ' Adds 10 pixels of padding, 5 on each side, to match the 5-pixel text offset
                ' below, then clamps to at least 30 wide and font height plus 15 high. For
                ' example, a measured 42.6 by 16.2 becomes 53 by 26, and with a font height of 16
                ' the height is raised to 31.
                w = CType(textSize.Width, Integer) + 10
                h = CType(textSize.Height, Integer) + 10

                If w < 30 Then
                    w = 30
                End If
                If h < (_textFont.Height + 15) Then
                    h = (_textFont.Height + 15)
                End If

                Me.Size = New Size(w, h)
            End If


            ' The dotted frame, inset 3 pixels on each side, only appears in selection or edit
            ' mode, so in other modes the label shows as bare text.
            If ((Me.Editor.EditorMode = EditorMode.SELECTION) _
                OrElse (Me.Editor.EditorMode = EditorMode.EDIT)) Then

                e.Graphics.DrawRectangle(Me.drawingPen, Me.X + 3, _
                Me.Y + 3, Me.Width - 6, Me.Height - 6)
            End If

            e.Graphics.DrawString(Me.Text, Me._textFont, _
                        Me._textBrush, Me.Bounds.X + 5, _
                        Me.Bounds.Y + 5)

            If Me.Selected Then

                ' Upper left
                e.Graphics.FillEllipse(Me.selectionDrawingBrush, _
                Me.GetSelectionPoint(SelectionPoint.TopLeft).X, _
                Me.GetSelectionPoint(SelectionPoint.TopLeft).Y, _
                Me.SelectionPointSize, Me.SelectionPointSize)

                ' Upper center
                e.Graphics.FillEllipse(Me.selectionDrawingBrush, _
                Me.GetSelectionPoint(SelectionPoint.TopCenter).X, _
                Me.GetSelectionPoint(SelectionPoint.TopCenter).Y, _
                Me.SelectionPointSize, Me.SelectionPointSize)

                ' Upper right
                e.Graphics.FillEllipse(Me.selectionDrawingBrush, _
                Me.GetSelectionPoint(SelectionPoint.TopRight).X, _
                Me.GetSelectionPoint(SelectionPoint.TopRight).Y, _
                Me.SelectionPointSize, Me.SelectionPointSize)

                ' Middle left
                e.Graphics.FillEllipse(Me.selectionDrawingBrush, _
                Me.GetSelectionPoint(SelectionPoint.MiddleLeft).X, _
                Me.GetSelectionPoint(SelectionPoint.MiddleRight).Y, _
                Me.SelectionPointSize, Me.SelectionPointSize)

                ' Middle right
                e.Graphics.FillEllipse(Me.selectionDrawingBrush, _
                Me.GetSelectionPoint(SelectionPoint.MiddleRight).X, _
                Me.GetSelectionPoint(SelectionPoint.MiddleRight).Y, _
                Me.SelectionPointSize, Me.SelectionPointSize)

                ' Lower left
                e.Graphics.FillEllipse(Me.selectionDrawingBrush, _
                Me.GetSelectionPoint(SelectionPoint.BottomLeft).X, _
                Me.GetSelectionPoint(SelectionPoint.BottomLeft).Y, _
                Me.SelectionPointSize, Me.SelectionPointSize)

                ' Lower center
                e.Graphics.FillEllipse(Me.selectionDrawingBrush, _
                Me.GetSelectionPoint(SelectionPoint.BottomCenter).X, _
                Me.GetSelectionPoint(SelectionPoint.BottomCenter).Y, _
                Me.SelectionPointSize, Me.SelectionPointSize)

                ' Lower right
                e.Graphics.FillEllipse(Me.selectionDrawingBrush, _
                Me.GetSelectionPoint(SelectionPoint.BottomRight).X, _
                Me.GetSelectionPoint(SelectionPoint.BottomRight).Y, _
                Me.SelectionPointSize, Me.SelectionPointSize)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws the same inset frame as Paint, shifted by delta, so a dragged label shows its future
    ''' position; unlike Paint, it ignores Editing.
    ''' </summary>
    Public Overrides Sub PaintShadow(ByVal e As PaintEventArgs, _
  ByVal delta As Size)

        If (Me.Visible = False) Then
            Return
        End If


        e.Graphics.DrawRectangle(Me.shadowDrawingPen, Me.X + 3 _
        + delta.Width, Me.Y + 3 + delta.Height, Me.Width - 6, _
        Me.Height - 6)

    End Sub

    ''' <summary>
    ''' Position and width are scaled first and the offsets are subtracted afterwards, so offsetX
    ''' and offsetY are in the print document's units, not editor pixels.
    ''' </summary>
    Public Overrides Sub Print(ByVal doc As C1PrintDocument, ByVal scale As Double, Optional ByVal offsetX As Integer = 0, Optional ByVal offsetY As Integer = 0)

        Dim myPen As New LineDef(Color.Black, 2)
        doc.RenderDirectText(Me.X * scale - offsetX, Me.Y * scale - offsetY, _
        Me.Text, Me.Width * scale, Me._textFont, Me._textColor)

    End Sub

#End Region

#Region "TextEditor"

    ''' <summary>
    ''' Declared WithEvents so that assigning a box here hooks the TextChanged handler below, and
    ''' clearing it unhooks the handler.
    ''' </summary>
    Protected WithEvents _rtfTextEditor As RichTextBox

    ''' <summary>
    ''' A RichTextBox value goes to _rtfTextEditor and any other value, Nothing included, goes to
    ''' the base _textEditor. This is why the editing methods clear _rtfTextEditor separately after
    ''' setting this property to Nothing.
    ''' </summary>
    Public Overrides Property TextEditor() As Object
        Get
            If Me._rtfTextEditor IsNot Nothing Then
                Return Me._rtfTextEditor
            End If
            Return Me._textEditor
        End Get
        Set(ByVal Value As Object)
            If TypeOf Value Is RichTextBox Then
                Me._rtfTextEditor = DirectCast(Value, RichTextBox)
            Else
                Me._textEditor = Value
            End If
        End Set
    End Property

#End Region

#Region "Methoden"


    ''' <summary>
    ''' Width is the largest left X of any character plus a 50-pixel margin, which also covers the
    ''' width of the last character. Height is the line count times font height plus 15. Both are
    ''' snapped to the grid, then clamped to the same minimums Paint uses. For example, a maximum X
    ''' of 120 with 2 lines and font height 16 gives 170 by 47 before snapping. Empty text gives 50
    ''' by 15, whose height is then raised to the minimum.
    ''' </summary>
    Function getRTBoxPreferredSize(ByVal rtb As RichTextBox) As Size


        Dim gg As New Point

        Dim iXindex As Integer

        Dim i1 As Integer, i2 As Integer, _
                  iopf As Integer, prefSize As New Size(0, 0)

        i1 = 0 : i2 = 0

        ' Moves the caret to the start, which is why the TextChanged handler saves and restores
        ' SelectionStart around this call.
        rtb.Select(0, 0)
        Dim p1 As New Point

        iXindex = rtb.TextLength - 1

        For iopf = 0 To iXindex

            p1 = CType(rtb.GetPositionFromCharIndex(iopf), Point)

            If p1.X > i1 Then
                i1 = p1.X
            End If

        Next
        prefSize.Width = (i1 + 50)
        prefSize.Height = (rtb.Lines.Length * _textFont.Height + 15)


        gg = New Point(prefSize.Width, prefSize.Height)
        gg = Editor.adjustToGrid(gg)
        prefSize.Width = gg.X
        prefSize.Height = gg.Y

        If prefSize.Width < 30 Then
            prefSize.Width = 30
        End If

        If prefSize.Height < (_textFont.Height + 15) Then
            prefSize.Height = (_textFont.Height + 15)
        End If

        Return prefSize

    End Function


#Region "Text"


#Region "Get/Set-Methoden"

    ''' <summary>
    ''' The setter refreshes the editor, so loadXML, Clone and EditorEnd all cause a redraw when
    ''' they assign the text.
    ''' </summary>
    Public Overrides Property Text() As String

        Get
            Return MyBase.Text
        End Get

        Set(ByVal Value As String)
            MyBase.Text = Value
            Editor.Refresh()
        End Set
    End Property

#End Region

#End Region

#Region "Editor"


    ''' <summary>
    ''' For a non-editable label, DoubleClickAction only calls back here when Editable is true, so
    ''' the fallback does nothing visible.
    ''' </summary>
    Public Overrides Sub EditorStart()

        ' Check if text element is editable, if not ...
        If Me.Editable = False Then
            Me.DoubleClickAction()
            Return
        End If

        Dim tb As New RichTextBox()

        With tb
            .Font = _textFont
            .ForeColor = _textColor
            .BorderStyle = BorderStyle.None
            .ScrollBars = RichTextBoxScrollBars.None
            ' With no scroll bars and no wrapping, the box cannot show overflow, so it depends on
            ' the TextChanged handler to grow as text is typed.
            .WordWrap = False

            ' The text is filled in before the box is assigned to the WithEvents field, so this
            ' initial fill does not trigger the resizing handler.
            .Text = Me.Text

            .Location = New Point(Me.Bounds.X + 7, _
              Me.Bounds.Y + 5)

            .Size = New Size(Me.Bounds.Width - 10, _
              Me.Bounds.Height - 10)
        End With


        Me.TextEditor = tb

        Editor.Controls.Add(tb)
        tb.Focus()

        Me.Editing = True


        Editor.Refresh()
    End Sub

    ''' <summary>
    ''' Expects a RichTextBox in TextEditor, so it may only run while editing. The label keeps the
    ''' Text and Size it had before editing.
    ''' </summary>
    Public Overrides Sub EditorCancel()
        ' Remove text editing control
        Dim tb As RichTextBox = DirectCast(Me.TextEditor, RichTextBox)
        Editor.Controls.Remove(tb)
        Me.TextEditor = Nothing
        Me._rtfTextEditor = Nothing
        tb.Dispose()
        Me.Editing = False

        Editor.Refresh()
    End Sub

    Public Overrides Sub EditorEnd()
        ' Remove text editing control
        Dim TextBox As RichTextBox = DirectCast(Me.TextEditor, RichTextBox)
        Dim sizeNeu As Size

        ' The size is measured while the box still holds the typed text and before it is removed
        ' and disposed.
        sizeNeu = Me.getRTBoxPreferredSize(TextBox)

        Me.Size = sizeNeu

        Editor.Controls.Remove(TextBox)

        Me.Text = TextBox.Text

        Me.TextEditor = Nothing
        Me._rtfTextEditor = Nothing
        TextBox.Dispose()
        Me.Editing = False
        ' The cast requires the editor to be a PEDGraphicEditorControl.
        DirectCast(Editor, PEDGraphicEditorControl).pedClient.setDirty(True)
        Editor.Refresh()
    End Sub

    Public Overrides Sub DoubleClickAction()

        ' Check if the text element is editable
        If Me.Editable = True Then
            Me.EditorStart()
        Else
        End If

    End Sub

#End Region

    ''' <summary>
    ''' With newID set, the clone keeps the source ID if testNewIDValidity accepts it and otherwise
    ''' gets a fresh ID. Group members are cloned recursively with the same flag, parented to the
    ''' new label and added to its Parts. pointerToClone records the result on the source.
    ''' </summary>
    Public Overrides Function Clone(ByVal newID As Boolean) As GraphicComponent
        Dim newComponent As New PEDBeschriftungsComponent(Me.Editor)

        With newComponent
            If newID Then
                If DirectCast(Me.Editor, PEDGraphicEditorControl). _
                  testNewIDValidity(newComponent, Me.ID) Then
                    .ID = Me.ID
                Else
                    .ID = DirectCast(Me.Editor, PEDGraphicEditorControl). _
                        getNewIDFor(newComponent)
                End If

            Else
                .ID = Me.ID
            End If

            .Text = Me.Text
            .X = Me.X
            .Y = Me.Y
            .Width = Me.Width
            .Height = Me.Height
        End With

        Dim c As GraphicComponent

        For i As Integer = 0 To Me.groupMembers.Count - 1
            c = DirectCast(Me.groupMembers(i), GraphicComponent).Clone(newID)
            c.Parent = newComponent
            newComponent.Parts.Add(c)
        Next

        Me.pointerToClone = newComponent

        Return newComponent
    End Function

#Region "TextChanged"

    Private Sub _rtfTextEditor_TextChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles _rtfTextEditor.TextChanged


        Dim i1 As Integer

        ' The caret position is saved because getRTBoxPreferredSize resets the selection to the
        ' start.
        i1 = _rtfTextEditor.SelectionStart


        Dim frst As Size

        frst = getRTBoxPreferredSize(_rtfTextEditor)


        ' The box stays 10 pixels shorter and 15 pixels narrower than the label, so the label's
        ' dotted frame remains visible around it.
        _rtfTextEditor.Height = frst.Height - 10


        _rtfTextEditor.Width = frst.Width - 15


        Me.Size = frst

        _rtfTextEditor.SelectionStart = i1


        Me.Editor.Refresh()

    End Sub

#End Region

#End Region

#Region "Datei-Methoden"

#Region "Load"

    ''' <summary>
    ''' Only a "text" element is read, and other elements are ignored. A missing numeric attribute
    ''' makes Integer.Parse throw. Text is assigned last, so the refresh it triggers happens with
    ''' the bounds already set.
    ''' </summary>
    Public Overrides Sub loadXML(ByVal reader As XmlTextReader)

        If reader.Name.Equals("text") Then
            Me.ID = reader.GetAttribute("id")
            Me.X = Integer.Parse(reader.GetAttribute("x"))
            Me.Y = Integer.Parse(reader.GetAttribute("y"))
            Me.Width = Integer.Parse(reader.GetAttribute("width"))
            Me.Height = Integer.Parse(reader.GetAttribute("height"))

            Me.Text = reader.GetAttribute("text")
        End If

    End Sub

#End Region

#Region "Save"

    ''' <summary>
    ''' Writes exactly the attribute names loadXML reads, converting each number to a string by
    ''' concatenation.
    ''' </summary>
    Public Overrides Sub saveXML(ByVal writer As XmlTextWriter)

        writer.WriteStartElement("text")

        '** ID **
        writer.WriteAttributeString("id", Me.ID)

        '** X-Position **
        writer.WriteAttributeString("x", "" & Me.X)

        '** Y-Position **
        writer.WriteAttributeString("y", "" & Me.Y)

        '** Width **
        writer.WriteAttributeString("width", "" & Width)

        '** Height **
        writer.WriteAttributeString("height", "" & Height)

        '** Text-String **
        writer.WriteAttributeString("text", "" + Text)

        writer.WriteEndElement()

    End Sub

#End Region

#End Region


End Class
