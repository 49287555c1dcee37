Imports System.IO

''' <summary>
''' The program's project (.cpv): its header (user, country, description, dates, calculation
''' settings, site-effect files, clipping mask, a small picture of the map) followed by the map view
''' that SAIGView.Save writes and SAIGView.Open reads. With Plano Nothing, or Open(file, False), only
''' the header is read, as the recent-projects tree and the preview need.
''' </summary>
Public Class ClsProyCAPRA

    ''' <summary>
    ''' MultiRiesgo holds a scenario index (0, 1, ...) for a single-scenario calculation, or one of
    ''' these values.
    ''' </summary>
    Public Enum TipoRiesgo
        SinEscenario = -1
        Multiriesgo = -2
    End Enum

    Public Event Abriendo()
    Public Event Avance(ByVal Porcentaje As Single)
    Public Event Mensaje(ByVal Texto As String)
    Public Event Abierto()
    Public Event Guardado()
    Public Event Cerrado()

    Private Const Firma As String = "CAPRA-CPV"
    Private Const VersionArchivo As Single = 3
    Private Const AnchoMiniVista As Integer = 240

    Private Plano As SAIG.SAIGView
    Private mArchivo As String = ""
    Private mSoloLectura As Boolean
    Private mCambios As Boolean

    Private mPais As String = ""
    Private mDescrip As String = ""
    Private mUsuar As String = ""
    Private mMultiRiesgo As TipoRiesgo = TipoRiesgo.SinEscenario
    Private mNumEven As Integer
    Private mTotalcalculo As Single
    Private mMascaraCAL As String = ""

    Public Creacion As Date = Now
    Public Edicion As Date = Now
    Public MiniVista As Image
    ''' <summary>Site-effect grids of the calculation (ReDim'd by the callers).</summary>
    Public EfecSitio() As String = {}
    ''' <summary>EvenMulti(hazard row, event) = 1 when the hazard takes part in the event.</summary>
    Public EvenMulti(50, 99) As Integer

    Public Sub New(ByVal Plano As SAIG.SAIGView)
        Me.Plano = Plano
    End Sub

    Public ReadOnly Property Archivo() As String
        Get
            Return mArchivo
        End Get
    End Property

    ''' <summary>True for a project opened from a read-only file or from DIR_APP\Plantillas.</summary>
    Public ReadOnly Property SoloLectura() As Boolean
        Get
            Return mSoloLectura
        End Get
    End Property

    ''' <summary>Changes to the header or to the map since the project was opened or saved.</summary>
    Public ReadOnly Property Cambios() As Boolean
        Get
            If mCambios Then Return True
            If Plano Is Nothing Then Return False
            Return Plano.Cambios
        End Get
    End Property

    Public Property Pais() As String
        Get
            Return mPais
        End Get
        Set(ByVal value As String)
            If value <> mPais Then mPais = value : mCambios = True
        End Set
    End Property

    Public Property Descrip() As String
        Get
            Return mDescrip
        End Get
        Set(ByVal value As String)
            If value <> mDescrip Then mDescrip = value : mCambios = True
        End Set
    End Property

    Public Property Usuar() As String
        Get
            Return mUsuar
        End Get
        Set(ByVal value As String)
            If value <> mUsuar Then mUsuar = value : mCambios = True
        End Set
    End Property

    Public Property MultiRiesgo() As TipoRiesgo
        Get
            Return mMultiRiesgo
        End Get
        Set(ByVal value As TipoRiesgo)
            If value <> mMultiRiesgo Then mMultiRiesgo = value : mCambios = True
        End Set
    End Property

    ''' <summary>Highest zero-based event index of the multi-hazard calculation.</summary>
    Public Property NumEven() As Integer
        Get
            Return mNumEven
        End Get
        Set(ByVal value As Integer)
            If value <> mNumEven Then mNumEven = value : mCambios = True
        End Set
    End Property

    ''' <summary>Seconds the last calculation took; 0 when the project has no results.</summary>
    Public Property Totalcálculo() As Single
        Get
            Return mTotalcalculo
        End Get
        Set(ByVal value As Single)
            If value <> mTotalcalculo Then mTotalcalculo = value : mCambios = True
        End Set
    End Property

    ''' <summary>Shapefile whose polygons limit the calculation; "" for none.</summary>
    Public Property MascaraCAL() As String
        Get
            Return mMascaraCAL
        End Get
        Set(ByVal value As String)
            If value <> mMascaraCAL Then mMascaraCAL = value : mCambios = True
        End Set
    End Property

    ''' <summary>
    ''' Result tables that the calculation writes beside each exposure layer's shapefile: the
    ''' layer's root plus "_Riesgo.dbf" for the multi-hazard calculation, or "_Escenario n.dbf" for
    ''' scenario n. Capa Nothing gives those of every exposure layer selected for the calculation.
    ''' </summary>
    Public Function ArchivoSalida(ByVal Capa As SAIG.SAIGView.Capa) As String()
        Dim Lista As New List(Of String)
        Dim Sufijo As String
        If mMultiRiesgo = TipoRiesgo.Multiriesgo Then
            Sufijo = "_Riesgo.dbf"
        ElseIf mMultiRiesgo >= 0 Then
            Sufijo = "_Escenario " & CStr(mMultiRiesgo + 1) & ".dbf"
        Else
            Return Lista.ToArray
        End If
        If Capa IsNot Nothing Then
            If Capa.ShapeAsoc IsNot Nothing Then Lista.Add(NombreRAIZ(Capa.ShapeAsoc.Archivo) & Sufijo)
        Else
            For I As Integer = 0 To SAIG.SAIGView.Capas.Count
                With SAIG.SAIGView.Capas(I)
                    If .ShapeAsoc IsNot Nothing AndAlso .Infraestructura AndAlso .SelRiesgo Then Lista.Add(NombreRAIZ(.ShapeAsoc.Archivo) & Sufijo)
                End With
            Next
        End If
        Return Lista.ToArray
    End Function

    ''' <summary>
    ''' Writes the header and, with a map, the map view. Returns False (with a message) on failure.
    ''' </summary>
    Public Function Save(ByVal NomArchivo As String) As Boolean
        Try
            RaiseEvent Mensaje(NombreFILE(NomArchivo))
            RaiseEvent Avance(0)
            If Plano IsNot Nothing Then
                Try
                    Dim Img As Image = Plano.Imagen(False, False)
                    Dim Alto As Integer = Math.Max(1, CInt(AnchoMiniVista * Img.Height / Math.Max(Img.Width, 1)))
                    MiniVista = New Bitmap(Img, AnchoMiniVista, Alto)
                Catch
                End Try
            End If
            Edicion = Now
            Dim Inicio As Long
            Using FS As New FileStream(NomArchivo, FileMode.Create, FileAccess.Write)
                Dim BW As New BinaryWriter(FS, System.Text.Encoding.UTF8)
                BW.Write(Firma)
                BW.Write(VersionArchivo)
                BW.Write(mUsuar) : BW.Write(mPais) : BW.Write(mDescrip)
                BW.Write(Creacion.ToBinary) : BW.Write(Edicion.ToBinary)
                BW.Write(mTotalcalculo)
                BW.Write(CInt(mMultiRiesgo))
                BW.Write(mNumEven)
                BW.Write(EvenMulti.GetUpperBound(0)) : BW.Write(EvenMulti.GetUpperBound(1))
                For I As Integer = 0 To EvenMulti.GetUpperBound(0)
                    For J As Integer = 0 To EvenMulti.GetUpperBound(1)
                        BW.Write(EvenMulti(I, J))
                    Next
                Next
                BW.Write(EfecSitio.Length)
                For Each E As String In EfecSitio
                    BW.Write(If(E, ""))
                Next
                BW.Write(mMascaraCAL)
                Dim Bytes() As Byte = {}
                If MiniVista IsNot Nothing Then
                    Using MS As New MemoryStream
                        MiniVista.Save(MS, Imaging.ImageFormat.Png)
                        Bytes = MS.ToArray
                    End Using
                End If
                BW.Write(Bytes.Length) : BW.Write(Bytes)
                BW.Flush()
                Inicio = FS.Position
            End Using
            RaiseEvent Avance(0.2)
            ' SAIGView counts file positions from 1.
            If Plano IsNot Nothing Then Plano.Save(NomArchivo, CInt(Inicio + 1))
            ' Columns computed on a loaded layer (CambiosDBF) go to its .dbf.
            For I As Integer = 0 To SAIG.SAIGView.Capas.Count
                With SAIG.SAIGView.Capas(I)
                    If .ShapeAsoc IsNot Nothing AndAlso .ShapeAsoc.CambiosDBF AndAlso Table2DBF(.TablaObjetos, NombreRAIZ(.ShapeAsoc.Archivo) & ".dbf", True) Then .ShapeAsoc.CambiosDBF = False
                End With
            Next
            mArchivo = NomArchivo
            mSoloLectura = False
            mCambios = False
            RaiseEvent Avance(1)
            RaiseEvent Mensaje("")
            RaiseEvent Guardado()
            Return True
        Catch ex As Exception
            RaiseEvent Mensaje(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the header of NomArchivo and, when CargarPlano is True and there is a map, loads the
    ''' map view into it. Returns False when the file is not a project or can't be read.
    ''' </summary>
    Public Function Open(ByVal NomArchivo As String, ByVal CargarPlano As Boolean) As Boolean
        Dim Inicio As Long, Version As Single
        Dim Cargar As Boolean = CargarPlano And Plano IsNot Nothing
        Try
            If Cargar Then
                RaiseEvent Abriendo()
                RaiseEvent Mensaje(NombreFILE(NomArchivo))
                RaiseEvent Avance(0)
            End If
            Using FS As New FileStream(NomArchivo, FileMode.Open, FileAccess.Read, FileShare.Read)
                Dim BR As New BinaryReader(FS, System.Text.Encoding.UTF8)
                If FS.Length < Firma.Length + 1 OrElse BR.ReadString() <> Firma Then Return False
                Version = BR.ReadSingle
                mUsuar = BR.ReadString : mPais = BR.ReadString : mDescrip = BR.ReadString
                Creacion = Date.FromBinary(BR.ReadInt64) : Edicion = Date.FromBinary(BR.ReadInt64)
                mTotalcalculo = BR.ReadSingle
                mMultiRiesgo = BR.ReadInt32
                mNumEven = BR.ReadInt32
                Dim N0 As Integer = BR.ReadInt32, N1 As Integer = BR.ReadInt32
                ReDim EvenMulti(Math.Max(N0, 50), Math.Max(N1, 99))
                For I As Integer = 0 To N0
                    For J As Integer = 0 To N1
                        EvenMulti(I, J) = BR.ReadInt32
                    Next
                Next
                ReDim EfecSitio(BR.ReadInt32 - 1)
                For I As Integer = 0 To EfecSitio.Length - 1
                    EfecSitio(I) = BR.ReadString
                Next
                mMascaraCAL = BR.ReadString
                Dim Bytes() As Byte = BR.ReadBytes(BR.ReadInt32)
                MiniVista = Nothing
                If Bytes.Length > 0 Then
                    Using MS As New MemoryStream(Bytes)
                        MiniVista = New Bitmap(Image.FromStream(MS))
                    End Using
                End If
                Inicio = FS.Position
            End Using
            mArchivo = NomArchivo
            mSoloLectura = (File.GetAttributes(NomArchivo) And FileAttributes.ReadOnly) <> 0 OrElse
                           UCase(Replace(NombreDIR(NomArchivo), "/", "\")) = UCase(Replace(DIR_APP & "\Plantillas", "/", "\"))
            mCambios = False
            If Cargar Then
                RaiseEvent Avance(0.1)
                ' Files no longer at their stored paths are looked for in the project's own folder
                ' (beside the .cpv or in a folder of their folder's name, as the export lays them).
                SAIG.SAIGView.DirBusqueda = {NombreDIR(NomArchivo)}
                If Not Plano.Open(NomArchivo, CInt(Inicio + 1), Version) Then
                    RaiseEvent Mensaje("")
                    Return False
                End If
                RaiseEvent Avance(1)
                RaiseEvent Mensaje("")
                RaiseEvent Abierto()
            End If
            Return True
        Catch ex As Exception
            If Cargar Then RaiseEvent Mensaje(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Leaves an empty project with no file (the map is emptied by the Cerrado handler).
    ''' </summary>
    Public Sub Cerrar()
        mArchivo = "" : mPais = "" : mDescrip = "" : mUsuar = "" : mMascaraCAL = ""
        mMultiRiesgo = TipoRiesgo.SinEscenario
        mNumEven = 0 : mTotalcalculo = 0
        ReDim EvenMulti(50, 99)
        ReDim EfecSitio(-1)
        Creacion = Now : Edicion = Now
        MiniVista = Nothing
        mSoloLectura = False : mCambios = False
        RaiseEvent Cerrado()
    End Sub

End Class
