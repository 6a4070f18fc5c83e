Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Math


Partial Public Class Planche
    Inherits System.Windows.Forms.Form

#Region " Code généré par le Concepteur Windows Form "

#End Region

End Class
