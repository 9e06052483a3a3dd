''' <summary>
''' Callbacks raised around a PNTransition being removed or fired, each as a start and end pair. The
''' firing callbacks may carry optional data.
''' </summary>
Public Interface TransitionListener
    Sub transitionRemovedStart(ByVal sender As PNTransition)
    Sub transitionRemovedEnd(ByVal sender As PNTransition)
    Sub transitionFiredStart(ByVal sender As PNTransition, Optional ByVal data As Object = Nothing)
    Sub transitionFiredEnd(ByVal sender As PNTransition, Optional ByVal data As Object = Nothing)
End Interface
