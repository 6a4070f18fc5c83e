' Handles the menu commands for dimensions, texts, entity-type filters, point-creation modes and
' line styles of the drawing form. Most edit handlers open a dialog, change the working dimension
' Cote1 or the working text Texte1, replace EntitésSélectionnées with an empty Collection and then
' call Voir with that entity. The selection handlers only set the Entités filter string, and the
' point handlers only set Mode and help keywords; the picking code then reads these. The four
' line-style routines use Repère to find the entity near the pick. They restyle it and store it
' back in Géométrie under its key.
Option Strict Off
Option Explicit On
Partial Public Class Planche
	Inherits System.Windows.Forms.Form
	' DEFINTION DES VARIABLES GLOBALES AU MODULE DE FORMULAIRE
	'********************************************************
#Region "DECLARATION DES VARIABLES"

	Dim n As ModuleGéométrie.Coordonnées
	Dim r As Double
#End Region


	''*****************************************************
	''PROCEDURES EVENEMENTIELLES DES COMMANDES DU MENU COTES
	''*****************************************************
#Region "EVENEMENTS COMMANDES MENU COTES"

	Private Sub MnuCoteDécimales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCoteDécimales.Click
		AfficheInfoBulle("Editer une cote: Nombre de décimales")
		HelpProvider1.SetHelpKeyword(Me, "Nombre de décimales (Editer une cote)")
		Dim FCote As New EditeurNombre
		' FormatCote is "0." followed by one "#" per decimal, so its length minus two is the
		' decimal count: "0.##" has length 4 and gives 2.
		FCote.Compteur.Value = FormatCote.Length - 2
		FCote.Text = "COTATION"
		FCote.Texte.Text = "Nombre de décimales par défaut"
		If FCote.ShowDialog() = DialogResult.OK Then
			Dim X As Integer = CInt(FCote.Compteur.Value)
			' The format is rebuilt from scratch: 3 decimals gives "0.###", and 0 leaves "0.".
			FormatCote = "0."
			For k As Integer = 1 To X
				FormatCote = FormatCote & "#"
			Next
			' Emptying Text drops any custom label. The text editor below does the same once a
			' numeric entry has been stored in Valeur.
			Cote1.Text = ""
			Cote1.Format = FormatCote
			' A fresh Collection clears any previous selection before the updated dimension is
			' redrawn.
			EntitésSélectionnées = New Collection
			Voir(Cote1)
		End If
		FCote.Dispose()
	End Sub

	Private Sub MnuCoteFlèches_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCoteFlèches.Click
		AfficheInfoBulle("Editer une cote: Taille des flèches")
		HelpProvider1.SetHelpKeyword(Me, "Taille des flèches")
		Dim Flèches As New EditeurValeur
		Flèches.Nombre = TailleDesFlèches
		Flèches.Text = "FLECHES"
		Flèches.Cellule.Text = Format(TailleDesFlèches, "0")
		If Flèches.ShowDialog = DialogResult.OK Then
			' CByte rounds a fractional size and raises an overflow error for values below 0 or
			' above 255.
			TailleDesFlèches = CByte(Flèches.Nombre)
			Cote1.TailleDesFlèches = TailleDesFlèches
			EntitésSélectionnées = New Collection
			Voir(Cote1)
		End If
		Flèches.Dispose()
	End Sub

	Private Sub MnuCoteTexte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCoteTexte.Click
		AfficheInfoBulle("Texte de la cote")
		If Mode = "Cote" Then HelpProvider1.SetHelpKeyword(Me, "Texte de cote")
		If Mode = "Editer cote" Then HelpProvider1.SetHelpKeyword(Me, "Texte d' une cote (Modifier)")
		Dim FCote As New EditeurTexteCote
		If Mode = "Cote" Then FCote.HelpProvider1.SetHelpKeyword(FCote, "Texte de cote")
		If Mode = "Editer cote" Then FCote.HelpProvider1.SetHelpKeyword(FCote, "Texte d' une cote (Modifier)")
		' The "absolu" marker is kept after the label text. For "12,5absolu" the editor shows
		' "12,5" with the Absolu box checked.
		If InStr(Cote1.Text, "absolu") > 0 Then
			FCote.TextBox1.Text = Strings.Left(Cote1.Text, InStr(Cote1.Text, "absolu") - 1)
			FCote.Absolu.Checked = True
		Else
			FCote.TextBox1.Text = Cote1.Text
			FCote.Absolu.Checked = False
		End If
		' On Cancel, Cote1.Text keeps its previous value and is still normalised and redrawn
		' below.
		If FCote.ShowDialog = DialogResult.OK Then Cote1.Text = FCote.TextBox1.Text
		' If there is no text at all, the dialog is only disposed and nothing is redrawn.
		If Cote1.Text Is Nothing Then
			FCote.Dispose()
		Else
			' A double quote becomes two single quotes. A point becomes a comma, so "12.5" and
			' "12,5" are tested the same way.
			Cote1.Text = Cote1.Text.Replace("""", "''")
			Cote1.Text = Cote1.Text.Replace(".", ",")
			' A purely numeric entry becomes the dimension's value, scaled by Unité, and the free
			' text is cleared.
			If IsNumeric(Cote1.Text) Then
				Cote1.Valeur = Numcara(Cote1.Text) * Unité
				Cote1.Text = ""
			End If
			EntitésSélectionnées = New Collection
			Voir(Cote1)
			FCote.Dispose()
		End If
	End Sub

	Private Sub MenuCotes_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuCotes.Popup
		' The item for the current orientation is disabled: 1 disables Oblique, 11 Horizontale and
		' 12 Verticale. Any other value leaves the three items as they were.
		Select Case OrientationCote
			Case 1
				Me.MnuCoteOblique.Enabled = False
				Me.MnuCoteHorizontale.Enabled = True
				Me.MnuCoteVerticale.Enabled = True
			Case 11
				Me.MnuCoteOblique.Enabled = True
				Me.MnuCoteHorizontale.Enabled = False
				Me.MnuCoteVerticale.Enabled = True
			Case 12
				Me.MnuCoteOblique.Enabled = True
				Me.MnuCoteHorizontale.Enabled = True
				Me.MnuCoteVerticale.Enabled = False
		End Select
		' Only dimension types 32 and 33 offer the complement command.
		If Cote1.Type = 32 Or Cote1.Type = 33 Then
			MnuCoteComplément.Visible = True
		Else
			MnuCoteComplément.Visible = False
		End If
		If InStr(Cote1.Text, "absolu") > 0 Then
			Me.MnuCoteAbsolu.Checked = True
		Else
			Me.MnuCoteAbsolu.Checked = False
		End If
	End Sub

	Private Sub MnuCoteComplément_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCoteComplément.Click
		' Types 32 and 33 are swapped and the value is replaced by its complement to 360. For
		' example, 90 becomes 270, and a second click restores 90.
		If Cote1.Type = 32 Then
			Cote1.Type = 33
		ElseIf Cote1.Type = 33 Then
			Cote1.Type = 32
		End If
		Cote1.Valeur = 360.0 - Cote1.Valeur
		EntitésSélectionnées = New Collection
		Voir(Cote1)
	End Sub

	Private Sub MnuCoteCouleur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCoteCouleur.Click
		AfficheInfoBulle("Editer une cote: Couleur")
		HelpProvider1.SetHelpKeyword(Me, "Couleur (Editer une cote)")
		If Cote1.Couleur.Equals(Color.Empty) Then
			ColorDialog1.Color = CouleurParDéfaut
		Else
			ColorDialog1.Color = Cote1.Couleur
		End If
		If ColorDialog1.ShowDialog() = DialogResult.OK Then
			' A colour equal to the paper colour is refused: a warning is shown and Couleur is
			' left unchanged.
			If ColorDialog1.Color.Equals(CouleurPapier) Then
				MsgBox("Il n'est pas judicieux d'utiliser cette couleur" & Chr(13) & _
				"C'est la couleur du fond", 64 + 0, "ATTENTION")
			Else
				Cote1.Couleur = ColorDialog1.Color
				' The sum of each channel's distance from 255 measures darkness. (200,200,200)
				' gives 165 and warns; (128,128,128) gives 381 and does not. The light colour is
				' kept either way.
				If 255 - Cote1.Couleur.R + (255 - Cote1.Couleur.G) + (255 - Cote1.Couleur.B) < 256 Then
					MsgBox("Cette couleur claire n'est pas très adaptée pour un dessin sur fond blanc", 64 + 0, "ATTENTION")
				End If
			End If
		End If

	End Sub

#End Region


	''**************************************************************************
	''PROCEDURES EVENEMENTIELLES DES COMMANDES DU MENU TEXTES ET BORDURES DE ZONE
	''**************************************************************************
#Region "EVENEMENTS COMMANDES MENU TEXTES"

	''' <summary>
	''' Places a text at a picked point. Defpoint decides whether the pick is usable. When Texte1
	''' has no string yet, the user is prompted, and the raw input is kept in Chaine so the
	''' upper-case toggle can later restore it. After placing, Mode becomes "Ajuster un texte" for
	''' the next clicks.
	''' </summary>
	Private Sub Ecriture(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
		If Defpoint(X, Y, Z, H, V) Then
			If Texte1.Chaine = "" Then
				Chaine = InputBox("Chaine de caractères à écrire", "TEXTE", Texte1.Chaine)
				If Majuscule Then
					Texte1.Chaine = UCase(Chaine)
				Else
					Texte1.Chaine = Chaine
				End If
				Texte1.Chaine = Texte1.Chaine.Replace("""", "''")
			End If
			' InputBox returns an empty string on Cancel, so an empty entry ends the command
			' without creating a text.
			If Texte1.Chaine = "" Then
				Exit Sub
			End If
			' The depth comes from Dessin1.Profondeur, not from the Z argument.
			Texte1.Position = New ModuleGéométrie.Coordonnées(H, V, Dessin1.Profondeur)
			Texte1.Tag = CStr(Me.Tag)
			Texte1.Police = Police
			Texte1.Alignement = Alignement
			EntitésSélectionnées = New Collection
			Voir(Texte1)
			Mode = "Ajuster un texte"
		End If
	End Sub

	Private Sub MnuTexteMajuscules_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTexteMajuscules.Click
		AfficheInfoBulle("Editer un texte: Minuscule/Majuscule")
		HelpProvider1.SetHelpKeyword(Me, "Minuscules (Editer un texte)")
		' The displayed string is recomputed from the raw Chaine, so switching back to lower case
		' restores the original letters.
		Majuscule = Not Majuscule
		If Majuscule Then
			Texte1.Chaine = UCase(Chaine)
		Else
			Texte1.Chaine = Chaine
		End If
		' Chaine may be Nothing when no text has been typed yet, hence the guard before Replace.
		If Texte1.Chaine IsNot Nothing Then Texte1.Chaine = Texte1.Chaine.Replace("""", "''")
		EntitésSélectionnées = New Collection
		Voir(Texte1)
	End Sub

	Private Sub MnuTextePolice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTextePolice.Click
		AfficheInfoBulle("Editer un texte: Police de caractères")
		HelpProvider1.SetHelpKeyword(Me, "Police de caractères (Editer un texte)")
		FontDialog1.Font = Police
		' The dialog result is not tested. On Cancel, FontDialog1.Font still holds the Police set
		' just above, so the font is unchanged.
		FontDialog1.ShowDialog()
		Police = FontDialog1.Font
		Texte1.Police = Police
		EntitésSélectionnées = New Collection
		Voir(Texte1)
	End Sub

	Private Sub MnuTexteCouleur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTexteCouleur.Click
		AfficheInfoBulle("Editer un texte: Couleur")
		HelpProvider1.SetHelpKeyword(Me, "Couleur (Editer un texte)")
		If Texte1.Couleur.Equals(Color.Empty) Then
			ColorDialog1.Color = CouleurParDéfaut
		Else
			ColorDialog1.Color = Texte1.Couleur
		End If
		If ColorDialog1.ShowDialog() = DialogResult.OK Then
			' Same paper-colour refusal and lightness warning as for dimensions, applied to
			' Texte1.
			If ColorDialog1.Color.Equals(CouleurPapier) Then
				MsgBox("Il n'est pas judicieux d'utiliser cette couleur" & Chr(13) & _
				"C'est la couleur du fond", 64 + 0, "ATTENTION")
			Else
				Texte1.Couleur = ColorDialog1.Color
				If 255 - Texte1.Couleur.R + (255 - Texte1.Couleur.G) + (255 - Texte1.Couleur.B) < 256 Then
					MsgBox("Cette couleur claire n'est pas très adaptée pour un dessin sur fond blanc", 64 + 0, "ATTENTION")
				End If
			End If
		End If
	End Sub

	Private Sub MenuTexte_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuTexte.Popup
		' The caption names the action a click will perform, which is the opposite of the current
		' state.
		If Majuscule Then
			MnuTexteMajuscules.Text = "Accepter les minuscules"
		Else
			MnuTexteMajuscules.Text = "Imposer les MAJUSCULES"
		End If
	End Sub

#End Region


	''************************************************************************************
	''PROCEDURES EVENEMENTIELLES DES COMMANDES DU MENU SELECTION PAR TYPE D'ENTITES
	''************************************************************************************
#Region "EVENEMENTS COMMANDES MENU SELECTION PAR TYPE D'ENTITES"

	Private Sub MnuSélectionnerTousTypes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSélectionnerTousTypes.Click
		' Entités is a space-separated list of type names searched by the picking code. The
		' default accepts every type; modes not listed below keep it.
		Entités = "Point Droite Courbe de Bézier Courbe JaltaRio  Cercle Cote Texte Zone Symbole"
		Select Case Mode
			Case "Importer: Projection 3D > 2D"
				Entités = "Point Droite Courbe de Bézier Courbe JaltaRio  Cercle"
			' Line-style and editing modes accept only lines, curves and circles.
			Case "Trait : Fort"
				Entités = " Droite Courbe de Bézier Courbe JaltaRio  Cercle"
			Case "Trait : Pointillé"
				Entités = " Droite Courbe de Bézier Courbe JaltaRio  Cercle"
			Case "Trait : Mixte"
				Entités = " Droite Courbe de Bézier Courbe JaltaRio  Cercle"
			Case "Trait : Fin"
				Entités = " Droite Courbe de Bézier Courbe JaltaRio  Cercle"
			Case "Segmenter"
				Entités = " Droite Courbe de Bézier Courbe JaltaRio  Cercle"
			Case "Limiter"
				Entités = " Droite Courbe de Bézier Courbe JaltaRio  Cercle"
			Case "Raccorder"
				Entités = " Droite Courbe de Bézier Courbe JaltaRio  Cercle"
		End Select
		AfficheInfoBulle(Mode & Chr(13) & "Sélectionner tout type d'élément valide")
	End Sub

	Private Sub MnuSélectionnerPoints_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSélectionnerPoints.Click
		' Each filter below accepts a single entity family for the current Mode.
		Entités = "Point"
		AfficheInfoBulle(Mode & " (sélectif)" & Chr(13) & "sélectionner parmi les points")
	End Sub

	Private Sub MnuSélectionnerDroites_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSélectionnerDroites.Click
		Entités = "Droite"
		AfficheInfoBulle(Mode & " (sélectif)" & Chr(13) & "Sélectionner parmi les droites")
	End Sub

	Private Sub MnuSélectionnerCercles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSélectionnerCercles.Click
		Entités = "Cercle"
		AfficheInfoBulle(Mode & " (sélectif)" & Chr(13) & "Sélectionner parmi les cercles")
	End Sub

	Private Sub MnuSélectionnerCourbes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSélectionnerCourbes.Click
		Entités = "Courbe de Bézier Courbe JaltaRio"
		AfficheInfoBulle(Mode & " (sélectif)" & Chr(13) & "Sélectionner parmi les courbes")
	End Sub

	Private Sub MnuSélectionnerCotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSélectionnerCotes.Click
		Entités = "Cote"
		AfficheInfoBulle(Mode & " (sélectif)" & Chr(13) & "Sélectionner parmi les cotes")
	End Sub

	Private Sub MnuSélectionnerTextes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSélectionnerTextes.Click
		Entités = "Texte"
		AfficheInfoBulle(Mode & " (sélectif)" & Chr(13) & "Sélectionner parmi les textes")
	End Sub

	Private Sub MnuSélectionnerZone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSélectionnerZone.Click
		Entités = "Zone"
		AfficheInfoBulle(Mode & " (sélectif)" & Chr(13) & "Sélectionner parmi les zones")
	End Sub

	Private Sub MnuSélectionnerSymbole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSélectionnerSymbole.Click
		Entités = "Symbole"
		AfficheInfoBulle(Mode & " (sélectif)" & Chr(13) & "Sélectionner parmi les symboles")
	End Sub

#End Region

	''' <summary>
	''' With InfoBulle off, every tooltip is removed and the text argument is ignored.
	''' </summary>
	Private Sub AfficheInfoBulle(ByVal Texte As String)
		If InfoBulle Then
			ToolTip1.SetToolTip(Dessin1.PictureBox1, Texte)
		Else
			ToolTip1.RemoveAll()
		End If
	End Sub

	'***************************
	'ACCES AU MODE BASIQUES CRAD
	'***************************

	Private Sub Origine(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
		' Shifts the drawing centre by the picked point scaled by EchDessin. With H = 10 and
		' EchDessin = 2, CentrageH grows by 20. V is subtracted while H is added.
		If Defpoint(X, Y, Z, H, V) Then
			Dessin1.CentrageH += H * Dessin1.EchDessin
			Dessin1.CentrageV -= V * Dessin1.EchDessin
			' The screen origin is recomputed from the new centre, EchEcran and Zoom before
			' Encadrement and the repaint.
			Dessin1.H0 = Dessin1.CentrageH * Dessin1.EchEcran * Dessin1.Zoom
			Dessin1.V0 = Dessin1.CentrageV * Dessin1.EchEcran * Dessin1.Zoom
			Dessin1.Encadrement()
			Me.Refresh()
		End If
	End Sub

	'ACCES AUX FONCTIONS DE DESSIN ET MODIFICATION DE LA TOPOGRAPHIE

	Private Sub MnuPointPointage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointPointage.Click
		' The point commands only set Mode and help; the point itself is created by the clicks
		' that follow.
		Mode = "Point: Pointage"
		HelpProvider1.SetHelpKeyword(Me, "Point pointage (2D)")
		AfficheInfoBulle("Pointer dans la vue" & Chr(13) & "SHIFT = numérique")
	End Sub

	Private Sub MnuCréationPointCoordonnées_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCréationPointCoordonnées.Click
		Mode = "Point: Coordonnées"
		HelpProvider1.SetHelpKeyword(Me, "Point coordonnées numériques (2D)")
		' Unlike the other point commands, this one calls PointCoordonnées at once with zero
		' arguments.
		PointCoordonnées(0, 0, 0, 0, 0)
		AfficheInfoBulle("Pointer dans la vue")
	End Sub

	Private Sub MnuPointMilieu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointMilieu.Click
		Mode = "Point: Milieu"
		HelpProvider1.SetHelpKeyword(Me, "Point milieu (2D)")
		AfficheInfoBulle("Point milieu :" & Chr(13) & "sélectionner un segment de droite")
	End Sub

	Private Sub MnuPointCentre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointCentre.Click
		Mode = "Point: Centre"
		HelpProvider1.SetHelpKeyword(Me, "Point de centre d' un cercle (2D)")
		AfficheInfoBulle("Point de centre :" & Chr(13) & "Sélectionner un cercle")
	End Sub

	Private Sub MnuPointExtrémité_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointExtrémité.Click
		Mode = "Point: Extrémité"
		HelpProvider1.SetHelpKeyword(Me, "Point extrémité (2D)")
		AfficheInfoBulle("Point d' extrémité :" & Chr(13) & "Sélectionner une droite, un arc ou une courbe ")
	End Sub

	Private Sub MnuPointProjection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointProjection.Click
		Mode = "Point: Projection"
		HelpProvider1.SetHelpKeyword(Me, "Point projeté")
		AfficheInfoBulle("Point projeté : Sélectionner un point, " & Chr(13) & "et l'élément sur lequel on souhaite le projeter ")
	End Sub


	''' <summary>
	''' Restyles the entity nearest the pick as a continuous thick line.
	''' </summary>
	Private Sub TraitFort()
		Dim B As Object
		' TypeEntité is a copy of the filter, so Repère can write the type it found (such as
		' "Rien" when nothing is near) without changing Entités.
		Dim TypeEntité As String = Entités
		Rep = Repère(TypeEntité, Où, Près, Nothing, Dans)
		Select Case TypeEntité
			' Points and symbols take no line style: nothing is changed or redrawn.
			Case "Point", "Symbole"
			Case "Rien"
				Me.Refresh()
			Case Else
				' B is late-bound, which needs Option Strict Off, so Style and Largeur are
				' resolved at run time for each entity class.
				B = Géométrie.Item(Rep)
				B.Style = StyleContinu
				B.Largeur = EpaisseurTraitFort
				' The entity is removed and re-added under the same key Rep. Add without a
				' position puts it at the end of the collection.
				Géométrie.Remove(Rep)
				Géométrie.Add(B, , Rep)
				PetitPoucet()
				Me.Refresh()
		End Select
	End Sub
	''' <summary>
	''' Same steps as TraitFort, with the dotted style and the medium width.
	''' </summary>
	Private Sub TraitPointillé()
		Dim B As Object
		Dim TypeEntité As String = Entités
		Rep = Repère(TypeEntité, Où, Près, Nothing, Dans)
		Select Case TypeEntité
			Case "Point", "Symbole"
			Case "Rien"
				Me.Refresh()
			Case Else
				B = Géométrie.Item(Rep)
				B.Style = StylePointillé
				B.Largeur = EpaisseurTraitMoyen
				Géométrie.Remove(Rep)
				Géométrie.Add(B, , Rep)
				PetitPoucet()
				Me.Refresh()
		End Select
	End Sub
	''' <summary>
	''' Same steps, with the mixed style and the fine width.
	''' </summary>
	Private Sub TraitMixte()
		Dim B As Object
		Dim TypeEntité As String = Entités
		Rep = Repère(TypeEntité, Où, Près, Nothing, Dans)
		Select Case TypeEntité
			Case "Point", "Symbole"
			Case "Rien"
				Me.Refresh()
			Case Else
				B = Géométrie.Item(Rep)
				B.Style = StyleMixte
				B.Largeur = EpaisseurTraitFin
				Géométrie.Remove(Rep)
				Géométrie.Add(B, , Rep)
				PetitPoucet()
				Me.Refresh()
		End Select
	End Sub
	''' <summary>
	''' Same steps, with the continuous style and a fixed width of 1 instead of a named thickness.
	''' </summary>
	Private Sub TraitFin()
		Dim B As Object
		Dim TypeEntité As String = Entités
		Rep = Repère(TypeEntité, Où, Près, Nothing, Dans)
		Select Case TypeEntité
			Case "Point", "Symbole"
			Case "Rien"
				Me.Refresh()
			Case Else
				B = Géométrie.Item(Rep)
				B.Style = StyleContinu
				B.Largeur = 1
				Géométrie.Remove(Rep)
				Géométrie.Add(B, , Rep)
				PetitPoucet()
				Me.Refresh()
		End Select
	End Sub

End Class
