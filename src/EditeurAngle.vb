' Edits an angle in a dialog: the value is kept in radians in Valeur and shown in degrees in
' Cellule, using FormatNombre. Callers set Nombre before showing the dialog and read it back after
' an OK result. Enter closes with OK and Escape closes with Cancel.
Option Strict On
Public Class EditeurAngle

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        'Ajoutez le code d'initialisation après l'appel à InitializeComponent

    End Sub

    ''' <summary>
    ''' Angle in radians. Only typed text updates it, so typing 90 gives π/2.
    ''' </summary>
    Private Valeur As Double
    Private FormatNombre As String = "0.##°"

    Private Sub CelluleValeur_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Cellule.KeyDown
        If e.KeyCode = Keys.Enter Then
            DialogResult = DialogResult.OK
            Close()
        End If
        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel
            Close()
        End If
    End Sub

    Private Sub MnuEntier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEntier.Click
        FormatNombre = "0.°"
        ' Redraws from Valeur rather than from the text, so changing the decimals never loses
        ' precision; 0.5 rad gives 28.6479, shown as "29°".
        Cellule.Text = Format(Valeur * 180 / Math.PI, FormatNombre)
        MnuEntier.Enabled = False
        Mnu2décimales.Enabled = True
        Mnu3décimales.Enabled = True
    End Sub

    Private Sub Mnu2décimales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu2décimales.Click
        FormatNombre = "0.##°"
        Cellule.Text = Format(Valeur * 180 / Math.PI, FormatNombre)
        MnuEntier.Enabled = True
        Mnu2décimales.Enabled = False
        Mnu3décimales.Enabled = True
    End Sub

    Private Sub Mnu3décimales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu3décimales.Click
        FormatNombre = "0.###°"
        Cellule.Text = Format(Valeur * 180 / Math.PI, FormatNombre)
        MnuEntier.Enabled = True
        Mnu2décimales.Enabled = True
        Mnu3décimales.Enabled = False
    End Sub

    Private Sub Cellule_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cellule.TextChanged
        ' Setting Text in code leaves Modified false, so menu or Nombre redraws are not parsed
        ' back into a rounded Valeur.
        If Cellule.Modified = True Then
            Valeur = ModuleGlobal.Numcara(Cellule.Text) * Math.PI / 180
        End If
    End Sub

    Public Property Nombre() As Double
        Get
            Return Valeur
        End Get
        Set(ByVal Val As Double)
            ' The handler skips this programmatic change, so Valeur keeps the exact value passed
            ' in.
            Cellule.Text = Format(Val * 180 / Math.PI, FormatNombre)
            Valeur = Val
        End Set
    End Property

    Public Sub effacer()
        ' Only the display is cleared; Valeur keeps its previous value.
        Cellule.Text = ""
    End Sub

    Private Sub EditeurAngle_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Cellule.Focus()
        ' Selecting everything lets the first keystroke replace the shown angle.
        Cellule.SelectAll()
    End Sub

    Private Sub EditeurAngle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HelpProvider1.HelpNamespace = ModuleGlobal.ChmPath + _
        "\Vallevo.chm"
        HelpProvider1.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
    End Sub

    Public Sub Aide(ByVal Cléf As String)
        ' Works with the keyword-index navigator set in Load.
        HelpProvider1.SetHelpKeyword(Me, Cléf)
    End Sub

End Class
