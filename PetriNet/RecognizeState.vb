''' <summary>
''' Plain field holder grouping a transition, input and output lists, a timeout, a start time and an
''' engine.
''' </summary>
Public Class RecognizeState
    Public t As PNTransition
    Public input As ArrayList
    Public output As ArrayList
    Public timeout As Integer
    Public starttime As Long
    Public engine As PNEngine
End Class
