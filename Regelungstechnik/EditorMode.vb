''' <summary>
''' Five editor modes; their Integer values run from 0 to 4 in the order declared.
''' </summary>
Public Enum EditorMode
    SELECTION
    EDIT
    CONNECT
    RUN
    VIEW
End Enum
