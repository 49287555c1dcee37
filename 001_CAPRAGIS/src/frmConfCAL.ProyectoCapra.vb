' Declares, for the frmConfCAL Windows form, one field holding a ClaseProyectoCapra object whose
' events the form can handle.
Imports System.Drawing.Drawing2D
Imports TutorCLASS

Imports WELTEZO.TiledRaster
Imports WELTEZO.Capra
Imports WELTEZO.Capra.Channels
Imports WELTEZO.GDAL
Imports WELTEZO.GDALVB8
Imports WELTEZO.Utilities
Imports WELTEZO.LossFunction
Imports WELTEZO.HazardGrid
Imports Crisis.GeneralClasses
Imports WELTEZO.Capra.CAPRALib.Ejecutar
Imports FormatDBF
Imports WELTEZO.FileTypes
Imports OpenFile
Imports WELTEZO.Capra.CalculosRoam
Imports WELTEZO.Capra.LossFunctions
Partial Public Class frmConfCAL
    Inherits System.Windows.Forms.Form

#Region "Declaraciones"

    ''' <summary>
    ''' WithEvents lets form methods handle this object's events through Handles clauses, and the
    ''' field stays Nothing until a ClaseProyectoCapra instance is assigned.
    ''' </summary>
    Private WithEvents Cpr As WELTEZO.Capra.ClaseProyectoCapra

#End Region

#Region "Componentes Windows Form"

#End Region

End Class
