' Edits the drawing space bounds, the length unit, the drawing colours and the automatic initial
' load flag, working on private copies so that the shared settings change only when the user
' validates. Load copies the shared values into the fields and controls. The text and unit
' handlers keep the six bounds in base units, where the factor is 1, and convert them for display
' with the current factor. The colour squares hold the pending colours. Valider writes everything
' back and reframes the four-view window, while Annuler closes and discards the edits.
Option Strict Off
Option Explicit On 
Public Class FeuilleOptions

	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Working copies of the space bounds in base units, where the factor is 1. The text boxes show
	''' each value divided by OptionUnité, so Xmaxi 2500 with factor 1000 shows as 2.5. The field
	''' initialisers read the shared values at construction, and Load reads them again.
	''' </summary>
	Private OptionXmini As Double = Espace.Xmini
	Private OptionXmaxi As Double = Espace.Xmaxi
	Private OptionYmini As Double = Espace.Ymini
	Private OptionYmaxi As Double = Espace.Ymaxi
	Private OptionZmini As Double = Espace.Zmini
	Private OptionZmaxi As Double = Espace.Zmaxi
	''' <summary>
	''' Pending unit factor. It is 1, 10, 100 or 1000 for the four fixed radio buttons, or any
	''' non-zero value typed in mmUnité.
	''' </summary>
	Private OptionUnité As Double = Unité

#Region " Code généré par le Concepteur Windows Form "

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

#End Region

	''' <summary>
	''' Commits every pending value in one pass. The bounds are stored as a new StructureEspace
	''' built from the working copies, and each colour is taken from the BackColor of its square.
	''' Until this runs, no edit reaches the shared settings.
	''' </summary>
	Private Sub BoutonValider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonValider.Click
		Dim Espace_M As New StructureEspace(OptionXmini, OptionXmaxi, OptionYmini, OptionYmaxi, OptionZmini, OptionZmaxi)
		Espace = Espace_M
		Unité = OptionUnité
		CouleurCourbeBézier = CarréCouleurCourbeBézier.BackColor
		CouleurPapier = CarréCouleurFond.BackColor
		CouleurLigneRappel = CarréCouleurLignesRappel.BackColor
		CouleurPoints = CarréCouleurPoint.BackColor
		CouleurRéférentiels = CarréCouleurRéférentiel.BackColor
		CouleurContourCarreau = CarréCouleurContour.BackColor
		CouleurIsoCarreau = CarréCouleurSurface.BackColor
		CouleurCourbeLT = CarréCouleurCourbeLT.BackColor
		CouleurIsoSurfaceLT = CarréCouleurSurfaceLT.BackColor
		CouleurContourLT = CarréCouleurContourSurfaceLT.BackColor
		CouleurDroites = CarréCouleurDroite.BackColor
		CouleurCercle = CarréCouleurCercle.BackColor
		CouleurPlan = CarréCouleurPlan.BackColor
		CouleurEffacé = CarréCouleurEffacé.BackColor
		OptionChargementInitialAutomatique = Automatique.Checked

		' Bounds and unit change the scale and framing of the views, so framing is recomputed and
		' the active window redrawn. Vues4 is Nothing, or disposed once closed, when no four-view
		' window exists.
		If Not Vues4 Is Nothing AndAlso Not Vues4.IsDisposed Then
			Vues4.Cadrage()
			Fmère.ActiveMdiChild.Refresh()
		End If

		' The form closes only after the settings have been applied and, when a four-view window
		' exists, after it has been reframed.
		Me.Close()
	End Sub

	''' <summary>
	''' Closes without writing anything back, so the working copies and square colours are
	''' discarded. Two colours reset by BoutonCouleurDéfaut are the only exception.
	''' </summary>
	Private Sub BoutonAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonAnnuler.Click
		Me.Close()
	End Sub

	''' <summary>
	''' Each colour square acts as its own colour picker and holds the pending colour in its
	''' BackColor until Valider reads it. All the square handlers below follow this pattern.
	''' </summary>
	Private Sub CarréCouleurFond_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarréCouleurFond.Click
		' Seeding the dialog with the square's colour makes it open on the current choice. If the
		' dialog is cancelled, its Color keeps that seed, so the square is reassigned the same
		' colour.
		ColorDialog1.Color = CarréCouleurFond.BackColor
		ColorDialog1.ShowDialog(Me)
		CarréCouleurFond.BackColor = ColorDialog1.Color
	End Sub

	Private Sub CarréCouleurRéférentiel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarréCouleurRéférentiel.Click
		ColorDialog1.Color = CarréCouleurRéférentiel.BackColor
		ColorDialog1.ShowDialog(Me)
		CarréCouleurRéférentiel.BackColor = ColorDialog1.Color
	End Sub

	Private Sub CarréCouleurLignesRappel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarréCouleurLignesRappel.Click
		ColorDialog1.Color = CarréCouleurLignesRappel.BackColor
		ColorDialog1.ShowDialog(Me)
		CarréCouleurLignesRappel.BackColor = ColorDialog1.Color
	End Sub

	Private Sub CarréCouleurPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarréCouleurPoint.Click
		ColorDialog1.Color = CarréCouleurPoint.BackColor
		ColorDialog1.ShowDialog(Me)
		CarréCouleurPoint.BackColor = ColorDialog1.Color
	End Sub

	Private Sub CarréCouleurCourbeBézier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarréCouleurCourbeBézier.Click
		ColorDialog1.Color = CarréCouleurCourbeBézier.BackColor
		ColorDialog1.ShowDialog(Me)
		CarréCouleurCourbeBézier.BackColor = ColorDialog1.Color
	End Sub

	Private Sub CarréCouleurSurface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarréCouleurSurface.Click
		ColorDialog1.Color = CarréCouleurSurface.BackColor
		ColorDialog1.ShowDialog(Me)
		CarréCouleurSurface.BackColor = ColorDialog1.Color
	End Sub

	Private Sub CarréCouleurContour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarréCouleurContour.Click
		ColorDialog1.Color = CarréCouleurContour.BackColor
		ColorDialog1.ShowDialog(Me)
		CarréCouleurContour.BackColor = ColorDialog1.Color
	End Sub

	Private Sub CarréCouleurCourbeLT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarréCouleurCourbeLT.Click
		ColorDialog1.Color = CarréCouleurCourbeLT.BackColor
		ColorDialog1.ShowDialog(Me)
		CarréCouleurCourbeLT.BackColor = ColorDialog1.Color
	End Sub

	Private Sub CarréCouleurSurfaceLT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarréCouleurSurfaceLT.Click
		ColorDialog1.Color = CarréCouleurSurfaceLT.BackColor
		ColorDialog1.ShowDialog(Me)
		CarréCouleurSurfaceLT.BackColor = ColorDialog1.Color
	End Sub

	Private Sub CarréCouleurContourSurfaceLT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarréCouleurContourSurfaceLT.Click
		ColorDialog1.Color = CarréCouleurContourSurfaceLT.BackColor
		ColorDialog1.ShowDialog(Me)
		CarréCouleurContourSurfaceLT.BackColor = ColorDialog1.Color
	End Sub

	Private Sub CarréCouleurDroite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarréCouleurDroite.Click
		ColorDialog1.Color = CarréCouleurDroite.BackColor
		ColorDialog1.ShowDialog(Me)
		CarréCouleurDroite.BackColor = ColorDialog1.Color
	End Sub

	Private Sub CarréCouleurCercle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarréCouleurCercle.Click
		ColorDialog1.Color = CarréCouleurCercle.BackColor
		ColorDialog1.ShowDialog(Me)
		CarréCouleurCercle.BackColor = ColorDialog1.Color
	End Sub

	Private Sub CarréCouleurPlan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarréCouleurPlan.Click
		ColorDialog1.Color = CarréCouleurPlan.BackColor
		ColorDialog1.ShowDialog(Me)
		CarréCouleurPlan.BackColor = ColorDialog1.Color
	End Sub

	Private Sub CarréCouleurEffacé_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarréCouleurEffacé.Click
		ColorDialog1.Color = CarréCouleurEffacé.BackColor
		ColorDialog1.ShowDialog(Me)
		CarréCouleurEffacé.BackColor = ColorDialog1.Color
	End Sub

    ''' <summary>
    ''' Fills the form from the shared settings each time it loads, so an instance reopens with the
    ''' current values rather than those read when it was constructed.
    ''' </summary>
    Private Sub FeuilleOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' F1 on this form opens the help file in ChmPath at the keyword index entry "Options".
        HelpProvider1.HelpNamespace = ChmPath + "\Vallevo.chm"
        HelpProvider1.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
        HelpProvider1.SetHelpKeyword(Me, "Options")


		' Copying again here takes in any change made to the shared settings after construction.
		OptionXmini = Espace.Xmini
		OptionXmaxi = Espace.Xmaxi
		OptionYmini = Espace.Ymini
		OptionYmaxi = Espace.Ymaxi
		OptionZmini = Espace.Zmini
		OptionZmaxi = Espace.Zmaxi
		OptionUnité = Unité

		' Setting Text from code leaves the box's Modified flag false, so the TextChanged handlers
		' skip these reformatted values. Rounding to three decimals therefore never changes the
		' stored bounds.
		TextBox1.Text = Caranum(OptionXmini / OptionUnité, "0.###")
		TextBox2.Text = Caranum(OptionXmaxi / OptionUnité, "0.###")
		TextBox3.Text = Caranum(OptionYmini / OptionUnité, "0.###")
		TextBox4.Text = Caranum(OptionYmaxi / OptionUnité, "0.###")
		TextBox5.Text = Caranum(OptionZmini / OptionUnité, "0.###")
		TextBox6.Text = Caranum(OptionZmaxi / OptionUnité, "0.###")
		' The four exact factors select their radio button. Any other value selects UnitéAutre
		' with the factor shown in mmUnité.
		If OptionUnité = 1 Then
			' Checking a radio button fires its CheckedChanged handler, which sets OptionUnité and
			' rewrites the six boxes with the same factor.
			Me.Millimètre.Checked = True
		End If
		If OptionUnité = 10 Then
			Me.Centimètre.Checked = True
		End If
		If OptionUnité = 100 Then
			Me.Décimètre.Checked = True
		End If
		If OptionUnité = 1000 Then
			Me.Mètre.Checked = True
		End If
		' mmUnité.Text is set before UnitéAutre is checked, because the UnitéAutre handler reads
		' its factor from that box. The text is set from code, so mmUnité_TextChanged ignores it.
		If OptionUnité <> 1 And OptionUnité <> 10 And OptionUnité <> 100 And OptionUnité <> 1000 Then
			mmUnité.Text = Caranum(Unité, "0.###")
			Me.UnitéAutre.Checked = True
			' Restores the exact shared factor, since the UnitéAutre handler took the factor from
			' the box text, which is rounded to three decimals.
			OptionUnité = Unité
		End If

		' The squares are loaded from the shared colours, and from then on they are the only store
		' of pending colours.
		CarréCouleurCourbeBézier.BackColor = CouleurCourbeBézier
		CarréCouleurFond.BackColor = CouleurPapier
		CarréCouleurLignesRappel.BackColor = CouleurLigneRappel
		CarréCouleurPoint.BackColor = CouleurPoints
		CarréCouleurRéférentiel.BackColor = CouleurRéférentiels
		CarréCouleurContour.BackColor = CouleurContourCarreau
		CarréCouleurSurface.BackColor = CouleurIsoCarreau
		CarréCouleurCourbeLT.BackColor = CouleurCourbeLT
		CarréCouleurSurfaceLT.BackColor = CouleurIsoSurfaceLT
		CarréCouleurContourSurfaceLT.BackColor = CouleurContourLT
		CarréCouleurDroite.BackColor = CouleurDroites
		CarréCouleurCercle.BackColor = CouleurCercle
		CarréCouleurPlan.BackColor = CouleurPlan
		CarréCouleurEffacé.BackColor = CouleurEffacé
		Automatique.Checked = OptionChargementInitialAutomatique

		' The colour tab is kept only when no child window is open or the active one is
		' Vallevo.QuatreVues. The type is matched by its full name as a string, so renaming that
		' class removes the tab.
		If Fmère.MdiChildren.Length = 0 Then
		ElseIf Fmère.ActiveMdiChild.GetType.ToString = "Vallevo.QuatreVues" Then
		Else
			Me.TabControl1.TabPages.Remove(Me.TabPage4)
		End If

	End Sub

	''' <summary>
	''' Converts the typed minimum X into base units. If the user types 2.5 while the factor is
	''' 1000, OptionXmini becomes 2500. The five handlers below work the same way for the other
	''' bounds.
	''' </summary>
	Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
		Dim Test As String
		Dim IndexVirgule As Integer

		' Only edits made by the user count. Text rewritten by the unit handlers or by Load is not
		' read back.
		If TextBox1.Modified Then
			Test = TextBox1.Text
			IndexVirgule = InStr(Test, ".")
			' A text of exactly "&" is left unprocessed.
			If Test = "&" Then Exit Sub
			' The first "." becomes the current culture's decimal separator, so input typed with a
			' dot parses under either culture.
			If IndexVirgule > 0 Then Test = Microsoft.VisualBasic.Left(Test, IndexVirgule - 1) & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & Microsoft.VisualBasic.Right(Test, Test.Length - IndexVirgule)
			' Input that is not numeric, such as a lone "-" while typing, leaves the previous
			' stored value in place instead of clearing it.
			If IsNumeric(Test) Then OptionXmini = CDbl(Test) * OptionUnité
		End If

	End Sub
	''' <summary>
	''' Same conversion as TextBox1, applied to the maximum X.
	''' </summary>
	Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
		Dim Test As String
		Dim IndexVirgule As Integer

		If TextBox2.Modified Then
			Test = TextBox2.Text
			IndexVirgule = InStr(Test, ".")
			If Test = "&" Then Exit Sub
			If IndexVirgule > 0 Then Test = Microsoft.VisualBasic.Left(Test, IndexVirgule - 1) & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & Microsoft.VisualBasic.Right(Test, Test.Length - IndexVirgule)
			If IsNumeric(Test) Then OptionXmaxi = CDbl(Test) * OptionUnité
		End If

	End Sub
	''' <summary>
	''' Same conversion as TextBox1, applied to the minimum Y.
	''' </summary>
	Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
		Dim Test As String
		Dim IndexVirgule As Integer

		If TextBox3.Modified Then
			Test = TextBox3.Text
			IndexVirgule = InStr(Test, ".")
			If Test = "&" Then Exit Sub
			If IndexVirgule > 0 Then Test = Microsoft.VisualBasic.Left(Test, IndexVirgule - 1) & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & Microsoft.VisualBasic.Right(Test, Test.Length - IndexVirgule)
			If IsNumeric(Test) Then OptionYmini = CDbl(Test) * OptionUnité
		End If

	End Sub
	''' <summary>
	''' Same conversion as TextBox1, applied to the maximum Y.
	''' </summary>
	Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
		Dim Test As String
		Dim IndexVirgule As Integer

		If TextBox4.Modified Then
			Test = TextBox4.Text
			IndexVirgule = InStr(Test, ".")
			If Test = "&" Then Exit Sub
			If IndexVirgule > 0 Then Test = Microsoft.VisualBasic.Left(Test, IndexVirgule - 1) & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & Microsoft.VisualBasic.Right(Test, Test.Length - IndexVirgule)
			If IsNumeric(Test) Then OptionYmaxi = CDbl(Test) * OptionUnité
		End If

	End Sub
	''' <summary>
	''' Same conversion as TextBox1, applied to the minimum Z.
	''' </summary>
	Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged
		Dim Test As String
		Dim IndexVirgule As Integer

		If TextBox5.Modified Then
			Test = TextBox5.Text
			IndexVirgule = InStr(Test, ".")
			If Test = "&" Then Exit Sub
			If IndexVirgule > 0 Then Test = Microsoft.VisualBasic.Left(Test, IndexVirgule - 1) & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & Microsoft.VisualBasic.Right(Test, Test.Length - IndexVirgule)
			If IsNumeric(Test) Then OptionZmini = CDbl(Test) * OptionUnité
		End If

	End Sub
	''' <summary>
	''' Same conversion as TextBox1, applied to the maximum Z.
	''' </summary>
	Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
		Dim Test As String
		Dim IndexVirgule As Integer

		If TextBox6.Modified Then
			Test = TextBox6.Text
			IndexVirgule = InStr(Test, ".")
			If Test = "&" Then Exit Sub
			If IndexVirgule > 0 Then Test = Microsoft.VisualBasic.Left(Test, IndexVirgule - 1) & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & Microsoft.VisualBasic.Right(Test, Test.Length - IndexVirgule)
			If IsNumeric(Test) Then OptionZmaxi = CDbl(Test) * OptionUnité
		End If

	End Sub
	''' <summary>
	''' Changing the unit only changes how the stored bounds are displayed; the values in base units
	''' stay the same. With Xmaxi at 2500, choosing metres shows 2.5, and choosing centimetres later
	''' shows 250.
	''' </summary>
	Private Sub Mètre_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mètre.CheckedChanged
		' The handler also fires for the button being unchecked. The guard leaves the factor alone
		' in that case, so the boxes end up formatted with whichever factor the newly checked
		' button sets.
		If Mètre.Checked Then OptionUnité = 1000
		TextBox1.Text = Caranum(OptionXmini / OptionUnité, "0.###")
		TextBox2.Text = Caranum(OptionXmaxi / OptionUnité, "0.###")
		TextBox3.Text = Caranum(OptionYmini / OptionUnité, "0.###")
		TextBox4.Text = Caranum(OptionYmaxi / OptionUnité, "0.###")
		TextBox5.Text = Caranum(OptionZmini / OptionUnité, "0.###")
		TextBox6.Text = Caranum(OptionZmaxi / OptionUnité, "0.###")
	End Sub

	''' <summary>
	''' Decimetre factor 100. It follows the same display-only conversion as Mètre_CheckedChanged.
	''' </summary>
	Private Sub Décimètre_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Décimètre.CheckedChanged
		If Décimètre.Checked Then OptionUnité = 100
		TextBox1.Text = Caranum(OptionXmini / OptionUnité, "0.###")
		TextBox2.Text = Caranum(OptionXmaxi / OptionUnité, "0.###")
		TextBox3.Text = Caranum(OptionYmini / OptionUnité, "0.###")
		TextBox4.Text = Caranum(OptionYmaxi / OptionUnité, "0.###")
		TextBox5.Text = Caranum(OptionZmini / OptionUnité, "0.###")
		TextBox6.Text = Caranum(OptionZmaxi / OptionUnité, "0.###")
	End Sub

	''' <summary>
	''' Centimetre factor 10. It follows the same display-only conversion as Mètre_CheckedChanged.
	''' </summary>
	Private Sub Centimètre_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Centimètre.CheckedChanged
		If Centimètre.Checked Then OptionUnité = 10
		TextBox1.Text = Caranum(OptionXmini / OptionUnité, "0.###")
		TextBox2.Text = Caranum(OptionXmaxi / OptionUnité, "0.###")
		TextBox3.Text = Caranum(OptionYmini / OptionUnité, "0.###")
		TextBox4.Text = Caranum(OptionYmaxi / OptionUnité, "0.###")
		TextBox5.Text = Caranum(OptionZmini / OptionUnité, "0.###")
		TextBox6.Text = Caranum(OptionZmaxi / OptionUnité, "0.###")
	End Sub

	''' <summary>
	''' Millimetre factor 1, so the boxes show the stored base values directly.
	''' </summary>
	Private Sub Millimètre_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Millimètre.CheckedChanged
		If Millimètre.Checked Then OptionUnité = 1
		TextBox1.Text = Caranum(OptionXmini / OptionUnité, "0.###")
		TextBox2.Text = Caranum(OptionXmaxi / OptionUnité, "0.###")
		TextBox3.Text = Caranum(OptionYmini / OptionUnité, "0.###")
		TextBox4.Text = Caranum(OptionYmaxi / OptionUnité, "0.###")
		TextBox5.Text = Caranum(OptionZmini / OptionUnité, "0.###")
		TextBox6.Text = Caranum(OptionZmaxi / OptionUnité, "0.###")
	End Sub

	''' <summary>
	''' Turns on the free factor box only while this option is selected, and takes its current text
	''' as the factor.
	''' </summary>
	Private Sub UnitéAutre_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnitéAutre.CheckedChanged
		If UnitéAutre.Checked Then
			mmUnité.Enabled = True
			' When Numcara gives 0, the previous factor is kept, so the divisions below never
			' divide by zero.
			If Numcara(mmUnité.Text) <> 0 Then OptionUnité = Numcara(mmUnité.Text)
			TextBox1.Text = Caranum(OptionXmini / OptionUnité, "0.###")
			TextBox2.Text = Caranum(OptionXmaxi / OptionUnité, "0.###")
			TextBox3.Text = Caranum(OptionYmini / OptionUnité, "0.###")
			TextBox4.Text = Caranum(OptionYmaxi / OptionUnité, "0.###")
			TextBox5.Text = Caranum(OptionZmini / OptionUnité, "0.###")
			TextBox6.Text = Caranum(OptionZmaxi / OptionUnité, "0.###")
		Else
			' The box is disabled but its text is kept. Selecting this option again reuses that
			' text as the factor.
			mmUnité.Enabled = False
		End If
	End Sub

	''' <summary>
	''' Applies a typed custom factor at once and redisplays the bounds in it. Text set from code is
	''' ignored through the Modified check.
	''' </summary>
	Private Sub mmUnité_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mmUnité.TextChanged
		' A factor that reads as 0 is not applied, so the last valid factor stays in force while
		' the user is typing.
		If mmUnité.Modified AndAlso Numcara(mmUnité.Text) <> 0 Then
			OptionUnité = Numcara(mmUnité.Text)
			TextBox1.Text = Caranum(OptionXmini / OptionUnité, "0.###")
			TextBox2.Text = Caranum(OptionXmaxi / OptionUnité, "0.###")
			TextBox3.Text = Caranum(OptionYmini / OptionUnité, "0.###")
			TextBox4.Text = Caranum(OptionYmaxi / OptionUnité, "0.###")
			TextBox5.Text = Caranum(OptionZmini / OptionUnité, "0.###")
			TextBox6.Text = Caranum(OptionZmaxi / OptionUnité, "0.###")
		End If
	End Sub

	''' <summary>
	''' Resets every colour square to a fixed default palette. Like manual picks, these take effect
	''' only when Valider copies the squares back.
	''' </summary>
	Private Sub BoutonCouleurDéfaut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonCouleurDéfaut.Click
		CarréCouleurRéférentiel.BackColor = Color.Blue
		CarréCouleurLignesRappel.BackColor = Color.FromArgb(200, 200, 255)
		CarréCouleurPoint.BackColor = Color.Gray
		CarréCouleurDroite.BackColor = Color.FromArgb(0, 180, 0)
		CarréCouleurFond.BackColor = Color.White

		CarréCouleurCourbeBézier.BackColor = Color.FromArgb(215, 128, 0)
		CarréCouleurContour.BackColor = Color.FromArgb(215, 128, 0)
		CarréCouleurSurface.BackColor = Color.FromArgb(255, 220, 185)

		CarréCouleurCourbeLT.BackColor = Color.FromArgb(128, 128, 255)
		' The tangent colour has no square, so it is written straight to the shared setting.
		' Annuler therefore does not undo this reset.
		CouleurTangente = Color.Red

		CarréCouleurSurfaceLT.BackColor = Color.FromArgb(204, 230, 255)
		CarréCouleurContourSurfaceLT.BackColor = Color.FromArgb(128, 128, 192)

		CarréCouleurCercle.BackColor = Color.FromArgb(255, 0, 255)
		CarréCouleurPlan.BackColor = Color.FromArgb(255, 215, 0)
		CarréCouleurEffacé.BackColor = Color.FromArgb(200, 200, 200)

		' Like CouleurTangente, the default colour is written to the shared setting at once, even
		' if the form is then cancelled.
		CouleurParDéfaut = Color.Black
		' Repaints the form so that all the reset squares show their new colours together.
		Me.Refresh()
	End Sub
End Class
