''' <summary>
''' Lists the measurement units; Empty is 0, and the others number 1 to 10 in order.
''' </summary>
Public Enum TipoUnidad
    Empty = 0
    Acceleration_of_Gravity
    Gal
    m_s2
    m_s
    Km_h
    m
    cm
    Pa
    Psi
    Dimensionless
End Enum
