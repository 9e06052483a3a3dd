''' <summary>
''' Callbacks for objects that observe a PNEngine. They cover the run lifecycle (start, stop, abort,
''' numbered steps), transitions firing with optional data, before and after trace hooks, audio
''' level, progress, and changes to the recognize and speak buffers. Each method receives the engine
''' as sender, so one listener can serve several engines.
''' </summary>
Public Interface PNEngineListener
    Sub EngineStart(ByVal sender As PNEngine)
    Sub EngineStop(ByVal sender As PNEngine)
    Sub EngineStep(ByVal sender As PNEngine, ByVal stepNr As Long)
    Sub EngineAbort(ByVal sender As PNEngine)
    Sub EngineTransitionFiredStart(ByVal sender As PNEngine, ByVal transition As PNTransition, Optional ByVal data As Object = Nothing) 'Transition wird gerade gefeuert
    Sub EngineTransitionFiredEnd(ByVal sender As PNEngine, ByVal transition As PNTransition, Optional ByVal data As Object = Nothing) 'Transition wird gerade gefeuert
    Sub EngineAudioLevel(ByVal sender As PNEngine, ByVal AudioLevel As Integer)
    Sub EngineRecognizeBufferChanged(ByVal sender As PNEngine, ByVal buffer As String)
    Sub EngineSpeakBufferChanged(ByVal sender As PNEngine, ByVal buffer As String)
    Sub EngineLogTraceBeforeStep(ByVal sender As PNEngine, ByVal transition As PNTransition)
    Sub EngineLogTraceAfterStep(ByVal sender As PNEngine, ByVal transition As PNTransition)
    Sub EngineProgressBar(ByVal sender As PNEngine, ByVal value As Integer)
End Interface
