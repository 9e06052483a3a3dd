''' <summary>
''' Path kinds. Normal is 0, so it is what an unset variable holds; Positiv and Negativ come after
''' it.
''' </summary>
Public Enum PEDPathType
    Normal
    Positiv
    Negativ
End Enum
