Option Strict On
Option Explicit On
Option Infer Off

''' <summary>TIPOS RUBRO
''' Enumeración con los distintos tipos de pólizas admisibles. Al tratarse de una enumeración, implícitamente también se listan aquí los tipos válidos.
''' </summary>
<CLSCompliant(True)> _
Public Enum TiposRubro As Integer
    ''' <summary>Póliza, seguro contra daños propios, para edificios.</summary>
    Edificio = 1
    ''' <summary>Póliza, seguro contra daños propios, para contenidos/maquinaria.</summary>
    Contenidos = 2
    ''' <summary>Póliza, seguro contra daños materiales, para paralización de empresa.</summary>
    Consecuencial = 3
    ''' <summary>Póliza, seguro contra daños propios, de una relación completa de bienes que pueden ser edificio y contenidos.</summary>
    Convenio = 4
    ''' <summary>Póliza, seguro sobre la vida, ligado a riesgos personales.</summary>
    Humana = 5
    ''' <summary>Póliza, combinado de varios riesgos con la contraprestación de una prima agrupada única.</summary>
    Combinado = 6
End Enum

''' <summary>TIPOS LIMITE COMBINADO
''' La enumeración usada para expresar que tipos de límite tiene un combinado.
''' </summary>
<CLSCompliant(True)> _
Public Enum TiposLimiteCombinado As Integer
    ''' <summary>El importe que ha de tomarse es el valor de las sumas aseguradas al 100% en los distintos rubros.</summary>
    ValoresTotales = 0
    ''' <summary>Tienen límites independientes para cada rubro que se cobre de forma agrupada.</summary>
    LimitesIndependientes = 1
    ' Combinaciones de 2
    ''' <summary>Edificio y contenidos tienen un límite conjunto.</summary>
    EdifCont = 12
    ''' <summary>Edificio y consecuenciales tienen un límite conjunto.</summary>
    EdifConsec = 13
    ''' <summary>Edificio y convenio tienen un límite conjunto.</summary>
    EdifConvenio = 14
    ''' <summary>Contenidos y consecuenciales tienen un límite conjunto.</summary>
    ContConsec = 23
    ''' <summary>Contenidos y convenio tienen un límite conjunto.</summary>
    ContConv = 24
    ''' <summary>Consecuenciales y convenio tienen un límite conjunto.</summary>
    ConsecConv = 34
    ' combinaciones de 3
    ''' <summary>El edificio, contenidos y consecuenciales tienen un límite conjunto.</summary>
    EdifContConsec = 123
    ''' <summary>El edificio, contenidos y convenio tienen un límite conjunto.</summary>
    EdifContConvenio = 124
    ''' <summary>Los contenidos, consecuenciales y convenio tienen un límite conjunto.</summary>
    ContConsecConvenio = 234
    ' no contemplamos la combinación de las 4, porque el combinado sería equivalente a la póliza total
End Enum

''' <summary>TIPOS POLIZA
''' Enumeración para los distintos grados de agrupación de la póliza.
''' </summary>
<CLSCompliant(True)> _
Public Enum TiposPoliza As Integer
    ''' <summary>Primas, sumas aseguradas y retenciones se consideran separadas para cada rubro.</summary>
    Independientes = 1
    ''' <summary>A efectos de retención, prima, límite o suma asegurada, todos los rubro, con excepción del seguro combinado, se consideran agrupadas.</summary>
    SemiAgrupadas = 2
    ''' <summary>Prima, suma asegurada y retención se consideran agrupadas en un conjunto para todos los tipos de rubro.</summary>
    Agrupadas = 3
    ''' <summary>La pérdida queda toda retenida: no se aplican capas.</summary>
    Retenida = 4
    ''' <summary>Las capas se aplican a la pérdida bruta.</summary>
    Bruta = 5
    ''' <summary>Las capas se aplican a la pérdida neta.</summary>
    Neta = 6
End Enum

''' <summary>QUIEN PAGA
''' Indica quién cargará con las consecuencias financieras del siniestro.
''' </summary>
<CLSCompliant(True)> _
Public Enum QuienPaga As Integer
    ''' <summary>Es el cliente (tomador del seguro), no hay indemnización.</summary>
    Cliente = 1
    ''' <summary>Paga el asegurador (el primario), hay indemnización.</summary>
    Asegurador = 2
    ''' <summary>El reasegurador es quién asume las consecuencias del siniestro.</summary>
    ReAsegurador = 3
End Enum
