Imports WELTEZO.FileTypes
Imports Crisis.Geometry

''' <summary>
''' OpenRead reports errors in the returned list. Callers should check that the list is empty before
''' using the grid.
''' </summary>
Public Interface IMallaEfectosSitio
    ''' <summary>
    ''' Devuelve la FT en el punto pedido en funcion de la multiplicacion y/o promedio de las cuatro FTs mas cercanas al punto
    ''' </summary>
    Function GetSiteEffectsFromGrid(ByVal punto As PointType, ByVal Periodos() As Double) As IREfectosSitio

    ''' <summary> My Grid
    ''' </summary> 
    ReadOnly Property MyGridHeader As GridHeader

    ''' <summary>
    ''' Cierra el archivo
    ''' </summary> 
    Sub Close()

    ''' <summary> Abre el archivo de efectos de sitio en modo Read
    ''' </summary> 
    ''' <returns>Lista de mensajes de error</returns> 
    Function OpenRead(ByVal fileName As String) As ArrayList
End Interface
