' When the about form loads, fills its description text with one of two French texts chosen by
' PRO, and only in the PRO case puts Code into Label3.
Option Strict Off
Option Explicit On

Public Class FeuilleAbout
    Inherits System.Windows.Forms.Form

    Private Sub FeuilleAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If PRO Then
            TextAPropos.Text = "Cette application est destinée au dessin industriel pour les métiers de la mécanique. Vous y trouverez les symboles normalisés utilisés conformément aux normes en vigueur dans l'industrie."
            ' Outside the PRO branch, Label3 is left unchanged.
            Label3.Text = Code
        Else
            TextAPropos.Text = "Cette application gratuite permet de créer, lire, modifier et imprimer tous les fichiers SyveVik(.cao). Elle est 100% compatible avec SyveVik PRO."
        End If
    End Sub

End Class
