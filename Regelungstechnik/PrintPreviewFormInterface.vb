' Implementers build a C1PrintDocument from a querformat flag and four integers: oben, unten,
' links and rechts.
Imports C1.C1PrintDocument

Public Interface PrintPreviewFormInterface

    Function documentRenderer(ByVal querformat As Boolean, ByVal oben As Integer, ByVal unten As Integer, ByVal links As Integer, ByVal rechts As Integer) As C1PrintDocument

End Interface
