''' <summary>
''' Lists the kinds of hazard intensity measure, covering ground motion, spectral values, water
''' depth, pressure, probability and wind gust; Empty is 0 and is the default of an unset variable,
''' and the rest count up from 1 in order.
''' </summary>
Public Enum TipoIntensidad
    Empty = 0
    Peak_ground_acceleration_PGA
    Peak_ground_velocity_PGV
    Peak_ground_displacement_PGD
    Inelastic_spectral_acceleration_Sa
    Inelastic_spectral_displacement_Sd
    Elastic_spectral_acceleration_Sa
    Elastic_spectral_displacement_Sd
    Drift
    Water_Depth
    Thickness
    Unsafety_Factor
    Dynamic_pressure
    Probability
    Macroseismic_Intensity
    Gust_speed
End Enum
