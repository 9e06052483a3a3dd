''' <summary>
''' Implementers are notified through propertyChanged, which receives a PropertiesManagerEvent.
''' </summary>
Public Interface PropertiesManagerListener

    Sub propertyChanged(ByVal e As PropertiesManagerEvent)

End Interface
