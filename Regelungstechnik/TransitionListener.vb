''' <summary>
''' Receives a start and an end callback around both the removal and the firing of a
''' PEDTransitionComponent; the firing callbacks may carry optional data, which defaults to Nothing.
''' </summary>
Public Interface TransitionListener

    Sub transitionRemovedStart(ByVal sender As PEDTransitionComponent)
    Sub transitionRemovedEnd(ByVal sender As PEDTransitionComponent)

    Sub transitionFiredStart(ByVal sender As PEDTransitionComponent, Optional ByVal data As Object = Nothing)
    Sub transitionFiredEnd(ByVal sender As PEDTransitionComponent, Optional ByVal data As Object = Nothing)

End Interface
