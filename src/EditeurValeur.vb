''' <summary>
''' Dialog holding a number: Valeur keeps the full-precision value while the Cellule text box shows
''' it rounded by FormatNombre, and the Nombre property gives callers that value. Only user typing
''' reparses the text through Numcara; the format menus and the Nombre setter write the text from
''' Valeur instead. Enter or Escape in Cellule closes the dialog with OK or Cancel, and activation
''' selects the whole text so typing replaces it. Help opens Vallevo.chm under ChmPath by keyword
''' index, and Aide chooses the keyword.
''' </summary>
Public Class EditeurValeur
    Inherits System.Windows.Forms.Form
    Dim Valeur, ValeurCopiée As Double
    ''' <summary>
    ''' Display format for Cellule: "0." shows no decimals, while "0.##" and "0.###" show up to two
    ''' or three and drop trailing zeros.
    ''' </summary>
    Dim FormatNombre As String = "0.##"
#Region " Code généré par le Concepteur Windows Form "

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

    End Sub

#End Region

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
        ' Valeur is saved and restored around the text change so that display rounding never
        ' replaces the stored value, e.g. 3.14159 shows as "3" here but Nombre still returns
        ' 3.14159.
        Dim V As Double = Valeur
        FormatNombre = "0."
        Cellule.Text = Format(Valeur, FormatNombre)
        Valeur = V
        ' The one disabled item among the three marks the format in use.
        MnuEntier.Enabled = False
        Mnu2décimales.Enabled = True
        Mnu3décimales.Enabled = True
    End Sub

    Private Sub Mnu2décimales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu2décimales.Click
        Dim V As Double = Valeur
        FormatNombre = "0.##"
        Cellule.Text = Format(Valeur, FormatNombre)
        Valeur = V
        MnuEntier.Enabled = True
        Mnu2décimales.Enabled = False
        Mnu3décimales.Enabled = True
    End Sub

    Private Sub Mnu3décimales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu3décimales.Click
        Dim V As Double = Valeur
        FormatNombre = "0.###"
        Cellule.Text = Format(Valeur, FormatNombre)
        Valeur = V
        MnuEntier.Enabled = True
        Mnu2décimales.Enabled = True
        Mnu3décimales.Enabled = False
    End Sub

    Private Sub Cellule_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cellule.TextChanged
        ' Modified is set only by user edits, so text written by code does not reparse Valeur.
        If Cellule.Modified Then
            Valeur = Numcara(Cellule.Text)
        End If
    End Sub

    Public Property Nombre() As Double
        Get
            Nombre = Valeur
        End Get
        Set(ByVal Val As Double)
            Cellule.Text = Format(Val, FormatNombre)
            Valeur = Val
        End Set
    End Property

    Public Sub effacer()
        ' Only the text is cleared; Valeur, and so Nombre, keep the last value until the user
        ' types.
        Cellule.Text = ""
    End Sub

    Private Sub EditeurValeur_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Cellule.Focus()
        Cellule.SelectAll()
    End Sub

    Public Sub Aide(ByVal Cléf As String)
        HelpProvider1.SetHelpKeyword(Me, Cléf)
    End Sub

    Private Sub EditeurValeur_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HelpProvider1.HelpNamespace = ChmPath & "\Vallevo.chm"
        HelpProvider1.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
    End Sub
End Class
