' Holds a set of vulnerability entries, each keyed by a structural-system name, and reads or
' writes them as either a plain DAT listing or an XML document. VulnerabilidadCapraRW is the shape
' XmlSerializer reads and writes. Its ToVulnerabilidadCapra method loads each listed file into the
' working VulnerabilidadCAPRA, and ToRw turns that object back into a VulnerabilidadCapraRW for
' ExportToXml. Lee checks the first line of a file to choose between LeeDat and LeeXml, and both
' report success as a Boolean. Entries sit in a Hashtable, so output order follows the table's
' enumeration, and a repeated name keeps its first entry.
Imports WELTEZO.HazardGrid
Imports System.ComponentModel
Imports System.Xml.Serialization
Public Class VulnerabilidadCapraRW
  Public Abstract As String = ""
  Public HazardType As TipoAmenaza = TipoAmenaza.Terremoto
  Public StructuralSystems As New List(Of StructuralItem)


  ''' <summary>
  ''' errores is always replaced by a new list, so anything the caller put in it is lost. A file
  ''' that cannot be read adds a message and is skipped rather than stopping the loop, so the
  ''' returned object can hold fewer entries than StructuralSystems; callers must check
  ''' errores.Count, as LeeXml does.
  ''' </summary>
  Public Function ToVulnerabilidadCapra(archivoRW As String, ByRef errores As ArrayList) As VulnerabilidadCAPRA

    errores = New ArrayList

    Dim VC As New VulnerabilidadCAPRA
    VC.SetFileName(archivoRW)
    VC.Abstract = Me.Abstract
    VC.HazardType = Me.HazardType

    For Each subestructure In StructuralSystems
      Dim archivoFVU As String = subestructure.FileName

      ' Relative names resolve against the XML file's folder: archivoRW "data\v.xml" with FileName
      ' "m.fvu" gives "data\m.fvu".
      If Not IO.Path.IsPathRooted(archivoFVU) Then
        archivoFVU = IO.Path.Combine(IO.Path.GetDirectoryName(archivoRW), archivoFVU)
      End If

      Dim nuevoElemento As VulnerabilityItem = VulnerabilityItem.LeeFVU(archivoFVU)
      If nuevoElemento Is Nothing Then
        errores.Add("Imposible leer archivo de vulnerabilidad " & archivoFVU)
      Else
        ' The intensity measure stored in the XML overrides whatever the loaded file carried.
        nuevoElemento.IntensityMeasure = subestructure.IntensityMeasure
        VC.AddVulnerabilityElement(subestructure.Name, nuevoElemento)
      End If
    Next

    Return VC

  End Function

End Class

<DesignerCategory("code")>
<Serializable>
Public Class VulnerabilidadCAPRA


#Region "Internal State"
  Private mvarAbstract As String = "Empty description"

  Private mvarFileName As String = ""

  Private mvarElementos As New Hashtable

  Private mvarHazardType As TipoAmenaza = TipoAmenaza.Terremoto

  Dim UltimoError As String = ""

#End Region

#Region "Getters && Setteres"

  Public Property Abstract As String
    Get
      Abstract = mvarAbstract
    End Get
    Set(value As String)
      mvarAbstract = value
    End Set
  End Property


  Public Property HazardType As TipoAmenaza
    Get
      Return mvarHazardType
    End Get
    Set(value As TipoAmenaza)
      mvarHazardType = value
    End Set
  End Property

  ''' <summary>
  ''' With absolutePaths False only the bare file name is kept, so the exported XML reloads
  ''' correctly only when the vulnerability files sit in the same folder as the XML.
  ''' </summary>
  Public Function ToRw(absolutePaths As Boolean) As VulnerabilidadCapraRW

    Dim response As New VulnerabilidadCapraRW

    response.Abstract = Me.Abstract
    response.HazardType = Me.HazardType
    For Each element In mvarElementos.Keys
      Dim newStructuralItem As New StructuralItem
      newStructuralItem.Name = CStr(element)
      newStructuralItem.FileName = GetElemento(CStr(element)).FileName
      If Not absolutePaths Then newStructuralItem.FileName = IO.Path.GetFileName(newStructuralItem.FileName)

      newStructuralItem.IntensityMeasure = GetElemento(CStr(element)).IntensityMeasure
      response.StructuralSystems.Add(newStructuralItem)
    Next

    Return response

  End Function

  Public Sub ExportToXml(filename As String, absolutePaths As Boolean)
    Dim objetoRw As VulnerabilidadCapraRW = ToRw(absolutePaths)
    Dim serializer As New Xml.Serialization.XmlSerializer(GetType(VulnerabilidadCapraRW))
    ' StreamWriter overwrites an existing file; the Finally closes it even when Serialize throws.
    Dim textWriter As New IO.StreamWriter(filename)
    Try
      serializer.Serialize(textWriter, objetoRw)
    Finally
      textWriter.Close()
    End Try
  End Sub


  Public Sub New()
    mvarAbstract = "Empty description"
    mvarElementos = New Hashtable
    mvarElementos.Clear()
    mvarHazardType = TipoAmenaza.Terremoto
  End Sub




#End Region

#Region "Collection functionality"

  ''' <summary>
  ''' Returns the physical vulnerability function stored under the given key
  ''' </summary>
  Public Function GetFVFisica(clave As String) As FuncionDeVulnerabilidad

    If mvarElementos.ContainsKey(clave) Then
      GetFVFisica = CType(mvarElementos.Item(clave), VulnerabilityItem).FVFisica
    Else
      GetFVFisica = Nothing
    End If
  End Function

  Public Function GetFVHumana(clave As String) As FuncionDeVulnerabilidad

    If mvarElementos.ContainsKey(clave) Then
      GetFVHumana = CType(mvarElementos.Item(clave), VulnerabilityItem).FVHumana
    Else
      GetFVHumana = Nothing
    End If
  End Function


  Public Function GetElemento(clave As String) As VulnerabilityItem

    If mvarElementos.ContainsKey(clave) Then
      GetElemento = CType(mvarElementos.Item(clave), VulnerabilityItem)
    Else
      GetElemento = Nothing
    End If
  End Function

  ''' <summary>
  ''' Key order follows Hashtable enumeration, not the order in which entries were added.
  ''' </summary>
  <XmlIgnore>
  Public ReadOnly Property Claves As ArrayList
    Get
      Dim v As New ArrayList
      Dim dictEnum As IDictionaryEnumerator = mvarElementos.GetEnumerator()
      While dictEnum.MoveNext()
        Dim dictEntry As DictionaryEntry = CType(dictEnum.Current, DictionaryEntry)
        v.Add(dictEntry.Key.ToString())
      End While
      Return v
    End Get
  End Property

  Public Sub Clear()
    mvarAbstract = "Empty description"
    mvarFileName = ""
    mvarElementos.Clear()
    mvarHazardType = TipoAmenaza.Terremoto
  End Sub

  ''' <summary>
  ''' Replaces all state with the other container's state. The entries are added by reference, so
  ''' both containers share the same VulnerabilityItem objects afterwards.
  ''' </summary>
  Public Sub IgualaCon(newVC As VulnerabilidadCAPRA)

    mvarAbstract = newVC.mvarAbstract
    mvarFileName = newVC.mvarFileName
    mvarHazardType = newVC.mvarHazardType
    mvarElementos.Clear()

    Dim dictEnum As IDictionaryEnumerator = newVC.mvarElementos.GetEnumerator()
    While dictEnum.MoveNext()
      Dim dictEntry As DictionaryEntry = CType(dictEnum.Current, DictionaryEntry)
      mvarElementos.Add(dictEntry.Key, dictEntry.Value)
    End While

  End Sub
  ''' <summary>
  ''' Adds a vulnerability element under the given key, unless the key already exists
  ''' </summary>
  Public Sub AddVulnerabilityElement(clave As String, newElement As VulnerabilityItem)

    ' A repeated key is ignored silently, so the first element added under a name wins.
    If Not mvarElementos.ContainsKey(clave) Then
      mvarElementos.Add(clave, newElement)
    End If

  End Sub
  ''' <summary>
  ''' Removes the vulnerability element stored under the given key
  ''' </summary>
  Public Sub RemoveVulnerabilityElement(clave As String)

    If mvarElementos.ContainsKey(clave) Then
      mvarElementos.Remove(clave)
    End If
  End Sub
#End Region


#Region "Lectura y escritura"

  ''' <summary>
  ''' Reads the DAT layout that WriteToDat writes: an abstract line, a count, then one line per
  ''' entry, e.g. "Frame,1,frame.fvu" gives name "Frame", intensity 1 and file "frame.fvu". The
  ''' first pass only checks that every listed file exists and collects every missing one in
  ''' UltimoError. The second pass, which loads the entries, runs only if the first pass found
  ''' nothing wrong. Existing entries are not cleared, so reading into a filled container merges,
  ''' and existing keys are kept.
  ''' </summary>
  Private Function LeeDat(Archivo As String) As Boolean
    Dim nf, nv, intensidad As Integer
    Dim ArchivoFVU As String
    Dim i As Integer
    Dim mNombreElemento As String

    nf = FreeFile()

    ArchivoFVU = ""

    UltimoError = ""

    If Not My.Computer.FileSystem.FileExists(Archivo) Then
      UltimoError = "Vulnerability file not exist [" & Archivo & "]"
      LeeDat = False
      Exit Function
    End If

    Try
      ' The first pass already overwrites mvarAbstract, even when it later returns False.
      FileOpen(nf, Archivo, OpenMode.Input, OpenAccess.Read)
      mvarAbstract = LineInput(nf)


      Input(nf, nv)
      For i = 1 To nv

        mNombreElemento = ""
        Input(nf, mNombreElemento)
        mNombreElemento = Trim(mNombreElemento)
        Input(nf, intensidad)
        ArchivoFVU = Trim(LineInput(nf))
        If Not IO.Path.IsPathRooted(ArchivoFVU) Then
          ArchivoFVU = IO.Path.Combine(IO.Path.GetDirectoryName(Archivo), ArchivoFVU)
        End If
        If Not My.Computer.FileSystem.FileExists(ArchivoFVU) Then
          If UltimoError <> "" Then UltimoError = UltimoError & vbCrLf
          UltimoError = UltimoError & "FVU file not exist [" & ArchivoFVU & "]"
        End If
      Next
      FileClose(nf)

    Catch ex As Exception

      If UltimoError <> "" Then UltimoError = UltimoError & vbCrLf
      UltimoError = UltimoError & ex.Message

      mvarFileName = ""
      FileClose(nf)
      Return False
    End Try

    If Not UltimoError = "" Then
      Return False
    End If


    Try
      FileOpen(nf, Archivo, OpenMode.Input, OpenAccess.Read)
      Dim unaVulnerabilidad As VulnerabilityItem
      mvarAbstract = LineInput(nf)


      Input(nf, nv)
      For i = 1 To nv
        mNombreElemento = ""
        Input(nf, mNombreElemento)
        mNombreElemento = Trim(mNombreElemento)
        Input(nf, intensidad)
        ArchivoFVU = Trim(LineInput(nf))
        If Not IO.Path.IsPathRooted(ArchivoFVU) Then
          ArchivoFVU = IO.Path.Combine(IO.Path.GetDirectoryName(Archivo), ArchivoFVU)
        End If

        ' If this load throws, entries already added in this pass remain, and the catch message
        ' names the file being processed through ArchivoFVU.
        unaVulnerabilidad = VulnerabilityItem.LeeFVU(ArchivoFVU)
        unaVulnerabilidad.IntensityMeasure = intensidad
        AddVulnerabilityElement(mNombreElemento, unaVulnerabilidad)

      Next
      mvarFileName = Archivo
      FileClose(nf)
      Return True

    Catch ex As Exception
      If UltimoError <> "" Then UltimoError = UltimoError & vbCrLf
      UltimoError = UltimoError & ex.Message & vbCrLf & "Origin file: " & ArchivoFVU
      mvarFileName = ""
      FileClose(nf)
      Return False
    End Try

  End Function

  ''' <summary>
  ''' The container changes only when every listed file loaded. Otherwise, or on any exception, it
  ''' returns False and leaves UltimoError unchanged. On success IgualaCon also sets FileName to the
  ''' XML path, because ToVulnerabilidadCapra recorded it.
  ''' </summary>
  Private Function LeeXml(Archivo As String) As Boolean
    Dim nmsRead As IO.StreamReader = Nothing
    Dim vectorErrores As New ArrayList
    Try
      nmsRead = New IO.StreamReader(Archivo)

      Dim Deserializador As New Xml.Serialization.XmlSerializer(GetType(VulnerabilidadCapraRW))
      Dim vulnerabilityCapraRw As VulnerabilidadCapraRW = CType(Deserializador.Deserialize(nmsRead), VulnerabilidadCapraRW)

      Dim objetoLectura As VulnerabilidadCAPRA = vulnerabilityCapraRw.ToVulnerabilidadCapra(Archivo, vectorErrores)

      If vectorErrores.Count = 0 Then
        IgualaCon(objetoLectura)
        Return True
      Else
        Return False
      End If


    Catch ex As Exception
      Return False
    Finally
      If Not nmsRead Is Nothing Then nmsRead.Close()
    End Try

  End Function

  ''' <summary>
  ''' Lee un contenedor de vulnerabilidad. Se detecta automáticamente el 
  ''' tipo DAT o XML
  ''' </summary>
  Public Function Lee(archivo As String) As Boolean

    ' A missing file goes straight to LeeDat so its "not exist" message reaches LastError.
    Dim tipo As String = "dat"
    'Los archivos DAT hasta el momento no tienen primera línea 
    'que contenga la palabra XML. 

    If Not My.Computer.FileSystem.FileExists(archivo) Then Return LeeDat(archivo)
    ' The check is case-sensitive on the first line only: "<?xml version=..." selects XML, and an
    ' empty file (ReadLine returns Nothing) falls back to DAT.
    Dim nms As New IO.StreamReader(archivo)
    Dim linea As String = nms.ReadLine()
    If linea IsNot Nothing AndAlso linea.Contains("xml") Then 'Así porque cabe la posibilidad de que hayan distintos tipos de codificación
      tipo = "xml"
    Else
      tipo = "dat"
    End If
    nms.Close()


    Select Case tipo
      Case "dat"
        Lee = LeeDat(archivo)
      Case "xml"
        Lee = LeeXml(archivo)
    End Select

  End Function

  ''' <summary>
  ''' Writes the count through NumTipos, so it always matches the number of entry lines that follow.
  ''' With absolutePaths False, LeeDat later resolves the bare names against the folder of the DAT
  ''' file. An existing file is overwritten.
  ''' </summary>
  Public Sub WriteToDat(fileName As String, absolutePaths As Boolean)
    Dim nf As Integer = FreeFile()

    FileOpen(nf, fileName, OpenMode.Output)

    PrintLine(nf, mvarAbstract)
    PrintLine(nf, NumTipos)

    Dim dictEnum As IDictionaryEnumerator = mvarElementos.GetEnumerator()
    While dictEnum.MoveNext()
      Dim dictEntry As DictionaryEntry = CType(dictEnum.Current, DictionaryEntry)
      Dim unContenedor As VulnerabilityItem = CType(dictEntry.Value, VulnerabilityItem)
      Dim nombre As String = ""

      If absolutePaths Then
        nombre = unContenedor.FileName
      Else
        nombre = IO.Path.GetFileName(unContenedor.FileName)
      End If
      PrintLine(nf, dictEntry.Key.ToString() & "," & unContenedor.IntensityMeasure & "," & nombre)
    End While

    FileClose(nf)
  End Sub

#End Region

#Region "C. Propiedades"


  Public ReadOnly Property NumTipos As Integer
    Get
      Return mvarElementos.Count()
    End Get
  End Property

  Public ReadOnly Property FileName As String
    Get
      Return mvarFileName
    End Get
  End Property

  ''' <summary>
  ''' Called by ToVulnerabilidadCapra to record the XML path; LeeDat sets the field itself.
  ''' </summary>
  Public Sub SetFileName(newFileName As String)
    mvarFileName = newFileName
  End Sub

  ''' <summary>
  ''' Only LeeDat fills this; it is reset at the start of each LeeDat call.
  ''' </summary>
  Public ReadOnly Property LastError As String
    Get
      Return UltimoError
    End Get
  End Property

#End Region


End Class
