' Reads a grid and one average amplification curve, given as period and amplification pairs, and
' builds site transfer functions from them. OpenRead loads the .grd file into the local grid and
' the .ft file into two parallel arrays whose index 0 is unused, and it must run before
' GetSiteEffectsFromGrid. For points inside the grid, that method fills a one-type, one-level
' FTSitioSismo by log-log interpolation of the curve at each requested period; points outside get
' a unit function. Close empties the grid and the arrays.
Imports System.IO
Imports WELTEZO.FileTypes
Imports Crisis.Geometry

''' <summary>
''' Malla con unos efectos de sitio promedio
''' </summary>
<CLSCompliant(True)>
Public Class MallaSimple
    Implements IMallaEfectosSitio

    ''' <summary>
    ''' Local grid
    ''' </summary>
    Private mvarTs As ModGRN
    ''' <summary>
    ''' Base file name
    ''' </summary>
    Private mvarArchivoBase As String

    ''' <summary>
    ''' Funcion de transferencia
    ''' </summary>
    Private mvarPeriodos() As Double
    ''' <summary>
    ''' Holds the amplification for each period in mvarPeriodos at the same index; values must be
    ''' positive for the logarithms in Interpola.
    ''' </summary>
    Private mvarAmpli() As Double

    Public ReadOnly Property NumPeriodos As Integer
        Get
            If mvarPeriodos Is Nothing Then
                Return 0
            Else
                Return UBound(mvarPeriodos)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Cierra el archivo
    ''' </summary> 
    Public Sub Close() Implements IMallaEfectosSitio.Close
        mvarTs.Clear()
        ' Bounds of -1 leave empty arrays, so NumPeriodos then returns -1 rather than 0.
        ReDim mvarPeriodos(-1)
        ReDim mvarAmpli(-1)
        mvarArchivoBase = ""

    End Sub

    ''' <summary>
    ''' Obtiene la FT en un punto interpolando en periodos la FT promedio
    ''' </summary>
    Public Function GetSiteEffectsFromGrid(ByVal punto As PointType, ByVal PeriodosDeseados() As Double) As IREfectosSitio Implements IMallaEfectosSitio.GetSiteEffectsFromGrid
        ' An upper bound of 1 makes a single acceleration level, so the result is the same at any
        ' acceleration.
        Dim Acel(1) As Double
        Acel(0) = 0
        Acel(1) = 10000
        Dim valor As Double
        Dim ES As FTSitioSismo = New FTSitioSismo(1, Acel, PeriodosDeseados)
        If Not mvarTs.InsideGrid(punto) Then
            ES.HazUnitaria()
            ES.TipoDeSuelo = 1
        Else
            ES.PeriodoDeSitio = PeriodoDeSitio(punto)
            ES.TipoDeSuelo = 1
            ' Periods are taken from index 1, matching the one-based storage in FTSitioSismo.
            For jp As Integer = 1 To UBound(PeriodosDeseados)
                valor = Me.Interpola(PeriodosDeseados(jp))
                ES.SetFTValue(1, 1, jp, valor)
            Next
        End If
        Return ES
    End Function

    ''' <summary>
    ''' Periods outside the table are clamped to the end amplifications; inside, the line between
    ''' neighbouring points in log10 of period and amplification is evaluated, so periods must be
    ''' ascending and positive. E.g. points (0.1, 1) and (1.0, 10) give a slope of 1, and T = 0.5
    ''' yields 10^0.699, about 5.
    ''' </summary>
    Private Function Interpola(ByVal T As Double) As Double
        If T <= mvarPeriodos(1) Then
            Return mvarAmpli(1)
        ElseIf T >= mvarPeriodos(NumPeriodos) Then
            Return mvarAmpli(NumPeriodos)
        Else
            For jp As Integer = 2 To NumPeriodos
                If T <= mvarPeriodos(jp) Then
                    Dim lT As Double = Math.Log10(T)
                    Dim lT1 As Double = Math.Log10(mvarPeriodos(jp - 1))
                    Dim lT2 As Double = Math.Log10(mvarPeriodos(jp))
                    Dim lA1 As Double = Math.Log10(mvarAmpli(jp - 1))
                    Dim lA2 As Double = Math.Log10(mvarAmpli(jp))
                    Dim Pend As Double = (lA2 - lA1) / (lT2 - lT1)
                    Return 10 ^ (lA1 + Pend * (lT - lT1))
                End If
            Next
            Throw New Exception("Error interpolando FT simple")
        End If

    End Function

    ''' <summary>
    ''' My grid
    ''' </summary>
    ''' <remarks>
    ''' My grid
    ''' </remarks>
    Public ReadOnly Property MyGridHeader As GridHeader Implements IMallaEfectosSitio.MyGridHeader
        Get
            Return mvarTs.MyGridHeader
        End Get
    End Property

    ''' <summary> Abre el archivo de efectos de sitio en modo Read
    ''' </summary> 
    ''' <returns>Lista de mensajes de error</returns> 
    Public Function OpenRead(ByVal archivoBase As String) As ArrayList Implements IMallaEfectosSitio.OpenRead
        Dim errMsg As New ArrayList
        If Not File.Exists(archivoBase & ".grd") Then errMsg.Add("No existe el archivo " & archivoBase & ".grd")
        If Not File.Exists(archivoBase & ".ft") Then errMsg.Add("No existe el archivo " & archivoBase & ".ft")
        If errMsg.Count > 0 Then Return errMsg

        ' Malla local
        mvarTs.ReadGRNFromFile(archivoBase & ".grd")
        mvarArchivoBase = archivoBase
        ' The file number is released in Finally on every path, including the Return inside Try.
        Dim iFile As Integer = FreeFile()
        Try
            FileOpen(iFile, archivoBase & ".ft", OpenMode.Input)
            Dim NT As Integer = 0
            ' The file lists the point count first, then for each point a period followed by its
            ' amplification.
            Input(iFile, NT)
            ReDim mvarPeriodos(NT)
            ReDim mvarAmpli(NT)
            For i As Integer = 1 To NT
                Input(iFile, mvarPeriodos(i))
                Input(iFile, mvarAmpli(i))
            Next
            Return errMsg
        Catch ex As Exception
            errMsg.Add(ex.Message)
            Return errMsg
        Finally
            FileClose(iFile)

        End Try

    End Function

    ''' <summary>
    ''' Returns 0.5 for every position.
    ''' </summary>
    Public ReadOnly Property PeriodoDeSitio(ByVal posicion As PointType) As Double
        Get
            Return 0.5
        End Get
    End Property
End Class
