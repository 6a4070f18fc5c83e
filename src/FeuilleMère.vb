' Declares the parts of a Windows Forms window: the items of a main menu, a context menu and a
' help provider. Each is held in a WithEvents field, so Handles clauses in the class can bind to
' its events. The constructor builds them through InitializeComponent, and Dispose releases the
' component container before handing off to the base form.
Partial Public Class FeuilleMère
    Inherits System.Windows.Forms.Form

    Friend WithEvents MnuFichierEnregistrer As System.Windows.Forms.MenuItem

    Friend WithEvents MnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAide As System.Windows.Forms.MenuItem
    Friend WithEvents Séparateur2 As System.Windows.Forms.MenuItem
    Friend WithEvents Séparateur3 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModEmploi As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFichierDernier As System.Windows.Forms.MenuItem

    Friend WithEvents MenuPRO As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFichierRécent1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Séparateur1 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFenêtres As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFichierRécent2 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFichierRécent3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPrincipal As System.Windows.Forms.MainMenu
    Friend WithEvents MnuFichierRécent4 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFichierRécent5 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFichierRécent6 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuNorme As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFichierRécent7 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFichierRécent8 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFenêtreEspace3D As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFenêtreNouveauDessin2D As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFichierRécents As System.Windows.Forms.MenuItem
    Friend WithEvents MnuQuitter As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFichier As System.Windows.Forms.MenuItem
    Friend WithEvents MnuEffacerListe As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFichierNouveau As System.Windows.Forms.MenuItem
    Friend WithEvents MenuContextuel As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuGuide As System.Windows.Forms.MenuItem

    Friend WithEvents MnuFichierOuvrir As System.Windows.Forms.MenuItem

    Friend WithEvents MnuOCIA As System.Windows.Forms.MenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

    ''' <summary>
    ''' Holds the form's components for disposal; it stays Nothing unless InitializeComponent
    ''' assigns it, which is why Dispose checks it first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Public and set to "Nouveau" by its initializer before InitializeComponent runs, so code
    ''' holding the form sees that value until it is reassigned.
    ''' </summary>
    Public Racine As String = "Nouveau"

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

    End Sub


    'La méthode substituée Dispose du formulaire pour nettoyer la liste des composants.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose (disposing True), not from the
        ' finalizer, where managed objects may already have been collected.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs whether disposing is True or False, so the base form always releases its own window
        ' resources.
        MyBase.Dispose(disposing)
    End Sub

#End Region
End Class
