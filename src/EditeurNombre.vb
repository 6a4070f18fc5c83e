Public Class EditeurNombre
    Inherits System.Windows.Forms.Form

#Region " Code généré par le Concepteur Windows Form "

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' The form has no CancelButton, so Escape is handled here. The counter only accepts 0 to 9.
    ''' </summary>
    Private Sub Compteur_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Compteur.KeyDown
        If e.KeyCode = Keys.Enter Then
            DialogResult = DialogResult.OK    '>> disparition de la feuille de l'écran
            Close()
        End If
        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel    '>> disparition de la feuille de l'écran
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Focus goes to the counter so the keys act on it at once.
    ''' </summary>
    Private Sub EditeurNombre_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Compteur.Focus()
    End Sub

End Class
