Imports System.IO
Imports Regelungstechnik
Imports Xunit

Public Class EditorFilesTests
    ''' <summary>
    ''' Shared by every test in the class; each test writes under its own base name (a, b, c, d,
    ''' bild), and the directory is never emptied, so tests delete or overwrite the files they
    ''' check.
    ''' </summary>
    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "editorfiles")

    ' A net window as the main window opens it (Datei > Neu or Öffnen); ampel.ped has every element kind.
    Private Shared Function OpenNet(Optional ByVal pep As String = Nothing, Optional ByVal peg As String = Nothing) As PEDForm
        ' Needed before any save or file write below; it does nothing when the directory already
        ' exists.
        Directory.CreateDirectory(Dir)
        ' Each call builds its own main window, so every test that uses OpenNet disposes it
        ' through MdiParent at the end.
        Dim main As New mainForm()
        ' Both settings are changed before Show, so the window comes up with them already in
        ' place.
        main.startupProps.setPropertyBoolean("APP_SHOW_STARTUPSHIELD", False)
        main.startupProps.setPropertyBoolean("APP_SOUND_ON", False)
        main.Show()
        Dim f As PEDForm = main.PEDStarten(pep, peg)
        ' A new net gets its drawing from ampel.ped and is then marked dirty, which is why its
        ' title ends in '*' in the first test.
        If pep Is Nothing Then
            f.Editor.LoadGraphic(PNEngineTests.DataFile("ampel.ped"))
            f.setDirty()
        Else
            ' With paths given, the net is loaded from those files; the tests pass the .pep and
            ' .peg paths and keep the matching .ped beside them.
            f.loadPetriNetz(Nothing)
        End If
        Return f
    End Function

    ''' <summary>
    ''' Only the .pep path is set, yet the tests then read name.ped from the same directory, so the
    ''' other files take their names from it; setNewFile(False) comes before the save.
    ''' </summary>
    Private Shared Sub SaveAs(ByVal f As PEDForm, ByVal name As String)
        f.Properties.setPropertyString("APP_WORKING_PREFERENCES_PATH", Path.Combine(Dir, name & ".pep"))
        f.setNewFile(False)
        Assert.True(f.savePetriNetz())
    End Sub

    ' Presses the default button (Yes, OK, Save) of each dialog that shows.
    Private Shared Function AnswerYes() As Timer
        ' A WinForms timer ticks on the UI thread through the message loop, which a modal dialog
        ' keeps running, so it can click a dialog while the test is blocked in the call that
        ' opened it; disposing it in the caller's Using stops the clicks.
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    ' ToArray takes a copy first, because each click can close a
                                    ' dialog and change Application.OpenForms during the loop;
                                    ' forms without an AcceptButton are left alone.
                                    For Each d As Form In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Modal AndAlso o.AcceptButton IsNot Nothing).ToArray()
                                        d.AcceptButton.PerformClick()
                                    Next
                                End Sub
        answer.Start()
        Return answer
    End Function

    <Fact>
    Public Sub SavedNetOpensTheSame()
        Dim f As PEDForm = OpenNet()
        ' The '*' reflects the dirty state set in OpenNet.
        Assert.Equal("Neues Petri-Netz*", f.Text)
        ' The structure list holds every element, the arc's four points under it.
        Assert.Equal(12, f.SideBar.StructureControl.grid.Rows.Count)
        ' A width other than the default, so reopening below proves the column width is saved and
        ' restored rather than reset.
        f.SideBar.StructureControl.grid.Cols(0).Width = 66
        SaveAs(f, "a")
        Assert.Equal("Petri-Netz - Neu", f.Text)

        ' Opened in a second main window, so nothing is shared with f except the files on disk.
        Dim g As PEDForm = OpenNet(Path.Combine(Dir, "a.pep"), Path.Combine(Dir, "a.peg"))
        Assert.Equal("Petri-Netz - Neu", g.Text)
        Assert.Equal(66, g.SideBar.StructureControl.grid.Cols(0).Width)
        Assert.Equal(f.SideBar.Size, g.SideBar.Size)
        ' Saving the reopened net again and comparing both drawings with ampel.ped checks that
        ' load and save leave the text unchanged.
        SaveAs(g, "b")
        Dim expected As String = File.ReadAllText(PNEngineTests.DataFile("ampel.ped"))
        Assert.Equal(expected, File.ReadAllText(Path.Combine(Dir, "a.ped")))
        Assert.Equal(expected, File.ReadAllText(Path.Combine(Dir, "b.ped")))

        ' A drawing that cannot be written leaves the net unsaved, and closing with Yes keeps it open.
        Directory.CreateDirectory(Path.Combine(Dir, "d.ped"))
        ' A directory named d.ped sits where the drawing must be written, so the write fails; the
        ' net is pointed at d.pep and marked dirty so closing has something to save.
        g.Properties.setPropertyString("APP_WORKING_PREFERENCES_PATH", Path.Combine(Dir, "d.pep"))
        g.setDirty()
        ' The timer stays active through the whole close, so every dialog raised during it is
        ' accepted.
        Using answer As Timer = AnswerYes()
            Assert.False(g.PEDBeenden())
        End Using
        Assert.False(g.isClean)
        ' Removed again so the directory does not outlive the test.
        Directory.Delete(Path.Combine(Dir, "d.ped"))
        ' f and g each got their own main window from OpenNet, so both are disposed.
        f.MdiParent.Dispose()
        g.MdiParent.Dispose()
    End Sub

    <Fact>
    Public Sub GrafikSpeichernWritesTheWholeCanvasInTheChosenFormat()
        Dim f As PEDForm = OpenNet()
        f.Properties.setPropertyString("APP_WORKING_PREFERENCES_PATH", Path.Combine(Dir, "bild.pep"))
        f.Properties.setPropertyInteger("PREF_PETRINETZ_GRAPHICFORMAT", 1)   ' Windows Bitmap
        ' Removed first so the check below reads this run's output, not a file left by an earlier
        ' run.
        File.Delete(Path.Combine(Dir, "bild.bmp"))
        ' The save dialog proposes bild.png; its Save button is pressed as soon as it shows.
        Using accept As Timer = AnswerYes()
            ' The click returns only after the save dialog has closed, which the timer does by
            ' pressing Save.
            CType(f.MdiParent, mainForm).C1Command_PetriNetz_SaveGraphic.PerformClick()
        End Using
        ' Image.FromFile keeps the file locked until the image is disposed, which is why the
        ' delete comes after the Using block.
        Using img As Image = Image.FromFile(Path.Combine(Dir, "bild.bmp"))
            Assert.Equal(Imaging.ImageFormat.Bmp.Guid, img.RawFormat.Guid)
            ' The image has the editor's full size, not just the part visible in the window.
            Assert.Equal(f.Editor.Size, img.Size)
        End Using
        File.Delete(Path.Combine(Dir, "bild.bmp"))
        f.MdiParent.Dispose()
    End Sub

    <Fact>
    Public Sub OverviewClickCentresTheCanvasThere()
        Dim f As PEDForm = OpenNet()
        ' Calls the overview's centring directly with a canvas point instead of sending a mouse
        ' click.
        f.SideBar.OverViewControl.centerOnPoint(New Point(1400, 1600))
        Dim c As Size = f.Content.ClientSize
        Dim p As Point = f.Content.AutoScrollPosition
        ' AutoScrollPosition is the negative scroll offset, so half the client width minus it is
        ' the canvas X at the view's centre: a width of 800 scrolled by 1000 gives 400 - (-1000) =
        ' 1400; two pixels either way allow for rounding.
        Assert.InRange(c.Width \ 2 - p.X, 1398, 1402)
        Assert.InRange(c.Height \ 2 - p.Y, 1598, 1602)
        f.MdiParent.Dispose()
    End Sub

    <Fact>
    Public Sub MissingColumnWidthsTakeTheDefaults()
        Directory.CreateDirectory(Dir)
        Dim peg As String = Path.Combine(Dir, "c.peg")
        ' The .peg holds only a window state and no column widths, and c.ped exists but is empty,
        ' so the grids have nothing to restore.
        File.WriteAllText(peg, "<properties><Integer key=""PED_WINDOW_STATE"">2</Integer></properties>")
        File.WriteAllText(Path.Combine(Dir, "c.ped"), "")
        ' Opened although c.pep itself is never created here.
        Dim f As PEDForm = OpenNet(Path.Combine(Dir, "c.pep"), peg)
        Assert.Equal(80, f.SideBar.StructureControl.grid.Cols(0).Width)
        Assert.Equal(70, f.SideBar.StructureControl.grid.Cols(1).Width)
        Assert.Equal(490, f.BottomBar.LogGrid.Cols(2).Width)
        f.MdiParent.Dispose()
    End Sub

    <Fact>
    Public Sub SettingsOkAppliesClampedValuesAndCancelDrops()
        Dim f As PEDForm = OpenNet()
        Using d As New PEDEinstellungenForm
            d.PEDClient = f
            d.createAll()
            d.Show()
            d.TextBoxBezeichnung.Text = "Ampel"
            ' The asserts below show how these values come out: 5 tokens per place become 10, and
            ' 20 pages horizontally become 10.
            d.TextBoxMaxMarksPerPlace.Text = "5"
            d.TextBoxPagesHorizontal.Text = "20"
            d.CheckBoxShowStructure.Checked = False
            ' OK writes the dialog's values into the net; the Using block disposes the dialog
            ' afterwards.
            d.ButtonOk.PerformClick()
        End Using
        Assert.Equal(10, f.Manager.MaxMarkenProStelle)
        ' Ten pages of 670 less the margins of 20 on each side.
        Assert.Equal(New Size(6300, 1920), f.Editor.Size)
        Assert.False(f.SideBar.StructureControl.Visible)
        Using d As New PEDEinstellungenForm
            d.PEDClient = f
            d.createAll()
            d.Show()
            ' The second dialog changes the name and then cancels, so the property must still hold
            ' the value from the first OK.
            d.TextBoxBezeichnung.Text = "Anders"
            d.ButtonCancel.PerformClick()
        End Using
        Assert.Equal("Ampel", f.Properties.getPropertyString("PREF_PETRINETZ_BEZEICHNUNG"))
        f.MdiParent.Dispose()
    End Sub

    <Fact>
    Public Sub CommandDialogAddsChangesAndDeletesCommands()
        Dim f As PEDForm = OpenNet()
        ' T3 in ampel.ped is a recognizer; the dialog edits its slot list.
        Dim reco As PEDSpracherkennerComponent = f.Editor.getGraphicComponent("T3", Nothing)
        Using d As New PEDCommandListForm
            d.PEDClient = f
            d.Spracherkenner = reco
            d.createAll()
            d.Show()
            d.TextBoxBefehl.Text = "licht aus"
            d.CheckBoxStartsWith.Checked = False
            d.CheckBoxContains.Checked = True
            ' A trackbar value of 50 becomes a slot weight of 0.5.
            d.TBWeight.Value = 50
            d.ButtonHinzufügen.PerformClick()
            ' Grid rows start at 1. Row 2 is changed before row 1 is deleted, so the asserts
            ' expect the changed command to move up to the first slot while the added one stays
            ' last.
            d.CommandGrid.Select(2, 0)
            d.TextBoxBefehl.Text = "hilfe bitte"
            d.ButtonÄndern.PerformClick()
            d.CommandGrid.Select(1, 0)
            d.ButtonLöschen.PerformClick()
            d.ButtonOk.PerformClick()
        End Using
        ' Read from the recognizer itself after the dialog has been disposed.
        Dim slots As ArrayList = reco.SlotList
        Assert.Equal(2, slots.Count)
        Assert.Equal("hilfe bitte", CType(slots(0), PEDSpracherkennerSlot).Command)
        Dim added As PEDSpracherkennerSlot = slots(1)
        Assert.Equal("licht aus", added.Command)
        Assert.True(added._contains AndAlso Not added._startsWith)
        Assert.Equal(0.5, added._weight)
        f.MdiParent.Dispose()
    End Sub

    <Fact>
    Public Sub LampForgetsARemovedTransitionAndThePanelReverses()
        Dim f As PEDForm = OpenNet()
        ' Lamp 0 is taken before T1 is removed; afterwards it must hold no switch-on transitions.
        Dim lamp As PEDLampenControl = f.LampsPanel.LampArray(0)
        Dim t1 As PEDTransitionComponent = f.Editor.getGraphicComponent("T1", Nothing)
        ' As Löschen does: the net drops T1, then the lamps drop what the net no longer has.
        f.Editor.Remove(t1)
        f.LampsPanel.cleanLampsListener()
        Assert.Equal(0, lamp.switchOnTransitions().Count)
        ' After the flip, the lamp now first in LampArray shows '?' as its text.
        f.LampsPanel.flipLamps()
        Assert.Equal("?", CType(f.LampsPanel.LampArray(0), PEDLampenControl).LampenText)
        f.MdiParent.Dispose()
    End Sub
End Class
