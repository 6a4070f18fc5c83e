' Drives the menu side of the four-view 3D modeller form: popup handlers reset the working
' entities, and most menu clicks pick a construction by storing a text in Mode with a matching
' tooltip and help keyword. The circle-editing items change Cercle1 directly and redraw it. Point
' entry runs through PointPointage and PointageOK, which snap the click with Repère, fill Point1
' one set of coordinates per view through the ValidX/ValidY/ValidZ flags, and add the finished
' point to Géométrie. Form-level state such as Mode, Point1, Sauf, Shift, EntitésSélectionnées and
' the flags is shared by these handlers, so opening a popup discards whatever a half-done
' construction had gathered.
Option Strict Off
Option Explicit On
Partial Public Class QuatreVues
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Recentres every view on the focal point after a change of scale: the focal point is carried
	''' into the view's frame by Déplace, and H0/V0 are chosen so its scaled position falls at half
	''' the control's width and height. Example: width 400, Temp.X = 10, Echelle = 5 gives H0 = 200
	''' − 50 = 150, and 150 + 10 × 5 = 200, the middle.
	''' </summary>
	Private Sub vueZoomée()
		
		' Dans une vue , la matrice de projection et la translation des origines <=> Modifications du FOCAL de profondeur , Zoom
		Dim Temp As Coordonnées ' CENTRE de la VUE
		
		Dim BoîteT As System.Windows.Forms.Control
		Dim VueT As Vue
		
		For	Each BoîteT In Controls
			' Only Vue controls are recentred; other controls on the form are passed over.
			If TypeOf BoîteT Is Vue Then
				VueT = BoîteT
				
				Temp = Déplace(Focal.Coor, VueT.Matrice) ' Coordonnées du Focal dans le nouveau repère
				VueT.H0 = BoîteT.Width / 2 - Temp.X * Echelle ' Modifie l' origine EN ABSCISSE ( H0 )
				VueT.V0 = BoîteT.Height / 2 - Temp.Y * Echelle ' Modifie l' origine en ORDONNEE ( V0 )
			End If
		Next BoîteT
		
		' The picking tolerance is kept in model units, so it shrinks as the zoom grows: PréciRep
		' = 10 and Echelle = 5 give Près = 2.
		Près = PréciRep / Echelle
		Refresh()
		'Dessine tout
	End Sub
	
	' Installation des menus POPUP et des toolbars du menuitem courant
	Private Sub MenuPoint_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuPoint.Popup
		' Every 3D menu popup runs the same reset, so opening any of these menus abandons a
		' construction in progress.
		MenuInitialise()
	End Sub
	Private Sub MenuCourbe_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuCourbe.Popup
		MenuInitialise()
	End Sub
	Private Sub MenuSurface_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSurface.Popup
		MenuInitialise()
	End Sub
	Private Sub MenuDroite_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDroite.Popup
		MenuInitialise()
	End Sub
	Private Sub MenuCercle_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuCercle.Popup
		MenuInitialise()
	End Sub
	Private Sub MenuPlan_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuPlan.Popup
		MenuInitialise()
	End Sub
	''' <summary>
	''' Puts the modeller back in a neutral state: Mode is emptied, tooltips removed, the working
	''' entities receive fresh values, the selection and the exclusion list Sauf are emptied and the
	''' coordinate flags cleared.
	''' </summary>
	Private Sub MenuInitialise()
		
		' Dessine le MENU 3D en fonction des droits du demandeur ( selectionné par VuePrincipale1 )
		
		Mode = ""
		
		' Désactive provisoirement la ToolTip ( info bulle )
		ToolTip1.RemoveAll()
		
		' Initialiser les variables point  , droite , cercle  etc......
		Dim Point As New Point3D()
		' Point1, Point2 and Point3 are all assigned from the one Point3D variable created above.
		Point1 = Point
		' Regénére les point1 , point2 , droite 1 , cercle1 , bezier1
		
		Point2 = Point
		Point3 = Point
		Dim Droite As New Droite(0, 1)
		Droite1 = Droite
		
		' 0 to 2π is the same pair MnuModifCercleFermer writes into Alpha0 and Alpha1, a full
		' turn.
		Dim Cercle As New Cercle(0, 2 * Math.PI) 'Offre un cercle de tout repos
		Cercle1 = Cercle
		
		Dim BézierT As New Bézier(0, 1)
		Bézier1 = BézierT
		
		' Surfaces & Courbes 3D
		Dim BézierS As New SurfaceBézier(New Collection) 'Sélectionner une collection de courbes	de Bézier
		SurfaceBézier1 = BézierS
		
		Dim Surface As New Surface(New Collection) 'Sélectionner une collection CourbeLT dont l' axe peut		
		Surface1 = Surface
		
		Dim JaltaRio As New CourbeLT(New Collection) 'Sélectionner une collection de points
		CourbeLT1 = JaltaRio
		
		Dim PlanT As Plan
		Plan1 = PlanT
		
		EntitésSélectionnées = New Collection
		' The redraw comes after the selection is emptied, so the views are drawn without the
		' previous selection.
		Refresh()
		
		Sauf = New Collection
		
		' Clearing the three flags makes the next PointageOK take every coordinate its view shows
		' from the click again.
		ValidX = False
		ValidY = False
		ValidZ = False ' Plus de valeur affichée dans le menu
		
		HelpProvider1.SetHelpKeyword(Me, "MiCôSurf Modeleur 3D")
	End Sub
	
	''' <summary>
	''' Unlike the other tool items it clears the coordinate flags itself and shows no tooltip, so
	''' the next click supplies fresh coordinates instead of finishing a partly entered point.
	''' </summary>
	Private Sub MnuPointPointage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPointPointage.Click
		Mode = "Point pointage"
		ValidX = False
		ValidY = False
		ValidZ = False
		HelpProvider1.SetHelpKeyword(Me, "Point pointage (3D)")
	End Sub
	
	''' <summary>
	''' Each tool item only selects the tool: it stores the mode text, shows the hint on all four
	''' views through AfficheInfoBulle and sets the form's help keyword; no geometry is built here.
	''' </summary>
	Private Sub MnuPointMilieu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPointMilieu.Click
		Mode = "Point Milieu"
		AfficheInfoBulle("Point milieu d'un segment de droite")
		HelpProvider1.SetHelpKeyword(Me, "Point milieu d'un segment (3D)")
	End Sub
	
	Private Sub MnuPointCentre_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPointCentre.Click
		Mode = "Point Centre"
		AfficheInfoBulle("Centre d'un cercle:" & vbCr & "Sélectionner le cercle")
		HelpProvider1.SetHelpKeyword(Me, "Point centre d'un cercle (3D)")
	End Sub
	
	Private Sub MnuPointExtrémité_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPointExtrémité.Click
		Mode = "Point Extrémité"
		AfficheInfoBulle("Extrémité d'une droite, d'un arc de cercle" & vbCr & " ...ou d'une courbe")
		HelpProvider1.SetHelpKeyword(Me, "Point extrémité (3D)")
	End Sub
	
	Private Sub MnuPointProjection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPointProjection.Click
		Mode = "Point projeté"
		AfficheInfoBulle("Projection d'un point")
		HelpProvider1.SetHelpKeyword(Me, "Point projection (3D)")
	End Sub
	
	Private Sub MnuPointIntersection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPointIntersection.Click
		Mode = "Point Intersection"
		AfficheInfoBulle("Point d'intersection")
		HelpProvider1.SetHelpKeyword(Me, "Point intersection (3D)")
	End Sub
	
	Private Sub MnuPointDansPlan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPointDansPlan.Click
		Mode = "Point/Plan"
		AfficheInfoBulle("Point dans un plan")
		HelpProvider1.SetHelpKeyword(Me, "Point dans un plan (3D)")
	End Sub
	
	Private Sub MnuCréationDroite2Points_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCréationDroite2Points.Click
		Mode = "Droite 2 points"
		AfficheInfoBulle("Segment de droite défini par 2 points")
		HelpProvider1.SetHelpKeyword(Me, "Droite 2 points (3D)")
	End Sub
	
	Private Sub MnuCréationDroiteParallèle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCréationDroiteParallèle.Click
		Mode = "Droite parallèle"
		AfficheInfoBulle("Droite parallèle" & vbCr & "passant par un point")
		HelpProvider1.SetHelpKeyword(Me, "Droite parallèle (3D)")
	End Sub
	
	Private Sub mnuCréationDroitePerpendiculaire_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCréationDroitePerpendiculaire.Click
		Mode = "Droite perpendiculaire"
		AfficheInfoBulle("Droite perpendiculaire" & vbCr & "passant par un point")
		HelpProvider1.SetHelpKeyword(Me, "Droite perpendiculaire (3D)")
	End Sub
	
	Private Sub MnuCréationDroiteTangente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCréationDroiteTangente.Click
		Mode = "Droite Tangente"
		AfficheInfoBulle("Droite tangente" & vbCr & "à une courbe")
		HelpProvider1.SetHelpKeyword(Me, "Droite tangente (3D)")
	End Sub
	
	Private Sub MnuCréationDroiteIntersection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCréationDroiteIntersection.Click
		Mode = "Droite intersection"
		AfficheInfoBulle("Droite intersection" & vbCr & "Sélectionner 2 plans" & vbCr & "ou le référentiel X,Y,Z")
		HelpProvider1.SetHelpKeyword(Me, "Droite intersection")
	End Sub
	
	Private Sub MnuCourbeBézier_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCourbeBézier.Click
		Mode = "Courbe de Bézier"
		AfficheInfoBulle("Points du réseau définissant une courbe de Bézier" & vbCr & "<Return> ou <Entrée> pour valider")
		HelpProvider1.SetHelpKeyword(Me, "Courbe de bézier (3D)")
	End Sub
	
	Private Sub MnuCourbeLieu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCourbeLieu.Click
		Mode = "Courbe JaltaRio"
		AfficheInfoBulle("Lieu de points définissant une courbe")
		HelpProvider1.SetHelpKeyword(Me, "Courbe SyveVik (3D)")
	End Sub
	
	''' <summary>
	''' The Iso U and Iso V items set no help keyword, so the form keeps whichever keyword was set
	''' last.
	''' </summary>
	Private Sub MnuCourbeIsoU_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCourbeIsoU.Click
		Mode = "Iso U"
		AfficheInfoBulle("Courbe Iso U")
	End Sub
	
	Private Sub MnuCourbeIsoV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCourbeIsoV.Click
		Mode = "Iso V"
		AfficheInfoBulle("Courbe Iso V")
	End Sub
	
	Private Sub MnuCourbeIntersection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCourbeIntersection.Click
		Mode = "Courbe intersection"
		AfficheInfoBulle("Courbe d'intersection")
		HelpProvider1.SetHelpKeyword(Me, "Section plane")
	End Sub
	
	Private Sub MnuCourbeHélice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCourbeHélice.Click
		Mode = "Courbe hélice"
		AfficheInfoBulle("Courbe en hélice")
		HelpProvider1.SetHelpKeyword(Me, "Hélice")
	End Sub
	
	Private Sub MnuSurfaceBézier_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuSurfaceBézier.Click
		Mode = "Carreau de Bézier"
		AfficheInfoBulle("Sélectionner les courbes de Bézier" & vbCr & "définissant un carreau")
		HelpProvider1.SetHelpKeyword(Me, "Carreau de Bézier")
	End Sub
	
	Private Sub MnuSurfaceLieux_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuSurfaceLieux.Click
		Mode = "Surface JaltaRio"
		AfficheInfoBulle("Sélectionner les courbes définissant une surface")
		HelpProvider1.SetHelpKeyword(Me, "Surface MiCôsurf")
	End Sub
	
	Private Sub MnuSurfaceTuyau_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuSurfaceTuyau.Click
		Mode = "Tuyau"
		AfficheInfoBulle("Tuyau" & vbCr & "Axe et diamètre")
		HelpProvider1.SetHelpKeyword(Me, "Tuyau")
	End Sub
	
	Private Sub MnuSurfaceMoulure_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuSurfaceMoulure.Click
		Mode = "Moulure"
		AfficheInfoBulle("Moulure" & vbCr & "Parcours et profil")
		HelpProvider1.SetHelpKeyword(Me, "Moulure")
	End Sub
	
	Private Sub MnuSurfaceRévolution_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuSurfaceRévolution.Click
		Mode = "Révolution"
		AfficheInfoBulle("Révolution" & vbCr & "Axe et génératrice")
		HelpProvider1.SetHelpKeyword(Me, "Révolution")
	End Sub
	
	''' <summary>
	''' Adds an entity to the selection and redraws; callers that want only that entity shown empty
	''' EntitésSélectionnées first, as the circle edits do.
	''' </summary>
	Public Sub Voir(ByVal EntitéGéométrique As Object)
		EntitésSélectionnées.Add(EntitéGéométrique)
		Refresh()
	End Sub
	
	' Sélection des entités - type ou blanc car arrêt saisie
	Private Sub VueD_Stopée() Handles VueD.Stopée
		' All four views route the end of an input to the same VueStopée handler, so the reaction
		' does not depend on which view stopped.
		VueStopée()
	End Sub
	Private Sub VueF_Stopée() Handles VueF.Stopée
		VueStopée()
	End Sub
	Private Sub VueG_Stopée() Handles VueG.Stopée
		VueStopée()
	End Sub
	Private Sub VueP_Stopée() Handles VueP.Stopée
		VueStopée()
	End Sub
	' Détermine si la touche shift à été appuyée en quittant
	Private Sub QuatreVues_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
		' Keeps the Shift state of the last key release; PointageOK reads it to switch to numeric
		' entry and clears it once used.
		Shift = e.Shift
	End Sub
	
	
	''' <summary>
	''' These items set the form-level Entités filter, a space-separated list of type names; they
	''' leave Mode unchanged, so the tooltip text is built from whatever action is current.
	''' </summary>
	Private Sub MnuEffacerTousTypes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuEffacerTousTypes.Click
		' Sélection de toutes les entités
		Entités = "Point Droite Courbe de Bézier Courbe JaltaRio Surface Bézier Surface JaltaRio Cercle Plan"
		AfficheInfoBulle(Mode & " tous types d' éléments")
		HelpProvider1.SetHelpKeyword(Me, "Menu de sélection filtrée")
	End Sub
	Private Sub MnuEffacerPoints_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuEffacerPoints.Click
		' Sélection par type
		Entités = "Point"
		AfficheInfoBulle("Sélection par type :" & vbCr & Mode & " des points")
		HelpProvider1.SetHelpKeyword(Me, "Menu de sélection filtrée")
	End Sub
	Private Sub MnuEffacerDroites_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuEffacerDroites.Click
		' Sélection par type
		Entités = "Droite"
		AfficheInfoBulle("Sélection par type :" & vbCr & Mode & " des droites")
		HelpProvider1.SetHelpKeyword(Me, "Menu de sélection filtrée")
	End Sub
	Private Sub MnuEffacerCercles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuEffacerCercles.Click
		' Sélection par type
		Entités = "Cercle"
		AfficheInfoBulle("Sélection par type :" & vbCr & Mode & " des cercles")
		HelpProvider1.SetHelpKeyword(Me, "Menu de sélection filtrée")
	End Sub
	Private Sub MnuEffacerCourbes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuEffacerCourbes.Click
		' Sélection par type
		Entités = "Courbe de Bézier Courbe JaltaRio"
		AfficheInfoBulle("Sélection par type :" & vbCr & Mode & " des courbes")
		HelpProvider1.SetHelpKeyword(Me, "Menu de sélection filtrée")
	End Sub
	Private Sub MnuEffacerSurfaces_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuEffacerSurfaces.Click
		' Sélection par type
		Entités = "Surface Bézier Surface JaltaRio"
		AfficheInfoBulle("Sélection par type :" & vbCr & Mode & " des surfaces")
		HelpProvider1.SetHelpKeyword(Me, "Menu de sélection filtrée")
	End Sub
	Private Sub MnuEffacerPlans_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuEffacerPlans.Click
		' Sélection par type
		Entités = "Plan"
		AfficheInfoBulle("Sélection par type :" & vbCr & Mode & " des plans")
		HelpProvider1.SetHelpKeyword(Me, "Menu de sélection filtrée")
	End Sub
	
	Private Sub MnuCréationCercleAxeRayon_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCréationCercleAxeRayon.Click
		Mode = "Cercle Axe+Point"
		AfficheInfoBulle("Cercle Axe+Point")
		HelpProvider1.SetHelpKeyword(Me, "Cercle Axe + point (3D)")
	End Sub
	Private Sub MnuCréationCercle3Points_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCréationCercle3Points.Click
		Mode = "Cercle 3 Points"
		AfficheInfoBulle("Cercle 3 Points")
		HelpProvider1.SetHelpKeyword(Me, "Cercle 3 points (3D)")
	End Sub
	Private Sub MnuCréationCercleConcentrique_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCréationCercleConcentrique.Click
		Mode = "Cercle concentrique"
		AfficheInfoBulle("Cercle concentrique")
		HelpProvider1.SetHelpKeyword(Me, "Cercle concentrique (3D)")
	End Sub
	Private Sub MnuCréationPlanDirection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCréationPlanDirection.Click
		Mode = "Plan (Point & droite)"
		AfficheInfoBulle("Plan perpendiculaire à une direction" & vbCr & "... et passant par un point")
		HelpProvider1.SetHelpKeyword(Me, "Orientation et point")
	End Sub
	Private Sub MnuCréationPlan3points_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCréationPlan3points.Click
		Mode = "Plan 3 points"
		AfficheInfoBulle("Plan défini par 3 points" & vbCr & "Sélectionner les points")
		HelpProvider1.SetHelpKeyword(Me, "Plan 3 points")
	End Sub
	Private Sub MnuCréationPlanCercle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCréationPlanCercle.Click
		Mode = "Plan de cercle"
		AfficheInfoBulle("Plan contenant un cercle" & vbCr & "Sélectionner le cercle")
		HelpProvider1.SetHelpKeyword(Me, "Plan de cercle")
	End Sub
	Private Sub MnuCréationPlanParallèle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCréationPlanParallèle.Click
		Mode = "Plan parallèle"
		AfficheInfoBulle("Sélectionner un plan et un point")
		HelpProvider1.SetHelpKeyword(Me, "Plan parallèle")
	End Sub
	Private Sub MnuCréationPlanPerpendiculaire_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCréationPlanPerpendiculaire.Click
		Mode = "Plan perpendiculaire"
		AfficheInfoBulle("Cliquer sur une droite, un cercle," & vbCr & "ou une courbe")
		HelpProvider1.SetHelpKeyword(Me, "Plan perpendiculaire")
	End Sub
	
	''' <summary>
	''' The dialog is modal and disposed before Cadrage runs, so the framing is redone only after
	''' the options form has closed.
	''' </summary>
	Private Sub MnuOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuOptions.Click
		HelpProvider1.SetHelpKeyword(Me, "Options")
		
		Dim Options As New FeuilleOptions
		Options.ShowDialog()
		Options.Dispose()
		' Cadrage automatique : PtSyveVik / Centre de la vue
		Cadrage()
	End Sub
	''' <summary>
	''' The same text is placed on each view's PictureBox; with InfoBulle off all tips are removed
	''' instead, so turning the option off silences hints at the next call.
	''' </summary>
	Public Sub AfficheInfoBulle(ByVal Texte As String)
		If InfoBulle Then
			ToolTip1.SetToolTip(VueF.PictureBox1, Texte)
			ToolTip1.SetToolTip(VueG.PictureBox1, Texte)
			ToolTip1.SetToolTip(VueD.PictureBox1, Texte)
			ToolTip1.SetToolTip(VueP.PictureBox1, Texte)
			ToolTip1.Active = True
		Else
			ToolTip1.RemoveAll()
		End If
	End Sub
	Private Sub BarrEtat_PanelClick(ByVal sender As Object, ByVal e As System.Windows.Forms.StatusBarPanelClickEventArgs)
		MsgBox("Case cliquée = " & e.StatusBarPanel.Text)
	End Sub

	' MENU POINT ( vues 3D ) --------------------------------------------------

	Private Sub MnuCréationPointCoordonnées_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCréationPointCoordonnées.Click
		' Creates a point from typed coordinates: the editor opens on Point1's current values, and
		' only OK adds a point to Géométrie; Cancel changes nothing apart from Mode and the help
		' keyword.
		Dim Param As EditeurPoint
		Dim P0 As Point3D

		Mode = "Point Coordonnées"
		HelpProvider1.SetHelpKeyword(Me, "Point : coordonnées numériques (3D)")

		Param = New EditeurPoint
		Param.Aide("Point : coordonnées numériques (3D)")
		Param.Text = "Coordonnées"
		Param.ValX = Point1.X
		Param.valY = Point1.Y
		Param.valZ = Point1.Z
		If Param.ShowDialog() = DialogResult.OK Then
			P0 = New Point3D(Param.ValX, Param.valY, Param.valZ)
			Point1 = P0
			Géométrie.Add(Point1)
			Refresh()
			PetitPoucet()
			' Point1 then gets a new Point3D, so the next entry starts from a fresh point rather
			' than from the one just added.
			P0 = New Point3D
			Point1 = P0
		End If
		' Disposed on both paths, since a form shown with ShowDialog is not disposed when it
		' closes.
		Param.Dispose()
	End Sub
	
	' MENU MODIF CERCLE -------------------------------------------------------
	
	Private Sub MnuModifCercleRepérage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuModifCercleRepérage.Click
		' The mode items here wait for a selection in the views; the Rayon, Sens, Fermer and
		' Complément items change Cercle1 at once.
		Mode = "Editer Cercle"
		AfficheInfoBulle("Sélectionner un élément du cercle à modifier" & vbCr & "Shift = valeurs numériques")
	End Sub
	Private Sub MnuModifCercleCentre_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuModifCercleCentre.Click
		Mode = "Editer centre"
		AfficheInfoBulle("Sélectionner un point" & vbCr & "comme nouveau centre")
		HelpProvider1.SetHelpKeyword(Me, "Modifier le centre d' un cercle")
	End Sub
	Private Sub MnuModifCercleRayon_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuModifCercleRayon.Click
		Dim R As Double
		Dim Param As EditeurLongueur

		AfficheInfoBulle("Modifier le rayon d' un cercle")
		HelpProvider1.SetHelpKeyword(Me, "Modifier le rayon d' un cercle")
		Param = New EditeurLongueur
		Param.Text = "RAYON"
		' The editor opens on the current radius; a value is applied only on OK and when greater
		' than zero, so 0 or a negative leaves the circle unchanged.
		Param.Nombre = Cercle1.Rayon
		If Param.ShowDialog() = DialogResult.OK Then
			R = Param.Nombre
			If R > 0 Then
				Cercle1.Rayon = R
				' Valider is re-run after every change to Cercle1 in this file, always with 36,
				' before the circle is shown again.
				Cercle1.Valider(36)
				' The selection is emptied so that Voir leaves only the edited circle in it.
				EntitésSélectionnées = New Collection
				Voir(Cercle1)
			End If
		End If
		Param.Dispose()
	End Sub
	Private Sub MnuModifCercleOrigine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuModifCercleOrigine.Click
		Mode = "Editer Origine Cercle"
		AfficheInfoBulle("Sélectionner un point" & vbCr & "comme Origine du cercle")
		HelpProvider1.SetHelpKeyword(Me, "Modifier l' origine d' un arc de cercle")
	End Sub
	Private Sub MnuModifCercleExtrémité_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuModifCercleExtrémité.Click
		Mode = "Editer Extrémité Cercle"
		AfficheInfoBulle("Sélectionner un point" & vbCr & "comme Extrémité du cercle")
		HelpProvider1.SetHelpKeyword(Me, "Modifier l' extrémité d' un arc de cercle")
	End Sub
	Private Sub MnuModifCercleSens_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuModifCercleSens.Click
		Dim T0 As Double
		
		' Swapping the angles reverses the direction of travel: 0 and π/2 become π/2 and 0.
		T0 = Cercle1.Alpha0 ' Echange origine <=> extrémité
		Cercle1.Alpha0 = Cercle1.Alpha1
		Cercle1.Alpha1 = T0
		Cercle1.Valider(36)
		HelpProvider1.SetHelpKeyword(Me, "Modifier le sens d' un cercle")
		EntitésSélectionnées = New Collection
		Voir(Cercle1)
	End Sub
	Private Sub MnuModifCercleFermer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuModifCercleFermer.Click
		' Widens the arc to a full turn from 0 to 2π, the same range MenuInitialise gives a fresh
		' circle.
		Cercle1.Alpha0 = 0
		Cercle1.Alpha1 = 2 * Math.PI
		Cercle1.Valider(36)
		HelpProvider1.SetHelpKeyword(Me, "Fermer un cercle")
		EntitésSélectionnées = New Collection
		Voir(Cercle1)
	End Sub
	Private Sub MnuModifCercleComplément_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuModifCercleComplément.Click
		Dim T0 As Double
		Dim Sens As Integer
		
		' Keeps the remaining part of the circle: the new origin is the old end, and the new end
		' is the old origin moved one full turn in the old direction. Example: 0 to π/2 gives Sens
		' = 1, then π/2 to 2π, the other 3π/2; π/2 to 0 gives Sens = −1, then 0 to −3π/2. Equal
		' angles give Sens = 0, so the arc stays empty.
		Sens = Math.Sign(Cercle1.Alpha1 - Cercle1.Alpha0) ' Echange origine <=> extrémité
		T0 = Cercle1.Alpha0
		Cercle1.Alpha0 = Cercle1.Alpha1
		Cercle1.Alpha1 = T0 + 2 * Math.PI * Sens
		Cercle1.Valider(36)
		HelpProvider1.SetHelpKeyword(Me, "Modifier le sens d' un cercle")
		EntitésSélectionnées = New Collection
		Voir(Cercle1)
	End Sub
	
	' --------------------------------------
	' Outils SyveVik
	Private Sub PointPointage(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
		' Adds a point from a click: existing points are put into Sauf so the search in PointageOK
		' cannot snap to them, and Point1 is stored in Géométrie only when PointageOK reports a
		' finished point.
		Dim i As Integer
		
		' Exclusion de tous les points de la collection Sauf
		For i = 1 To Géométrie.Count
			' Points are recognised by comparing the full runtime type name as text, so renaming
			' the namespace, module or class stops this exclusion.
			If Géométrie(i).GetType.ToString = "Vallevo.ModuleGéométrie+Point3D" Then
				Sauf.Add(i)
			End If
		Next i
		
		If PointageOK(Vue, X, Y, Z) Then
			Géométrie.Add(Point1)
			EntitésSélectionnées = New Collection
			Refresh()
			PetitPoucet()
		End If
		
		' Sauf is emptied whatever the outcome, so the exclusion holds for this click only.
		Sauf = New Collection ' Plus d' exclusions
	End Sub
	
	''' <summary>
	''' Called once per click; the flags live on the form, so coordinates taken in one view are kept
	''' until another view supplies the missing one. Returns True when Point1 is complete, by
	''' snapping, by all three flags or by numeric entry after Shift, and the flags are then cleared
	''' for the next point.
	''' </summary>
	Private Function PointageOK(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double) As Boolean
		' Fonction booléenne ne rendant vrai que à la suite d'un pointage validé
		
		Dim Entités As String
		Dim tmpEP As EditeurPoint
		Dim Rappel As Rappel
		Dim Point As Point3D
		
		' The types the search may snap to; the Select Case below expects Repère to leave in
		' Entités the type actually found, or "Rien" when nothing is near enough.
		Entités = "Point Origine Extrémité Centre Droite Courbe de Bézier Courbe JaltaRio Cercle"
		
		Rep = Repère(Entités, Où, Près, Sauf, Dans) ' Recherche de l'élément le plus PRES de P0
		
		' Without a view every coordinate counts as given, so the reminder branch at the end,
		' which reads Vue.Matrice, is only reached with a view.
		If Vue Is Nothing Then
			ValidX = True
			ValidY = True
			ValidZ = True
		Else
			' Row 0 of the view matrix is tested for X, row 1 for Y and row 2 for Z: a coordinate
			' is taken from the click only when its row has a non-zero in column 0 or 1 and no
			' earlier click fixed it. Example: a view whose row 1 is zero in both columns sets X
			' and Z but leaves ValidY False, so a click in another view must give Y.
			If Not (Vue.Matrice(0, 0) = 0) Or Not (Vue.Matrice(0, 1) = 0) Then
				If Not ValidX Then Point1.X = X
				ValidX = True
			End If
			If Not (Vue.Matrice(1, 0) = 0) Or Not (Vue.Matrice(1, 1) = 0) Then
				If Not ValidY Then Point1.Y = Y
				ValidY = True
			End If
			If Not (Vue.Matrice(2, 0) = 0) Or Not (Vue.Matrice(2, 1) = 0) Then
				If Not ValidZ Then Point1.Z = Z
				ValidZ = True
			End If
		End If
		
		' Snapping overrides the clicked coordinates: "Rien" keeps them, "Point" reuses the
		' existing point at index Rep, any other type builds a new point at Où; both snap cases
		' mark all three coordinates known.
		Select Case Entités
			
			Case "Rien" ' Pas de point valide, demande de saisie du point
				
			Case "Point"
				Point1 = Géométrie(Rep)
				ValidX = True : ValidY = True : ValidZ = True
				
			Case Else
				Point = New Point3D(Où)
				Point1 = Point
				ValidX = True : ValidY = True : ValidZ = True
				
		End Select
		
		
		' Shift takes priority over a complete point and switches to numeric entry.
		If Shift Then
			' Arrêt construction ( Emulation d' un CRTL-G )
			Shift = False
			Voir(Point1)
			' Exclusions, coordonnées numériques
			HelpProvider1.SetHelpKeyword(Me, "Point : coordonnées numériques (3D)")
			
			' Voir has just added Point1 and redrawn the views with it; its entry is then taken
			' out of the selection again.
			EntitésSélectionnées.Remove(EntitésSélectionnées.Count)
			
			' On a line or a circle the position is edited along that entity; any other case opens
			' the three-coordinate editor on Point1's values.
			If Entités = "Droite" Then
				' On Cancel the jump skips every assignment of the result, so the function returns
				' False, and the Valid flags are cleared first.
				If EditerPositionNumériqueSurDroite(Géométrie(Rep), Point1.Coor, Me) = DialogResult.Cancel Then
					ValidX = False : ValidY = False : ValidZ = False
					GoTo NonPointe
				End If
			ElseIf Entités = "Cercle" Then
				If EditerPositionNumériqueSurCercle(Géométrie(Rep), Point1.Coor, Me) = DialogResult.Cancel Then
					ValidX = False : ValidY = False : ValidZ = False
					GoTo NonPointe
				End If
			Else
				tmpEP = New EditeurPoint
				tmpEP.Aide("Point : coordonnées numériques (3D)")
				tmpEP.Text = "Coordonnées"
				tmpEP.ValX = Point1.X
				tmpEP.valY = Point1.Y
				tmpEP.valZ = Point1.Z
				If tmpEP.ShowDialog() = Windows.Forms.DialogResult.OK Then
					Point = New Point3D(tmpEP.ValX, tmpEP.valY, tmpEP.valZ)
					Point1 = Point
				Else
					' Cancel drops the selection, returns False and clears the flags, so the point
					' is abandoned entirely.
					EntitésSélectionnées = New Collection
					PointageOK = False
					ValidX = False
					ValidY = False
					ValidZ = False
					Refresh()
					
					tmpEP.Dispose()
					GoTo NonPointe
				End If
				tmpEP.Dispose()
			End If
			
			ValidX = False
			ValidY = False
			ValidZ = False ' Plus de valeur affichée dans le menu
			
			' EffaceRappel is called on each success path, pairing with the reminder shown by the
			' last branch.
			EffaceRappel()
			
			PointageOK = True
			' Colour and visibility are set only on success, just before the caller stores Point1.
			Point1.Couleur = CouleurParDéfaut
			Point1.Visible = True
			
		ElseIf ValidX And ValidY And ValidZ Then ' Car if shift à prio sur point valide
			PointageOK = True
			Point1.Couleur = CouleurParDéfaut
			Point1.Visible = True
			
			ValidX = False
			ValidY = False
			ValidZ = False ' Plus de valeur affichée dans le menu
			
			EffaceRappel()
		Else
			PointageOK = False
			' Only part of the point is known: a reminder built from the view matrix and the
			' partial coordinates is kept in LignRapL and shown through Voir, and the flags stay
			' set for the next click.
			Rappel = New Rappel(Vue.Matrice, Point1.Coor)
			LignRapL = Rappel
			
			Voir(LignRapL)
		End If
' Every GoTo lands here, skipping the flag resets and EffaceRappel of the success paths.
NonPointe:
	End Function
	
	''' <summary>
	''' Adds the midpoint of the line nearest the click; if the search does not return a line,
	''' nothing is created.
	''' </summary>
	Private Sub PointMilieu()
		Dim Entités As String
		Dim Point As Point3D
		Dim Droite As Droite
		
		Entités = "Droite"
		
		' Nothing is passed for the exclusion list, so every line is eligible.
		Rep = Repère(Entités, Où, Près, Nothing, Dans) ' Recherche de l'élément le plus PRES de P0
		
		' Point en R0 de la droite sélectionnée
		Select Case Entités
			
			Case "Droite"
				Droite1 = Géométrie(Rep)
				
				' Génération du point milieu : conserver OBLIGATOIREMENT les coordonnées
				Point = New Point3D
				Point1 = Point
				Point1.Couleur = CouleurParDéfaut
				Point1.Visible = True
				
				' Each coordinate is the average of the two ends: (0,0,0) and (4,2,−6) give
				' (2,1,−3).
				Point1.X = (Droite1.Origine.X + Droite1.Extrémité.X) / 2
				Point1.Y = (Droite1.Origine.Y + Droite1.Extrémité.Y) / 2
				Point1.Z = (Droite1.Origine.Z + Droite1.Extrémité.Z) / 2
				
				' Créer le point sur l' axe c.à.d. ajout dans la collection géométrie
				Géométrie.Add(Point1)
				PetitPoucet()
				Refresh()
				
				' Initialise en zéro les points 1
				Droite = New Droite(0, 1)
				Droite1 = Droite
				Point = New Point3D
				Point1 = Point
		End Select
		
	End Sub
	
End Class
