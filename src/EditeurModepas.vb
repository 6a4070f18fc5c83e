Public Class EditeurModepas
    Inherits System.Windows.Forms.Form

#Region " Code généré par le Concepteur Windows Form "

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

    End Sub

#End Region

    Private Sub BoutonValider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonValider.Click
        DialogResult = DialogResult.OK    '>> disparition de la feuille de l'écran
        Close()
    End Sub

    Private Sub BoutonAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonAnnuler.Click
        ' Callers see Abort rather than Cancel, and the password text is emptied.
        DialogResult = Windows.Forms.DialogResult.Abort    '>> disparition de la feuille de l'écran
        TextBox1.Text = ""
        Close()
    End Sub

    Private Sub EditeurModepas_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        TextBox1.Focus()
    End Sub
End Class
