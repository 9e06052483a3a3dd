''' <summary>
''' Eight handle positions, covering the corners and edge midpoints with no centre point; they are
''' numbered 0 to 7.
''' </summary>
Public Enum SelectionPoint
    TopLeft
    TopCenter
    TopRight
    MiddleLeft
    MiddleRight
    BottomLeft
    BottomCenter
    BottomRight
End Enum
