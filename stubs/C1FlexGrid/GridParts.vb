' Stand-in for the parts of ComponentOne's C1FlexGrid: rows with their tree nodes, columns, the
' outline tree, cell styles, the event arguments and the enums the designer code sets.

Namespace C1.Win.C1FlexGrid

    Public Class RowCollection
        Private _grid As C1FlexGrid
        Private _list As New List(Of Row)

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return _list(index)
            End Get
        End Property

        Public Property Count() As Integer
            Get
                Return _list.Count
            End Get
            Set(ByVal value As Integer)
                Do While _list.Count < value
                    _list.Add(New Row(_grid))
                Loop
                _list.RemoveRange(value, _list.Count - value)
                _grid.RowsChanged()
            End Set
        End Property

        Public Function Add() As Row
            Return Insert(_list.Count)
        End Function

        Public Function Insert(ByVal index As Integer) As Row
            Dim r As New Row(_grid)
            _list.Insert(index, r)
            _grid.RowsChanged()
            Return r
        End Function

        Public Sub Remove(ByVal index As Integer)
            RemoveRange(index, 1)
        End Sub

        Public Sub RemoveRange(ByVal index As Integer, ByVal count As Integer)
            _list.RemoveRange(index, count)
            _grid.RowsChanged()
        End Sub
    End Class

    Public Class Row
        Private _grid As C1FlexGrid
        Private _data() As Object = {}
        Private _node As Node
        Private _isNode As Boolean
        Private _selected As Boolean
        Private _visible As Boolean = True
        Private _style As CellStyle

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
            _node = New Node(grid)
        End Sub

        Public Property UserData As Object

        Public ReadOnly Property Node() As Node
            Get
                Return _node
            End Get
        End Property

        Public Property IsNode() As Boolean
            Get
                Return _isNode
            End Get
            Set(ByVal value As Boolean)
                _isNode = value
                _grid.RowsChanged()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                _grid.RowsChanged()
            End Set
        End Property

        Public Property Selected() As Boolean
            Get
                Return _selected
            End Get
            Set(ByVal value As Boolean)
                _selected = value
                _grid.Invalidate()
            End Set
        End Property

        Public Property Style() As CellStyle
            Get
                Return _style
            End Get
            Set(ByVal value As CellStyle)
                _style = value
                _grid.Invalidate()
            End Set
        End Property

        Friend Function GetData(ByVal col As Integer) As Object
            Return If(col < _data.Length, _data(col), Nothing)
        End Function

        Friend Sub SetData(ByVal col As Integer, ByVal value As Object)
            If col >= _data.Length Then
                ReDim Preserve _data(col)
            End If
            _data(col) = value
        End Sub
    End Class

    ' The tree node of a row: its depth, whether its child rows show, and its picture.
    Public Class Node
        Private _grid As C1FlexGrid
        Private _level As Integer
        Private _expanded As Boolean = True
        Private _image As Image

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
        End Sub

        Public Property Level() As Integer
            Get
                Return _level
            End Get
            Set(ByVal value As Integer)
                _level = value
                _grid.RowsChanged()
            End Set
        End Property

        Public Property Expanded() As Boolean
            Get
                Return _expanded
            End Get
            Set(ByVal value As Boolean)
                _expanded = value
                _grid.RowsChanged()
            End Set
        End Property

        Public Property Image() As Image
            Get
                Return _image
            End Get
            Set(ByVal value As Image)
                _image = value
                _grid.Invalidate()
            End Set
        End Property
    End Class

    Public Class ColumnCollection
        Friend List As New List(Of Column)

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return List(index)
            End Get
        End Property

        ''' <summary>
        ''' Count is read-only here, unlike C1FlexGrid, where Cols.Count can be set to add or drop
        ''' columns. This stub gives outside code no way to add a column.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return List.Count
            End Get
        End Property
    End Class

    Public Class Column
        Private _grid As C1FlexGrid
        Private _width As Integer
        ''' <summary>
        ''' Caption, DataType and Align are Friend fields here. C1FlexGrid instead exposes a
        ''' column's caption and data type as public properties.
        ''' </summary>
        Friend Caption As String = ""
        Friend DataType As Type
        Friend Align As TextFormatFlags = TextFormatFlags.Left

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal width As Integer)
            _grid = grid
            _width = width
        End Sub

        Public Property Width() As Integer
            Get
                Return _width
            End Get
            Set(ByVal value As Integer)
                _width = value
                _grid.RowsChanged()
            End Set
        End Property
    End Class

    ' The outline: the column that shows the nodes, the indent per level, and Show.
    Public Class GridTree
        Private _grid As C1FlexGrid

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
        End Sub

        Public Property Column As Integer = -1
        Public Property Indent As Integer = 16

        ' Opens the nodes above the given level and closes the others, so rows down to that
        ' level show.
        Public Sub Show(ByVal level As Integer)
            For i As Integer = 1 To _grid.Rows.Count - 1
                Dim r As Row = _grid.Rows(i)
                If r.IsNode Then
                    r.Node.Expanded = r.Node.Level < level
                End If
            Next
        End Sub
    End Class

    Public Class CellStyle
        ''' <summary>
        ''' BackColor and ForeColor are Friend fields here. C1FlexGrid's CellStyle exposes them as
        ''' public properties, along with many more settings.
        ''' </summary>
        Friend BackColor As Color
        Friend ForeColor As Color
    End Class

    ' Built from "Name{BackColor:..;ForeColor:..;...}" parts separated by tabs; other keys are ignored.
    Public Class CellStyleCollection
        Private _styles As New Dictionary(Of String, CellStyle)

        Public Sub New(ByVal definition As String)
            For Each part As String In definition.Split(ControlChars.Tab)
                Dim name As String = Nothing
                Dim items As Dictionary(Of String, String) = C1FlexGrid.ParseBlock(part, name)
                If items Is Nothing Then
                    Continue For
                End If
                Dim st As New CellStyle()
                If items.ContainsKey("BackColor") Then st.BackColor = Color.FromName(items("BackColor"))
                If items.ContainsKey("ForeColor") Then st.ForeColor = Color.FromName(items("ForeColor"))
                _styles(name) = st
            Next
        End Sub

        Private Function GetStyle(ByVal name As String) As CellStyle
            If Not _styles.ContainsKey(name) Then
                _styles(name) = New CellStyle()
            End If
            Return _styles(name)
        End Function

        Public ReadOnly Property Normal() As CellStyle
            Get
                Return GetStyle("Normal")
            End Get
        End Property

        Public ReadOnly Property Fixed() As CellStyle
            Get
                Return GetStyle("Fixed")
            End Get
        End Property

        Public ReadOnly Property Highlight() As CellStyle
            Get
                Return GetStyle("Highlight")
            End Get
        End Property
    End Class

    Public Class RowColEventArgs
        Inherits EventArgs
        Private _row, _col As Integer

        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            _row = row
            _col = col
        End Sub

        Public ReadOnly Property Row() As Integer
            Get
                Return _row
            End Get
        End Property

        Public ReadOnly Property Col() As Integer
            Get
                Return _col
            End Get
        End Property
    End Class

    Public Enum AllowSortingEnum
        None
    End Enum

    Public Enum AllowDraggingEnum
        None
    End Enum

    Public Enum FocusRectEnum
        None
    End Enum

    Public Enum SelectionModeEnum
        Row
    End Enum

    ' Always marks the selected row; Never leaves the rows to their styles.
    Public Enum HighLightEnum
        Always
        Never
    End Enum

End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls

    Public Enum BorderStyleEnum
        FixedSingle
        None
    End Enum

End Namespace
