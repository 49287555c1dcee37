Imports System.IO
Imports System.Drawing
Imports System.Data.OleDb
Imports WELTEZO
Imports WELTEZO.FileTypes
Imports System.Runtime.InteropServices
Imports WELTEZO.Capra

Partial Public Class SAIGView
    Inherits System.Windows.Forms.UserControl

#Region "Escritura Lectura objetos gráficos"

#Region "Atributos"

    'Valores extremos que pueden tomar las coordendas

    'Pila de cambios
    'PosUnd--> Posicion actual en la Pilla

    'Pila de cambios

    'Se usa para cencelar solo el undo, para mover la imagen

#End Region

#Region "Valores Escritura/Lectura Archivo SAIG"

    'Punto origen del cual parte todo

#End Region

#Region "Utilidades para Manejo de Archivos"

    ''' <summary>
    ''' Guardar el estado de la ventana SAIGView
    ''' </summary>
    Public Sub Save(NomFile As String, OrgLect As Integer)
        Dim IAr As Integer
        Dim TotObj As Integer
        Dim PIni As Long
        Dim PFin As Long

        IAr = FreeFile()

        Archivo = NomFile
        ' Kept so PosArchivos can reopen the same file.
        OrigenLectura = OrgLect

        FileOpen(IAr, NomFile, OpenMode.Binary, OpenAccess.Write)
        Seek(IAr, OrgLect)

        FilePut(IAr, OrigX)
        FilePut(IAr, OrigY)

        FilePut(IAr, MaxX)
        FilePut(IAr, MaxY)

        TotObj = Capas.Count
        FilePut(IAr, TotObj)
        ' The count is written even when it is -1, so Open always reads the same fields in the
        ' same order.
        If TotObj >= 0 Then
            Capas.Save(IAr)
        End If

        TotObj = Grillas.Count
        FilePut(IAr, TotObj)
        If TotObj >= 0 Then
            Grillas.Save(IAr)
        End If

        FilePut(IAr, Esc)

        FilePut(IAr, ZMax)
        FilePut(IAr, ZMin)

        FilePut(IAr, TablaAuto)
        FilePut(IAr, TipEsc)

        ' Everything from here to the index must be read back by Open in exactly this order.
        CapObjs.Save(IAr)

        GuardaSTR(IAr, "GOOGLEMAP")
        FilePut(IAr, GoogleMap.MapType)
        FilePut(IAr, GoogleMap.Enabled)
        FilePut(IAr, GoogleMap.Interval)
        GuardaSTR(IAr, GoogleMap.Tag)


        'Aqui se agrega un indice de archivos que se abre al final..
        GuardaSTR(IAr, "INDEX-SAIG")
        ' Count is the highest index, so Count + 1 pairs are written. An empty collection (Count
        ' -1) writes none.
        For I1 As Integer = 0 To Grillas.Count
            With Grillas(I1)
                PIni = .PosIniArc
                PFin = .PosFinArc
            End With
            FilePut(IAr, PIni)
            FilePut(IAr, PFin)
        Next
        For I1 As Integer = 0 To Capas.Count
            With Capas(I1)
                PIni = .PosIniArc
                PFin = .PosFinArc
            End With
            FilePut(IAr, PIni)
            FilePut(IAr, PFin)
        Next
        FilePut(IAr, Grillas.Count)
        FilePut(IAr, Capas.Count)

        GuardaSTR(IAr, "INDEX-SAIG")

        'Cerrar Archivo
        FileClose(IAr)

        'Una vez que se guarde entonces no hay cambios registrados
        CamCONF = False
        RaiseEvent MensajeProceso("")
    End Sub

    ''' <summary>
    ''' Lee los items anteriormente guardados en el archivo SAIG
    ''' La primera lectura es el archivo La segunda es de objetos gráficos, 
    ''' Los datos usados para el funcionamiento de la velentana pueden referene a elementos de la pantalla o elementos globales del sistema
    ''' </summary>
    ''' <param name="NomFile">Nombre del archivo a leer o abrir</param>
    ''' <param name="OrgLect">Punto de partida para leer los elementos</param>
    Public Function Open(NomFile As String, OrgLect As Integer, Version As Single) As Boolean
        Dim IAr As Integer
        Dim TotObj As Integer
        Dim Texto As String
        Dim Lector As System.Data.DataTable
        Dim I As Integer

        Dim PIni As Long
        Dim PFin As Long

        Lector = New System.Data.DataTable

        IAr = FreeFile()

        Try

            'Para poder dibujar
            RedCoord()
            ' Drawing stays off while the file is read and is turned back on only after a
            ' successful load.
            HabilitarRedibujado = False

            Archivo = NomFile
            OrigenLectura = OrgLect
            VersionFile = Version

            ' Opened with OpenShare.Shared so PosArchivos can open the same file a second time
            ' while this handle is still reading.
            FileOpen(IAr, NomFile, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
            Seek(IAr, OrgLect)

            FileGet(IAr, OrigX)
            FileGet(IAr, OrigY)
            FileGet(IAr, MaxX)
            FileGet(IAr, MaxY)

            FileGet(IAr, TotObj)
            ' A count larger than the bytes left cannot be real. Rejecting it here stops
            ' Dimensionar from sizing a collection from corrupt data.
            If TotObj > BytesRestantes(IAr) Then Throw New InvalidDataException()
            If TotObj >= 0 Then
                Capas.Dimensionar(TotObj)

                If Not Capas.Open(IAr) Then
                    FileClose(IAr)
                    DistArbol() 'Organiza los elementos en el arbol visual
                    Return False
                End If

                ' TotObj is the highest index, so this fetches the index pair of the last layer.
                ' When the index exists, reading resumes 8 bytes after that recorded end.
                ' Otherwise it carries on from where Capas.Open stopped.
                If PosArchivos(TipoDato.Layer, TotObj, PIni, PFin) Then Seek(IAr, PFin + 8)
            End If

            FileGet(IAr, TotObj)
            If TotObj > BytesRestantes(IAr) Then Throw New InvalidDataException()
            If TotObj >= 0 Then
                Grillas.Dimensionar(TotObj)

                If Not Grillas.Open(IAr) Then
                    FileClose(IAr)
                    DistArbol() 'Organiza los elementos en el arbol visual
                    Return False
                End If

                ' As with layers, the last grid's index entry, when present, decides where reading
                ' resumes.
                If PosArchivos(TipoDato.Grid, TotObj, PIni, PFin) Then Seek(IAr, PFin + 8)
            End If

            FileGet(IAr, Esc)

            FileGet(IAr, ZMax)
            FileGet(IAr, ZMin)

            FileGet(IAr, TablaAuto)
            FileGet(IAr, TotObj)
            ' TipEsc is read through the Integer TotObj, matching the value Save writes for it.
            TipEsc = TotObj

            CapObjs.Open(IAr)

            'Asignar el número unico de identificacion de Coleccion
            For I1 As Integer = 0 To Capas.Count
                CType(Capas(I1), Capa).VarCapaId = I1
            Next
            'Asignar el número unico de identificacion de Coleccion
            For I1 As Integer = 0 To Grillas.Count
                CType(Grillas(I1), Grilla).VarGrillaId = I1
            Next

            If Not EOF(IAr) Then
                ' The map-service block is optional. The position is kept so that, when the index
                ' marker comes next instead, the file pointer is put back and the GoogleMap
                ' settings keep their current values.
                I = Seek(IAr)
                Texto = LeerSTR(IAr)
                If Texto = "INDEX-SAIG" Then
                    Seek(IAr, I)
                ElseIf Texto = "GOOGLEMAP" Then
                    FileGet(IAr, I)
                    GoogleMap.MapType = I

                    FileGet(IAr, GoogleMap.Enabled)

                    FileGet(IAr, GoogleMap.Interval)

                    Texto = LeerSTR(IAr)
                    GoogleMap.Tag = Texto
                End If
            End If

            FileClose(IAr)

            'Una vez cerrado el archivo habilita todo para que se pueda dibujar
            'Define que si se puede redibujar y actualizar
            HabilitarRedibujado = True
            CamCONF = False

            'Tablas
            VentVal = False

            DistArbol()

            ' The undo stack starts empty after a load, and -1 marks no position.
            ReDim Undos(-1)
            PosUnd = -1


            RaiseEvent MensajeProceso("")
            Return True

        Catch ex As Exception
            If Not IAr = 0 Then FileClose(IAr)

            '----------------------------------
            'Evita el crash cuando hay error con la carga de algunos elementos
            For I1 As Integer = 0 To Capas.Count
                If IsNothing(Capas(I1)) Then
                    Capas.Dimensionar(I1 - 1, True)
                    Exit For
                End If
            Next
            For I1 As Integer = 0 To Grillas.Count
                If IsNothing(Grillas(I1)) Then
                    Grillas.Dimensionar(I1 - 1, True)
                    Exit For
                End If
            Next

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Obtiene las direcciones de inicio y fin de la lectura de un elemnto en el archivo SAIG
    ''' </summary>
    Protected Shared Function PosArchivos(TipObj As TipoDato, Indice As Integer, ByRef IniFil As Long, ByRef FinFil As Long) As Boolean
        Dim NumGri As Integer
        Dim NumCap As Integer
        Dim IAr As Integer
        Dim Tamaño As Long
        Dim TexInd As String
        Dim Pos As Integer

        'Validar si el archivo existe
        If Not My.Computer.FileSystem.FileExists(Archivo) Then Return False

        IAr = FreeFile()
        Tamaño = FileLen(Archivo)

        FileOpen(IAr, Archivo, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
        'Leer el encabezado de indice de archivos
        Seek(IAr, (Tamaño - ("INDEX-SAIG").Length - 4 + 1))
        TexInd = LeerSTR(IAr)

        If Not TexInd = "INDEX-SAIG" Then
            FileClose(IAr)
            Return False
        End If

        'Obtener el total de Capas y Grillas usadas
        Seek(IAr, (Tamaño - ("INDEX-SAIG").Length - 4 + 1 - 8))
        FileGet(IAr, NumGri)
        FileGet(IAr, NumCap)

        If TipObj = TipoDato.Layer Then
            If Indice > NumCap Then Return False
            ' Index pairs are 16 bytes (two Long values), and the layer pairs sit directly before
            ' the two counts. Example: a file length of 1000 puts the trailing marker at 987 and
            ' the counts at 979; with NumCap 2, the pair for layer 0 is at 979 - 16*3 = 931.
            Pos = (Tamaño - ("INDEX-SAIG").Length - 4 + 1 - 8) - 16 * (NumCap + 1 - Indice)
        ElseIf TipObj = TipoDato.Grid Then
            If Indice > NumGri Then Return False
            ' Grid pairs come before all layer pairs, so both blocks are stepped back over.
            ' Example: NumCap 2, NumGri 1 and Indice 0 give 979 - 16*(3 + 2) = 899.
            Pos = (Tamaño - ("INDEX-SAIG").Length - 4 + 1 - 8) - 16 * ((NumCap + 1) + (NumGri + 1) - Indice)
        End If
        Seek(IAr, Pos)

        'Leer los Indices pedidos
        FileGet(IAr, IniFil)
        FileGet(IAr, FinFil)

        FileClose(IAr)
        Return True
    End Function

#End Region

#Region "Limpiar la instancia del SAIGView"
    Public Sub Close()
        'Eliminar todas las capas y grillas
        EnviarMensaje(My.Resources.ContRes.ContSAIGTxt6)
        Graficos.Clear(Me.BackColor)
        EnviarMensaje(My.Resources.ContRes.ContSAIGTxt7)

        ' Count is the highest index. Each item is disposed before the collection is cleared.
        For Ind As Integer = 0 To Capas.Count
            Capas(Ind).Dispose()
        Next
        Capas.Clear()

        For Ind As Integer = 0 To Grillas.Count
            Grillas(Ind).Dispose()
        Next
        Grillas.Clear()

        'Obliga a que se tenga que recalcular la base topologica
        PCal.X = -1
        PCal.Y = -1

        ' Any error clearing GrafCon is ignored so closing carries on.
        Try
            GrafCon.Clear(Me.BackColor)
        Catch ex As Exception

        End Try
        ImaResp = pbAreaGraf.Image

        ReDim DirBusqueda(-1)
        ' Prompting for missing files is turned back on for the next project.
        BuscarFiles = True
        BuscarLocal = False

        'Espacio para los undos
        ReDim Undos(-1)
        PosUnd = -1

        'Espacio para los cancelar Undos
        CancelarUndo = False
        RaiseEvent EventoUndo(False, False, True)

        'Elimina los archivos temporales de undos
        If My.Computer.FileSystem.FileExists(NombreDIR(Application.ExecutablePath) & "\Undos.tmp") Then
            My.Computer.FileSystem.DeleteFile(NombreDIR(Application.ExecutablePath) & "\Undos.tmp")
        End If

        'Deshabilita todos los comandos
        ComAct = Comandos.Ninguno
        pbAreaGraf.Cursor = CurVacio

        RedCoord()
    End Sub
#End Region

#Region "Lectura Escritura datos SAIG"
    ''' <summary>
    ''' Guarda una cadena de texto en el archivo
    ''' </summary>
    ''' <param name="Arc">Archivo donde se va Guardar la cadena</param>
    ''' <param name="Str">Cadena de Texto que se va a guardar</param>
    Protected Shared Sub GuardaSTR(Arc As Integer, Str As String)
        Dim TotCar As Integer

        If Str Is Nothing Then Str = ""

        ' Stored as an Integer length followed by the characters. LeerSTR reads them back in that
        ' order, and PosArchivos counts the trailing marker as 4 bytes plus its length.
        TotCar = Len(Str)
        FilePut(Arc, TotCar)
        FilePut(Arc, Str, , False)
    End Sub

    ''' <summary>
    ''' Lee la fuente de un archivo
    ''' </summary>
    ''' <param name="Arc">Archivo a leer</param>
    Protected Shared Function LeerFuente(Arc As Integer) As Font
        Dim Fue As String
        Dim Negri As New Integer

        Fue = LeerSTR(Arc)
        FileGet(Arc, Negri)

        If Negri = 1 Then
            Return Str2Font(Fue, True)
        Else
            Return Str2Font(Fue)
        End If
    End Function

    ''' <summary>
    ''' Guarda una fuente en el archivo
    ''' </summary>
    ''' <param name="Arc">Archivo donde se va a guardar la Fuente</param>
    ''' <param name="Fuente">Fuente que se va a Guardar</param>
    Protected Shared Sub GuardaFuente(Arc As Integer, Fuente As Font)
        Dim Negri As Integer

        GuardaSTR(Arc, Fuente.ToString)

        If Fuente.Bold Then
            Negri = 1
        Else
            Negri = 0
        End If

        ' Bold goes after the font text as an Integer 1 or 0, and LeerFuente reads it in the same
        ' order.
        FilePut(Arc, Negri)
    End Sub

    ''' <summary>
    ''' Lee una cadena en el archivo, la cuál toma el tamaño del TotCar
    ''' </summary>
    ''' <param name="Arc">Archivo a leer</param>
    Protected Shared Function LeerSTR(Arc As Integer) As String
        Dim TotCar As Integer
        Dim Str As String

        FileGet(Arc, TotCar)
        ' A negative length, or one longer than the bytes left, means corrupt data. It is rejected
        ' before Space allocates that many characters.
        If TotCar < 0 OrElse TotCar > BytesRestantes(Arc) Then Throw New InvalidDataException()
        Str = Space(TotCar)
        FileGet(Arc, Str, , False)
        If Str Is Nothing Then Str = ""

        Return Str
    End Function

    ''' <summary>
    ''' Sobrecarga de la funcion LeerSTR
    ''' </summary>
    ''' <param name="Arc">Archivo que va a Leer</param>
    ''' <param name="Valor">Valor retornado por la función</param>
    Protected Shared Sub LeerSTR(Arc As Integer, ByRef Valor As String)
        Dim TotCar As Integer

        FileGet(Arc, TotCar)
        ' Same length check as the function form of LeerSTR.
        If TotCar < 0 OrElse TotCar > BytesRestantes(Arc) Then Throw New InvalidDataException()
        Valor = Space(TotCar)
        FileGet(Arc, Valor, , False)
        If Valor Is Nothing Then Valor = ""
    End Sub

    ''' <summary>
    ''' Cantidad de bytes que quedan por leer desde la posición actual del archivo
    ''' </summary>
    ''' <param name="Arc">Archivo abierto</param>
    Private Shared Function BytesRestantes(Arc As Integer) As Long
        ' Seek is 1-based, hence the +1. Example: LOF 100 with Seek 1 leaves 100 bytes, and Seek
        ' 101 leaves 0.
        Return LOF(Arc) - Seek(Arc) + 1
    End Function
#End Region

#Region "Procedimientos de Mapas Alfanumericos"

    Protected Shared Sub CajaPOL(ByRef Puntos() As PointF, ByRef PMin As PointF, ByRef PMax As PointF)
        'Retoran la caja minima que contiene el poligono
        PMax.X = Single.NegativeInfinity
        PMax.Y = Single.NegativeInfinity
        PMin.X = Single.PositiveInfinity
        PMin.Y = Single.PositiveInfinity

        ' With no points, PMin stays at +Infinity and PMax at -Infinity. The infinite starting
        ' values let the first point set both.
        For I1 As Integer = 0 To Puntos.Length - 1
            With Puntos(I1)
                If PMax.X < .X Then PMax.X = .X
                If PMax.Y < .Y Then PMax.Y = .Y
                If PMin.X > .X Then PMin.X = .X
                If PMin.Y > .Y Then PMin.Y = .Y
            End With
        Next
    End Sub

    Protected Shared Function CentroPOL(ByRef Puntos() As PointF) As PointF
        'Retorna el centro geométrico del poligono
        Dim PMax As PointF
        Dim PMin As PointF

        CajaPOL(Puntos, PMin, PMax)

        ' This is the centre of the bounding box, not the area centroid. Example: (0,0), (4,0),
        ' (0,2) give (2,1). An empty array yields NaN.
        CentroPOL.X = (PMax.X + PMin.X) / 2
        CentroPOL.Y = (PMax.Y + PMin.Y) / 2
    End Function

    Protected Shared Sub MoverPOL(ByRef Puntos() As PointF, ByRef Origen As PointF, ByRef Destino As PointF)
        'Mover los nodos obteniendo la distancia del punto original a uno de destino
        Dim MovX As Single
        Dim MovY As Single

        ' Example: Origen (1,1) and Destino (4,3) move every point by (3,2).
        MovX = Destino.X - Origen.X
        MovY = Destino.Y - Origen.Y

        For I1 As Integer = 0 To Puntos.Length - 1
            Puntos(I1).X += MovX
            Puntos(I1).Y += MovY
        Next
    End Sub

    Protected Shared Sub RotarPOL(ByRef Puntos() As PointF, ByRef Origen As PointF, Angulo As Single)
        'Rotar los nodos del poligono 
        'Aunque puede hacerse con las funciones de acuerdo a una matríz de rotación
        'Este sistema también es válido
        'for I
        '  R = Dis(Origen.X, Origen.Y, X,Y)
        '  A = Angulo((X-Origen.X), (Y-Origen.Y)) + Angle
        '  X = Origen.X + R * Cos (A)
        '  Y = Origen.Y + R * Sin (A)
        'next
        Dim R As Single
        Dim A As Single

        For I1 As Integer = 0 To Puntos.Length - 1
            With Puntos(I1)
                ' A and R both come from the point before it is overwritten, and .Y is set from
                ' them, not from the new .X. Angulo is in radians, as CalAngulo returns.
                A = CalAngulo(Origen, Puntos(I1)) + Angulo
                R = (((Puntos(I1).X - Origen.X) ^ 2 + (Puntos(I1).Y - Origen.Y) ^ 2)) ^ 0.5
                .X = Origen.X + R * Math.Cos(A)
                .Y = Origen.Y + R * Math.Sin(A)
            End With
        Next
    End Sub


    Protected Shared Sub EscalarPOL(ByRef Puntos() As PointF, ByRef Origen As PointF, EscX As Single, Optional EscY As Object = Nothing)
        'Escala los vectores del poligono para que cambie su forma tanto en X como en Y
        'Con base en un punto origen
        'for I
        '  X = Origen.x + (EscX * (X - Origen.x))
        '  Y = Origen.y + (EscY * (Y - Origen.y))
        Dim PX As Single
        Dim PY As Single

        ' With EscY omitted the scaling is uniform. Example: Origen (1,1), point (3,2) and EscX 2
        ' give (5,3).
        If IsNothing(EscY) Then EscY = EscX

        For I1 As Integer = 0 To Puntos.Length - 1
            PX = EscX * (Puntos(I1).X - Origen.X)
            PY = EscY * (Puntos(I1).Y - Origen.Y)
            Puntos(I1).X = Origen.X + PX
            Puntos(I1).Y = Origen.Y + PY
        Next
    End Sub

    Protected Shared Sub PolRegular(ByRef Puntos() As PointF, Caras As Integer, Radio As Single)
        'Define un poligono regular
        'Se crea un circulo aproximado por segmentos simples de linea
        'Entonces entre mayor sea el número de Caras el Circulo sera mas perfecto
        'El circulo tiene su origen en 0,0
        'A diferencia de los otras polilineas el valor inicial de Puntos no importa
        Dim AngRot As Single
        Dim Ang As Single

        ' Fewer than three sides leave Puntos unchanged.
        If Caras < 3 Then Exit Sub

        AngRot = 2 * Math.PI / Caras
        ReDim Puntos(Caras - 1)

        ' Starting at -π/2 puts the first vertex at (0, -Radio). Example: Caras 4 and Radio 1 give
        ' about (0,-1), (1,0), (0,1), (-1,0).
        For I1 As Integer = 0 To Caras - 1
            'Posicion de X
            Puntos(I1).X = Radio * Math.Cos(Ang - Math.PI / 2)
            'Posicion de Y
            Puntos(I1).Y = Radio * Math.Sin(Ang - Math.PI / 2)

            Ang += AngRot
        Next
    End Sub

    Protected Shared Sub PolCruz(ByRef Puntos() As PointF, Ancho As Single)
        'Crea una Cruz con un Ancho determinado
        Dim Radio As Single
        ' Each arm is Radio wide and the cross spans ±Ancho/2. Example: Ancho 6 gives Radio 2 and
        ' coordinates of ±1 and ±3.
        Radio = Ancho / 3

        ReDim Puntos(11)

        'Punto 1
        Puntos(0).X = 3 * Radio / 2
        Puntos(0).Y = 1 * Radio / 2
        'Punto 2
        Puntos(1).X = 1 * Radio / 2
        Puntos(1).Y = 1 * Radio / 2
        'Punto 3
        Puntos(2).X = 1 * Radio / 2
        Puntos(2).Y = 3 * Radio / 2
        'Punto 4
        Puntos(3).X = -1 * Radio / 2
        Puntos(3).Y = 3 * Radio / 2
        'Punto 5
        Puntos(4).X = -1 * Radio / 2
        Puntos(4).Y = 1 * Radio / 2
        'Punto 6
        Puntos(5).X = -3 * Radio / 2
        Puntos(5).Y = 1 * Radio / 2
        'Punto 7
        Puntos(6).X = -3 * Radio / 2
        Puntos(6).Y = -1 * Radio / 2
        'Punto 8
        Puntos(7).X = -1 * Radio / 2
        Puntos(7).Y = -1 * Radio / 2
        'Punto 9
        Puntos(8).X = -1 * Radio / 2
        Puntos(8).Y = -3 * Radio / 2
        'Punto 10
        Puntos(9).X = 1 * Radio / 2
        Puntos(9).Y = -3 * Radio / 2
        'Punto 11
        Puntos(10).X = 1 * Radio / 2
        Puntos(10).Y = -1 * Radio / 2
        'Punto 12
        Puntos(11).X = 3 * Radio / 2
        Puntos(11).Y = -1 * Radio / 2
    End Sub

    Protected Shared Sub PolFlecha(ByRef Puntos() As PointF, Largo As Single)
        'Crea una flecha desde el x=0 y = 0 hasta la punta en Largo
        Dim Radio As Single
        Radio = Largo / 3

        ' Puntos(0) stays at (0,0) from ReDim and is the tip. The head widens to ±Radio/2 at Y =
        ' Radio, and the shaft is Radio/2 wide up to Largo.
        ReDim Puntos(6)

        'Punto 1
        Puntos(1).X = Radio / 2
        Puntos(1).Y = Radio
        'Punto 2
        Puntos(2).X = Radio / 4
        Puntos(2).Y = Radio
        'Punto 3
        Puntos(3).X = Radio / 4
        Puntos(3).Y = Largo
        'Punto 4
        Puntos(4).X = -Radio / 4
        Puntos(4).Y = Largo
        'Punto 5
        Puntos(5).X = -Radio / 4
        Puntos(5).Y = Radio
        'Punto 6
        Puntos(6).X = -Radio / 2
        Puntos(6).Y = Radio

        ' Shifts the arrow by -Largo/2 in Y so it is centred on 0 in Y. Example: Largo 3 puts the
        ' tip at (0,-1.5) and the tail at Y 1.5.
        MoverPOL(Puntos, New PointF(0, Largo / 2), New PointF(0, 0))
    End Sub
#End Region

    ''' <summary>
    ''' Redibuja toda la pantalla
    ''' </summary>
    Public Overloads Sub Refresh()
        ' Invalidate plus Update paints the control at once, and then the picture box is repainted
        ' too.
        Me.Invalidate()
        Me.Update()
        pbAreaGraf.Refresh()
    End Sub

    ''' <summary>
    ''' Busca la dirección (path) del archivo
    ''' Para esto debe primero si existe en la ruta original
    ''' El procedimiento tambien busca en la ruta de los directorios especificados por el usuario
    ''' via codigo
    ''' </summary>
    ''' <param name="OrigenDatos">Path del archivo a buscar</param>
    Protected Shared Function BuscarFile(OrigenDatos As String) As String
        Dim Ind As Integer
        Dim Ap As String
        Dim Dir As OpenFileDialog

        Dim Tip As String
        Dim TipStr As String

        ' An empty path is returned as is, without prompting.
        If OrigenDatos = "" Then Return OrigenDatos

        'Si local retorna el original
        If Not BuscarLocal Then
            If My.Computer.FileSystem.FileExists(OrigenDatos) Then
                Return OrigenDatos
            End If
        End If

        '------Buscar el archivo ----------
        Tip = UCase(NombreEXT(OrigenDatos))

        For Ind = 0 To DirBusqueda.Length - 1
            ' Each search directory is tried directly, then with the file's own parent folder
            ' name. Example: C:\a\mapas\x.shp with D:\p tries D:\p\x.shp, then D:\p\mapas\x.shp.
            Ap = DirBusqueda(Ind) & "\" & NombreFILE(OrigenDatos)
            'Buscar el archivo en el directorio base
            If My.Computer.FileSystem.FileExists(Ap) Then
                Return Ap
            Else
                Ap = NombreFILE(NombreDIR(OrigenDatos))
            End If
            Ap = DirBusqueda(Ind) & "\" & Ap & "\" & NombreFILE(OrigenDatos)
            'Buscar el archivo en un sub directorio en la carpeta predeterminada
            If My.Computer.FileSystem.FileExists(Ap) Then
                Return Ap
            End If
        Next

        'No encontro el archivo utilizando los caminos espedicificados ni la ruta base
        If Ind > DirBusqueda.Length - 1 And BuscarFiles Then
            Ind = MsgBox(FormatStr(My.Resources.ContRes.ContSAIGTxt8 & NomDirCorto(OrigenDatos, 40) & " " & My.Resources.ContRes.ContSAIGTxt9 & vbNewLine & My.Resources.ContRes.ContSAIGTxt10, 80),
                         vbYesNoCancel + vbInformation)
            If Ind = vbYes Then
                'Busca en otro lado...
                Dir = New OpenFileDialog
                Dir.CheckPathExists = True
                Dir.AddExtension = True
                Dir.Multiselect = False

                If Tip = "SHP" Then
                    TipStr = "ESRI Shapefile"
                ElseIf Tip = "AME" Then
                    TipStr = "WELTEZO Hazard file"
                ElseIf Tip = "DAT" Then
                    TipStr = "WELTEZO vulnerability file"
                ElseIf Tip = "GRD" Then
                    TipStr = "Golden grid file"
                Else
                    TipStr = My.Resources.ContRes.ContSAIGTxt11
                End If
                TipStr = TipStr & " (*." & LCase(Tip) & ")|*." & LCase(Tip)

                Dir.Title = My.Resources.ContRes.ContSAIGTxt12 & NomDirCorto(OrigenDatos, 40) & "]"
                Dir.Filter = TipStr
                Dir.FileName = NombreFILE(OrigenDatos)
                ' If the dialog is cancelled, the original path is returned unchanged.
                If Dir.ShowDialog() = DialogResult.OK Then
                    OrigenDatos = Dir.FileName
                End If
                Dir.Dispose()
                Dir = Nothing
            ElseIf Ind = vbCancel Then
                BuscarFiles = False
            End If
        End If

        If BuscarLocal Then
            If My.Computer.FileSystem.FileExists(OrigenDatos) Then
                Return OrigenDatos
            Else
                Return OrigenDatos
            End If
        End If
        Return OrigenDatos
    End Function


#Region "Evento Grilla Cambia"

    ''' <summary>
    ''' Cuando cambia una grilla, se llama este evento para para hacer reevaluar la capacidad máxima de memoria para dibujo
    ''' </summary>
    Protected Shared Sub CambioGrilla(GriOrg As Grilla)
        For I = 0 To Grillas.Count
            If Grillas(I) Is GriOrg Then
                ' An invisible grid ends the search without raising GrillaCAMBIO. Only a visible
                ' match raises it.
                If Grillas(I).Visible = 0 Then Exit For
                'Revisar limites de memoria
                RaiseEvent GrillaCAMBIO()
            End If
        Next
    End Sub

#End Region

#Region "Cambio de la ubicacion de los archivos usados en el SAIG"
    Protected Shared Sub CambioDIR()
        RaiseEvent CambioUbicación()
    End Sub
#End Region

#End Region

End Class

Partial Public Class SAIGView
#Region "Calculo Area de un poligono"
    ''' <summary>
    ''' Calcula el area comprendida por un poligono.
    ''' </summary>
    ''' <param name="Puntos">Puntos del poligono</param>
    ''' <returns>Devuelve el area en unidades cuadradas del poligono</returns>
    Private Function CalAreaPoligono(Puntos() As PointF) As Double
        Dim TotNodos As Integer
        Dim A As Double

        TotNodos = Puntos.Length - 1
        ' Fewer than two points return -1, which cannot be a real area.
        If TotNodos < 1 Then
            Return -1
        End If

        'Debe asegurarse que todo lo metio en forma de poligono completo
        If Not Puntos(0).X = Puntos(TotNodos).X Or Not Puntos(0).Y = Puntos(TotNodos).Y Then
            TotNodos += 1
            ReDim Preserve Puntos(TotNodos)

            Puntos(TotNodos).X = Puntos(0).X
            Puntos(TotNodos).Y = Puntos(0).Y
        End If

        A = 0.0

        For Ind As Integer = 0 To TotNodos - 1
            A += (Puntos(Ind).X * Puntos(Ind + 1).Y)
        Next
        For Ind As Integer = 0 To TotNodos - 1
            A -= (Puntos(Ind).Y * Puntos(Ind + 1).X)
        Next

        ' Shoelace formula. Abs makes the result the same whichever direction the points run.
        ' Example: (0,0), (2,0), (2,2), (0,2) gives A = 8 and an area of 4.
        Return 0.5 * Math.Abs(A)
    End Function

    ''' <summary>
    ''' Calcula el ángulo de un triángulo cuando se dan como dato las coordenadas de 3 puntos
    ''' </summary>
    ''' <param name="PC">Punto central donde será calculado el ángulo</param>
    ''' <param name="P1">Punto que forma el ángulo</param>
    ''' <param name="P2">Punto que forma el ángulo</param>
    Protected Friend Shared Function CalAngTriangulo(PC As PointF, P1 As PointF, P2 As PointF) As Double
        Dim AB, BC, CA As Double

        CA = (((P1.X - P2.X) ^ 2 + (P1.Y - P2.Y) ^ 2)) ^ 0.5
        BC = (((P1.X - PC.X) ^ 2 + (P1.Y - PC.Y) ^ 2)) ^ 0.5
        AB = (((P2.X - PC.X) ^ 2 + (P2.Y - PC.Y) ^ 2)) ^ 0.5

        ' A point that coincides with PC leaves no angle, so 0 is returned instead of dividing by
        ' zero.
        If BC = 0 Or AB = 0 Then
            Return 0
        Else
            'Teorema del coseno
            Dim R As Double
            ' The law of cosines gives the angle at PC in radians, from 0 to π. Example: PC (0,0),
            ' P1 (1,0) and P2 (0,1) give BC = AB = 1, CA = √2, R = 0 and an angle of π/2.
            R = (BC ^ 2 + AB ^ 2 - CA ^ 2) / (2 * BC * AB)
            Return Math.Acos(R)
        End If
    End Function


    ''' <summary>
    ''' Devuelve el ángulo formado entre dos puntos
    ''' </summary>
    ''' <param name="P1">Punto 1</param>
    ''' <param name="P2">Punto 2</param>
    ''' <returns>Angulo de los dos puntos (En Radianes horario)</returns>
    Protected Shared Function CalAngulo(P1 As PointF, P2 As PointF) As Double
        'Procedimiento customizado
        Dim DX As Double
        Dim DY As Double

        ' Differences are rounded to 7 decimals so tiny floating-point noise counts as zero and
        ' lands in the axis cases below.
        DX = Math.Round((P2.X - P1.X) * 1.0E+7F, 0) / 10 ^ 7
        DY = Math.Round((P2.Y - P1.Y) * 1.0E+7F, 0) / 10 ^ 7

        ' Atan only gives -π/2 to π/2, so the branches below move the result into 0 to 2π.
        ' Example: P2 - P1 = (-1, -1) gives π/4 + π = 5π/4.
        CalAngulo = 0
        If Not DX = 0 Then CalAngulo = Math.Atan(CDbl(DY / DX))

        If DX = 0 And DY = 0 Then
            Return 0
        ElseIf DX < 0 And DY = 0 Then
            'Caso de canto
            Return Math.PI
        ElseIf DX = 0 And DY > 0 Then
            'Caso de canto
            Return Math.PI / 2
        ElseIf DX = 0 And DY < 0 Then
            'Caso de canto
            Return 3 * Math.PI / 2
        ElseIf Not (DX > 0 And DY > 0) Then
            If DX < 0 And DY > 0 Then
                'Pais el cuadrante
                Return Math.PI + CalAngulo
            ElseIf DX < 0 And DY < 0 Then
                'Pasa el cuadrante
                Return Math.PI + CalAngulo
            ElseIf DX > 0 And DY < 0 Then
                'Pasa el cuadrante
                Return 2 * Math.PI + CalAngulo
            End If
        End If
    End Function

#End Region


End Class
