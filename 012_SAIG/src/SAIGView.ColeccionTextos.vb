' Keeps a layer's polylines and texts in arrays whose upper index is exposed as Count, so an empty
' collection reports -1 and loops run from 0 to Count inclusive. Removing an item disposes it,
' shifts later items down one slot and sets each shifted item's ID to its new index. Redrawing
' walks the items in order, adds to the layer's shared ConObjs counter to report overall progress,
' and stops early on CancelRedraw or Escape. Save writes the upper index and then each item, and
' Open reads that index back before reading the items, so the two must stay in the same order.
' Grilla exposes grid limits and sizes for a property grid by reading them late-bound from ObjVis.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports WELTEZO.Geo
Imports SAIG.modManFiles
Imports WELTEZO.HazardGrid
Imports WELTEZO.Capra
Imports WELTEZO.FileTypes

Partial Public Class SAIGView
    Inherits UserControl

    Partial Public Class Capa

        Partial Public Class ColeccionPoliLineas

            ''' <summary>
            ''' Scans the items in slot order and returns the first one whose ID equals IDBusca, or
            ''' Nothing when there is no match or no array. The scan does not depend on IDs matching
            ''' slots, although removals renumber shifted items so that they do.
            ''' </summary>
            Public Property ItemID(ByVal IDBusca As Integer) As PoliLinea
                Get
                    Dim Cont As Integer

                    If Not IsNothing(APoliLineas) Then
                        For Cont = 0 To APoliLineas.Length - 1
                            If APoliLineas(Cont).ID = IDBusca Then
                                Return APoliLineas(Cont)
                            End If
                        Next Cont
                    End If
                    Return Nothing
                End Get
                Set(ByVal Value As PoliLinea)
                    Dim Cont As Integer

                    ' Replaces only the first item with that ID and does nothing if none matches.
                    ' The incoming item's ID is left as it was, so it can differ from IDBusca.
                    If Not IsNothing(APoliLineas) Then
                        For Cont = 0 To APoliLineas.Length - 1
                            If APoliLineas(Cont).ID = IDBusca Then
                                APoliLineas(Cont) = Value
                                Exit Property
                            End If
                        Next Cont
                    End If
                End Set
            End Property

            ''' <summary>
            ''' Finds the item by reference (Is), not by ID, so a different object holding the same
            ''' data is not removed. A null value or one not in the array leaves the collection
            ''' unchanged.
            ''' </summary>
            Public Sub Remove(ByRef Value As PoliLinea)
                Dim Indice As Integer = -1
                Dim Cont As Integer

                If Not IsNothing(APoliLineas) AndAlso Not IsNothing(Value) Then
                    For Cont = 0 To APoliLineas.Length - 1
                        If APoliLineas(Cont) Is Value Then
                            Indice = Cont
                            Exit For
                        End If
                    Next Cont

                    ' Example: with items A, B, C in slots 0 to 2, removing B disposes it, moves C
                    ' to slot 1 with ID 1, clears slot 2 and shrinks the array to upper index 1.
                    If Indice >= 0 Then
                        APoliLineas(Indice).Dispose()
                        APoliLineas(Indice) = Nothing
                        For Cont = Indice To APoliLineas.Length - 2
                            APoliLineas(Cont) = APoliLineas(Cont + 1)
                            APoliLineas(Cont).ID = Cont
                        Next Cont
                        APoliLineas(APoliLineas.Length - 1) = Nothing
                        ' Removing the only item sets the array to Nothing rather than to a
                        ' zero-length array. Count is -1 in both cases.
                        If APoliLineas.Length - 2 >= 0 Then
                            ReDim Preserve APoliLineas(APoliLineas.Length - 2)
                        Else
                            APoliLineas = Nothing
                        End If
                    End If
                End If
            End Sub

            ''' <summary>
            ''' Does the same dispose, shift and renumber as Remove, but by position. A null array
            ''' or an index outside 0 to Length-1 is ignored without error.
            ''' </summary>
            Public Sub RemoveAt(ByVal Index As Integer)
                Dim Cont As Integer

                If Not IsNothing(APoliLineas) AndAlso Index >= 0 AndAlso Index <= APoliLineas.Length - 1 Then
                    APoliLineas(Index).Dispose()
                    APoliLineas(Index) = Nothing
                    For Cont = Index To APoliLineas.Length - 2
                        APoliLineas(Cont) = APoliLineas(Cont + 1)
                        APoliLineas(Cont).ID = Cont
                    Next Cont
                    APoliLineas(APoliLineas.Length - 1) = Nothing
                    If APoliLineas.Length - 2 >= 0 Then
                        ReDim Preserve APoliLineas(APoliLineas.Length - 2)
                    Else
                        APoliLineas = Nothing
                    End If
                End If
            End Sub

            ''' <summary>
            ''' Count is the upper index, so the loop includes the last item and an empty collection
            ''' does not iterate. ConObjs is shared through the layer, so progress is a fraction of
            ''' all objects counted in ToTObjs, not just of this collection.
            ''' </summary>
            Public Sub Redibujar()
                Dim Cont As Integer
                Dim Anterior, Avance As Single

                For Cont = 0 To Me.Count
                    APoliLineas(Cont).Redibujar()
                    Cap.ConObjs += 1
                    ' Example: with ToTObjs 199, reaching ConObjs 11 gives 11/200 = 0.055, which
                    ' is above 0.05 and is reported. Anterior starts at 0 on each call, so a later
                    ' collection reports as soon as it begins.
                    Avance = Cap.ConObjs / (Cap.ToTObjs + 1)
                    If Avance - Anterior > 0.05 Then
                        EnviarAvance(Avance)
                        Anterior = Avance
                    End If
                    CronosActual(False)
                    ' Cancellation is checked only after an item has been drawn, so the item in
                    ' progress always finishes.
                    If CancelRedraw OrElse KeyStatus(Keys.Escape) Then Exit For
                Next
                ' The border pass runs after the loop even when drawing was cancelled.
                LimDegradar2()
            End Sub

            ''' <summary>
            ''' Draws each polyline's outline when the layer's Degradar width is positive and the
            ''' layer is visible. The pen uses the polyline's brush colour at alpha 127 of 255,
            ''' about half opacity.
            ''' </summary>
            Private Sub LimDegradar2()
                Dim Cont As Integer
                Dim LapizPoligono As Pen
                Dim BrochaPoli As SolidBrush
                Dim Cap As Capa

                If Count >= 0 Then
                    ' Inside this method the local Cap, taken from the first polyline's parent
                    ' layer, hides the collection's own Cap.
                    Cap = APoliLineas(0).CapaPadre
                    If Cap.Degradar > 0 AndAlso Cap.Visible = True Then

                        ' A single pen is reused for all items and has its colour and width reset
                        ' for each one. It is disposed once after the loop.
                        LapizPoligono = New Pen(Color.Black)

                        For Cont = 0 To Count
                            BrochaPoli = APoliLineas(Cont).Brocha
                            LapizPoligono.Color = Color.FromArgb(127, BrochaPoli.Color)
                            LapizPoligono.Width = Cap.Degradar

                            APoliLineas(Cont).RedibujarLimite(LapizPoligono)
                        Next Cont

                        LapizPoligono.Dispose()
                    End If
                End If
            End Sub

            ''' <summary>
            ''' Disposes every item and then drops the array, leaving Count at -1.
            ''' </summary>
            Public Sub Dispose()
                Dim Cont As Integer

                For Cont = 0 To Count
                    APoliLineas(Cont).Dispose()
                Next
                APoliLineas = Nothing
            End Sub

            ''' <summary>
            ''' Writes the record count as an Integer upper index (-1 when empty), then each
            ''' polyline's own record. Open must read them back in this same order.
            ''' </summary>
            Protected Friend Overloads Sub Save(ByVal Archivo As Integer)
                Dim Cont As Integer
                Dim Cant As Integer
                Dim Anterior As Single

                If Not IsNothing(Cap) Then EnviarMensaje(Cap.Nombre & My.Resources.ContRes.ContSAIGTxt23)
                Cant = Count
                FilePut(Archivo, Cant)
                Anterior = 0
                For Cont = 0 To Cant
                    ' Reports progress only when the fraction has grown by more than 0.025 since
                    ' the last report. For example, with 100 items (Cant 99) it reports at items
                    ' 3, 6 and so on.
                    If Cont / (Cant + 1) - Anterior > 0.025 Then
                        Anterior = Cont / (Cant + 1)
                        EnviarAvance(Anterior)
                    End If
                    APoliLineas(Cont).Save(Archivo)
                Next
            End Sub

            ''' <summary>
            ''' Reads the stored upper index first. The array is sized to it only when the layer has
            ''' no Shape, and the loop then covers the whole existing array, not Cant.
            ''' </summary>
            Protected Friend Overloads Sub Open(ByVal Archivo As Integer)
                Dim Cant As Integer
                Dim Cont As Integer
                Dim Anterior, Avance As Single

                FileGet(Archivo, Cant)
                ' Cap is dereferenced here without a null check, so it must be set before Open is
                ' called.
                If Not Cap.Ocultar Then EnviarMensaje(Cap.Nombre & My.Resources.ContRes.ContSAIGTxt23)
                If IsNothing(Cap.Shape) Then Dimensionar(Cant)
                Anterior = 0
                For Cont = 0 To APoliLineas.Length - 1
                    Avance = Cont / (Cant + 1)
                    If Avance - Anterior > 0.025 Then
                        Anterior = Avance
                        EnviarAvance(Anterior)
                    End If
                    ' Empty slots get a new polyline numbered by its slot, and every slot is
                    ' linked to this layer. Only slots up to Cant read data from the file.
                    If IsNothing(APoliLineas(Cont)) Then APoliLineas(Cont) = New PoliLinea(Cap, Cont)
                    APoliLineas(Cont).CapaPadre = Cap
                    If Cont <= Cant Then APoliLineas(Cont).Open(Archivo)
                Next
            End Sub

        End Class

        ''' <summary>
        ''' Holds a layer's text labels with the same array layout, ID renumbering, redraw progress
        ''' and file format as the polyline collection, but without a border pass.
        ''' </summary>
        Public Class ColeccionTextos
            Protected ATextos() As Texto
            Protected Friend Cap As Capa

            Public Sub New(ByVal CapObj As Capa)
                ' Starts with a zero-length array rather than Nothing, so Count is -1 and Add can
                ' append.
                ATextos = New Texto(-1) {}
                Cap = CapObj
            End Sub

            ''' <summary>
            ''' Returns the highest valid index, not the number of items: 3 items give 2, and an
            ''' empty or null array gives -1.
            ''' </summary>
            Public ReadOnly Property Count() As Integer
                Get
                    If Not IsNothing(ATextos) Then Return ATextos.Length - 1
                    Return -1
                End Get
            End Property

            ''' <summary>
            ''' Appends the text and sets its ID to its slot index. It works whether the array is
            ''' Nothing (after Clear or after removing the last item) or zero-length (after New).
            ''' </summary>
            Public Function Add(ByVal Tex As Texto) As Integer
                Dim Cont As Integer

                If IsNothing(ATextos) Then
                    ReDim ATextos(0)
                    ATextos(0) = Tex
                    ATextos(0).ID = 0
                Else
                    ' On a zero-length array GetUpperBound returns -1, so the first added text
                    ' goes to slot 0.
                    Cont = ATextos.GetUpperBound(0)
                    ReDim Preserve ATextos(Cont + 1)
                    ATextos(Cont + 1) = Tex
                    ATextos(Cont + 1).ID = Cont + 1
                End If

                ' Count now equals the new item's index, so callers get the position of the text
                ' just added.
                Return Count
            End Function

            Public Sub Clear()
                ' Every slot becomes Nothing and the array goes, so Count is -1.
                If Not IsNothing(ATextos) Then System.Array.Clear(ATextos, 0, ATextos.Length)
                ATextos = Nothing
            End Sub

            ''' <summary>
            ''' Total is an upper index, not a size: 4 gives 5 slots and -1 gives an empty array.
            ''' Lower values are clamped to -1. Existing items in the kept range are preserved, and
            ''' new slots start as Nothing.
            ''' </summary>
            Public Sub Dimensionar(ByVal Total As Long)
                If Total < -1 Then
                    Total = -1
                End If
                ReDim Preserve ATextos(Total)
            End Sub

            ''' <summary>
            ''' Accesses the slot directly by index with no bounds or null checks, so a bad index or
            ''' a null array raises an exception to the caller.
            ''' </summary>
            Default Public Property Item(ByVal Index As Integer) As Texto
                Get
                    Dim T As Texto
                    T = DirectCast(ATextos.GetValue(Index), Texto)
                    Return T
                End Get
                Set(ByVal Value As Texto)
                    ATextos.SetValue(Value, Index)
                End Set
            End Property

            ''' <summary>
            ''' Returns the first text whose ID equals IDBusca, or Nothing. The setter replaces only
            ''' the first match, leaves the new item's ID unchanged and ignores an unmatched ID.
            ''' </summary>
            Public Property ItemID(ByVal IDBusca As Integer) As Texto
                Get
                    Dim Cont As Integer

                    If Not IsNothing(ATextos) Then
                        For Cont = 0 To ATextos.Length - 1
                            If ATextos(Cont).ID = IDBusca Then
                                Return ATextos(Cont)
                            End If
                        Next Cont
                    End If
                    Return Nothing
                End Get
                Set(ByVal Value As Texto)
                    Dim Cont As Integer

                    If Not IsNothing(ATextos) Then
                        For Cont = 0 To ATextos.Length - 1
                            If ATextos(Cont).ID = IDBusca Then
                                ATextos(Cont) = Value
                                Exit Property
                            End If
                        Next Cont
                    End If
                End Set
            End Property

            ''' <summary>
            ''' Matches by reference, then disposes, shifts, renumbers and shrinks the array like
            ''' the polyline version. Removing the last text sets the array to Nothing.
            ''' </summary>
            Public Sub Remove(ByRef Value As Texto)
                Dim Indice As Integer = -1
                Dim Cont As Integer

                If Not IsNothing(ATextos) AndAlso Not IsNothing(Value) Then
                    For Cont = 0 To ATextos.Length - 1
                        If ATextos(Cont) Is Value Then
                            Indice = Cont
                            Exit For
                        End If
                    Next Cont

                    If Indice >= 0 Then
                        ATextos(Indice).Dispose()
                        ATextos(Indice) = Nothing
                        For Cont = Indice To ATextos.Length - 2
                            ATextos(Cont) = ATextos(Cont + 1)
                            ATextos(Cont).ID = Cont
                        Next Cont
                        ATextos(ATextos.Length - 1) = Nothing
                        If ATextos.Length - 2 >= 0 Then
                            ReDim Preserve ATextos(ATextos.Length - 2)
                        Else
                            ATextos = Nothing
                        End If
                    End If
                End If
            End Sub

            ''' <summary>
            ''' Removes by position. An index outside 0 to Length-1, or a null array, is ignored.
            ''' </summary>
            Public Sub RemoveAt(ByVal Index As Integer)
                Dim Cont As Integer

                If Not IsNothing(ATextos) AndAlso Index >= 0 AndAlso Index <= ATextos.Length - 1 Then
                    ATextos(Index).Dispose()
                    ATextos(Index) = Nothing
                    For Cont = Index To ATextos.Length - 2
                        ATextos(Cont) = ATextos(Cont + 1)
                        ATextos(Cont).ID = Cont
                    Next Cont
                    ATextos(ATextos.Length - 1) = Nothing
                    If ATextos.Length - 2 >= 0 Then
                        ReDim Preserve ATextos(ATextos.Length - 2)
                    Else
                        ATextos = Nothing
                    End If
                End If
            End Sub

            ''' <summary>
            ''' Draws each text in order and adds to the layer's shared ConObjs counter for
            ''' progress, stopping after the current text on CancelRedraw or Escape.
            ''' </summary>
            Public Sub Redibujar()
                Dim Cont As Long = 0
                Dim Anterior, Avance As Single

                For Cont = 0 To Me.Count
                    ATextos(Cont).Redibujar()
                    Cap.ConObjs += 1
                    Avance = Cap.ConObjs / (Cap.ToTObjs + 1)
                    If Avance - Anterior > 0.05 Then
                        EnviarAvance(Avance)
                        Anterior = Avance
                    End If
                    CronosActual(False)
                    If CancelRedraw OrElse KeyStatus(Keys.Escape) Then Exit For
                Next
            End Sub

            ''' <summary>
            ''' Disposes every text and drops the array, so Count becomes -1.
            ''' </summary>
            Public Sub Dispose()
                Dim Cont As Integer

                For Cont = 0 To Count
                    ATextos(Cont).Dispose()
                Next
                ATextos = Nothing
            End Sub

            ''' <summary>
            ''' Writes the Integer upper index (-1 when empty) and then each text's record,
            ''' reporting progress in steps of more than 2.5%.
            ''' </summary>
            Protected Friend Overloads Sub Save(ByVal Archivo As Integer)
                Dim Cont As Integer
                Dim Cant As Integer
                Dim Anterior As Single

                If Not IsNothing(Cap) Then EnviarMensaje(Cap.Nombre & My.Resources.ContRes.ContSAIGTxt24)
                Cant = Count
                FilePut(Archivo, Cant)
                Anterior = 0
                For Cont = 0 To Cant
                    If Cont / (Cant + 1) - Anterior > 0.025 Then
                        Anterior = Cont / (Cant + 1)
                        EnviarAvance(Anterior)
                    End If
                    ATextos(Cont).Save(Archivo)
                Next
            End Sub

            ''' <summary>
            ''' Reads the upper index and resizes to exactly that many slots. Each slot then gets a
            ''' new Texto linked to this layer before it reads its own record, in the order Save
            ''' wrote them.
            ''' </summary>
            Protected Friend Overloads Sub Open(ByVal Archivo As Integer)
                Dim Cant As Integer
                Dim Cont As Integer
                Dim Anterior As Single

                FileGet(Archivo, Cant)
                If Not IsNothing(Cap) AndAlso Not Cap.Ocultar Then EnviarMensaje(Cap.Nombre & My.Resources.ContRes.ContSAIGTxt24)
                Dimensionar(Cant)
                Anterior = 0
                For Cont = 0 To Cant
                    If Cont / (Cant + 1) - Anterior > 0.025 Then
                        Anterior = Cont / (Cant + 1)
                        EnviarAvance(Anterior)
                    End If
                    ATextos(Cont) = New Texto
                    ATextos(Cont).CapaPadre = Cap
                    ATextos(Cont).Open(Archivo)
                Next
            End Sub
        End Class

        ''' <summary>
        ''' Signature for progress events; Grilla's Avance event uses it to pass a single progress
        ''' value.
        ''' </summary>
        Public Delegate Sub AvanceEventHandler(ByVal Valor As Single)

    End Class

    Partial Public Class Grilla
        Inherits Object

        ''' <summary>
        ''' Constant that identifies this layer data as a grid.
        ''' </summary>
        Public Const Tipo As SAIGView.TipoDato = TipoDato.Grid
        Private WithEvents Ame As clsAMEFile
        Private WithEvents Grd As clsGRDFile
        ''' <summary>
        ''' Declared as Object, so the property reads below are late-bound; this relies on Option
        ''' Strict Off.
        ''' </summary>
        Private WithEvents ObjVis As Object
        Public Event Avance As AvanceEventHandler
        Private IniArch As Long
        Private FinArch As Long
        Public Unidades As String
        Private Datos(,) As Double
        Private MatCOL(,) As Short
        Private CelCAM(,) As Integer
        Private NumDX As Integer, NumDY As Integer
        Private CapIso As Capa
        Private PasIso As Single

        ''' <summary>
        ''' Without ObjVis the getter returns nothing explicitly, so it yields the Integer default,
        ''' 0.
        ''' </summary>
        <SRCategoryAttribute("Visualizacion"), Browsable(True), SRDisplayName("ProGriTxt239"), SRDescriptionAttribute("ProGriTxt238")> _
        Public ReadOnly Property NumDATX() As Integer
            Get
                If Not IsNothing(ObjVis) Then Return ObjVis.ColsDat
            End Get
        End Property
        Public ReadOnly Property OpenError() As Boolean
            Get
                Return ErrorOpen
            End Get
        End Property
        ''' <summary>
        ''' Returns 0 when there is no ObjVis, otherwise its FilsDat value.
        ''' </summary>
        <SRCategoryAttribute("Visualizacion"), Browsable(True), SRDisplayName("ProGriTxt237"), SRDescriptionAttribute("ProGriTxt236")> _
        Public ReadOnly Property NumDATY() As Integer
            Get
                If IsNothing(ObjVis) Then
                    Return 0
                Else
                    Return ObjVis.FilsDat
                End If
            End Get
        End Property
        ''' <summary>
        ''' Each limit property returns 0 when ObjVis is missing, so a 0 cannot be told apart from a
        ''' real limit at 0.
        ''' </summary>
        <SRCategoryAttribute("Limites"), Browsable(True), SRDisplayName("ProGriTxt248"), SRDescriptionAttribute("ProGriTxt235")> _
        Public ReadOnly Property LMinX() As Single
            Get
                If IsNothing(ObjVis) Then Return 0 Else Return ObjVis.IniX
            End Get
        End Property
        <SRCategoryAttribute("Limites"), Browsable(True), SRDisplayName("ProGriTxt245"), SRDescriptionAttribute("ProGriTxt234")> _
        Public ReadOnly Property LMinY() As Single
            Get
                If IsNothing(ObjVis) Then Return 0 Else Return ObjVis.IniY
            End Get
        End Property
        <SRCategoryAttribute("Limites"), Browsable(True), SRDisplayName("ProGriTxt243"), SRDescriptionAttribute("ProGriTxt233")> _
        Public ReadOnly Property LMaxX() As Single
            Get
                If IsNothing(ObjVis) Then Return 0 Else Return ObjVis.FinX
            End Get
        End Property
        <SRCategoryAttribute("Limites"), Browsable(True), SRDisplayName("ProGriTxt241"), SRDescriptionAttribute("")> _
        Public ReadOnly Property LMaxY() As Single
            Get
                If IsNothing(ObjVis) Then Return 0 Else Return ObjVis.FinY
            End Get
        End Property
        ''' <summary>
        ''' The Z limits are read from ObjVis's MaxDat and MinDat.
        ''' </summary>
        <SRCategoryAttribute("Limites"), Browsable(True), SRDisplayName("ProGriTxt230"), SRDescriptionAttribute("ProGriTxt231")> _
        Public ReadOnly Property LMaxZ() As Single
            Get
                If IsNothing(ObjVis) Then Return 0 Else Return ObjVis.MaxDat
            End Get
        End Property
        <SRCategoryAttribute("Limites"), Browsable(True), SRDisplayName("ProGriTxt229"), SRDescriptionAttribute("ProGriTxt228")> _
        Public ReadOnly Property LMinZ() As Single
            Get
                If IsNothing(ObjVis) Then Return 0 Else Return ObjVis.MinDat
            End Get
        End Property
        ''' <summary>
        ''' MaxDatos and MinDatos are read from ObjVis's MaximoAme and MinimoAme, which are separate
        ''' from the MaxDat and MinDat used by the Z limits.
        ''' </summary>
        <SRCategoryAttribute("Limites"), Browsable(True), SRDisplayName("ProGriTxt227"), SRDescriptionAttribute("ProGriTxt226")> _
        Public ReadOnly Property MaxDatos() As Single
            Get
                If IsNothing(ObjVis) Then Return 0 Else Return ObjVis.MaximoAme
            End Get
        End Property
        <SRCategoryAttribute("Limites"), Browsable(True), SRDisplayName("ProGriTxt225"), SRDescriptionAttribute("ProGriTxt224")> _
        Public ReadOnly Property MinDatos() As Single
            Get
                If IsNothing(ObjVis) Then Return 0 Else Return ObjVis.MinimoAme
            End Get
        End Property

    End Class
End Class
