Imports System.IO
Imports Regelungstechnik
Imports Xunit

Public Class MainFormTests
    ' The program keeps init.xml in the current directory; each test gets a fresh one.
    Private Shared Sub InNewDirectory(ByVal test As Action(Of String))
        Dim before As String = Environment.CurrentDirectory
        ' A random name keeps tests from sharing an init.xml.
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        Environment.CurrentDirectory = dir
        Try
            test(dir)
        Finally
            ' The old directory is restored before the delete, because Windows does not remove a
            ' directory that a running process has as its current directory.
            Environment.CurrentDirectory = before
            Directory.Delete(dir, True)
        End Try
    End Sub

    Private Shared Function SaveNet(ByVal form As mainForm, ByVal pepPath As String) As PEDForm
        ' Opens a new, empty net in this main window; pointing it at pepPath and clearing the new
        ' flag before the save makes savePetriNetz write there.
        Dim ped As PEDForm = form.PEDStarten()
        ped.Properties.setPropertyString("APP_WORKING_PREFERENCES_PATH", pepPath)
        ped.setNewFile(False)
        Assert.True(ped.savePetriNetz())
        Return ped
    End Function

    <Fact>
    Public Sub StartWithoutInitFileShowsTheShieldAndTakesTheDefaults()
        InNewDirectory(Sub(dir)
                           Using form As New mainForm()
                               ' Shortened so the shield closes within the test.
                               form.StartupShieldTimer.Interval = 50
                               form.Show()
                               ' Kept in a local, because the field is set to Nothing once the
                               ' shield closes.
                               Dim shield As StartupShieldForm = form.startupShield
                               Assert.True(shield.Visible)
                               WaitFor(Function() form.startupShield Is Nothing)
                               Assert.True(shield.IsDisposed)

                               ' Without init.xml the window must take the values that
                               ' writeDefaultInitValues returns.
                               Dim defaults As PropertiesManager = New DefaultValues().writeDefaultInitValues()
                               Assert.Equal(defaults.getPropertyPoint("APP_WINDOW_LOCATION"), form.Location)
                               Assert.Equal(defaults.getPropertySize("APP_WINDOW_SIZE"), form.Size)
                               Assert.NotNull(form.theVoice.Voice)
                               Assert.True(form.theEar.enabled)

                               ' A heard phrase moves the audio bar, which sits in the status bar's last panel.
                               form.theEar.RecoContext.Hear("hallo")
                               ' Hearing a phrase sets the audio bar to 50, and the bar must still
                               ' fit inside the status bar.
                               Assert.Equal(50, form.AudioBar.Value)
                               Assert.True(form.AudioBar.Right <= form.MainStatusBar.Width)

                               ' A net never saved is not listed for the next start.
                               form.PEDStarten()
                               ' Ending the program writes init.xml into the current directory,
                               ' here the test directory.
                               form.ProgrammBeenden()
                               Dim init As New PropertiesManager()
                               init.loadPropertiesXML(Path.Combine(dir, "init.xml"))
                               Assert.False(init.getPropertyBoolean("APP_START_PETRINETZ"))
                               Assert.False(init.containsKey("APP_START_PETRINETZ1"))

                               ' Without a help viewer the command must not stop the program.
                               form.C1Command_Hilfe_Online.PerformClick()

                               ' Speech input follows its own setting, also with speech output off.
                               init.setPropertyBoolean("APP_TTSENABLED", False)
                               ' Written back with speech output off; the next main window then
                               ' has no voice object while its ear is still created.
                               init.savePropertiesXML(Path.Combine(dir, "init.xml"))
                               Using other As New mainForm()
                                   other.Show()
                                   Assert.Null(other.theVoice)
                                   Assert.NotNull(other.theEar)
                               End Using
                           End Using
                       End Sub)
    End Sub

    <Fact>
    Public Sub BeendenWritesTheOpenDocumentsAndTheNextStartReopensThem()
        InNewDirectory(Sub(dir)
                           ' Both documents live in the test directory; these paths are what
                           ' init.xml must list.
                           Dim rtpPath As String = Path.Combine(dir, "kreis.rtp")
                           Dim pepPath As String = Path.Combine(dir, "netz.pep")
                           Using form As New mainForm()
                               form.Show()
                               Dim rt As RegelungstechnikForm = form.RegelungstechnikStarten()
                               rt.Properties.setPropertyString("APP_WORKING_PREFERENCES_PATH", rtpPath)
                               rt.Properties.setPropertyString("PREF_REGELKREIS_BEZEICHNUNG", "Kreis1")
                               ' Cleared before the save, as in SaveNet; the .rtg appears beside
                               ' the .rtp.
                               rt.setNewFile(False)
                               Assert.True(rt.saveRegelkreis())
                               Assert.True(File.Exists(Path.Combine(dir, "kreis.rtg")))
                               SaveNet(form, pepPath)
                               ' A position other than the default, to see that it is saved.
                               form.Location = New Point(30, 40)
                               ' Beenden writes the open documents and the window position to
                               ' init.xml.
                               form.C1Command_Datei_Beenden.PerformClick()
                           End Using

                           ' A new main window in the same directory reads that init.xml.
                           Using form As New mainForm()
                               form.Show()
                               Assert.Equal(New Point(30, 40), form.Location)
                               ' Both documents are open again.
                               Assert.Equal(2, form.MdiChildren.Length)
                               Assert.Equal("Regelkreis - Kreis1", CType(form.regelungstechnik(0), RegelungstechnikForm).Text)
                               Assert.Equal(pepPath, CType(form.petrinetze(0), PEDForm).Properties.getPropertyString("APP_WORKING_PREFERENCES_PATH"))
                               ' One counter numbers both kinds.
                               Assert.Equal(rtpPath, form.startupProps.getPropertyString("APP_START_REGELUNGSTECHNIK1"))
                               ' The Regelungstechnik window got 1 and the net 2, in the order
                               ' they were opened.
                               Assert.Equal(pepPath, form.startupProps.getPropertyString("APP_START_PETRINETZ2"))
                           End Using
                       End Sub)
    End Sub

    <Fact>
    Public Sub OpeningANetAlreadyOpenBringsItForward()
        InNewDirectory(Sub(dir)
                           Using form As New mainForm()
                               form.Show()
                               Dim first As PEDForm = SaveNet(form, Path.Combine(dir, "a.pep"))
                               SaveNet(form, Path.Combine(dir, "b.pep"))
                               ' b, saved last, is the active window.
                               Assert.NotSame(first, form.ActiveMdiChild)

                               ' The name is given without an extension; the open runs on the
                               ' timer's tick.
                               form.PetriNetzÖffnenFName = Path.Combine(dir, "a")
                               form.TimerPetriNetzÖffnen.Start()
                               ' The timer is disabled once the open has run, which is what the
                               ' wait checks.
                               WaitFor(Function() Not form.TimerPetriNetzÖffnen.Enabled)
                               ' a is open already, so no third window appears and a comes to the
                               ' front instead.
                               Assert.Equal(2, form.petrinetze.Count)
                               Assert.Same(first, form.ActiveMdiChild)

                               ' A net not open yet gets its own window.
                               For Each ext As String In New String() {".pep", ".peg", ".ped"}
                                   ' All three files are copied, so c opens as a full net.
                                   File.Copy(Path.Combine(dir, "a" & ext), Path.Combine(dir, "c" & ext))
                               Next
                               form.PetriNetzÖffnenFName = Path.Combine(dir, "c")
                               form.TimerPetriNetzÖffnen.Start()
                               WaitFor(Function() Not form.TimerPetriNetzÖffnen.Enabled)
                               Assert.Equal(3, form.petrinetze.Count)
                           End Using
                       End Sub)
    End Sub

    <Fact>
    Public Sub TheNetChosenInFensterOrLeftAfterClosingGetsItsMenusAndCommands()
        InNewDirectory(Sub(dir)
                           Using form As New mainForm()
                               form.Show()
                               Dim first As PEDForm = SaveNet(form, Path.Combine(dir, "a.pep"))
                               Dim second As PEDForm = SaveNet(form, Path.Combine(dir, "b.pep"))
                               first.setDirty()
                               ' The Fenster menu is found by its text; ShowDropDown opens it so
                               ' its window items can be clicked, each carrying its form in Tag.
                               Dim fenster As ToolStripMenuItem = form.C1MainMenu1.Items.OfType(Of ToolStripMenuItem)().First(Function(i) i.Text.Contains("Fenster"))
                               fenster.ShowDropDown()
                               fenster.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Tag Is first).PerformClick()
                               Assert.Same(first, form.ActiveMdiChild)
                               Assert.True(form.C1CommandMenu_PetriNetz.Visible)
                               Assert.True(form.ToolBar_PetriNetz.Visible)
                               ' first is dirty, so Speichern is enabled along with the net tools.
                               Assert.True(form.C1Command_PetriNetz_Stellen.Enabled)
                               Assert.True(form.C1Command_Datei_Speichern.Enabled)

                               ' The net left after the active one closes shows its own state.
                               second.setDirty()
                               ' first is made clean before Close; second is dirty, so Speichern
                               ' stays enabled for it.
                               first.setDirty(False)
                               first.Close()
                               Assert.Same(second, form.ActiveMdiChild)
                               Assert.True(form.ToolBar_PetriNetz.Visible)
                               Assert.True(form.C1Command_Datei_Speichern.Enabled)
                           End Using
                       End Sub)
    End Sub
End Class
