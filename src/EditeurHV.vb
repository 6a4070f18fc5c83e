' A dialog for editing a point's horizontal and vertical position, held internally in base units
' and shown in the text boxes divided by Unité. Values typed by the user are converted back only
' when a box is flagged Modified. Copy and paste move a point through the shared PointCopié,
' passing it through Replace on copy and Déplace on paste with Matrice. Callers set Echelle,
' Matrice, Profondeur and the two positions before showing the form, and read them back after
' Enter (OK) or Escape (Cancel).
Imports System.Math
Imports Vallevo.ModuleGéométrie

Public Class EditeurHV

    Inherits System.Windows.Forms.Form

    Public Echelle As Double
    Public Matrice(,) As Double
    Public Profondeur As Double

    Dim ValeurHrt As Double
    Dim ValeurVrt As Double

    ''' <summary>
    ''' Format shared by both boxes; "0.##" shows at most two decimals, so 3 displays as "3" and
    ''' 12.5 as "12.5".
    ''' </summary>
    Dim FormatHrtVrt As String = "0.##"

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

    End Sub

    Public Property PositionHorizontale() As Double
        Get
            Return ValeurHrt
        End Get
        Set(ByVal AffecteValeur As Double)
            ValeurHrt = AffecteValeur
            ' Assigning Text in code clears the box's Modified flag, so Horizontale_TextChanged
            ' skips it and the rounded display never overwrites the exact stored value.
            Horizontale.Text = Format(ValeurHrt / Unité, FormatHrtVrt)
        End Set
    End Property

    Public Property PositionVerticale() As Double
        Get
            Return ValeurVrt
        End Get
        Set(ByVal AffecteValeur As Double)
            ValeurVrt = AffecteValeur
            Verticale.Text = Format(ValeurVrt / Unité, FormatHrtVrt)
        End Set
    End Property


    Private Sub MnuEditer_Select(ByVal sender As Object, ByVal e As EventArgs) Handles MnuEditer.Select
        ' An all-zero PointCopié counts as nothing copied, so Coller stays disabled for it.
        If PointCopié.X = 0 And PointCopié.Y = 0 And PointCopié.Z = 0 Then
            MnuColler.Enabled = False
        Else
            MnuColler.Enabled = True
        End If
    End Sub

    Private Sub MnuCopier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCopier.Click
        Dim PointSurBrosse As Coordonnées
        PointSurBrosse = New Coordonnées(ValeurHrt, ValeurVrt, Profondeur)
        ' Stores the point, including Profondeur, after passing it through Replace with Matrice
        ' and an empty Vecteur; MnuColler_Click later passes it through Déplace.
        PointCopié = Replace(PointSurBrosse, Matrice, New Vecteur)
    End Sub

    Private Sub MnuColler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuColler.Click
        Dim PointColler As Coordonnées

        ' Paste overwrites Profondeur as well as both positions.
        PointColler = Déplace(PointCopié, Matrice, New Vecteur)
        ValeurHrt = PointColler.X
        ValeurVrt = PointColler.Y
        Profondeur = PointColler.Z
        Horizontale.Text = Format(ValeurHrt / Unité, FormatHrtVrt)
        Verticale.Text = Format(ValeurVrt / Unité, FormatHrtVrt)

        ' Resets PointCopié to a default Coordonnées, so a copied point is pasted once.
        Dim Vide As Coordonnées
        PointCopié = Vide
    End Sub

    Private Sub EditeurHV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            DialogResult = DialogResult.OK
            Close()
        End If
        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel
            Close()
        End If
    End Sub

    Private Sub Horizontale_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Horizontale.TextChanged
        ' Only user edits reach here; text is parsed by Numcara and scaled by Unité back to base
        ' units.
        If Horizontale.Modified Then
            ValeurHrt = Numcara(Horizontale.Text) * Unité
        End If
    End Sub

    Private Sub Verticale_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Verticale.TextChanged
        If Verticale.Modified Then
            ValeurVrt = Numcara(Verticale.Text) * Unité
        End If
    End Sub

    Private Sub MnuEntiers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEntiers.Click
        ' Shows whole units only; the stored values are unchanged, so switching back restores the
        ' decimals.
        FormatHrtVrt = "0."
        MnuEntiers.Enabled = False
        MnuDécimales.Enabled = True
        Horizontale.Text = Format(ValeurHrt / Unité, FormatHrtVrt)
        Verticale.Text = Format(ValeurVrt / Unité, FormatHrtVrt)
    End Sub

    Private Sub MnuDécimales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDécimales.Click
        FormatHrtVrt = "0.##"
        MnuEntiers.Enabled = True
        MnuDécimales.Enabled = False
        Horizontale.Text = Format(ValeurHrt / Unité, FormatHrtVrt)
        Verticale.Text = Format(ValeurVrt / Unité, FormatHrtVrt)
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        ' Uses raw base values times Echelle, not Unité; with Echelle 0.01 the title reads
        ' "ECHELLE: 1/100".
        MsgBox("H = " & Format(ValeurHrt * Echelle, FormatHrtVrt) & " mm" & Chr(13) & "V = " & Format(ValeurVrt * Echelle, FormatHrtVrt) & " mm", MsgBoxStyle.Information, "ECHELLE: 1/" & CStr(Round(1 / Echelle)))
    End Sub

    Private Sub EditeurHV_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HelpProvider1.HelpNamespace = ChmPath & "\Vallevo.chm"
        HelpProvider1.SetHelpNavigator(Me, Windows.Forms.HelpNavigator.KeywordIndex)
    End Sub

    Sub Aide(ByVal Cléf As String)
        ' Sets the keyword that F1 opens in the help file set up at load.
        HelpProvider1.SetHelpKeyword(Me, Cléf)
    End Sub

    Private Sub MnuAide_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuAide.Click
        Help.ShowHelp(Me, ChmPath & "\Vallevo.chm", HelpNavigator.KeywordIndex, "Coordonnées horizontale et verticale")
    End Sub

End Class
