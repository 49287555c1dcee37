Imports Crisis.Geometry
Imports WELTEZO.FileTypes

''' <summary>
''' Hazard of an AME file, stored in its header as Int16. Sismo and Terremoto name the same
''' hazard (earthquake).
''' </summary>
Public Enum TipoAmenaza As Short
	Vacia = 0
	Terremoto = 1
	Sismo = 1
End Enum

''' <summary>
''' What every AME offers whatever its kind; AMEGeneral implements it.
''' </summary>
Public Interface IAMEGeneral
	Property Active As Boolean
	ReadOnly Property FileName As String
	ReadOnly Property HazardType As TipoAmenaza
	ReadOnly Property Metadata As WELTEZO.MetadatosCAPRA.MetaDatosCAPRA
	ReadOnly Property NumScenarios As Integer
	ReadOnly Property NumIntensities As Integer
	ReadOnly Property NumMoments As Integer
	ReadOnly Property ScenarioName(ByVal NumScenario As Integer) As String
	ReadOnly Property Frequency(ByVal NumScenario As Integer) As Double
	ReadOnly Property CurrentScenarioNumber As Integer
	Sub ReadScenario(ByVal NumScenario As Integer)
	Default ReadOnly Property CurrentScenarioGridHeader(ByVal NumIntensity As Integer, ByVal NumMoment As Integer) As GridHeader
	Function GetBoundsXYZ(ByVal NumIntensity As Integer, ByVal NumMoment As Integer) As GridHeader
	Sub GetIntensityGrid(ByRef Grid(,) As Double, ByVal numScenario As Integer, ByVal numIntensity As Integer, ByVal numMoment As Integer)
	Function GetIntensidad(ByVal NumScenario As Integer, ByVal NumInt As Integer, ByVal NumMoment As Integer,
						   ByVal Posicion As PointType, ByVal Argumentos() As Double) As Double
	Function ComputeHazardMaps(ByVal ComputationGrid As Crisis.GeneralClasses.Clases.MallaCalculo,
							   ByVal NumIntensity As Integer, ByVal ReturnPeriod() As Double,
							   ByVal NumIntensityPoints As Integer, ByVal Zini As Double, ByVal Zfin As Double,
							   ByVal SiteEffects() As WELTEZO.SiteEffects.MallaEfectosSitioSismo) As ModGRN()
	Sub DisplayMetadata()
End Interface

''' <summary>
''' What each kind of AME does in its own way: opening and closing its file.
''' </summary>
Public Interface IAMEParticular
	Function OpenRead(ByVal Archivo As String) As Boolean
	Sub Close()
End Interface

Public Interface IAME
	Inherits IAMEGeneral, IAMEParticular
	Sub WriteHead(ByVal bw As IO.BinaryWriter)
	Sub ReadHead(ByVal br As IO.BinaryReader)
	ReadOnly Property CurrentScenario As Object
End Interface

''' <summary>
''' Gives an unopened AME of the kind named by the class tag that starts the file.
''' </summary>
Public Class AMEFactory
	Public Shared Function getAME(ByVal FileName As String) As IAME
		Dim tipo As String
		Using br As New IO.BinaryReader(New IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read))
			tipo = br.ReadString
		End Using
		Select Case tipo
			Case GetType(AMENormal).Name
				Return New AMENormal
			Case GetType(AMELineal).Name
				Return New AMELineal
			Case GetType(AMEParametrico).Name
				Return New AMEParametrico
			Case Else
				Throw New InvalidCastException("Unknown AME type in " & FileName & ": " & tipo)
		End Select
	End Function
End Class
