''' <summary>
''' Eleven Petrinetz editor tools and controls, numbered 0 to 10 in the order declared.
''' </summary>
Public Enum PEDMode
    Auswahl
    Stellen
    Transitionen
    Spracherkenner
    Verbindungen
    PositiveKLinie
    NegativeKLinie
    Beschriftung
    Schritt
    Play
    Pause
End Enum
