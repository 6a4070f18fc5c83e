
''' <summary>
''' Dialog for entering one text value, whose text and help context are set by Initialisation before
''' it is shown. Validate copies the text into Réponse and returns OK; Cancel returns Cancel without
''' touching Réponse.
''' </summary>
Public Class EditeurNorme
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Written only by the validate button, so after Cancel it keeps its earlier value.
    ''' </summary>
    Public Réponse As String
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public Sub Initialisation(ByVal Aide As String, ByVal Sujet As String, ByVal Défaut As String)
        HelpProvider1.HelpNamespace = Aide
        HelpProvider1.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
        HelpProvider1.SetHelpKeyword(Me, Sujet)

        Titre.Text = Sujet
        Valeur.Text = Défaut
        Valeur.Focus()
    End Sub

    Private Sub BoutonValide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonValide.Click
        Réponse = Valeur.Text
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub BoutonAnnule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonAnnule.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub BoutonAide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonAide.Click
        ' Uses Normalisation.chm under ChmPath, not the file given to Initialisation, with the
        ' title as keyword.
        Help.ShowHelp(Me, ChmPath & "\Normalisation.chm", HelpNavigator.KeywordIndex, Titre.Text)
    End Sub

End Class
