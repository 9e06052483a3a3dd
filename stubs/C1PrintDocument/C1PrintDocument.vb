' Stands in for ComponentOne's C1PrintDocument: records what the program renders, page by page,
' and plays the pages back onto a System.Drawing.Printing page when printed or previewed.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Linq

Namespace C1.C1PrintDocument

    Public Enum UnitTypeEnum
        Display
        Twips
    End Enum

    Public Enum AlignHorzEnum
        Left
        Center
    End Enum

    Public Class LineDef
        Public Color As Color
        Public Width As Double

        Public Sub New(ByVal color As Color, ByVal width As Double)
            Me.Color = color
            Me.Width = width
        End Sub
    End Class

    ''' <summary>
    ''' One thing rendered on a page, in the numbers the program gave, measured from the top left
    ''' corner of the body area (inside the margins).
    ''' </summary>
    Public Class RenderedItem
        ''' <summary>Line, Rectangle, Ellipse, Polygon or Text.</summary>
        Public Kind As String
        ''' <summary>For text: left, top and the width it wraps in; height 0 means as high as it needs.</summary>
        Public Bounds As RectangleF
        Public Points As PointF()
        ''' <summary>The outline; for text, its colour.</summary>
        Public Line As LineDef
        Public FillColor As Color = Color.Transparent
        Public Text As String
        Public Font As Font
        Public Align As AlignHorzEnum

        Public Sub New(ByVal kind As String, ByVal bounds As RectangleF, ByVal line As LineDef)
            Me.Kind = kind
            Me.Bounds = bounds
            Me.Line = line
        End Sub

        Friend Sub Draw(ByVal g As Graphics)
            Using pen As New Pen(Line.Color, CSng(Line.Width)), fill As New SolidBrush(FillColor)
                Select Case Kind
                    Case "Line"
                        g.DrawLine(pen, Points(0), Points(1))
                    Case "Rectangle"
                        g.FillRectangle(fill, Bounds)
                        g.DrawRectangle(pen, Bounds.X, Bounds.Y, Bounds.Width, Bounds.Height)
                    Case "Ellipse"
                        g.FillEllipse(fill, Bounds)
                        g.DrawEllipse(pen, Bounds)
                    Case "Polygon"
                        g.FillPolygon(fill, Points)
                        g.DrawPolygon(pen, Points)
                    Case "Text"
                        Dim format As New StringFormat
                        If Align = AlignHorzEnum.Center Then format.Alignment = StringAlignment.Center
                        If Bounds.Height > 0 Then
                            ' A table cell: one line, cut off at its width.
                            format.FormatFlags = StringFormatFlags.NoWrap
                            format.Trimming = StringTrimming.EllipsisCharacter
                        End If
                        ' Mono puts DrawString's text at the wrong place on a printer page, while
                        ' paths land right. The font size goes from points to hundredths of an inch.
                        Using path As New GraphicsPath, brush As New SolidBrush(Line.Color)
                            path.AddString(Text, Font.FontFamily, CInt(Font.Style), Font.SizeInPoints * 100 / 72, Bounds, format)
                            g.FillPath(brush, path)
                        End Using
                End Select
            End Using
        End Sub
    End Class

    Public Class C1PrintDocument
        Inherits PrintDocument

        Private _pages As New List(Of List(Of RenderedItem))
        ' Top of the next block on the current page.
        Private _blockTop As Single
        Private _printedPage As Integer

        ''' <summary>
        ''' Paper size, orientation and margins, in hundredths of an inch.
        ''' </summary>
        Public ReadOnly Property PageSettings() As PageSettings
            Get
                Return DefaultPageSettings
            End Get
        End Property

        ''' <summary>
        ''' The editor sets Twips. The numbers rendered are drawn in hundredths of an inch whatever
        ''' this says: the program mixes them with the margins and paper size of PageSettings, and
        ''' its 670 x 1000 page fills an A4 sheet only in that unit.
        ''' </summary>
        Public Property DefaultUnit() As UnitTypeEnum = UnitTypeEnum.Display

        ''' <summary>
        ''' What was rendered, one list per page.
        ''' </summary>
        Public ReadOnly Property Pages() As List(Of List(Of RenderedItem))
            Get
                Return _pages
            End Get
        End Property

        ''' <summary>
        ''' The paper inside the margins, turned for landscape.
        ''' </summary>
        Public ReadOnly Property BodyAreaSize() As SizeF
            Get
                Dim w As Single = PageSettings.PaperSize.Width
                Dim h As Single = PageSettings.PaperSize.Height
                If PageSettings.Landscape Then
                    w = PageSettings.PaperSize.Height
                    h = PageSettings.PaperSize.Width
                End If
                With PageSettings.Margins
                    Return New SizeF(w - .Left - .Right, h - .Top - .Bottom)
                End With
            End Get
        End Property

        Public Sub StartDoc()
            _pages.Clear()
            NewPage()
        End Sub

        Public Sub NewPage()
            _pages.Add(New List(Of RenderedItem))
            _blockTop = 0
        End Sub

        ''' <summary>
        ''' The pages are complete as they are; nothing is left to do.
        ''' </summary>
        Public Sub EndDoc()
        End Sub

        Private Sub Add(ByVal item As RenderedItem)
            _pages(_pages.Count - 1).Add(item)
        End Sub

        Private Function Span(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As RectangleF
            Return RectangleF.FromLTRB(CSng(Math.Min(x1, x2)), CSng(Math.Min(y1, y2)), CSng(Math.Max(x1, x2)), CSng(Math.Max(y1, y2)))
        End Function

        Public Sub RenderDirectLine(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
            RenderDirectLine(x1, y1, x2, y2, Color.Black, 1)
        End Sub

        Public Sub RenderDirectLine(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal lineColor As Color, ByVal lineWidth As Double)
            Dim item As New RenderedItem("Line", Span(x1, y1, x2, y2), New LineDef(lineColor, lineWidth))
            item.Points = New PointF() {New PointF(CSng(x1), CSng(y1)), New PointF(CSng(x2), CSng(y2))}
            Add(item)
        End Sub

        ''' <summary>
        ''' Takes two opposite corners.
        ''' </summary>
        Public Sub RenderDirectRectangle(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal line As LineDef, ByVal fillColor As Color)
            Dim item As New RenderedItem("Rectangle", Span(x1, y1, x2, y2), line)
            item.FillColor = fillColor
            Add(item)
        End Sub

        Public Sub RenderDirectRectangle(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal lineColor As Color, ByVal lineWidth As Double, ByVal fillColor As Color)
            RenderDirectRectangle(x1, y1, x2, y2, New LineDef(lineColor, lineWidth), fillColor)
        End Sub

        ''' <summary>
        ''' Takes the top left corner, width and height.
        ''' </summary>
        Public Sub RenderDirectEllipse(ByVal x As Double, ByVal y As Double, ByVal width As Double, ByVal height As Double, ByVal line As LineDef, ByVal fillColor As Color)
            Dim item As New RenderedItem("Ellipse", New RectangleF(CSng(x), CSng(y), CSng(width), CSng(height)), line)
            item.FillColor = fillColor
            Add(item)
        End Sub

        Public Sub RenderDirectPolygon(ByVal points As Point(), ByVal lineColor As Color, ByVal lineWidth As Double, ByVal fillColor As Color)
            Dim item As New RenderedItem("Polygon", RectangleF.Empty, New LineDef(lineColor, lineWidth))
            item.Points = Array.ConvertAll(points, Function(p) CType(p, PointF))
            item.Bounds = Span(points.Min(Function(p) p.X), points.Min(Function(p) p.Y), points.Max(Function(p) p.X), points.Max(Function(p) p.Y))
            item.FillColor = fillColor
            Add(item)
        End Sub

        ''' <summary>
        ''' The text wraps within width and goes as far down as it needs.
        ''' </summary>
        Public Sub RenderDirectText(ByVal x As Double, ByVal y As Double, ByVal text As String, ByVal width As Double, ByVal font As Font, ByVal textColor As Color, Optional ByVal align As AlignHorzEnum = AlignHorzEnum.Left)
            Dim item As New RenderedItem("Text", New RectangleF(CSng(x), CSng(y), CSng(width), 0), New LineDef(textColor, 1))
            item.Text = text
            item.Font = font
            item.Align = align
            Add(item)
        End Sub

        ''' <summary>
        ''' Renders a grid (Rows.Count, Cols.Count, Cols(c).Width, grid(r, c), Font; bound late) as a
        ''' table of the given width below the blocks before it, going on to new pages as needed.
        ''' The columns keep the ratio of their widths in the grid.
        ''' </summary>
        Public Sub RenderBlockC1Printable(ByVal grid As Object, ByVal width As Double)
            Dim r, c As Integer
            Dim total As Double = 0
            For c = 0 To grid.Cols.Count - 1
                total += grid.Cols(c).Width
            Next
            Dim rowHeight As Single = grid.Font.Height + 4
            For r = 0 To grid.Rows.Count - 1
                If _blockTop > 0 AndAlso _blockTop + rowHeight > BodyAreaSize.Height Then
                    NewPage()
                End If
                Dim x As Double = 0
                For c = 0 To grid.Cols.Count - 1
                    Dim w As Double = grid.Cols(c).Width * width / total
                    RenderDirectRectangle(x, _blockTop, x + w, _blockTop + rowHeight, Color.Black, 0.5, Color.Transparent)
                    Dim cell As New RenderedItem("Text", New RectangleF(CSng(x + 2), _blockTop + 2, CSng(w - 4), rowHeight - 2), New LineDef(Color.Black, 1))
                    cell.Text = "" & grid(r, c)
                    cell.Font = grid.Font
                    Add(cell)
                    x += w
                Next
                _blockTop += rowHeight
            Next
        End Sub

        ''' <summary>
        ''' Mono's printing turns only the first page of a landscape document, so the paper itself
        ''' is turned for the print and the pages go out upright. Mono's preview leaves its own
        ''' controller in the document; printing sets the printer's one again.
        ''' </summary>
        Public Shadows Sub Print()
            PrintController = New StandardPrintController
            Dim paper As PaperSize = PageSettings.PaperSize
            Dim landscape As Boolean = PageSettings.Landscape
            If landscape Then
                PageSettings.PaperSize = New PaperSize(paper.PaperName, paper.Height, paper.Width)
                PageSettings.Landscape = False
            End If
            MyBase.Print()
            PageSettings.PaperSize = paper
            PageSettings.Landscape = landscape
        End Sub

        Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
            MyBase.OnBeginPrint(e)
            _printedPage = 0
        End Sub

        ''' <summary>
        ''' Mono's preview keeps a landscape page upright; there the paper of each page is turned.
        ''' </summary>
        Protected Overrides Sub OnQueryPageSettings(ByVal e As QueryPageSettingsEventArgs)
            MyBase.OnQueryPageSettings(e)
            If e.PageSettings.Landscape Then
                With e.PageSettings.PaperSize
                    e.PageSettings.PaperSize = New PaperSize(.PaperName, .Height, .Width)
                End With
                e.PageSettings.Landscape = False
            End If
        End Sub

        ''' <summary>
        ''' Draws the next recorded page, with the body area's corner at the margins.
        ''' </summary>
        Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            ' Mono prints all pages on one Graphics, so the shift is undone after each page.
            Dim state As GraphicsState = e.Graphics.Save()
            e.Graphics.PageUnit = GraphicsUnit.Display
            e.Graphics.TranslateTransform(e.MarginBounds.Left, e.MarginBounds.Top)
            For Each item As RenderedItem In _pages(_printedPage)
                item.Draw(e.Graphics)
            Next
            e.Graphics.Restore(state)
            _printedPage += 1
            e.HasMorePages = _printedPage < _pages.Count
        End Sub

    End Class

End Namespace
