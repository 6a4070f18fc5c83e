Imports Vallevo.ModuleGlobal
Imports Vallevo.ModuleGéométrie

''' <summary>
''' The 3D window's other jobs: edit, hide/recall/delete, transformations,
''' copy/paste, views, undo, command mode, a sheet from a view or a plane, closing.
''' </summary>
Public Class Autres3DTests

    ' Runs test in the 3D window (Fenêtres ▸ Espace 3D) opened on a drawing holding the given
    ' elements, history reset to it; the windows left are then dropped without their closing offers.
    Private Shared Sub Dans3D(test As Action(Of FeuilleMère, QuatreVues), ParamArray éléments() As Object)
        ' The windows are disposed rather than closed, inside Finally, so a failed assertion still
        ' leaves no 3D window or sheet for the next test.
        Ui.StartMain(Sub(f)
                         Dim q = Ouvrir(f, éléments)
                         Try
                             test(f, q)
                         Finally
                             For Each fille In f.MdiChildren
                                 fille.Dispose()
                             Next
                         End Try
                     End Sub)
    End Sub

    Private Shared Function Ouvrir(f As FeuilleMère, ParamArray éléments() As Object) As QuatreVues
        ' Géométrie is a 1-based Collection filled in the order given, so the first element passed
        ' is Géométrie(1); the tests' indices rely on this order.
        Géométrie = New Collection
        For Each el In éléments
            Géométrie.Add(el)
        Next
        ' History, recorded moves, copied elements and the copy flag are reset so nothing from an
        ' earlier test reaches this window. This includes the Coller menu, which load enables only
        ' when ElémentsCopiés is not empty.
        Traçabilité = New Collection
        PetitPoucet()
        Déplacements = New Collection
        ElémentsCopiés = New Collection
        Copie = False
        Ui.ClickMenu(f, "Fenêtres", "Espace 3D")
        ' Vues4 is the module-level 3D window that the menu opens. Waiting until it is visible
        ' ensures its Load has sized the views and set their origins before model points are
        ' turned into pixels.
        Dim q = Vues4
        Ui.WaitUntil(Function() q.Visible)
        Return q
    End Function

    Private Shared Function Pt(x As Double, y As Double, z As Double) As Point3D
        Return New Point3D(x, y, z)
    End Function

    Private Shared Function Segment(a As Coordonnées, b As Coordonnées) As Droite
        Dim d As New Droite(0, 1)
        d.Pt0 = a : d.Pt1 = b : d.Visible = True
        Return d
    End Function

    ' A press (and release) of a mouse button on the view at model point p.
    Private Shared Sub Cliquer(v As Vue, p As Coordonnées)
        ' The mouse handlers are called on the view's PictureBox1 with the pixel that Pixel
        ' computes for p in this view.
        Dim px = Pixel(v, p)
        Appeler(v.PictureBox1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, px.X, px.Y, 0))
        Appeler(v.PictureBox1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, px.X, px.Y, 0))
    End Sub

    Private Shared Function C(x As Double, y As Double, z As Double) As Coordonnées
        Return New Coordonnées(x, y, z)
    End Function

    Private Shared Function Courbe(ParamArray pts() As Coordonnées) As CourbeLT
        Dim l As New Collection
        For Each p In pts
            l.Add(p)
        Next
        Dim c As New CourbeLT(l)
        c.Visible = True
        Return c
    End Function

    Private Shared Function Cercle20() As Cercle
        ' A circle of radius 20 about the Z axis through the origin: the axis runs from (0, 0,
        ' -10) to (0, 0, 10), and the circle passes through (20, 0, 0).
        Return New Cercle(Segment(C(0, 0, -10), C(0, 0, 10)), Pt(20, 0, 0))
    End Function

    ' Left button pressed at model point a, dragged to b, released (a drag while editing).
    Private Shared Sub Glisser(v As Vue, a As Coordonnées, b As Coordonnées)
        Dim pa = Pixel(v, a), pb = Pixel(v, b)
        Appeler(v.PictureBox1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, pa.X, pa.Y, 0))
        ' The move carries no button and no click count; only the down and up events name the left
        ' button.
        Appeler(v.PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, pb.X, pb.Y, 0))
        Appeler(v.PictureBox1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, pb.X, pb.Y, 0))
    End Sub

    ' Middle button dragged by dx pixels across the view.
    Private Shared Sub GlisserMilieu(v As Vue, dx As Integer)
        ' Start and end share y = 100, so the drag is horizontal and dx pixels long.
        Appeler(v.PictureBox1, "OnMouseDown", New MouseEventArgs(MouseButtons.Middle, 1, 100, 100, 0))
        Appeler(v.PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.Middle, 0, 100 + dx, 100, 0))
        Appeler(v.PictureBox1, "OnMouseUp", New MouseEventArgs(MouseButtons.Middle, 1, 100 + dx, 100, 0))
    End Sub

    Private Shared Function PointN(i As Integer) As Point3D
        ' The cast fails if the element at 1-based index i is not a Point3D.
        Return CType(Géométrie(i), Point3D)
    End Function

    ' Editer, a click on a line, its Longueur menu item (EditeurLongueur), Enter commits.
    <Fact>
    Public Sub EditerUneDroiteChangeSaLongueur()
        Dans3D(Sub(f, q)
                   Ui.ClickMenu(q, "Editer")
                   ' VueD's matrix is the identity on load, so a model point's X and Y set where
                   ' it is clicked in that view; (15, 0, 0) is the middle of the 30-long line.
                   Cliquer(q.VueD, C(15, 0, 0))
                   Assert.Equal("Editer Droite", q.Mode)
                   ' The answer is set up before PerformClick, where the length is asked for;
                   ' Enter then commits, taking the length from 30 to 50.
                   Répondre("50")
                   q.MnuModifDroiteLongueur.PerformClick()
                   Touche(q, Keys.Enter)
                   Assert.Equal(50, CType(Géométrie(1), Droite).Longueur, 6)
               End Sub, Segment(C(0, 0, 0), C(30, 0, 0)))
    End Sub

    <Fact>
    Public Sub EditerUnCercleChangeSonRayon()
        Dans3D(Sub(f, q)
                   Ui.ClickMenu(q, "Editer")
                   ' (20, 0, 0) is a point on the circle itself, the one given to Cercle20.
                   Cliquer(q.VueD, C(20, 0, 0))
                   Assert.Equal("Editer Cercle", q.Mode)
                   Répondre("7")
                   q.MnuModifCercleRayon.PerformClick()
                   Touche(q, Keys.Enter)
                   Assert.Equal(7, CType(Géométrie(1), Cercle).Rayon, 6)
               End Sub, Cercle20())
    End Sub

    ' Shift+click near a circle's centre edits the centre, not the arc end nearest the click.
    <Fact>
    Public Sub UnClicPrèsDuCentreDUnCercleEditéOuvreSonCentre()
        Dans3D(Sub(f, q)
                   Ui.ClickMenu(q, "Editer")
                   Cliquer(q.VueD, C(20, 0, 0))
                   Dim titre As String = Nothing
                   Ui.OnNextModal(Sub(d)
                                      titre = d.Text
                                      d.Close()
                                  End Sub)
                   ' Shift is set on the window directly instead of through a key press.
                   q.Shift = True
                   ' The arc starts at (0, 20, 0); the click is 2 from the centre, 18 from its ends.
                   Cliquer(q.VueD, C(0, 2, 0))
                   Assert.Equal("Centre", titre)
               End Sub, Cercle20())
    End Sub

    ' The curve through points: its edit mode, a point dragged, then a point replaced by a pick.
    <Fact>
    Public Sub EditerUneCourbeJaltaRioGlisséPuisPointRemplacé()
        Dans3D(Sub(f, q)
                   Ui.ClickMenu(q, "Editer")
                   ' Géométrie(1) is the point (60, 60, 0) and Géométrie(2) is the curve; the
                   ' click lands on the curve's second point.
                   Cliquer(q.VueD, C(20, 10, 0))
                   Assert.Equal("Editer Courbe JaltaRio", q.Mode)
                   ' Dragging that point from Y = 10 to Y = 30 keeps the edit mode open; Enter
                   ' then stores Lieu(2).Y = 30.
                   Glisser(q.VueD, C(20, 10, 0), C(20, 30, 0))
                   Assert.Equal("Editer Courbe JaltaRio", q.Mode)
                   Touche(q, Keys.Enter)
                   Assert.Equal(30, CType(CType(Géométrie(2), CourbeLT).Lieu(2), Coordonnées).Y, 0)
                   Ui.ClickMenu(q, "Editer")
                   ' The second edit picks the curve at its third point (40, 0, 0). The next pick,
                   ' at (60, 60, 0), hits Géométrie(1), which takes the place of Lieu(3), so that
                   ' point's X goes from 40 to 60.
                   Cliquer(q.VueD, C(40, 0, 0))
                   Choisir(q.MnuModifCourbeMiCôSurfPoint)
                   Cliquer(q.VueD, C(60, 60, 0))
                   Touche(q, Keys.Enter)
                   Assert.Equal(60, CType(CType(Géométrie(2), CourbeLT).Lieu(3), Coordonnées).X, 6)
               End Sub, Pt(60, 60, 0), Courbe(C(0, 0, 0), C(20, 10, 0), C(40, 0, 0)))
    End Sub

    <Fact>
    Public Sub EditerUneCourbeDeBézierRemplaceUnPoint()
        ' The curve has three control points. The element list puts the point (50, 50, 0) first,
        ' so the curve is Géométrie(2).
        Dim bz As New Bézier(New Collection From {C(0, 0, 0), C(20, 20, 0), C(40, 0, 0)})
        bz.Visible = True
        Dans3D(Sub(f, q)
                   Ui.ClickMenu(q, "Editer")
                   Cliquer(q.VueD, C(0, 0, 0))
                   Assert.Equal("Editer Courbe Bézier", q.Mode)
                   ' After the curve is picked at its first point, the click at (20, 20, 0)
                   ' chooses the middle control point. Remplacer swaps it for the point picked
                   ' next, so Réseau(2).X goes from 20 to 50.
                   Cliquer(q.VueD, C(20, 20, 0))
                   q.MnuModifBézierRemplacer.PerformClick()
                   Cliquer(q.VueD, C(50, 50, 0))
                   Touche(q, Keys.Enter)
                   Assert.Equal(50, CType(CType(Géométrie(2), Bézier).Réseau(2), Coordonnées).X, 6)
               End Sub, Pt(50, 50, 0), bz)
    End Sub

    ' One element per click, all points with the filter and Enter; Supprimer takes hidden ones only.
    <Fact>
    Public Sub EffacerRappelerSupprimer()
        Dans3D(Sub(f, q)
                   Menu(q, "Affichage", "Effacer")
                   ' Effacer hides the clicked element, here the first point; Rappeler with a
                   ' click at the same spot shows it again.
                   Cliquer(q.VueD, C(10, 10, 0))
                   Assert.False(PointN(1).Visible)
                   Menu(q, "Affichage", "Rappeler")
                   Cliquer(q.VueD, C(10, 10, 0))
                   Assert.True(PointN(1).Visible)
                   Menu(q, "Affichage", "Effacer")
                   ' With the points filter and Enter, both points are hidden while the line at Y
                   ' = 50 stays visible.
                   q.MnuEffacerPoints.PerformClick()
                   Touche(q, Keys.Enter)
                   Assert.False(PointN(1).Visible Or PointN(2).Visible)
                   Assert.True(CType(Géométrie(3), Droite).Visible)
                   Menu(q, "Affichage", "Supprimer")
                   ' Of the three elements, the click deletes the hidden point at (10, 10, 0),
                   ' leaving 2. Enter then deletes the other hidden point, leaving only the
                   ' visible line.
                   Cliquer(q.VueD, C(10, 10, 0))
                   Assert.Equal(2, Géométrie.Count)
                   Touche(q, Keys.Enter)
                   Assert.Equal(1, Géométrie.Count)
               End Sub, Pt(10, 10, 0), Pt(30, 30, 0), Segment(C(0, 50, 0), C(50, 50, 0)))
    End Sub

    ' A translation by two picks, its inverse, a suite (SuiteDéplacements), Activer
    ' (ListeDéplacements) applied to all with Enter.
    <Fact>
    Public Sub TranslationInverseSuiteEtActiver()
        Dans3D(Sub(f, q)
                   Menu(q, "Déplacement", "Translation")
                   ' The two picks give the vector (10, 0, 0). The third element, clicked at (20,
                   ' 20, 0), moves to X = 30, and the inverse, clicked where the point now is,
                   ' brings it back to 20.
                   Cliquer(q.VueD, C(0, 0, 0))
                   Cliquer(q.VueD, C(10, 0, 0))
                   Assert.Equal("Déplacer", q.Mode)
                   Cliquer(q.VueD, C(20, 20, 0))
                   Assert.Equal(30, PointN(3).X, 6)
                   Menu(q, "Déplacement", "Inverse")
                   Cliquer(q.VueD, C(30, 20, 0))
                   Assert.Equal(20, PointN(3).X, 6)
                   Dim lignes As Object() = Nothing, noms As Object() = Nothing
                   Ui.OnNextModal(Sub(d)
                                      Dim l = Ui.Find(Of ListBox)(d, "ListBox1"), l2 = Ui.Find(Of ListBox)(d, "ListBox2")
                                      ' The ListBox1 selections build translation, inverse,
                                      ' translation, inverse in ListBox2; selecting index 3 of
                                      ' ListBox2 drops the fourth, leaving the three names kept in
                                      ' noms.
                                      l.SelectedIndex = 0
                                      l.SelectedIndex = 1
                                      l.SelectedIndex = 0
                                      ' The inverse picked again, then this later copy removed.
                                      l.SelectedIndex = 1
                                      l2.SelectedIndex = 3
                                      ' The lines and names are copied inside the handler, before
                                      ' VALIDER closes the dialog, and are compared after the menu
                                      ' call returns.
                                      lignes = l2.Items.Cast(Of Object)().ToArray()
                                      noms = {l.Items(0), l.Items(1), l.Items(0)}
                                      Ui.ClickButton(d, "VALIDER")
                                  End Sub)
                   Menu(q, "Déplacement", "Suite de déplacements")
                   Assert.Equal(noms, lignes)
                   Cliquer(q.VueD, C(20, 20, 0))
                   ' The suite +10, -10, +10 moves the point from X = 20 to 30.
                   Assert.Equal(30, PointN(3).X, 6)
                   Ui.OnNextModal(Sub(d)
                                      ' ComboBox index 1 is a move of -10 in X here: with Enter it
                                      ' takes the third point from 30 to 20 and the second from 10
                                      ' to 0.
                                      Ui.Find(Of ComboBox)(d, "ComboBox1").SelectedIndex = 1
                                      Ui.ClickButton(d, "VALIDER")
                                  End Sub)
                   Menu(q, "Déplacement", "Activer un déplacement")
                   Touche(q, Keys.Enter)
                   Assert.Equal(20, PointN(3).X, 6)
                   Assert.Equal(0, PointN(2).X, 6)
               End Sub, Pt(0, 0, 0), Pt(10, 0, 0), Pt(20, 20, 0))
    End Sub

    <Fact>
    Public Sub RotationAutourDUneDroitePuisHomothétie()
        Dans3D(Sub(f, q)
                   Menu(q, "Déplacement", "Rotation")
                   Répondre("90")
                   ' The rotation axis, the segment along Z, is picked in the front view, where a
                   ' point's X and Z fix the click. Turning (10, 0, 0) by 90° about Z gives X = 0
                   ' and |Y| = 10; Abs leaves the direction open.
                   Cliquer(q.VueF, C(0, 0, 25))
                   Cliquer(q.VueD, C(10, 0, 0))
                   Assert.Equal(0, PointN(2).X, 6)
                   Assert.Equal(10, Math.Abs(PointN(2).Y), 6)
                   ' Ratio 2 about the origin doubles the distance from the centre, so |Y| goes
                   ' from 10 to 20.
                   Menu(q, "Déplacement", "Homothétie")
                   Répondre("2")
                   Cliquer(q.VueD, C(0, 0, 0))
                   Cliquer(q.VueD, PointN(2).Coor)
                   Assert.Equal(20, Math.Abs(PointN(2).Y), 6)
                   ' The inverse of a homothety of ratio 1 leaves the point where it is.
                   Menu(q, "Déplacement", "Homothétie")
                   Répondre("1")
                   Cliquer(q.VueD, C(0, 0, 0))
                   Menu(q, "Déplacement", "Inverse")
                   Cliquer(q.VueD, PointN(2).Coor)
                   Assert.Equal(20, Math.Abs(PointN(2).Y), 6)
               End Sub, Segment(C(0, 0, 0), C(0, 0, 50)), Pt(10, 0, 0))
    End Sub

    <Fact>
    Public Sub SymétrieDansUnPlanAvecCopie()
        Dim pl As New Plan(C(50, 0, 0), New Vecteur(1, 0, 0))
        Dans3D(Sub(f, q)
                   Menu(q, "Déplacement", "Symétrie")
                   ' The plane X = 50 is picked in the left view, whose depth column lies along X,
                   ' so the plane faces it. An offset of 30 / Echelle model units is 30 pixels at
                   ' the current scale.
                   Cliquer(q.VueG, C(50, 30 / Echelle, 30 / Echelle))
                   Menu(q, "Déplacement", "Avec copie")
                   ' Reflection in X = 50 sends X = 80 to 2 × 50 - 80 = 20. With a copy, the
                   ' original stays at 80 and the count goes from 2 to 3.
                   Cliquer(q.VueD, C(80, 0, 0))
                   Assert.Equal(3, Géométrie.Count)
                   Assert.Equal(80, PointN(2).X, 6)
                   Assert.Equal(20, PointN(3).X, 6)
               End Sub, pl, Pt(80, 0, 0))
    End Sub

    <Fact>
    Public Sub BalancementDeTroisPointsSurTrois()
        Dans3D(Sub(f, q)
                   Menu(q, "Déplacement", "Balancement")
                   ' The first three picks (0,0,0), (40,0,0), (0,40,0) are sent to (0,0,0),
                   ' (0,40,0), (-40,0,0). That is a quarter turn about Z, which takes (80, 0, 0)
                   ' to (0, 80, 0). Each pick lands on one of the given points.
                   For Each p In {C(0, 0, 0), C(40, 0, 0), C(0, 40, 0), C(0, 0, 0), C(0, 40, 0), C(-40, 0, 0)}
                       Cliquer(q.VueD, p)
                   Next
                   Cliquer(q.VueD, C(80, 0, 0))
                   Assert.Equal(0, PointN(5).X, 6)
                   Assert.Equal(80, PointN(5).Y, 6)
               End Sub, Pt(0, 0, 0), Pt(40, 0, 0), Pt(0, 40, 0), Pt(-40, 0, 0), Pt(80, 0, 0))
    End Sub

    ' With the circle's own homothety: Escape restores the radius; Enter applies the move to
    ' all circles, with a copy.
    <Fact>
    Public Sub HomothétieDUnCercleAnnuléeParEchapPuisAppliquéeATousAvecCopie()
        Dans3D(Sub(f, q)
                   Menu(q, "Déplacement", "Homothétie")
                   Répondre("2")
                   Cliquer(q.VueD, C(0, 0, 0))
                   ' Ratio 2 about the origin, applied by clicking the circle at (0, 20, 0), takes
                   ' the radius from 20 to 40 until Escape undoes it.
                   Cliquer(q.VueD, C(0, 20, 0))
                   Assert.Equal(40, CType(Géométrie(2), Cercle).Rayon, 6)
                   Touche(q, Keys.Escape)
                   Assert.Equal(20, CType(Géométrie(2), Cercle).Rayon, 6)
                   Menu(q, "Déplacement", "Avec copie")
                   ' With a copy and the circles filter, Enter keeps the original at radius 20 as
                   ' Géométrie(2) and adds the scaled copy of radius 40 as Géométrie(3).
                   q.MnuEffacerCercles.PerformClick()
                   Touche(q, Keys.Enter)
                   Assert.Equal(3, Géométrie.Count)
                   Assert.Equal(20, CType(Géométrie(2), Cercle).Rayon, 6)
                   Assert.Equal(40, CType(Géométrie(3), Cercle).Rayon, 6)
               End Sub, Pt(0, 0, 0), Cercle20())
    End Sub

    ' Copied from one project, pasted into the next one made by Fichier ▸ Nouveau.
    <Fact>
    Public Sub CopierPuisCollerDansUnNouveauProjet()
        Dans3D(Sub(f, q)
                   Ui.ClickMenu(q, "Fichier", "Copier")
                   Cliquer(q.VueD, C(10, 10, 0))
                   ' Two modal handlers are set for Nouveau: the first dialog is answered No and
                   ' the second is closed.
                   Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "No"))
                   Ui.OnNextModal(Sub(d) d.Close())
                   Ui.ClickMenu(f, "Fichier", "Nouveau")
                   Assert.Equal(0, Géométrie.Count)
                   ' The 3D window opens again on the new project, so its load enables Coller from
                   ' the still-filled ElémentsCopiés.
                   Ui.ClickMenu(f, "Fenêtres", "Espace 3D")
                   Ui.ClickMenu(Vues4, "Fichier", "Coller")
                   Assert.Equal(1, Géométrie.Count)
                   Assert.Equal(10, PointN(1).X, 6)
                   ' Escape removes the pasted point, leaving an empty drawing again.
                   Touche(Vues4, Keys.Escape)
                   Assert.Equal(0, Géométrie.Count)
               End Sub, Pt(10, 10, 0), Pt(30, 30, 0))
    End Sub

    ' Automatique on an empty drawing, keys, wheel, middle-button pan, Initialiser, tooltips.
    <Fact>
    Public Sub VuesEspaceAutomatiqueClavierMoletteEtPanoramique()
        Dans3D(Sub(f, q)
                   Dim titre As String = Nothing
                   Ui.OnNextModal(Sub(d)
                                      titre = d.Text
                                      d.Close()
                                  End Sub)
                   ' On an empty drawing this menu shows a dialog, which the handler set just
                   ' before catches and closes.
                   Ui.ClickMenu(q, "Affichage", "Espace de travail automatique")
                   Assert.Equal("ESPACE DE TRAVAIL", titre)
                   Dim e0 = Echelle
                   ' Add multiplies Echelle by 1.1 and Subtract divides it back; a wheel notch of
                   ' 120 multiplies it by 1.06.
                   Touche(q, Keys.Add)
                   Assert.Equal(e0 * 1.1, Echelle, 9)
                   Touche(q, Keys.Subtract)
                   Assert.Equal(e0, Echelle, 9)
                   Appeler(q.VueF.PictureBox1, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 10, 10, 120))
                   Assert.Equal(e0 * 1.06, Echelle, 9)
                   Dim x0 = Focal.X
                   ' After the X key, Right shifts Focal.X by -20 / Echelle, which is 20 pixels in
                   ' model units. The 30-pixel middle drag shifts it by -30 / Echelle, against the
                   ' drag, as the Focalisée handlers do.
                   Touche(q, Keys.X)
                   Touche(q, Keys.Right)
                   Assert.Equal(x0 - 20 / Echelle, Focal.X, 9)
                   x0 = Focal.X
                   GlisserMilieu(q.VueD, 30)
                   Assert.Equal(x0 - 30 / Echelle, Focal.X, 9)
                   Ui.ClickMenu(q, "Affichage", "Initialiser les vues")
                   ' Initialiser restores the perspective matrix set on load, whose (0, 0) entry
                   ' is -√2/2.
                   Assert.Equal(-Math.Sqrt(2) / 2, q.VueP.Matrice(0, 0), 9)
                   Dim ib = InfoBulle
                   Ui.ClickMenu(q, "Affichage", "Voir infos-bulles")
                   Assert.NotEqual(ib, InfoBulle)
                   ' InfoBulle is shared by all tests, so its value is restored after the toggle.
                   InfoBulle = ib
               End Sub)
    End Sub

    ' The arrow keys typed in the 3D window reach its KeyDown and pan the views.
    <Fact>
    Public Sub FlèchesTapéesDéplacentLesVues()
        Dans3D(Sub(f, q)
                   Dim h0 = q.VueF.H0, v0 = q.VueF.V0
                   ' Right, Right, Left leaves one Right, and Up, Up, Down leaves one Up; each net
                   ' step moves the front view's origin by 10 pixels. Taper sends the keys through
                   ' the active control so the window's own key routing is used.
                   For Each k In {Keys.Right, Keys.Right, Keys.Left, Keys.Up, Keys.Up, Keys.Down}
                       Taper(q.ActiveControl, k)
                   Next
                   Assert.Equal(h0 + 10, q.VueF.H0, 6)
                   Assert.Equal(v0 + 10, q.VueF.V0, 6)
               End Sub)
    End Sub

    ' Recadrer: the next click puts the views' crossing under the pointer, the views filling the
    ' window below the toolbar.
    <Fact>
    Public Sub RecadrerCroiseLesVuesSousLePointeur()
        Dans3D(Sub(f, q)
                   Ui.ClickMenu(q, "Affichage", "Recadrer")
                   ' The click on VueF takes its place from the cursor. The views must then meet
                   ' at y = 250, with VueF above and VueD below, reaching down to the bottom of
                   ' the client area.
                   Cursor.Position = q.PointToScreen(New Point(300, 250))
                   Cliquer(q.VueF, C(0, 0, 0))
                   Assert.Equal(250, q.VueF.Bottom)
                   Assert.Equal(250, q.VueD.Top)
                   Assert.Equal(q.ClientSize.Height, q.VueD.Bottom)
               End Sub)
    End Sub

    ' Shift + middle drag across the perspective view turns it about its own screen vertical.
    <Fact>
    Public Sub RotationDeLaPerspectiveAutourDeSaVerticale()
        Dans3D(Sub(f, q)
                   Dim m = q.VueP.Matrice
                   ' Column 1 of the perspective matrix, read before the turn.
                   Dim verticale As New Coordonnées(m(0, 1), m(1, 1), m(2, 1))
                   ' ShiftKey with Shift sets the Shift state, which makes the drag turn the view
                   ' instead of panning it.
                   Touche(q, Keys.ShiftKey Or Keys.Shift)
                   GlisserMilieu(q.VueP, 60)
                   Assert.NotEqual(m(0, 0), q.VueP.Matrice(0, 0))
                   ' Mapped through the new matrix, the old vertical still lands on screen (0, 1),
                   ' so the turn keeps the view's vertical fixed.
                   Dim v = Déplace(verticale, q.VueP.Matrice)
                   Assert.Equal(0, v.X, 6)
                   Assert.Equal(1, v.Y, 6)
               End Sub)
    End Sub

    ' Shift+F2, the password, then "nV" and "isoU" on a Bézier patch.
    <Fact>
    Public Sub ModeCommandeChangeLesIsosDUnCarreau()
        ' A 2 × 3 grid of control points, validated before it joins the drawing.
        Dim r As New Collection From {
            New Collection From {C(0, 0, 0), C(20, 0, 10), C(40, 0, 0)},
            New Collection From {C(0, 40, 0), C(20, 40, 10), C(40, 40, 0)}}
        Dim sb As New SurfaceBézier(r)
        sb.Valider()
        sb.Visible = True
        Dans3D(Sub(f, q)
                   ' The password answer is set up before Shift+F2, which asks for it.
                   Répondre("modepas", "OK")
                   Touche(q, Keys.ShiftKey Or Keys.Shift)
                   Touche(q, Keys.F2 Or Keys.Shift)
                   Assert.Equal("Commande", q.Mode)
                   ' nV with 7, applied to the patch, makes the second dimension of Trame run up
                   ' to 7. isoU with 1 adds one Bézier curve, so the count goes from 1 to 2.
                   Répondre("nV", "OK")
                   Répondre("7", "OK")
                   Cliquer(q.VueD, C(0, 0, 0))
                   Assert.Equal(7, UBound(CType(Géométrie(1), SurfaceBézier).Trame, 2))
                   Répondre("isoU", "OK")
                   Répondre("1", "OK")
                   Cliquer(q.VueD, C(0, 0, 0))
                   Assert.Equal(2, Géométrie.Count)
                   Assert.IsType(Of Bézier)(Géométrie(2))
               End Sub, sb)
    End Sub

    ' A sheet from the front view; closing the 3D window deletes what no sheet uses.
    <Fact>
    Public Sub DessinDepuisUneVuePuisFermetureSupprimeLesInutiles()
        Dans3D(Sub(f, q)
                   Ui.ClickMenu(f, "Fenêtres", "Nouveau dessin 2D")
                   ' The menu puts the 3D window in MiCôPlan mode; the click in the front view at
                   ' (50, 0, 50) then opens a sheet that shares that view's matrix.
                   Assert.Equal("MiCôPlan", q.Mode)
                   Cliquer(q.VueF, C(50, 0, 50))
                   Dim p = f.MdiChildren.OfType(Of Planche)().Single()
                   Assert.Equal(q.VueF.Matrice(1, 2), p.Dessin1.Matrice(1, 2))
                   ' Closing is answered Yes. The point (10, 0, 10), which has Y = 0 like the
                   ' click in the front view, is kept, and (30, 30, 30) is deleted.
                   Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "Yes"))
                   q.Close()
                   Assert.Equal(1, Géométrie.Count)
                   Assert.Equal(0, PointN(1).Y, 6)
               End Sub, Pt(10, 0, 10), Pt(30, 30, 30))
    End Sub

    <Fact>
    Public Sub DessinDansUnPlan()
        Dim pl As New Plan(C(0, 0, 20), New Vecteur(0, 0, 1))
        Dans3D(Sub(f, q)
                   Ui.ClickMenu(f, "Fenêtres", "Nouveau dessin 2D")
                   ' The plane Z = 20 is clicked in the top view 30 pixels from the origin in X
                   ' and Y. The sheet takes depth 20 and a matrix whose (1, 0) entry is 1.
                   Cliquer(q.VueD, C(30 / Echelle, 30 / Echelle, 20))
                   Dim p = f.MdiChildren.OfType(Of Planche)().Single()
                   Assert.Equal(20, p.Dessin1.Profondeur, 6)
                   Assert.Equal(1, p.Dessin1.Matrice(1, 0), 6)
               End Sub, pl)
    End Sub
End Class
