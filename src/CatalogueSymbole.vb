' Form that stacks one Symbolisation control per entry of Symboles, sizing each from the symbol's
' vertical extent times RapportGlobal, and points F1 help at a CHM keyword index; removing any
' child control closes it with OK.
Partial Public Class CatalogueSymbole
    Private Symbolisation1 As New Symbolisation
    Dim RapportGlobal As Double = 3.2857

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

    End Sub

    Private Sub CatalogueSymbole_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ytmp As Integer = 8
        Dim v As Integer
        ' Symboles is read from index 1 to Count, so an empty collection adds no controls.
        For v = 1 To Symboles.Count
            Symbolisation1.Symbol = Symboles.Item(v)
            Symbolisation1.Left = 0
            Symbolisation1.Top = ytmp
            ' With Ymax - Ymin = 10, ytmp goes from 8 to 8 + 32.857 + 15, rounded to 56.
            ytmp = ytmp + (Symbolisation1.Symbol.Ymax - Symbolisation1.Symbol.Ymin) * RapportGlobal + 15
            Symbolisation1.Width = Me.Width
            Symbolisation1.Height = (2 + Symbolisation1.Symbol.Ymax - Symbolisation1.Symbol.Ymin) * RapportGlobal
            Me.Controls.Add(Symbolisation1)
            ' The added control now belongs to Controls, so a fresh one is needed; otherwise the
            ' next pass would only move it.
            Symbolisation1 = New Symbolisation
        Next

        Me.HelpProvider1.HelpNamespace = ChmPath + "\Normalisation.chm"
        Me.HelpProvider1.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)

    End Sub

    ''' <summary>
    ''' Any child removal ends the dialog with OK.
    ''' </summary>
    Protected Overrides Sub OnControlRemoved(ByVal e As System.Windows.Forms.ControlEventArgs)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub


End Class
