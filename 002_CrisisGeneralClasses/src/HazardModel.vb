' Holds everything needed for one seismic hazard run: the run title and file names, the source
' regions, spectral ordinates, attenuation models, return periods, computation grid and output
' flags. LeeDatos fills an instance from a text data file, calling AddOspec, AddAttMod and
' AddRegion in file order, and ValidarDatos then checks that data and lists every problem before a
' run. The scenario builders split each active region's magnitude range into bins and its geometry
' into sub-sources, and give each pair an annual frequency equal to the bin rate times the
' sub-source weight. Reg, Ospec and AttMod are filled from index 1, so Nreg, NT and Nmod are
' simply their upper bounds. The same model can be written to and read back from XML, and its
' triangular sources exported to a shapefile.
Imports Crisis.Geometry
Imports WELTEZO.RandomFunctions
Imports Crisis.GeneralClasses.Clases
Imports Crisis.Attenuation.Attenuation
Imports Crisis.GeneralFunctions.Enumerations
Imports WELTEZO.FileTypes
Imports System.IO

''' <summary>
''' The public fields and read-write properties are what XmlSerializer writes in ExportToXml and
''' reads back in ImportXML; members marked XmlIgnore, Shared fields, private fields and read-only
''' properties are left out of the XML.
''' </summary>
<Serializable()>
Public Class HazardModel

    ''' <summary>
    ''' These Shared limits are compared against the counts in both LeeDatos and ValidarDatos; being
    ''' Shared, a change here applies to every instance at once.
    ''' </summary>
    Public Shared MODMAX As Short = 50                  ' Número máximo de modelos de atenuación
    Public Shared NTMAX As Short = 40                   ' Número máximo de ordenadas espectrales
    Public Shared NREGMAX As Short = 400                ' Número máximo de regiones sísmicas
    Public Shared NMAXDIST As Integer = 4               ' Número máximo de distribuciones caract.
    '____________________________ VARIABLES DE TRABAJO ______________________________________________
    Public Shared NM As Integer = 9                     ' Número de Magnitudes a considerar
    ''' <summary>
    ''' CalculaMallaDesagregacion divides its distance and magnitude ranges by NrDes - 1 and NmDes -
    ''' 1, so both ends of each range are grid points; with RMAX = 500 and NrDes = 20 the distance
    ''' step is 500 / 19, about 26.3 km.
    ''' </summary>
    Public Shared NrDes As Integer = 20      ' Número de puntos distancia para cálculo desagregación
    Public Shared NmDes As Integer = 20      ' Número de puntos magnitud para cálculo desagregación

    '=======================================================================================================
    'SE INCLUYEN AQUI LAS VARIABLES que se definen para una corrida
    '=======================================================================================================
    Private mvarTITGEN As String = ""       ' Título general del análisis
    ' BATCH FILE FOR PSHA OR DETER
    Private mvarBatchFile As String = ""    ' Archivo BATCH para modos DETER y PSHA_BATCH
    ''' <summary>
    ''' Set only through SetDataFile; LeeDatos opens this path, so SetDataFile must be called before
    ''' LeeDatos.
    ''' </summary>
    Private mvarSFILE As String = ""        ' Archivo SHA para modos DETER, PSHA_BATCH y PSHA

    ' Gráfico
    Public NomSinPath As String = ""    ' Nbre del archivo SHA sin path
    ''' <summary>
    ''' Derived by SetDataFile from mvarSFILE and cleared there when no data file is given.
    ''' </summary>
    Public NomSinExt As String = ""     ' Nbre archivo SHA sin extensión
    Public NomSinPathNiExt As String = ""   ' Nbre del archivo SHA sin extensión y sin path

    'INPUT FILE FOR PSHA
    'AtenHaz2
    Public FACT_MIN As Double = 5        ' Factor de enlentecimiento para acelerar cálculo
    ''' <summary>
    ''' LeeDatos overwrites RMAX, FACT_MIN and DIST_MIN from the data file; ValidarDatos rejects
    ''' RMAX = 0, and CalculaMallaDesagregacion uses RMAX as the far edge of the disaggregation
    ''' grid.
    ''' </summary>
    Public DIST_MIN As Double = 11   ' Tamaño del lado de la estructura triangular
    Public RMAX As Double = 500   ' Máxima distancia para conisderar la Fuente (kms.)
    ''' <summary>
    ''' LeeDatos reads this from the ninth value of the integration line and falls back to Rrup when
    ''' that line holds fewer values.
    ''' </summary>
    Public DIST_DES As TipoDistancia = TipoDistancia.Rrup

    'Graphic Data
    Public Reg() As RegionSismo     ' Regiones Sísmicas
    ''' <summary>
    ''' Ospec and AttMod grow one slot at a time through AddOspec and AddAttMod, filled from index 1
    ''' upward.
    ''' </summary>
    Public Ospec() As Ordenadas    ' Ordenadas Espectrales
    Public AttMod() As ModeloAtenuacion         ' Modelos de Atenuación
    ''' <summary>
    ''' Index 0 is kept at 0; LeeDatos replaces only TR(1) to TR(5) from the data file.
    ''' </summary>
    Public TR() As Double = {0, 50, 100, 500, 1000, 2500}       ' Períodos de Retorno
    ''' <summary>
    ''' The background map and city list are not written to XML, so after ImportXML they are the
    ''' fresh objects created by these field initialisers.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()>
    Public MAPA As New Mapita                  ' Mapa de Fondo
    ''' <summary>
    ''' Unlike MAPA and COORDCIUD, the calculation grid is included in the XML.
    ''' </summary>
    Public MALLA As New MallaCalculo              ' Malla de Cálculo
    <System.Xml.Serialization.XmlIgnore()>
    Public COORDCIUD As New Lista                ' Coordenadas de ciudades requeridas

    ' Flags para las Salidas
    Public FILEGRA As Short = 1     ' Flag para escribir archivo gráfico
    Public FILEEPS As Short = 0     ' Flag para escribir salida eps map
    Public FILEMAP As Short = 1     ' Flag para escribir archivo Mapa
    Public FILEFUE As Short = 0     ' Flag para escribir archivo FUENTE
    Public FILERES As Short = 1     ' Flag para escribir archivo resultados
    Public FILEDES As Short = 0     ' Flag para escribir archivo desagreg.
    Public FILESMX As Short = 0     ' Flag para escribir archivo matriz probabilidades

    ''' <summary>
    ''' NumIntensityLevels writes the Shared Ordenadas.NA, so creating any HazardModel, including
    ''' the one XmlSerializer builds in ImportXML, resets the intensity-level count seen by all
    ''' instances.
    ''' </summary>
    Public Sub New()
        NumIntensityLevels = 0
    End Sub

    ' ______________________ Propiedades de Clase _______________________________________________
    ' Ficheros IO, Modos y rutas de archivos
    ' INPUT FILES
    Public Property ArchivoMapa() As String
        Get
            ' Stores nothing itself: the map file name lives in MAPA.
            Return MAPA.Archivo
        End Get
        Set(ByVal Value As String)
            MAPA.Archivo = Value
        End Set
    End Property
    Public Property ArchivoCoordCiudades() As String
        Get
            Return COORDCIUD.Archivo
        End Get
        Set(ByVal Value As String)
            ' The name is handed to COORDCIUD.PonArchivo rather than stored here, so any work
            ' PonArchivo does happens on assignment.
            COORDCIUD.PonArchivo(Value)
        End Set
    End Property
    ''' <summary>
    ''' Read-only; SetBatchFile is the only way to change it, and XmlSerializer skips it, so it is
    ''' empty after ImportXML.
    ''' </summary>
    ReadOnly Property BatchFile() As String
        Get
            Return mvarBatchFile
        End Get
    End Property
    ''' <summary>
    ''' Read-only; SetDataFile changes it, and like BatchFile it does not survive an XML round trip.
    ''' </summary>
    ReadOnly Property SFILE() As String
        Get
            Return mvarSFILE
        End Get
    End Property
    Public Property TitGen() As String
        Get
            Return mvarTITGEN
        End Get
        Set(ByVal Value As String)
            mvarTITGEN = Value
        End Set
    End Property
    ''' <summary>
    ''' A per-instance view of the Shared Ordenadas.NA, so every HazardModel reads and writes the
    ''' same count; ValidarDatos requires it to be from 2 up to Ordenadas.NCMAX.
    ''' </summary>
    Public Property NumIntensityLevels() As Integer
        ' NUMERO DE TABLAS ESPECTRALES PARA CADA MODELO DE ATENUACION
        Get
            Return Ordenadas.NA
        End Get
        Set(ByVal LevelsNumber As Integer)
            Ordenadas.NA = LevelsNumber
        End Set
    End Property
    ' -------------------------------------------------
    ' Read-Only Properties
    ReadOnly Property NumRegCaract() As Integer
        '___________________ Número de regiones 
        Get
            ' Counts regions 1 to Nreg whose Model is Caracteristico; with no regions Nreg is 0
            ' and the result is 0.
            Dim I As Integer
            NumRegCaract = 0 ' MOD PARA PONER USO DE ÁREAS (modAreas)
            For I = 1 To Nreg
                If Reg(I).Model = TipoProceso.Caracteristico Then NumRegCaract = NumRegCaract + 1
            Next I
        End Get
    End Property
    ''' <summary>
    ''' Same scan as NumRegCaract, counting Poisson regions instead; the two counts add up to Nreg
    ''' when every region is one of those two types.
    ''' </summary>
    ReadOnly Property NumRegPoisson() As Integer
        '_______________ Número de Regiones tipo Poisson
        ' MOD PARA PONER USO DE ÁREAS (modAreas)
        Get
            Dim I As Integer
            NumRegPoisson = 0
            For I = 1 To Nreg
                If Reg(I).Model = TipoProceso.Poisson Then NumRegPoisson = NumRegPoisson + 1
            Next I
        End Get
    End Property
    ''' <summary>
    ''' Because slot 0 is never filled, UBound equals the number of models; Nothing gives 0.
    ''' </summary>
    ReadOnly Property Nmod() As Integer
        '__________________ Número de modelos de atenuación
        ' createModel
        Get
            If AttMod Is Nothing Then
                Nmod = 0
            Else : Nmod = UBound(AttMod)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Upper bound of Reg, which equals the region count since regions start at index 1; Nothing
    ''' gives 0.
    ''' </summary>
    ReadOnly Property Nreg() As Short
        '___________________ Número de regiones 
        Get
            ' createModel
            If Reg Is Nothing Then
                Nreg = 0
            Else : Nreg = UBound(Reg)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Number of spectral ordinates, using the same upper-bound rule as Nmod and Nreg.
    ''' </summary>
    ReadOnly Property NT() As Integer
        '__________________ Número de espectros
        Get
            If Ospec Is Nothing Then
                NT = 0
            Else : NT = UBound(Ospec)
            End If
        End Get
    End Property

    ' Métodos
    Public Sub DeleteRegion(ByVal index As Integer)
        '__________________________ Borra una región --> SE CORRIGE
        Dim I As Integer
        ' Regions after index are copied one place down with Iguala, so the region objects stay in
        ' their slots while their contents move; the last slot is then cut off. Example: with 5
        ' regions, deleting 2 copies 3 into 2, 4 into 3 and 5 into 4, then shrinks Reg to 4. An
        ' index above Nreg does nothing.
        Dim NumRegs As Short
        NumRegs = Nreg
        If index > NumRegs Then Exit Sub

        For I = index To (NumRegs - 1)
            Reg(I).Iguala(Reg(I + 1))
        Next I
        ReDim Preserve Reg(NumRegs - 1)
    End Sub
    ''' <summary>
    ''' The stored region is a new RegionSismo sized from newRegion's vertex and polygon counts and
    ''' filled by Iguala, so Reg never holds the caller's own object.
    ''' </summary>
    Public Sub AddRegion(ByVal newRegion As RegionSismo)
        '___________________ Añadir una nueva región
        ' createSource
        Dim U As Integer
        U = Nreg
        ReDim Preserve Reg(U + 1)
        Reg(U + 1) = New RegionSismo(newRegion.Vertices.Nver, newRegion.Npolate)
        Reg(U + 1).Iguala(newRegion)
    End Sub
    ''' <summary>
    ''' Appends one ordinate at index NT + 1, filling it from newOspec with Iguala.
    ''' </summary>
    Public Sub AddOspec(ByVal newOspec As Ordenadas)
        '___________________ Añadir una nueva ordenada espectral
        ' addGSCspectra
        Dim U As Integer
        U = NT
        ReDim Preserve Ospec(U + 1)
        Ospec(U + 1).Iguala(newOspec)
    End Sub
    ''' <summary>
    ''' Appends at index Nmod + 1, assigning newAttmod directly.
    ''' </summary>
    Public Sub AddAttMod(ByVal newAttmod As ModeloAtenuacion)
        '__________________ Añadir una nueva modelo de atenuación
        ' addGSCmodel
        Dim U As Integer
        U = Nmod
        ReDim Preserve AttMod(U + 1)
        AttMod(U + 1) = newAttmod
    End Sub
    ''' <summary>
    ''' Replaces the model at an existing index; indexes outside 1 to Nmod raise
    ''' IndexOutOfRangeException instead of growing the array.
    ''' </summary>
    Public Sub SetAttMod(ByVal index As Integer, ByVal newAttmod As ModeloAtenuacion)
        '__________________ Añadir una nueva modelo de atenuación
        If index < 1 Or index > Nmod Then Throw New IndexOutOfRangeException
        AttMod(index) = newAttmod
    End Sub
    ''' <summary>
    ''' Same shift-down-and-shrink scheme as DeleteRegion, but by plain assignment; an index above
    ''' Nmod is ignored.
    ''' </summary>
    Public Sub DeleteAttMod(ByVal index As Integer)
        '__________________________ Borra un modelo de atenuación 
        Dim U As Integer
        Dim I As Integer
        U = Nmod
        If index > U Then Exit Sub

        For I = index To (U - 1)
            AttMod(I) = AttMod(I + 1)
        Next I
        ReDim Preserve AttMod(U - 1)
    End Sub
    ''' <summary>
    ''' Len treats Nothing as length 0, so both an empty string and Nothing clear the three derived
    ''' names. Example: "C:\runs\zona.sha" gives NomSinPath "zona.sha" and NomSinPathNiExt "zona".
    ''' </summary>
    Public Sub SetDataFile(ByVal DataFile As String)
        '________________________________________________ Nombra archivo de datos
        mvarSFILE = DataFile
        If Len(mvarSFILE) = 0 Then
            ' NO EXISTE ARCHIVO DE DATOS
            NomSinPath = ""
            NomSinExt = ""
            NomSinPathNiExt = ""
            Exit Sub
        End If

        ' Extrae nombre del archivo (sin extensión, sin path)
        NomSinExt = GeneralFunctions.Text.QuitaExtension(mvarSFILE)
        NomSinPath = Path.GetFileName(mvarSFILE)
        NomSinPathNiExt = Path.GetFileNameWithoutExtension(NomSinPath)
    End Sub
    ''' <summary>
    ''' Same effect as assigning TitGen.
    ''' </summary>
    Public Sub SetTitGen(ByVal Title As String)
        '________________________________ Nombra el título general del análisis
        mvarTITGEN = Title
    End Sub
    ''' <summary>
    ''' The only setter for the read-only BatchFile property.
    ''' </summary>
    Public Sub SetBatchFile(ByVal ArchivoBatch As String)
        '________________________________ Nombra el archivo de datos
        mvarBatchFile = ArchivoBatch
    End Sub

    ' Métodos para Calcular Peligro
    Public Function GeneraEscenariosAntiguo(ByVal Mmin As Double) As EscenarioSismico()
        ' Uses exactly four equally spaced magnitudes per region, ends included; Mk, LambdaMk and
        ' LambdaMki are used from index 1 to 4.
        Const NumFactorValPolyArea As Integer = 4
        Dim Ic As Integer       ' Número total de escenarios
        Dim I As Integer    ' Contador de Regiones
        Dim Lambda0 As Double
        Dim M0 As Double
        Dim Mu As Double
        Dim M1 As Double
        Dim Beta As Double
        Dim D1 As Double
        Dim Sigma As Double
        Dim Epsil0 As Double
        Dim Epsil1 As Double
        Dim J As Integer        ' Contador de magnitudes
        Dim DeltaM As Double
        Dim NfuentesN As Integer
        Dim Mk() As Double
        Dim LambdaMk() As Double
        Dim LambdaMki() As Double
        Dim TRI() As Triangulo
        Dim M, M1k, M2k As Double
        Dim Peso As Double
        Dim SubRec As New SubRecursiva
        Dim Cortinas As EscenarioSismico()
        Dim SHY As Integer
        Dim PT As New PointType
        Dim PV As New PointType
        Dim K1, K2 As Integer
        Dim FP As Double

        ReDim TRI(4)
        ReDim Mk(NumFactorValPolyArea)
        ReDim LambdaMk(NumFactorValPolyArea)
        ReDim LambdaMki(NumFactorValPolyArea)
        ReDim Cortinas(0)

        ' Ic is the running total of scenarios over all regions and K2 the offset where the
        ' current region's scenarios start; slot 0 of Cortinas is never filled.
        Ic = 0  ' Número total de escenarios generados
        K2 = 0  ' Desplazamiento de los escenarios de la región en curso

        For I = 1 To Nreg
            ' Calcula la tasa de actividad para cada región
            If Reg(I).Model = TipoProceso.Poisson Then
                Lambda0 = Reg(I).DatPoiss.Lambda0
                M0 = Reg(I).DatPoiss.M0
                Mu = Reg(I).DatPoiss.Emu
                Beta = Reg(I).DatPoiss.EBeta
                ' For Poisson regions FP = Lambda0·Beta·exp(Beta·M0)/2, so each rate below is
                ' DeltaM·Lambda0·Beta·exp(−Beta·(M − M0))/2; the half makes the 1, 2, 2, 1 step
                ' weights below the trapezoid rule, as in the characteristic branch.
                FP = Lambda0 * Beta * System.Math.Exp(Beta * M0) / 2
            Else
                ' Characteristic branch: D1 is the reciprocal of EMt and becomes the rate
                ' numerator of the truncated normal magnitude density set up below.
                D1 = 1 / Reg(I).DatCarac.EMt
                M0 = Reg(I).DatCarac.M0
                Mu = Reg(I).DatCarac.Mu
                ' M1 = D + F·log10(T0) is used as the mean of the normal magnitude distribution,
                ' and Sigma as its spread.
                M1 = Reg(I).DatCarac.D + Reg(I).DatCarac.F * System.Math.Log10(Reg(I).DatCarac.T0)
                Sigma = Reg(I).DatCarac.sMt
                ' Standardised bounds of the magnitude range, used to normalise the normal density
                ' so that it integrates to 1 between M0 and Mu.
                Epsil1 = (Mu - M1) / Sigma
                Epsil0 = (M0 - M1) / Sigma
                ' FP = D1 / (Φ(ε1) − Φ(ε0)) / (σ·√(2π)) / 2, where 6.283185308 is 2π; multiplied
                ' by exp(−ε²/2) below it gives the truncated normal density times D1, with the
                ' half supplying the trapezoid weights.
                FP = D1 / (VariableAleatoria.FNorAc(Epsil1) - VariableAleatoria.FNorAc(Epsil0))
                FP = FP / Sigma / System.Math.Sqrt(6.283185308) / 2
            End If
            ' The lower magnitude is raised to Mmin before the range is split; a region that is
            ' inactive, or whose clamped M0 is not below Mu, adds no scenarios and leaves K2
            ' unchanged.
            M0 = System.Math.Max(M0, Mmin)
            If Reg(I).Activa = True And M0 < Mu Then
                ' Divide Intervalo aproximado de magnitudes
                DeltaM = (Mu - M0) / (NumFactorValPolyArea - 1)
                For J = 1 To NumFactorValPolyArea
                    Mk(J) = M0 + (J - 1) * DeltaM
                Next J
                ' valores de lambda para cada Magnitud
                If Reg(I).Model = TipoProceso.Poisson Then
                    ' PARA REGIÓN POISSON
                    M1k = Mk(1)
                    M2k = Mk(2)
                    DeltaM = M2k - M1k
                    ' End points use one step and interior points the span Mk(J+1) − Mk(J−1), so
                    ' with FP's half the weights are step × 1/2, 1, 1, 1/2: the trapezoid rule.
                    ' Example: step 1 gives LambdaMki(1) = FP·exp(−β·5) and LambdaMki(2) =
                    ' 2·FP·exp(−β·6).
                    LambdaMki(1) = DeltaM * (FP) * System.Math.Exp(-Beta * M1k)
                    M1k = Mk(NumFactorValPolyArea - 1)
                    M2k = Mk(NumFactorValPolyArea)
                    DeltaM = M2k - M1k
                    LambdaMki(NumFactorValPolyArea) = DeltaM * (FP) * System.Math.Exp(-Beta * M2k)
                    For J = 2 To (NumFactorValPolyArea - 1)
                        M1k = Mk(J - 1)
                        M2k = Mk(J)
                        DeltaM = Mk(J + 1) - M1k
                        LambdaMki(J) = DeltaM * (FP) * System.Math.Exp(-Beta * M2k)
                    Next J
                Else
                    ' PARA REGIÓN CARACTERÍSTICA
                    M1k = Mk(1)
                    M2k = Mk(2)
                    DeltaM = M2k - M1k
                    Epsil1 = (M1k - M1) / Sigma
                    ' Same trapezoid weighting as the Poisson branch, using the normal kernel
                    ' exp(−ε²/2) about M1 in place of the exponential.
                    LambdaMki(1) = DeltaM * FP * System.Math.Exp(-(Epsil1 * Epsil1) / 2)
                    M1k = Mk(NumFactorValPolyArea - 1)
                    M2k = Mk(NumFactorValPolyArea)
                    DeltaM = M2k - M1k
                    Epsil1 = (M2k - M1) / Sigma
                    LambdaMki(NumFactorValPolyArea) = DeltaM * FP * System.Math.Exp(-(Epsil1 * Epsil1) / 2)
                    For J = 2 To (NumFactorValPolyArea - 1)
                        M1k = Mk(J - 1)
                        M2k = Mk(J)
                        DeltaM = Mk(J + 1) - M1k
                        Epsil1 = (M2k - M1) / Sigma
                        LambdaMki(J) = DeltaM * FP * System.Math.Exp(-(Epsil1 * Epsil1) / 2)
                    Next J
                End If
                ' Divide Intervalo de magnitudes
                DeltaM = (Mu - M0) / (NumFactorValPolyArea - 1)
                For J = 1 To NumFactorValPolyArea
                    M = M0 + (J - 1) * DeltaM
                    Select Case J
                        Case 1, NumFactorValPolyArea
                            LambdaMk(J) = DeltaM * (FP) * System.Math.Exp(-(M - M0) * Beta) / 2
                        Case Else
                            LambdaMk(J) = DeltaM * (FP) * System.Math.Exp(-(M - M0) * Beta)
                    End Select
                Next J

                ' Realiza la Triangulación
                Reg(I).Triangula()

                ' Pasa Contribución a Puntos y Triángulos
                PT.IgualaCon(Reg(I).Vertices.Vertice(1))
                ' The first vertex, flattened to z = 0 and normalised by KiloNormaliza against
                ' itself, is the reference point handed to ObtieneFocos.
                PT.z = 0
                PV = PT.KiloNormaliza(Reg(I).Vertices.Vertice(1))

                ' The two 1.0E+20 arguments are set very large; the last one is the argument
                ' GeneraEventSet takes from TamMin, fixed at 75 here.
                SubRec.ObtieneFocos(Reg(I), PV, 1.0E+20, 1.0E+20, 75)
                NfuentesN = SubRec.NumFocos
                Ic = Ic + (NfuentesN * NumFactorValPolyArea)

                ' ReDim Preserve keeps the scenarios already built for earlier regions and opens
                ' room for this region's foci × 4.
                ReDim Preserve Cortinas(Ic)
                ' SHY counts within the region, foci outermost and magnitudes innermost, so focus
                ' K1 and magnitude J land at K2 + (K1 − 1)·4 + J. Example: K2 = 8, K1 = 2, J = 3
                ' gives slot 15.
                SHY = 0
                For K1 = 1 To NfuentesN
                    For J = 1 To NumFactorValPolyArea
                        SHY = SHY + 1
                        Cortinas(K2 + SHY).Initialize()
                        ' Incluir la Magnitud
                        Cortinas(K2 + SHY).Foco = SubRec.Focos(K1)
                        Cortinas(K2 + SHY).Magnitud = Mk(J)
                        ' Names read like "<region>_SF2_M=6.50": sub-source number, then the
                        ' magnitude to two decimals.
                        Cortinas(K2 + SHY).Nombre = Reg(I).NombreReg & "_SF" & K1 & "_M=" & Format(Mk(J), "0.00")
                        ' Each focus's Peso is already its share of the region area, so its share
                        ' of the rate.
                        Peso = SubRec.Focos(K1).Peso
                        Cortinas(K2 + SHY).FrecuenciaAnual = LambdaMki(J) * Peso
                        Cortinas(K2 + SHY).RegionOrigen = I
                    Next J
                Next K1

                ' Moves the offset past this region's block so the next region appends after it.
                K2 = K2 + (NfuentesN * NumFactorValPolyArea)
            End If
        Next I
        ' When no region qualifies the result is a one-element array whose only slot, index 0, is
        ' left as created.
        Return Cortinas
    End Function

    ''' <summary>
    ''' Unlike GeneraEscenariosAntiguo, the magnitudes here are nMagCal bin midpoints and the
    ''' sub-sources come from splitting the region's own triangles or segments into quarters, or
    ''' from its points. Each scenario also carries RegTri, a copy of the region reduced to just
    ''' that sub-source's geometry.
    ''' </summary>
    Public Function GeneraRegionesTriangularesNuevo(nMagCal As Integer) As EscenarioSismico()
        ' Creates the Earthquake scenarios By dividing the magnitude range And 
        ' discretizing the seismic sources using a grid.
        Dim CortinasN() As EscenarioSismico
        Dim Ic As Integer           ' Number of elements of the current source.
        Dim I As Integer            ' Counter for the seismic sources.
        Dim M0 As Double
        Dim Mu As Double
        Dim DeltaM As Double
        Dim Mk(), LambdaMk() As Double

        Dim tri() As Triangulo
        Dim seg() As Segmento
        Dim pointSrc() As PointType

        Dim J As Integer            ' Counter for the sub-sources.
        Dim K As Integer            ' Counter for the magnitude.
        Dim N As Integer            ' Number of sub-sources in the Source i.
        Dim NN As Integer
        Dim Area As Double          ' Area for the centroid.
        Dim SHY As Integer
        Dim w() As Double           ' Array for the ponderation factor
        Dim Desplaz As Integer      ' Index offset of the scenarios of the current source.

        ReDim CortinasN(0)

        ' Counters
        Desplaz = 0

        For I = 1 To Nreg
            ' Every region is triangulated, active or not, so Tri and TriKN are current for the
            ' geometry branches below.
            Reg(I).Triangula()
            'Calculates the seismicity rates For each zone
            If Reg(I).Model = TipoProceso.Poisson Then
                M0 = Reg(I).DatPoiss.M0
                Mu = Reg(I).DatPoiss.Emu
            Else
                M0 = Reg(I).DatCarac.M0
                Mu = Reg(I).DatCarac.Mu
            End If
            ' Inactive regions and those with M0 not below Mu are skipped; Desplaz is not advanced
            ' for them.
            If Reg(I).Activa = True And M0 < Mu Then
                'Initialize the array for the width of the magnitude
                ReDim Mk(nMagCal)                ' For the width of each magnitude

                ' Calculates the width of the magnitude, 
                ' taking the minimum magnitude value of the vertex-region and 
                ' the Maximum magnitude as the maximum value of the vertex-Region.
                DeltaM = (Mu - M0) / nMagCal

                ' Calculates the nMagCal width of the step of the magnitude
                Mk(1) = M0 + (DeltaM / 2)
                ' The loop counter is the Shared field NM, so after this method NM holds nMagCal +
                ' 1 for every instance. The first midpoint sits half a bin above M0. Example: M0 =
                ' 5, Mu = 7, nMagCal = 4 gives DeltaM = 0.5 and Mk = 5.25, 5.75, 6.25, 6.75.
                For NM = 2 To nMagCal
                    Mk(NM) = Mk(NM - 1) + DeltaM
                Next

                ReDim LambdaMk(nMagCal)          ' For the poisson's rate
                ' Calculates the Poisson's rate for each magnitude.
                For NM = 1 To nMagCal
                    Dim A, B As Double

                    ' Bin edges are the midpoint ± half a bin, so the bins tile M0 to Mu exactly;
                    ' GetPoissonLambda is called for characteristic regions too.
                    A = Mk(NM) - DeltaM / 2
                    B = Mk(NM) + DeltaM / 2

                    LambdaMk(NM) = Reg(I).GetPoissonLambda(A, B)
                Next NM

                ' Per-region reset; with all arrays back to size 0, a TipoFuente not matched below
                ' leaves Ic = 0 and adds no scenarios for the region.
                Ic = 0
                N = 0

                ReDim tri(0)
                ReDim seg(0)
                ReDim pointSrc(0)
                ReDim w(0)

                ' Each sub-source weight is its area, length or count share divided by this value.
                Area = Reg(I).Area

                Select Case Reg(I).TipoFuente

                    ' A polygon with n vertices triangulates into n − 2 triangles, each cut into 4
                    ' by DivideEn4. Example: 5 vertices give 3 triangles and 12 sub-triangles,
                    ' each weighted by its area over the region area.
                    Case TipoSource.Triangle
                        N = Reg(I).Vertices.Nver - 2    ' Number of Elements in the Figure.
                        ReDim tri(N * 4)
                        ReDim w(N * 4)
                        SHY = 0

                        For J = 1 To N
                            Dim TriX() As Triangulo
                            TriX = Reg(I).Tri(J).DivideEn4()
                            For K = 1 To 4
                                ' A new Triangulo is created in each slot before Iguala, so tri
                                ' holds its own objects instead of the ones DivideEn4 returned.
                                tri(SHY + K) = New Triangulo
                                tri(SHY + K).Iguala(TriX(K))
                                w(SHY + K) = TriX(K).Area(True) / Area
                            Next
                            SHY = SHY + 4
                        Next

                        Ic = N * 4
                    ' A line source with n vertices has n − 1 segments, taken from vertices 1 and
                    ' 2 of Tri(J), and each is cut into quarters weighted by length over
                    ' Reg(I).Area.
                    Case TipoSource.Segment
                        N = Reg(I).Vertices.Nver - 1
                        ReDim seg(N * 4)
                        ReDim w(N * 4)
                        SHY = 0
                        For J = 1 To N

                            Dim segseg() As Segmento
                            segseg = Segmento.DivideEn4(New Segmento(Reg(I).Tri(J).Vertice(1), Reg(I).Tri(J).Vertice(2)))
                            For K = 1 To 4
                                seg(SHY + K).Iguala(segseg(K))
                                w(SHY + K) = segseg(K).Length(True) / Area
                            Next
                            SHY = SHY + 4

                        Next
                        Ic = N * 4
                    ' Each vertex is one point sub-source, located by the first vertex of the
                    ' matching TriKN entry, with weight 1 / Area.
                    Case TipoSource.Point
                        N = Reg(I).Vertices.Nver
                        ReDim pointSrc(N)
                        ReDim w(N)
                        For J = 1 To N
                            pointSrc(J) = Reg(I).TriKN(J).Vertice(1)
                            w(J) = 1 / Area
                        Next J
                        Ic = N
                End Select

                ' UBound(CortinasN) always equals Desplaz at this point, so the array grows by
                ' exactly this region's Ic × nMagCal scenarios.
                ReDim Preserve CortinasN(UBound(CortinasN) + Ic * nMagCal)
                NN = 0
                ' Sub-sources outermost and magnitudes innermost, so sub-source J and magnitude NM
                ' sit at Desplaz + (J − 1)·nMagCal + NM.
                For J = 1 To Ic
                    For NM = 1 To nMagCal
                        NN = NN + 1
                        CortinasN(Desplaz + NN).Initialize()
                        CortinasN(Desplaz + NN).Magnitud = Mk(NM)
                        CortinasN(Desplaz + NN).Nombre = Reg(I).NombreReg & "_SF" & J & "_M=" & Format(Mk(NM), "0.00")
                        CortinasN(Desplaz + NN).FrecuenciaAnual = LambdaMk(NM) * w(J)
                        CortinasN(Desplaz + NN).RegionOrigen = I
                        CortinasN(Desplaz + NN).Active = True
                        ' RegTri starts as a copy of the whole region, which keeps its parameters;
                        ' then its vertices are cleared and Tri and TriKN cut to one slot, so only
                        ' the sub-source geometry set below remains before Triangula rebuilds it.
                        CortinasN(Desplaz + NN).RegTri = New RegionSismo(3, 0)
                        CortinasN(Desplaz + NN).RegTri.Iguala(Reg(I))
                        CortinasN(Desplaz + NN).RegTri.Vertices.Clear()
                        ReDim CortinasN(Desplaz + NN).RegTri.Tri(1)
                        ReDim CortinasN(Desplaz + NN).RegTri.TriKN(1)
                        Select Case Reg(I).TipoFuente
                            Case TipoSource.Triangle
                                CortinasN(Desplaz + NN).Foco.Centroide = tri(J).Centroide
                                CortinasN(Desplaz + NN).RegTri.Vertices.SetVertex(1, tri(J).Vertice(1))
                                CortinasN(Desplaz + NN).RegTri.Vertices.SetVertex(2, tri(J).Vertice(2))
                                CortinasN(Desplaz + NN).RegTri.Vertices.SetVertex(3, tri(J).Vertice(3))
                            Case TipoSource.Segment
                                CortinasN(Desplaz + NN).Foco.Centroide = seg(J).Centroide
                                ' Sub-segment J is a quarter of segment (J - 1) \ 4 + 1, centred on its
                                ' centroid, so its ends lie half a quarter either side.
                                Dim MedioCuarto As PointType = (Reg(I).Tri((J - 1) \ 4 + 1).Vertice(2) - Reg(I).Tri((J - 1) \ 4 + 1).Vertice(1)) / 8
                                ' Example: a segment from (0,0) to (8,0) gives quarter length 2
                                ' and MedioCuarto (1,0); the quarter centred on (3,0) runs from
                                ' (2,0) to (4,0).
                                CortinasN(Desplaz + NN).RegTri.Vertices.SetVertex(1, seg(J).Centroide - MedioCuarto)
                                CortinasN(Desplaz + NN).RegTri.Vertices.SetVertex(2, seg(J).Centroide + MedioCuarto)
                            Case TipoSource.Point
                                CortinasN(Desplaz + NN).Foco.Centroide = pointSrc(J)
                                CortinasN(Desplaz + NN).RegTri.Vertices.SetVertex(1, Reg(I).Tri(J).Vertice(1))
                                CortinasN(Desplaz + NN).RegTri.Vertices.SetVertex(2, Reg(I).Tri(J).Vertice(2))
                        End Select
                        ' Rebuilds Tri and TriKN for the one-element geometry just set.
                        CortinasN(Desplaz + NN).RegTri.Triangula()
                    Next NM
                Next J

                ' Advances past this region's block, keeping UBound(CortinasN) equal to Desplaz.
                Desplaz = Desplaz + Ic * nMagCal
            End If
        Next I

        Return CortinasN
    End Function

    ''' <summary>
    ''' Uses the same midpoint magnitude bins as GeneraRegionesTriangularesNuevo, but the
    ''' sub-sources are the foci from SubRecursiva.ObtieneFocos. Each scenario's rate is the bin
    ''' rate times the focus Peso, and RegTri takes its three vertices from triangle J of the
    ''' region, paired with focus J.
    ''' </summary>
    Public Function GeneraRegionesTriangulares(ByVal nmagcal As Integer) As EscenarioSismico()
        Dim I As Integer
        Dim ND As Integer
        Dim J As Integer
        Dim K As Integer
        Dim M0 As Double
        Dim Mu As Double
        Dim DeltaM As Double
        Dim Mk() As Double
        Dim LambdaMk() As Double
        Dim TRI(4) As Triangulo
        Dim NTOT As Integer
        Dim Cortinas() As EscenarioSismico
        Dim PT As New PointType
        Dim PV As New PointType
        Dim K1, KC, KT As Integer
        Dim SubRec As New SubRecursiva

        ReDim Cortinas(0)

        ' Sized once and overwritten for each active region, since every region uses the same
        ' nmagcal.
        ReDim Mk(nmagcal)
        ReDim LambdaMk(nmagcal)
        ' KT is the offset of the current region's block; slot 0 of Cortinas is never filled.
        K1 = 0
        KC = 0
        KT = 0
        For I = 1 To Nreg
            ' CALCULA LAS TASAS DE ACTIVIDAD PARA CADA ZONA
            If Reg(I).Model = TipoProceso.Poisson Then
                M0 = Reg(I).DatPoiss.M0
                Mu = Reg(I).DatPoiss.Emu
            Else
                M0 = Reg(I).DatCarac.M0
                Mu = Reg(I).DatCarac.Mu
            End If
            ' Unlike GeneraEventSet, there is no minimum magnitude here: bins start at the
            ' region's own M0.
            If Reg(I).Activa = True And M0 < Mu Then

                ' Divide Intervalo de Magnitudes
                DeltaM = (Mu - M0) / nmagcal
                ' Example: M0 = 4, Mu = 7, nmagcal = 6 gives DeltaM = 0.5 and midpoints 4.25,
                ' 4.75, … 6.75.
                Mk(1) = M0 + DeltaM / 2
                For J = 2 To nmagcal
                    Mk(J) = Mk(J - 1) + DeltaM
                Next J

                ' LambdaMk() -> Tasa Mk para cada zona
                For J = 1 To nmagcal
                    Dim A, B As Double

                    A = Mk(J) - DeltaM / 2
                    B = Mk(J) + DeltaM / 2

                    ' Each bin's rate comes from the region's own rate function between the bin
                    ' edges A and B.
                    LambdaMk(J) = Reg(I).GetPoissonLambda(A, B)
                Next J

                Reg(I).Triangula()
                ' Pasa Contribución a Puntos
                PT.IgualaCon(Reg(I).Vertices.Vertice(1))
                PT.z = 0
                PV = PT.KiloNormaliza(Reg(I).Vertices.Vertice(1))
                ' All three limits are set to 1.0E+20, so the focus count here is whatever
                ' ObtieneFocos yields at those settings.
                SubRec.ObtieneFocos(Reg(I), PV, 1.0E+20, 1.0E+20, 1.0E+20)
                ND = SubRec.NumFocos
                ' NTOT starts at the Visual Basic default of 0 and gathers foci × nmagcal for each
                ' active region.
                NTOT = NTOT + (ND * nmagcal)

                ReDim Preserve Cortinas(NTOT)
                ' REDISCRETIZA CADA REGION/SUBREGION
                K1 = 0
                For J = 1 To ND
                    For K = 1 To nmagcal
                        K1 = K1 + 1
                        Cortinas(KT + K1).Initialize()
                        ' Incluir la Magnitud
                        Cortinas(KT + K1).Foco = SubRec.Focos(J)
                        Cortinas(KT + K1).Magnitud = Mk(K)
                        Cortinas(KT + K1).Nombre = Reg(I).NombreReg & "_SF" & J & "_M=" & Format(Mk(K), "0.00")
                        ' Peso is the focus's share of the region area (SubRecursiva.ObtieneFocos).
                        Cortinas(KT + K1).FrecuenciaAnual = LambdaMk(K) * SubRec.Focos(J).Peso
                        Cortinas(KT + K1).RegionOrigen = I
                        Cortinas(KT + K1).Active = True
                        ' RegTri copies the region's parameters and then keeps only triangle J's
                        ' three vertices before being triangulated again.
                        Cortinas(KT + K1).RegTri = New RegionSismo(0, 0)
                        Cortinas(KT + K1).RegTri.Iguala(Reg(I))
                        Cortinas(KT + K1).RegTri.Vertices.Clear()
                        Cortinas(KT + K1).RegTri.Vertices.SetVertex(1, Reg(I).Tri(J).Vertice(1))
                        Cortinas(KT + K1).RegTri.Vertices.SetVertex(2, Reg(I).Tri(J).Vertice(2))
                        Cortinas(KT + K1).RegTri.Vertices.SetVertex(3, Reg(I).Tri(J).Vertice(3))
                        Cortinas(KT + K1).RegTri.Triangula()
                        ' TriKN(1) is normalised against the region's first vertex, the same
                        ' reference point the foci were built from.
                        Cortinas(KT + K1).RegTri.TriKN(1) = Cortinas(KT + K1).RegTri.Tri(1).KiloNormalizaTriangulo(Reg(I).Vertices.Vertice(1))
                    Next K
                Next J
                ' Moves KT past this region's block.
                KT = KT + (ND * nmagcal)

            End If
        Next I
        GeneraRegionesTriangulares = Cortinas
    End Function

    ''' <summary>
    ''' Builds an NrDes × NmDes grid of distance and magnitude points for disaggregation: distances
    ''' run from 0 to RMAX and magnitudes from the lowest M0 to the highest upper magnitude found
    ''' among all regions.
    ''' </summary>
    Public Function CalculaMallaDesagregacion() As MallaCalculo
        '_______________________ Calcula la Malla de Desagregación para el MRP 
        Dim I As Integer

        Dim MagMax, MagMin As Double
        Dim minDist, maxDist As Double
        Dim DMINMALLA As Double
        Dim DMAXMALLA As Double
        Dim DM As Double
        Dim DR As Double
        Dim DES As New MallaCalculo

        ' Starting values that the first region replaces, since any real magnitude is above 0 and
        ' below 1000.
        MagMax = 0
        MagMin = 1000
        ' Por ahora usamos un valor fijo para la máxima distancia y la mínima.
        minDist = 0
        ' MOD PARA GEOL
        maxDist = RMAX ' Distancia Máxima en Kms. (FIJA EN TODO EL ANALISIS) (desagrega)
        ' Mmin & Mmax NEEDED AS INPUT.
        For I = 1 To Nreg
            ' Poisson regions contribute M0 and Emu; characteristic ones contribute M0 and Mu.
            If Reg(I).Model = TipoProceso.Poisson Then
                If Reg(I).DatPoiss.Emu > MagMax Then MagMax = Reg(I).DatPoiss.Emu
                If Reg(I).DatPoiss.M0 < MagMin Then MagMin = Reg(I).DatPoiss.M0
            Else
                If Reg(I).DatCarac.Mu > MagMax Then MagMax = Reg(I).DatCarac.Mu
                If Reg(I).DatCarac.M0 < MagMin Then MagMin = Reg(I).DatCarac.M0
            End If

            If Reg(I).Model = TipoProceso.Poisson Then
                Reg(I).SacaConcentracionesMu(MagMin, MagMax)
                Call Reg(I).SacaConcentracionesBeta()
            End If
        Next I
        DMINMALLA = minDist
        DMAXMALLA = maxDist
        ' Example: magnitudes 4 to 8 with NmDes = 20 give DM = 4 / 19, about 0.21; RMAX = 500 with
        ' NrDes = 20 gives DR, about 26.3 km.
        DM = (MagMax - MagMin) / (NmDes - 1)
        DR = ((DMAXMALLA) - DMINMALLA) / (NrDes - 1)
        ' Construcción de la Malla de Desagregación
        Call DES.LlenaMalla(TipoSitios.Malla, minDist, MagMin, NrDes, NmDes, DR, DM, "")

        ' A new MallaCalculo is returned; the model's own MALLA is not touched.
        CalculaMallaDesagregacion = DES

    End Function

    ''' <summary>
    ''' Same bin-and-focus scheme as GeneraRegionesTriangulares, with two differences: each region's
    ''' lower magnitude is raised to Mmin, and TamMin is passed to ObtieneFocos. No RegTri geometry
    ''' is attached to the scenarios.
    ''' </summary>
    Public Function GeneraEventSet(ByVal Mmin As Double, ByVal NMagCal As Integer, _
                ByVal TamMin As Double) As EscenarioSismico()
        Dim ND As Integer
        Dim I As Integer        ' Contador de Zonas
        Dim J As Integer
        Dim K As Integer
        Dim M0 As Double
        Dim Mu As Double
        Dim DeltaM As Double
        Dim Mk() As Double
        Dim LambdaMk() As Double
        Dim TRI(4) As Triangulo
        Dim NTOT As Integer
        Dim Cortinas() As EscenarioSismico
        Dim PT As New PointType
        Dim PV As New PointType
        Dim K1, KC, KT As Integer
        Dim SubRec As New SubRecursiva

        ReDim Cortinas(0)
        ReDim Mk(NMagCal)
        ReDim LambdaMk(NMagCal)

        K1 = 0
        KC = 0
        KT = 0
        For I = 1 To Nreg
            ' CALCULA LAS TASAS DE ACTIVIDAD PARA CADA ZONA
            If Reg(I).Model = TipoProceso.Poisson Then
                M0 = Reg(I).DatPoiss.M0
                Mu = Reg(I).DatPoiss.Emu
            Else
                M0 = Reg(I).DatCarac.M0
                Mu = Reg(I).DatCarac.Mu
            End If
            ' Example: M0 = 4.5, Mmin = 5, Mu = 8, NMagCal = 6 gives DeltaM = 0.5 and bins centred
            ' at 5.25 to 7.75; if Mmin is at or above Mu the region is skipped.
            M0 = System.Math.Max(M0, Mmin)
            If Reg(I).Activa = True And M0 < Mu Then

                ' Divide Intervalo de Magnitudes
                DeltaM = (Mu - M0) / NMagCal
                Mk(1) = M0 + DeltaM / 2
                For J = 2 To NMagCal
                    Mk(J) = Mk(J - 1) + DeltaM
                Next J

                ' LambdaMk() -> Tasa Mk para cada zona
                For J = 1 To NMagCal
                    Dim A, B As Double

                    A = Mk(J) - DeltaM / 2
                    B = Mk(J) + DeltaM / 2

                    LambdaMk(J) = Reg(I).GetPoissonLambda(A, B)
                Next J

                Reg(I).Triangula()
                ' Pasa Contribución a Puntos
                PT.IgualaCon(Reg(I).Vertices.Vertice(1))
                PT.z = 0
                PV = PT.KiloNormaliza(Reg(I).Vertices.Vertice(1))

                ' TamMin takes the place of the fixed 75 and 1.0E+20 used by the other builders.
                SubRec.ObtieneFocos(Reg(I), PV, 1.0E+20, 1.0E+20, TamMin)
                ND = SubRec.NumFocos
                ' NTOT grows by ND × NMagCal per active region, and ReDim Preserve keeps earlier
                ' regions' scenarios.
                NTOT = NTOT + (ND * NMagCal)

                ReDim Preserve Cortinas(NTOT)
                ' REDISCRETIZA CADA REGION/SUBREGION
                K1 = 0
                For J = 1 To ND
                    For K = 1 To NMagCal
                        K1 = K1 + 1
                        Cortinas(KT + K1).Initialize()
                        ' Incluir la Magnitud
                        Cortinas(KT + K1).Foco = SubRec.Focos(J)
                        Cortinas(KT + K1).Magnitud = Mk(K)
                        Cortinas(KT + K1).Nombre = Reg(I).NombreReg & "_SF" & J & "_M=" & Format(Mk(K), "0.00")
                        ' FrecuenciaAnual = bin rate × the focus Peso.
                        Cortinas(KT + K1).FrecuenciaAnual = LambdaMk(K) * SubRec.Focos(J).Peso
                        Cortinas(KT + K1).RegionOrigen = I
                        Cortinas(KT + K1).Active = True
                    Next K
                Next J

                ' Moves KT past this region's block; scenario J, K of a region sits at KT + (J −
                ' 1)·NMagCal + K.
                KT = KT + (ND * NMagCal)
            End If
        Next I

        ' Slot 0 is never filled; with no qualifying region the array has only that slot.
        GeneraEventSet = Cortinas
    End Function

    ''' <summary>
    ''' Writes the selected triangular sources to a shapefile named baseName &amp; "_Areas", with
    ''' nine attribute fields per record. It returns "" on success and otherwise an error message,
    ''' closing the file in either case. A blank name returns at once without creating anything.
    ''' </summary>
    Public Function ExportToShape(ByVal baseName As String) As String
        ' Devuelve "" PARA OK o un mensaje de error
        '________________________________ Exporta modelo de fuentes a un archivo de formas
        Dim fdesc() As DBFFieldDescriptor, K As Integer
        Dim shapeDBF As DBFRecord
        Dim estaShape As ShapeRecord
        Dim myShape As Shape


        If baseName = "" Then
            ExportToShape = "Blank name given for the export file"
            Exit Function
        End If

        ' fdesc is filled from index 1, giving nine fields: source number, name, rate, beta,
        ' magnitude limits, two further rates and area.
        ReDim fdesc(9)
        ' Inicializa objeto de forma
        fdesc(1) = New DBFFieldDescriptor("NF", "N"c, 5, 0)     ' No. de fuente
        fdesc(2) = New DBFFieldDescriptor("NAME", "C"c, 25, 0)  ' Nombre Fuente/Región
        fdesc(3) = New DBFFieldDescriptor("L0", "N"c, 15, 7)   ' Tasa de actividad 
        fdesc(4) = New DBFFieldDescriptor("BETA", "N"c, 15, 7)   ' Beta
        fdesc(5) = New DBFFieldDescriptor("M0", "N"c, 15, 7)
        fdesc(6) = New DBFFieldDescriptor("MU", "N"c, 15, 7)
        fdesc(7) = New DBFFieldDescriptor("L0UA", "N"c, 15, 10)
        fdesc(8) = New DBFFieldDescriptor("L6UA", "N"c, 15, 10)
        fdesc(9) = New DBFFieldDescriptor("AREA", "N"c, 15, 3)

        Dim shapeName As String = baseName & "_Areas"

        ' Exporta Variables
        myShape = New WELTEZO.FileTypes.Shape
        Try
            myShape.OpenCreate(shapeName, 15, fdesc)

            For K = 1 To Nreg
                If Reg(K).Seleccionada = True Then
                    Select Case Reg(K).TipoFuente
                        Case TipoSource.Triangle
                            ' Triangula returns a list of reasons the triangulation failed, the
                            ' way ValidarDatos reads it; only regions that triangulate with an
                            ' empty list are written, and calling it also rebuilds their geometry
                            ' first.
                            If Reg(K).Triangula().Count <= 0 Then
                                estaShape = Reg(K).GetShapeRecord()
                                ' The region index K is passed to the DBF record builder.
                                shapeDBF = Reg(K).GetDBFRecord(K)
                                myShape.AddRecord(shapeDBF, estaShape)
                            End If
                        Case Else
                            ' do not export non triangular area sources.
                    End Select
                End If
            Next K

            myShape.Close()
            Return ""
        Catch ex As Exception
            ' Something happened, close the file
            If (myShape IsNot Nothing) Then myShape.Close()
            ' Any failure while creating or writing returns the exception message instead of
            ' throwing.
            Return ex.Message
        End Try
    End Function
#Region "Peligro"
    ''' <summary>
    ''' Clears List1 and runs sixteen checks that each add 1 to Checks2 on success and 0 on failure,
    ''' listing a message for each problem. The grid review adds RevisaMalla's return on top. The
    ''' result is True when Checks2 reaches exactly 20, so all sixteen checks must pass and the grid
    ''' review must add 4.
    ''' </summary>
    Public Function ValidarDatos(ByRef List1 As System.Windows.Forms.ListBox) As Boolean
        Dim Check As Integer, Checks1 As Integer, Checks2 As Integer, sMsg As String

        ' Checks
        Check = 0
        Checks1 = 0
        Checks2 = 0

        List1.Items.Clear()
        ' An empty title or a single space fails; any other text, even several spaces, passes.
        If mvarTITGEN = "" Or mvarTITGEN = " " Then
            sMsg = " There is not name of the run. Check the grid of sites window"
            List1.Items.Add(sMsg)
            Check = 0
        Else : Check = 1
        End If
        Checks2 = Checks2 + Check

        ' Nreg, Nmod and NT are each checked against both their Shared limit and a minimum of 1.
        If Me.Nreg > HazardModel.NREGMAX Then
            sMsg = " Sources exceed the limit of" & HazardModel.NREGMAX & "sources"
            List1.Items.Add(sMsg)
            Check = 0
        Else : Check = 1
        End If
        Checks2 = Checks2 + Check

        If Me.Nreg < 1 Then
            sMsg = " There is not any seismic source"
            List1.Items.Add(sMsg)
            Check = 0
        Else : Check = 1
        End If
        Checks2 = Checks2 + Check

        If Me.Nmod > HazardModel.MODMAX Then
            sMsg = " The number of attenuation models exceeds the limit of " & HazardModel.MODMAX
            List1.Items.Add(sMsg)
            Check = 0
        Else : Check = 1
        End If
        Checks2 = Checks2 + Check

        If Me.Nmod < 1 Then
            sMsg = " There is not an attenuation model"
            List1.Items.Add(sMsg)
            Check = 0
        Else : Check = 1
        End If
        Checks2 = Checks2 + Check

        If Me.NT > HazardModel.NTMAX Then
            sMsg = "The number of spectral ordinates exceeds the limit of " & HazardModel.NTMAX
            List1.Items.Add(sMsg)
            Check = 0
        Else : Check = 1
        End If
        Checks2 = Checks2 + Check

        If Me.NT < 1 Then
            sMsg = "The number of spectral ordinates must be at least one"
            List1.Items.Add(sMsg)
            Check = 0
        Else : Check = 1
        End If
        Checks2 = Checks2 + Check

        ' The Shared intensity-level count must be from 2 to Ordenadas.NCMAX.
        If Ordenadas.NA > Ordenadas.NCMAX Then
            sMsg = "The number of intensity levels exceeds its limit of " & Ordenadas.NCMAX
            List1.Items.Add(sMsg)
            Check = 0
        Else : Check = 1
        End If
        Checks2 = Checks2 + Check

        If Ordenadas.NA < 2 Then
            sMsg = "The number of levels of intensity for which seismic hazard will be computed, must be at least 2"
            List1.Items.Add(sMsg)
            Check = 0
        Else : Check = 1
        End If
        Checks2 = Checks2 + Check

        ' Check Fuentes
        Dim I, J As Integer, CheckSource As Integer

        Checks1 = 0
        CheckSource = 0

        Dim Check1 As Short
        Dim Check3 As Short
        Dim NArea As Integer
        Dim si As Integer

        ' A source with no vertices fails. A triangular source also fails when Triangula returns
        ' reasons, and each reason is listed after a heading naming the source; other source types
        ' with vertices pass. The Triangula call also rebuilds the geometry.
        For I = 1 To Nreg
            If Reg(I).Vertices.Nver = 0 Then
                CheckSource = 0
                sMsg = "Wrong number of vertex or points in sources " & I
                List1.Items.Add(sMsg)
            Else
                CheckSource = 1
                If Reg(I).TipoFuente = TipoSource.Triangle Then
                    Dim list As System.Collections.ArrayList
                    list = Reg(I).Triangula()

                    If list.Count > 0 Then
                        CheckSource = 0

                        sMsg = "Impossible to triangulate source " & I & ", " & Reg(I).NombreReg & ", due to the following reasons: "
                        List1.Items.Add(sMsg)

                        Dim vc As Integer = list.Count
                        For si = 1 To vc
                            List1.Items.Add(list.Item(si - 1).ToString)
                        Next

                    End If
                End If
            End If
            Checks1 = Checks1 + CheckSource
        Next I

        ' This check passes only if every source passed, since Checks1 then equals Nreg.
        If Checks1 <> Me.Nreg Then
            Check = 0
        Else : Check = 1
        End If
        Checks2 = Checks2 + Check

        ' MOD PARA PONER USO DE ÁREAS
        Check3 = 0
        Check1 = 0
        For I = 1 To Me.Nreg
            ' By Default
            If Reg(I).Imo(0) <> 0 Then
                Check1 = 1
            Else
                Check1 = 0
                sMsg = "There is not an attenuation model assigned to source " & I
                List1.Items.Add(sMsg)
            End If
            Check3 = Check3 + Check1
        Next
        If Check3 <> Me.Nreg Then Check = 0 Else Check = 1
        Checks2 = Checks2 + Check

        Check1 = 0
        CheckSource = 0
        NArea = 0
        For I = 1 To Me.Nreg
            ' Each special attenuation polygon needs at least 3 vertices and a model index above
            ' 0. NArea counts all polygons, so a model with no such polygons passes with 0 = 0.
            If Reg(I).Npolate > 0 Then
                For J = 1 To Reg(I).Npolate
                    NArea = NArea + 1
                    If Reg(I).PolAte(J).Nver < 3 Then
                        CheckSource = 0
                        sMsg = "There are wrong number of vertex in the particular region of attenuation " & J & ", from seismic source " & I
                        List1.Items.Add(sMsg)
                    Else : CheckSource = 1
                    End If

                    If Reg(I).Imo(J) <= 0 Then
                        CheckSource = 0
                        sMsg = "No attenuation table has been assigned to particular attenuation region " & J & ", from seismic source " & I
                        List1.Items.Add(sMsg)
                    End If

                    Check1 = Check1 + CheckSource
                Next J
            End If
        Next I

        If Check1 <> NArea Then Check = 0 Else Check = 1
        Checks2 = Checks2 + Check
        ' Check Modelos de Atenuación
        Dim ValAttTab As String
        Dim check5 As Integer, Checks As Integer
        Checks = 0

        For I = 1 To Nmod
            ' LeeTablaAtenuacion is given the spectral ordinates; any non-empty return is treated
            ' as an error message and listed.
            ValAttTab = AttMod(I).LeeTablaAtenuacion(Ospec)
            If ValAttTab <> "" Then
                List1.Items.Add(ValAttTab)
                check5 = 0
            Else
                check5 = 1
            End If
            Checks = Checks + check5
        Next
        If Checks = Nmod Then Check = 1 Else Check = 0
        Checks2 = Checks2 + Check

        ' Check Ordenadas Espectrales
        Dim Check6 As Int16

        Check6 = 0
        For I = 1 To NT
            ' The check passes only when every ordinate from 1 to NT reports IsValid.
            If Ospec(I).IsValid Then
                Check3 = 1
            Else
                sMsg = "There are invalid values in the spectral ordinate " & I
                List1.Items.Add(sMsg)
                Check3 = 0
            End If
            Check6 = Check6 + Check3
        Next
        If Check6 <> NT Then Check = 0 Else Check = 1
        Checks2 = Checks2 + Check

        ' Check parámetro de integración espacial RMAX
        If RMAX = 0 Then
            Check = 0
            sMsg = "The parameter controlling the spatial integration process, can´t be zero"
            List1.Items.Add(sMsg)
        Else : Check = 1
        End If
        Checks2 = Checks2 + Check

        ' Check distribuciones carac y Poisson
        Checks1 = 0
        CheckSource = 0

        For I = 1 To Me.Nreg
            If Reg(I).Model = TipoProceso.Poisson Then
                ' Each distribution's Valida adds its own points and lists its own messages; the
                ' check expects 5 points per source, so 3 sources must total 15.
                Checks1 = Checks1 + Reg(I).DatPoiss.Valida(List1, I) ' MOD PARA MAMPOSTERÍA
            Else
                Checks1 = Checks1 + Reg(I).DatCarac.Valida(List1, I)
            End If
        Next I
        If Checks1 / 5 <> Me.Nreg Then
            Check = 0
        Else : Check = 1
        End If
        Checks2 = Checks2 + Check

        Dim S2 As String
        S2 = "" ' MOD PARA PONER USO DE ÁREAS

        ' Revisión creada el 22-FEB-2003
        Checks2 = Checks2 + Me.MALLA.RevisaMalla(List1, S2)

        ' ¿Pasa todas las pruebas? para poder proceder y calcular o exportar resultados
        If Checks2 = 20 Then
            ' Any shortfall, including a grid review that adds other than 4, gives False; the
            ' messages in List1 say why.
            ValidarDatos = True
        Else : ValidarDatos = False
        End If
    End Function
#End Region

    ''' <summary>
    ''' Reads the data file named by SetDataFile, in this order: a discarded first line, the output
    ''' flags, the title, the counts, the spectral tables, the integration values and return
    ''' periods, the grid or site list, the grid-reduction polygons, the attenuation models, the
    ''' sources and the map and city file names. Data is appended through the Add methods, not
    ''' replacing what is already held. The returned array leaves slot 0 unused, so an upper bound
    ''' of 0 means no errors.
    ''' </summary>
    Public Function LeeDatos() As String()
        ' Read the general data of an SHA File
        ' Reads data
        Dim I, J, K As Integer
        Dim NumAttTab As Short, NumModeAtt As Integer
        Dim NumSources As Integer, NumIntLev As Integer
        Dim ModU As ModeloAtenuacion = Nothing
        Dim Reg1 As RegionSismo    ' MOD PARA MAMPOSTERÍA
        Dim Tabs As Ordenadas = Nothing
        Dim F As Integer
        ' Descifra splits a text line into this buffer starting at index 1 and returns how many
        ' values it found, which L0 holds and the optional-value tests below use.
        Dim LoadBuffer(100) As Object
        Dim NumVertx As Integer
        Dim PT As New PointType
        Dim NumPoint As Integer
        Dim L0 As Short
        Dim Sn As String
        Dim sAttr As String
        Dim sMap As String
        Dim sCoord As String

        Dim xm, ym, deux, duy As Double
        Dim nxr, nyr As Short
        Dim nverpo As Short
        Dim xv, yv, zv As Double

        sAttr = ""
        sMap = ""
        sCoord = ""
        Sn = ""

        Dim Err() As String
        ReDim Err(0)

        F = FreeFile()                                       ' Abre el archivo
        Dim Imput_Data As String = mvarSFILE

        ' A missing file returns a single error before anything is opened or changed.
        If Not My.Computer.FileSystem.FileExists(Imput_Data) Then
            AgregaError("Can't find file " & Imput_Data, Err)
            Return Err
        End If

        FileOpen(F, Imput_Data, OpenMode.Input)
        Try
            ' Read Files Extensions
            ' MOD PARA GEOL
            Sn = (LineInput(F))
            ' Only the second line is parsed. The first four flags are required and the later
            ' values are optional: missing values leave FILEDES, FILESMX and FILEEPS at 0 and the
            ' sites as a grid.
            Sn = (LineInput(F))
            L0 = GeneralFunctions.Text.Descifra(Sn, LoadBuffer)
            FILERES = LoadBuffer(1)
            FILEGRA = LoadBuffer(2)
            FILEMAP = LoadBuffer(3)
            FILEFUE = LoadBuffer(4)
            FILEDES = IIf(L0 >= 5, LoadBuffer(5), 0)    ' DEL HAZARD 2.0
            ' A sixth value of 0 selects a regular grid and any other value selects a site list.
            If L0 >= 6 Then
                If LoadBuffer(6) = 0 Then
                    Me.MALLA.PonTipoSitios(TipoSitios.Malla)
                Else
                    Me.MALLA.PonTipoSitios(TipoSitios.Lista)
                End If
            Else
                Me.MALLA.PonTipoSitios(TipoSitios.Malla)
            End If
            FILESMX = IIf(L0 >= 7, LoadBuffer(7), 0)    ' DEL HAZARD 2.0
            FILEEPS = IIf(L0 >= 8, LoadBuffer(8), 0)

            ' Read Run Title
            Me.SetTitGen(LineInput(F))

            ' Read Number of Source, Attenuation Models and Spectra
            Input(F, NumSources)
            ' Count of sources, attenuation models, spectral tables and intensity levels, read in
            ' that order.
            Input(F, NumModeAtt)
            Input(F, NumAttTab)
            Input(F, NumIntLev)

            ' CHECKS
            If NumSources > NREGMAX Then AgregaError("Number of sources exceeds the limit of " & NREGMAX, Err)
            If NumModeAtt > MODMAX Then AgregaError("Number of attenuation models exceeds the limit equal to " & MODMAX, Err)
            If NumAttTab > NTMAX Then AgregaError("Number of spectral ordinates exceeds the limit equal to " & NTMAX, Err)
            If (NumIntLev > Ordenadas.NCMAX) Then AgregaError("Number of intensity levels exceeds the limit equal to " & Ordenadas.NCMAX, Err)
            ' All four limit checks run first, so every exceeded limit is reported together before
            ' the read stops and the file is closed.
            If UBound(Err) > 0 Then
                ' more than one error are important.
                FileClose(F)
                Return Err
            End If

            ' REDEFINITION OF TABLES (CRISIS-2008)
            Ordenadas.SetNA(NumIntLev)

            ' Read Attenuation Tables
            For I = 1 To NumAttTab
                ' Each spectral table occupies one line, parsed by Ordenadas.DescifraLinea.
                Sn = LineInput(F)
                Tabs.Limpia()
                Tabs = Ordenadas.DescifraLinea(Sn)  ' lee 1 espectro
                Me.AddOspec(Tabs)                   ' lo mete al módulo
            Next I

            ' RMAX, FACT_MIN, DIST_MIN, TR(5)
            Sn = LineInput(F)
            L0 = GeneralFunctions.Text.Descifra(Sn, LoadBuffer)
            ' This line holds RMAX, FACT_MIN and DIST_MIN, then the five return periods for TR(1)
            ' to TR(5), then an optional distance type.
            RMAX = LoadBuffer(1)        ' MOD PARA MAMPOSTERÍA
            FACT_MIN = LoadBuffer(2)
            DIST_MIN = LoadBuffer(3)
            TR(1) = LoadBuffer(4)
            TR(2) = LoadBuffer(5)
            TR(3) = LoadBuffer(6)
            TR(4) = LoadBuffer(7)
            TR(5) = LoadBuffer(8)
            DIST_DES = If(L0 >= 9, CType(CInt(LoadBuffer(9)), TipoDistancia), TipoDistancia.Rrup)     ' DEL HAZARD 2.0

            ' Malla de Calculo Type, Nformat, N1ini, N1fin, &
            ' X1ini, X1fin, N2ini, N2fin, X2ini, X2fin, NRelleno
            If Me.MALLA.TipoSites = TipoSitios.Malla Then
                ' The file order is origin x, origin y, spacing x, spacing y, count x, count y,
                ' while LlenaMalla takes origin, counts and then spacings, so the values are
                ' passed in a different order from how they are read.
                Input(F, xm)
                Input(F, ym)
                Input(F, deux)
                Input(F, duy)
                Input(F, nxr)
                Input(F, nyr)
                Me.MALLA.LlenaMalla(TipoSitios.Malla, xm, ym, nxr, nyr, deux, duy, "")
            Else
                ' In site-list mode a file name is read and the sites are loaded from that file.
                Input(F, sCoord)
                Me.MALLA.Site_List.LeeArchSitios(sCoord)
            End If

            ' READ NUMBER OF SUBAREAS
            Input(F, nverpo)
            ' Too many grid-reduction polygons stop the read with an error and close the file.
            If nverpo > MallaCalculo.Max_Poligonos Then
                AgregaError("Number of grid-reduction polygons exceeds the limit equal to " & MallaCalculo.Max_Poligonos, Err)
                FileClose(F)
                Return Err
            End If
            ' Each polygon is a vertex count followed by x, y pairs; z is forced to 0.
            For I = 1 To nverpo
                Me.MALLA.AddPolygon()
                Input(F, NumVertx)
                For J = 1 To NumVertx
                    Input(F, PT.x)
                    Input(F, PT.y)
                    PT.z = 0
                    Me.MALLA(I).SetVertex(J, PT)
                Next J
            Next I

            ' Read Attenuation Models
            For I = 1 To NumModeAtt
                ' ModU is reused for every model, so Initialize clears it before each one is read.
                ModU.Initialize(0, 0, 0)
                Input(F, ModU.NombreModelo)
                ' A name starting with BUILT-IN, in any case, marks a built-in model: the prefix
                ' is removed and the next line gives the type, its NumParametros parameters, then
                ' an optional WAmaxBI (default 0) and CoefUnidades (default 1). Example: a type
                ' with 3 parameters and L0 = 5 takes WAmaxBI from LoadBuffer(5) and keeps
                ' CoefUnidades = 1.
                If UCase(Mid(ModU.NombreModelo, 1, 8)) = "BUILT-IN" Then
                    Dim Attn As String = Mid(ModU.NombreModelo, 9)
                    ModU.NombreModelo = Attn

                    Sn = LineInput(F)

                    L0 = GeneralFunctions.Text.Descifra(Sn, LoadBuffer)
                    ModU.TipoBuiltIn = LoadBuffer(1)
                    Dim numparam As Integer = ModeloAtenuacion.MODBI(ModU.TipoBuiltIn).NumParametros

                    For J = 1 To numparam
                        ModU.Parametros(J) = LoadBuffer(J + 1)
                    Next

                    If L0 > numparam + 1 Then ModU.WAmaxBI = LoadBuffer(numparam + 2) Else ModU.WAmaxBI = 0
                    If L0 > numparam + 2 Then ModU.CoefUnidades = LoadBuffer(numparam + 3) Else ModU.CoefUnidades = 1

                Else
                    ' A type of 0 marks a table-based model, read later by LeeTablaAtenuacion
                    ' during validation.
                    ModU.TipoBuiltIn = 0
                End If

                Me.AddAttMod(ModU)
            Next I

            ' Read Source Zones
            For I = 1 To NumSources
                ' A new region for every source, so each one added by AddRegion starts from fresh
                ' data.
                Reg1 = New RegionSismo(0, 0)
                Input(F, Reg1.NombreReg)
                Sn = LineInput(F)
                L0 = GeneralFunctions.Text.Descifra(Sn, LoadBuffer)

                ' Model Type
                Reg1.Model = IIf(LoadBuffer(1) = 1, TipoProceso.Poisson, TipoProceso.Caracteristico)

                ' Source area
                Select Case CInt(LoadBuffer(2))
                    ' Codes 0, 1 and 2 select triangle, segment and point; any other code leaves
                    ' TipoFuente unchanged.
                    Case 0
                        Reg1.TipoFuente = TipoSource.Triangle
                    Case 1
                        Reg1.TipoFuente = TipoSource.Segment
                    Case 2
                        Reg1.TipoFuente = TipoSource.Point
                End Select

                ' By default Attenuation Model
                Reg1.Imo(0) = LoadBuffer(3)


                ' Is the source activated?
                If L0 >= 4 Then
                    ' Without a fourth value the source counts as active.
                    Reg1.Activa = LoadBuffer(4)
                Else
                    Reg1.Activa = True
                End If

                Select Case Reg1.TipoFuente

                    ' Triangular and segment sources take optional Rrup_K1 and Rrup_K2 from values
                    ' 5 and 6, with fixed defaults when the line stops short; point sources keep
                    ' whatever RegionSismo sets.
                    Case TipoSource.Triangle
                        If L0 >= 5 Then
                            Reg1.Rrup_K1 = LoadBuffer(5)
                        Else
                            Reg1.Rrup_K1 = 0.003809253798
                        End If
                        If L0 >= 6 Then
                            Reg1.Rrup_K2 = LoadBuffer(6)
                        Else
                            Reg1.Rrup_K2 = 1.151292547
                        End If

                    Case TipoSource.Segment
                        If L0 >= 5 Then
                            Reg1.Rrup_K1 = LoadBuffer(5)
                        Else
                            Reg1.Rrup_K1 = 0.0183
                        End If
                        If L0 >= 6 Then
                            Reg1.Rrup_K2 = LoadBuffer(6)
                        Else
                            Reg1.Rrup_K2 = 1
                        End If
                End Select

                ' Calculates the Non-Linear values
                ' ya se hace en beta no lineal

                ' Reads Polygon Area vertices
                Input(F, NumVertx)
                ' Vertex counts above RegionSismo.Max_Vertices stop the read with an error and
                ' close the file.
                If NumVertx > RegionSismo.Max_Vertices Then
                    AgregaError("The number of vertex of a seismic source exceeds the limit equal to " & RegionSismo.Max_Vertices, Err)
                    FileClose(F)
                    Return Err
                End If
                ' The vertex array is sized first, and then each vertex is read as x, y, z.
                Reg1.RedimVertices(NumVertx)
                For J = 1 To Reg1.Vertices.Nver
                    Input(F, xv)
                    Input(F, yv)
                    Input(F, zv)
                    Reg1.Vertices.SetVertex(J, New PointType(xv, yv, zv))
                Next J

                ' Poisson or Characteristic Model
                If Reg1.Model = TipoProceso.Poisson Then
                    ' A Poisson source is one line: Lambda0, EBeta, cBeta, Emu, sMu, M1, M0 and an
                    ' optional M2 that defaults to Emu + 5·sMu. Example: Emu = 8 and sMu = 0.2
                    ' give M2 = 9.
                    Sn = LineInput(F)
                    L0 = GeneralFunctions.Text.Descifra(Sn, LoadBuffer)
                    Reg1.DatPoiss.Lambda0 = LoadBuffer(1)
                    Reg1.DatPoiss.EBeta = LoadBuffer(2)
                    Reg1.DatPoiss.cBeta = LoadBuffer(3)
                    Reg1.DatPoiss.Emu = LoadBuffer(4)
                    Reg1.DatPoiss.sMu = LoadBuffer(5)
                    Reg1.DatPoiss.M1 = LoadBuffer(6)
                    Reg1.DatPoiss.M0 = LoadBuffer(7)
                    If L0 >= 8 Then
                        Reg1.DatPoiss.M2 = LoadBuffer(8)
                    Else : Reg1.DatPoiss.M2 = Reg1.DatPoiss.Emu + 5 * Reg1.DatPoiss.sMu
                    End If
                Else
                    ' A characteristic source gives seven values read one at a time: EMt, T0, D,
                    ' F, sMt, M0, Mu.
                    Input(F, Reg1.DatCarac.EMt)
                    Input(F, Reg1.DatCarac.T0)
                    Input(F, Reg1.DatCarac.D)
                    Input(F, Reg1.DatCarac.F)
                    Input(F, Reg1.DatCarac.sMt)
                    Input(F, Reg1.DatCarac.M0)
                    Input(F, Reg1.DatCarac.Mu)
                End If

                ' Now particular attenuation regions
                Input(F, NumPoint)
                ' Special attenuation regions above RegionSismo.Max_RegEspAt stop the read with an
                ' error.
                If NumPoint > RegionSismo.Max_RegEspAt Then
                    AgregaError("The number of special attenuation regions exceeds the limit equal to " & RegionSismo.Max_RegEspAt, Err)
                    FileClose(F)
                    Return Err
                End If
                Reg1.RedimPoligonos(NumPoint)
                ' Each special region is a name, a vertex count, x, y pairs with z forced to 0,
                ' and then its attenuation model index in Imo(J).
                For J = 1 To Reg1.Npolate
                    Reg1.PolAte(J) = New Poligono(0)
                    Input(F, sAttr)    ' MOD PARA POLIGONO
                    Reg1.PolAte(J).Nombra(sAttr)
                    Input(F, NumVertx)
                    For K = 1 To NumVertx
                        Input(F, PT.x)
                        Input(F, PT.y)
                        PT.z = 0
                        Reg1.PolAte(J).SetVertex(K, PT)
                    Next K

                    Input(F, Reg1.Imo(J))
                Next J

                ' AddRegion stores a copy, so Reg1 can be dropped and replaced for the next
                ' source.
                Me.AddRegion(Reg1)
            Next I

            ' MOD PARA GEOL
            ' CAMBIO PARA REDONDEAR ARCHIVOS CON MALLAS
            Input(F, sMap)
            ' The map and city file names close the file; the literal "Empty" means there is none,
            ' and in that case the file is not loaded.
            Input(F, sCoord)
            FileClose(F)

            ' MOD PARA PONER LA POSIBILIDAD DE NO TENER MAPA
            If sMap <> "Empty" Then MAPA.LeeMapaFile(sMap)
            ' The city list is loaded into COORDCIUD, which is not part of the XML.
            If sCoord <> "Empty" Then COORDCIUD.LeeArchSitios(sCoord)


            ' Reaching here with slot 0 as the only entry means the whole file was read.
            Return Err

        Catch ex As Exception
            ' Any read or conversion failure adds the exception message, closes the file and
            ' returns; regions and models added before the failure stay in the model.
            AgregaError(ex.Message, Err)
            FileClose(F)
            Return Err
        End Try

    End Function
    ''' <summary>
    ''' Appends one message after the current last slot; callers start with ReDim S(0), so messages
    ''' run from index 1 and slot 0 stays empty.
    ''' </summary>
    Public Sub AgregaError(ByVal newError As String, ByRef S() As String)
        Dim U As Integer
        U = UBound(S)
        ReDim Preserve S(U + 1)
        S(U + 1) = newError
    End Sub

#Region "IO Async"

    ''' <summary>
    ''' Writes public fields and read-write properties; Finally closes the writer even when
    ''' serialisation throws, and the exception still reaches the caller.
    ''' </summary>
    Public Sub ExportToXml(ByVal fileName As String)
        'Instancia al Serializador
        Dim serie As New Xml.Serialization.XmlSerializer(GetType(HazardModel))

        'Instancia el StreamWriter para escribir el Archivo XML
        Dim Escritor As New StreamWriter(fileName)
        Try
            'Serializa y Escribe los Datos en el Archivo
            serie.Serialize(Escritor, Me)
        Finally
            'Cierra el archivo XML
            Escritor.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Returns the restored model, or Nothing with errores holding the message. XmlSerializer wraps
    ''' parse errors, so the inner exception's message is appended when there is one. The read-only
    ''' file names, private fields and Shared limits are not restored.
    ''' </summary>
    Public Shared Function ImportXML(ByVal filename As String, ByRef errores As String) As HazardModel
        'Permite recuperar los datos guardados
        errores = ""
        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(HazardModel))

        Dim reader As IO.StreamReader = Nothing
        Try
            reader = New IO.StreamReader(filename)
            Dim haz As HazardModel

            haz = CType(serializer.Deserialize(reader), HazardModel)
            ' The reader is closed here on success and in the Catch on failure, so the file is
            ' never left open.
            reader.Close()

            Return haz
        Catch e As Exception
            If e.InnerException IsNot Nothing Then
                errores = e.Message & ": " & e.InnerException.Message
            Else
                errores = e.Message
            End If

            ' Error handling
            If Not reader Is Nothing Then
                reader.Close()
            End If
            Return Nothing
        End Try

    End Function

#End Region

End Class
