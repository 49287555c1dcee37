#Region " Imports "

Imports WELTEZO.RandomFunctions
Imports System.IO

#End Region

''' Represents a Vulnerability Function
Public Class FuncionDeVulnerabilidad

#Region " Attributes "

    ''' Median of the damage for each intensity.
    Public MDR() As Double

    ''' Standard Deviation of the damage for each intensity.
    Public StdDev() As Double

    ''' Array of intensity of points.
    Public Intensity() As Double

#End Region

#Region " Methods "

    ''' Clears the function
    Public Sub Clear()
        ' Leaves zero points: element 0 is never used as a point, so NumPuntos returns 0 and
        ' Xmin, Xmax and GetVul index past the end until the function is filled again.
        ReDim Intensity(0)
        ReDim MDR(0)
        ReDim StdDev(0)
    End Sub

    ''' Copies from another function
    Public Sub IgualaCon(newFV As FuncionDeVulnerabilidad)

        ' The arrays are one-based, with element 0 unused. The count comes from the source's
        ' Intensity bound only, so MDR and StdDev of newFV must be at least that long.
        Dim num As Integer = newFV.NumPuntos
        ' Fresh arrays are allocated and only the values are copied, so later edits to newFV
        ' do not reach this function.
        ReDim Intensity(num)
        ReDim MDR(num)
        ReDim StdDev(num)

        For i As Integer = 1 To num
            Intensity(i) = newFV.Intensity(i)
            MDR(i) = newFV.MDR(i)
            StdDev(i) = newFV.StdDev(i)
        Next

    End Sub

    ''' Reads data from an open stream
    Public Sub Lee(sr As StreamReader)

        ' Read comment line
        sr.ReadLine()

        ' Read number of points
        Dim vNumPuntos As Integer = CInt(sr.ReadLine())
        ReDim Intensity(vNumPuntos)
        ReDim MDR(vNumPuntos)
        ReDim StdDev(vNumPuntos)

        ' Read points
        Dim delimiter As Char() = {" "c, ","c, vbTab}
        For i As Integer = 1 To vNumPuntos
            Dim words() As String
            ' Space, comma and tab all separate fields, and runs of them collapse. Only the
            ' first three fields are read. A line with fewer than three fields throws, so a
            ' decimal comma cannot be used.
            words = sr.ReadLine.Split(delimiter, StringSplitOptions.RemoveEmptyEntries)
            ' The files write "." as the decimal separator, whatever the culture.
            Intensity(i) = Double.Parse(words(0), Globalization.CultureInfo.InvariantCulture)
            MDR(i) = Double.Parse(words(1), Globalization.CultureInfo.InvariantCulture)
            StdDev(i) = Double.Parse(words(2), Globalization.CultureInfo.InvariantCulture)
        Next

    End Sub

    ''' Reads data from an open text file
    ''' <param name="ifile">Stream of the text file</param>
    ''' <remarks>For compatibility with Visual Basic NET</remarks>
    Friend Sub Lee(ifile As Integer)

        ' Read comment line
        LineInput(ifile)

        ' Read number of points
        Dim vNumPuntos As Integer
        ' Input reads comma- or whitespace-delimited fields from a file number opened with
        ' FileOpen. Point lines need no fixed layout.
        Input(ifile, vNumPuntos)
        ReDim Intensity(vNumPuntos)
        ReDim MDR(vNumPuntos)
        ReDim StdDev(vNumPuntos)

        ' Read points
        For i As Integer = 1 To vNumPuntos
            Input(ifile, Intensity(i))
            Input(ifile, MDR(i))
            Input(ifile, StdDev(i))
        Next i

    End Sub

    ''' Reads data from an binary file
    ''' <param name="fs">Stream of the binary file</param>
    ''' <remarks>Optimized version</remarks>
    Friend Sub LeeBinaria(ByVal fs As FileStream)

        ' The reader is not disposed here, because disposing a BinaryReader closes fs as well.
        ' That would stop the caller reading whatever follows.
        Dim br As BinaryReader = New BinaryReader(fs)

        ' Read number of points
        Dim vNumPuntos As Integer = br.ReadInt32
        ' Layout: one Int32 count, then per point three Doubles in the order intensity, MDR,
        ' standard deviation.
        ReDim Intensity(vNumPuntos)
        ReDim MDR(vNumPuntos)
        ReDim StdDev(vNumPuntos)

        ' Read points
        For i As Integer = 1 To vNumPuntos
            Intensity(i) = br.ReadDouble
            MDR(i) = br.ReadDouble
            StdDev(i) = br.ReadDouble
        Next i
    End Sub

#Region " Constructors "

    ''' Default Constructor
    Public Sub New()
        ReDim Intensity(0)
        ReDim MDR(0)
        ReDim StdDev(0)
    End Sub

    ''' Constructor with a given size
    Public Sub New(ByVal numPuntos As Integer)
        ' Points 1 to numPuntos start at zero.
        ReDim Intensity(numPuntos)
        ReDim MDR(numPuntos)
        ReDim StdDev(numPuntos)
    End Sub

#End Region

#End Region

#Region " Properties "

    ''' Number of points
    Public ReadOnly Property NumPuntos() As Integer
        Get
            ' Only Intensity's bound is used, because the arrays are public and could be
            ' replaced with different lengths.
            If Intensity Is Nothing Then Return 0 Else Return UBound(Intensity)
        End Get
    End Property

    ''' Minimum Intensity
    <System.ComponentModel.DefaultValue(0)>
    Public ReadOnly Property Xmin() As Double
        Get
            ' DefaultValue only informs designers. The getter throws when there are no points.
            Return Intensity(1)
        End Get
    End Property

    ''' Maximum Intensity.
    Public ReadOnly Property Xmax() As Double
        Get
            Return Intensity(NumPuntos)
        End Get
    End Property

#End Region

    ''' Fills the function with values
    ''' <param name="newNumPuntos">Number of points</param>
    ''' <param name="newX">Array of intensities</param>
    ''' <param name="newE">Array of MDRs</param>
    ''' <param name="newS">Array of Standard Deviations</param>
    Public Sub Llena(ByVal newNumPuntos As Integer,
                     ByVal newX() As Double,
                     ByVal newE() As Double,
                     ByVal newS() As Double)

        ' The source arrays are read from index 1 and need an upper bound of at least
        ' newNumPuntos. Their element 0 is ignored.
        ReDim Intensity(newNumPuntos)
        ReDim MDR(newNumPuntos)
        ReDim StdDev(newNumPuntos)
        For i As Integer = 1 To newNumPuntos
            Intensity(i) = newX(i)
            MDR(i) = newE(i)
            StdDev(i) = newS(i)
        Next

    End Sub

#Region " GetVul "

    ''' Evaluates the Vulnerability function for a given intensity
    Public Function GetVul(Intensidad As Double) As WELTEZO.RandomFunctions.VariableAleatoria

        ' Number of points
        Dim nPuntos As Integer = Me.NumPuntos
        Dim inter As Double ' Interpolated value
        Dim par As Double

        ' Return value
        Dim val As RandomFunctions.VariableAleatoria

        ' Below Xmin
        If Intensidad < Intensity(1) Then

            val.Central = MDR(1)
            val.Dispersion = StdDev(1)

            ' At or above Xmax
        ElseIf Intensidad >= Intensity(nPuntos) Then

            val.Central = MDR(nPuntos)
            val.Dispersion = StdDev(nPuntos)

        Else
            ' Interpolation
            For i As Integer = 2 To nPuntos
                ' The first point above the intensity brackets it with i - 1, so Intensity(i -
                ' 1) <= Intensidad < Intensity(i) and the divisor is positive when intensities
                ' ascend.
                If Intensidad < Intensity(i) Then

                    ' Example: points at intensity 0.1 and 0.3 with MDR 0 and 0.4; intensity
                    ' 0.2 gives par 0.5 and MDR 0.2.
                    par = (Intensidad - Intensity(i - 1)) / (Intensity(i) - Intensity(i - 1))

                    inter = MDR(i - 1) + (MDR(i) - MDR(i - 1)) * par
                    val.Central = inter

                    ' The spread uses the same linear weight as the mean.
                    inter = StdDev(i - 1) + (StdDev(i) - StdDev(i - 1)) * par
                    val.Dispersion = inter

                    Exit For

                End If
            Next i

        End If

        ' Every result is tagged Beta, whichever branch set the values.
        val.Tipo = TipoDistribucion.Beta

        Return val

    End Function

#End Region

End Class
