Public Class EditeurLongueur
    Inherits System.Windows.Forms.Form
#Region " Code généré par le Concepteur Windows Form "

    ' Déclaration des VARIABLES GLOBALES

    Dim Valeur As Double
    ''' <summary>
    ''' Values are shown divided by Unité and stored multiplied by it, so Valeur always stays in
    ''' base units. "0.##" shows at most two decimals and drops trailing zeros.
    ''' </summary>
    Dim FormatNombre As String = "0.##"

    Public Sub New()

        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent()

    End Sub

#End Region

    Private Sub CelluleValeur_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Cellule.KeyDown
        ' The form has no AcceptButton, so Enter and Escape are handled here.
        If e.KeyCode = Keys.Enter Then
            DialogResult = DialogResult.OK    '>> disparition de la feuille de l'écran
            Close()
        End If
        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel    '>> disparition de la feuille de l'écran
            Close()
        End If
    End Sub

    Private Sub MnuEntier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEntier.Click
        ' "0." rounds the display to a whole number, for example 12.6 shows as 13.
        FormatNombre = "0."
        Cellule.Text = Format(Valeur / Unité, FormatNombre)
        MnuEntier.Enabled = False
        Mnu2décimales.Enabled = True
        Mnu3décimales.Enabled = True
    End Sub

    Private Sub Mnu2décimales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu2décimales.Click
        FormatNombre = "0.##"
        Cellule.Text = Format(Valeur / Unité, FormatNombre)
        MnuEntier.Enabled = True
        Mnu2décimales.Enabled = False
        Mnu3décimales.Enabled = True
    End Sub

    Private Sub Mnu3décimales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu3décimales.Click
        FormatNombre = "0.###"
        Cellule.Text = Format(Valeur / Unité, FormatNombre)
        MnuEntier.Enabled = True
        Mnu2décimales.Enabled = True
        Mnu3décimales.Enabled = False
    End Sub

    Private Sub Cellule_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cellule.TextChanged
        ' Setting Text from code clears Modified, so only typing updates Valeur. Switching to
        ' whole-number display therefore never rounds the stored value.
        If Cellule.Modified = True Then
            Valeur = Numcara(Cellule.Text) * Unité
        End If
    End Sub

    Public Property Nombre() As Double
        ' Lit la propriété Nombre pour l'affichage dans la fiche de détail.
        Get
            Return Valeur
        End Get
        ' Ecrit la propriété Nombre pour la saisie dans la fiche de détail.
        Set(ByVal Value As Double)
            Cellule.Text = Format(Value / Unité, FormatNombre)
            Valeur = Value
        End Set
    End Property

    ''' <summary>
    ''' Clearing the text from code leaves Valeur unchanged, so Nombre still returns the last value.
    ''' </summary>
    Sub Effacer()
        Cellule.Text = ""
    End Sub

    ''' <summary>
    ''' Selecting all lets the first keystroke replace the whole value.
    ''' </summary>
    Private Sub EditeurLongueur_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Cellule.Focus()
        Cellule.SelectAll()
    End Sub

    ' Aide associée au formulaire
    Public Sub Aide(ByVal Cléf As String)
        Me.HelpProvider1.SetHelpKeyword(Me, Cléf)
    End Sub

    Private Sub EditeurLongueur_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Texte de démarrage d'aide
        HelpProvider1.HelpNamespace = ChmPath & "\Vallevo.chm"
        ' Help opens at the keyword index, using the keyword given to Aide.
        Me.HelpProvider1.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
    End Sub
End Class
