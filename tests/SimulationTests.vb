Imports System.IO
Imports Regelungstechnik
Imports Xunit

''' <summary>
''' Drives the whole program through its windows: a net window is opened from the main form and
''' loaded with data/netz.ped, then step, play and stop modes, the step log with its rollback and
''' saving, the lamp, speech and speech recognition are checked. Stelle looks up a place by id and
''' Feuerbereit recomputes and lists the ready transitions. Each test opens its own window, so
''' markings set by one test do not carry over to another.
''' </summary>
Public Class SimulationTests
    ''' <summary>A net window of the program, as Datei > Neu > Petri-Netz makes it, holding data/netz.ped.</summary>
    Private Shared Function Netz() As PEDForm
        Dim main As New mainForm()
        main.Show()
        Dim ped As PEDForm = main.PEDStarten()
        ped.Editor.LoadGraphic(PNEngineTests.DataFile("netz.ped"))
        ' Trace logging on makes each firing add a row to the bottom bar's log grid, which later
        ' tests read.
        ped.Manager.logTrace = True
        Return ped
    End Function

    Private Shared Function Stelle(ByVal ped As PEDForm, ByVal id As String) As PEDStellenComponent
        Return CType(ped.Editor.getGraphicComponent(id, Nothing), PEDStellenComponent)
    End Function

    Private Shared Function Feuerbereit(ByVal ped As PEDForm) As String
        ped.Manager.evalFeuerbereiteTransitionen()
        ' Ready transition ids in list order, joined by spaces; an empty string when nothing can
        ' fire.
        Return String.Join(" ", ped.Manager.FeuerbereiteTransitionen.Cast(Of GraphicComponent).Select(Function(t) t.ID))
    End Function


    <Fact>
    Public Sub StepFiresByTheArcRulesAndStopPutsTheTokensBack()
        Dim ped As PEDForm = Netz()
        ' Entering step mode hides the grid; the second call below fires a transition.
        ped.ModeSchritt()
        Assert.False(ped.Editor.GridVisible)
        ' t2 waits for its negative line: s4 holds 1, not fewer than the weight 1.
        Assert.Equal("t1 frage", Feuerbereit(ped))
        Stelle(ped, "s3").Marken = 0
        ' Emptying s3 leaves only frage, so t1 needs the token that s3's positive line reads.
        Assert.Equal("frage", Feuerbereit(ped))
        Stelle(ped, "s3").Marken = 1
        Stelle(ped, "r0").Marken = 0
        ' With r0 empty, frage drops out.
        Assert.Equal("t1", Feuerbereit(ped))

        ' Firing t1 takes 2 from s1 and leaves s1 at 0, s2 at 1 and s3 at 1.
        ped.ModeSchritt()
        ' The normal arc takes its weight 2, the positive line takes nothing.
        Assert.Equal({0, 1, 1}, {Stelle(ped, "s1").Marken, Stelle(ped, "s2").Marken, Stelle(ped, "s3").Marken})
        Stelle(ped, "s4").Marken = 0
        Stelle(ped, "s1").Limit = 1
        Stelle(ped, "s1").Marken = 1
        ' s1 is at its limit of 1, so t2, which puts a token on s1, is blocked.
        Assert.Equal("", Feuerbereit(ped))
        Stelle(ped, "s1").Marken = 0
        Assert.Equal("t2", Feuerbereit(ped))

        ' Stop returns to selection mode and brings back the marking from before the simulation,
        ' s1 2, s2 0, r0 1, s4 1, and also the original limit of 0.
        ped.ModeStop()
        Assert.Equal(PEDMode.Auswahl, ped.Editor.pedMode)
        Assert.Equal({2, 0, 1, 1}, {Stelle(ped, "s1").Marken, Stelle(ped, "s2").Marken, Stelle(ped, "r0").Marken, Stelle(ped, "s4").Marken})
        Assert.Equal(0, Stelle(ped, "s1").Limit)
    End Sub

    <Fact>
    Public Sub PlayStopsInPauseWhenNothingCanFire()
        Dim ped As PEDForm = Netz()
        ' With r0 empty only t1 can fire, so play takes one step and then stops in pause.
        Stelle(ped, "r0").Marken = 0
        ped.ModePlay()
        ' The command reads Pause while the net runs and Play again once it has stopped.
        Assert.Equal("Pause", ped.mainApp.C1Command_PetriNetz_Play.Text)
        WaitFor(Function() ped.Editor.pedMode = PEDMode.Pause)
        Assert.Equal("Play", ped.mainApp.C1Command_PetriNetz_Play.Text)
        Assert.Equal(1, Stelle(ped, "s2").Marken)
        ' Row 0 holds the captions, so two rows are the caption row and one step.
        Assert.Equal(2, ped.BottomBar.LogGrid.Rows.Count)

        ped.ModeStop()
        Assert.Equal(2, Stelle(ped, "s1").Marken)
        ' Stop clears the log back to the caption row and switches the lamp off.
        Assert.Equal(1, ped.BottomBar.LogGrid.Rows.Count)
        Assert.True(CType(ped.LampsPanel.LampArray(0), PEDLampenControl).isSwitchedOff())
    End Sub

    <Fact>
    Public Sub TheLogRollsBackAndIsSaved()
        Dim ped As PEDForm = Netz()
        ped.ModeSchritt()
        ped.Manager.fireTransition("t1", False)
        Stelle(ped, "s4").Marken = 0
        ped.Manager.evalFeuerbereiteTransitionen()
        ped.Manager.fireTransition("t2", False)
        Dim bar As PEDBottombarControl = ped.BottomBar
        ' s1 holds 2 before t1 fires and 0 after, so the logged "s1 hat 2" shows the text is
        ' expanded before the tokens are taken.
        Assert.Equal("s1 hat 2", bar.LogGrid(1, 2))
        Assert.Equal(1, Stelle(ped, "s1").Marken)

        ' Setting the private row field stands for a right click on log row 1; rollback keeps that
        ' row and undoes the later firing of t2, giving s1 0, s2 1 and next step 2.
        GetType(PEDBottombarControl).GetField("_mouseRow", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(bar, 1)
        bar.MenuItem_Log_Rollback.PerformClick()
        Assert.Equal(2, bar.LogGrid.Rows.Count)
        Assert.Equal(2, bar.NextStepNr)
        Assert.Equal({0, 1}, {Stelle(ped, "s1").Marken, Stelle(ped, "s2").Marken})

        Dim file As String = Path.GetTempFileName()
        bar.SaveLogImplementation(file)
        ' The third line of the saved log has the step right-aligned to 8 characters and the id to
        ' 10, separated by " | ".
        Assert.Equal("       1 |         t1 | s1 hat 2", System.IO.File.ReadAllLines(file)(2))
    End Sub

    <Fact>
    Public Sub TheLampFollowsItsTransitions()
        Dim ped As PEDForm = Netz()
        Dim lamp As PEDLampenControl = CType(ped.LampsPanel.LampArray(0), PEDLampenControl)
        ped.ModeSchritt()
        ped.Manager.fireTransition("t1", False)
        ' The lamp is switched on by t1 and off by t2.
        Assert.True(lamp.isSwitchedOn())
        Stelle(ped, "s4").Marken = 0
        ped.Manager.evalFeuerbereiteTransitionen()
        ped.Manager.fireTransition("t2", False)
        Assert.True(lamp.isSwitchedOff())
    End Sub

    <Fact>
    Public Sub AFiredTransitionSpeaksItsExpandedText()
        Dim ped As PEDForm = Netz()
        Dim spoken As New StringWriter()
        Dim stdout As TextWriter = Console.Out
        Console.SetOut(spoken)
        Try
            ped.ModeSchritt()
            ped.Manager.fireTransition("t1", False)
        Finally
            Console.SetOut(stdout)
        End Try
        Assert.Contains("[Speak]  s1 hat 2", spoken.ToString())
        ' Text of a fired transition is spoken at once, so nothing is left in the buffer.
        Assert.Equal("", ped.Manager.SpeakBuffer)
    End Sub

    ''' <summary>Fires the recognizer, lets the program hear the phrase and waits for the outcome.</summary>
    Private Shared Function Heard(ByVal phrase As String) As PEDForm
        Dim ped As PEDForm = Netz()
        ped.ModeSchritt()
        ped.Manager.fireTransition("frage", False)
        If phrase IsNot Nothing Then ped.mainApp.theEar.RecoContext.Hear(phrase)
        ' Waits, for at most 10 seconds, until r0 is at 0 and the recognizer has decided.
        WaitFor(Function() Stelle(ped, "r0").Marken = 0)
        Return ped
    End Function

    <Fact>
    Public Sub TheHeardCommandChoosesTheRow()
        Dim ped As PEDForm = Heard("Licht an bitte")
        Assert.Equal(1, Stelle(ped, "licht").Marken)
        Assert.Equal("Was tun? - licht an", ped.BottomBar.LogGrid(1, 2))
        ' The log shows the question with the matched command, and the unmatched rest of the
        ' phrase stays in RecognizeBuffer.
        Assert.Equal("bitte", ped.Manager.RecognizeBuffer)
        Assert.Equal(1, Stelle(Heard("Fenster zu"), "unbekannt").Marken)
        Assert.Equal(1, Stelle(Heard(Nothing), "leer").Marken)
    End Sub

    <Fact>
    Public Sub TheGrammarFileIsLoadedFromBesideTheNet()
        Dim ped As PEDForm = Netz()
        ' The grammar file name is resolved in the folder of this preferences path, which is the
        ' data folder.
        ped.Properties.setPropertyString("APP_WORKING_PREFERENCES_PATH", PNEngineTests.DataFile("netz.pep"))
        Dim frage As PEDSpracherkennerComponent = CType(ped.Editor.getGraphicComponent("frage", Nothing), PEDSpracherkennerComponent)
        frage.GrammerFile = "grammatik.xml"
        frage.initSpracherkennung(ped.Manager)
        Assert.False(ped.mainApp.theEar.RecoContext.Paused)
        Assert.Equal({"licht an", "licht aus"}, CType(ped.mainApp.theEar.Grammar, SpeechLib.SpeechRecoGrammar).RuleList(0).Phrases)
    End Sub
End Class
