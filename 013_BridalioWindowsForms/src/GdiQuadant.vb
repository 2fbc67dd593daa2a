''' <summary>
''' Quadrant numbers are value plus one: Quadrant3 is 2.
''' </summary>
Public Enum GdiQuadant
    Quadrant1 = 0
    Quadrant2 = 1
    Quadrant3 = 2
    Quadrant4 = 3
End Enum
