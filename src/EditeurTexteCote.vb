''' <summary>
''' Dialog for editing the text in TextBox1, which closes with DialogResult OK through BoutonValider
''' (also triggered by Enter in the form's KeyDown) or with Cancel through BoutonAnnuler. On load it
''' points HelpProvider1 at Vallevo.chm under ChmPath with keyword-index navigation and captions the
''' two symbol buttons with the characters they insert. One prepends its character and a space, the
''' other appends a space and its character, and each then puts focus and the caret at the end.
''' Validating appends "absolu" with no separator when Absolu is checked.
''' </summary>
Public Class EditeurTexteCote
    Inherits System.Windows.Forms.Form

#Region " Code généré par le Concepteur Windows Form "

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

    End Sub

#End Region

    Private Sub EditeurTexteCote_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HelpProvider1.HelpNamespace = ChmPath & "\Vallevo.chm"
        HelpProvider1.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
        BoutonPhi.Text = Chr(216)
        BoutonPLusMoins.Text = Chr(177)
    End Sub

    Private Sub BoutonPhi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonPhi.Click
        TextBox1.Text = Chr(216) & " " & TextBox1.Text
        TextBox1.Focus()
        TextBox1.SelectionStart = TextBox1.Text.Length
    End Sub

    Private Sub BoutonPLusMoins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonPLusMoins.Click
        TextBox1.Text = TextBox1.Text & " " & Chr(177)
        TextBox1.Focus()
        TextBox1.SelectionStart = TextBox1.Text.Length
    End Sub

    Private Sub BoutonAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonAnnuler.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub BoutonValider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonValider.Click
        If Absolu.Checked Then TextBox1.Text = TextBox1.Text & "absolu"
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub EditeurTexteCote_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then BoutonValider.PerformClick()
    End Sub
End Class
