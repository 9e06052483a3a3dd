Imports System.IO
Imports PetriNet
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Exercises PNEngine on nets loaded from the data folder: a save/load round trip, refusal of a
''' foreign file, clamping of values set by id, the firing rules of normal, positive and negative
''' arcs and of limits, restoring the marking, expanding $(id) references in speaking text, and
''' speech output. Each test builds its own engine through Load, which switches trace logging off.
''' DataFile is shared with the other test classes. Parallel runs are disabled for the whole
''' assembly because some tests swap the process-wide Console.Out, which would otherwise also catch
''' other tests' output.
''' </summary>
Public Class PNEngineTests
    ''' <summary>
    ''' Resolves against the folder of the test assembly, not the working directory, so the data
    ''' folder must sit beside the built tests.
    ''' </summary>
    Public Shared Function DataFile(ByVal name As String) As String
        Return Path.Combine(Path.GetDirectoryName(GetType(PNEngineTests).Assembly.Location), "data", name)
    End Function

    Private Shared Function Load(ByVal name As String) As PNEngine
        Dim engine As New PNEngine()
        engine.LogTrace = False
        ' A fresh engine per call keeps markings changed by one test from leaking into another.
        engine.loadFromFile(DataFile(name))
        Return engine
    End Function

    <Fact>
    Public Sub SaveAndLoadGiveTheSameNet()
        Dim engine As PNEngine = Load("erkenner.ped")
        engine.Marken("licht") = 4
        engine.Limit("licht") = 5
        Dim file As String = Path.GetTempFileName()
        ' The temporary file is reloaded into a separate engine, so every assert below reads only
        ' what the file carried.
        engine.saveToFile(file)

        Dim copy As New PNEngine()
        copy.loadFromFile(file)
        Assert.Equal(4, copy.Marken("licht"))
        Assert.Equal(5, copy.Limit("licht"))
        Assert.Equal(1, copy.Gewicht("V2"))
        ' Beyond counts, the round trip must keep arc details such as the start selection point
        ' index of 10 and recognizer slots with their commands and timeout.
        Assert.Equal(10, copy.getVerbindung("V2").StartSelectionPointIndex)
        Dim slot As PNSpracherkennerSlot = CType(copy.SlotList("frage")(0), PNSpracherkennerSlot)
        Assert.Equal("licht an", slot.Command)
        Assert.Equal(3000, CType(copy.getTransition("frage"), PNSpracherkenner).Timeout)
        ' Assert.Same checks that the loaded arc points at the very place object the engine holds,
        ' so references are resolved by id and not duplicated.
        Assert.Same(copy.getStelle("start"), copy.getVerbindung("V1").StartElement)
        ' A write that fails, as on a full medium, reaches the caller.
        Dim full As New System.Xml.XmlTextWriter(New MemoryStream(New Byte(99) {}), Nothing)
        ' The writer wraps a fixed 100-byte MemoryStream that cannot grow, so writing the net past
        ' that capacity raises NotSupportedException, and saveToStream must not swallow it.
        Assert.Throws(Of NotSupportedException)(Sub() engine.saveToStream(full))
    End Sub

    <Fact>
    Public Sub AFileThatIsNotANetLoadsNothing()
        Dim file As String = Path.GetTempFileName()
        ' Well-formed XML whose root names another application is not taken as a net, so the
        ' engine stays empty: getElement gives Nothing and Marken gives -1.
        System.IO.File.WriteAllText(file, "<petri-net application=""Anderes"" />")
        Dim engine As New PNEngine()
        engine.loadFromFile(file)
        Assert.Null(engine.getElement("start"))
        Assert.Equal(-1, engine.Marken("start"))
    End Sub

    <Fact>
    Public Sub ValuesByIdAreClampedAndUnknownIdsReadAsMissing()
        Dim engine As PNEngine = Load("waage.ped")
        ' With a cap of 10, setting 50 marks reads back 10; a limit of -3 becomes 0 and an arc
        ' weight of 0 becomes 1.
        engine.MaxMarkenProStelle = 10
        engine.Marken("g1") = 50
        engine.Limit("g1") = -3
        engine.Gewicht("V1") = 0
        Assert.Equal(10, engine.Marken("g1"))
        Assert.Equal(0, engine.Limit("g1"))
        Assert.Equal(1, engine.Gewicht("V1"))
        Assert.Equal(PNVerbindungsTyp.Negativ, engine.Typ("V9"))
        ' Unknown ids read as -1 for numbers; a transition without slots gives Nothing from
        ' SlotList.
        Assert.Equal(-1, engine.Gewicht("nichts"))
        Assert.Null(engine.SlotList("bilanz"))
    End Sub

    <Fact>
    Public Sub FiringFollowsTheArcRules()
        Dim engine As PNEngine = Load("waage.ped")
        engine.Marken("gewicht") = 1
        ' The ready list is recomputed before each fireTransition; firing lampe1an moves the token
        ' on gewicht to g1.
        engine.evalFeuerbereiteTransitionen()
        engine.fireTransition("lampe1an")
        Assert.Equal(0, engine.Marken("gewicht"))
        Assert.Equal(1, engine.Marken("g1"))

        ' kipp needs empty places behind its negative arcs.
        engine.evalFeuerbereiteTransitionen()
        Assert.True(engine.FeuerbereiteTransitionen.Contains(engine.getTransition("kipp")))
        engine.Marken("a1") = 1
        ' canFire is checked against the current marking directly, so one token on a1 behind a
        ' negative arc blocks kipp without a new evaluation.
        Assert.False(engine.getTransition("kipp").canFire())

        ' A positive arc needs its weight but takes nothing.
        engine.Marken("gleichgewicht") = 1
        engine.Marken("produkte") = 1
        engine.evalFeuerbereiteTransitionen()
        engine.fireTransition("lampe1aus")
        ' gleichgewicht keeps its token through the positive arc while produkte loses its token
        ' and fertig gains one.
        Assert.Equal(1, engine.Marken("gleichgewicht"))
        Assert.Equal(0, engine.Marken("produkte"))
        Assert.Equal(1, engine.Marken("fertig"))

        ' An output place at its limit blocks.
        engine.Limit("fertig") = 1
        engine.Marken("produkte") = 1
        ' fertig already holds 1, so with a limit of 1 another token would overflow it and
        ' lampe1aus cannot fire even though produkte is marked again.
        Assert.False(engine.getTransition("lampe1aus").canFire())
    End Sub

    <Fact>
    Public Sub InitializeRestoresTheMarkingOfTheLoad()
        Dim engine As PNEngine = Load("erkenner.ped")
        ' The snapshot is taken right after loading, so assigning it back later brings licht back
        ' to 0.
        Dim snap As ArrayList = engine.SnapShot
        engine.Marken("start") = 0
        engine.Marken("licht") = 7
        ' initialize returns to the marking of the load (start 1, licht 0) regardless of the
        ' values set in between.
        engine.initialize()
        Assert.Equal(1, engine.Marken("start"))
        Assert.Equal(0, engine.Marken("licht"))
        engine.Marken("licht") = 3
        engine.SnapShot = snap
        Assert.Equal(0, engine.Marken("licht"))
    End Sub

    <Fact>
    Public Sub SpeakingTextExpandsReferences()
        Dim engine As PNEngine = Load("waage.ped")
        Dim caller As PNElement = engine.getTransition("lampe2an")
        engine.Marken("g1") = 3
        ' A place reference expands to its marks, an arc reference to its weight and a transition
        ' reference to that transition's own speaking text.
        Assert.Equal("g1 hat 3, V1 wiegt 1: Gewicht liegt auf", engine.preProcessSpeakingText("g1 hat $(g1), V1 wiegt $(V1): $(lampe1an)", caller, caller, 0))
        Assert.StartsWith("Attention! Error in element lampe2an", engine.preProcessSpeakingText("$(fehlt)", caller, caller, 0))
        Assert.StartsWith("Attention! Syntax error in element lampe2an, one closing brace is missing", engine.preProcessSpeakingText("$(g1", caller, caller, 0))
        ' lampe2an referring to itself yields an overflow message instead of expanding without
        ' end.
        Assert.StartsWith("Attention! Overflow", engine.preProcessSpeakingText("$(lampe2an)", caller, caller, 0))
    End Sub

    <Fact>
    Public Sub SpeakingTransitionsSpeakThroughTheVoice()
        Dim engine As PNEngine = Load("waage.ped")
        Dim out As New StringWriter()
        Dim old As TextWriter = Console.Out
        ' Speech is written to the console, so it is captured here, and the Finally block puts the
        ' old writer back even if firing throws.
        Console.SetOut(out)
        Try
            engine.Marken("gewicht") = 1
            engine.Marken("g1") = 0
            engine.evalFeuerbereiteTransitionen()
            engine.fireTransition("lampe1an")
            engine.Marken("a1") = 1
            engine.evalFeuerbereiteTransitionen()
            engine.fireTransition("bilanz")
        Finally
            Console.SetOut(old)
        End Try
        Assert.Contains("Gewicht liegt auf", out.ToString())
        ' bilanz only adds to the buffer; it is spoken by the next speakAndWaitFor.
        Assert.Equal(" Gleichgewicht 0", engine.SpeakBuffer)
    End Sub
End Class
