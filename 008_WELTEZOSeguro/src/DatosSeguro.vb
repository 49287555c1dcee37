Option Strict On
Option Explicit On
Option Infer Off


''' <summary>CONDICIONES POLIZA
''' Contiene las condiciones propias de la póliza tomada, agrupando las condiciones de seguro de cada rubro.
''' </summary>
<CLSCompliant(True)> _
Public Class DatosSeguro


#Region "Datos internos"

    ''' <summary>Datos relativos al seguro del rubro Edificio.</summary>
    Private SeguroEdificio As New CondicionesDeSeguro
    ''' <summary>Datos relativos al seguro del rubro Contenidos.</summary>
    Private SeguroContenidos As New CondicionesDeSeguro
    ''' <summary>Datos relativos al seguro del rubro Consecuenciales.</summary>
    Private SeguroConsecuenciales As New CondicionesDeSeguro
    ''' <summary>Datos relativos al seguro del rubro Convenio Edificio Contenidos.</summary>
    Private SeguroConvenio As New CondicionesDeSeguro
    ''' <summary>Datos relativos al seguro del rubro Combinado.</summary>
    Private SeguroCombinado As New CondicionesDeSeguro

    ''' <summary>El número de ocupantes del inmueble.</summary>
    Private mvarOcupantes As Integer = 0
    ''' <summary>Porcentaje de retención que ha de pactarse para la Póliza.</summary>
    Private mvarRetencionPoliza As Double
    ''' <summary>El tipo de gestión de los importes en la Póliza.</summary>
    Private mvarTipoPoliza As TiposPoliza = TiposPoliza.Independientes

#End Region

#Region "Constructores"

    ''' <summary>
    ''' Hace uso del constructor por defecto de la clase, sin más.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>CREA
    ''' Crea una póliza a partir de los datos pasados como parámetro.
    ''' </summary>
    ''' <param name="segEdif">Seguro de Edificio.</param>
    ''' <param name="segCont">Seguro de Contenidos.</param>
    ''' <param name="segConsec">Seguro de Consecuenciales.</param>
    ''' <param name="segConv">Seguro de Convenio.</param>
    ''' <param name="segComb">Seguro de Combinado.</param>
    ''' <param name="ocupantes">Número de ocupantes del edificio.</param>
    ''' <param name="tipo">Tipo principal de agrupación.</param>
    ''' <param name="RetencionPoliza">Retención de la póliza.</param>
    ''' <remarks>Como los rubros garantizan independientemente, la Póliza será la suma de todo.</remarks>
    Public Sub New(segEdif As CondicionesDeSeguro, segCont As CondicionesDeSeguro, segConsec As CondicionesDeSeguro, segConv As CondicionesDeSeguro, segComb As CondicionesDeSeguro, ocupantes As Integer, tipo As TiposPoliza, RetencionPoliza As Double)

        ' seguros
        SeguroEdificio.IgualaCon(segEdif)
        SeguroContenidos.IgualaCon(segCont)
        SeguroConsecuenciales.IgualaCon(segConsec)
        SeguroConvenio.IgualaCon(segConv)
        SeguroCombinado.IgualaCon(segComb)

        ' ocupantes
        mvarOcupantes = ocupantes

        ' tipo de póliza
        mvarTipoPoliza = tipo

        ' Retención de la Póliza
        mvarRetencionPoliza = RetencionPoliza

    End Sub

#End Region

#Region "Validación en conjunto"

    ''' <summary>Devuelve una colección de strings con los textos explicativos de los errores de validación encontrados.</summary>
    ''' <returns>Un array list con los mensajes de error.</returns>
    Public Function ValidaCoherencia() As ArrayList
        ' el array de salida
        Dim salida As New ArrayList
        ' Each rubro's messages are prefixed with that rubro's name so the caller can tell them
        ' apart. The combined cover is validated too, although ValorAsegurable leaves it out.
        Dim temp As ArrayList
        temp = SeguroEdificio.ValidaCoherencia()
        For n As Integer = 1 To temp.Count
            salida.Add(My.Resources.Idioma.Edificio & temp(n - 1).ToString)
        Next
        temp = SeguroContenidos.ValidaCoherencia()
        For n As Integer = 1 To temp.Count
            salida.Add(My.Resources.Idioma.Contenidos & temp(n - 1).ToString)
        Next
        temp = SeguroConsecuenciales.ValidaCoherencia()
        For n As Integer = 1 To temp.Count
            salida.Add(My.Resources.Idioma.Consecuenciales & temp(n - 1).ToString)
        Next
        temp = SeguroConvenio.ValidaCoherencia()
        For n As Integer = 1 To temp.Count
            salida.Add(My.Resources.Idioma.Convenio & temp(n - 1).ToString)
        Next
        temp = SeguroCombinado.ValidaCoherencia()
        For n As Integer = 1 To temp.Count
            salida.Add(My.Resources.Idioma.Combinado & temp(n - 1).ToString)
        Next
        ' la póliza en conjunto
        If ValorAsegurable <= 0 Then salida.Add(My.Resources.Idioma.ValorAsegurableTotalNulo)
        ' Zero occupants is accepted, and only a negative count is reported.
        If mvarOcupantes < 0 Then salida.Add(My.Resources.Idioma.NumeroOcupantesNoPuedeSerMenorCero)
        ' el retorno
        Return salida
    End Function

#End Region

#Region "Igualación con (copia)"

    ''' <summary>Sobreeescribe los datos de esta condición de póliza por los pasados como parámetro.</summary>
    ''' <param name="newSeg">La otra condición de póliza con los mismos datos que ha de asignarse a esta.</param>
    Public Sub IgualaCon(newSeg As DatosSeguro)
        ' Copies the five rubros and the occupant count into this instance's existing objects. The
        ' policy type and the policy retention keep their current values.
        SeguroEdificio.IgualaCon(newSeg.SeguroEdificio)
        SeguroContenidos.IgualaCon(newSeg.SeguroContenidos)
        SeguroConsecuenciales.IgualaCon(newSeg.SeguroConsecuenciales)
        SeguroConvenio.IgualaCon(newSeg.SeguroConvenio)
        SeguroCombinado.IgualaCon(newSeg.SeguroCombinado)
        mvarOcupantes = newSeg.mvarOcupantes
    End Sub

    ''' <summary>Cambia la Retención pactada en la Póliza.</summary>
    ''' <param name="newRetPoliza">La nueva retención a establecer.</param>
    Public Sub SetRetencionPolizas(newRetPoliza As Double)
        mvarRetencionPoliza = newRetPoliza
    End Sub

    ''' <summary>Modifica la condición de la póliza para el rubro indicado.</summary>
    ''' <param name="rubro">El rubro cuya condición ha de asignarse.</param>
    ''' <param name="newSeguro">La nueva condición de seguro a modificar.</param>
    Public Sub SetSeguro(rubro As TiposRubro, newSeguro As CondicionesDeSeguro)
        Select Case rubro
            Case TiposRubro.Edificio
                ' Each branch builds a new object from the argument and does not fill the existing
                ' one. References obtained earlier through Seguro keep pointing at the old
                ' conditions. Humana and undefined values are ignored without error.
                SeguroEdificio = New CondicionesDeSeguro(newSeguro)
            Case TiposRubro.Contenidos
                SeguroContenidos = New CondicionesDeSeguro(newSeguro)
            Case TiposRubro.Consecuencial
                SeguroConsecuenciales = New CondicionesDeSeguro(newSeguro)
            Case TiposRubro.Convenio
                SeguroConvenio = New CondicionesDeSeguro(newSeguro)
            Case TiposRubro.Combinado
                SeguroCombinado = New CondicionesDeSeguro(newSeguro)
        End Select
    End Sub

#End Region

#Region "Propiedades Get de cálculo"

    Public ReadOnly Property ValorRetenido As Double
        Get
            ' Any TiposPoliza value not listed here falls out of the Select with no Return, so the
            ' property yields 0.
            Select Case mvarTipoPoliza
                Case TiposPoliza.Independientes
                    ' combinado
                    Dim vTotal As Double = SeguroCombinado.ValorIndemnizableRetencion
                    ' rubros que no pertenecen al LUC
                    If SeguroEdificio.PerteneceLUC = False Then vTotal += SeguroEdificio.ValorIndemnizableRetencion
                    ' Independientes adds the combined cover first, then only those rubros whose
                    ' PerteneceLUC is False. Rubros inside the LUC add nothing of their own here.
                    If SeguroContenidos.PerteneceLUC = False Then vTotal += SeguroContenidos.ValorIndemnizableRetencion
                    If SeguroConsecuenciales.PerteneceLUC = False Then vTotal += SeguroConsecuenciales.ValorIndemnizableRetencion
                    If SeguroConvenio.PerteneceLUC = False Then vTotal += SeguroConvenio.ValorIndemnizableRetencion
                    ' el retorno
                    Return vTotal
                ' Agrupadas multiplies the total insurable value by mvarRetencionPoliza as it is
                ' stored. For example, a total of 1,000,000 with a stored value of 0.2 gives
                ' 200,000.
                Case TiposPoliza.Agrupadas
                    ' la retención de la Póliza se aplica sobre el valor asegurable total
                    Return ValorAsegurable * mvarRetencionPoliza
                ' SemiAgrupadas adds the retained indemnifiable values of the four main rubros,
                ' leaves out the combined cover, and scales the sum by the policy retention.
                Case TiposPoliza.SemiAgrupadas
                    ' la retención se hace a nivel RUBROS sin tener en cuenta el combinado, aplicada a la retención de la Póliza
                    Return (SeguroEdificio.ValorIndemnizableRetencion + SeguroContenidos.ValorIndemnizableRetencion + SeguroConsecuenciales.ValorIndemnizableRetencion + SeguroConvenio.ValorIndemnizableRetencion) * mvarRetencionPoliza
            End Select
        End Get
    End Property

    ''' <summary>El valor total asegurable en la póliza, esto es, la suma de los importes asegurados en los rubros principales.
    ''' No tiene en cuenta las garantías adicionales.</summary>
    ''' <returns>Un valor positivo o cero para el importe total.</returns>
    Public ReadOnly Property ValorAsegurable As Double
        Get
            ' The combined cover and Humana are not summed, so ValidaCoherencia's total check
            ' covers only these four rubros.
            Return SeguroEdificio.Asegurable + SeguroContenidos.Asegurable + SeguroConsecuenciales.Asegurable + SeguroConvenio.Asegurable
        End Get
    End Property

    ''' <summary>
    ''' This is the default property, so an instance indexed by a rubro reads it. Combinado and
    ''' Humana have no Case and return 0.
    ''' </summary>
    Default Public ReadOnly Property ValorAsegurablePorRubro(ByVal rubro As TiposRubro) As Double
        Get
            Select Case rubro
                Case TiposRubro.Edificio : Return SeguroEdificio.Asegurable
                Case TiposRubro.Contenidos : Return SeguroContenidos.Asegurable
                Case TiposRubro.Consecuencial : Return SeguroConsecuenciales.Asegurable
                Case TiposRubro.Convenio : Return SeguroConvenio.Asegurable
            End Select
        End Get
    End Property

    ''' <summary>La condición de seguro asignada a un rubro en concreto.</summary>
    ''' <param name="rubro">El rubro que se pide.</param>
    ''' <returns>La condición de seguro pedida, es la referencia directa al objeto interno, no es una copia.</returns>
    Public ReadOnly Property Seguro(ByVal rubro As TiposRubro) As CondicionesDeSeguro
        Get
            ' Returns the internal object itself, so changes made by the caller alter this policy
            ' directly. Humana and any undefined value throw.
            Select Case rubro
                Case TiposRubro.Edificio
                    Return SeguroEdificio
                Case TiposRubro.Contenidos
                    Return SeguroContenidos
                Case TiposRubro.Consecuencial
                    Return SeguroConsecuenciales
                Case TiposRubro.Convenio
                    Return SeguroConvenio
                Case TiposRubro.Combinado
                    Return SeguroCombinado
                Case Else
                    Throw New Exception(My.Resources.Idioma.SeHaPedidoSeguroRubroInexistente & rubro.ToString)
            End Select
        End Get
    End Property

    ''' <summary>Devuelve el Tipo de la Póliza.</summary>
    Public ReadOnly Property TipoPoliza As TiposPoliza
        Get
            Return mvarTipoPoliza
        End Get
    End Property

    ''' <summary>Devuelve el número de ocupantes.</summary>
    Public ReadOnly Property Ocupantes As Integer
        Get
            Return mvarOcupantes
        End Get
    End Property

#End Region

End Class
