' Models how seismic spectral acceleration varies with period, magnitude, distance and depth, and
' returns a lognormal random variable for each query. A ModeloAtenuacion is either tabulated or
' built-in. A tabulated model (TipoBuiltIn = 0) is filled by LeeTablaAtenuacion from a text file,
' or by LlenaTablaAtenuacionBinaria from a stream that WriteTablaBinaria writes. A built-in model
' (1 to 4) takes its coefficients from the shared MODBI array of ModelosBuiltIn. A loader must run
' before Calaca, which interpolates the tabulated grid in log space or passes built-in models to
' Calaquin and the formula methods. Ordenadas describes the intensity axis of one spectral
' ordinate, and ESitioDF interpolates a magnitude-period factor table.
Option Strict On
Option Explicit On

Imports System.Xml.Serialization
Imports Crisis.GeneralFunctions
Imports WELTEZO.RandomFunctions


''' <summary>
''' The table and coefficient arrays of ModeloAtenuacion and ModelosBuiltIn are dimensioned with an
''' upper bound equal to their count and filled from index 1, so index 0 is a spare slot. The
''' exception is Sla(k).Valor(0), which holds a per-period sigma or a flag value. Code that adds
''' periods, magnitudes or distances must keep this 1-based layout, because interpolation and binary
''' I/O loop from 1.
''' </summary>
<CLSCompliant(True)>
Public Module Attenuation

    ' Para el cálculo de los fac de amplificación: Debería hacerse mediante un Singleton
    Private DF As ESitioDF = New ESitioDF

    ''' <summary>
    ''' Holds one attenuation model: its grid geometry, its per-period tables and, for built-ins,
    ''' the model number and parameters. Being a structure, it is copied on assignment. Its arrays
    ''' are references, though, so a copy shares table contents with the original while scalar
    ''' fields such as NMag can diverge. Loaders must therefore run on the stored variable itself,
    ''' not on a copy, for their results to persist.
    ''' </summary>
    <CLSCompliant(True)>
Public Structure ModeloAtenuacion

        ''' <summary>
        ''' For a tabulated model this is the path of the text file that LeeTablaAtenuacion opens;
        ''' the binary loader only quotes it in its error messages.
        ''' </summary>
        Public NombreModelo As String

        ' Parámetros usados en la tabla de atenuación
        <XmlIgnore> Public Minf As Double
        ''' <summary>
        ''' Magnitude step of the grid: row j of each Acel table stands for magnitude Minf + (j - 1)
        ''' * DMag. For a built-in model LeeTablaAtenuacion sets Minf 4.5, DMag 0.5 and NMag 8, so
        ''' the rows run 4.5, 5.0, and so on up to 8.0.
        ''' </summary>
        <XmlIgnore> Public DMag As Double
        ''' <summary>
        ''' Number of magnitude rows. When it lies outside 2 to Max_No_Mag the loaders add a message
        ''' but keep loading.
        ''' </summary>
        <XmlIgnore> Public NMag As Integer

        ' Para tablas formato nuevo (de sótano)
        <XmlIgnore> Public Rinf As Double
        ''' <summary>
        ''' Rinf and DRad are natural logarithms, so column l stands for distance Exp(Rinf + (l - 1)
        ''' * DRad) and the distance grid is geometric. For a built-in with Rmin 1,
        ''' LeeTablaAtenuacion gives Rinf 0 and DRad = ln 300 / 19 ≈ 0.3002, which puts column 20 at
        ''' 300.
        ''' </summary>
        <XmlIgnore> Public DRad As Double
        ''' <summary>
        ''' Number of distance columns; values outside 2 to Max_No_R only add a message.
        ''' </summary>
        <XmlIgnore> Public NRaD As Integer

        ''' <summary>
        ''' The kind of distance the caller of Calaca must supply. Text tables set it from an
        ''' optional code on the distance line, binary tables from a stored Int32, and built-ins
        ''' copy it from MODBI.
        ''' </summary>
        <XmlIgnore> Public TipoDis As GeneralFunctions.Enumerations.TipoDistancia

        ' Código del modelo que se quiere usar en caso de que se hayan de generar los valores a partir de fórmulas
        Public TipoBuiltIn As Short

        ' Vector con los parámetros que se utilizan en las fórmulas built-in (tipos de fallas, tipos de suelo...)
        Public Parametros() As Double

        ' Tipos de modelos built-in que se tienen programados

        Public Shared NUM_MODBI As Short = 4
        ''' <summary>
        ''' Upper limits that both loaders check against NMag and NRaD. Exceeding them produces a
        ''' warning, not a refusal, so the arrays are still sized from the file values.
        ''' </summary>
        Public Shared Max_No_Mag As Short = 20
        Public Shared Max_No_R As Short = 50

        ''' <summary>
        ''' Shared by every ModeloAtenuacion and indexed by TipoBuiltIn, with slots 0 to NUM_MODBI
        ''' fixed when the type is initialized. TipoBuiltIn 0 selects a tabulated model, so Calaca
        ''' and the loaders reach MODBI only for 1 to NUM_MODBI. An entry's Periodo and coefficient
        ''' arrays are filled only by ModelosBuiltIn.Initialize, which therefore has to run before a
        ''' model naming that entry is loaded or evaluated.
        ''' </summary>
        Public Shared MODBI(NUM_MODBI) As ModelosBuiltIn

        ' Truncamiento realtivo a la media en desviaciones típicas
        ' En sentido positivo:  truncated with a maximum
        ' En sentido negativo:  truncated with a minimum
        ' Cero: distribución no truncada
        Public WAmaxBI As Double

        ' Pasar el valor central de las aceleraciones (tablas y built-in) a cm/s/s
        Public CoefUnidades As Double

        ' Tablas de atenuación
        <XmlIgnore> Public Acel() As Tabla2D
        ''' <summary>
        ''' When Sla(k).Valor(0) &gt; 0 it is the single sigma of the natural log for every
        ''' magnitude at period k. When it is &lt;= 0, Valor(1 To NMag) hold one sigma per magnitude
        ''' row instead. Calaca, both readers and the writer branch on this same test.
        ''' </summary>
        <XmlIgnore> Public Sla() As Tabla1D
        ''' <summary>
        ''' Truncation per period, which Calaca reads at the lower bracketing period. 0 leaves the
        ''' distribution untruncated, a positive value is an absolute upper bound, and a negative
        ''' value places the bound that many sigmas above the median.
        ''' </summary>
        <XmlIgnore> Public WAmax() As Double
        ''' <summary>
        ''' Per-period coefficient that Calaca multiplies by |H| and adds to each log-acceleration
        ''' corner before weighting. It is 0 when the table line gives no fourth value.
        ''' </summary>
        <XmlIgnore> Public CoefH() As Double

        ''' <summary>
        ''' Spectral periods of a tabulated model. SacaPeriodosInterpolacion scans them as
        ''' ascending, so the period blocks in the file must come in increasing period.
        ''' </summary>
        <XmlIgnore> Public Periodos() As Double

        ' Devuelve el número de períodos del modelo
        Public ReadOnly Property NumPeriodos() As Integer
            Get
                ' For tabulated models UBound(Periodos) equals the period count because index 0 is
                ' unused, and Periodos = Nothing gives 0. Built-ins report the count held in
                ' MODBI; their loaders leave Periodos untouched.
                Select Case TipoBuiltIn
                    Case 0
                        If Periodos Is Nothing Then
                            Return 0
                        Else
                            Return UBound(Periodos)
                        End If
                    Case Else
                        ' EL NÚMERO DE PERÍODOS DEL BUILT-IN
                        Return MODBI(TipoBuiltIn).NumPeriodos
                End Select
            End Get
        End Property

        ' Deja el modelo vacío, sin períodos
        Public Sub Initialize()
            ' Equivalent to Initialize(0, 0, 0): every table array gets only slot 0, so
            ' NumPeriodos becomes 0 for a tabulated model.
            Initialize(0, 0, 0)
        End Sub

        ' Dimensiona la tabla según los argumentos de entrada
        Public Sub Initialize(NPeriodos As Integer, NMagnitudes As Integer, NDistancias As Integer)

            ' Reallocates Parametros with slots 0 to 3, which discards any built-in parameters
            ' already set. The formula methods and NombreParametroBuiltIn read indexes 1 to 3.
            ReDim Parametros(3)

            ' Acel and Sla are arrays of structures whose Valor arrays start as Nothing, so each
            ' element's table has to be allocated separately. The loop starts at 1, leaving
            ' element 0 without a table.
            ReDim Acel(NPeriodos), Sla(NPeriodos)
            For K As Integer = 1 To NPeriodos
                ReDim Acel(K).Valor(NMagnitudes, NDistancias)
                ReDim Sla(K).Valor(NMagnitudes)
            Next

            ' WAmax and CoefH start at 0 for every period, meaning no truncation and no depth term
            ' until values are assigned.
            ReDim WAmax(NPeriodos), CoefH(NPeriodos)

            ReDim Periodos(NPeriodos)

        End Sub


        ' Carga un fichero con los modelos de atención
        ' TABLA FORMATO ANTIGUO (con el parámetro RuptDist)
        '       Mágnitud mínima
        '       Magnitud máxima
        '       Número de magnitudes
        '       Distancia hipocentral mínima
        '       Distancia hipocentral máxima
        '       Número de distancias
        '       Distancia a rotura: 0, 1, 2 ó 3
        '       Truncamiento (Desviaciones típicas o metros/sg/sg)
        '       Parámetro del truncamiento (-1 si no se utiliza)
        '       T1  PGA1  Sla1  (Repetido para j-períodos)
        '************************************************************************
        ' TABLA FORMATO NUEVO (Rrup, Rjb, R,..., sin el parámetro RuptDist)
        '       Mágnitud mínima
        '       Magnitud máxima
        '       Número de magnitudes
        '       Distancia mínima
        '       Distancia máxima
        '       Número de distancias
        '       Tipo de distancia  (Rhypo, Rrup, Rjb, Repi)
        '       Truncamiento (Desviaciones típicas o metros/sg/sg)
        '       Parámetro del truncamiento (-1 si no se utiliza)
        '       T1  PGA1  Sla1  (Repetido para j-períodos)
        '************************************************************************
        'Devuelve "" si todo ha ido bien
        'Devuelve un mensaje de error o advertencia en cualquier otro caso
        Public Function LeeTablaAtenuacion(ByVal OrdEsp() As Ordenadas) As String

            '   Tabla de errores
            Const NumMensajes As Integer = 8
            ' Message texts. The ones placed in the returned string have the file name appended
            ' after them.
            Const NO_NOMBRE As String = "Blank file name for attenuation model "
            Const NO_FICHERO As String = "File for attenuation model does not exist "
            Const NO_NMAGNITUDES As String = "Wrong number of magnitudes in attenuation model "
            Const NO_NDISTANCIAS As String = "Wrong number of distances in attenuation model "
            Const NO_FORMATO As String = "Wrong format in attenuation model "
            Const NO_INTENSIDAD As String = "Intensities equal to zero are not valid in attenuation model "
            Const NO_SIGMA As String = "A value of standard deviation is cero in model "
            Const NO_PERIODOS As String = "Inconsistency in the periods of attenuation table "

            ' Aysen holds the texts at indexes 1 to 8 so they can be picked by number; the reading
            ' loop below picks 6 and 7.
            Dim Aysen(NumMensajes) As String

            Aysen(1) = NO_NOMBRE
            Aysen(2) = NO_FICHERO
            Aysen(3) = NO_NMAGNITUDES
            Aysen(4) = NO_NDISTANCIAS
            Aysen(5) = NO_FORMATO
            Aysen(6) = NO_INTENSIDAD
            Aysen(7) = NO_SIGMA
            Aysen(8) = NO_PERIODOS


            'Números máximos para gestionar los BUILT_IN
            Const NumDistanciasBI As Integer = 20
            ' The built-in distance grid runs from the model's Rmin up to DISTMAX in
            ' NumDistanciasBI log-spaced columns.
            Const DISTMAX As Double = 300

            ' tok is dimensioned 0 to ntok and receives the tokens of one line from Descifra; the
            ' code reads them from index 1.
            Const ntok As Integer = 10

            Dim Linea, filename As String

            Dim Mensajes As String
            Dim tok(ntok) As Object
            Dim j, k, l, NF, ns As Integer

            '************************************************************************
            'Lee la tabla con los modelos
            Mensajes = ""
            filename = ""

            Dim valorReal As Double

            ' An empty result means success. Warnings accumulate in Mensajes and are returned at
            ' the end, so a table can be fully loaded and still return text.
            LeeTablaAtenuacion = ""

            ' Any exception lands in the Catch: from parsing, a missing token, reading past the
            ' end, or the Case Else throw. The Catch returns the collected messages plus the
            ' exception text and closes the file, and the model may then be partly filled.
            Try
                Select Case TipoBuiltIn
                    Case 0
                        ' FreeFile returns a VB file number not yet in use; each exit path below
                        ' closes it with FileClose.
                        NF = FreeFile()
                        filename = NombreModelo
                        If filename = "" Then
                            LeeTablaAtenuacion = "Blank file for attenuation model"
                            FileClose(NF)
                            Exit Function
                        ElseIf Not My.Computer.FileSystem.FileExists(filename) And TipoBuiltIn = 0 Then
                            LeeTablaAtenuacion = "File " + filename + " does not exist"
                            FileClose(NF)
                            Exit Function
                        Else
                            ' The first three fields (minimum magnitude, maximum magnitude, number
                            ' of magnitudes) are read with Input. The next line is then read whole
                            ' for the distance data.
                            FileOpen(NF, filename, OpenMode.Input, OpenAccess.Default)
                            Input(NF, Minf)
                            Input(NF, valorReal)
                            Input(NF, NMag)

                            ' Example: Minf 5, maximum 8 and NMag 7 give DMag = 3 / 6 = 0.5.
                            DMag = (valorReal - Minf) / (NMag - 1)
                            ' Out-of-range counts only add a warning; loading continues with the
                            ' given NMag.
                            If NMag < 2 Or NMag > Max_No_Mag Then
                                Mensajes = NO_NMAGNITUDES + filename + ". Number of magnitudes must be between 2 and " + CStr(Max_No_Mag)
                            End If

                            Linea = LineInput(NF)
                            ' tok(1) to tok(3) are the minimum distance, maximum distance and
                            ' number of distances. A fourth token, present when ns is exactly 4,
                            ' is the distance-type code.
                            ns = GeneralFunctions.Text.Descifra(Linea, tok)

                            'Lee el número de distancias
                            Rinf = CDbl(tok(1))
                            valorReal = CDbl(tok(2))
                            NRaD = CInt(tok(3))
                            ' Codes 0 and 1, and any unknown code, map to RHypo; 2 maps to Repi, 3
                            ' to Rjb and 4 to Rrup. A line with other than four tokens also gets
                            ' RHypo.
                            If ns = 4 Then
                                Select Case CInt(tok(4))
                                    Case 0, 1 : TipoDis = GeneralFunctions.Enumerations.TipoDistancia.RHypo
                                    Case 2 : TipoDis = GeneralFunctions.Enumerations.TipoDistancia.Repi
                                    Case 3 : TipoDis = GeneralFunctions.Enumerations.TipoDistancia.Rjb
                                    Case 4 : TipoDis = GeneralFunctions.Enumerations.TipoDistancia.Rrup
                                    Case Else : TipoDis = GeneralFunctions.Enumerations.TipoDistancia.RHypo
                                End Select
                            Else
                                TipoDis = GeneralFunctions.Enumerations.TipoDistancia.RHypo
                            End If

                            ' Both distance limits are converted to natural logs before the step
                            ' is taken, so the columns are evenly spaced in ln R. Example: limits
                            ' 1 and 200 with 11 columns give Rinf 0 and DRad = ln 200 / 10 ≈
                            ' 0.5298.
                            Rinf = Math.Log(Rinf)
                            valorReal = Math.Log(valorReal)
                            DRad = (valorReal - Rinf) / (NRaD - 1)
                            ' Checked after DRad is computed; like the magnitude check, it only
                            ' appends to Mensajes.
                            If NRaD < 2 Or NRaD > Max_No_R Then
                                Mensajes = Mensajes + vbCr + "Wrong number of distances in attenuation model " + filename + ". Number of distances must be between 2 and " + CStr(Max_No_R)
                            End If

                            'Lee los períodos y los valores espectrales
                            k = 0

                            ' Each pass reads one period block. First comes a line with the
                            ' period, the sigma and an optional truncation and depth coefficient.
                            ' Then come NMag times NRaD accelerations, row by row: all distances
                            ' for magnitude 1, then for magnitude 2, and so on. Last come NMag
                            ' sigmas, present when the header sigma is <= 0. The loop stops at end
                            ' of file, so k ends as the number of periods.
                            While EOF(NF) = False
                                k = k + 1
                                ' ReDim Preserve grows the arrays by one period while keeping the
                                ' earlier periods. The new Acel and Sla elements then need their
                                ' own Valor arrays, allocated fresh for this period.
                                ReDim Preserve Periodos(k), Acel(k), Sla(k)
                                ReDim Acel(k).Valor(NMag, NRaD)
                                ReDim Sla(k).Valor(NMag)
                                ReDim Preserve WAmax(k), CoefH(k)
                                Linea = LineInput(NF)
                                ns = GeneralFunctions.Text.Descifra(Linea, tok)
                                Periodos(k) = CDbl(tok(1))
                                Sla(k).Valor(0) = CDbl(tok(2))
                                ' A missing third or fourth value means no truncation, or no depth
                                ' term, for this period.
                                If ns >= 3 Then WAmax(k) = CDbl(tok(3)) Else WAmax(k) = 0.0#
                                If ns >= 4 Then CoefH(k) = CDbl(tok(4)) Else CoefH(k) = 0.0#
                                Dim errorAjeno As Boolean = False
                                For j = 1 To NMag
                                    For l = 1 To NRaD
                                        Input(NF, valorReal)
                                        ' Zero or negative accelerations are replaced by 1e-20 so
                                        ' the logarithm is defined; ln(1e-20) ≈ -46.05 then acts
                                        ' as an almost-zero value in the interpolation.
                                        If valorReal <= 0 Then valorReal = 1.0E-20

                                        If valorReal <= 0 Then
                                            If errorAjeno = False Then
                                                Mensajes += vbCrLf + Aysen(6) + filename
                                                errorAjeno = True
                                                Acel(k).Valor(j, l) = 1.0E-20
                                            End If
                                        Else
                                            ' Tables are stored as natural logs. Calaca
                                            ' interpolates these logs and exponentiates the
                                            ' result, and WriteTablaBinaria exponentiates them
                                            ' back when saving.
                                            Acel(k).Valor(j, l) = Math.Log(valorReal)
                                        End If

                                    Next l
                                Next j
                                ' Per-magnitude sigmas follow the accelerations only when the
                                ' header sigma is <= 0. This is the same test Calaca applies when
                                ' choosing between Valor(0) and the Mmin and Mmax entries.
                                If Sla(k).Valor(0) <= 0 Then
                                    errorAjeno = False
                                    For j = 1 To NMag
                                        Input(NF, Sla(k).Valor(j))

                                        ' A non-positive per-magnitude sigma is reported once per
                                        ' period, but the value is kept as read.
                                        If Sla(k).Valor(j) <= 0 Then
                                            If errorAjeno = False Then
                                                Mensajes = Mensajes & vbCr & Aysen(7) & filename
                                                errorAjeno = True
                                            End If
                                        End If
                                    Next j
                                End If
                            End While

                            'Comprueba el tema de los períodos
                            ns = UBound(OrdEsp)
                            ' Warns when the table's periods do not span OrdEsp(1).T to
                            ' OrdEsp(ns).T, which assumes OrdEsp is ordered by period from index
                            ' 1. The table is kept as loaded either way.
                            If Periodos(1) > OrdEsp(1).T Or Periodos(NumPeriodos) < OrdEsp(ns).T Then
                                Mensajes = Mensajes + vbCr + "Range of periods given in attenuation table " + filename + "does not contain the range of the computation spectral periods"
                            End If

                            ' On the normal path the file is closed before the accumulated
                            ' messages are returned.
                            FileClose(NF)
                            LeeTablaAtenuacion = Mensajes
                        End If

                    ' Built-in models are not tabulated, so this branch only sets grid geometry,
                    ' distance type and truncation. Distances run from ln(Rmin) to ln(300) over 20
                    ' columns, giving DRad ≈ 0.3002 when Rmin is 1. Magnitudes cover 4.5 to 8.0 in
                    ' steps of 0.5.
                    Case 1 To NUM_MODBI
                        NRaD = NumDistanciasBI
                        Rinf = Math.Log(MODBI(TipoBuiltIn).Rmin)

                        valorReal = Math.Log(DISTMAX)
                        DRad = (valorReal - Rinf) / (NRaD - 1)

                        NMag = 8
                        Minf = 4.5
                        DMag = 0.5

                        TipoDis = MODBI(TipoBuiltIn).TipoDis

                        ' WAmax holds WAmaxBI at every built-in period index from 1 to NTT, which
                        ' are the values Calaquin reads through WAmax(M1). The ReDim also resets
                        ' CoefH to zeros.
                        Dim NTT As Integer = MODBI(TipoBuiltIn).NumPeriodos
                        ReDim WAmax(NTT), CoefH(NTT)
                        For k = 1 To NTT
                            WAmax(k) = WAmaxBI
                        Next k

                    Case Else
                        ' Thrown inside the Try, so it comes back to the caller as a message
                        ' rather than an exception.
                        Throw New IndexOutOfRangeException("Invalid attenuation model number")
                End Select

            Catch ex As Exception
                ' The exception text follows any warnings already gathered, then the file name,
                ' which is blank if the failure came before it was set.
                LeeTablaAtenuacion = Mensajes + vbCr + ex.Message + "  " + filename
                FileClose(NF)
            End Try


        End Function

        ' Llena la tabla de atenuación a partir de un fichero binario que se ha producido con el programa Ficheros (de historia sísmica)
        ' Debe ser una tabla del nuevo estilo (fichero de sótano)
        Public Function LlenaTablaAtenuacionBinaria(br As IO.BinaryReader, ordEsp() As Ordenadas) As ArrayList

            ' Reads the layout that WriteTablaBinaria produces: Minf, maximum magnitude, NMag,
            ' minimum distance, maximum distance, NRaD, TipoDis as Int32, and the period count.
            ' Each period then has its period, sigma, truncation and depth coefficient, NMag times
            ' NRaD accelerations and, when sigma <= 0, NMag sigmas. Problems come back as strings
            ' in the ArrayList, which is empty on success.
            Dim RR As Double
            Dim LerrorList As New ArrayList
            Dim k, l, jj, np As Integer


            Try
                Select Case TipoBuiltIn
                    Case 0
                        Minf = br.ReadDouble
                        RR = br.ReadDouble
                        NMag = br.ReadInt32
                        ' Same step rule as the text loader: DMag = (maximum - Minf) / (NMag - 1).
                        DMag = (RR - Minf) / (NMag - 1)
                        If NMag < 2 Or NMag > Max_No_Mag Then
                            LerrorList.Add("Wrong number of magnitudes in attenuation model " + NombreModelo + ". Number of magnitudes must be between 2 and " + CStr(Max_No_Mag))
                        End If

                        Rinf = br.ReadDouble
                        RR = br.ReadDouble
                        NRaD = br.ReadInt32

                        ' The stored integer is cast straight to TipoDistancia, with none of the
                        ' text format's code remapping. WriteTablaBinaria writes CInt(TipoDis), so
                        ' the two agree.
                        TipoDis = CType(br.ReadInt32(), GeneralFunctions.Enumerations.TipoDistancia)
                        Rinf = Math.Log(Rinf)
                        RR = Math.Log(RR)
                        DRad = (RR - Rinf) / (NRaD - 1)
                        If NRaD < 2 Or NRaD > Max_No_R Then
                            LerrorList.Add("Wrong number of distances in attenuation model " + NombreModelo + ". Number of distances must be between 2 and " + CStr(Max_No_R))
                        End If

                        ' The period count comes from the stream rather than from end-of-stream
                        ' detection, so after the loop the reader sits right after the last period
                        ' block.
                        np = br.ReadInt32
                        'Lee los períodos y los valores espectrales
                        For k = 1 To np

                            ReDim Preserve Periodos(k), Acel(k), Sla(k)
                            ReDim Acel(k).Valor(NMag, NRaD)
                            ReDim Sla(k).Valor(NMag)

                            ReDim Preserve WAmax(k), CoefH(k)

                            Periodos(k) = br.ReadDouble
                            Sla(k).Valor(0) = br.ReadDouble

                            WAmax(k) = br.ReadDouble
                            CoefH(k) = br.ReadDouble

                            For jj = 1 To NMag
                                For l = 1 To NRaD

                                    RR = br.ReadDouble

                                    ' Negative values are reported with their indexes and stored
                                    ' as ln(1e-20). A zero passes silently through Math.Max, which
                                    ' also yields ln(1e-20) ≈ -46.05.
                                    If RR < 0 Then
                                        LerrorList.Add("Negative value found in attenuation table. J, K, L = " + CStr(k) + ", " + CStr(jj) + ", " + CStr(l))
                                        Acel(k).Valor(jj, l) = Math.Log(1.0E-20)
                                    Else
                                        Acel(k).Valor(jj, l) = Math.Log(Math.Max(RR, 1.0E-20))
                                    End If

                                Next l
                            Next jj
                            ' Same sigma rule as the text format and the writer: per-magnitude
                            ' sigmas are present only when the period's single sigma is <= 0. The
                            ' stream stays aligned only while writer and reader agree on this
                            ' test.
                            If Sla(k).Valor(0) <= 0 Then
                                For jj = 1 To NMag
                                    Sla(k).Valor(jj) = br.ReadDouble
                                    If Sla(k).Valor(jj) <= 0 Then
                                        LerrorList.Add("A negative sigma value was found. J, K =" + CStr(k) + ", " + CStr(jj))
                                    End If
                                Next

                            End If

                        Next k

                        Return LerrorList

                    ' As in LeeTablaAtenuacion, only geometry, distance type and truncation are
                    ' set for a built-in. Here the upper distance is 200, so with Rmin 1, DRad =
                    ' ln 200 / 19 ≈ 0.2789.
                    Case 1 To NUM_MODBI
                        'CONSTRUIMOS LA TABLA TAL Y COMO SE HACÍAN CON LAS DE "SOTANO"

                        'Números máximos para gestionar los BUILT_IN
                        Const NumDistanciasBI As Integer = 20
                        Const DISTMAX As Double = 200

                        NRaD = NumDistanciasBI
                        Rinf = Math.Log(MODBI(TipoBuiltIn).Rmin)

                        RR = Math.Log(DISTMAX)
                        DRad = (RR - Rinf) / (NRaD - 1)


                        'Información acerca de las distancias que proporcina el modelo
                        TipoDis = MODBI(TipoBuiltIn).TipoDis

                        Dim NTT As Integer = MODBI(TipoBuiltIn).NumPeriodos
                        ' WAmax is refilled with WAmaxBI for each built-in period index, and CoefH
                        ' is reset to zeros.
                        ReDim WAmax(NTT), CoefH(NTT)
                        For k = 1 To NTT
                            WAmax(k) = WAmaxBI
                        Next k

                        Return LerrorList

                    Case Else
                        Throw New IndexOutOfRangeException("Invalid attenuation model number")
                End Select

            Catch ex As Exception
                ' A short stream raises an exception during reading; its message is added and the
                ' list returned, leaving the model filled up to the value that failed.
                LerrorList.Add(ex.Message + " found in " + NombreModelo)
                Return LerrorList
            End Try

        End Function

        ' Escribe la tabla de atenuación en un stream binario, para ser leída posteriormente por el programa de Ficheros (de historia sísmica)
        ' Debe ser una tabla del nuevo estilo (fichero de sótano)
        Public Sub WriteTablaBinaria(bw As IO.BinaryWriter)

            ' Writes field by field the layout LlenaTablaAtenuacionBinaria reads back. The grid is
            ' held as minimum, step and count, so the maximum magnitude is rebuilt as Minf + (NMag
            ' - 1) * DMag, e.g. 4.5 + 7 * 0.5 = 8.0. The distance limits go through Exp because
            ' Rinf and DRad are logs.
            bw.Write(Minf)
            Dim RR As Double = Minf + (NMag - 1) * DMag
            bw.Write(RR)
            bw.Write(NMag)

            RR = Math.Exp(Rinf)
            Dim dd As Double = Math.Exp(Rinf + (NRaD - 1) * DRad)
            bw.Write(RR)
            bw.Write(dd)
            bw.Write(NRaD)

            ' Stored as Int32 so the reader can cast it straight back to the enumeration.
            bw.Write(CInt(TipoDis))

            bw.Write(NumPeriodos)

            ' Accelerations are exponentiated back to table units because the reader takes their
            ' logs again. The order (magnitude first, then distance) matches the reader's nested
            ' loops.
            For k As Integer = 1 To NumPeriodos
                bw.Write(Periodos(k))
                bw.Write(Sla(k).Valor(0))
                bw.Write(WAmax(k))
                bw.Write(CoefH(k))
                For j As Integer = 1 To NMag
                    For l As Integer = 1 To NRaD
                        bw.Write(Math.Exp(Acel(k).Valor(j, l)))
                    Next l
                Next j
                ' Writes per-magnitude sigmas under the same <= 0 test the reader uses, keeping
                ' the stream aligned.
                If Sla(k).Valor(0) <= 0 Then
                    For jj As Integer = 1 To NMag
                        bw.Write(Sla(k).Valor(jj))
                    Next jj
                End If
            Next k

        End Sub


        ' Devuelve la variable aleatoria (distribución lognormal) de las aceleraciones espectrales 
        ' Ojo: Si se llama a una tabla de atenuación antigua la (RR) debe ser la distancia epicentral
        '      Si se llama a una tabla nueva debe considerarse la distancia que se indica en la tabla
        '      NOTA: La tabla antigua no tiene distancias, por lo que usará la distancia epicentral, a la que se le cambiará el nombre por distancia
        Public Function Calaca(T As Double, Mag As Double, Distancia As Double, H As Double) As VariableAleatoria
            ' Distances below the first grid column are clamped to Exp(Rinf), while larger
            ' distances are left unclamped. Built-in models receive the clamped value too.
            Dim RR As Double

            If Distancia < Math.Exp(Rinf) Then
                RR = Math.Exp(Rinf)
            Else
                RR = Distancia
            End If


            ' SI LOS PARÁMETROS DEL MODELO SON BUILT-IN SE LLAMA A LOS PROPIOS DEL BUILT-IN
            ' EN OTRO CASO PASA LO QUE SE HACE A CONTINUACIÓN
            If TipoBuiltIn = 0 Then

                Dim Tmin As Integer, Tmax As Integer, Mmin As Integer, Mmax As Integer, RminI As Integer, RmaxI As Integer
                Dim Tmedio As Double
                Dim Tmenos As Double
                Dim Mmedio, Mmenos, RmedioLOG, RmenosLOG As Double
                Dim LMmin As Double
                Dim AceT0Minm, AceT1Minm As Double
                Dim AceT0Minp, AceT1Minp As Double
                Dim AceT0Maxm, AceT1Maxm As Double
                Dim AceT0Maxp, AceT1Maxp As Double
                Dim logah As Double

                ' Tmin is the lower bracketing period index and Tmax the next one, capped at
                ' NumPeriodos. When the cap makes Tmax equal Tmin, the period weight below becomes
                ' 1.
                Tmin = SacaPeriodosInterpolacion(T)
                Tmax = Math.Min(Tmin + 1, NumPeriodos)


                ' Magnitude cell: Int floors the offset in steps, +1 turns it into a 1-based row,
                ' and the clamp to 1..NMag-1 keeps Mmax inside the table. Example: Minf 4.5, DMag
                ' 0.5, Mag 6.2 gives (6.2 - 4.5) / 0.5 = 3.4, Int 3, so Mmin 4 (magnitude 6.0) and
                ' Mmax 5 (6.5). Outside the grid the edge cell is kept and the weights extrapolate
                ' linearly.
                Mmin = CInt(Int((Mag - Minf) / DMag) + 1.0)
                Mmin = Math.Max(Mmin, 1)
                Mmin = Math.Min(Mmin, NMag - 1)
                Mmax = Mmin + 1

                logah = Math.Log(RR)

                ' Same cell search on ln R. Example: Rinf 0, DRad 0.3002, RR 20 gives ln 20 ≈
                ' 2.9957, divided by DRad ≈ 9.98, Int 9, so RminI 10 (distance ≈ 14.9) and RmaxI
                ' 11.
                RminI = CInt(Int((logah - Rinf) / DRad) + 1.0)
                RminI = Math.Max(RminI, 1)
                RminI = Math.Min(RminI, NRaD - 1)
                RmaxI = RminI + 1

                'Calcula coeficiente de dependencia con el período
                If Tmax <> Tmin Then
                    Tmedio = (T - Periodos(Tmin)) / (Periodos(Tmax) - Periodos(Tmin))
                Else
                    Tmedio = 1.0
                End If
                Tmenos = 1 - Tmedio

                'Calcula coeficiente de dependencia con la magnitud
                LMmin = Minf + (Mmin - 1) * DMag
                ' Mmedio is the weight of row Mmax: in the example, (6.2 - 6.0) / 0.5 = 0.4, so
                ' Mmenos is 0.6.
                Mmedio = (Mag - LMmin) / DMag    'Arreglado el 20/04/08
                Mmenos = 1.0 - Mmedio

                'Calcula coeficiente de dependencia con la distancia
                LMmin = Rinf + (RminI - 1) * DRad
                ' The distance weight is taken in log distance. In the example (2.9957 - 2.7018) /
                ' 0.3002 ≈ 0.979, so almost all the weight goes to column RmaxI.
                RmedioLOG = (logah - LMmin) / DRad
                RmenosLOG = 1 - RmedioLOG

                'Computes interpolated tables
                Dim valorDis, Instensity As Double

                ' Depth enters only through its absolute value, so H and -H give the same result.
                valorDis = Math.Abs(H)

                ' Each of the eight corners of the period-magnitude-distance cell carries its
                ' stored log acceleration plus CoefH times |H|, multiplied by the product of its
                ' three weights. Each pair of weights sums to 1. The total is therefore a
                ' trilinear average of the log table plus a depth term weighted only between the
                ' two periods.
                AceT0Minm = (Acel(Tmin).Valor(Mmin, RminI) + CoefH(Tmin) * valorDis) * Tmenos * Mmenos * RmenosLOG
                AceT0Minp = (Acel(Tmin).Valor(Mmax, RminI) + CoefH(Tmin) * valorDis) * Tmenos * Mmedio * RmenosLOG
                AceT0Maxp = (Acel(Tmin).Valor(Mmax, RmaxI) + CoefH(Tmin) * valorDis) * Tmenos * Mmedio * RmedioLOG
                AceT0Maxm = (Acel(Tmin).Valor(Mmin, RmaxI) + CoefH(Tmin) * valorDis) * Tmenos * Mmenos * RmedioLOG

                AceT1Minm = (Acel(Tmax).Valor(Mmin, RminI) + CoefH(Tmax) * valorDis) * Tmedio * Mmenos * RmenosLOG
                AceT1Minp = (Acel(Tmax).Valor(Mmax, RminI) + CoefH(Tmax) * valorDis) * Tmedio * Mmedio * RmenosLOG
                AceT1Maxp = (Acel(Tmax).Valor(Mmax, RmaxI) + CoefH(Tmax) * valorDis) * Tmedio * Mmedio * RmedioLOG
                AceT1Maxm = (Acel(Tmax).Valor(Mmin, RmaxI) + CoefH(Tmax) * valorDis) * Tmedio * Mmenos * RmedioLOG

                'LOGARITMO DEL VALOR CENTRAL

                Instensity = AceT0Minm + AceT0Minp + AceT0Maxp + AceT0Maxm + AceT1Minm + AceT1Minp + AceT1Maxp + AceT1Maxm
                ' The median is Exp of the interpolated log. This path applies no CoefUnidades
                ' factor, so the result is in the units of the table values.
                Calaca.Central = Math.Exp(Instensity)

                ' CÁLCULO DEL VALOR DE DISPERSIÓN

                Dim sigmaLogRmin, sigmaLogRmax As Double
                Dim sigmaLogTrmin, sigmaLogTrmax As Double

                ' Sigma is interpolated over period and magnitude only. At each of the two periods
                ' the code takes either the constant Valor(0), when it is > 0, or the
                ' per-magnitude values at Mmin and Mmax.
                If Sla(Tmin).Valor(0) > 0 Then
                    sigmaLogRmin = Sla(Tmin).Valor(0)
                    sigmaLogRmax = sigmaLogRmin
                Else
                    sigmaLogRmin = Sla(Tmin).Valor(Mmin)
                    sigmaLogRmax = Sla(Tmin).Valor(Mmax)
                End If

                If Sla(Tmax).Valor(0) > 0 Then
                    sigmaLogTrmin = Sla(Tmax).Valor(0)
                    sigmaLogTrmax = sigmaLogTrmin
                Else
                    sigmaLogTrmin = Sla(Tmax).Valor(Mmin)
                    sigmaLogTrmax = Sla(Tmax).Valor(Mmax)
                End If

                sigmaLogRmin = sigmaLogRmin * Tmenos * Mmenos
                sigmaLogRmax = sigmaLogRmax * Tmenos * Mmedio
                sigmaLogTrmin = sigmaLogTrmin * Tmedio * Mmenos
                sigmaLogTrmax = sigmaLogTrmax * Tmedio * Mmedio

                ' A bilinear sum using the same period and magnitude weights as the median;
                ' distance does not affect sigma.
                Calaca.Dispersion = sigmaLogRmin + sigmaLogRmax + sigmaLogTrmin + sigmaLogTrmax

                Calaca.Tipo = TipoDistribucion.LogNormal

                ' Tipo de truncamiento horizontal en el que sólo se retiene la parte positiva de la distribución normal
                Select Case WAmax(Tmin)
                    Case 0
                        ' No truncada
                        Calaca.Truncada = False
                    Case Is > 0
                        Calaca.Truncada = True
                        Calaca.Xmin = 0.0
                        Calaca.Xmax = WAmax(Tmin)
                    Case Is < 0
                        Calaca.Truncada = True
                        Calaca.Xmin = 0.0
                        Calaca.Xmax = Math.Exp(Math.Abs(WAmax(Tmin)) * Calaca.Dispersion) * Calaca.Central
                End Select
            Else
                ' Built-in models receive the clamped distance together with the raw period,
                ' magnitude and depth.
                Calaca = Calaquin(T, Mag, RR, H)
            End If

        End Function

        ' Cálculo de la atenuación utilizando una fórmula
        Public Function Calaquin(T As Double, Mag As Double, RR As Double, H As Double) As VariableAleatoria
            ' Localiza los períodos posteriores y anteriores al período para el que se va a evaluar
            Dim T1 As Double
            ' Evaluates the built-in formula of MODBI(TipoBuiltIn) at the two periods that bracket
            ' T and interpolates linearly between them. Models 3 and 4 also receive the depth H;
            ' models 1 and 2 do not.
            Dim T2 As Double
            Dim M1 As Integer
            Dim M2 As Integer
            Dim A1 As VariableAleatoria
            Dim A2 As VariableAleatoria

            ' Fills T1 and T2 with the bracketing periods and M1 and M2 with their indexes in the
            ' built-in model; both formula calls below pass the model's own Parametros.
            MODBI(TipoBuiltIn).SacaPeriodosInterpolacion(T, T1, T2, M1, M2)
            ' CALCULA LOS VALORES EN LOS PERÍODOS EXTREMOS DEL INTERVALO
            Select Case TipoBuiltIn
                Case 1
                    A1 = MODBI(1).CalABSI(Mag, RR, M1, Parametros)
                    A2 = MODBI(1).CalABSI(Mag, RR, M2, Parametros)
                Case 2
                    A1 = MODBI(2).CalSEA99(Mag, RR, M1, Parametros)
                    A2 = MODBI(2).CalSEA99(Mag, RR, M2, Parametros)
                Case 3
                    A1 = MODBI(3).CalDANIEL(Mag, RR, H, M1, Parametros)
                    A2 = MODBI(3).CalDANIEL(Mag, RR, H, M2, Parametros)
                Case 4
                    A1 = MODBI(4).CalYOUNGS(Mag, RR, H, M1, Parametros)
                    A2 = MODBI(4).CalYOUNGS(Mag, RR, H, M2, Parametros)
            End Select

            ' Realiza la interpolación lineal
            Dim b As Double
            ' Interpolation is linear in T on the median itself, not on its log, and likewise on
            ' sigma. Example: T1 0.1, T2 0.2, medians 300 and 200, T 0.15 give m = -1000 and
            ' Central 250. For T below the first period the same line extrapolates, with T - T1
            ' negative.
            If M1 <> M2 Then
                ' Interpolación en los períodos
                Dim m As Double
                b = T2 - T1
                m = (A2.Central - A1.Central) / b
                Calaquin.Central = A1.Central + m * (T - T1)
                ' Misma interpolación para la desviación típica
                m = (A2.Dispersion - A1.Dispersion) / b
                Calaquin.Dispersion = A1.Dispersion + m * (T - T1)
            Else
                ' Si coinciden, no hay interpolación
                ' Multiplica por el factor correctivo para pasar a unidades g's, m/s/s
                Calaquin.Central = A1.Central * (T1 * T1) / (T * T)
                Calaquin.Dispersion = A1.Dispersion
            End If

            ' Pasa al valor central a unidades cm/s/s
            Calaquin.Central = Calaquin.Central / CoefUnidades

            Calaquin.Tipo = TipoDistribucion.LogNormal

            ' Tipo de truncamiento horizontal en el que sólo se retiene la parte positiva de la distribución normal
            Select Case WAmaxBI
                Case 0
                    ' No truncada
                    Calaquin.Truncada = False
                Case Is > 0
                    Calaquin.Truncada = True
                    Calaquin.Xmin = 0.0
                    Calaquin.Xmax = WAmaxBI
                Case Is < 0
                    Calaquin.Truncada = True
                    Calaquin.Xmin = 0.0
                    Calaquin.Xmax = Math.Exp(Math.Abs(WAmax(M1)) * Calaquin.Dispersion) * Calaquin.Central
            End Select
        End Function

        ' Devuelve el índice del primero de los dos períodos entre los cuales se hace la interpolación
        Private Function SacaPeriodosInterpolacion(ByVal Tdeseado As Double) As Integer

            ' Returns the lower index of the pair Calaca interpolates between. T at or below the
            ' first period gives 1, and T at or above the last gives NumPeriodos - 1 so that index
            ' + 1 stays valid. Otherwise it returns one less than the first K whose period exceeds
            ' T; e.g. periods 0.1, 0.2, 0.5 with T 0.3 stop at K 3 and return 2.
            Dim T1 As Integer
            Select Case Tdeseado
                Case Is <= Periodos(1)
                    T1 = 1
                Case Is >= Periodos(NumPeriodos)
                    T1 = NumPeriodos - 1
                Case Else
                    For K As Integer = 2 To NumPeriodos
                        If Periodos(K) > Tdeseado Then
                            T1 = K - 1
                            Exit For
                        End If
                    Next

            End Select
            Return T1

        End Function


    End Structure

    ''' <summary>
    ''' Holds one built-in formula: its name, units, distance type, minimum distance, periods and
    ''' coefficient arrays, filled by Initialize for model numbers 1 to 4. The Cal methods take a
    ''' period index from SacaPeriodosInterpolacion. Each reads only arrays that its own case in
    ''' Initialize allocates.
    ''' </summary>
    <CLSCompliant(True)>
Public Structure ModelosBuiltIn

        ' Nombre del modelo
        Public Nombre As String

        ' Unidades originales con que se calibró el modelo: cm/sec2, in/sec2, g's...
        Public UnidadesOriginales As String

        ' Número de parámetros
        Public NumParametros As Integer

        ' Número de períodos con que el modelo calcula las ordenadas espectrales
        Public NumPeriodos As Integer

        ' Número de built-in que se ha asignado al modelo
        Public NumBuiltIn As Integer

        ' Distancia que se utiliza para calcular el campo lejano
        Public TipoDis As GeneralFunctions.Enumerations.TipoDistancia

        ' Distancia para la cual sólo se calcula el campo próximo
        Public Rmin As Double

        ' Períodos
        Public Periodo() As Double

        ' Coeficientes modelo Abrahamson and Silva (1997)
        Public Coef_1() As Double
        ''' <summary>
        ''' Coefficient arrays are indexed by period position, in step with Periodo; an array the
        ''' chosen case does not allocate stays Nothing.
        ''' </summary>
        Public Coef_2() As Double
        Public Coef_3() As Double
        Public Coef_4() As Double
        Public Coef_5() As Double
        Public Coef_6() As Double
        Public Coef_7() As Double
        Public Coef_8() As Double
        Public Coef_9() As Double
        Public Coef_10() As Double
        Public Coef_11() As Double
        Public Coef_12() As Double
        Public Coef_13() As Double

        ' Coeficientes modelo Youngs, et al. (1997)
        Public Coef_B1() As Double
        ''' <summary>
        ''' The lettered arrays are shared between models by name. CalABSI reads Coef_B5, Coef_B6,
        ''' Coef_C1, Coef_C4, Coef_C5 and Coef_N. CalYOUNGS reads Coef_B1 to Coef_B5, and CalSEA99
        ''' and CalDANIEL read Coef_Sigma.
        ''' </summary>
        Public Coef_B2() As Double
        Public Coef_B3() As Double
        Public Coef_B4() As Double
        Public Coef_B5() As Double
        Public Coef_B6() As Double
        Public Coef_C1() As Double
        Public Coef_C2() As Double
        Public Coef_C3() As Double
        Public Coef_C4() As Double
        Public Coef_C5() As Double
        Public Coef_N() As Double
        Public Coef_Sigma() As Double

        ' Inicializa los coeficientes del modelo built-in indicado
        Public Sub Initialize(ByVal TipoBuiltIn As Integer)
            Dim K As Integer

            ' NumBuiltIn is set before the Select, so a number outside 1 to 4 records only the
            ' number and leaves the other fields as they were.
            NumBuiltIn = TipoBuiltIn

            Select Case TipoBuiltIn
                Case 1
                    Nombre = "Abrahamson & Silva (1997)"
                    UnidadesOriginales = "cm/s/s"
                    NumParametros = 3
                    ' NumPeriodos sizes the arrays below. Rmin becomes the first column of the
                    ' built-in distance grid in the loaders, and through Exp(Rinf) it is the
                    ' distance Calaca clamps to.
                    NumPeriodos = 28
                    TipoDis = GeneralFunctions.Enumerations.TipoDistancia.Rrup
                    Rmin = 1.0

                    ReDim Periodo(NumPeriodos)
                    Periodo(1) = 0.01
                    Periodo(2) = 0.02
                    Periodo(3) = 0.03
                    Periodo(4) = 0.04
                    Periodo(5) = 0.05
                    Periodo(6) = 0.06
                    Periodo(7) = 0.075
                    Periodo(8) = 0.09
                    Periodo(9) = 0.1
                    Periodo(10) = 0.12
                    Periodo(11) = 0.15
                    Periodo(12) = 0.17
                    Periodo(13) = 0.2
                    Periodo(14) = 0.24
                    Periodo(15) = 0.3
                    Periodo(16) = 0.36
                    Periodo(17) = 0.4
                    Periodo(18) = 0.46
                    Periodo(19) = 0.5
                    Periodo(20) = 0.6
                    Periodo(21) = 0.75
                    Periodo(22) = 0.85
                    Periodo(23) = 1.0
                    Periodo(24) = 1.5
                    Periodo(25) = 2.0
                    Periodo(26) = 3.0
                    Periodo(27) = 4.0
                    Periodo(28) = 5.0

                    ' The literal 28 in this ReDim matches NumPeriodos for this model.
                    ReDim Coef_1(28)
                    Coef_1(1) = 1.64
                    Coef_1(2) = 1.64
                    Coef_1(3) = 1.69
                    Coef_1(4) = 1.78
                    Coef_1(5) = 1.87
                    Coef_1(6) = 1.94
                    Coef_1(7) = 2.037
                    Coef_1(8) = 2.1
                    Coef_1(9) = 2.16
                    Coef_1(10) = 2.272
                    Coef_1(11) = 2.407
                    Coef_1(12) = 2.43
                    Coef_1(13) = 2.406
                    Coef_1(14) = 2.293
                    Coef_1(15) = 2.114
                    Coef_1(16) = 1.955
                    Coef_1(17) = 1.86
                    Coef_1(18) = 1.717
                    Coef_1(19) = 1.615
                    Coef_1(20) = 1.428
                    Coef_1(21) = 1.16
                    Coef_1(22) = 1.02
                    Coef_1(23) = 0.828
                    Coef_1(24) = 0.26
                    Coef_1(25) = -0.15
                    Coef_1(26) = -0.69
                    Coef_1(27) = -1.13
                    Coef_1(28) = -1.46

                    ' Coef_2 takes the same value at every period.
                    ReDim Coef_2(NumPeriodos)
                    For K = 1 To NumPeriodos
                        Coef_2(K) = 0.512
                    Next K

                    ReDim Coef_3(NumPeriodos)
                    Coef_3(1) = -1.145
                    Coef_3(2) = -1.145
                    Coef_3(3) = -1.145
                    Coef_3(4) = -1.145
                    Coef_3(5) = -1.145
                    Coef_3(6) = -1.145
                    Coef_3(7) = -1.145
                    Coef_3(8) = -1.145
                    Coef_3(9) = -1.145
                    Coef_3(10) = -1.145
                    Coef_3(11) = -1.145
                    Coef_3(12) = -1.135
                    Coef_3(13) = -1.115
                    Coef_3(14) = -1.079
                    Coef_3(15) = -1.035
                    Coef_3(16) = -1.0052
                    Coef_3(17) = -0.988
                    Coef_3(18) = -0.9652
                    Coef_3(19) = -0.9515
                    Coef_3(20) = -0.9218
                    Coef_3(21) = -0.8852
                    Coef_3(22) = -0.8684
                    Coef_3(23) = -0.8383
                    Coef_3(24) = -0.7721
                    Coef_3(25) = -0.725
                    Coef_3(26) = -0.725
                    Coef_3(27) = -0.725
                    Coef_3(28) = -0.725

                    ReDim Coef_4(NumPeriodos)
                    Coef_4(1) = -0.144
                    Coef_4(2) = -0.144
                    Coef_4(3) = -0.144
                    Coef_4(4) = -0.144
                    Coef_4(5) = -0.144
                    Coef_4(6) = -0.144
                    Coef_4(7) = -0.144
                    Coef_4(8) = -0.144
                    Coef_4(9) = -0.144
                    Coef_4(10) = -0.144
                    Coef_4(11) = -0.144
                    Coef_4(12) = -0.144
                    Coef_4(13) = -0.144
                    Coef_4(14) = -0.144
                    Coef_4(15) = -0.144
                    Coef_4(16) = -0.144
                    Coef_4(17) = -0.144
                    Coef_4(18) = -0.144
                    Coef_4(19) = -0.144
                    Coef_4(20) = -0.144
                    Coef_4(21) = -0.144
                    Coef_4(22) = -0.144
                    Coef_4(23) = -0.144
                    Coef_4(24) = -0.144
                    Coef_4(25) = -0.144
                    Coef_4(26) = -0.144
                    Coef_4(27) = -0.144
                    Coef_4(28) = -0.144

                    ReDim Coef_5(NumPeriodos)
                    Coef_5(1) = 0.61
                    Coef_5(2) = 0.61
                    Coef_5(3) = 0.61
                    Coef_5(4) = 0.61
                    Coef_5(5) = 0.61
                    Coef_5(6) = 0.61
                    Coef_5(7) = 0.61
                    Coef_5(8) = 0.61
                    Coef_5(9) = 0.61
                    Coef_5(10) = 0.61
                    Coef_5(11) = 0.61
                    Coef_5(12) = 0.61
                    Coef_5(13) = 0.61
                    Coef_5(14) = 0.61
                    Coef_5(15) = 0.61
                    Coef_5(16) = 0.61
                    Coef_5(17) = 0.61
                    Coef_5(18) = 0.592
                    Coef_5(19) = 0.581
                    Coef_5(20) = 0.557
                    Coef_5(21) = 0.528
                    Coef_5(22) = 0.512
                    Coef_5(23) = 0.49
                    Coef_5(24) = 0.438
                    Coef_5(25) = 0.4
                    Coef_5(26) = 0.4
                    Coef_5(27) = 0.4
                    Coef_5(28) = 0.4

                    ReDim Coef_6(NumPeriodos)
                    Coef_6(1) = 0.26
                    Coef_6(2) = 0.26
                    Coef_6(3) = 0.26
                    Coef_6(4) = 0.26
                    Coef_6(5) = 0.26
                    Coef_6(6) = 0.26
                    Coef_6(7) = 0.26
                    Coef_6(8) = 0.26
                    Coef_6(9) = 0.26
                    Coef_6(10) = 0.26
                    Coef_6(11) = 0.26
                    Coef_6(12) = 0.26
                    Coef_6(13) = 0.26
                    Coef_6(14) = 0.232
                    Coef_6(15) = 0.198
                    Coef_6(16) = 0.17
                    Coef_6(17) = 0.154
                    Coef_6(18) = 0.132
                    Coef_6(19) = 0.119
                    Coef_6(20) = 0.091
                    Coef_6(21) = 0.057
                    Coef_6(22) = 0.038
                    Coef_6(23) = 0.013
                    Coef_6(24) = -0.049
                    Coef_6(25) = -0.094
                    Coef_6(26) = -0.156
                    Coef_6(27) = -0.2
                    Coef_6(28) = -0.2

                    ' Coef_7 and Coef_8 are not allocated here; CalABSI does not read them.
                    ReDim Coef_9(NumPeriodos)
                    Coef_9(1) = 0.37
                    Coef_9(2) = 0.37
                    Coef_9(3) = 0.37
                    Coef_9(4) = 0.37
                    Coef_9(5) = 0.37
                    Coef_9(6) = 0.37
                    Coef_9(7) = 0.37
                    Coef_9(8) = 0.37
                    Coef_9(9) = 0.37
                    Coef_9(10) = 0.37
                    Coef_9(11) = 0.37
                    Coef_9(12) = 0.37
                    Coef_9(13) = 0.37
                    Coef_9(14) = 0.37
                    Coef_9(15) = 0.37
                    Coef_9(16) = 0.37
                    Coef_9(17) = 0.37
                    Coef_9(18) = 0.37
                    Coef_9(19) = 0.37
                    Coef_9(20) = 0.37
                    Coef_9(21) = 0.331
                    Coef_9(22) = 0.309
                    Coef_9(23) = 0.281
                    Coef_9(24) = 0.21
                    Coef_9(25) = 0.16
                    Coef_9(26) = 0.089
                    Coef_9(27) = 0.039
                    Coef_9(28) = 0.0

                    ReDim Coef_10(NumPeriodos)
                    Coef_10(1) = -0.417
                    Coef_10(2) = -0.417
                    Coef_10(3) = -0.47
                    Coef_10(4) = -0.555
                    Coef_10(5) = -0.62
                    Coef_10(6) = -0.665
                    Coef_10(7) = -0.628
                    Coef_10(8) = -0.609
                    Coef_10(9) = -0.598
                    Coef_10(10) = -0.591
                    Coef_10(11) = -0.577
                    Coef_10(12) = -0.522
                    Coef_10(13) = -0.445
                    Coef_10(14) = -0.35
                    Coef_10(15) = -0.219
                    Coef_10(16) = -0.123
                    Coef_10(17) = -0.065
                    Coef_10(18) = 0.02
                    Coef_10(19) = 0.085
                    Coef_10(20) = 0.194
                    Coef_10(21) = 0.32
                    Coef_10(22) = 0.37
                    Coef_10(23) = 0.423
                    Coef_10(24) = 0.6
                    Coef_10(25) = 0.61
                    Coef_10(26) = 0.63
                    Coef_10(27) = 0.64
                    Coef_10(28) = 0.664

                    ReDim Coef_11(NumPeriodos)
                    Coef_11(1) = -0.23
                    Coef_11(2) = -0.23
                    Coef_11(3) = -0.23
                    Coef_11(4) = -0.251
                    Coef_11(5) = -0.267
                    Coef_11(6) = -0.28
                    Coef_11(7) = -0.28
                    Coef_11(8) = -0.28
                    Coef_11(9) = -0.28
                    Coef_11(10) = -0.28
                    Coef_11(11) = -0.28
                    Coef_11(12) = -0.265
                    Coef_11(13) = -0.245
                    Coef_11(14) = -0.223
                    Coef_11(15) = -0.195
                    Coef_11(16) = -0.173
                    Coef_11(17) = -0.16
                    Coef_11(18) = -0.136
                    Coef_11(19) = -0.121
                    Coef_11(20) = -0.089
                    Coef_11(21) = -0.05
                    Coef_11(22) = -0.028
                    Coef_11(23) = 0.0
                    Coef_11(24) = 0.04
                    Coef_11(25) = 0.04
                    Coef_11(26) = 0.04
                    Coef_11(27) = 0.04
                    Coef_11(28) = 0.04

                    ReDim Coef_12(NumPeriodos)
                    Coef_12(1) = 0.0
                    Coef_12(2) = 0.0
                    Coef_12(3) = 0.0143
                    Coef_12(4) = 0.0245
                    Coef_12(5) = 0.028
                    Coef_12(6) = 0.03
                    Coef_12(7) = 0.03
                    Coef_12(8) = 0.03
                    Coef_12(9) = 0.028
                    Coef_12(10) = 0.018
                    Coef_12(11) = 0.005
                    Coef_12(12) = -0.004
                    Coef_12(13) = -0.0138
                    Coef_12(14) = -0.0238
                    Coef_12(15) = -0.036
                    Coef_12(16) = -0.046
                    Coef_12(17) = -0.0518
                    Coef_12(18) = -0.0594
                    Coef_12(19) = -0.0635
                    Coef_12(20) = -0.074
                    Coef_12(21) = -0.0862
                    Coef_12(22) = -0.0927
                    Coef_12(23) = -0.102
                    Coef_12(24) = -0.12
                    Coef_12(25) = -0.14
                    Coef_12(26) = -0.1726
                    Coef_12(27) = -0.1956
                    Coef_12(28) = -0.215

                    ReDim Coef_13(NumPeriodos)
                    Coef_13(1) = 0.17
                    Coef_13(2) = 0.17
                    Coef_13(3) = 0.17
                    Coef_13(4) = 0.17
                    Coef_13(5) = 0.17
                    Coef_13(6) = 0.17
                    Coef_13(7) = 0.17
                    Coef_13(8) = 0.17
                    Coef_13(9) = 0.17
                    Coef_13(10) = 0.17
                    Coef_13(11) = 0.17
                    Coef_13(12) = 0.17
                    Coef_13(13) = 0.17
                    Coef_13(14) = 0.17
                    Coef_13(15) = 0.17
                    Coef_13(16) = 0.17
                    Coef_13(17) = 0.17
                    Coef_13(18) = 0.17
                    Coef_13(19) = 0.17
                    Coef_13(20) = 0.17
                    Coef_13(21) = 0.17
                    Coef_13(22) = 0.17
                    Coef_13(23) = 0.17
                    Coef_13(24) = 0.17
                    Coef_13(25) = 0.17
                    Coef_13(26) = 0.17
                    Coef_13(27) = 0.17
                    Coef_13(28) = 0.17

                    ' Coef_C1 is the magnitude where CalABSI changes the slope of its base term
                    ' and where its mechanism term stops varying.
                    ReDim Coef_C1(28)
                    Coef_C1(1) = 6.4
                    Coef_C1(2) = 6.4
                    Coef_C1(3) = 6.4
                    Coef_C1(4) = 6.4
                    Coef_C1(5) = 6.4
                    Coef_C1(6) = 6.4
                    Coef_C1(7) = 6.4
                    Coef_C1(8) = 6.4
                    Coef_C1(9) = 6.4
                    Coef_C1(10) = 6.4
                    Coef_C1(11) = 6.4
                    Coef_C1(12) = 6.4
                    Coef_C1(13) = 6.4
                    Coef_C1(14) = 6.4
                    Coef_C1(15) = 6.4
                    Coef_C1(16) = 6.4
                    Coef_C1(17) = 6.4
                    Coef_C1(18) = 6.4
                    Coef_C1(19) = 6.4
                    Coef_C1(20) = 6.4
                    Coef_C1(21) = 6.4
                    Coef_C1(22) = 6.4
                    Coef_C1(23) = 6.4
                    Coef_C1(24) = 6.4
                    Coef_C1(25) = 6.4
                    Coef_C1(26) = 6.4
                    Coef_C1(27) = 6.4
                    Coef_C1(28) = 6.4

                    ReDim Coef_C4(28)
                    Coef_C4(1) = 5.6
                    Coef_C4(2) = 5.6
                    Coef_C4(3) = 5.6
                    Coef_C4(4) = 5.6
                    Coef_C4(5) = 5.6
                    Coef_C4(6) = 5.6
                    Coef_C4(7) = 5.58
                    Coef_C4(8) = 5.54
                    Coef_C4(9) = 5.5
                    Coef_C4(10) = 5.39
                    Coef_C4(11) = 5.27
                    Coef_C4(12) = 5.19
                    Coef_C4(13) = 5.1
                    Coef_C4(14) = 4.97
                    Coef_C4(15) = 4.8
                    Coef_C4(16) = 4.62
                    Coef_C4(17) = 4.52
                    Coef_C4(18) = 4.38
                    Coef_C4(19) = 4.3
                    Coef_C4(20) = 4.12
                    Coef_C4(21) = 3.9
                    Coef_C4(22) = 3.81
                    Coef_C4(23) = 3.7
                    Coef_C4(24) = 3.55
                    Coef_C4(25) = 3.5
                    Coef_C4(26) = 3.5
                    Coef_C4(27) = 3.5
                    Coef_C4(28) = 3.5

                    ReDim Coef_C5(28)
                    Coef_C5(1) = 0.03
                    Coef_C5(2) = 0.03
                    Coef_C5(3) = 0.03
                    Coef_C5(4) = 0.03
                    Coef_C5(5) = 0.03
                    Coef_C5(6) = 0.03
                    Coef_C5(7) = 0.03
                    Coef_C5(8) = 0.03
                    Coef_C5(9) = 0.03
                    Coef_C5(10) = 0.03
                    Coef_C5(11) = 0.03
                    Coef_C5(12) = 0.03
                    Coef_C5(13) = 0.03
                    Coef_C5(14) = 0.03
                    Coef_C5(15) = 0.03
                    Coef_C5(16) = 0.03
                    Coef_C5(17) = 0.03
                    Coef_C5(18) = 0.03
                    Coef_C5(19) = 0.03
                    Coef_C5(20) = 0.03
                    Coef_C5(21) = 0.03
                    Coef_C5(22) = 0.03
                    Coef_C5(23) = 0.03
                    Coef_C5(24) = 0.03
                    Coef_C5(25) = 0.03
                    Coef_C5(26) = 0.03
                    Coef_C5(27) = 0.03
                    Coef_C5(28) = 0.03

                    ReDim Coef_B5(28)
                    Coef_B5(1) = 0.7
                    Coef_B5(2) = 0.7
                    Coef_B5(3) = 0.7
                    Coef_B5(4) = 0.71
                    Coef_B5(5) = 0.71
                    Coef_B5(6) = 0.72
                    Coef_B5(7) = 0.73
                    Coef_B5(8) = 0.74
                    Coef_B5(9) = 0.74
                    Coef_B5(10) = 0.74
                    Coef_B5(11) = 0.75
                    Coef_B5(12) = 0.75
                    Coef_B5(13) = 0.77
                    Coef_B5(14) = 0.77
                    Coef_B5(15) = 0.78
                    Coef_B5(16) = 0.79
                    Coef_B5(17) = 0.79
                    Coef_B5(18) = 0.8
                    Coef_B5(19) = 0.8
                    Coef_B5(20) = 0.81
                    Coef_B5(21) = 0.81
                    Coef_B5(22) = 0.82
                    Coef_B5(23) = 0.83
                    Coef_B5(24) = 0.84
                    Coef_B5(25) = 0.85
                    Coef_B5(26) = 0.87
                    Coef_B5(27) = 0.88
                    Coef_B5(28) = 0.89

                    ReDim Coef_B6(28)
                    Coef_B6(1) = 0.135
                    Coef_B6(2) = 0.135
                    Coef_B6(3) = 0.135
                    Coef_B6(4) = 0.135
                    Coef_B6(5) = 0.135
                    Coef_B6(6) = 0.135
                    Coef_B6(7) = 0.135
                    Coef_B6(8) = 0.135
                    Coef_B6(9) = 0.135
                    Coef_B6(10) = 0.135
                    Coef_B6(11) = 0.135
                    Coef_B6(12) = 0.135
                    Coef_B6(13) = 0.135
                    Coef_B6(14) = 0.135
                    Coef_B6(15) = 0.135
                    Coef_B6(16) = 0.135
                    Coef_B6(17) = 0.135
                    Coef_B6(18) = 0.132
                    Coef_B6(19) = 0.13
                    Coef_B6(20) = 0.127
                    Coef_B6(21) = 0.123
                    Coef_B6(22) = 0.121
                    Coef_B6(23) = 0.118
                    Coef_B6(24) = 0.11
                    Coef_B6(25) = 0.105
                    Coef_B6(26) = 0.097
                    Coef_B6(27) = 0.092
                    Coef_B6(28) = 0.087

                    ' Coef_N is the exponent applied to (8.5 - Mag) in CalABSI's base term.
                    ReDim Coef_N(28)
                    Coef_N(1) = 2.0
                    Coef_N(2) = 2.0
                    Coef_N(3) = 2.0
                    Coef_N(4) = 2.0
                    Coef_N(5) = 2.0
                    Coef_N(6) = 2.0
                    Coef_N(7) = 2.0
                    Coef_N(8) = 2.0
                    Coef_N(9) = 2.0
                    Coef_N(10) = 2.0
                    Coef_N(11) = 2.0
                    Coef_N(12) = 2.0
                    Coef_N(13) = 2.0
                    Coef_N(14) = 2.0
                    Coef_N(15) = 2.0
                    Coef_N(16) = 2.0
                    Coef_N(17) = 2.0
                    Coef_N(18) = 2.0
                    Coef_N(19) = 2.0
                    Coef_N(20) = 2.0
                    Coef_N(21) = 2.0
                    Coef_N(22) = 2.0
                    Coef_N(23) = 2.0
                    Coef_N(24) = 2.0
                    Coef_N(25) = 2.0
                    Coef_N(26) = 2.0
                    Coef_N(27) = 2.0
                    Coef_N(28) = 2.0

                Case 2
                    'SEA99

                    Nombre = "SEA99 (1997)"
                    UnidadesOriginales = "cm/s/s"
                    ' NumParametros 1 matches CalSEA99 reading only Parametros(1).
                    NumParametros = 1
                    NumPeriodos = 47
                    TipoDis = GeneralFunctions.Enumerations.TipoDistancia.Rjb
                    Rmin = 1.0

                    ' Model 2 allocates all its arrays in one ReDim and fills them one period at a
                    ' time. Its first period is 0.0, so a requested T of 0 or below maps to
                    ' periods 1 and 2 in SacaPeriodosInterpolacion.
                    ReDim Periodo(NumPeriodos), Coef_1(NumPeriodos), Coef_2(NumPeriodos), Coef_3(NumPeriodos), Coef_5(NumPeriodos), Coef_6(NumPeriodos), Coef_N(NumPeriodos), Coef_Sigma(NumPeriodos)
                    Periodo(1) = 0.0
                    Coef_1(1) = 3.291
                    Coef_2(1) = 0.229
                    Coef_3(1) = 0.0
                    Coef_5(1) = -1.052
                    Coef_6(1) = 0.112
                    Coef_N(1) = 7.27
                    Coef_Sigma(1) = 0.468

                    Periodo(2) = 0.1
                    Coef_1(2) = 3.942
                    Coef_2(2) = 0.327
                    Coef_3(2) = -0.098
                    Coef_5(2) = -1.25
                    Coef_6(2) = 0.064
                    Coef_N(2) = 9.99
                    Coef_Sigma(2) = 0.63

                    Periodo(3) = 0.11
                    Coef_1(3) = 3.912
                    Coef_2(3) = 0.318
                    Coef_3(3) = -0.1
                    Coef_5(3) = -1.207
                    Coef_6(3) = 0.064
                    Coef_N(3) = 9.84
                    Coef_Sigma(3) = 0.61

                    Periodo(4) = 0.12
                    Coef_1(4) = 3.884
                    Coef_2(4) = 0.313
                    Coef_3(4) = -0.101
                    Coef_5(4) = -1.173
                    Coef_6(4) = 0.065
                    Coef_N(4) = 9.69
                    Coef_Sigma(4) = 0.591

                    Periodo(5) = 0.13
                    Coef_1(5) = 3.858
                    Coef_2(5) = 0.309
                    Coef_3(5) = -0.101
                    Coef_5(5) = -1.145
                    Coef_6(5) = 0.067
                    Coef_N(5) = 9.54
                    Coef_Sigma(5) = 0.58

                    Periodo(6) = 0.14
                    Coef_1(6) = 3.835
                    Coef_2(6) = 0.307
                    Coef_3(6) = -0.1
                    Coef_5(6) = -1.122
                    Coef_6(6) = 0.069
                    Coef_N(6) = 9.39
                    Coef_Sigma(6) = 0.568

                    Periodo(7) = 0.15
                    Coef_1(7) = 3.813
                    Coef_2(7) = 0.305
                    Coef_3(7) = -0.099
                    Coef_5(7) = -1.103
                    Coef_6(7) = 0.072
                    Coef_N(7) = 9.25
                    Coef_Sigma(7) = 0.558

                    Periodo(8) = 0.16
                    Coef_1(8) = 3.793
                    Coef_2(8) = 0.305
                    Coef_3(8) = -0.098
                    Coef_5(8) = -1.088
                    Coef_6(8) = 0.075
                    Coef_N(8) = 9.12
                    Coef_Sigma(8) = 0.551

                    Periodo(9) = 0.17
                    Coef_1(9) = 3.774
                    Coef_2(9) = 0.305
                    Coef_3(9) = -0.096
                    Coef_5(9) = -1.075
                    Coef_6(9) = 0.078
                    Coef_N(9) = 8.99
                    Coef_Sigma(9) = 0.546

                    Periodo(10) = 0.18
                    Coef_1(10) = 3.755
                    Coef_2(10) = 0.306
                    Coef_3(10) = -0.094
                    Coef_5(10) = -1.064
                    Coef_6(10) = 0.081
                    Coef_N(10) = 8.86
                    Coef_Sigma(10) = 0.542

                    Periodo(11) = 0.19
                    Coef_1(11) = 3.737
                    Coef_2(11) = 0.308
                    Coef_3(11) = -0.092
                    Coef_5(11) = -1.055
                    Coef_6(11) = 0.085
                    Coef_N(11) = 8.74
                    Coef_Sigma(11) = 0.539

                    Periodo(12) = 0.2
                    Coef_1(12) = 3.721
                    Coef_2(12) = 0.309
                    Coef_3(12) = -0.09
                    Coef_5(12) = -1.047
                    Coef_6(12) = 0.088
                    Coef_N(12) = 8.63
                    Coef_Sigma(12) = 0.536

                    Periodo(13) = 0.22
                    Coef_1(13) = 3.69
                    Coef_2(13) = 0.313
                    Coef_3(13) = -0.086
                    Coef_5(13) = -1.036
                    Coef_6(13) = 0.095
                    Coef_N(13) = 8.41
                    Coef_Sigma(13) = 0.532

                    Periodo(14) = 0.24
                    Coef_1(14) = 3.66
                    Coef_2(14) = 0.318
                    Coef_3(14) = -0.082
                    Coef_5(14) = -1.029
                    Coef_6(14) = 0.102
                    Coef_N(14) = 8.22
                    Coef_Sigma(14) = 0.531

                    Periodo(15) = 0.26
                    Coef_1(15) = 3.633
                    Coef_2(15) = 0.323
                    Coef_3(15) = -0.078
                    Coef_5(15) = -1.024
                    Coef_6(15) = 0.108
                    Coef_N(15) = 8.04
                    Coef_Sigma(15) = 0.531

                    Periodo(16) = 0.28
                    Coef_1(16) = 3.608
                    Coef_2(16) = 0.329
                    Coef_3(16) = -0.073
                    Coef_5(16) = -1.021
                    Coef_6(16) = 0.115
                    Coef_N(16) = 7.87
                    Coef_Sigma(16) = 0.532

                    Periodo(17) = 0.3
                    Coef_1(17) = 3.584
                    Coef_2(17) = 0.334
                    Coef_3(17) = -0.07
                    Coef_5(17) = -1.02
                    Coef_6(17) = 0.121
                    Coef_N(17) = 7.72
                    Coef_Sigma(17) = 0.534

                    Periodo(18) = 0.32
                    Coef_1(18) = 3.561
                    Coef_2(18) = 0.34
                    Coef_3(18) = -0.066
                    Coef_5(18) = -1.019
                    Coef_6(18) = 0.126
                    Coef_N(18) = 7.58
                    Coef_Sigma(18) = 0.534

                    Periodo(19) = 0.34
                    Coef_1(19) = 3.539
                    Coef_2(19) = 0.345
                    Coef_3(19) = -0.062
                    Coef_5(19) = -1.02
                    Coef_6(19) = 0.132
                    Coef_N(19) = 7.45
                    Coef_Sigma(19) = 0.536

                    Periodo(20) = 0.36
                    Coef_1(20) = 3.518
                    Coef_2(20) = 0.35
                    Coef_3(20) = -0.059
                    Coef_5(20) = -1.021
                    Coef_6(20) = 0.137
                    Coef_N(20) = 7.33
                    Coef_Sigma(20) = 0.539

                    Periodo(21) = 0.38
                    Coef_1(21) = 3.497
                    Coef_2(21) = 0.356
                    Coef_3(21) = -0.055
                    Coef_5(21) = -1.023
                    Coef_6(21) = 0.142
                    Coef_N(21) = 7.22
                    Coef_Sigma(21) = 0.543

                    Periodo(22) = 0.4
                    Coef_1(22) = 3.478
                    Coef_2(22) = 0.361
                    Coef_3(22) = -0.052
                    Coef_5(22) = -1.025
                    Coef_6(22) = 0.147
                    Coef_N(22) = 7.11
                    Coef_Sigma(22) = 0.545

                    Periodo(23) = 0.42
                    Coef_1(23) = 3.46
                    Coef_2(23) = 0.365
                    Coef_3(23) = -0.049
                    Coef_5(23) = -1.027
                    Coef_6(23) = 0.151
                    Coef_N(23) = 7.02
                    Coef_Sigma(23) = 0.548

                    Periodo(24) = 0.44
                    Coef_1(24) = 3.442
                    Coef_2(24) = 0.37
                    Coef_3(24) = -0.047
                    Coef_5(24) = -1.03
                    Coef_6(24) = 0.155
                    Coef_N(24) = 6.93
                    Coef_Sigma(24) = 0.55

                    Periodo(25) = 0.46
                    Coef_1(25) = 3.424
                    Coef_2(25) = 0.375
                    Coef_3(25) = -0.044
                    Coef_5(25) = -1.032
                    Coef_6(25) = 0.159
                    Coef_N(25) = 6.85
                    Coef_Sigma(25) = 0.555

                    Periodo(26) = 0.48
                    Coef_1(26) = 3.408
                    Coef_2(26) = 0.379
                    Coef_3(26) = -0.042
                    Coef_5(26) = -1.035
                    Coef_6(26) = 0.163
                    Coef_N(26) = 6.77
                    Coef_Sigma(26) = 0.556

                    Periodo(27) = 0.5
                    Coef_1(27) = 3.391
                    Coef_2(27) = 0.384
                    Coef_3(27) = -0.039
                    Coef_5(27) = -1.038
                    Coef_6(27) = 0.166
                    Coef_N(27) = 6.7
                    Coef_Sigma(27) = 0.559

                    Periodo(28) = 0.55
                    Coef_1(28) = 3.352
                    Coef_2(28) = 0.394
                    Coef_3(28) = -0.034
                    Coef_5(28) = -1.044
                    Coef_6(28) = 0.174
                    Coef_N(28) = 6.55
                    Coef_Sigma(28) = 0.566

                    Periodo(29) = 0.6
                    Coef_1(29) = 3.315
                    Coef_2(29) = 0.403
                    Coef_3(29) = -0.03
                    Coef_5(29) = -1.051
                    Coef_6(29) = 0.181
                    Coef_N(29) = 6.42
                    Coef_Sigma(29) = 0.574

                    Periodo(30) = 0.65
                    Coef_1(30) = 3.28
                    Coef_2(30) = 0.411
                    Coef_3(30) = -0.026
                    Coef_5(30) = -1.057
                    Coef_6(30) = 0.187
                    Coef_N(30) = 6.32
                    Coef_Sigma(30) = 0.579

                    Periodo(31) = 0.7
                    Coef_1(31) = 3.247
                    Coef_2(31) = 0.418
                    Coef_3(31) = -0.023
                    Coef_5(31) = -1.062
                    Coef_6(31) = 0.192
                    Coef_N(31) = 6.23
                    Coef_Sigma(31) = 0.585

                    Periodo(32) = 0.75
                    Coef_1(32) = 3.215
                    Coef_2(32) = 0.425
                    Coef_3(32) = -0.02
                    Coef_5(32) = -1.067
                    Coef_6(32) = 0.197
                    Coef_N(32) = 6.17
                    Coef_Sigma(32) = 0.592

                    Periodo(33) = 0.8
                    Coef_1(33) = 3.185
                    Coef_2(33) = 0.431
                    Coef_3(33) = -0.018
                    Coef_5(33) = -1.071
                    Coef_6(33) = 0.2
                    Coef_N(33) = 6.11
                    Coef_Sigma(33) = 0.598

                    Periodo(34) = 0.85
                    Coef_1(34) = 3.156
                    Coef_2(34) = 0.437
                    Coef_3(34) = -0.016
                    Coef_5(34) = -1.075
                    Coef_6(34) = 0.203
                    Coef_N(34) = 6.07
                    Coef_Sigma(34) = 0.602

                    Periodo(35) = 0.9
                    Coef_1(35) = 3.128
                    Coef_2(35) = 0.442
                    Coef_3(35) = -0.015
                    Coef_5(35) = -1.078
                    Coef_6(35) = 0.206
                    Coef_N(35) = 6.04
                    Coef_Sigma(35) = 0.607

                    Periodo(36) = 0.95
                    Coef_1(36) = 3.1
                    Coef_2(36) = 0.446
                    Coef_3(36) = -0.014
                    Coef_5(36) = -1.081
                    Coef_6(36) = 0.208
                    Coef_N(36) = 6.02
                    Coef_Sigma(36) = 0.615

                    Periodo(37) = 1.0
                    Coef_1(37) = 3.074
                    Coef_2(37) = 0.45
                    Coef_3(37) = -0.014
                    Coef_5(37) = -1.083
                    Coef_6(37) = 0.21
                    Coef_N(37) = 6.01
                    Coef_Sigma(37) = 0.62

                    Periodo(38) = 1.1
                    Coef_1(38) = 3.024
                    Coef_2(38) = 0.457
                    Coef_3(38) = -0.013
                    Coef_5(38) = -1.085
                    Coef_6(38) = 0.213
                    Coef_N(38) = 6.01
                    Coef_Sigma(38) = 0.628

                    Periodo(39) = 1.2
                    Coef_1(39) = 2.977
                    Coef_2(39) = 0.462
                    Coef_3(39) = -0.014
                    Coef_5(39) = -1.086
                    Coef_6(39) = 0.214
                    Coef_N(39) = 6.03
                    Coef_Sigma(39) = 0.64

                    Periodo(40) = 1.3
                    Coef_1(40) = 2.932
                    Coef_2(40) = 0.466
                    Coef_3(40) = -0.015
                    Coef_5(40) = -1.085
                    Coef_6(40) = 0.214
                    Coef_N(40) = 6.07
                    Coef_Sigma(40) = 0.65

                    Periodo(41) = 1.4
                    Coef_1(41) = 2.889
                    Coef_2(41) = 0.469
                    Coef_3(41) = -0.017
                    Coef_5(41) = -1.083
                    Coef_6(41) = 0.213
                    Coef_N(41) = 6.13
                    Coef_Sigma(41) = 0.658

                    Periodo(42) = 1.5
                    Coef_1(42) = 2.848
                    Coef_2(42) = 0.471
                    Coef_3(42) = -0.019
                    Coef_5(42) = -1.079
                    Coef_6(42) = 0.212
                    Coef_N(42) = 6.21
                    Coef_Sigma(42) = 0.669

                    Periodo(43) = 1.6
                    Coef_1(43) = 2.809
                    Coef_2(43) = 0.472
                    Coef_3(43) = -0.022
                    Coef_5(43) = -1.075
                    Coef_6(43) = 0.21
                    Coef_N(43) = 6.29
                    Coef_Sigma(43) = 0.679

                    Periodo(44) = 1.7
                    Coef_1(44) = 2.771
                    Coef_2(44) = 0.473
                    Coef_3(44) = -0.025
                    Coef_5(44) = -1.07
                    Coef_6(44) = 0.207
                    Coef_N(44) = 6.39
                    Coef_Sigma(44) = 0.689

                    Periodo(45) = 1.8
                    Coef_1(45) = 2.735
                    Coef_2(45) = 0.472
                    Coef_3(45) = -0.029
                    Coef_5(45) = -1.063
                    Coef_6(45) = 0.204
                    Coef_N(45) = 6.49
                    Coef_Sigma(45) = 0.699

                    Periodo(46) = 1.9
                    Coef_1(46) = 2.699
                    Coef_2(46) = 0.472
                    Coef_3(46) = -0.032
                    Coef_5(46) = -1.056
                    Coef_6(46) = 0.201
                    Coef_N(46) = 6.6
                    Coef_Sigma(46) = 0.708

                    Periodo(47) = 2.0
                    Coef_1(47) = 2.665
                    Coef_2(47) = 0.471
                    Coef_3(47) = -0.037
                    Coef_5(47) = -1.049
                    Coef_6(47) = 0.197
                    Coef_N(47) = 6.71
                    Coef_Sigma(47) = 0.718
                Case 3
                    'GARCÍA et al (2005)
                    Nombre = "García et al (2005)"
                    UnidadesOriginales = "cm/s/s"
                    NumParametros = 0
                    NumPeriodos = 16
                    TipoDis = GeneralFunctions.Enumerations.TipoDistancia.Rrup
                    Rmin = 1.0

                    ' Model 3 allocates Coef_1 to Coef_5 and Coef_Sigma, the arrays CalDANIEL
                    ' reads.
                    ReDim Periodo(NumPeriodos), Coef_1(NumPeriodos), Coef_2(NumPeriodos), Coef_3(NumPeriodos), Coef_4(NumPeriodos), Coef_5(NumPeriodos), Coef_Sigma(NumPeriodos)

                    Periodo(1) = 0.0
                    Coef_1(1) = -0.2
                    Coef_2(1) = 0.59
                    Coef_3(1) = -0.0039
                    Coef_4(1) = 1.0
                    Coef_5(1) = 0.008
                    Coef_Sigma(1) = 0.645

                    Periodo(2) = 0.04
                    Coef_1(2) = 0.03
                    Coef_2(2) = 0.59
                    Coef_3(2) = -0.0043
                    Coef_4(2) = 1.0
                    Coef_5(2) = 0.007
                    Coef_Sigma(2) = 0.737

                    Periodo(3) = 0.05
                    Coef_1(3) = 0.1
                    Coef_2(3) = 0.58
                    Coef_3(3) = -0.0043
                    Coef_4(3) = 1.0
                    Coef_5(3) = 0.008
                    Coef_Sigma(3) = 0.783

                    Periodo(4) = 0.075
                    Coef_1(4) = 0.2
                    Coef_2(4) = 0.57
                    Coef_3(4) = -0.0043
                    Coef_4(4) = 1.0
                    Coef_5(4) = 0.008
                    Coef_Sigma(4) = 0.783

                    Periodo(5) = 0.1
                    Coef_1(5) = 0.4
                    Coef_2(5) = 0.55
                    Coef_3(5) = -0.0041
                    Coef_4(5) = 1.0
                    Coef_5(5) = 0.008
                    Coef_Sigma(5) = 0.76

                    Periodo(6) = 0.2
                    Coef_1(6) = 0.05
                    Coef_2(6) = 0.59
                    Coef_3(6) = -0.0037
                    Coef_4(6) = 1.0
                    Coef_5(6) = 0.007
                    Coef_Sigma(6) = 0.645

                    Periodo(7) = 0.3
                    Coef_1(7) = -0.3
                    Coef_2(7) = 0.63
                    Coef_3(7) = -0.0033
                    Coef_4(7) = 1.0
                    Coef_5(7) = 0.005
                    Coef_Sigma(7) = 0.645

                    Periodo(8) = 0.4
                    Coef_1(8) = -0.6
                    Coef_2(8) = 0.64
                    Coef_3(8) = -0.0028
                    Coef_4(8) = 1.0
                    Coef_5(8) = 0.005
                    Coef_Sigma(8) = 0.622

                    Periodo(9) = 0.5
                    Coef_1(9) = -0.8
                    Coef_2(9) = 0.67
                    Coef_3(9) = -0.0024
                    Coef_4(9) = 1.0
                    Coef_5(9) = 0.004
                    Coef_Sigma(9) = 0.599

                    Periodo(10) = 0.752
                    Coef_1(10) = -1.3
                    Coef_2(10) = 0.71
                    Coef_3(10) = -0.002
                    Coef_4(10) = 1.0
                    Coef_5(10) = 0.004
                    Coef_Sigma(10) = 0.622

                    Periodo(11) = 1.0
                    Coef_1(11) = -1.7
                    Coef_2(11) = 0.75
                    Coef_3(11) = -0.0017
                    Coef_4(11) = 1.0
                    Coef_5(11) = 0.003
                    Coef_Sigma(11) = 0.645

                    Periodo(12) = 1.493
                    Coef_1(12) = -2.3
                    Coef_2(12) = 0.81
                    Coef_3(12) = -0.0014
                    Coef_4(12) = 1.0
                    Coef_5(12) = 0.002
                    Coef_Sigma(12) = 0.645

                    Periodo(13) = 2.0
                    Coef_1(13) = -2.7
                    Coef_2(13) = 0.85
                    Coef_3(13) = -0.0012
                    Coef_4(13) = 1.0
                    Coef_5(13) = 0.001
                    Coef_Sigma(13) = 0.599

                    Periodo(14) = 3.0
                    Coef_1(14) = -3.3
                    Coef_2(14) = 0.89
                    Coef_3(14) = -0.0009
                    Coef_4(14) = 1.0
                    Coef_5(14) = 0.001
                    Coef_Sigma(14) = 0.599

                    Periodo(15) = 4.0
                    Coef_1(15) = -3.9
                    Coef_2(15) = 0.94
                    Coef_3(15) = -0.0008
                    Coef_4(15) = 1.0
                    Coef_5(15) = 0.001
                    Coef_Sigma(15) = 0.576

                    Periodo(16) = 5.0
                    Coef_1(16) = -4.3
                    Coef_2(16) = 0.97
                    Coef_3(16) = -0.0007
                    Coef_4(16) = 1.0
                    Coef_5(16) = 0.001
                    Coef_Sigma(16) = 0.576

                Case 4
                    'YOUNGS, ET AL. (1997)

                    Nombre = "Youngs et al (1997)"
                    UnidadesOriginales = "cm/s/s"

                    ' NumParametros 2 matches CalYOUNGS reading Parametros(1) and Parametros(2).
                    NumParametros = 2
                    NumPeriodos = 12

                    TipoDis = GeneralFunctions.Enumerations.TipoDistancia.Rrup
                    Rmin = 1.0

                    ' Model 4 keeps two coefficient sets per period, Coef_1 to Coef_5 and Coef_B1
                    ' to Coef_B5; CalYOUNGS picks one by Parametros(1).
                    ReDim Periodo(NumPeriodos), Coef_1(NumPeriodos), Coef_2(NumPeriodos), Coef_3(NumPeriodos), Coef_4(NumPeriodos), Coef_5(NumPeriodos), Coef_B1(NumPeriodos), Coef_B2(NumPeriodos), Coef_B3(NumPeriodos), Coef_B4(NumPeriodos), Coef_B5(NumPeriodos)

                    Periodo(1) = 0.0
                    Coef_1(1) = 0.0
                    Coef_2(1) = 0.0
                    Coef_3(1) = -2.552
                    Coef_4(1) = 1.45
                    Coef_5(1) = -0.1

                    Periodo(2) = 0.075
                    Coef_1(2) = 1.275
                    Coef_2(2) = 0.0
                    Coef_3(2) = -2.707
                    Coef_4(2) = 1.45
                    Coef_5(2) = -0.1

                    Periodo(3) = 0.1
                    Coef_1(3) = 1.188
                    Coef_2(3) = -0.0011
                    Coef_3(3) = -2.655
                    Coef_4(3) = 1.45
                    Coef_5(3) = -0.1

                    Periodo(4) = 0.2
                    Coef_1(4) = 0.722
                    Coef_2(4) = -0.0027
                    Coef_3(4) = -2.528
                    Coef_4(4) = 1.45
                    Coef_5(4) = -0.1

                    Periodo(5) = 0.3
                    Coef_1(5) = 0.246
                    Coef_2(5) = -0.0036
                    Coef_3(5) = -2.454
                    Coef_4(5) = 1.45
                    Coef_5(5) = -0.1

                    Periodo(6) = 0.4
                    Coef_1(6) = -0.115
                    Coef_2(6) = -0.0043
                    Coef_3(6) = -2.401
                    Coef_4(6) = 1.45
                    Coef_5(6) = -0.1

                    Periodo(7) = 0.5
                    Coef_1(7) = -0.4
                    Coef_2(7) = -0.0048
                    Coef_3(7) = -2.36
                    Coef_4(7) = 1.45
                    Coef_5(7) = -0.1

                    Periodo(8) = 0.75
                    Coef_1(8) = -1.149
                    Coef_2(8) = -0.0057
                    Coef_3(8) = -2.286
                    Coef_4(8) = 1.45
                    Coef_5(8) = -0.1

                    Periodo(9) = 1.0
                    Coef_1(9) = -1.736
                    Coef_2(9) = -0.0064
                    Coef_3(9) = -2.234
                    Coef_4(9) = 1.45
                    Coef_5(9) = -0.1

                    Periodo(10) = 1.5
                    Coef_1(10) = -2.634
                    Coef_2(10) = -0.0073
                    Coef_3(10) = -2.16
                    Coef_4(10) = 1.5
                    Coef_5(10) = -0.1

                    Periodo(11) = 2.0
                    Coef_1(11) = -3.328
                    Coef_2(11) = -0.008
                    Coef_3(11) = -2.107
                    Coef_4(11) = 1.55
                    Coef_5(11) = -0.1

                    Periodo(12) = 3.0
                    Coef_1(12) = -4.511
                    Coef_2(12) = -0.0089
                    Coef_3(12) = -2.033
                    Coef_4(12) = 1.65
                    Coef_5(12) = -0.1

                    ' The B set is filled after the first set, over the same twelve periods.
                    Coef_B1(1) = 0.0
                    Coef_B2(1) = 0.0
                    Coef_B3(1) = -2.329
                    Coef_B4(1) = 1.45
                    Coef_B5(1) = -0.1

                    Coef_B1(2) = 2.4
                    Coef_B2(2) = -0.0019
                    Coef_B3(2) = -2.697
                    Coef_B4(2) = 1.45
                    Coef_B5(2) = -0.1

                    Coef_B1(3) = 2.516
                    Coef_B2(3) = -0.0019
                    Coef_B3(3) = -2.697
                    Coef_B4(3) = 1.45
                    Coef_B5(3) = -0.1

                    Coef_B1(4) = 1.549
                    Coef_B2(4) = -0.0019
                    Coef_B3(4) = -2.464
                    Coef_B4(4) = 1.45
                    Coef_B5(4) = -0.1

                    Coef_B1(5) = 0.793
                    Coef_B2(5) = -0.002
                    Coef_B3(5) = -2.327
                    Coef_B4(5) = 1.45
                    Coef_B5(5) = -0.1

                    Coef_B1(6) = 0.144
                    Coef_B2(6) = -0.002
                    Coef_B3(6) = -2.23
                    Coef_B4(6) = 1.45
                    Coef_B5(6) = -0.1

                    Coef_B1(7) = -0.438
                    Coef_B2(7) = -0.0035
                    Coef_B3(7) = -2.14
                    Coef_B4(7) = 1.45
                    Coef_B5(7) = -0.1

                    Coef_B1(8) = -1.704
                    Coef_B2(8) = -0.0048
                    Coef_B3(8) = -1.952
                    Coef_B4(8) = 1.45
                    Coef_B5(8) = -0.1

                    Coef_B1(9) = -2.87
                    Coef_B2(9) = -0.0066
                    Coef_B3(9) = -1.785
                    Coef_B4(9) = 1.45
                    Coef_B5(9) = -0.1

                    Coef_B1(10) = -5.101
                    Coef_B2(10) = -0.0114
                    Coef_B3(10) = -1.47
                    Coef_B4(10) = 1.5
                    Coef_B5(10) = -0.1

                    Coef_B1(11) = -6.433
                    Coef_B2(11) = -0.0164
                    Coef_B3(11) = -1.29
                    Coef_B4(11) = 1.55
                    Coef_B5(11) = -0.1

                    Coef_B1(12) = -6.672
                    Coef_B2(12) = -0.0221
                    Coef_B3(12) = -1.347
                    Coef_B4(12) = 1.65
                    Coef_B5(12) = -0.1

            End Select
        End Sub

        ' Devuelve los nombres de los parámetros
        Public Function NombreParametroBuiltIn(ByVal Parametros() As Double) As String()
            ' Slots 1 to 4 describe one parameter each. Slots the chosen case leaves unset stay
            ' Nothing: model 2 sets only slot 1, and model 4 slots 1 and 2. The text depends on
            ' NumBuiltIn, so Initialize has to have run; Parametros is read from index 1.
            Dim Salida(4) As String
            Select Case NumBuiltIn
                Case 1
                    '      Parámetros = TipoDeLaFalla,trabajanEnHangigWall = 0/1,deepSoil == 0/1, Truncamiento
                    Select Case Parametros(1)
                        ' Parametros(1) is compared with 0, 1 and 2 as a Double, so any other
                        ' value, fractions included, gives the undefined text.
                        Case 0 : Salida(1) = "Reverse fault"
                        Case 1 : Salida(1) = "Reverse/Oblique fault"
                        Case 2 : Salida(1) = "Other type of fault"
                        Case Else : Salida(1) = "Undefined value"
                    End Select
                    If Parametros(2) = 0 Then
                        Salida(2) = "Not in the hanging wall"
                    Else
                        Salida(2) = "In the hanging wall"
                    End If
                    If Parametros(3) = 0 Then
                        Salida(3) = "Rock or shallow soil"
                    Else
                        Salida(3) = "Deep soil"
                    End If
                    Salida(4) = "Truncation coefficient"
                Case 2
                    '      Parámetros = TipoDeSuelo = 0/1
                    If Parametros(1) = 0 Then
                        Salida(1) = "Rock"
                    Else
                        Salida(1) = "Soil"
                    End If
                Case 3
                    '      Parámetros = NINGUNO
                    Salida(1) = ""
                    Salida(2) = ""
                    Salida(3) = ""
                    Salida(4) = ""
                Case 4
                    '      Parámetros = TipoDeFalla 0 = Zona de subducción de placa tectónica, 1 = Falla en la placa de subducción,
                    '                                TipoDeSuelo 0 = Roca, 1 = Suelo
                    If Parametros(1) = 0 Then
                        Salida(1) = "Interface"
                    Else
                        Salida(1) = "Intraslab"
                    End If

                    If Parametros(2) = 0 Then
                        Salida(2) = "Rock"
                    Else
                        Salida(2) = "Soil"
                    End If
                Case Else
                    Salida(1) = "Undefined value"
                    Salida(2) = "Undefined value"
                    Salida(3) = "Undefined value"
                    Salida(4) = "Undefined value"
            End Select
            Return Salida
        End Function

        ' Devuelve los índices de los dos períodos entre los cuales se hace la interpolación
        Friend Sub SacaPeriodosInterpolacion(ByVal Tdeseado As Double, ByRef TInicial As Double, ByRef TFinal As Double, ByRef MInicial As Integer, ByRef MFinal As Integer)
            ' Unlike the private version in ModeloAtenuacion, T at or beyond the last period
            ' returns that period as both ends, which Calaquin detects as M1 = M2. T at or below
            ' the first period returns 1 and 2. Example with model 2: T 0.105 stops at Periodo(3)
            ' = 0.11, giving indexes 2 and 3 with periods 0.1 and 0.11.
            Dim T1 As Integer
            Dim T2 As Integer

            Select Case Tdeseado
                Case Is <= Periodo(1)
                    T1 = 1 : T2 = 2
                Case Is >= Periodo(NumPeriodos)
                    T1 = NumPeriodos : T2 = NumPeriodos
                Case Else
                    For K As Integer = 2 To NumPeriodos
                        If Periodo(K) > Tdeseado Then
                            T1 = K - 1
                            T2 = K
                            Exit For
                        End If
                    Next

            End Select
            ' Returns the bracketing periods as well as their indexes, so Calaquin can interpolate
            ' in T without reading Periodo again.
            TInicial = Periodo(T1)
            TFinal = Periodo(T2)

            MInicial = T1
            MFinal = T2
        End Sub


        ' Modelo Youngs et al (1997)
        '   Parámetros(1): 0 = Interfase, 1 = Intraplaca;  Parámetros(2): 0 = Roca, 1 = Suelo
        Public Function CalYOUNGS(Mag As Double, RRup As Double, H As Double, I As Integer, Parametros() As Double) As VariableAleatoria

            Dim Acel, Rx As Double
            Dim CC As Double

            ' Parametros(2) is a soil switch multiplied into the log median. Parametros(1) selects
            ' the first or the B coefficient set. Any other value matches no case and leaves Acel
            ' at 0, which makes the median 981.
            CC = Parametros(2)

            Select Case Parametros(1)
                Case 0

                    ' Both branches sum the cubic magnitude term, the log of Rx (RRup plus a
                    ' magnitude-dependent term) and a linear depth term, giving a natural log. The
                    ' median is then Exp(Acel) * 981, which Calaquin divides by CoefUnidades.
                    Rx = RRup + 1.7818 * Math.Exp(0.554 * Mag)
                    Acel = 0.2418 + 1.414 * Mag + Coef_1(I) + Coef_2(I) * (10.0 - Mag) ^ 3 +
                        Coef_3(I) * Math.Log(Rx) + 0.00607 * H + 0.3846 * CC
                    ' Sigma is linear in magnitude up to 8 and flat above it; at period index 1,
                    ' Mag 7 gives 1.45 - 0.1 * 7 = 0.75.
                    CalYOUNGS.Dispersion = Coef_4(I) + Coef_5(I) * Math.Min(Mag, 8.0)

                Case 1

                    Rx = RRup + 1.097 * Math.Exp(0.617 * Mag)
                    Acel = -0.6687 + 1.438 * Mag + Coef_B1(I) + Coef_B2(I) * (10.0 - Mag) ^ 3 +
                        Coef_B3(I) * Math.Log(Rx) + 0.00648 * H + 0.3643 * CC
                    CalYOUNGS.Dispersion = Coef_B4(I) + Coef_B5(I) * Math.Min(Mag, 8.0)

            End Select

            'Aquí devolvemos en cm*sec2
            CalYOUNGS.Central = Math.Exp(Acel) * 981.0

        End Function

        ' Modelo García et al (2005)
        Public Function CalDANIEL(Mag As Double, RRup As Double, H As Double, I As Integer, Parametros() As Double) As VariableAleatoria
            '  h es la profundidad del foco

            Dim Df As Double = 0.0075 * 10 ^ (0.507 * Mag)
            ' Df grows with magnitude and is combined with RRup as a root-sum-square. For Mag 6,
            ' 10^3.042 ≈ 1102 times 0.0075 ≈ 8.26, so RRup 10 becomes RF1 ≈ 12.97. The log here is
            ' base 10, so Central is 10 raised to Acel.
            Dim RF1 As Double = Math.Sqrt(RRup ^ 2 + Df ^ 2)
            Dim Acel As Double = Coef_1(I) + Coef_2(I) * Mag + Coef_3(I) * RF1 - Coef_4(I) * Math.Log10(RF1) + Coef_5(I) * H

            CalDANIEL.Central = 10 ^ Acel
            CalDANIEL.Dispersion = Coef_Sigma(I)
        End Function


        ' Modelo SEA99
        Public Function CalSEA99(Mag As Double, RJB As Double, I As Integer, Parametros() As Double) As VariableAleatoria

            Dim Acel As Double
            Dim RF1 As Double

            ' RF1 combines RJB with the period's Coef_N as a root-sum-square; at period index 1
            ' (Coef_N 7.27) and RJB 10, RF1 = Sqrt(100 + 52.85) ≈ 12.36. Parametros(1) scales
            ' Coef_6, so 0 drops that term. The log is base 10.
            RF1 = Math.Sqrt(RJB ^ 2 + Coef_N(I) ^ 2)
            Acel = Coef_1(I) + Coef_2(I) * (Mag - 6.0) + Coef_3(I) * (Mag - 6.0) ^ 2 + Coef_5(I) * Math.Log10(RF1) + Coef_6(I) * Parametros(1)
            CalSEA99.Central = 10 ^ Acel
            CalSEA99.Dispersion = Coef_Sigma(I)

        End Function

        ' Builtin Abrahamson&Silva(1997)
        '   Parámetros(1): tipo de falla;  Parámetros(2): 0 = fuera del bloque colgante, 1 = en el bloque colgante
        '   Parámetros(3): 0 = Roca o suelo somero, 1 = Suelo profundo
        Public Function CalABSI(Mag As Double, RRUP As Double, M1 As Integer, Parametros() As Double) As VariableAleatoria

            ' Factor del mecanismo de la falla
            Dim FRV As Double
            ' FRV becomes 1, 0.5 or 0 for Parametros(1) equal to 0, 1 or 2. Any other value
            ' matches no case and FRV stays 0, so the mechanism term drops out.
            Dim IsInHWall, IsInDeepSoil As Double
            Dim Rdist, F1, F3, Fm, Ftw, Fhw, logA, Fsoil As Double

            Select Case Parametros(1)
                Case 0
                    FRV = 1.0
                Case 1
                    FRV = 0.5
                Case 2
                    FRV = 0.0
            End Select

            IsInHWall = Parametros(2)
            IsInDeepSoil = Parametros(3)

            ' Desviación típica
            Select Case Mag
                ' Sigma falls linearly between magnitudes 5 and 7 and is flat outside them. At
                ' period index 1 (B5 0.7, B6 0.135), Mag 6 gives 0.565 and Mag 7 or more gives
                ' 0.43.
                Case Is <= 5.0
                    CalABSI.Dispersion = Coef_B5(M1)
                Case Is >= 7.0
                    CalABSI.Dispersion = Coef_B5(M1) - 2.0 * Coef_B6(M1)
                Case Else
                    CalABSI.Dispersion = Coef_B5(M1) - Coef_B6(M1) * (Mag - 5.0)
            End Select

            ' Término base
            Rdist = Math.Sqrt(RRUP ^ 2 + Coef_C4(M1) ^ 2)
            If Mag <= Coef_C1(M1) Then
                F1 = Coef_1(M1) + Coef_2(M1) * (Mag - Coef_C1(M1)) + Coef_12(M1) * (8.5 - Mag) ^ Coef_N(M1) + (Coef_3(M1) + Coef_13(M1) * (Mag - Coef_C1(M1))) * Math.Log(Rdist)
            Else
                F1 = Coef_1(M1) + Coef_4(M1) * (Mag - Coef_C1(M1)) + Coef_12(M1) * (8.5 - Mag) ^ Coef_N(M1) + (Coef_3(M1) + Coef_13(M1) * (Mag - Coef_C1(M1))) * Math.Log(Rdist)
            End If

            ' Término del mecanismo de la falla
            Select Case Mag
                ' F3 ramps linearly from Coef_5 at magnitude 5.8 to Coef_6 at Coef_C1; with
                ' Coef_C1 6.4, Mag 6.1 lies halfway and gives their average.
                Case Is <= 5.8
                    F3 = Coef_5(M1)
                Case Is >= Coef_C1(M1)
                    F3 = Coef_6(M1)
                Case Else
                    F3 = Coef_5(M1) + (Coef_6(M1) - Coef_5(M1)) / (Coef_C1(M1) - 5.8) * (Mag - 5.8)
            End Select

            ' Término del bloque colgante
            Select Case Mag
                ' Fm rises linearly from 0 at magnitude 5.5 to 1 at 6.5, giving e.g. 0.5 at Mag
                ' 6.0.
                Case Is <= 5.5
                    Fm = 0.0
                Case Is >= 6.5
                    Fm = 1.0
                Case Else
                    Fm = Mag - 5.5
            End Select

            ' Case ranges are tested in order and include their ends. RRUP 8 therefore takes the
            ' first ramp, which gives Coef_9, and RRUP 18 takes the flat branch; each matches its
            ' neighbouring branch at that point.
            Select Case RRUP
                Case Is < 4.0
                    Ftw = 0.0
                Case 4.0 To 8.0
                    Ftw = Coef_9(M1) * (RRUP - 4.0) / 4.0
                Case 8.0 To 18.0
                    Ftw = Coef_9(M1)
                Case 18.0 To 24.0
                    Ftw = Coef_9(M1) * (1.0 - (RRUP - 18.0) / 7.0)
                Case Else
                    Ftw = 0.0
            End Select

            Fhw = Fm * Ftw

            ' The mechanism term is scaled by FRV. The hanging-wall term is scaled by the value of
            ' Parametros(2), so it counts only when that value is nonzero.
            logA = F1 + FRV * F3 + IsInHWall * Fhw

            ' Output variables (en cm*sec2)
            If IsInDeepSoil = 0 Then
                CalABSI.Central = Math.Exp(logA) * 981.0
            Else
                ' Deep soil adds Coef_10 + Coef_11 * ln(Exp(logA) + Coef_C5), a term that depends
                ' on the rock median itself; rock or shallow soil skips it. Both paths multiply
                ' the result by 981.
                Fsoil = Coef_10(M1) + Coef_11(M1) * Math.Log(Math.Exp(logA) + Coef_C5(M1))
                logA += Fsoil
                CalABSI.Central = Math.Exp(logA) * 981.0
            End If

        End Function

    End Structure

    ''' <summary>
    ''' Describes one spectral ordinate: the period T, the units, and the intensity range Amin to
    ''' Amax divided into NA geometrically spaced levels. NA is shared by every instance, so
    ''' changing it affects all ordinates at once. Iguala and Llena set the instance fields and
    ''' ToLine reads them back.
    ''' </summary>
    <CLSCompliant(True)>
Public Structure Ordenadas

        ' Rango de intensidades en los que se dividirá el eje de ordenadas espectrales
        Private mvarAmin As Double
        Private mvarAmax As Double
        ' Periodo para el cual se hace la diferncia
        Private mvarT As Double
        ' Unidades de las ordenadas espectrales de las tablas de atenuación  Por el momento: g's, cm/s/s, in/s/s, m/sg/sg
        Private mvarUnidades As String
        ' Número de ramas espectrales. El número límite por el momento son  las 100 ramas, NCMAX (limitadas por el tamaño de la curva  espectral) 
        Private Shared mvarNA As Integer
        ''' <summary>
        ''' NCMAX is the cap the NA setter applies.
        ''' </summary>
        Public Shared NCMAX As Short = 100

        ' Permite cargar una orden a partir de otro
        Public Sub Iguala(newOspec As Ordenadas)

            ' Copies the four instance fields; NA is shared, so it needs no copying.
            mvarAmin = newOspec.mvarAmin
            mvarAmax = newOspec.mvarAmax
            mvarT = newOspec.mvarT
            mvarUnidades = newOspec.mvarUnidades

        End Sub

        ' Número de ramas 
        Public Shared Property NA() As Integer
            Get
                Return mvarNA
            End Get
            Set(ByVal Value As Integer)
                ' Values above NCMAX are cut to NCMAX; values below it are stored as given.
                mvarNA = Math.Min(Value, NCMAX)
            End Set
        End Property

        Private ReadOnly Property Delta() As Double
            Get
                ' Logarithmic step between levels: Amin 1, Amax 1000 and NA 4 give ln(1000) / 3 =
                ' ln 10.
                Return Math.Log(mvarAmax / mvarAmin) / (mvarNA - 1)
            End Get
        End Property

        ' Unidades en las que se expresa la ordenada espectral
        Public Property Unidades() As String
            Get
                Return mvarUnidades
            End Get
            Set(ByVal Value As String)
                mvarUnidades = Value
            End Set
        End Property

        ' Intensidad máxima para la que se calcula el riesgo sísmico
        Public Property Amax() As Double
            Get
                Return mvarAmax
            End Get
            Set(ByVal Value As Double)
                mvarAmax = Value
            End Set
        End Property

        ' Intensidad más pequeña para la que se calcula el riesgo sísmico
        Public Property Amin() As Double
            Get
                Return mvarAmin
            End Get
            Set(ByVal Value As Double)
                mvarAmin = Value
            End Set
        End Property

        ' Período para el cual se hace la tabla intensidad
        Public Property T() As Double
            Get
                Return mvarT
            End Get
            Set(ByVal Value As Double)
                mvarT = Value
            End Set
        End Property

        ' Devuelve el valor de la intensidad Ia, definida en el inetrvalo [Amin, Amax]
        Public Function IntensityLevel(ByVal Ia As Integer) As Double
            ' Level Ia counts from 1, so level 1 is Amin and level NA is Amax; in the Delta
            ' example, levels 1 to 4 are 1, 10, 100 and 1000.
            Return Amin * Math.Exp((Ia - 1) * Delta)
        End Function

        ' Comprueba si todos los parámetros de la ordenada nval son válidos
        Public Function IsValid() As Boolean
            ' Checks only the intensity range, not T, the units or NA; after Limpia it returns
            ' False.
            If mvarAmin > 0 And mvarAmax > 0 And mvarAmax > mvarAmin Then
                Return True
            Else
                Return False
            End If
        End Function

        ' Pass to a string (format T, IMin, Imax, Unidades) to be written in a line of a file
        Public Function ToLine(Optional Separador As String = "  ") As String
            ' Writes T, Amin and Amax in scientific format, then the units, joined by Separador.
            ' DescifraLinea splits on commas, so a line round-trips only when written with a comma
            ' separator and with units that contain no comma.
            Return "" + Format(mvarT, "scientific") + Separador +
                Format(mvarAmin, "scientific") + Separador +
                Format(mvarAmax, "scientific") + Separador +
                mvarUnidades
        End Function

        ' Decipher line with the format for export (T, IMin, Imax, Unidades) 
        Public Shared Function DescifraLinea(ByRef Linea As String) As Ordenadas
            Dim col As String()
            Dim Amin As Double
            Dim Amax As Double
            Dim newT As Double
            Dim Unidades As String

            DescifraLinea = New Ordenadas

            ' Expects at least four comma-separated fields, ordered T, Amin, Amax, units; fewer
            ' fields throw. CDbl parses the numbers with the current culture.
            col = Split(Linea, ",")

            newT = CDbl(col(0))
            Amin = CDbl(col(1))
            Amax = CDbl(col(2))
            Unidades = col(3)

            ' Llena takes Amin, Amax, T and units, an order different from the line's.
            DescifraLinea.Llena(Amin, Amax, newT, Unidades)
        End Function

        ' set shared variables
        Public Shared Sub SetNA(newNA As Integer)
            ' Unlike the NA setter, this stores the value without the NCMAX cap.
            mvarNA = newNA
        End Sub

        ' Rellena el valor de la orden espectral
        Public Sub Llena(newAmin As Double, newAmax As Double, newT As Double, newUnidades As String)
            mvarAmin = newAmin
            mvarAmax = newAmax
            mvarT = newT
            mvarUnidades = newUnidades
        End Sub

        ' Pone todos los campos de la intesidad a cero
        Public Sub Limpia()
            ' Zeroes the range and period and empties the units; IsValid then returns False.
            mvarAmin = 0.0
            mvarAmax = 0.0
            mvarT = 0.0
            mvarUnidades = ""
        End Sub

    End Structure

    ''' <summary>
    ''' Interpolates a factor from a table of three magnitudes by ten periods. The constructor fills
    ''' the table, and a() interpolates bilinearly, clamped at the table edges. As filled, all three
    ''' magnitude rows hold the same values, so the result depends only on the period.
    ''' </summary>
    <CLSCompliant(True)>
Public Class ESitioDF

        ''' <summary>
        ''' FT, M and T are used from index 1; index 0 of each is unused.
        ''' </summary>
        Private FT(3, 10) As Double
        Private M(3) As Double
        Private T(10) As Double

        'Inicializa los factores de amplificación

    Public Sub New()
            FT(1, 1) = 0.8 : FT(1, 2) = 0.9 : FT(1, 3) = 1.0 : FT(1, 4) = 1.2 : FT(1, 5) = 1.5 : FT(1, 6) = 2.3 : FT(1, 7) = 2.3 : FT(1, 8) = 1.6 : FT(1, 9) = 1.3 : FT(1, 10) = 1.1
            FT(2, 1) = 0.8 : FT(2, 2) = 0.9 : FT(2, 3) = 1.0 : FT(2, 4) = 1.2 : FT(2, 5) = 1.5 : FT(2, 6) = 2.3 : FT(2, 7) = 2.3 : FT(2, 8) = 1.6 : FT(2, 9) = 1.3 : FT(2, 10) = 1.1
            FT(3, 1) = 0.8 : FT(3, 2) = 0.9 : FT(3, 3) = 1.0 : FT(3, 4) = 1.2 : FT(3, 5) = 1.5 : FT(3, 6) = 2.3 : FT(3, 7) = 2.3 : FT(3, 8) = 1.6 : FT(3, 9) = 1.3 : FT(3, 10) = 1.1
            M(1) = 6.0
            M(2) = 7.0
            M(3) = 8.0
            T(1) = 0.01
            T(2) = 0.1
            T(3) = 0.3
            T(4) = 0.5
            T(5) = 1.0
            T(6) = 2.0
            T(7) = 3.0
            T(8) = 4.0
            T(9) = 5.0
            T(10) = 6.0
        End Sub

        ' Devuelve el factor de amplificación para la magnitud y período dados
        Public Function a(Magnitud As Double, Periodo As Double) As Double
            Dim Mmin As Integer, Mmax As Integer, TMin As Integer, TMax As Integer
            Dim Ma, TT As Double

            ' Magnitudes below M(1) or above M(3) clamp to the edge row with weight 0 or 1. Inside
            ' the range, the loop finds the first M(K) at or above the magnitude; e.g. 6.5 gives
            ' rows 1 and 2 with Ma 0.5.
            Select Case Magnitud
                Case Is < M(1) : Mmin = 1 : Mmax = 1 : Ma = 0.0
                Case Is > M(3) : Mmin = 3 : Mmax = 3 : Ma = 1.0
                Case Else
                    For K As Integer = 2 To 3
                        If Magnitud <= M(K) Then
                            Mmin = K - 1
                            Mmax = K
                            Ma = (Magnitud - M(Mmin)) / (M(Mmax) - M(Mmin))
                            Exit For
                        End If
                    Next
            End Select

            ' Same search over periods. Example: 0.2 lies between T(2) = 0.1 and T(3) = 0.3,
            ' giving TT 0.5; with FT values 0.9 and 1.0 there, the factor is 0.95.
            Select Case Periodo
                Case Is < T(1) : TMin = 1 : TMax = 1 : TT = 0.0
                Case Is > T(10) : TMin = 10 : TMax = 10 : TT = 1.0
                Case Else
                    For K As Integer = 2 To 10
                        If Periodo <= T(K) Then
                            TMin = K - 1
                            TMax = K
                            TT = (Periodo - T(TMin)) / (T(TMax) - T(TMin))
                            Exit For
                        End If
                    Next
            End Select

            Dim M1, T1, FT1, FT2, FT3, FT4 As Double

            M1 = 1.0 - Ma
            T1 = 1.0 - TT

            FT1 = FT(Mmin, TMin)
            FT2 = FT(Mmax, TMin)
            FT3 = FT(Mmax, TMax)
            FT4 = FT(Mmin, TMax)
            ' Bilinear blend of the four corners; the weights M1*T1, T1*Ma, TT*Ma and M1*TT sum to
            ' 1.
            Return M1 * T1 * FT1 + T1 * Ma * FT2 + TT * Ma * FT3 + M1 * TT * FT4

        End Function
    End Class

    ''' <summary>
    ''' Wraps a one-dimensional array so that a table can be held per period as an array of
    ''' structures; Valor stays Nothing until dimensioned with ReDim.
    ''' </summary>
    <CLSCompliant(True)>
Public Structure Tabla1D
        Public Valor() As Double
    End Structure

    ''' <summary>
    ''' Wraps a two-dimensional array indexed first by magnitude row, then by distance column, each
    ''' from 1; Valor stays Nothing until dimensioned with ReDim.
    ''' </summary>
    <CLSCompliant(True)>
Public Structure Tabla2D
        Public Valor(,) As Double
    End Structure

End Module
