''' <summary>
''' Plain data holder: an id with integer marken and limit values, defaulting to zero.
''' </summary>
Public Class PNEngineStruct
    Public id As String = ""
    Public marken As Integer = 0
    Public limit As Integer = 0

End Class
