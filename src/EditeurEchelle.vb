' Lets the user choose a scale factor, kept in the public field Echelle. Initialisation stores a
' starting value and shows the nearest preset in ComboBox1, and picking a preset writes its number
' back. RadioButton2 switches input to free text in TextBox1, which BoutonValider (or Enter) reads
' as either "A / B" or a single number through Numcara. Help is looked up by keyword through
' HelpProvider1, set up on load and pointed at a keyword by Aide.
Partial Public Class EditeurEchelle

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()
    End Sub

    Public Echelle As Double
    Public Sub Initialisation(ByVal Valeur As Double)
        Echelle = Valeur
        ' The tests run in ascending order and the last one met wins, so the label shown is the
        ' largest preset not above Valeur. For example, 0.03 passes 0.02 but not 0.05, giving "1 /
        ' 50". Below 0.0001 the text is left as it was, and Echelle keeps the exact Valeur, not
        ' the preset.
        If Valeur >= 0.0001 Then ComboBox1.Text = "1 / 10000"
        If Valeur >= 0.0002 Then ComboBox1.Text = "1 / 5000"
        If Valeur >= 0.0005 Then ComboBox1.Text = "1 / 2000"
        If Valeur >= 0.001 Then ComboBox1.Text = "1 / 1000"
        If Valeur >= 0.002 Then ComboBox1.Text = "1 / 500"
        If Valeur >= 0.005 Then ComboBox1.Text = "1 / 200"
        If Valeur >= 0.01 Then ComboBox1.Text = "1 / 100"
        If Valeur >= 0.02 Then ComboBox1.Text = "1 / 50"
        If Valeur >= 0.05 Then ComboBox1.Text = "1 / 20"
        If Valeur >= 0.1 Then ComboBox1.Text = "1 / 10"
        If Valeur >= 0.2 Then ComboBox1.Text = "1 / 5"
        If Valeur >= 0.5 Then ComboBox1.Text = "1 / 2"
        If Valeur >= 0.99 Then ComboBox1.Text = "1 / 1"
        If Valeur >= 2 Then ComboBox1.Text = "2"
        If Valeur >= 5 Then ComboBox1.Text = "5"
        If Valeur >= 10 Then ComboBox1.Text = "10"
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Only an exact label match changes Echelle; any other text leaves it as it was.
        If ComboBox1.Text = "1 / 10000" Then Echelle = 0.0001
        If ComboBox1.Text = "1 / 5000" Then Echelle = 0.0002
        If ComboBox1.Text = "1 / 2000" Then Echelle = 0.0005
        If ComboBox1.Text = "1 / 1000" Then Echelle = 0.001
        If ComboBox1.Text = "1 / 500" Then Echelle = 0.002
        If ComboBox1.Text = "1 / 200" Then Echelle = 0.005
        If ComboBox1.Text = "1 / 100" Then Echelle = 0.01
        If ComboBox1.Text = "1 / 50" Then Echelle = 0.02
        If ComboBox1.Text = "1 / 20" Then Echelle = 0.05
        If ComboBox1.Text = "1 / 10" Then Echelle = 0.1
        If ComboBox1.Text = "1 / 5" Then Echelle = 0.2
        If ComboBox1.Text = "1 / 2" Then Echelle = 0.5
        If ComboBox1.Text = "1 / 1" Then Echelle = 1
        If ComboBox1.Text = "2" Then Echelle = 2
        If ComboBox1.Text = "5" Then Echelle = 5
        If ComboBox1.Text = "10" Then Echelle = 10
    End Sub

    Private Sub EditeurEchelle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HelpProvider1.HelpNamespace = ChmPath & "\Vallevo.chm"
        HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
    End Sub
    Sub Aide(ByVal Cléf As String)

        HelpProvider1.SetHelpKeyword(Me, Cléf)
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        ' Which control is enabled is what BoutonValider checks to decide whether the typed value
        ' applies.
        If RadioButton2.Checked Then
            TextBox1.Enabled = True
            TextBox1.Focus()
            ComboBox1.Enabled = False
        Else
            TextBox1.Enabled = False
            ComboBox1.Enabled = True
            ComboBox1.Focus()
        End If
    End Sub

    Private Sub BoutonValider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonValider.Click
        ' With the combo box active, Echelle already holds the chosen preset, so nothing is done.
        If TextBox1.Enabled Then
            If InStr(TextBox1.Text, "/") Then
                ' The text is split at the first "/": "1/250" gives A = 1 and B = 250, so Echelle
                ' becomes 0.004.
                Dim A As Double = Numcara(Strings.Left(TextBox1.Text, InStr(TextBox1.Text, "/") - 1))
                Dim B As Double = Numcara(Strings.Right(TextBox1.Text, Len(TextBox1.Text) - InStr(TextBox1.Text, "/")))
                ' The product counts as True only when both parts are nonzero, so a zero
                ' denominator leaves Echelle unchanged.
                If A * B Then Echelle = A / B
            Else
                ' A zero result leaves Echelle unchanged.
                If Numcara(TextBox1.Text) <> 0 Then Echelle = Numcara(TextBox1.Text)
            End If
        End If
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Enter in the text box validates exactly as the button does.
        If e.KeyCode = Windows.Forms.Keys.Enter Then BoutonValider.PerformClick()
    End Sub
End Class
