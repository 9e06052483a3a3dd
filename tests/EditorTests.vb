Imports System.Reflection
Imports Regelungstechnik
Imports Xunit

' The net editor driven as the user drives it: mouse events go in through the editor's own
' On... methods with the pointer put on the spot, keys through the focus puk.
Public Class EditorTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance for every test and calls Dispose after it, so each test gets its
    ''' own main window and an empty net.
    ''' </summary>
    Private main As New mainForm()
    Private ped As PEDForm
    Private ed As PEDGraphicEditorControl

    Public Sub New()
        main.Show()
        ' ed is reassigned in the copy and paste test, so the helpers below act on whichever
        ' editor it holds at the time.
        ped = main.PEDStarten()   ' Datei > Neu > Petri-Netz
        ed = ped.Editor
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        main.Dispose()
    End Sub

    ''' <summary>
    ''' Cursor.Position is set in screen coordinates before each event, so code that asks for the
    ''' pointer sees the same spot as the event arguments.
    ''' </summary>
    Private Sub Raise(ByVal what As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal b As MouseButtons = MouseButtons.Left)
        Cursor.Position = ed.PointToScreen(New Point(x, y))
        ' Click and DoubleClick take plain EventArgs; the other events get MouseEventArgs with one
        ' click and no wheel delta.
        Dim args As Object = If(what.EndsWith("Click"), EventArgs.Empty, New MouseEventArgs(b, 1, x, y, 0))
        ' The protected On... method is looked up on Control and invoked on the editor; reflection
        ' still runs the editor's override, as a real event would.
        GetType(Control).GetMethod("On" & what, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ed, New Object() {args})
    End Sub

    Private Sub Click(ByVal x As Integer, ByVal y As Integer, Optional ByVal b As MouseButtons = MouseButtons.Left)
        ' Click is raised between MouseDown and MouseUp, the order WinForms uses when it handles a
        ' button release.
        Raise("MouseDown", x, y, b) : Raise("Click", x, y) : Raise("MouseUp", x, y, b)
    End Sub

    Private Sub DoubleClick(ByVal x As Integer, ByVal y As Integer)
        ' A full click first, then a second press that raises DoubleClick instead of Click, as
        ' WinForms does for the second click of a pair.
        Click(x, y) : Raise("MouseDown", x, y) : Raise("DoubleClick", x, y) : Raise("MouseUp", x, y)
    End Sub

    Private Sub Drag(ByVal x As Integer, ByVal y As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        ' A single MouseMove jumps straight to the target; no points in between are sent.
        Raise("MouseDown", x, y) : Raise("MouseMove", x2, y2) : Raise("MouseUp", x2, y2)
    End Sub

    Private Sub Key(ByVal c As Char)
        ' Keys go to the private __mousePuk control, read by reflection, because the editor takes
        ' its keys through that control.
        Dim puk As Control = CType(GetType(PEDGraphicEditorControl).GetField("__mousePuk", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ed), Control)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(puk, New Object() {New KeyPressEventArgs(c)})
    End Sub

    ''' <summary>
    ''' mode() switches the tool; the element placed by the click is taken from the end of the
    ''' component list, where new elements land.
    ''' </summary>
    Private Function Place(ByVal mode As Action, ByVal x As Integer, ByVal y As Integer) As GraphicComponent
        mode()
        Click(x, y)
        Return CType(ed.GraphicComponentList(ed.GraphicComponentList.Count - 1), GraphicComponent)
    End Function

    Private Function Paths() As ArrayList
        ' Copied into a new ArrayList, so its indices stay fixed while the editor's own list
        ' changes.
        Return New ArrayList(ed.GraphicComponentList.ToArray().Where(Function(o) TypeOf o Is PEDPathComponent).ToArray())
    End Function

    <Fact>
    Public Sub ToolsPlaceElementsOnTheGridWithTheLowestFreeId()
        Dim s1 As GraphicComponent = Place(AddressOf ped.ModeStellen, 103, 98)
        ' Centred on the grid point (100,100); back in Auswahl after each placement.
        Assert.Equal(New Rectangle(75, 74, 50, 50), s1.Bounds)
        Assert.Equal(PEDMode.Auswahl, ed.pedMode)
        ' S2 follows S1 while S1 still exists.
        Dim s2 As GraphicComponent = Place(AddressOf ped.ModeStellen, 200, 100)
        Assert.Equal("S2", s2.ID)
        ' Removing S1 frees its number; the next place takes S1 again although S2 is still there.
        ed.Remove(s1)
        Assert.Equal("S1", Place(AddressOf ped.ModeStellen, 300, 100).ID)
        Assert.Equal("T1", Place(AddressOf ped.ModeTransitionen, 100, 200).ID)
        ' Recognizers count with the transitions; labels put their corner on the grid.
        Assert.IsType(Of PEDSpracherkennerComponent)(Place(AddressOf ped.ModeSpracherkenner, 300, 300))
        ' The recognizer took T2, the number after T1.
        Assert.Equal("T2", ed.GraphicComponentList(ed.GraphicComponentList.Count - 1).ID)
        Dim b1 As GraphicComponent = Place(AddressOf ped.ModeBeschriftung, 104, 397)
        Assert.Equal("B1", b1.ID)
        Assert.Equal(New Point(100, 400), b1.Location)
    End Sub

    <Fact>
    Public Sub ArcsRunBetweenPlaceAndTransitionAndAddUp()
        Dim s As GraphicComponent = Place(AddressOf ped.ModeStellen, 100, 100)
        Dim t As GraphicComponent = Place(AddressOf ped.ModeTransitionen, 300, 100)
        ' Each tool goes back to Auswahl after its action, so the mode is chosen again before
        ' every arc.
        ped.ModeVerbindungen()
        Click(500, 500)                       ' nothing to start from
        Assert.Empty(Paths())
        ' Place, empty spot, transition: the empty spot becomes the bend point.
        Click(100, 100) : Click(200, 300) : Click(300, 100)
        Dim p As PEDPathComponent = CType(Paths()(0), PEDPathComponent)
        Assert.Same(s, p.StartGraphicComponent)
        Assert.Same(t, p.EndGraphicComponent)
        Assert.Equal(3, p.Parts.Count)        ' start, bend point, end
        ped.ModeVerbindungen()
        Click(100, 100) : Click(300, 100)     ' the same arc again weighs twice
        ' Still one arc; its weight went from 1 to 2 instead.
        Assert.Equal(1, Paths().Count)
        Assert.Equal(2, p.Value)
        ped.ModeVerbindungen()
        ' Starts at T1 and adds a bend point; Esc then throws the unfinished arc away, so the
        ' count stays 1.
        Click(300, 100) : Click(200, 200)
        Key(ChrW(27))                          ' Esc drops the arc being drawn
        Assert.Equal(1, Paths().Count)
        ' Communication lines start at places only.
        ped.ModeNegativeKommunikationslinien()
        ' Clicking T1 in this mode starts nothing.
        Click(300, 100)
        Assert.Equal(1, Paths().Count)
        ' From S1 to T1 this time, which does give a second path.
        Click(100, 100) : Click(300, 100)
        Assert.Equal(PEDPathType.Negativ, CType(Paths()(1), PEDPathComponent).Type)
        ' On a recognizer, an arc from its frame and one from a slot row stay two arcs.
        Place(AddressOf ped.ModeSpracherkenner, 500, 300)
        Dim r As GraphicComponent = ed.GraphicComponentList.OfType(Of PEDSpracherkennerComponent)().First()
        For Each i As Integer In New Integer() {7, 1}
            ' Selection points 7 and 1, each offset by 2 pixels so the click lands on the handle;
            ' both arcs end on S1, and the 2 earlier arcs plus these 2 make the 4 asserted.
            Dim pt As Point = r.GetSelectionPoint(i) + New Size(2, 2)
            ped.ModeVerbindungen()
            Click(pt.X, pt.Y) : Click(100, 100)
        Next
        Assert.Equal(4, Paths().Count)
    End Sub

    <Fact>
    Public Sub SelectingMovingAndReconnecting()
        Dim s As GraphicComponent = Place(AddressOf ped.ModeStellen, 100, 100)
        Dim t As GraphicComponent = Place(AddressOf ped.ModeTransitionen, 300, 100)
        Dim t2 As GraphicComponent = Place(AddressOf ped.ModeTransitionen, 500, 100)
        ' A plain click selects S1 alone.
        Click(100, 100)
        Assert.Equal(New Object() {s}, ed.SelectedGraphicComponentList.ToArray())
        ' Moving over T1 without a button shows its kind and ID in the main window's status bar.
        Raise("MouseMove", 300, 100)
        Assert.Equal("Transition T1", main.StatusBarPanel2.Text)
        Drag(20, 20, 400, 150)                ' rubber band round S1 and T1
        Assert.True(s.Selected AndAlso t.Selected AndAlso Not t2.Selected)
        Dim gap As Size = t.Location - New Size(s.Location)
        ' S1 is dragged by (23, 38) and T1 goes along; both snap afterwards, so only the grid and
        ' the kept gap are checked, not the exact offset.
        Drag(100, 100, 123, 138)              ' moved together, on the grid
        Assert.Equal(t.Location - gap, s.Location)
        ' Placed S1 had its bounds at (75, 74), so X + 25 and Y + 26 give its centre: 75 + 25 =
        ' 100 and 74 + 26 = 100, and both must stay multiples of 10 after the move.
        Assert.True(s.X > 75 AndAlso (s.X + 25) Mod 10 = 0 AndAlso (s.Y + 26) Mod 10 = 0)
        ' An arc's selected end point pressed again goes to the element clicked next.
        ped.ModeVerbindungen()
        ' After the move S1's centre lies near (120, 140), so this draws an arc from S1 to T1 at
        ' the same height.
        Click(120, 140) : Click(320, 140)
        Dim p As PEDPathComponent = CType(Paths()(0), PEDPathComponent)
        Dim endPt As GraphicComponent = CType(p.Parts(p.Parts.Count - 1), GraphicComponent)
        Dim c As Point = endPt.Bounds.Location + New Size(3, 3)
        ' The empty click clears the selection, the first click on the end point selects it, the
        ' second picks it up, and the click on T2 drops it there.
        Click(600, 400) : Click(c.X, c.Y) : Click(c.X, c.Y)
        Click(500, 100)
        Assert.Same(t2, p.EndGraphicComponent)
        ' The end point held by the test is no longer in the structure list after reconnecting.
        Assert.False(ped.SideBar.StructureControl.containsGraphicComponent(endPt))
        Assert.Equal(PEDMode.Auswahl, ed.pedMode)
    End Sub

    Private Function Edit(ByVal x As Integer, ByVal y As Integer, ByVal text As String) As Boolean
        DoubleClick(x, y)
        ' The in-place editor is the first RichTextBox among the editor's children; if none
        ' appeared, the double click opened no edit.
        Dim box As Control = ed.Controls.OfType(Of RichTextBox)().FirstOrDefault()
        If box Is Nothing Then Return False
        box.Text = text
        Click(600, 400)                        ' a click elsewhere ends the edit
        ' True only when the box has been removed, meaning the edit was committed.
        Return Not ed.Controls.Contains(box)
    End Function

    <Fact>
    Public Sub DoubleClickEditsTokensLimitOrientationTextAndWeight()
        Dim s As PEDStellenComponent = CType(Place(AddressOf ped.ModeStellen, 100, 100), PEDStellenComponent)
        Dim t As PEDTransitionComponent = CType(Place(AddressOf ped.ModeTransitionen, 300, 100), PEDTransitionComponent)
        Dim b As GraphicComponent = Place(AddressOf ped.ModeBeschriftung, 100, 300)
        Assert.True(Edit(100, 100, "3"))
        Assert.Equal(3, s.Marken)
        ' S1 spans 75 to 125 by 74 to 124, so (122, 121) falls on its bottom-right corner.
        Assert.True(Edit(122, 121, "2"))       ' the corner square edits the limit
        Assert.Equal(2, s.Limit)
        ' Setting the limit to 2 cut the 3 tokens down to 2.
        Assert.Equal(2, s.Marken)
        Dim wasHorizontal As Boolean = t.Horizontal
        ' On a transition a double click opens no text box; it turns the transition instead.
        DoubleClick(300, 100)
        Assert.NotEqual(wasHorizontal, t.Horizontal)
        Assert.True(Edit(b.X + 5, b.Y + 5, "Anfang"))
        Assert.Equal("Anfang", b.Text)
        ped.ModeVerbindungen()
        Click(100, 100) : Click(200, 300) : Click(300, 100)
        Dim p As PEDPathComponent = CType(Paths()(0), PEDPathComponent)
        Dim a As Point = CType(p.Parts(1), GraphicComponent).Location, z As Point = CType(p.Parts(2), GraphicComponent).Location
        ' Midpoint of the segment from the bend point to the end, moved 3 pixels off it; editing
        ' there sets the arc's weight.
        Assert.True(Edit((a.X + z.X) \ 2 + 3, (a.Y + z.Y) \ 2 + 3, "4"))
        Assert.Equal(4, p.Value)
    End Sub

    <Fact>
    Public Sub EditCommandsCutCopyPasteAndDeleteAlsoBetweenWindows()
        Place(AddressOf ped.ModeStellen, 100, 100)
        Place(AddressOf ped.ModeTransitionen, 300, 100)
        ped.ModeVerbindungen()
        Click(100, 100) : Click(300, 100)
        ' Selects S1, T1 and their arc, so the copy carries all three.
        ped.BearbeitenSelectAll()
        main.C1Command_Bearbeiten_Kopieren.PerformClick()
        ' The copy lands in a second window and follows the mouse until a click drops it.
        Dim ped2 As PEDForm = main.PEDStarten()
        ' From here on every helper drives the second editor.
        ed = ped2.Editor
        main.C1Command_Bearbeiten_Einfügen.PerformClick()
        ' The pasted copy follows the pointer until the click drops it.
        Raise("MouseMove", 300, 300)
        Click(300, 300)
        ' Numbering starts again in the new window; IDs beginning with PP are left out of the
        ' comparison.
        Assert.Equal(New String() {"S1", "T1", "P1"}, ed.GraphicComponentList.ToArray().Select(Function(o) CType(o, GraphicComponent).ID).Where(Function(i) Not i.StartsWith("PP")).ToArray())
        Dim c As GraphicComponent = CType(ed.GraphicComponentList(0), GraphicComponent)
        Assert.True(c.X > 75 AndAlso (c.X + 25) Mod 10 = 0 AndAlso (c.Y + 26) Mod 10 = 0)
        ' The editor takes the focus so that the Bearbeiten commands act on this window.
        ed.Focus()
        ped2.BearbeitenSelectAll()
        ped2.BearbeitenAusschneiden()
        Assert.Empty(ed.GraphicComponentList)
        ped2.BearbeitenEinfügen()
        Click(200, 200)
        ' The pasted elements stay in the list, since the next line clicks element 0, so this call
        ' only empties the selection.
        ed.RemoveAllSelected()
        ' Element 0 is the place; +25 reaches its centre from its top-left corner.
        Click(CType(ed.GraphicComponentList(0), GraphicComponent).X + 25, CType(ed.GraphicComponentList(0), GraphicComponent).Y + 25)
        Key(ChrW(8))                           ' Backspace deletes like Löschen
        Dim rest As GraphicComponent = Assert.IsType(Of PEDTransitionComponent)(Assert.Single(ed.GraphicComponentList.ToArray()))
        Assert.Empty(rest.Connections)         ' the arc went with its place
    End Sub

    <Fact>
    Public Sub KeysGoToTheCanvasAgainAfterAClickButNotWhileTheFocusIsElsewhere()
        Place(AddressOf ped.ModeStellen, 100, 100)
        Place(AddressOf ped.ModeStellen, 300, 100)
        ' A key aimed at the properties panel, or a dialog that took the focus, leaves the net alone.
        Click(300, 100)
        ' With the properties panel's text box focused, Löschen from the menu must leave both
        ' places in the net.
        ped.SideBar.PropertyControl.TextBoxBezeichnung.Focus()
        main.C1Command_Bearbeiten_Löschen.PerformClick()
        Assert.Equal(2, ed.GraphicComponentList.Count)
        ' Clicking the canvas again takes the focus back, and the same command then deletes S2.
        Click(300, 100)
        main.C1Command_Bearbeiten_Löschen.PerformClick()
        Assert.Single(ed.GraphicComponentList.ToArray())
    End Sub

    <Fact>
    Public Sub ContextMenuAndPropertiesPanel()
        Dim s As PEDStellenComponent = CType(Place(AddressOf ped.ModeStellen, 100, 100), PEDStellenComponent)
        Dim r As PEDSpracherkennerComponent = CType(Place(AddressOf ped.ModeSpracherkenner, 400, 100), PEDSpracherkennerComponent)
        ped.ModePositiveKommunikationslinien()
        ' Place to recognizer with no bend point, so the line has only its start and end parts.
        Click(100, 100) : Click(400, 100)
        Dim p As PEDPathComponent = CType(Paths()(0), PEDPathComponent)
        Dim a As Point = CType(p.Parts(0), GraphicComponent).Location, z As Point = CType(p.Parts(1), GraphicComponent).Location
        ' A right click 3 pixels off the line's midpoint opens the context menu for the line.
        Click((a.X + z.X) \ 2 + 3, (a.Y + z.Y) \ 2 + 3, MouseButtons.Right)
        ed.C1CommandAddPathPoint.PerformClick()
        Assert.Equal(3, p.Parts.Count)
        Click(100, 100, MouseButtons.Right)
        ed.C1CommandToBack.PerformClick()
        Assert.Same(s, ed.GraphicComponentList(0))
        ed.C1CommandToFront.PerformClick()
        Assert.Same(s, ed.GraphicComponentList(ed.GraphicComponentList.Count - 1))
        ed.C1CommandEigenschaften.PerformClick()
        Dim pc As PEDEigenschaftenControl = ped.SideBar.PropertyControl
        Assert.Same(s, pc.GraphicComponent)
        ' Each display option is clicked once; all of them start on, so one click turns each off.
        For Each c As C1.Win.C1Command.C1Command In New C1.Win.C1Command.C1Command() {ed.C1CommandShowGrid, ed.C1CommandShowPageBorder, ed.C1CommandShowID, ed.C1CommandShowText, ed.C1CommandShowLamps}
            c.PerformClick()
        Next
        Assert.False(ed.GridVisible OrElse ed.showPageLines OrElse ed.showID OrElse ed.showText OrElse ped.LampsPanel.Visible)

        ' The panel writes what is typed into the element, with its rules.
        pc.TextBoxMarken.Text = "-4"
        pc.TextBoxLimit.Text = "3"
        pc.TextBoxBezeichnung.Text = "Vorrat"
        pc.RBBottomRight.PerformClick()
        ' The minus sign is dropped, so -4 gives 4 tokens, and the limit of 3 set afterwards
        ' leaves them at 4, unlike the double-click limit edit.
        Assert.Equal({4, 3}, {s.Marken, s.Limit})
        Assert.Equal("Vorrat", s.Text)
        Assert.Equal(SelectionPoint.BottomRight, s.TextPosition)
        pc.TextBoxID.Text = "S7"
        ' The ID is taken on LostFocus, which is raised here directly.
        GetType(Control).GetMethod("OnLostFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pc.TextBoxID, New Object() {EventArgs.Empty})
        Assert.Equal("S7", s.ID)
        pc.GraphicComponent = p
        ' A weight of 0 is stored as 1, and a trackbar value of 20 gives a label factor of 2.0.
        pc.TextBoxGewicht.Text = "0"
        pc.TrackBarDeltaX.Value = 20
        GetType(TrackBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pc.TrackBarDeltaX, New Object() {EventArgs.Empty})
        Assert.Equal(1, p.Value)
        Assert.Equal(2.0, p._labelFactorX, 3)
        pc.GraphicComponent = r
        pc.TextBoxTimeout.Text = "500"
        pc.CheckBoxErkennungsBufferEcho.Checked = Not r.Echo
        pc.CheckBoxClearSpeakBuffer.Checked = Not r.ClearSpeakBuffer
        ' Made clean first, so the grammar edit alone must mark the net dirty.
        ped.setDirty(False)
        ' An empty grammar text gives [Sprachbefehle]; the timeout of 500 typed above comes out as
        ' 0.
        pc.TextBoxGrammatik.Text = ""
        Assert.False(ped.isClean)
        Assert.Equal(0, r.Timeout)
        Assert.Equal(pc.CheckBoxErkennungsBufferEcho.Checked, r.Echo)
        Assert.Equal(pc.CheckBoxClearSpeakBuffer.Checked, r.ClearSpeakBuffer)
        Assert.Equal("[Sprachbefehle]", r.GrammerFile)
    End Sub
End Class
