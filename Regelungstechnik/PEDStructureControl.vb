''' <summary>
''' Mirrors the editor's graphic components as a tree in a C1FlexGrid, one row per component, with
''' the component object kept in the row's UserData and its ID in column 0. RefreshAll rebuilds the
''' whole tree from the editor's component list, while the add, remove, select and deselect methods
''' keep single rows in step as the drawing changes. Row 0 is left alone as a header, so every loop
''' and removal starts at row 1. The component's own Selected flag is the reference: updateSelection
''' copies it onto each row's Selected state and style. Mouse clicks go the other way, selecting
''' components in the editor and centering the view on them.
''' </summary>
Public Class PEDStructureControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' The hosting form, which is set from outside; RefreshAll, cleanFlexGrid and the mouse
    ''' handlers reach the editor, side bar and manager through it.
    ''' </summary>
    Protected _pedClient As PEDForm

    Public Property PEDClient() As PEDForm
        Get
            Return _pedClient
        End Get
        Set(ByVal Value As PEDForm)
            _pedClient = Value
        End Set
    End Property

    Public Sub createAll()
    End Sub

    Public ReadOnly Property grid() As C1.Win.C1FlexGrid.C1FlexGrid
        Get
            Return C1FlexGrid1
        End Get
    End Property

    ''' <summary>
    ''' Keeps row 0 and drops all other rows, hiding the grid meanwhile so it is not repainted
    ''' during the removal.
    ''' </summary>
    Public Sub reset()
        C1FlexGrid1.Visible = False
        C1FlexGrid1.Rows.RemoveRange(1, C1FlexGrid1.Rows.Count - 1)
        C1FlexGrid1.Visible = True
    End Sub

    ''' <summary>
    ''' Linear scan comparing UserData by reference, so a different object with the same ID does not
    ''' count as contained.
    ''' </summary>
    Public Function containsGraphicComponent(ByVal gc As GraphicComponent) As Boolean
        Dim i As Integer
        For i = 0 To C1FlexGrid1.Rows.Count - 1
            If C1FlexGrid1.Rows(i).UserData Is gc Then
                Return True
            End If
        Next i
        Return False
    End Function

    ''' <summary>
    ''' Re-lists a path's points after they change, by removing their rows and adding them again.
    ''' Nothing happens if the path itself has no row.
    ''' </summary>
    Public Sub updatePathPointsOfPath(ByVal p As PEDPathComponent, Optional ByVal doSelectionUpdate As Boolean = True)
        If p Is Nothing Then
            Exit Sub
        End If

        If containsGraphicComponent(p) = False Then
            Exit Sub
        End If

        ' Removing and reinserting rows can scroll the grid, so the scroll position is saved and
        ' restored afterwards to keep the view still.
        Dim oldPosition As Point = C1FlexGrid1.ScrollPosition

        removeGraphicComponents(p.Parts, False)
        ' Parts are added at level 1; any path point among them goes through
        ' addPathPointComponent, which places it under its path.
        addGraphicComponents(p.Parts, 1, False)

        C1FlexGrid1.ScrollPosition = oldPosition

        If doSelectionUpdate = True Then
            updateSelection()
        End If
    End Sub

    ''' <summary>
    ''' Inserts one path point row directly below its path row, either as the first child or after
    ''' the path's last child. A point that already has a row is skipped.
    ''' </summary>
    Public Sub addPathPointComponent(ByVal p As PEDPathComponent, ByVal pp As PEDPathPointComponent, Optional ByVal isFirstPoint As Boolean = False, Optional ByVal doSelectionUpdate As Boolean = True)
        If p Is Nothing OrElse pp Is Nothing Then
            Exit Sub
        End If

        If containsGraphicComponent(pp) = True Then
            Exit Sub
        End If

        Dim i As Integer
        Dim insertPosition As Integer = -1
        For i = 0 To C1FlexGrid1.Rows.Count - 1
            If C1FlexGrid1.Rows(i).UserData Is p Then
                insertPosition = i
                Exit For
            End If
        Next i

        ' Example: path at row 3 with points at rows 4 and 5 and the next top-level row at 6; a
        ' first point goes in at row 4, any other point at row 6.
        If isFirstPoint = True Then
            insertPosition += 1
        Else
            insertPosition += 1
            i = insertPosition
            ' Walks past the following rows whose node level is above 0, stopping at the next
            ' top-level row or at the end of the grid.
            Do While (i < C1FlexGrid1.Rows.Count AndAlso C1FlexGrid1.Rows(i).Node.Level > 0)
                i += 1
            Loop
            insertPosition = i
        End If

        ' Insert fails past the last row, so appending is used when the path's children run to the
        ' end of the grid.
        If insertPosition < C1FlexGrid1.Rows.Count Then
            C1FlexGrid1.Rows.Insert(insertPosition)
        Else
            C1FlexGrid1.Rows.Add()
            insertPosition = C1FlexGrid1.Rows.Count - 1
        End If
        C1FlexGrid1(insertPosition, 0) = pp.ID
        ' Hyphenated line breaks are joined, other line breaks become spaces and stray CR or LF
        ' become "|". Example: "Ab-" + newline + "c" + newline + "d" gives "Abc d".
        C1FlexGrid1(insertPosition, 1) = pp.Text.Replace("-" & vbNewLine, "").Replace(vbNewLine, " ").Replace(vbCr, "|").Replace(vbLf, "|")

        C1FlexGrid1.Rows(insertPosition).IsNode = True
        C1FlexGrid1.Rows(insertPosition).Node.Level = 1
        C1FlexGrid1.Rows(insertPosition).Selected = pp.Selected
        C1FlexGrid1.Rows(insertPosition).UserData = pp
        ' Start and end points get image 5, and all other points get image 6.
        If pp.StartPoint = True OrElse pp.EndPoint = True Then
            C1FlexGrid1.Rows(insertPosition).Node.Image = ImageList1.Images(5)
        Else
            C1FlexGrid1.Rows(insertPosition).Node.Image = ImageList1.Images(6)
        End If
        C1FlexGrid1.Rows(insertPosition).Node.Expanded = True

        If doSelectionUpdate = True Then
            updateSelection()
        End If

        C1FlexGrid1.Refresh()
    End Sub

    ''' <summary>
    ''' Adds a component and, recursively, its parts one level deeper. Components already present
    ''' are skipped, which also prevents duplicate rows when the same part is reached twice.
    ''' </summary>
    Public Sub addGraphicComponent(ByVal gc As GraphicComponent, ByVal level As Integer, Optional ByVal doSelectionUpdate As Boolean = True)
        If gc Is Nothing Then
            Exit Sub
        End If

        If containsGraphicComponent(gc) = True Then
            Exit Sub
        End If

        If TypeOf gc Is PEDPathPointComponent Then
            Dim pp As PEDPathPointComponent = CType(gc, PEDPathPointComponent)
            ' A point's first parent is taken as its path. Whether the point is that path's first
            ' part decides if it goes right under the path row or after the path's existing
            ' children.
            Dim p As PEDPathComponent = CType(pp.ParentList(0), PEDPathComponent)
            If pp Is p.Parts(0) Then
                addPathPointComponent(p, pp, True, False)
            Else
                addPathPointComponent(p, pp, False, False)
            End If
            If doSelectionUpdate Then
                updateSelection()
            End If

        Else
            ' Non-point components are always appended at the bottom, so the tree order follows
            ' the order in which they are added.
            C1FlexGrid1.Rows.Add()

            Dim i As Integer = C1FlexGrid1.Rows.Count - 1
            C1FlexGrid1(i, 0) = gc.ID
            C1FlexGrid1(i, 1) = gc.Text.Replace("-" & vbNewLine, "").Replace(vbNewLine, " ").Replace(vbCr, "|").Replace(vbLf, "|")

            C1FlexGrid1.Rows(i).IsNode = True
            C1FlexGrid1.Rows(i).Node.Level = level
            C1FlexGrid1.Rows(i).Selected = gc.Selected
            C1FlexGrid1.Rows(i).UserData = gc
            C1FlexGrid1.Rows(i).Visible = True
            C1FlexGrid1.Rows(i).Node.Expanded = True

            ' The node image is chosen by component type, and for paths by path type; any other
            ' type gets image 8.
            If TypeOf gc Is PEDStellenComponent Then
                C1FlexGrid1.Rows(i).Node.Image = ImageList1.Images(0)
            ElseIf TypeOf gc Is PEDSpracherkennerComponent Then
                C1FlexGrid1.Rows(i).Node.Image = ImageList1.Images(9)
            ElseIf TypeOf gc Is PEDTransitionComponent Then
                C1FlexGrid1.Rows(i).Node.Image = ImageList1.Images(1)
            ElseIf TypeOf gc Is PEDBeschriftungsComponent Then
                C1FlexGrid1.Rows(i).Node.Image = ImageList1.Images(7)
            ElseIf TypeOf gc Is PEDPathComponent Then
                Dim p As PEDPathComponent
                p = CType(gc, PEDPathComponent)
                If p.Type = PEDPathType.Normal Then
                    C1FlexGrid1.Rows(i).Node.Image = ImageList1.Images(2)
                ElseIf p.Type = PEDPathType.Positiv Then
                    C1FlexGrid1.Rows(i).Node.Image = ImageList1.Images(3)
                ElseIf p.Type = PEDPathType.Negativ Then
                    C1FlexGrid1.Rows(i).Node.Image = ImageList1.Images(4)
                Else
                    C1FlexGrid1.Rows(i).Node.Image = ImageList1.Images(8)
                End If
            Else
                C1FlexGrid1.Rows(i).Node.Image = ImageList1.Images(8)
            End If

            If gc.Parts.Count > 0 Then
                ' Children are added without a selection update, so one update at the end covers
                ' the whole subtree.
                addGraphicComponents(gc.Parts, level + 1, False)
            End If

            If doSelectionUpdate Then
                updateSelection()
            End If
        End If
    End Sub

    Public Sub removeGraphicComponent(ByVal gc As GraphicComponent, Optional ByVal doSelectionUpdate As Boolean = True)
        If gc Is Nothing Then
            Exit Sub
        End If

        Dim id As String = gc.ID
        removeGraphicComponent(id, doSelectionUpdate)
    End Sub

    ''' <summary>
    ''' Finds the first row whose component has this ID. After Exit For, i and gc still hold that
    ''' row and its component, which the code below relies on.
    ''' </summary>
    Public Sub removeGraphicComponent(ByVal id As String, Optional ByVal doSelectionUpdate As Boolean = True)
        Dim found As Boolean = False

        Dim i As Integer
        Dim gc As GraphicComponent
        For i = 0 To C1FlexGrid1.Rows.Count - 1
            gc = CType(C1FlexGrid1.Rows(i).UserData, GraphicComponent)
            If gc Is Nothing = False Then
                If gc.ID.Equals(id) Then
                    found = True
                    Exit For
                End If
            End If
        Next i

        If found = False Then
            Exit Sub
        End If

        C1FlexGrid1.Rows.Remove(i)
        ' The parent row is removed first; each part is then looked up by its own ID, so child
        ' rows are removed wherever they sit.
        removeGraphicComponents(gc.Parts, True)

        If doSelectionUpdate = True Then
            updateSelection()
        End If
    End Sub

    Public Sub selectGraphicComponent(ByVal gc As GraphicComponent, Optional ByVal doSelectionUpdate As Boolean = True)
        If gc Is Nothing Then
            Exit Sub
        End If

        Dim id As String = gc.ID
        selectGraphicComponent(id, doSelectionUpdate)
    End Sub

    ''' <summary>
    ''' Marks the row selected and calls doSelect so the component's own flag matches, since
    ''' updateSelection later restores row state from that flag.
    ''' </summary>
    Public Sub selectGraphicComponent(ByVal id As String, Optional ByVal doSelectionUpdate As Boolean = True)
        Dim found As Boolean = False

        Dim i As Integer
        Dim gc As GraphicComponent
        For i = 0 To C1FlexGrid1.Rows.Count - 1
            gc = CType(C1FlexGrid1.Rows(i).UserData, GraphicComponent)
            If gc Is Nothing = False Then
                If gc.ID.Equals(id) Then
                    found = True
                    C1FlexGrid1.Rows(i).Selected = True
                    Exit For
                End If
            End If
        Next i

        If found = False Then
            Exit Sub
        Else
            gc.doSelect()
        End If

        If doSelectionUpdate = True Then
            updateSelection()
        End If

    End Sub

    Public Sub deselectGraphicComponent(ByVal gc As GraphicComponent, Optional ByVal doSelectionUpdate As Boolean = True)
        If gc Is Nothing Then
            Exit Sub
        End If

        Dim id As String = gc.ID
        deselectGraphicComponent(id, doSelectionUpdate)
    End Sub

    ''' <summary>
    ''' Mirror of selectGraphicComponent by ID: clears the row selection and calls doDeselect on the
    ''' component.
    ''' </summary>
    Public Sub deselectGraphicComponent(ByVal id As String, Optional ByVal doSelectionUpdate As Boolean = True)
        Dim found As Boolean = False

        Dim i As Integer
        Dim gc As GraphicComponent
        For i = 0 To C1FlexGrid1.Rows.Count - 1
            gc = CType(C1FlexGrid1.Rows(i).UserData, GraphicComponent)
            If gc Is Nothing = False Then
                If gc.ID.Equals(id) Then
                    found = True
                    C1FlexGrid1.Rows(i).Selected = False
                    Exit For
                End If
            End If
        Next i

        If found = False Then
            Exit Sub
        Else
            gc.doDeselect()
        End If

        If doSelectionUpdate = True Then
            updateSelection()
        End If
    End Sub

    ''' <summary>
    ''' Syncs rows 1 onward with their components' Selected flag, setting both the highlight style
    ''' and the row selection. Every row from 1 on is expected to hold a GraphicComponent in
    ''' UserData, because the cast result is used directly.
    ''' </summary>
    Public Sub updateSelection()
        Dim i As Integer
        For i = 1 To C1FlexGrid1.Rows.Count - 1
            If CType(C1FlexGrid1.Rows(i).UserData, GraphicComponent).Selected = True Then
                C1FlexGrid1.Rows(i).Style = C1FlexGrid1.Styles.Highlight
            Else
                C1FlexGrid1.Rows(i).Style = C1FlexGrid1.Styles.Normal
            End If
            C1FlexGrid1.Rows(i).Selected = CType(C1FlexGrid1.Rows(i).UserData, GraphicComponent).Selected
        Next i
    End Sub

    ''' <summary>
    ''' Clears only the grid's row selection; the components' Selected flags are left unchanged.
    ''' </summary>
    Public Sub clearSelection()
        Dim i As Integer
        For i = 1 To C1FlexGrid1.Rows.Count - 1
            C1FlexGrid1.Rows(i).Selected = False
        Next i
    End Sub


    ''' <summary>
    ''' Removes rows whose ID the editor can no longer resolve. IDs are gathered first and removed
    ''' in a second pass, so removing rows does not shift the indices still being scanned.
    ''' </summary>
    Public Sub cleanFlexGrid()
        Dim i, j As Integer
        Dim gc As GraphicComponent
        Dim id As String
        Dim arr As ArrayList = New ArrayList()
        For i = 1 To C1FlexGrid1.Rows.Count - 1
            id = CStr(C1FlexGrid1(i, 0))
            If id IsNot Nothing Then
                gc = PEDClient.Editor.getGraphicComponent(id, Nothing)
            End If
            If gc Is Nothing Then
                arr.Add(id)
            End If
        Next
        For i = 0 To arr.Count - 1
            ' Only the first row with a matching ID is removed for each gathered ID.
            For j = 1 To C1FlexGrid1.Rows.Count - 1
                If CStr(C1FlexGrid1(j, 0)).Equals(CStr(arr(i))) Then
                    C1FlexGrid1.Rows.Remove(j)
                    Exit For
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Expands the outline to level 10, shows the grid and moves the cursor to the last row.
    ''' </summary>
    Public Sub initFlexGridTree()
        C1FlexGrid1.Tree.Show(10)
        C1FlexGrid1.Visible = True
        C1FlexGrid1.Select(C1FlexGrid1.Rows.Count - 1, 0, True)
        Refresh()
    End Sub

    ''' <summary>
    ''' Calls addGraphicComponent without a selection update for each item and runs at most one
    ''' update at the end. Each item must cast to GraphicComponent.
    ''' </summary>
    Public Sub addGraphicComponents(ByVal list As ArrayList, ByVal level As Integer, Optional ByVal doSelectionUpdate As Boolean = True)
        Dim i As Integer
        Dim gc As GraphicComponent
        For i = 0 To list.Count - 1
            gc = CType(list(i), GraphicComponent)
            addGraphicComponent(gc, level, False)
        Next i

        If doSelectionUpdate = True Then
            updateSelection()
        End If
    End Sub

    ''' <summary>
    ''' Removes each listed component by its ID, then optionally runs one selection update.
    ''' </summary>
    Public Sub removeGraphicComponents(ByVal list As ArrayList, Optional ByVal doSelectionUpdate As Boolean = True)
        Dim i As Integer
        Dim gc As GraphicComponent
        For i = 0 To list.Count - 1
            gc = CType(list(i), GraphicComponent)
            removeGraphicComponent(gc, False)
        Next i

        If doSelectionUpdate = True Then
            updateSelection()
        End If
    End Sub

    ''' <summary>
    ''' Selects each listed component, both row and component flag, with a single optional update at
    ''' the end.
    ''' </summary>
    Public Sub selectGraphicComponents(ByVal list As ArrayList, Optional ByVal doSelectionUpdate As Boolean = True)
        Dim i As Integer
        Dim gc As GraphicComponent
        For i = 0 To list.Count - 1
            gc = CType(list(i), GraphicComponent)
            selectGraphicComponent(gc, False)
        Next i

        If doSelectionUpdate = True Then
            updateSelection()
        End If
    End Sub

    Public Sub deselectGraphicComponents(ByVal list As ArrayList, Optional ByVal doSelectionUpdate As Boolean = True)
        Dim i As Integer
        Dim gc As GraphicComponent
        For i = 0 To list.Count - 1
            gc = CType(list(i), GraphicComponent)
            deselectGraphicComponent(gc, False)
        Next i

        If doSelectionUpdate = True Then
            updateSelection()
        End If
    End Sub

    ''' <summary>
    ''' Full rebuild from the editor's component list at level 0. It does nothing while the control
    ''' is hidden or no editor is attached.
    ''' </summary>
    Public Sub RefreshAll()
        If Visible = False Then
            Exit Sub
        End If

        If PEDClient Is Nothing OrElse PEDClient.Editor Is Nothing Then
            Exit Sub
        End If

        Dim editor As PEDGraphicEditorControl = PEDClient.Editor
        Dim list As ArrayList = editor.GraphicComponentList

        reset()

        ' The grid stays hidden while rows are added, so it is repainted once after the tree is
        ' expanded.
        C1FlexGrid1.Visible = False

        addGraphicComponents(list, 0, True)

        C1FlexGrid1.Tree.Show(10)
        C1FlexGrid1.Visible = True
        C1FlexGrid1.Select(C1FlexGrid1.Rows.Count - 1, 0, True)
        Refresh()
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        RefreshAll()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        ' Collapses the outline so that only levels 0 and 1 stay open.
        C1FlexGrid1.Tree.Show(1)
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        ' Collapses the outline to top-level rows only.
        C1FlexGrid1.Tree.Show(0)
    End Sub

    ''' <summary>
    ''' With Ctrl held, a left click toggles the clicked component's selection. A plain left click
    ''' first clears every selection in the editor and the grid, then selects the clicked component.
    ''' In both cases the editor is centered on the component and then focused, updated and redrawn.
    ''' </summary>
    Private Sub C1FlexGrid1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1FlexGrid1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then

            If Control.ModifierKeys = Keys.Control Then
                'Selektieren/Deselektieren
                Dim i As Integer = C1FlexGrid1.MouseRow
                ' Row 0 and clicks outside the data rows are ignored.
                If i >= 1 AndAlso i < C1FlexGrid1.Rows.Count Then
                    ' In column 0, clicks within the leftmost 11 pixels are ignored.
                    If C1FlexGrid1.MouseCol >= 1 OrElse C1FlexGrid1.PointToClient(Control.MousePosition).X > 11 Then
                        Dim gc As GraphicComponent
                        gc = CType(C1FlexGrid1.Rows(i).UserData, GraphicComponent)
                        If gc Is Nothing = False Then
                            If gc.Selected = True Then
                                deselectGraphicComponent(gc, True)
                            Else
                                selectGraphicComponent(gc, True)
                                ' The property panel only switches to a component when it becomes
                                ' selected; deselecting leaves the panel as it is.
                                PEDClient.SideBar.PropertyControl.GraphicComponent = gc
                            End If
                            Dim g As GraphicComponent = gc
                            If TypeOf gc Is PEDPathComponent Then
                                ' A path is centered on via its start component, not on the path
                                ' itself.
                                g = CType(gc, PEDPathComponent).StartGraphicComponent
                            End If
                            PEDClient.Manager.centerOnGraphicComponent(g)
                        End If
                        PEDClient.Editor.Focus()
                        PEDClient.Editor.updateBearbeitungsOperatoren()
                        PEDClient.Editor.Refresh()
                    End If
                End If

            Else
                'Alle deselektieren, dann angeklickte Komponente selektieren
                Dim i As Integer = C1FlexGrid1.MouseRow
                If i >= 1 AndAlso i < C1FlexGrid1.Rows.Count Then
                    If C1FlexGrid1.MouseCol >= 1 OrElse C1FlexGrid1.PointToClient(Control.MousePosition).X > 11 Then
                        ' The editor's selection is cleared before the grid's, so only the clicked
                        ' component remains selected in both.
                        PEDClient.Editor.RemoveAllSelected()
                        clearSelection()
                        Dim gc As GraphicComponent
                        gc = CType(C1FlexGrid1.Rows(i).UserData, GraphicComponent)
                        If gc Is Nothing = False Then
                            selectGraphicComponent(gc, True)
                            PEDClient.SideBar.PropertyControl.GraphicComponent = gc
                            Dim g As GraphicComponent = gc
                            If TypeOf gc Is PEDPathComponent Then
                                g = CType(gc, PEDPathComponent).StartGraphicComponent
                            End If
                            PEDClient.Manager.centerOnGraphicComponent(g)
                        End If
                        PEDClient.Editor.Focus()
                        PEDClient.Editor.updateBearbeitungsOperatoren()
                        PEDClient.Editor.Refresh()
                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes the node's expanded state back into the component's TreeNodeExpanded, so the
    ''' component keeps track of what the user collapsed.
    ''' </summary>
    Private Sub C1FlexGrid1_AfterCollapse(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexGrid1.AfterCollapse
        If e.Row >= 0 AndAlso e.Row < C1FlexGrid1.Rows.Count Then
            Dim gc As GraphicComponent
            gc = CType(C1FlexGrid1.Rows(e.Row).UserData, GraphicComponent)
            gc.TreeNodeExpanded = C1FlexGrid1.Rows(e.Row).Node.Expanded
        End If
    End Sub

End Class
