''' <summary>
''' Connection kinds Normal, Positiv and Negativ, with default values 0, 1 and 2.
''' </summary>
Public Enum PNVerbindungsTyp
    Normal
    Positiv
    Negativ
End Enum
