' Drives several click-based editing modes of the drawing form: text alignment, trimming an
' element at a point (Limiter), joining two elements with an arc of given radius (Raccorder), and
' defining then applying a translation. Each menu handler sets Mode, the help keyword, the
' tooltip, the context menu and the Entités filter. The worker subs then receive each click's
' coordinates. They call Repère, which overwrites L with the kind of element found (or "Rien"),
' fills Où with the picked point and returns the element's index in Géométrie. State such as Sauf,
' Point1, Point2, Droite1, Cercle1 and Elément1/Elément2 carries the operation across successive
' clicks. Each finished edit updates Géométrie, then calls PetitPoucet and Refresh.
Option Strict Off
Option Explicit On
Imports System.Math
Partial Public Class Planche
	Inherits System.Windows.Forms.Form
	
	' { * * * * * *  menu de sélection  * * * * * * }
	
	Private Sub MnuTexteAlignement_Select( ByVal sender As System.Object,  ByVal e As System.EventArgs) Handles MnuTexteAlignement.Select
		AfficheInfoBulle("Editer un texte: Alignement")
		HelpProvider1.SetHelpKeyword(Me,"Alignement (Editer un texte)")
		' Alignement codes: 0 is centred, 1 is left and 2 is right; the three check marks mirror
		' that value.
		If Alignement = 0 Then Me.MnuTexteAlignGauche.Checked = False : Me.MnuTexteAlignCentré.Checked = True : Me.MnuTexteAlignDroite.Checked = False
		If Alignement = 1 Then Me.MnuTexteAlignGauche.Checked = True : Me.MnuTexteAlignCentré.Checked = False : Me.MnuTexteAlignDroite.Checked = False
		If Alignement = 2 Then Me.MnuTexteAlignGauche.Checked = False : Me.MnuTexteAlignCentré.Checked = False : Me.MnuTexteAlignDroite.Checked = True
	End Sub
	
	Private Sub MnuTexteAlignGauche_Click( ByVal sender As System.Object,  ByVal e As System.EventArgs) Handles MnuTexteAlignGauche.Click
		Alignement = 1
		Texte1.Alignement = Alignement
		' A fresh selection collection is started before Texte1 is redrawn with the new alignment.
		EntitésSélectionnées = New Collection
		Voir(Texte1)
		AfficheInfoBulle("Texte aligné à gauche")
	End Sub
	
	Private Sub MnuTexteAlignCentré_Click( ByVal sender As System.Object,  ByVal e As System.EventArgs) Handles MnuTexteAlignCentré.Click
		Alignement = 0
		Texte1.Alignement = Alignement
		EntitésSélectionnées = New Collection
		Voir(Texte1)
		AfficheInfoBulle("Texte centré")
	End Sub
	
	Private Sub MnuTexteAlignDroite_Click( ByVal sender As System.Object,  ByVal e As System.EventArgs) Handles MnuTexteAlignDroite.Click
		Alignement = 2
		Texte1.Alignement = Alignement
		EntitésSélectionnées = New Collection
		Voir(Texte1)
		AfficheInfoBulle("Texte aligné à droite")
	End Sub
	
	' { * * * * * *  LIMITER * * * * * * }
	
	Private Sub MnuModifierLimiter_Click( ByVal sender As System.Object,  ByVal e As System.EventArgs) Handles MnuModifierLimiter.Click
		Mode = "Limiter"
		HelpProvider1.SetHelpKeyword(Me,"Limiter")
		AfficheInfoBulle("LIMITER: Sélectionner une" & Chr(13) & "droite, un cercle ou une courbe," & Chr(13) & " et un point limite")
		Me.ContextMenu = MenuSélectionner
		' Space-separated list of element kinds passed to Repère as the pick filter.
		Entités = "Droite Cercle Courbe de Bézier Courbe JaltaRio"
	End Sub
	
	Private Sub Limiter(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
		
		Dim L As String
        ' Static, so the element's index and pick point survive until the second click supplies
        ' the limit point.
        Static PtLim As Coordonnées
        Static RepLim As Integer

        L = Entités
        ' While an element is already held (visible), L is forced to "Rien" so the click is taken
        ' as the limit point rather than a new element.
        If Droite1.Visible Or Cercle1.Visible Or Bézier1.Visible Or CourbeLT1.Visible Then L = "Rien"
        Rep = Repère(L, Où, Près, Sauf, Dans)
        ' Sauf accumulates picked indices and is passed back to Repère on later clicks.
        Sauf.Add(Rep)
		Select Case L
			Case "Rien"
				Sauf = New Collection
                If Defpoint(X, Y, Z, H, V) Then
                    Point1 = New Point3D(X, Y, Z)
                    Point1.Visible = True
                    Voir(Point1)
                End If
            Case "Droite"
                Droite1 = CType(Géométrie.Item(Rep), Droite) : Voir(Droite1)
                ' The index is needed later to remove the original entry; Où is the point where
                ' the element was picked.
                RepLim = Rep : PtLim = Où
            Case "Cercle"
                Cercle1 = CType(Géométrie.Item(Rep), Cercle) : Voir(Cercle1)
                RepLim = Rep : PtLim = Où
            Case "Courbe de Bézier"
                Bézier1 = CType(Géométrie.Item(Rep), Bézier) : Voir(Bézier1)
                RepLim = Rep : PtLim = Où
            Case "Courbe JaltaRio"
                CourbeLT1 = CType(Géométrie.Item(Rep), CourbeLT) : Voir(CourbeLT1)
                RepLim = Rep : PtLim = Où
        End Select
        ' Trimming happens only once both an element and a limit point are held. Limiter receives
        ' the limit point plus the pick point recorded at selection.
        If Point1.Visible Then
            If Droite1.Visible Then
                Droite1.limiter(Point1.Coor, PtLim)
                ' Remove then Add without a position moves the trimmed element to the end of
                ' Géométrie.
                Géométrie.Remove(RepLim)
                Géométrie.Add(Droite1)
                PetitPoucet()
                Point1 = Nothing
                ' A new, unpicked Droite ends the held state tested at the top of the sub, so the
                ' next click selects a fresh element.
                Droite1 = New Droite(0, 1)
                Sauf = New Collection
                Refresh()
            End If
            If Cercle1.Visible Then
                Cercle1.limiter(Point1.Coor, PtLim)
                Géométrie.Remove(RepLim)
                Géométrie.Add(Cercle1)
                PetitPoucet()
                Point1 = Nothing
                Cercle1 = New Cercle(0, 2 * PI)
                Sauf = New Collection
                Refresh()
            End If
            ' A Bézier is converted by MiCô into a CourbeLT. The CourbeLT block that follows then
            ' trims it, so the order of these two blocks matters.
            If Bézier1.Visible Then
                CourbeLT1 = Bézier1.MiCô
                CourbeLT1.Visible = True
                Bézier1 = Nothing
            End If
            If CourbeLT1.Visible Then
                CourbeLT1.limiter(Point1.Coor, PtLim)
                Géométrie.Remove(RepLim)
                Géométrie.Add(CourbeLT1)
                PetitPoucet()
                Point1 = Nothing
                CourbeLT1 = New CourbeLT(New Collection)
                Sauf = New Collection
                Refresh()
            End If
        End If
    End Sub
	
	' { * * * * * *  RACCORDER, PAR UN RAYON  * * * * * * }
	
	Private Sub MnuModifierRaccorder_Click( ByVal sender As System.Object,  ByVal e As System.EventArgs) Handles MnuModifierRaccorder.Click
		Mode = "Raccorder"
		HelpProvider1.SetHelpKeyword(Me,"Raccorder")
		AfficheInfoBulle("RACCORDER: Sélectionner des" & Chr(13) & "droites, cercles ou courbes," & Chr(13) & " à raccorder par un rayon")
		Me.ContextMenu = MenuSélectionner
		Entités = "Droite Cercle Courbe de Bézier Courbe JaltaRio"
	End Sub
	
	''' <summary>
	''' The first pick fills Elément1 and the second fills Elément2. Once both are set, a radius is
	''' asked for and a tangent arc is built between them.
	''' </summary>
	Private Sub Raccorder(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        Dim L As String
        L = Entités
		Dim AlphaDEBUT, Alphafin As Double
		Dim ErrMess As EditeurLongueur
		Dim PtProche As Coordonnées
		Dim PtProche2 As Coordonnées
		Static Elem1Pt, Elem2Pt As Coordonnées
		Static Elem1Indice, Elem2Indice As Integer
        Rep = Repère(L, Où, Près, Sauf, Dans)
        Sauf.Add(Rep)
        ' d'abord sélectionner l'élément, puis transformer en cercle de rayon = rayon
        ' à partir des deux cercles rayon avec éventuellement des options
        If Elément1.GetType.ToString = "System.Object" Then Elément1 = Géométrie.Item(Rep) : Elem1Pt = Où : Elem1Indice = Rep : Voir(Elément1) Else Elément2 = Géométrie.Item(Rep) : Elem2Pt = Où : Elem2Indice = Rep : Voir(Elément2)
		If (L = "Rien") And Defpoint(X, Y, Z, H, V) Then
            Point1 = New Point3D(X, Y, Z)
        End If
        ' Runs only once both elements are picked.
        If Elément1.GetType.ToString <> "System.Object" And Elément2.GetType.ToString <> "System.Object" Then
            ErrMess = New EditeurLongueur
            ErrMess.Text = "RAYON"
            ErrMess.Nombre = Rayon1
            If ErrMess.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' A radius of 0 cancels the whole join and clears the selection. A negative radius
                ' is taken as its absolute value. Cancelling the dialog leaves both elements
                ' selected.
                If ErrMess.Nombre <> 0 Then
                    Rayon1 = Math.Abs(ErrMess.Nombre)
                Else
                    Elément1 = New Object
                    Elément2 = New Object
                    Sauf = New Collection
                    EntitésSélectionnées = New Collection
                    Refresh()
                    ErrMess.Dispose()
                    Exit Sub
                End If
            Else
                ErrMess.Dispose()
                Exit Sub
            End If
            ErrMess.Dispose()
            Dim o1, o2 As Object 'Object
            ' Each element is offset by the radius toward the other one's pick point (a pick point
            ' lies on its own element). The intersection of the two offsets becomes the centre of
            ' the joining arc.
            o1 = Elément1.Parallèle(Rayon1, Elem2Pt, Dessin1)
            o2 = Elément2.Parallèle(Rayon1, Elem1Pt, Dessin1)
            Dim PointIntersection As Coordonnées
            ' The midpoint of the two pick points is passed along to Intersection with the two
            ' offsets.
            PointIntersection = Intersection(o1, o2, Dessin1, Milieu(Elem1Pt, Elem2Pt))
            Cercle1 = New Cercle(0, 2 * PI)
            Cercle1.Vecteur = New Vecteur(PointIntersection.X, PointIntersection.Y, PointIntersection.Z)
            Cercle1.Rayon = Rayon1
            ' The circle's matrix is filled with the inverse of the drawing matrix, so the arc
            ' lies in the current drawing's plane.
            Inverse(Dessin1.Matrice, Cercle1.Matrice)
            Cercle1.Couleur = CouleurParDéfaut
            Cercle1.Visible = True
            Dim deltaAlpha As Double
            ' The tangent points are the projections of the centre onto each element. Their angles
            ' on the circle bound the arc.
            PtProche = Elément1.ProjPoint(PointIntersection)
            Alphafin = Cercle1.AlphaPoint(PtProche)
            PtProche2 = Elément2.ProjPoint(PointIntersection)
            AlphaDEBUT = Cercle1.AlphaPoint(PtProche2)
            ' Swap so that AlphaDEBUT ≤ Alphafin.
            If AlphaDEBUT > Alphafin Then
                deltaAlpha = AlphaDEBUT
                AlphaDEBUT = Alphafin
                Alphafin = deltaAlpha
            End If
            ' Example: start 0.5, end 5.5 gives a span of 5.0 > π. End becomes 5.5 − 6.283 =
            ' −0.783, so the arc covers the 1.283 rad short side.
            If (Alphafin - AlphaDEBUT) > PI Then Alphafin = Alphafin - (2 * PI) ' pour que ce soit le petit angle
            Cercle1.Alpha0 = AlphaDEBUT
            Cercle1.Alpha1 = Alphafin
            Cercle1.Valider()
            ' Béziers are converted to CourbeLT before trimming, as in Limiter.
            If Elément1.GetType.ToString = "Vallevo.ModuleGéométrie+Bézier" Then Elément1 = Elément1.MiCô
            If Elément2.GetType.ToString = "Vallevo.ModuleGéométrie+Bézier" Then Elément2 = Elément2.MiCô
            ' Each element is trimmed at its own tangent point, with the other tangent point as
            ' second argument.
            Elément1.limiter(PtProche, PtProche2, True)
            Géométrie.Remove(Elem1Indice)
            ' Add with Before = old index puts the trimmed element back at its original position,
            ' unlike Limiter.
            Géométrie.Add(Elément1, , Elem1Indice)
            Elément2.limiter(PtProche2, PtProche, True)
            Géométrie.Remove(Elem2Indice)
            Géométrie.Add(Elément2, , Elem2Indice)
            ' The new arc is appended at the end of Géométrie.
            Géométrie.Add(Cercle1)
            PetitPoucet()
            Refresh()
            Elément1 = New Object
            Elément2 = New Object
            Sauf = New Collection
        End If
	End Sub
	
	' { * * * * * *  DEPLACEMENT par TRANSLATION * * * * * * }
	
	Private Sub MnuDéplacementTranslation_Click( ByVal sender As System.Object,  ByVal e As System.EventArgs) Handles MnuDéplacementTranslation.Click
		Mode = "Déplacement Translation"
		AfficheInfoBulle("Sélectionner le départ et arrivée de la translation")
		HelpProvider1.SetHelpKeyword(Me,"Translation (dessin 2D)")
		Me.ContextMenu = Nothing
	End Sub
	
	''' <summary>
	''' Two clicks define a translation. The first point is kept in Point2 as the start and the
	''' second in Point1 as the end; the vector is end minus start. Example: (1,2,0) then (4,6,0)
	''' gives (3,4,0). The mode then switches to Déplacer.
	''' </summary>
	Private Sub DéplacementTranslation(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
		Dim L As String
		L = "Point Origine Extrémité Centre"
		Rep = Repère(L, Où, Près, Sauf, Dans)
		Select Case L
			' A snapped origin, end or centre becomes a new point at Où.
			Case "Origine", "Extrémité", "Centre"
                Point1 = New Point3D(Où)
            Case "Point"
                Point1 = CType(Géométrie.Item(Rep), Point3D)
                Point1.Visible = True
                Sauf.Add(Rep)
            Case "Rien"
                If Defpoint(X, Y, Z, H, V) Then
                    L = "Point"
                    Point1 = New Point3D(X, Y, Z)
                    Point1.Visible = True
                End If
        End Select
        If L = "Point" Or L = "Origine" Or L = "Extrémité" Or L = "Centre" Then
            Voir(Point1)
            ' An invisible Point2 means no start point has been given yet, so this click becomes
            ' the start.
            If Point2.Visible = False Then
                Point2 = New Point3D(Point1.Coor)
            Else
                Droite1 = New Droite(0, 1)
                Droite1.Pt0 = Point2.Coor
                Droite1.Pt1 = Point1.Coor
                Voir(Droite1)
                Déplacement1 = New Déplacement(1, New Coordonnées(0, 0, 0))
                Déplacement1.Vecteur.X = Point1.X - Point2.X
                Déplacement1.Vecteur.Y = Point1.Y - Point2.Y
                Déplacement1.Vecteur.Z = Point1.Z - Point2.Z
                Point1 = Nothing
                Point2 = Nothing
                Droite1 = New Droite(0, 1)
                Sauf = New Collection
                ' Translations are numbered by the current count plus one, e.g. the third stored
                ' one gets "Déplacement N°3".
                Déplacement1.Nom = "Déplacement N°" & CStr(Déplacements.Count + 1) & " (Translation dans " & Dessin1.Titre & ")"
                Déplacement1.Typ = "Translation"
                Déplacements.Add(Déplacement1)
                AfficheInfoBulle("Sélectionner l'élément à translater")
                Sauf = New Collection
                ' Later clicks apply Déplacement1 to picked elements through Déplacer.
                Mode = "Déplacer"
                Me.ContextMenu = MenuSélectionner
            End If
        End If
    End Sub
	
	''' <summary>
	''' Applies the last defined translation to the element or zone under the click.
	''' </summary>
	Private Sub Déplacer()
        Dim L As String
        Dim Objet As Object
        ' détecter si l'élément cliqué est une zone, grâce au rep
        If Déplacement1.Nom = "" Then
            MsgBox("Pas de déplacement défini", MsgBoxStyle.Information, "ATTENTION")
            Exit Sub
        Else
            L = Entités
            ' No exclusion list is passed, so any element can be moved repeatedly.
            Rep = Repère(L, Où, Près, , Dans)
            If L = "Rien" Then
                Dessin1.Refresh()
                ' When no element was hit, IZoneCliquée holds the index of the zone clicked, or 0
                ' for none. Zones are used only if "Zone" is among the selectable entities.
                If IZoneCliquée = 0 Then
                    Exit Sub
                Else
                    If InStr(Entités, "Zone") Then
                        L = "Zone" : Rep = IZoneCliquée : Objet = Géométrie.Item(Rep)
                        Transformer(Objet, Déplacement1)
                        ' With Copie set, the transformed object is appended as a new entry.
                        ' Otherwise it replaces the original at the same index.
                        If Copie Then
                            Géométrie.Add(Objet)
                        Else
                            Géométrie.Remove(Rep)
                            Géométrie.Add(Objet, , Rep)
                        End If
                        PetitPoucet()
                        Refresh()
                    Else
                        Exit Sub
                    End If
                End If
            Else
                ' An element was hit, so it is transformed and stored by the same copy-or-replace
                ' rule.
                Objet = Géométrie.Item(Rep)
                Transformer(Objet, Déplacement1)
                If Copie Then
                    Géométrie.Add(Objet)
                Else
                    Géométrie.Remove(Rep)
                    Géométrie.Add(Objet, , Rep)
                End If
                PetitPoucet()
                Refresh()
            End If
		End If
	End Sub
	
End Class
