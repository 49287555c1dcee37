' Manages a SAIGView's grids and layers. Grilla.Open reads one grid's record from an open binary
' file: it loads the referenced AME or GRD data file, then reads the grid's settings, palette and
' isoline layer in a fixed order. ColeccionCapas keeps layers in an array whose slot is each
' layer's VarCapaId, plus a shared OrdenRedib array of layer indices that sets drawing order from
' back to front; adding, removing, reordering, saving and opening all keep the two arrays in step.
' ColeccionGrillas is a simpler growable array of grids that are renumbered on removal. Save
' writes the draw order and then each layer, and Open reads them back in that same order.
Partial Public Class SAIGView
	Inherits System.Windows.Forms.UserControl

    Partial Public Class Grilla

        'VARIABLES DE GRILLA PARA EL DISPLAY

        Protected Friend Function Open(ByVal Archivo As Integer) As Boolean


            Dim Cancelar As Boolean = False
            ErrorOpen = False

            ' Records where this grid's record starts in the file; the value is replaced by the
            ' start position stored at the end of the record.
            IniArch = Seek(Archivo)


            ' The data file name is the first field of the record, so it must be read before any
            ' other field.
            ArcGrilla = LeerSTR(Archivo)
            ' Any data object from an earlier open is closed and released before it is replaced.
            If Not IsNothing(ObjVis) Then
                ObjVis.Close()
                ObjVis.Dispose()
                ObjVis = Nothing
            End If

            ArcGrilla = BuscarFile(ArcGrilla)
            EnviarMensaje(My.Resources.ContRes.ContSAIGTxt41 & NombreFILE(ArcGrilla))

            ' With no data file, ObjVis stays Nothing, so setting Escenario below raises and lands
            ' in the Catch; Cancelar then suppresses the message box, and the function returns
            ' False with ErrorOpen set.
            If ArcGrilla = "" Then
                Cancelar = True
                If Not IsNothing(ObjVis) Then
                    ObjVis.Dispose()
                End If
                ObjVis = Nothing
                Ame = Nothing
                Grd = Nothing
            Else
                ' The extension is compared in upper case, so "ame" and "AME" both match. Any
                ' other extension returns False before the rest of the record is read, which
                ' leaves the file position just after the name.
                If UCase(NombreEXT(ArcGrilla)) = "AME" Then
                    Ame = New clsAMEFile
                    ObjVis = Ame
                ElseIf UCase(NombreEXT(ArcGrilla)) = "GRD" Then
                    Grd = New clsGRDFile
                    ObjVis = Grd
                Else
                    Return False
                End If

                ' Open and ApuntarDatos share one Try, so a failure in either closes and discards
                ' the data object.
                Try
                    ObjVis.Open(ArcGrilla)
                    ObjVis.ApuntarDatos(0, 0, 0)
                Catch ex As Exception
                    ErrorOpen = True
                    ObjVis.Close()
                    ObjVis.Dispose()
                    ObjVis = Nothing
                    Return False
                End Try
            End If

            ' Fields are read in the exact order they were written; reordering any read shifts
            ' every later field.
            Try
                LeerSTR(Archivo, GriNam)
                LeerSTR(Archivo, GriDes)
                LeerSTR(Archivo, VarGrillaId)
                LeerSTR(Archivo, DirUbi)
                LeerSTR(Archivo, Tag)
                LeerSTR(Archivo, Unidades)

                FileGet(Archivo, Vis)
                FileGet(Archivo, NivPon)
                FileGet(Archivo, NivRef)
                FileGet(Archivo, NumDX)
                FileGet(Archivo, NumDY)
                FileGet(Archivo, VistaRef)
                FileGet(Archivo, RiesgoSel)

                LeerSTR(Archivo, VulAsoc)
                ' An empty associated name is kept as is; only a non-empty one is resolved through
                ' BuscarFile.
                If VulAsoc <> "" Then
                    VulAsoc = BuscarFile(VulAsoc)
                End If

                ' Three Integer values are read in turn into the same variable and copied to the
                ' data object's Escenario, Intensidad and Momento.
                Dim Valor As Integer
                FileGet(Archivo, Valor)
                ObjVis.Escenario = Valor

                FileGet(Archivo, Valor)
                ObjVis.Intensidad = Valor

                FileGet(Archivo, Valor)
                ObjVis.Momento = Valor

                ' GrillaAsociada is assigned both before and after GrillPal.Open, so the palette
                ' refers to this grid while it reads and afterwards.
                GrillPal.GrillaAsociada = Me
                GrillPal.Open(Archivo)
                GrillPal.GrillaAsociada = Me

                FileGet(Archivo, PasIso)
                ' CapIso reads its own part of the record from the current position; its ShapeAsoc
                ' link is then cleared.
                CapIso.Open(Archivo)
                CapIso.ShapeAsoc = Nothing

                GrillPal.Nombre = GriNam

                ' The record ends with its start and end positions, which overwrite the IniArch
                ' taken from Seek at the top.
                FileGet(Archivo, IniArch)
                FileGet(Archivo, FinArch)
            Catch ex As Exception
                ErrorOpen = True
                ' The message box appears only when a data file was found; a missing file fails
                ' silently.
                If Not Cancelar Then MsgBox(FormatStr(My.Resources.ContRes.ContSAIGTxt42 & NomDirCorto(GriNam, 20) & My.Resources.ContRes.ContSAIGTxt43, 50), MsgBoxStyle.Exclamation, Nothing)
                Return False
            End Try

            Return True
        End Function


        ''' <summary>
        ''' Releases the data object and the cached arrays, and disposes the palette. GrillPal must
        ''' still exist when this is called.
        ''' </summary>
        Public Sub Dispose()
            If Not IsNothing(ObjVis) Then ObjVis.Close()
            ObjVis = Nothing
            Ame = Nothing
            Grd = Nothing

            GrillPal.Dispose()

            Datos = Nothing
            MatCOL = Nothing
            CelCAM = Nothing
        End Sub

        ''' <summary>
        ''' Any configuration change in the palette triggers a recalculation and a full redraw of
        ''' the view.
        ''' </summary>
        Private Sub GrillPal_CambioConf() Handles GrillPal.CambioConf
            Recalcular()
            SAIGView.Redibujar(True, True, True, True, True)

        End Sub
#Region "Delegados"
        Public Delegate Sub AvanceEventHandler(ByVal Valor As Single)

#End Region
    End Class


    Public Class ColeccionCapas
        ''' <summary>
        ''' Layers by index; each layer's VarCapaId equals its slot.
        ''' </summary>
        Protected ACapas() As Capa
        ''' <summary>
        ''' Shared by all instances: position 0 is drawn first (at the back) and the last position
        ''' is drawn on top; each entry is an index into ACapas.
        ''' </summary>
        Protected Friend Shared OrdenRedib() As Integer

        Sub New()
            ACapas = New Capa() {}
        End Sub

        'PROPIEDADES -------------------------------------------

        'Metodo que devuelve el indice de la ultima grilla
        Public ReadOnly Property Count() As Integer
            Get
                ' Count is the upper bound, not the length: it is -1 both for Nothing and for the
                ' empty array made by the constructor, so "For i = 0 To Count" loops skip cleanly.
                If Not ACapas Is Nothing Then
                    Return ACapas.Length - 1
                Else
                    Return -1
                End If
            End Get
        End Property

        'METODOS ----------------------------------------------
        Public Function Add(ByVal Cap As Capa) As Integer
            ' A Nothing layer returns -1. A layer that is not loaded is skipped, and the function
            ' then returns 0, the Integer default.
            If Cap Is Nothing Then
                Return -1
            ElseIf Not Cap.Cargado Then
                Exit Function
            End If

            If ACapas Is Nothing Then
                ReDim ACapas(0) : ReDim OrdenRedib(0)
                ACapas(0) = Cap
                ACapas(0).VarCapaId = 0
                OrdenRedib(0) = 0
            Else
                ' After the constructor the array is empty, so N is -1 and the first layer lands
                ' in slot 0.
                Dim N As Int32 = ACapas.GetUpperBound(0)

                ReDim Preserve ACapas(N + 1)
                ReDim Preserve OrdenRedib(N + 1)
                ACapas(N + 1) = Cap
                ' The new entry equals its own position, so the new layer is drawn on top.
                ' Example: with 2 layers, N=1, and OrdenRedib gains a 2 at position 2.
                OrdenRedib(N + 1) = UBound(OrdenRedib)
                ACapas(N + 1).VarCapaId = (N + 1)


            End If
            ' Returns the new layer's index.
            Return Count
        End Function

        Public Sub Clear()
            If Not IsNothing(ACapas) Then
                ' Slots are cleared without disposing the layers, and OrdenRedib is not touched.
                Array.Clear(ACapas, 0, ACapas.Length)
                ACapas = Nothing
            End If
        End Sub
        Public Function Contains(ByVal Cap As Capa) As Boolean
            If ACapas Is Nothing Then Return False
            For Each Capa As Capa In ACapas
                If Capa Is Cap Then
                    Return True
                End If
            Next

            Return False
        End Function

        'Metodo que redimensiona el vector de polígonos  con el tama˝o adecuado para almacenar el Total de poligonos
        Public Sub DimLineas(ByVal Total As Long)
            'DIMENSIONA ÚNICAMENTE EL VECTOR QUE CONTIENE LOS DATOS DE LOS POLIGONOS
            ACapas = Nothing
            ' Because ACapas was just set to Nothing, nothing is kept: the result is Total+1 empty
            ' slots.
            ReDim Preserve ACapas(Total)
        End Sub

        'Metodo que devuelve o asigna el poligono con los datos en una posición determinada del vector (Index)
        Default Public Property Item(ByVal Index As Integer) As Capa
            Get
                ' A negative index gives Nothing; an index past the end throws from GetValue. The
                ' setter does no check.
                If Index < 0 Then
                    Return Nothing
                Else
                    Return CType(ACapas.GetValue(Index), Capa)
                End If
            End Get
            Set(ByVal Value As Capa)
                ACapas.SetValue(Value, Index)
            End Set
        End Property


        'Metodo que asigna los valores del poligono situado en la posición IDBusca del vector de poligonos
        Default Public Property Item(ByVal IDBusca As String) As Capa
            Get
                If Not IsNothing(ACapas) Then
                    Dim i As Integer
                    For i = 0 To ACapas.Length - 1
                        ' The name match ignores case, and the first match wins.
                        If LCase(ACapas(i).Nombre) = LCase(IDBusca) Then
                            Return ACapas(i)
                        End If
                    Next i
                End If

                Return Nothing
            End Get
            Set(ByVal Value As Capa)
                If Not IsNothing(ACapas) Then
                    Dim i As Integer
                    For i = 0 To ACapas.Length - 1
                        ' Case-insensitive match on Nombre, as in the getter. With no match
                        ' nothing changes.
                        If LCase(ACapas(i).Nombre) = LCase(IDBusca) Then
                            ACapas(i) = Value
                            Exit Property
                        End If
                    Next i
                End If
            End Set
        End Property

        Public Sub Remove(ByRef Value As Capa)

            'ELIMINA DEL VECTOR LA LINEA SELECCIONADA
            Dim i As Integer
            Dim Inicio As Integer = -1
            ' Layers are matched by reference.
            If Not IsNothing(ACapas) AndAlso Not IsNothing(Value) Then
                For i = 0 To ACapas.Length - 1
                    If ACapas(i) Is Value Then
                        Inicio = i
                        Exit For
                    End If
                Next i

                If Inicio >= 0 Then
                    'Libero espacios de memoria
                    ACapas(Inicio).Dispose()
                    ACapas(Inicio) = Nothing

                    ' Later layers shift down one slot, and VarCapaId is renumbered to match.
                    For i = Inicio To ACapas.Length - 2
                        ACapas(i) = ACapas(i + 1)
                        ACapas(i).VarCapaId = i
                    Next i
                    ACapas(ACapas.Length - 1) = Nothing

                    ' The draw-order entry for the removed layer is dropped by shifting the later
                    ' entries left. Then every index above it is reduced by one so it still points
                    ' at the same layer. Example: {2,0,1} with layer 0 removed becomes {2,1,1},
                    ' then {1,0,1}, then is trimmed to {1,0}.
                    Dim Empezar As Boolean = False
                    For i = 0 To ACapas.Length - 2
                        If OrdenRedib(i) = Inicio Then Empezar = True
                        If Empezar Then OrdenRedib(i) = OrdenRedib(i + 1)
                    Next i
                    For i = 0 To ACapas.Length - 2
                        If OrdenRedib(i) > Inicio Then OrdenRedib(i) -= 1
                    Next i

                    ' Both arrays shrink by one, and removing the last layer sets both to Nothing.
                    If ACapas.Length - 2 >= 0 Then
                        ReDim Preserve ACapas(ACapas.Length - 2), OrdenRedib(OrdenRedib.Length - 2)
                    Else
                        ACapas = Nothing : OrdenRedib = Nothing
                    End If

                End If
            End If
        End Sub

        'Metodo que elimina de la estructura de grillas el nombre situado en una posición determinada del vector (Index)
        Public Sub RemoveAt(ByVal Index As Integer)
            Dim i As Integer

            ' Same steps as Remove, but by position; an out-of-range index or a Nothing array does
            ' nothing.
            If Not IsNothing(ACapas) AndAlso Index >= 0 AndAlso Index <= ACapas.Length - 1 Then
                ACapas(Index).Dispose()
                ACapas(Index) = Nothing

                For i = Index To ACapas.Length - 2
                    ACapas(i) = ACapas(i + 1)
                    ACapas(i).VarCapaId = i
                Next i
                ACapas(ACapas.Length - 1) = Nothing

                Dim Empezar As Boolean = False
                For i = 0 To ACapas.Length - 2
                    If OrdenRedib(i) = Index Then Empezar = True
                    If Empezar Then OrdenRedib(i) = OrdenRedib(i + 1)
                Next i
                For i = 0 To ACapas.Length - 2
                    If OrdenRedib(i) > Index Then OrdenRedib(i) -= 1
                Next i


                If ACapas.Length - 2 >= 0 Then
                    ReDim Preserve ACapas(ACapas.Length - 2), OrdenRedib(OrdenRedib.Length - 2)
                Else
                    ACapas = Nothing : OrdenRedib = Nothing
                End If
            End If
        End Sub

        'Dimensiona el Display para el numero de lineas indicadas
        Protected Friend Sub Dimensionar(ByVal Total As Long, Optional ByVal Conservar As Boolean = False)  'Dimensiona la estructura de grillas que se pueden visualizar
            ' Total is an upper bound, giving Total+1 slots. Conservar keeps the existing layers,
            ' but either way the draw order is reset to identity, e.g. Total=2 gives {0,1,2}.
            If Conservar Then
                ReDim Preserve ACapas(Total), OrdenRedib(Total)
            Else
                ACapas = Nothing : OrdenRedib = Nothing : ReDim ACapas(Total), OrdenRedib(Total)
            End If

            Dim i As Integer
            For i = 0 To Total
                OrdenRedib(i) = i
            Next i
        End Sub

        'Metodo que redibuja todos los capas activos del arreglo, no esta disponible para exterior
        Public Sub Redibujar()
            Dim i As Long = 0

            'Para mostrar la espera en el redibujo de elemntos
            ControlBase.Cursor = Cursors.WaitCursor
            ' The plot area's cursor is saved so it can be restored afterwards, rather than set to
            ' the default.
            Dim Temp As Cursor = AreaPlano.Cursor
            AreaPlano.Cursor = Cursors.WaitCursor
            Cursor.Current = Cursors.WaitCursor

            ' Layers are drawn in OrdenRedib order, back to front. The length check skips
            ' positions when the order array is shorter than the layer array.
            For i = 0 To Count
                If i <= OrdenRedib.Length - 1 Then
                    ACapas(OrdenRedib(i)).Redibujar()
                    CronosActual(True)
                End If

                ' Checked after each layer, so a cancel flag or the Escape key stops the redraw
                ' between layers.
                If CancelRedraw OrElse KeyStatus(Keys.Escape) Then Exit For
            Next i

            ControlBase.Cursor = Cursors.Default
            AreaPlano.Cursor = Temp
            Cursor.Current = Cursors.Default
        End Sub

        Public Sub AlFondo(ByVal IndiceCapa As Integer)
            ' IndiceCapa is a position in the draw order, not a layer index. It swaps with
            ' position 0, so other layers can move too: {0,1,2} with AlFondo(2) gives {2,1,0}.
            If IndiceCapa <> 0 Then
                Dim Pasar As Integer = OrdenRedib(0)
                OrdenRedib(0) = OrdenRedib(IndiceCapa)
                OrdenRedib(IndiceCapa) = Pasar
            End If
        End Sub

        Public Sub AlFondo(ByVal SupCapa As Capa)
            Dim i As Integer
            ' If the layer is not found, i ends at Count+1 and nothing changes.
            For i = 0 To Count
                If ACapas(i) Is SupCapa Then Exit For
            Next

            If i <= Count Then
                Dim j As Integer
                For j = 0 To UBound(OrdenRedib)
                    If i = OrdenRedib(j) Then Exit For
                Next
                ' Entries before the layer's position move up one place and the layer goes to
                ' position 0, so the others keep their relative order: {0,1,2} with layer 2 gives
                ' {2,0,1}.
                For k = j To 1 Step -1
                    OrdenRedib(k) = OrdenRedib(k - 1)
                Next
                OrdenRedib(0) = i
            End If
        End Sub

        Public Sub AlFrente(ByVal IndiceCapa As Integer)
            ' Swaps the given draw position with the last one, the top, in the same way as the
            ' positional AlFondo.
            If IndiceCapa <> UBound(OrdenRedib) Then
                Dim Pasar As Integer = OrdenRedib(UBound(OrdenRedib))
                OrdenRedib(UBound(OrdenRedib)) = OrdenRedib(IndiceCapa)
                OrdenRedib(IndiceCapa) = Pasar
            End If
        End Sub

        Public Sub AlFrente(ByVal SupCapa As Capa)
            Dim i As Integer
            For i = 0 To Count
                If ACapas(i) Is SupCapa Then Exit For
            Next

            If i <= Count Then
                Dim j As Integer
                For j = 0 To UBound(OrdenRedib)
                    If i = OrdenRedib(j) Then Exit For
                Next
                ' Entries after the layer's position move down one place and the layer goes last,
                ' on top: {0,1,2} with layer 0 gives {1,2,0}.
                For k = j To UBound(OrdenRedib) - 1
                    OrdenRedib(k) = OrdenRedib(k + 1)
                Next
                OrdenRedib(UBound(OrdenRedib)) = i
            End If
        End Sub

        Public Function IndexOf(ByVal CapBus As Capa) As Integer
            Dim i As Integer
            Dim Indice As Integer = -1
            ' The scan does not stop at a match, so the last matching slot is returned, or -1 if
            ' there is none.
            For i = 0 To Count
                If ACapas(i) Is CapBus Then
                    Indice = i
                End If
            Next

            Return Indice
        End Function

        Public Sub Dispose()
            Dim i As Integer
            ' Empty slots are skipped. OrdenRedib is left as is.
            For i = 0 To Me.Count
                If Not IsNothing(ACapas(i)) Then ACapas(i).Dispose()
            Next

            ACapas = Nothing
        End Sub

        Public Sub ConfObjetos()
            Dim i As Integer
            For i = 0 To Count
                ACapas(i).ConfOBJETOS()
            Next i
        End Sub

        ''' <summary>
        ''' The draw order is written first and then each layer in index order, with one progress
        ''' step per layer. Open reads them back in this same sequence.
        ''' </summary>
        Protected Friend Sub Save(ByVal Archivo As Integer)
            FilePut(Archivo, OrdenRedib)


            Dim i As Integer
            For i = 0 To Me.Count
                EnviarMensaje(My.Resources.ContRes.ContSAIGTxt44 & ACapas(i).Nombre)
                ACapas(i).Save(Archivo)
                EnviarAvance(1)
            Next i

        End Sub

        Protected Friend Function Open(ByVal Archivo As Integer) As Boolean
            Dim Inter As Boolean
            Dim i, PosFin As Integer

            ' The read fills OrdenRedib at its current size, and the loop below walks ACapas up to
            ' Count, so both arrays must already be sized for the saved layers, for example by
            ' Dimensionar.
            FileGet(Archivo, OrdenRedib)

            For i = 0 To Count
                ACapas(i) = New Capa
                If i > 0 Then
                    ' Each later layer starts 8 bytes after the previous layer's end position. The
                    ' file is repositioned only when it is not already there.
                    PosFin = (ACapas(i - 1).PosFinArc + 8)
                    ' An end position of 0 on the previous layer ends the read early.
                    If ACapas(i - 1).PosFinArc = 0 Then Exit For
                    If Seek(Archivo) <> PosFin Then Seek(Archivo, PosFin)
                End If

                ' When a layer fails to open, its start and end positions are passed to
                ' PosArchivos.
                If Not ACapas(i).Open(Archivo) Then _
                PosArchivos(TipoDato.Capa, i, ACapas(i).PosIniArc, ACapas(i).PosFinArc)
                ACapas(i).VarCapaId = i
                EnviarAvance(1)
            Next i
            ' After an early stop, the layers from i on are dropped and the draw order keeps only
            ' the indices below i, in their order. Example: stopping at i=2 with {3,1,0,2} leaves
            ' {1,0}.
            If i <= Count Then
                ReDim Preserve ACapas(i - 1)
                Dim n As Integer = 0
                For k As Integer = 0 To UBound(OrdenRedib)
                    If OrdenRedib(k) < i Then OrdenRedib(n) = OrdenRedib(k) : n += 1
                Next k
                ReDim Preserve OrdenRedib(i - 1)
                Inter = False
            Else
                Inter = True
            End If
            ' True only when every slot was read; a failed Capa.Open alone does not make this
            ' False.
            Return Inter
        End Function

    End Class

    Partial Public Class ColeccionGrillas
        Protected AGrillas() As Grilla

        Sub New()
            AGrillas = New Grilla() {} 'ITEMCAP
        End Sub

        'PROPIEDADES -------------------------------------------

        'Metodo que devuelve el indice de la ultima grilla
        Public ReadOnly Property Count() As Integer
            Get
                If Not AGrillas Is Nothing Then
                    Return AGrillas.Length - 1
                Else
                    Return -1
                End If
            End Get
        End Property

        'METODOS ----------------------------------------------

        'Metodo que agrega al array una nueva grilla de configuración
        Public Function Add(ByVal Grid As Grilla) As Integer
            ' Unlike ColeccionCapas.Add, there is no Nothing or loaded check. After the
            ' constructor, N is -1, so the first grid goes to slot 0.
            If AGrillas Is Nothing Then
                ReDim AGrillas(0) 'ITEMCAP
                AGrillas(0) = Grid
                AGrillas(0).VarGrillaId = 0
            Else
                Dim N As Int32 = AGrillas.GetUpperBound(0)

                'Inicio con el incremento del tamaño del vector agregando una nueva referencia de grilla
                ReDim Preserve AGrillas(N + 1) 'ITEMCAP
                AGrillas(N + 1) = Grid
                AGrillas(N + 1).VarGrillaId = (N + 1)

            End If
            Return Count
        End Function

        'Metodo que limpia el vector de grilla liberando la memoria asociada a ellos
        'y lo deja vacio para no ocupar espacios que no se necesitan
        Public Sub Clear()
            If Not IsNothing(AGrillas) Then
                Array.Clear(AGrillas, 0, AGrillas.Length) 'ITEMCAP
                AGrillas = Nothing
            End If
        End Sub

        'Metodo que devuelve un valor booleano que permite identificar si el grupo
        'Objeto pasado como parámetro efectivamente está en el vector de grillas 
        Public Function Contains(ByVal Grid As Grilla) As Boolean
            If AGrillas Is Nothing Then Return False
            For Each Grilla As Grilla In AGrillas
                If Grilla Is Grid Then
                    Return True
                End If
            Next

            Return False
        End Function

        'Metodo que devuelve o asigna el poligono con los datos en una posición determinada del vector (Index)
        Default Public Property Item(ByVal Index As Integer) As Grilla
            Get
                ' Both bounds are checked, so an out-of-range index gives Nothing; the setter does
                ' no check.
                If Index > Count Or Index < 0 Then
                    Return Nothing
                Else
                    Return AGrillas.GetValue(Index)
                End If
            End Get
            Set(ByVal Value As Grilla)
                AGrillas.SetValue(Value, Index)
            End Set
        End Property

        'Metodo que devuelve o asigna el poligono con un ID determinado
        Public Property ItemID(ByVal IDBusca As Integer) As Grilla
            Get
                If Not IsNothing(AGrillas) Then
                    Dim i As Integer
                    For i = 0 To AGrillas.Length - 1
                        ' Grids are matched on ID, not VarGrillaId, and the first match is used.
                        If AGrillas(i).ID = IDBusca Then
                            Return AGrillas(i)
                        End If
                    Next i
                End If
                Return Nothing
            End Get
            Set(ByVal Value As Grilla)
                If Not IsNothing(AGrillas) Then
                    Dim i As Integer
                    For i = 0 To AGrillas.Length - 1
                        If AGrillas(i).ID = IDBusca Then
                            AGrillas(i) = Value
                            Exit Property
                        End If
                    Next i
                End If

            End Set
        End Property

        'Metodo que elimina de la estructura de grillas el nombre, que es la grilla pasada como parametro
        Public Sub Remove(ByRef Value As Grilla)

            'ELIMINA DEL VECTOR LA LINEA SELECCIONADA
            Dim i, Inicio As Integer

            Inicio = -1
            If Not IsNothing(AGrillas) AndAlso Not IsNothing(Value) Then
                For i = 0 To AGrillas.Length - 1
                    If AGrillas(i) Is Value Then
                        Inicio = i
                        Exit For
                    End If
                Next i

                If Inicio >= 0 Then
                    'Libero espacios de memoria
                    AGrillas(Inicio).Dispose()
                    AGrillas(Inicio) = Nothing
                    ' Value is ByRef, so the caller's variable is also set to Nothing.
                    Value = Nothing

                    ' Later grids shift down one slot, and VarGrillaId is renumbered to match the
                    ' new slot.
                    For i = Inicio To AGrillas.Length - 2
                        AGrillas(i) = AGrillas(i + 1)
                        AGrillas(i).VarGrillaId = i
                    Next i
                    AGrillas(AGrillas.Length - 1) = Nothing

                    If AGrillas.Length - 2 >= 0 Then
                        ReDim Preserve AGrillas(AGrillas.Length - 2) 'ITEMCAP
                    Else
                        AGrillas = Nothing
                    End If

                End If
            End If
        End Sub

        'Metodo que elimina de la estructura de grillas el nombre situado en una posición determinada del vector (Index)
        Public Sub RemoveAt(ByVal Index As Integer)
            Dim i As Integer

            If Not IsNothing(AGrillas) AndAlso Index >= 0 AndAlso Index <= AGrillas.Length - 1 Then

                AGrillas(Index).Dispose()
                AGrillas(Index) = Nothing

                For i = Index To AGrillas.Length - 2
                    AGrillas(i) = AGrillas(i + 1)
                    ' Shifted slots may be Nothing, for example after Dimensionar, so renumbering
                    ' skips them.
                    If Not IsNothing(AGrillas(i)) Then
                        AGrillas(i).VarGrillaId = i
                    End If
                Next
                AGrillas(AGrillas.Length - 1) = Nothing

                If AGrillas.Length - 2 >= 0 Then
                    ReDim Preserve AGrillas(AGrillas.Length - 2) 'ITEMCAP
                Else
                    AGrillas = Nothing
                End If
            End If

        End Sub

        'Dimensiona el Display para el numero de lineas indicadas
        Protected Friend Sub Dimensionar(ByVal Total As Long, Optional ByVal Conservar As Boolean = False)  'Dimensiona la estructura de grillas que se pueden visualizar
            ' Total is the upper bound; without Conservar, every existing grid reference is
            ' dropped.
            If Conservar Then
                ReDim Preserve AGrillas(Total) 'ITEMCAP
            Else
                AGrillas = Nothing : ReDim AGrillas(Total) 'ITEMCAP
            End If
        End Sub


    End Class

End Class
