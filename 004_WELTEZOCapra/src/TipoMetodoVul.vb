''' <summary>
''' Lists the vulnerability method kinds; Empty is 0, and the others number 1 to 11 in order.
''' </summary>
Public Enum TipoMetodoVul
    Empty = 0
    Capacity
    Fragility
    Damage
    Vulnerability_1
    Vulnerability_2
    By_points
    Generic
    Flood
    Wind
    Deaths_EQ
    Deaths
End Enum
