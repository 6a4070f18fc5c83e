' Builds lines and circles on the drawing sheet from a series of mouse clicks. Each menu handler
' sets Mode, a help keyword and a tooltip. Each construction routine takes the clicked coordinates
' and moves through its stages using form-level state: Droite1, Cercle1 and Point1 to Point3,
' whose Visible flags record what has already been picked, and Sauf, which lists entities the next
' Repère pick must skip. Once a routine has enough input, it adds the result to Géométrie, calls
' PetitPoucet, resets the staging objects and calls Refresh. Some routines first ask for a length
' in an EditeurLongueur dialog.
Imports Vallevo.ModuleGlobal

Partial Public Class Planche
    Inherits System.Windows.Forms.Form
    'par sélection
    ''' <summary>
    ''' Click spots on the second (p) and first (aa) line for the bisector.
    ''' </summary>
    Private p As Coordonnées
    Private aa As Coordonnées

    ''' <summary>
    ''' Called once per click. The first click picks the reference line and the next defines the
    ''' through point; picking can happen in either order. Once both are set, the distance is
    ''' confirmed in a dialog and the parallel is added.
    ''' </summary>
    Private Sub DroiteParallèle(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        Dim Dis As Double
        Dim Quoi As String = ""
        ' An empty Quoi when a line is already held keeps Repère from choosing a second line. Quoi
        ' is read after the call, so its value then decides which branch runs.
        If Not Droite1.Visible Then Quoi = "Droite"
        Rep = Repère(Quoi, Où, Près, Sauf, Dans)
        If Quoi = "Droite" Then
            ' Adding the picked line to Sauf stops later picks in this construction from landing
            ' on the same line again.
            Sauf.Add(Rep)
            Droite1 = Géométrie.Item(Rep)
            Voir(Droite1)
        ElseIf Not Point1.Visible Then
            If Defpoint(X, Y, Z, H, V) Then
                Point1 = New Point3D(X, Y, Z)
                Point1.Visible = True
                Voir(Point1)
            End If
        End If
        If Point1.Visible And Droite1.Visible Then
            ' The dialog opens with the current point-to-line distance, so accepting it unchanged
            ' gives a parallel through Point1.
            Dis = DistPD(Point1.Coor, Droite1)
            Dim InpDis As New EditeurLongueur
            InpDis.Aide("Droite parallèle (2D)")
            InpDis.Text = "DISTANCE"
            InpDis.Nombre = Dis
            If InpDis.ShowDialog = DialogResult.OK Then
                Dis = InpDis.Nombre
            Else
                Dis = 0.0#
            End If
            InpDis.Dispose()
            ' The Double is converted to Boolean here. Any non-zero distance, negative included,
            ' creates the line. Zero, which is also what Cancel sets, only clears the selection.
            If Dis Then
                Géométrie.Add(Droite1.Parallèle(Dis, Point1.Coor, Dessin1))
                PetitPoucet()
                Point1 = New Point3D
                Droite1 = New Droite(0.0#, 1.0#)
                Refresh()
            Else
                EntitésSélectionnées = New Collection
                Point1 = New Point3D
                Droite1 = New Droite(0.0#, 1.0#)
                Refresh()
            End If
            ' Sauf is cleared in both outcomes, so the next construction starts with nothing
            ' excluded.
            Sauf = New Collection
        End If
    End Sub

    ''' <summary>
    ''' Selects the perpendicular-line construction and shows its help and tooltip.
    ''' </summary>
    Private Sub MnuDroitePerpendiculaire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDroitePerpendiculaire.Click
        Mode = "Droite perpendiculaire"
        HelpProvider1.SetHelpKeyword(Me, "Droite perpendiculaire (2D)")
        AfficheInfoBulle("Création de droite perpendiculaire:" & vbCr _
            & "Sélectionner une droite et" & vbCr _
            & "un point de passage")
    End Sub

    ''' <summary>
    ''' Picks a line and a through point in either order, then builds a line through the point
    ''' perpendicular to the picked line. Nothing is excluded here, because Nothing is passed
    ''' instead of Sauf.
    ''' </summary>
    Private Sub DroitePerpendiculaire(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        Dim Quoi As String = ""
        If Not Droite1.Visible Then Quoi = "Droite"
        Rep = Repère(Quoi, Où, Près, Nothing, Dans)
        If Quoi = "Droite" Then
            Droite1 = CType(Géométrie.Item(Rep), Droite)
            Voir(Droite1)
        ElseIf Not Point1.Visible Then
            If Defpoint(X, Y, Z, H, V) Then
                Point1 = New Point3D(X, Y, Z)
                Point1.Visible = True
                Voir(Point1)
            End If
        End If
        If Point1.Visible And Droite1.Visible Then
            ' The line and point are both passed through Monter with the sheet matrix, and the
            ' result is later passed through Démonter with the same matrix. The X/Y arithmetic in
            ' between therefore works in that transformed frame.
            Droite1 = Monter(Droite1, Dessin1.Matrice, New Vecteur)
            Point1 = Monter(Point1, Dessin1.Matrice, New Vecteur)
            Dim DP1 As New Vecteur(Droite1.Pt0, Droite1.Pt1)
            Dim PP1 As New Vecteur(Droite1.Pt0, Point1.Coor)
            Dim V2 As Vecteur = ProdVect(DP1, PP1)
            Dim V3 As Vecteur = ProdVect(V2, DP1)
            ' V3 gives the direction of the new line. If its length is almost zero, a plane
            ' perpendicular (dy, -dx, 0) to the picked line is used instead. Example: a line from
            ' (0,0) to (1,0) gives V3 = (0,-1,0), so Pt1 = Point1 + (0,1).
            If V3.Longueur < 0.000001 Then
                V3 = New Vecteur(Droite1.Pt1.Y - Droite1.Pt0.Y, Droite1.Pt0.X - Droite1.Pt1.X, 0.0#)
            Else
                ' V3 is scaled to the point-to-line distance, so Pt1 = Point1 - V3 is offset from
                ' the point by exactly that distance.
                V3.Longueur = DistPD(Point1.Coor, Droite1)
            End If
            Droite1.Pt0 = Point1.Coor
            Droite1.Pt1.X = Point1.X - V3.X
            Droite1.Pt1.Y = Point1.Y - V3.Y
            ' Pt1 is forced onto the sheet depth, while Pt0 keeps the clicked point's Z.
            Droite1.Pt1.Z = Dessin1.Profondeur
            Droite1 = Démonter(Droite1, Dessin1.Matrice, New Vecteur)
            Droite1.Visible = True
            Droite1.Couleur = CouleurParDéfaut
            Droite1.Style = StyleContinu
            Droite1.Largeur = EpaisseurTraitFin
            Géométrie.Add(Droite1)
            PetitPoucet()
            Point1 = New Point3D
            Droite1 = New Droite(0.0#, 1.0#)
            Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Selects the bisector construction; the tooltip asks for two lines.
    ''' </summary>
    Private Sub MnuDroiteBissectrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDroiteBissectrice.Click
        Mode = "Droite bissectrice"
        HelpProvider1.SetHelpKeyword(Me, "Bissectrice (2D)")
        AfficheInfoBulle("Création de droite bissectrice:" & vbCr _
            & "Sélectionner deux droites")
    End Sub

    ''' <summary>
    ''' Takes two clicks. The first stores the first line and its click spot aa. The second stores
    ''' the other line and its click spot p, then builds the bisector of the angle on the clicked
    ''' sides of the intersection. A click that finds no line leaves the state unchanged.
    ''' </summary>
    Private Sub DroiteBissectrice()
        Dim But1, But2 As Droite
        Dim A1 As Double
        Dim P1, P2 As Vecteur

        Dim Quoi As String = "Droite"
        Rep = Repère(Quoi, Où, Près, Sauf, Dans)
        If Quoi <> "Droite" Then Exit Sub
        If Droite1.Visible Then
            But2 = Géométrie.Item(Rep)
            Voir(But2)
            p = New Coordonnées(Où.X, Où.Y, Où.Z)
            ' Calcul de la bissectrice
            But1 = New Droite(0.0#, 1.0#)
            ' Both lines were picked by click, so the intersection point is the bisector's start
            ' and the vertex of the angle.
            But1.Pt0 = Intersection(But2, Droite1, Dessin1, Où)
            P1 = New Vecteur(But1.Pt0, aa)
            P2 = New Vecteur(But1.Pt0, p)
            ' Both arms are stretched to the same length, their total length, so their sum lies
            ' along the bisector of the angle between the clicked sides. Example: vertex at the
            ' origin, aa at (3,0,0) and p at (0,4,0) give A1 = 7 and Pt1 = (3.5,3.5,0).
            A1 = P1.Longueur + P2.Longueur
            P1.Longueur = A1
            P2.Longueur = A1
            But1.Pt1.X = But1.Pt0.X + (P1.X + P2.X) / 2.0#
            But1.Pt1.Y = But1.Pt0.Y + (P1.Y + P2.Y) / 2.0#
            But1.Pt1.Z = But1.Pt0.Z + (P1.Z + P2.Z) / 2.0#
            But1.Visible = True
            But1.Couleur = CouleurParDéfaut
            But1.Style = StyleContinu
            But1.Largeur = EpaisseurTraitFin
            Géométrie.Add(But1)
            PetitPoucet()
            Point1 = New Point3D
            Droite1 = New Droite(0.0#, 1.0#)
            ' Sauf, filled by the first click, is cleared so that the first line can be picked
            ' again later.
            Sauf = New Collection
            Refresh()
        Else
            Droite1 = Géométrie.Item(Rep)
            ' Excluding the first line forces the second click to find a different line.
            Sauf.Add(Rep)
            Voir(Droite1)
            aa = New Coordonnées(Où.X, Où.Y, Où.Z)
            ' Marking Droite1 visible is what sends the next click into the second-line branch.
            Droite1.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Selects the perpendicular-bisector construction; one line is enough.
    ''' </summary>
    Private Sub MnuDroiteMédiatrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDroiteMédiatrice.Click
        Mode = "Droite médiatrice"
        HelpProvider1.SetHelpKeyword(Me, "Médiatrice (2D)")
        AfficheInfoBulle("Création de droite médiatrice:" & vbCr _
            & "Sélectionner une droite")
    End Sub

    ''' <summary>
    ''' Builds the perpendicular bisector of the picked segment in one click. It works in the frame
    ''' given by Monter and returns to storage through Démonter.
    ''' </summary>
    Private Sub DroiteMédiatrice()
        Dim Quoi As String = "Droite"
        Rep = Repère(Quoi, Où, Près, Nothing, Dans)
        If Quoi <> "Droite" Then Exit Sub
        Dim Laligne1 As Droite = Nothing
        Laligne1 = Monter(Géométrie.Item(Rep), Dessin1.Matrice, New Vecteur)
        Dim Mediatrice As New Droite(0.0#, 1.0#)
        Dim M As Coordonnées = Laligne1.Milieu
        ' The offset (dy, -dx)/2 from the midpoint is perpendicular to the segment and half its
        ' length, so the new segment is as long as the original in X/Y. Example: (0,0)-(4,0) gives
        ' (2,2)-(2,-2).
        Mediatrice.Pt0.X = M.X - (Laligne1.Pt1.Y - Laligne1.Pt0.Y) / 2.0#
        Mediatrice.Pt0.Y = M.Y - (Laligne1.Pt0.X - Laligne1.Pt1.X) / 2.0#
        Mediatrice.Pt0.Z = Dessin1.Profondeur
        Mediatrice.Pt1.X = M.X + (Laligne1.Pt1.Y - Laligne1.Pt0.Y) / 2.0#
        Mediatrice.Pt1.Y = M.Y + (Laligne1.Pt0.X - Laligne1.Pt1.X) / 2.0#
        Mediatrice.Pt1.Z = Dessin1.Profondeur
        Mediatrice = Démonter(Mediatrice, Dessin1.Matrice, New Vecteur)
        Mediatrice.Visible = True
        Mediatrice.Couleur = CouleurParDéfaut
        Mediatrice.Style = StyleContinu
        Mediatrice.Largeur = EpaisseurTraitFin
        Géométrie.Add(Mediatrice)
        PetitPoucet()
        Point1 = New Point3D
        Droite1 = New Droite(0.0#, 1.0#)
        Refresh()
    End Sub

    ''' <summary>
    ''' Selects the tangent-line construction, which takes a circle with either a point or a second
    ''' circle.
    ''' </summary>
    Private Sub MnuDroiteTangente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDroiteTangente.Click
        Mode = "Droite tangente"
        HelpProvider1.SetHelpKeyword(Me, "Tangente (2D)")
        AfficheInfoBulle("Création de droite tangente:" & vbCr _
            & "Sélectionner les éléments à tangenter")
    End Sub

    ''' <summary>
    ''' Each click either picks a circle or, when no circle is found, defines a point. A circle with
    ''' a point gives a tangent from DrtTangCrcl; two circles give one from DrtTang2Crcl. The click
    ''' spots f and l are passed along with the circles.
    ''' </summary>
    Private Sub DroiteTangente(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        Dim Quoi As String
        Dim But As Droite, But2 As Droite
        Dim CrclAutre As Cercle

        Quoi = "Cercle"
        Rep = Repère(Quoi, Où, Près, Sauf, Dans)
        ' Rep is added to Sauf even when the click found no circle.
        Sauf.Add(Rep)
        If Quoi <> "Cercle" Then
            If Defpoint(X, Y, Z, H, V) Then
                Point1 = New Point3D(X, Y, Z)
                Point1.Visible = True
                Voir(Point1)
            End If
        ElseIf Not Cercle1.Visible Then
            Cercle1 = Géométrie.Item(Rep)
            Voir(Cercle1)
            Cercle1.Visible = True
            f = Où
            ' Setting Quoi to "Rien" keeps the first circle's own click from also counting as the
            ' second circle below.
            Quoi = "Rien"
        End If
        If Cercle1.Visible Then
            ' If the point was clicked before the circle, the tangent is created on the same click
            ' that picks the circle.
            If Point1.Visible Then
                But = DrtTangCrcl(Point1.Coor, f, Cercle1, Dessin1)
                ' A zero-length result is treated as no possible tangent; a warning is shown and
                ' the selection is cleared.
                If But.Longueur > 0.0# Then
                    But.Visible = True
                    But.Couleur = CouleurParDéfaut
                    But.Style = StyleContinu
                    Géométrie.Add(But)
                    PetitPoucet()
                Else
                    MsgBox("Tangente impossible", 48 + MsgBoxStyle.OkOnly, "ATTENTION")
                    EntitésSélectionnées = New Collection
                End If
                Cercle1 = New Cercle
                Point1 = New Point3D
                Sauf = New Collection
                Refresh()
            ElseIf Quoi = "Cercle" Then
                CrclAutre = Géométrie.Item(Rep)
                Voir(CrclAutre)
                l = Où
                But2 = DrtTang2Crcl(f, l, Cercle1, CrclAutre, Dessin1)
                If But2.Longueur > 0.0# Then
                    But2.Visible = True
                    But2.Couleur = CouleurParDéfaut
                    But2.Style = StyleContinu
                    Géométrie.Add(But2)
                    PetitPoucet()
                Else
                    MsgBox("Tangente impossible", 48 + MsgBoxStyle.OkOnly, "ATTENTION")
                    EntitésSélectionnées = New Collection
                End If
                Cercle1 = New Cercle(0.0#, 6.283185307179586)
                Sauf = New Collection
                Refresh()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Every construction menu runs MenuInitialise when it opens.
    ''' </summary>
    Private Sub MenuDroite_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDroite.Popup
        MenuInitialise()
    End Sub

    Private Sub MenuCercle_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuCercle.Popup
        MenuInitialise()
    End Sub

    Private Sub MenuCourbe_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuCourbe.Popup
        MenuInitialise()
    End Sub

    ''' <summary>
    ''' Opening the point menu also sets the form's help keyword to the point button topic.
    ''' </summary>
    Private Sub MenuPoint_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuPoint.Popup
        MenuInitialise()
        HelpProvider1.SetHelpKeyword(Me, "Bouton POINT (2D)")
    End Sub

    ''' <summary>
    ''' Selects the centre-and-point circle construction.
    ''' </summary>
    Private Sub MnuCercleCentrePoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCercleCentrePoint.Click
        Mode = "Cercle Centre+Point"
        HelpProvider1.SetHelpKeyword(Me, "Centre et point (cercle 2D)")
        AfficheInfoBulle("Création de cercle:" & vbCr _
            & "Centre et point")
    End Sub

    ''' <summary>
    ''' The first click stores the centre and marks Cercle1 visible. The second click sets the
    ''' radius to the distance from the centre to that click.
    ''' </summary>
    Private Sub CercleCentrePoint(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        Dim I As Integer

        If Defpoint(X, Y, Z, H, V) Then
            If Cercle1.Visible Then
                For j As Integer = 0 To 2
                    For I = 0 To 2
                        ' The circle's matrix is the transpose of the sheet matrix: element (j,I)
                        ' takes the sheet's (I,j).
                        Cercle1.Matrice(j, I) = Dessin1.Matrice(I, j)
                    Next
                Next
                Cercle1.Rayon = DistPP(New Coordonnées(X, Y, Z), Cercle1.Centre.Coor)
                ' A radius under 0.001 returns without resetting Cercle1, so the centre is kept
                ' and the next click tries again.
                If Cercle1.Rayon < 0.001 Then Exit Sub
                Cercle1.Valider(36)
                Cercle1.Couleur = CouleurParDéfaut
                Géométrie.Add(Cercle1)
                PetitPoucet()
                Cercle1 = New Cercle(0.0#, 6.283185307179586)
                Refresh()
            Else
                Voir(New Point3D(X, Y, Z))
                Cercle1.Vecteur = New Vecteur(X, Y, Z)
                Cercle1.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects the centre-and-radius circle construction.
    ''' </summary>
    Private Sub MnuCercleCentreRayon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCercleCentreRayon.Click
        Mode = "Cercle Centre+Rayon"
        HelpProvider1.SetHelpKeyword(Me, "Centre et rayon (cercle 2D)")
        AfficheInfoBulle("Création de cercle:" & vbCr _
            & "Centre et rayon")
    End Sub

    ''' <summary>
    ''' One click gives the centre, and the radius is typed in a dialog. Rayon1 keeps the last
    ''' accepted radius as the next default.
    ''' </summary>
    Private Sub CercleCentreRayon(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        Dim ICentre As Integer, JBasePlan As Integer

        If Defpoint(X, Y, Z, H, V) Then
            Voir(New Point3D(X, Y, Z))
            Cercle1.Vecteur = New Vecteur(X, Y, Z)
            Cercle1.Visible = True
            For ICentre = 0 To 2
                For JBasePlan = 0 To 2
                    Cercle1.Matrice(ICentre, JBasePlan) = Dessin1.Matrice(JBasePlan, ICentre)
                Next
            Next
            Dim InpRayon As New EditeurLongueur
            InpRayon.Aide("Centre et rayon (cercle 2D)")
            InpRayon.Text = "RAYON"
            InpRayon.Nombre = Rayon1
            If InpRayon.ShowDialog = DialogResult.OK Then
                Cercle1.Rayon = InpRayon.Nombre
                ' Rayon1 is updated even when the value is then rejected as 0.001 or less.
                Rayon1 = Cercle1.Rayon
            Else
                ' On Cancel, the selection is cleared and the routine returns without adding a
                ' circle.
                EntitésSélectionnées = New Collection
                Refresh()
                InpRayon.Dispose()
                Exit Sub
            End If
            InpRayon.Dispose()
            If Cercle1.Rayon > 0.001 Then
                Cercle1.Valider(36)
                Cercle1.Couleur = CouleurParDéfaut
                Géométrie.Add(Cercle1)
                PetitPoucet()
                Cercle1 = New Cercle(0.0#, 6.283185307179586)
                Refresh()
            Else
                EntitésSélectionnées = New Collection
                Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects the concentric-circle construction.
    ''' </summary>
    Private Sub MnuCercleConcentrique_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCercleConcentrique.Click
        Mode = "Cercle Concentrique"
        HelpProvider1.SetHelpKeyword(Me, "Concentrique (cercle 2D)")
        AfficheInfoBulle("Création de cercle:" & vbCr _
            & "Concentrique")
    End Sub

    ''' <summary>
    ''' Picks a circle and a point in either order, then adds a concentric circle built by
    ''' Cercle1.Parallèle from the confirmed distance and the point.
    ''' </summary>
    Private Sub CercleConcentrique(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        Dim Quoi As String = ""
        If Not Cercle1.Visible Then Quoi = "Cercle"
        Rep = Repère(Quoi, Où, Près, Nothing, Dans)
        If Quoi = "Cercle" Then
            Cercle1 = CType(Géométrie.Item(Rep), Cercle)
            Voir(Cercle1)
        ElseIf Not Point1.Visible Then
            If Defpoint(X, Y, Z, H, V) Then
                Point1 = New Point3D(X, Y, Z)
                Point1.Visible = True
                Voir(Point1)
            End If
        End If
        If Point1.Visible And Cercle1.Visible Then
            Dim InpDis As New EditeurLongueur
            InpDis.Aide("Concentrique (cercle 2D)")
            InpDis.Text = "DISTANCE"
            ' The default distance is the gap between the point and the circle. Example: radius 5
            ' with the point 8 from the centre gives 3.
            InpDis.Nombre = Math.Abs(Cercle1.Rayon - DistPP(Point1.Coor, Cercle1.Centre.Coor))
            If InpDis.ShowDialog = DialogResult.OK Then
                ' The sign of the typed distance is dropped, so a negative entry acts like its
                ' positive value.
                Cercle1 = Cercle1.Parallèle(Math.Abs(InpDis.Nombre), Point1.Coor, Dessin1)
            Else
                Cercle1 = New Cercle(0.0#, 6.283185307179586) : Point1 = New Point3D : EntitésSélectionnées = New Collection : Refresh()
            End If
            InpDis.Dispose()
            ' Only a resulting radius above 0.001 is added; otherwise the staging objects are left
            ' as they are.
            If Cercle1.Rayon > 0.001 Then
                Cercle1.Valider(36)
                Cercle1.Couleur = CouleurParDéfaut
                Géométrie.Add(Cercle1)
                PetitPoucet()
                Cercle1 = New Cercle(0.0#, 6.283185307179586)
                Point1 = New Point3D
                Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects the three-point circle construction.
    ''' </summary>
    Private Sub MnuCercle3Points_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCercle3Points.Click
        Mode = "Cercle 3 points"
        HelpProvider1.SetHelpKeyword(Me, "Trois points (cercle 2D)")
        AfficheInfoBulle("Création de cercle:" & vbCr _
            & "Définir 3 points")
    End Sub

    ''' <summary>
    ''' Three successive clicks fill Point1, Point2 and Point3. On the third click, a circle is
    ''' built through them and added to the drawing.
    ''' </summary>
    Private Sub Cercle3points(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        Dim I As Integer, J As Integer

        If Defpoint(X, Y, Z, H, V) Then
            If Not Point1.Visible Then
                Point1 = New Point3D(X, Y, Z)
                Point1.Visible = True
                Voir(Point1)
            ElseIf Not Point2.Visible Then
                Point2 = New Point3D(X, Y, Z)
                Point2.Visible = True
                Voir(Point2)
            ElseIf Not Point3.Visible Then
                Point3 = New Point3D(X, Y, Z)
                Point1.Visible = True
                ' The constructor receives the points in the order Point2, Point3, Point1.
                Cercle1 = New Cercle(Point2, Point3, Point1)
                ' If the radius is not positive, the points are kept and nothing is added.
                If Cercle1.Rayon > 0.0# Then  'protection division par 0
                    For I = 0 To 2
                        For J = 0 To 2
                            ' As in the other circle builders, the circle's matrix is the
                            ' transpose of the sheet matrix.
                            Cercle1.Matrice(I, J) = Dessin1.Matrice(J, I)
                        Next
                    Next
                    Cercle1.Valider(36)
                    Cercle1.Couleur = CouleurParDéfaut
                    Cercle1.Largeur = 1
                    Cercle1.Visible = True
                    Géométrie.Add(Cercle1)
                    PetitPoucet()
                    Cercle1 = New Cercle(0.0#, 6.283185307179586)
                    Point1 = New Point3D
                    Point2 = New Point3D
                    Point3 = New Point3D
                    Refresh()
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Selects the tangent-circle construction, whose tooltip asks for the tangent elements or the
    ''' centre.
    ''' </summary>
    Private Sub MnuCercleTangent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCercleTangent.Click
        Mode = "Cercle tangent"
        HelpProvider1.SetHelpKeyword(Me, "Tangent (cercle 2D)")
        AfficheInfoBulle("Création de cercle tangent:" & vbCr _
            & "Sélection des éléments tangents" & vbCr _
            & "ou du centre")
    End Sub

End Class
