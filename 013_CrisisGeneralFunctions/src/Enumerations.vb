''' <summary>
''' Enumeraciones compartidas por el modelo de amenaza (002), la atenuación (009) y el programa (001).
''' Los nombres que unas partes escriben y otras leen comparten valor; los números son los códigos
''' de los archivos de datos.
''' </summary>
<CLSCompliant(True)>
Public Module Enumerations

    ''' <summary>Medida de distancia: código de las tablas de atenuación (0 o 1 hipocentral, 2, 3, 4).</summary>
    Public Enum TipoDistancia As Integer
        Resquicio = 0
        RHypo = 1
        Focal_RF = 1
        Repi = 2
        Epicentral_RE = 2
        Rjb = 3
        JoyneBoore_RJB = 3
        Rrup = 4
        Ruptura_RRup = 4
    End Enum

    ''' <summary>Geometría de la fuente: código del archivo de amenaza (0 área, 1 línea, 2 punto).</summary>
    Public Enum TipoSource As Integer
        Areal = 0
        Triangle = 0
        PLANO = 0
        Line = 1
        Segment = 1
        LINEAL = 1
        Puntual = 2
        Point = 2
    End Enum

    ''' <summary>Sitios de cálculo: malla regular (bandera 0 del archivo) o lista de sitios.</summary>
    Public Enum TipoSitios As Integer
        GRID = 0
        Malla = 0
        Grilla = 0
        LISTA = 1
    End Enum

    ''' <summary>Modelo de sismicidad: código 1 del archivo es Poisson, cualquier otro característico.</summary>
    Public Enum TipoProceso As Integer
        Poisson = 1
        Caracteristico = 2
    End Enum

End Module
