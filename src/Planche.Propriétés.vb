#Region " Imports "

Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

#End Region

Partial Public Class Planche
    Inherits System.Windows.Forms.Form

#Region " Rempli mnuPropriétés "

#End Region

End Class
