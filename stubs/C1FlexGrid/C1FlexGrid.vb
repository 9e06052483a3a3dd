' Stand-in for C1FlexGrid, ComponentOne's grid control for Windows Forms. The control draws a
' fixed header row (row 0) and the data rows below it itself, with an outline tree in one column
' and check boxes in Boolean columns. Cells are read and written through grid(row, col).
Imports System.ComponentModel

Namespace C1.Win.C1FlexGrid

    ''' <summary>
    ''' Keeps its columns, rows, tree settings and styles and turns them into pixels itself:
    ''' ShownRows lists the data rows now on screen, and painting, hit testing, Select and the
    ''' scroll bars all place a row by its index in that list times RowHeight. The two scroll bars
    ''' hold the scroll offsets in pixels. RowsChanged and OnResize resize their ranges, so changes
    ''' to rows, levels or column widths need RowsChanged before painting lines up again. Row 0 is
    ''' answered from the column captions, data rows through RowCollection and Row.
    ''' </summary>
    Public Delegate Sub RowColEventHandler(ByVal sender As Object, ByVal e As RowColEventArgs)

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Private _rows As RowCollection
        Private _cols As New ColumnCollection()
        Private _tree As GridTree
        Private _styles As New CellStyleCollection("")
        Private _columnInfo As String = ""
        Private _borderStyle As Util.BaseControls.BorderStyleEnum
        Private _rowSel As Integer = -1
        Private WithEvents _vBar As New VScrollBar()
        Private WithEvents _hBar As New HScrollBar()

        ' Raised after the user opens or closes a node with its button; Node.Expanded tells which.
        Public Event AfterCollapse As RowColEventHandler

        Public Sub New()
            _rows = New RowCollection(Me)
            _tree = New GridTree(Me)
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            _vBar.Visible = False
            _hBar.Visible = False
            Controls.Add(_vBar)
            Controls.Add(_hBar)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ' The stand-in neither edits, sorts nor drags; these keep what the designer sets.
        Public Property AllowEditing As Boolean
        Public Property AllowSorting As AllowSortingEnum
        Public Property AllowDragging As AllowDraggingEnum
        Public Property ShowSort As Boolean
        Public Property FocusRect As FocusRectEnum
        Public Property SelectionMode As SelectionModeEnum
        Public Property HighLight As HighLightEnum
        Public Property ExtendLastCol As Boolean

        Public Property BorderStyle() As Util.BaseControls.BorderStyleEnum
            Get
                Return _borderStyle
            End Get
            Set(ByVal value As Util.BaseControls.BorderStyleEnum)
                _borderStyle = value
                RowsChanged()
            End Set
        End Property

        Public ReadOnly Property Rows() As RowCollection
            Get
                Return _rows
            End Get
        End Property

        Public ReadOnly Property Cols() As ColumnCollection
            Get
                Return _cols
            End Get
        End Property

        Public ReadOnly Property Tree() As GridTree
            Get
                Return _tree
            End Get
        End Property

        Public Property Styles() As CellStyleCollection
            Get
                Return _styles
            End Get
            Set(ByVal value As CellStyleCollection)
                _styles = value
                Invalidate()
            End Set
        End Property

        ' "count,0,0,0,0,defaultWidth,Columns:0{Width:..;Caption:"..";DataType:..;TextAlign:..;}<Tab>1{...}"
        Public Property ColumnInfo() As String
            Get
                Return _columnInfo
            End Get
            Set(ByVal value As String)
                _columnInfo = value
                Dim head() As String = value.Split(","c)
                _cols.List.Clear()
                For c As Integer = 1 To CInt(head(0))
                    _cols.List.Add(New Column(Me, CInt(head(5))))
                Next
                Dim p As Integer = value.IndexOf("Columns:")
                If p < 0 Then
                    Return
                End If
                For Each part As String In value.Substring(p + 8).Split(ControlChars.Tab)
                    Dim name As String = Nothing
                    Dim items As Dictionary(Of String, String) = ParseBlock(part, name)
                    If items Is Nothing Then
                        Continue For
                    End If
                    Dim col As Column = _cols(CInt(name))
                    ' Only Width, Caption, DataType and TextAlign are taken from each block here,
                    ' and any other key is dropped; C1FlexGrid's ColumnInfo also restores the
                    ' other column settings the string carries.
                    If items.ContainsKey("Width") Then col.Width = CInt(items("Width"))
                    If items.ContainsKey("Caption") Then col.Caption = items("Caption")
                    If items.ContainsKey("DataType") Then col.DataType = Type.GetType(items("DataType"))
                    If items.ContainsKey("TextAlign") Then
                        Dim a As String = items("TextAlign")
                        If a.StartsWith("Center") Then
                            col.Align = TextFormatFlags.HorizontalCenter
                        ElseIf a.StartsWith("Right") Then
                            col.Align = TextFormatFlags.Right
                        End If
                    End If
                Next
                RowsChanged()
            End Set
        End Property

        ' "Name{Key:Value;Key:"Value";}" gives Name and the pairs; Nothing for a part without braces.
        Friend Shared Function ParseBlock(ByVal part As String, ByRef name As String) As Dictionary(Of String, String)
            Dim open As Integer = part.IndexOf("{"c)
            If open < 0 Then
                Return Nothing
            End If
            name = part.Substring(0, open)
            Dim items As New Dictionary(Of String, String)
            For Each item As String In part.Substring(open + 1).TrimEnd("}"c).Split(";"c)
                Dim k As Integer = item.IndexOf(":"c)
                If k > 0 Then
                    items(item.Substring(0, k)) = item.Substring(k + 1).Trim(""""c)
                End If
            Next
            Return items
        End Function

        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                ' The header row holds the column captions.
                If row = 0 Then Return _cols(col).Caption
                Return _rows(row).GetData(col)
            End Get
            Set(ByVal value As Object)
                _rows(row).SetData(col, value)
                Invalidate()
            End Set
        End Property

        ' The selected row: set by a click on a data row or by Select.
        Public ReadOnly Property RowSel() As Integer
            Get
                Return _rowSel
            End Get
        End Property

        ''' <summary>
        ''' The col argument is ignored in this stub, which only sets RowSel and scrolls;
        ''' C1FlexGrid's Select also makes col the current column.
        ''' </summary>
        Public Overloads Sub [Select](ByVal row As Integer, ByVal col As Integer, Optional ByVal show As Boolean = True)
            _rowSel = row
            Dim k As Integer = ShownRows().IndexOf(row)
            If show AndAlso k >= 0 Then
                Dim view As Integer = ViewRect().Height - RowHeight
                If k * RowHeight < _vBar.Value Then
                    ScrollTo(_vBar, k * RowHeight)
                ElseIf (k + 1) * RowHeight > _vBar.Value + view Then
                    ScrollTo(_vBar, (k + 1) * RowHeight - view)
                End If
            End If
            Invalidate()
        End Sub

        ' Row and column under the mouse pointer, -1 outside the cells; row 0 is the header.
        Public ReadOnly Property MouseRow() As Integer
            Get
                Return HitRow(PointToClient(Control.MousePosition))
            End Get
        End Property

        Public ReadOnly Property MouseCol() As Integer
            Get
                Return HitCol(PointToClient(Control.MousePosition))
            End Get
        End Property

        ' Both offsets count down from 0 as the content scrolls right and down.
        Public Property ScrollPosition() As Point
            Get
                Return New Point(-_hBar.Value, -_vBar.Value)
            End Get
            Set(ByVal value As Point)
                UpdateScrollBars()
                ScrollTo(_hBar, -value.X)
                ScrollTo(_vBar, -value.Y)
            End Set
        End Property

        Friend ReadOnly Property RowHeight() As Integer
            Get
                Return Math.Max(Font.Height + 4, 18)
            End Get
        End Property

        ' Called when rows come, go, open, close or change level, and when column widths change.
        Friend Sub RowsChanged()
            If _rowSel >= _rows.Count Then
                _rowSel = _rows.Count - 1
            End If
            UpdateScrollBars()
            Invalidate()
        End Sub

        ' Data rows on screen, top to bottom: rows under a closed node and hidden rows are left out.
        Private Function ShownRows() As List(Of Integer)
            Dim list As New List(Of Integer)
            Dim closedLevel As Integer = -1
            For i As Integer = 1 To _rows.Count - 1
                Dim r As Row = _rows(i)
                If closedLevel >= 0 AndAlso Not (r.IsNode AndAlso r.Node.Level <= closedLevel) Then
                    Continue For
                End If
                closedLevel = -1
                If r.Visible Then
                    list.Add(i)
                    If r.IsNode AndAlso Not r.Node.Expanded Then
                        closedLevel = r.Node.Level
                    End If
                End If
            Next
            Return list
        End Function

        Private Function HasChildren(ByVal i As Integer) As Boolean
            If i + 1 >= _rows.Count Then
                Return False
            End If
            Dim nxt As Row = _rows(i + 1)
            Return Not nxt.IsNode OrElse nxt.Node.Level > _rows(i).Node.Level
        End Function

        Private ReadOnly Property Border() As Integer
            Get
                Return If(_borderStyle = Util.BaseControls.BorderStyleEnum.None, 0, 1)
            End Get
        End Property

        ' The area the cells are drawn in: inside the border, left of and above the scroll bars.
        Private Function ViewRect() As Rectangle
            Dim w As Integer = ClientSize.Width - 2 * Border - If(_vBar.Visible, _vBar.Width, 0)
            Dim h As Integer = ClientSize.Height - 2 * Border - If(_hBar.Visible, _hBar.Height, 0)
            Return New Rectangle(Border, Border, w, h)
        End Function

        Private Sub UpdateScrollBars()
            Dim dataH As Integer = ShownRows().Count * RowHeight
            Dim contentW As Integer = 0
            For c As Integer = 0 To _cols.Count - 1
                contentW += _cols(c).Width
            Next
            Dim w As Integer = ClientSize.Width - 2 * Border
            Dim h As Integer = ClientSize.Height - 2 * Border
            Dim needV As Boolean = RowHeight + dataH > h
            Dim needH As Boolean = contentW > w - If(needV, _vBar.Width, 0)
            If needH AndAlso Not needV Then
                needV = RowHeight + dataH > h - _hBar.Height
            End If
            If needV Then w -= _vBar.Width
            If needH Then h -= _hBar.Height
            _vBar.SetBounds(Border + w, Border, _vBar.Width, Math.Max(h, 0))
            _hBar.SetBounds(Border, Border + h, Math.Max(w, 0), _hBar.Height)
            SetBar(_vBar, needV, dataH, h - RowHeight)
            SetBar(_hBar, needH, contentW, w)
        End Sub

        Private Sub SetBar(ByVal bar As ScrollBar, ByVal show As Boolean, ByVal total As Integer, ByVal view As Integer)
            bar.Maximum = Math.Max(0, total - 1)
            bar.LargeChange = Math.Max(1, view)
            bar.SmallChange = RowHeight
            ScrollTo(bar, bar.Value)
            bar.Visible = show
        End Sub

        Private Shared Sub ScrollTo(ByVal bar As ScrollBar, ByVal value As Integer)
            bar.Value = Math.Max(0, Math.Min(value, bar.Maximum - bar.LargeChange + 1))
        End Sub

        Private Sub Bar_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _vBar.ValueChanged, _hBar.ValueChanged
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            UpdateScrollBars()
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            ScrollTo(_vBar, _vBar.Value - e.Delta \ 120 * 3 * RowHeight)
            MyBase.OnMouseWheel(e)
        End Sub

        Private Function HitRow(ByVal pt As Point) As Integer
            Dim v As Rectangle = ViewRect()
            If Not v.Contains(pt) Then
                Return -1
            End If
            If pt.Y < v.Y + RowHeight Then
                Return 0
            End If
            Dim k As Integer = (pt.Y - v.Y - RowHeight + _vBar.Value) \ RowHeight
            Dim shown As List(Of Integer) = ShownRows()
            Return If(k < shown.Count, shown(k), -1)
        End Function

        Private Function HitCol(ByVal pt As Point) As Integer
            Dim v As Rectangle = ViewRect()
            If Not v.Contains(pt) Then
                Return -1
            End If
            For c As Integer = 0 To _cols.Count - 1
                If pt.X < ColLeft(c) + _cols(c).Width OrElse (c = _cols.Count - 1 AndAlso ExtendLastCol) Then
                    Return c
                End If
            Next
            Return -1
        End Function

        Private Function ColLeft(ByVal col As Integer) As Integer
            Dim x As Integer = Border - _hBar.Value
            For c As Integer = 0 To col - 1
                x += _cols(c).Width
            Next
            Return x
        End Function

        ' After the MouseDown handlers: a left click on a node's button opens or closes it; elsewhere
        ' on a data row it selects the row.
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Dim i As Integer = HitRow(e.Location)
            Dim c As Integer = HitCol(e.Location)
            If e.Button = MouseButtons.Left AndAlso i >= 1 Then
                Dim r As Row = _rows(i)
                Dim x As Integer = ColLeft(c) + r.Node.Level * _tree.Indent
                If c = _tree.Column AndAlso r.IsNode AndAlso HasChildren(i) AndAlso e.X >= x AndAlso e.X < x + 12 Then
                    r.Node.Expanded = Not r.Node.Expanded
                    RaiseEvent AfterCollapse(Me, New RowColEventArgs(i, c))
                Else
                    _rowSel = i
                    Invalidate()
                End If
            End If
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            If Border > 0 Then
                ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            End If
            Dim v As Rectangle = ViewRect()
            g.SetClip(v)
            Dim shown As List(Of Integer) = ShownRows()
            For k As Integer = 0 To shown.Count - 1
                Dim y As Integer = v.Y + (k + 1) * RowHeight - _vBar.Value
                If y >= v.Bottom Then
                    Exit For
                End If
                If y > v.Y Then
                    DrawRow(g, shown(k), y, v)
                End If
            Next
            DrawRow(g, 0, v.Y, v)
            g.ResetClip()
            MyBase.OnPaint(e)
        End Sub

        Private Sub DrawRow(ByVal g As Graphics, ByVal i As Integer, ByVal y As Integer, ByVal v As Rectangle)
            For c As Integer = 0 To _cols.Count - 1
                Dim x As Integer = ColLeft(c)
                Dim w As Integer = _cols(c).Width
                If c = _cols.Count - 1 AndAlso ExtendLastCol Then
                    w = Math.Max(w, v.Right - x)
                End If
                DrawCell(g, i, c, New Rectangle(x, y, w, RowHeight))
            Next
        End Sub

        Private Sub DrawCell(ByVal g As Graphics, ByVal i As Integer, ByVal c As Integer, ByVal rc As Rectangle)
            Dim col As Column = _cols(c)
            Dim r As Row = Nothing
            Dim st As CellStyle = _styles.Normal
            Dim back As Color = BackColor
            Dim fore As Color = ForeColor
            If i = 0 Then
                st = _styles.Fixed
                back = SystemColors.Control
                fore = SystemColors.ControlText
            Else
                r = _rows(i)
                ' Only HighLightEnum.Always draws the selection in this stub; in C1FlexGrid,
                ' WithFocus also highlights it while the grid has focus, but here it gives no
                ' highlight at all.
                If HighLight = HighLightEnum.Always AndAlso (i = _rowSel OrElse r.Selected) Then
                    st = _styles.Highlight
                    back = SystemColors.Highlight
                    fore = SystemColors.HighlightText
                ElseIf r.Style IsNot Nothing Then
                    st = r.Style
                End If
            End If
            If Not st.BackColor.IsEmpty Then back = st.BackColor
            If Not st.ForeColor.IsEmpty Then fore = st.ForeColor

            Using b As New SolidBrush(back)
                g.FillRectangle(b, rc)
            End Using
            Using p As New Pen(If(i = 0, SystemColors.ControlDark, SystemColors.ControlLight))
                g.DrawLine(p, rc.Right - 1, rc.Top, rc.Right - 1, rc.Bottom - 1)
                g.DrawLine(p, rc.Left, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1)
            End Using

            If i = 0 Then
                DrawText(g, col.Caption, rc, fore, TextFormatFlags.HorizontalCenter)
                Return
            End If
            Dim value As Object = r.GetData(c)
            If col.DataType Is GetType(Boolean) Then
                Dim checked As Boolean
                Boolean.TryParse(CStr(value), checked)
                ControlPaint.DrawCheckBox(g, rc.X + (rc.Width - 13) \ 2, rc.Y + (rc.Height - 13) \ 2, 13, 13,
                                          If(checked, ButtonState.Checked, ButtonState.Normal))
                Return
            End If
            If c = _tree.Column AndAlso r.IsNode Then
                Dim x As Integer = rc.X + r.Node.Level * _tree.Indent
                If HasChildren(i) Then
                    Dim box As New Rectangle(x + 2, rc.Y + (rc.Height - 9) \ 2, 8, 8)
                    g.FillRectangle(SystemBrushes.Window, box)
                    g.DrawRectangle(SystemPens.ControlDark, box)
                    g.DrawLine(SystemPens.ControlText, box.X + 2, box.Y + 4, box.Right - 2, box.Y + 4)
                    If Not r.Node.Expanded Then
                        g.DrawLine(SystemPens.ControlText, box.X + 4, box.Y + 2, box.X + 4, box.Bottom - 2)
                    End If
                End If
                x += 12
                If r.Node.Image IsNot Nothing Then
                    g.DrawImage(r.Node.Image, x, rc.Y + (rc.Height - 16) \ 2, 16, 16)
                    x += 18
                End If
                rc = New Rectangle(x, rc.Y, Math.Max(rc.Right - x, 0), rc.Height)
            End If
            DrawText(g, CStr(value), rc, fore, col.Align)
        End Sub

        Private Sub DrawText(ByVal g As Graphics, ByVal text As String, ByVal rc As Rectangle, ByVal fore As Color, ByVal align As TextFormatFlags)
            TextRenderer.DrawText(g, text, Font, Rectangle.Inflate(rc, -2, 0), fore, align Or TextFormatFlags.VerticalCenter Or
                                  TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
        End Sub

    End Class

End Namespace
