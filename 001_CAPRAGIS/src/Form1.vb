Imports WELTEZO.Capra
Imports WELTEZO.FileTypes
Imports WELTEZO.SiteEffects.AMPLIFICATION
Imports WELTEZO.GDALVB8
Imports WELTEZO.SiteEffects.PGA
Imports WELTEZO.SiteEffects.MANNING
Imports TutorCLASS
Imports Crisis.GeneralClasses
Imports OpenFile
Imports WELTEZO.MiniGraph
Imports Crisis.GeneralFunctions
Imports WELTEZO.HazardGrid
Imports System.Data.SqlClient
Imports WELTEZO.SiteEffects.LIQUEFACTION
Imports SAIG

Partial Class Form1
    Inherits System.Windows.Forms.Form

End Class
