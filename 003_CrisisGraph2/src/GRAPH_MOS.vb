Namespace Global.Crisis.Graph

    ''' <summary>
    ''' The drawing surface 002 takes as Crisis.Graph.Graficas.GRAPH_MOS is GraficaWELTEZO under the
    ''' names 002 calls, with the PictureBox first. Drawing goes to BM; Muestra puts it on the box.
    ''' </summary>
    Public Module Graficas

        <Serializable()>
        Public Class GRAPH_MOS
            Inherits Crisis.Graph2.GraficaWELTEZO

            ''' <summary>
            ''' The PictureBox is not drawn on here. The polygon goes to the bitmap and appears on
            ''' the box only when Muestra is called.
            ''' </summary>
            Public Sub PolyArreglo(ByVal P As System.Windows.Forms.PictureBox, ByVal x As Double(), ByVal y As Double(), ByVal N As Integer,
                                   ByVal ColorFrontera As System.Drawing.Color, ByVal ColorRelleno As System.Drawing.Color,
                                   ByVal Ancho As Integer, ByVal Hatch As Boolean, ByVal Relleno As Boolean)
                ' CShort throws OverflowException for a width outside the Int16 range.
                DibujaPoligonoArray(x, y, N, ColorFrontera, ColorRelleno, CShort(Ancho), Hatch, Relleno)
            End Sub

            ''' <summary>
            ''' As with PolyArreglo, the polyline stays on the bitmap until Muestra.
            ''' </summary>
            Public Sub PolyLineaMOS(ByVal P As System.Windows.Forms.PictureBox, ByVal x As Double(), ByVal y As Double(), ByVal N As Integer,
                                    ByVal ColorLinea As System.Drawing.Color, ByVal Ancho As Integer)
                DibujaPolilinea(x, y, N, ColorLinea, CShort(Ancho))
            End Sub

            ''' <summary>
            ''' Tam goes to DibujaCirculo unchanged, and the box argument is not used for drawing.
            ''' </summary>
            Public Sub CirculoMOS(ByVal P As System.Windows.Forms.PictureBox, ByVal x As Double, ByVal y As Double,
                                  ByVal CC As System.Drawing.Color, ByVal Tam As Integer)
                DibujaCirculo(x, y, CC, Tam)
            End Sub

            ''' <summary>
            ''' Call this after the drawing calls. It hands everything drawn so far on the bitmap to
            ''' P.
            ''' </summary>
            Public Sub Muestra(ByVal P As System.Windows.Forms.PictureBox)
                DibujaAPictureBox(P)
            End Sub

        End Class

    End Module

End Namespace
