Imports System.Runtime.CompilerServices
Imports System.Xml.Serialization

''' <summary>
'''  Allows to define pseudocolor and grayscale color gradients
''' </summary>
<CLSCompliant(True)>
Public Class ColorStructure

   ''' <summary>
   ''' Colours and relative levels are parallel arrays of equal length. GetColor expects the levels
   ''' to ascend from 0 to 1.
   ''' </summary>
   Private mvarMatrizColores() As Color
   Private mvarZrel() As Double
   Private mvarOpacidad As Byte = 255
   Private Shared DefColor As Color = Color.Black

   ''' <summary>
   ''' Needed by XmlSerializer.
   ''' </summary>
   Public Sub New()
      'public constructor for serialization
   End Sub

   Public Sub New(newMat() As Color, newZrel() As Double)
      '-----> Purpose: Constructor of the Object
      '-----> Inputs:
      '          newMat() = matriz con los colores a utilizar
      '          newZrel() = vectro con las cotas relativas
      mvarMatrizColores = newMat
      ' The arrays are kept by reference, so the caller's arrays share later changes, including
      ' the Opacidad alpha rewrite.
      mvarZrel = newZrel
   End Sub

   Public Property NumColores As Int32
      Get
         ' Counts levels, not colours.
         If mvarZrel Is Nothing Then Return 0
         Return mvarZrel.Count
      End Get
      Set(ByVal value As Int32)
         If value > 0 Then
            ' ReDim Preserve keeps existing entries, and added ones are default colours at level
            ' 0. Zero or less empties both arrays.
            ReDim Preserve mvarMatrizColores(value - 1), mvarZrel(value - 1)
         Else
            mvarMatrizColores = New Color() {}
            mvarZrel = New Double() {}
         End If
      End Set
   End Property

   Public Property Opacidad As Byte
      Get
         Return mvarOpacidad
      End Get
      Set(ByVal value As Byte)
         ' Rewrites every stored colour's alpha so it matches the alpha used for interpolated
         ' colours.
         mvarOpacidad = value
         For i As Integer = 0 To NumColores - 1
            mvarMatrizColores(i) = Color.FromArgb(value, mvarMatrizColores(i))
         Next
      End Set
   End Property

   Public Property Niveles As Double()
      Get
         Return mvarZrel
      End Get
      Set(ByVal value As Double())
         ' Resizes the colour array to match, so both stay the same length whichever property is
         ' set first.
         mvarZrel = value
         Dim nColores As Integer = value.Count
         ReDim Preserve mvarMatrizColores(nColores - 1)
      End Set
   End Property
   ''' <summary>
   ''' Colours are serialized only through ColorCode, as ARGB integers.
   ''' </summary>
   <XmlIgnore()>
   Public Property Colores As Color()
      Get
         Return mvarMatrizColores
      End Get
      Set(ByVal value As Color())
         mvarMatrizColores = value
         Dim nColores As Integer = value.Count
         ReDim Preserve mvarZrel(nColores - 1)
         Dim n As Integer = Me.NumColores
      End Set
   End Property
   Public Property ColorCode As Int32()
      Get
         Dim res(mvarMatrizColores.Length - 1) As Int32
         For i As Integer = 0 To mvarMatrizColores.Length - 1
            res(i) = mvarMatrizColores(i).ToArgb
         Next
         Return res
      End Get
      Set(ByVal value As Int32())
         Dim nColores As Integer = value.Length
         ' Alpha comes from each ARGB value; mvarOpacidad is left unchanged.
         ReDim Preserve mvarMatrizColores(nColores - 1), mvarZrel(nColores - 1)

         For i As Integer = 0 To nColores - 1
            mvarMatrizColores(i) = Color.FromArgb(value(i))
         Next
      End Set
   End Property
   ''' <summary>
   ''' To obtain the gradient Color given a value
   ''' </summary>
   Public Function GetColor(ByVal z As Double, ByVal Zmax As Double, ByVal Zmin As Double) As Color
      '-----> Purpose: Function that computes the color for a given state variable
      '-----> INPUT
      '-----> z = state variable to compute the respective color
      '-----> Zmax = Maximum value of the state variable in the Win respective Color is Given
      '-----> Zmin = Minimum value of the state variable in the Win respective Color is Given

      Dim Nodo2 As Integer, i As Integer
      Dim Zrel As Double, ValorZrel As Double, pendienteR As Double, pendienteV As Double, pendienteA As Double
      Dim red As Byte, Green As Byte, Blue As Byte

      Nodo2 = Me.NumColores - 1

      If Me.NumColores = 0 Then Return DefColor
      If Me.NumColores = 1 Then Return mvarMatrizColores(0)
      ' Equal limits would divide by zero, so the first colour is used.
      If Zmax = Zmin Then Return mvarMatrizColores(0)
      '-----> caed nivel 2 (no puede ser nodo 1 porque el primero es cero)
      ValorZrel = (z - Zmin) / (Zmax - Zmin)
      ' Values at or beyond the limits take the end colours.
      If ValorZrel <= 0 Then Return mvarMatrizColores(0)
      If ValorZrel >= 1 Then Return mvarMatrizColores(NumColores - 1)
      ' The scan stops at the first level at or above the relative value, so levels i-1 and i
      ' bracket it. With the first level at 0, a repeated level is never chosen as i, so the
      ' slopes below never divide by zero.
      For i = 1 To Nodo2
         Zrel = mvarZrel(i)
         If ValorZrel <= Zrel Then Exit For
      Next

      '-----> a esta altura i - 1 representa el nodo anterior e i el siguiente
      pendienteR = (CDbl(mvarMatrizColores(i).R) - CDbl(mvarMatrizColores(i - 1).R)) / (mvarZrel(i) - mvarZrel(i - 1))
      pendienteV = (CDbl(mvarMatrizColores(i).G) - CDbl(mvarMatrizColores(i - 1).G)) / (mvarZrel(i) - mvarZrel(i - 1))
      pendienteA = (CDbl(mvarMatrizColores(i).B) - CDbl(mvarMatrizColores(i - 1).B)) / (mvarZrel(i) - mvarZrel(i - 1))

      ' With DefaultStructure, relative 0.2 lies halfway between 0.1 (0,200,200) and 0.3
      ' (0,128,64), giving (0,164,132). Results stay within 0..255 because they lie between two
      ' byte values.
      red = mvarMatrizColores(i - 1).R() + pendienteR * (ValorZrel - mvarZrel(i - 1))
      Green = mvarMatrizColores(i - 1).G() + pendienteV * (ValorZrel - mvarZrel(i - 1))
      Blue = mvarMatrizColores(i - 1).B() + pendienteA * (ValorZrel - mvarZrel(i - 1))

      ' Interpolated colours take alpha from mvarOpacidad, while the early returns give a stored
      ' colour with its own alpha.
      Return Color.FromArgb(mvarOpacidad, red, Green, Blue)
   End Function
   ''' <summary>
   ''' Creates the default ColorStructure with six 
   ''' levels of intensity from 0 to 1
   ''' </summary>
   ''' <param name="Opacity">Opacity</param>
   Public Shared Function DefaultStructure(ByVal Optional Opacity As Byte = 255) As ColorStructure
      Dim Zrel(5) As Double
      Zrel(0) = 0
      Zrel(1) = 0.1
      Zrel(2) = 0.3
      Zrel(3) = 0.6
      Zrel(4) = 0.8
      Zrel(5) = 1
      Dim ColorArray(5) As Color
      ColorArray(0) = Color.FromArgb(Opacity, 255, 255, 255) 'blanco
      ColorArray(1) = Color.FromArgb(Opacity, 0, 200, 200)  'Azul
      ColorArray(2) = Color.FromArgb(Opacity, 0, 128, 64)  'verde fosco
      ColorArray(3) = Color.FromArgb(Opacity, 255, 255, 0)  'Amarillo
      ColorArray(4) = Color.FromArgb(Opacity, 255, 128, 0)  'Naranja
      ColorArray(5) = Color.FromArgb(Opacity, 255, 0, 0)  'rojo
      ' Sets the field directly, not through Opacidad, because the colours already carry that
      ' alpha.
      Return New ColorStructure(ColorArray, Zrel) With {.mvarOpacidad = Opacity}
   End Function
   ''' <summary>
   ''' Creates a black to white ColorStructure 
   ''' with its levels of intensity 0 and 1
   ''' </summary>
   ''' <param name="Opacity">Opacity</param>
   Public Shared Function CapraTopoStructure(ByVal Optional Opacity As Byte = 128) As ColorStructure
      Dim Zrel(1) As Double
      Zrel(0) = 0
      Zrel(1) = 1
      Dim ColorArray(1) As Color
      ColorArray(0) = Color.FromArgb(Opacity, 0, 0, 0)
      ColorArray(1) = Color.FromArgb(Opacity, 255, 255, 255)
      Return New ColorStructure(ColorArray, Zrel) With {.mvarOpacidad = Opacity}
   End Function
   ''' <summary>
   ''' Creates a red, white and blue ColorStructure 
   ''' with its levels of intensity 0, 0.5 and 1
   ''' </summary>
   ''' <param name="Opacity">Opacity</param>
   Public Shared Function RedBlueStructure(ByVal Opacity As Byte) As ColorStructure
      Dim Zrel(2) As Double
      Zrel(0) = 0
      Zrel(1) = 0.5
      Zrel(2) = 1
      Dim ColorArray(2) As Color
      ColorArray(0) = Color.FromArgb(Opacity, 255, 0, 0)
      ColorArray(1) = Color.FromArgb(Opacity, 255, 255, 255)
      ColorArray(2) = Color.FromArgb(Opacity, 0, 0, 255)
      Return New ColorStructure(ColorArray, Zrel) With {.mvarOpacidad = Opacity}
   End Function
   ''' <summary>
   ''' Default Colors for microzoning legends
   ''' </summary>
   ''' <param name="opacity">Opacity</param>
   Public Shared Function MicrozoningStructure(Optional opacity As Byte = 255) As ColorStructure
      Dim Zrel(1) As Double
      Zrel(0) = 0
      Zrel(1) = 1
      Dim colors(1) As Color
      ' Only the RGB of the named colours is used, and alpha comes from opacity.
      colors(0) = Color.FromArgb(opacity, Color.Yellow.R, Color.Yellow.G, Color.Yellow.B)
      colors(1) = Color.FromArgb(opacity, Color.Red.R, Color.Red.G, Color.Red.B)
      Return New ColorStructure(colors, Zrel) With {.mvarOpacidad = opacity}
   End Function
   ''' <summary>
   ''' Creates A linear interpolated structure from 
   ''' one Color to another
   ''' </summary>
   ''' <param name="ColorLow">Color for the minimum value</param>
   ''' <param name="ColorHigh">Color for the maximum value</param>
   ''' <param name="Opacity">Opacity</param>
   Public Shared Function FromColor1ToColor2(ColorLow As Color, ColorHigh As Color, ByVal Optional Opacity As Byte = 255) As ColorStructure
      Dim Zrel() As Double = {0, 1}
      Dim ColorArray() As Color = {ColorLow, ColorHigh}
      ' ColorLow and ColorHigh keep their own alpha at the ends of the range. Opacity applies only
      ' to interpolated colours.
      Return New ColorStructure(ColorArray, Zrel) With {.mvarOpacidad = Opacity}
   End Function
End Class
