' Declares private structures for field lists, index sets and statistic arrays inside frmConfCAL,
' plus four delegate types taking either a Single or a String.
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports TutorCLASS
Imports WELTEZO_GIS
Imports OpenFile.MiscFunctions
Imports CRIError
Imports WELTEZO_Aplicaciones.MetaData
Imports WELTEZO_Aplicaciones.ModConfProy
Imports WELTEZO_Aplicaciones.Crisis
Imports FUN_Capra_Database.InteraccionFunciones
Imports ERNGIS_Utilities.Conversiones
Imports ERNGIS_Utilities.Validaciones
Imports WELTEZO_GIS.ConvDatos
Imports WELTEZO_Aplicaciones.AplicacionesGIS
Imports FUN_Capra_Database


Partial Public Class frmConfCAL
    Inherits System.Windows.Forms.Form

#Region "Tipos"
    ''' <summary>
    ''' The array member starts as Nothing, so callers must ReDim it before indexing.
    ''' </summary>
    Private Structure DescFuncion
        Dim Campos() As CamposFunciones
    End Structure

    Private Structure PolsInc
        ''' <summary>
        ''' The count is stored apart from the array, and nothing here keeps it equal to the array
        ''' length.
        ''' </summary>
        Dim Indices() As Integer
        Dim TotEncon As Integer
    End Structure

    Private Structure EstdVals
        Dim Valores() As Double
    End Structure


    Private Structure CamposFunciones
        Public NomComp As String
        Public IDTabla As Integer
        Public Campo As String
        Public Tipo As Boolean
        ''' <summary>
        ''' Like every array member in these structures, this starts as Nothing.
        ''' </summary>
        Public Estad() As Double
    End Structure
#End Region

    ''' <summary>
    ''' Each pair shares one signature, so one Single or String handler fits either delegate.
    ''' </summary>
    Private Delegate Sub SetAvanceAtras(ByVal Avan As Single)
    Private Delegate Sub SetAvanceTotalAtras(ByVal Avan As Single)
    Private Delegate Sub SetTiempoAtras(ByVal Text As String)
    Private Delegate Sub SetMensajeAtras(ByVal Text As String)
End Class
