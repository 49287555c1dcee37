' Part of the stand-in for the GDAL wrapper library WELTEZO.GDALVB8 (libgdalvb): where a layer's data
' come from. The program compares SAIG's Capa.Infraestructura with SinASIGNAR (0: not assigned).
Namespace Enumeraciones

    Public Class CapaImagen
        Public Enum Origen
            SinASIGNAR = 0
        End Enum
    End Class

End Namespace
