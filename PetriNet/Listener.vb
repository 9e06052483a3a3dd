' Connects a shared SAPI recognition context to a PNEngine. Audio level events go to the engine's
' pushAudioProgress, and each recognized phrase is appended to the engine's RecognizeBuffer. The
' constructor stores the engine before it creates the context. If creating the context throws, the
' error is printed, RecoContext is left Nothing and enabled stays False.
Imports SpeechLib

Public Class Listener
    Public WithEvents RecoContext As SpSharedRecoContext
    Public Grammar As ISpeechRecoGrammar
    Private _engine As PNEngine = Nothing
    Public enabled As Boolean = False
    Public Sub New(ByVal engine As PNEngine)
        Try
            Me.Engine = engine
            RecoContext = New SpSharedRecoContextClass
            ' Subscribes to every recognizer event so that the AudioLevel and Recognition handlers
            ' are raised.
            RecoContext.EventInterests = SpeechRecoEvents.SREAllEvents
            enabled = True
        Catch ex As Exception
            Console.Out.WriteLine(ex.ToString)
            RecoContext = Nothing
        End Try
    End Sub

    Private Sub RecoContext_AudioLevel(ByVal StreamNumber As Integer, ByVal StreamPosition As Object, ByVal AudioLevel As Integer) Handles RecoContext.AudioLevel
        Engine.pushAudioProgress(AudioLevel, 100)
    End Sub

    Private Sub RecoContext_Recognition(ByVal StreamNumber As Integer, ByVal StreamPosition As Object, ByVal RecognitionType As SpeechLib.SpeechRecognitionType, ByVal Result As SpeechLib.ISpeechRecoResult) Handles RecoContext.Recognition
        ' Start element 0 and count -1 take every element of the phrase. The third argument
        ' evaluates to True, which requests replacement text.
        Dim newresult As String = Result.PhraseInfo.GetText(0, -1, -1 <> 0)
        ' Appends the phrase with a space separator: "go" plus "left" gives "go left". Trim
        ' removes the leading space when the buffer was empty.
        engine.RecognizeBuffer = (Engine.RecognizeBuffer & " " & newresult).Trim
    End Sub

    Public Property Engine() As PNEngine
        Get
            Return _engine
        End Get
        Set(ByVal Value As PNEngine)
            _engine = Value
        End Set
    End Property
End Class
