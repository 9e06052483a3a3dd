Imports PetriNet
Imports Xunit

Public Class RecognizerTests
    ''' <summary>Fires the recognizer, lets it hear the phrase and runs the message loop until it is done.</summary>
    Private Shared Function Outcome(ByVal heard As String, Optional ByVal timeout As Integer = 400) As PNEngine
        Dim engine As New PNEngine()
        engine.LogTrace = False
        engine.loadFromFile(PNEngineTests.DataFile("erkenner.ped"))
        CType(engine.getTransition("frage"), PNSpracherkenner).Timeout = timeout
        engine.evalFeuerbereiteTransitionen()
        engine.doExecute()
        If heard IsNot Nothing Then engine.TheEar.RecoContext.Hear(heard)
        WaitFor(Function() Not engine.isExecuting)
        Assert.Equal(0, engine.Marken("start"))
        Return engine
    End Function

    <Fact>
    Public Sub TheHeardCommandChoosesTheSlot()
        Dim engine As PNEngine = Outcome("Licht an bitte")
        Assert.Equal(1, engine.Marken("licht"))
        Assert.Equal(1, Outcome("Fenster zu").Marken("unbekannt"))
        Assert.Equal(1, Outcome(Nothing).Marken("leer"))
        ' Without a timeout the recognizer decides at once; its firing is one step.
        engine = Outcome(Nothing, 0)
        Assert.Equal(1, engine.Marken("leer"))
        Assert.Equal(1, engine.StepCounter)
    End Sub

    <Fact>
    Public Sub AGrammarFileIsLoadedFromBesideTheNet()
        Dim engine As New PNEngine()
        engine.loadFromFile(PNEngineTests.DataFile("erkenner.ped"))
        Dim frage As PNSpracherkenner = CType(engine.getTransition("frage"), PNSpracherkenner)
        frage.GrammerFile = "grammatik.xml"
        frage.initSpracherkennung()
        Assert.False(engine.TheEar.RecoContext.Paused)
        Assert.Equal({"licht an", "licht aus"}, CType(engine.TheEar.Grammar, SpeechLib.SpeechRecoGrammar).RuleList(0).Phrases)
        ' A net named without its folder has no grammar beside it; recognition goes on all the same.
        engine.FileName = "erkenner.ped"
        frage.initSpracherkennung()
        Assert.False(engine.TheEar.RecoContext.Paused)
    End Sub
End Class
