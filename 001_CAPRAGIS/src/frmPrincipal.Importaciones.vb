Imports System
Imports System.Windows.Forms

Imports Microsoft.VisualBasic

Imports WELTEZO.MetadatosCAPRA.Import

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

#Region " Controles Generados por el Diseñador de Windows Forms "

#End Region

End Class
