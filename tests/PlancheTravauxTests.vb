''' <summary>
''' The 2D sheet's other jobs, run from a sheet as a user would: menus
''' opened then clicked, clicks and drags on the Dessin control, keys on the sheet, dialogs
''' answered through Ui.OnNextModal.
''' </summary>
Public Class PlancheTravauxTests

    ' ---- helpers ----

    ' Opens a blank sheet (Fenêtres ▸ Nouveau dessin 2D) on an empty drawing, runs test, then
    ' closes the sheet answering Yes to its question.
    Private Shared Sub SurPlanche(test As Action(Of Planche))
        ' Resets the shared drawing state before the sheet opens, so each test starts from an
        ' empty Géométrie and can address its elements as Géométrie(1), (2)… in the order it added
        ' them. Déplacements starts empty, so any count of it covers only this test, and Copie
        ' starts True. The second lambda drops its first argument and passes only the sheet to
        ' test.
        SurNouvellePlanche(Sub()
                               Géométrie = New Collection : Traçabilité = New Collection : PetitPoucet()
                               Déplacements = New Collection : Copie = True
                           End Sub,
                           Sub(f, p) test(p))
    End Sub

    ' A key pressed and released on the sheet, once pending paints are done.
    Private Shared Sub Touche(p As Planche, k As Keys)
        ' The key handlers are called directly and bypass the message queue, so DoEvents first
        ' runs whatever is already queued; the key then acts on the sheet as those messages left
        ' it.
        Application.DoEvents()
        ' KeyDown then KeyUp, in the order a real key press delivers them.
        Appeler(p, "OnKeyDown", New KeyEventArgs(k))
        Appeler(p, "OnKeyUp", New KeyEventArgs(k))
    End Sub

    ' The model point at plane position (h, v) and depth z (the sheet's depth by default).
    Private Shared Function Pt(p As Planche, h As Double, v As Double, Optional z As Double = Double.NaN) As Coordonnées
        ' NaN stands for "not given" because an Optional default must be a constant and cannot
        ' read Profondeur. The plane point (h, v, depth) goes through Replace with the sheet's
        ' Matrice, and Vu applies Déplace with the same matrix. The tests rely on the two
        ' agreeing: EnHV reads Pt(p, 30, 10) back at (30, 10).
        Return Replace(New Coordonnées(h, v, If(Double.IsNaN(z), p.Dessin1.Profondeur, z)), p.Dessin1.Matrice)
    End Function

    ' A model point seen on the sheet: X, Y in the plane, Z the depth.
    Private Shared Function Vu(p As Planche, c As Coordonnées) As Coordonnées
        ' Tests compare the Z of the result with Profondeur to check that a point lies in the
        ' sheet's plane.
        Return Déplace(c, p.Dessin1.Matrice)
    End Function

    ''' <summary>
    ''' VB's Collection is 1-based, so on a fresh drawing the first element passed becomes
    ''' Géométrie(1). PetitPoucet and the repaint run once for the whole batch, after all the
    ''' additions.
    ''' </summary>
    Private Shared Sub Ajouter(p As Planche, ParamArray éléments() As Object)
        For Each e In éléments
            Géométrie.Add(e)
        Next
        ' Refresh repaints the control at once instead of waiting for a later paint message.
        PetitPoucet() : p.Dessin1.Refresh()
    End Sub

    ''' <summary>
    ''' Both ends go through Pt, so the line lies at the sheet's depth and reads back at (h0, v0)
    ''' and (h1, v1).
    ''' </summary>
    Private Shared Function Ligne(p As Planche, h0 As Double, v0 As Double, h1 As Double, v1 As Double) As Droite
        Dim d As New Droite(0, 1)
        d.Pt0 = Pt(p, h0, v0) : d.Pt1 = Pt(p, h1, v1) : d.Visible = True
        Return d
    End Function

    ''' <summary>
    ''' hv holds h, v pairs, so its count must be even; with an odd count hv(i + 1) runs past the
    ''' end. For example, Courbe(p, True, 0, 50, 30, 80, 60, 50) gives the three points (0, 50),
    ''' (30, 80) and (60, 50).
    ''' </summary>
    Private Shared Function Courbe(p As Planche, bézier As Boolean, ParamArray hv() As Double) As Object
        Dim pts As New Collection
        For i = 0 To hv.Length - 1 Step 2
            pts.Add(Pt(p, hv(i), hv(i + 1)))
        Next
        ' CObj gives the If operator a common Object type for its two branches. Since c is Object,
        ' Visible is set through late binding.
        Dim c As Object = If(bézier, CObj(New Bézier(pts)), New CourbeLT(pts))
        c.Visible = True
        Return c
    End Function

    ''' <summary>
    ''' Unlike Ligne and Courbe, the position (h, v, depth) is not passed through Replace, so a
    ''' text's Position is compared in these same coordinates and not through Vu.
    ''' </summary>
    Private Shared Function Texte(p As Planche, h As Double, v As Double) As Texte
        Return New Texte(New Coordonnées(h, v, p.Dessin1.Profondeur), "ABC", Color.Black, True, p.Tag, New Font("Arial", 10), 0)
    End Function

    ' Asserts that the model point c lies on the sheet at (h, v), within tol.
    Private Shared Sub EnHV(p As Planche, h As Double, v As Double, c As Coordonnées, Optional tol As Double = 0.5)
        ' X and Y are checked separately, so the allowed area is a square of half-side tol, and Z
        ' is not checked. The 0.5 default suits positions set by clicks and drags; 0.000001 is
        ' passed where the result is computed exactly.
        Dim w = Vu(p, c)
        Assert.True(Math.Abs(w.X - h) <= tol AndAlso Math.Abs(w.Y - v) <= tol,
                    String.Format("expected ({0}, {1}), got ({2:0.###}, {3:0.###})", h, v, w.X, w.Y))
    End Sub

    ''' <summary>
    ''' Effacer and Rappeler act on the clicked element only, Enter with a filter acts on every
    ''' matching element, and Supprimer removes an element as soon as it is clicked. The line at v =
    ''' 10 is Géométrie(1) and the one at v = 30 is Géométrie(2).
    ''' </summary>
    <Fact>
    Public Sub EffacerRappelerSupprimerParClicOuTouteUneCatégorieParEntrée()
        SurPlanche(Sub(p)
                       Ajouter(p, Ligne(p, 10, 10, 60, 10), Ligne(p, 10, 30, 60, 30), Texte(p, 0, 100))
                       Menu(p, "Affichage", "Effacer")
                       Clic(p, 30, 10)
                       Assert.False(Géométrie(1).Visible)
                       Assert.True(Géométrie(2).Visible)
                       Menu(p, "Affichage", "Rappeler")
                       Clic(p, 30, 10)
                       Assert.True(Géométrie(1).Visible)
                       ' Enter with the filter on lines hides every line and leaves the text.
                       Menu(p, "Affichage", "Effacer")
                       ' Chosen while Effacer is active, so the Enter that follows applies only to
                       ' lines.
                       p.MnuSélectionnerDroites.PerformClick()
                       Touche(p, Keys.Enter)
                       ' Visible of the three elements in order: both lines hidden, the text still
                       ' shown.
                       Assert.Equal({False, False, True}, Géométrie.Cast(Of Object).Select(Function(g) CBool(g.Visible)))
                       Menu(p, "Affichage", "Supprimer")
                       Clic(p, 30, 30)
                       ' The click removes the line at v = 30 right away, taking the count from 3
                       ' to 2.
                       Assert.Equal(2, Géométrie.Count)
                       ' Enter then removes the remaining line, leaving only the Texte.
                       Touche(p, Keys.Enter)
                       Assert.Equal(1, Géométrie.Count)
                       Assert.IsType(Of Texte)(Géométrie(1))
                       ' A hidden circle centred on the sheet but tilted to it belongs to another plane: nothing to recall.
                       Dim axe = Ligne(p, 50, 50, 60, 50)
                       ' Moving Pt1 ten units deeper tilts the axis out of the sheet's plane,
                       ' while Pt0, the circle's centre, stays on it.
                       axe.Pt1 = Pt(p, 60, 50, p.Dessin1.Profondeur + 10)
                       Dim c As New Cercle(axe, New Point3D(axe.Pt0), 10)
                       c.Visible = False
                       Ajouter(p, c)
                       ' PerformSelect raises the menu's Select event, as opening Affichage would,
                       ' so Rappeler's Enabled is read after that event.
                       p.MnuAffichage.PerformSelect()
                       Assert.False(p.MnuAffichageRappeler.Enabled)
                   End Sub)
    End Sub

    ''' <summary>
    ''' Each menu click flips one flag. The last three clicks flip the global flags back so later
    ''' tests find them unchanged; VoirBordure belongs to this sheet's control, which closes with
    ''' the sheet.
    ''' </summary>
    <Fact>
    Public Sub AffichageBasculeEtQuadrillageAvecSonPas()
        SurPlanche(Sub(p)
                       Dim avant = {VoirEffacés, Voir3D, InfoBulle, p.Dessin1.VoirBordure}
                       Menu(p, "Affichage", "Tracer éléments effacés")
                       Menu(p, "Affichage", "Voir  les éléments 3D")
                       Menu(p, "Affichage", "Voir infos-bulles")
                       Menu(p, "Affichage", "Cadre et cartouche")
                       Assert.Equal(avant.Select(Function(b) Not b), {VoirEffacés, Voir3D, InfoBulle, p.Dessin1.VoirBordure})
                       Menu(p, "Affichage", "Quadrillage")
                       Assert.True(p.Dessin1.CadrillageActif)
                       Assert.Same(p.MenuQuadrillage, p.ContextMenu)
                       ' The answer is queued before the click that opens the input box.
                       Répondre("7", "OK")
                       p.MnuPasDuQuadrillage.PerformClick()
                       Assert.Equal(7.0, p.Dessin1.EcartementDeGrille)
                       ' A click with the grid on lands on a grid node: the new origin is (21, 14).
                       Dim h0 = p.Dessin1.CentrageH, v0 = p.Dessin1.CentrageV
                       Menu(p, "Planche", "Origine")
                       Clic(p, 22, 15)
                       Assert.Equal(h0 + 21 * p.Dessin1.EchDessin, p.Dessin1.CentrageH, 6)
                       Assert.Equal(v0 - 14 * p.Dessin1.EchDessin, p.Dessin1.CentrageV, 6)
                       p.MnuDésactverQuadrillage.PerformClick()
                       Assert.False(p.Dessin1.CadrillageActif)
                       Menu(p, "Affichage", "Tracer éléments effacés")
                       Menu(p, "Affichage", "Voir  les éléments 3D")
                       Menu(p, "Affichage", "Voir infos-bulles")
                   End Sub)
    End Sub

    ''' <summary>
    ''' Each dialog is answered by a handler registered before the menu click that opens it.
    ''' Portrait with format index 1 gives a 297 by 420 sheet.
    ''' </summary>
    <Fact>
    Public Sub FormatEchelleTitreEtMarge()
        SurPlanche(Sub(p)
                       Ui.OnNextModal(Sub(d)
                                          Ui.ClickButton(d, "Portrait")
                                          Ui.Find(Of ComboBox)(d, "ChoixFormat").SelectedIndex = 1
                                          Ui.ClickButton(d, "Valider")
                                      End Sub)
                       Menu(p, "Planche", "Format")
                       Assert.Equal({297, 420}, {p.Dessin1.LargeurPapier, p.Dessin1.HauteurPapier})
                       Ui.OnNextModal(Sub(d)
                                          Ui.ClickButton(d, "Echelle spéciale")
                                          Saisir(d, "2/3")
                                          Ui.ClickButton(d, "Valider")
                                      End Sub)
                       Menu(p, "Planche", "Echelle")
                       ' RapportGlobal is checked as the product of EchDessin, EchEcran and Zoom,
                       ' so a new scale must be carried into it.
                       Assert.Equal(2 / 3, p.Dessin1.EchDessin, 9)
                       Assert.Equal(2 / 3 * p.Dessin1.EchEcran * p.Dessin1.Zoom, p.Dessin1.RapportGlobal, 9)
                       Ui.OnNextModal(Sub(d)
                                          Ui.Find(Of ComboBox)(d, "ComboBox1").SelectedItem = "1 / 5"
                                          Ui.ClickButton(d, "Valider")
                                      End Sub)
                       Menu(p, "Planche", "Echelle")
                       Assert.Equal(0.2, p.Dessin1.EchDessin)
                       ' The VB literal is plan "A". The title is stored in upper case, with each
                       ' double quote turned into two single quotes.
                       Répondre("plan ""A""", "OK")
                       Menu(p, "Planche", "Titre")
                       Assert.Equal("PLAN ''A''", p.Dessin1.Titre)
                       ' Marge is shared by every test, so its value is saved here and put back
                       ' after the check.
                       Dim m = Marge
                       Répondre("12", "OK")
                       Menu(p, "Planche", "Marge")
                       Assert.Equal(12.0, Marge)
                       Marge = m
                   End Sub)
    End Sub

    ' A workspace without height is fitted by its width: 1000 mm on the paper's width gives 1 / 5.
    <Fact>
    Public Sub UnEspaceSansHauteurEstCadréSurSaLargeur()
        ' The width is 1000 and every other extent is 0, so the fit uses the width alone; at 1 / 5
        ' the 1000 mm take 200 mm of paper.
        SurNouvellePlanche(Sub() Espace = New StructureEspace(0, 1000, 0, 0, 0, 0),
                           Sub(f, p) Assert.Equal(0.2, p.Dessin1.EchDessin))
    End Sub

    ''' <summary>
    ''' Rotating the view by 90 degrees sends the line's end (60, 10) to (-10, 60), which maps (h,
    ''' v) to (-v, h). Miroir then negates h, giving (10, 60). Once the sheet holds a text, both
    ''' commands show a message, answered OK, and leave Matrice unchanged.
    ''' </summary>
    <Fact>
    Public Sub RotationEtMiroirDeLaVueRefusésQuandLaPlancheAUnTexte()
        SurPlanche(Sub(p)
                       Ajouter(p, Ligne(p, 10, 10, 60, 10))
                       Répondre("90")
                       Menu(p, "Planche", "Rotation")
                       EnHV(p, -10, 60, Géométrie(1).Pt1, 0.000001)
                       Menu(p, "Planche", "Miroir")
                       EnHV(p, 10, 60, Géométrie(1).Pt1, 0.000001)
                       Ajouter(p, Texte(p, 0, 0))
                       ' A copy of the matrix is taken, so a change made in place would still show
                       ' up in the comparison below.
                       Dim m = p.Dessin1.Matrice.Clone()
                       Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "OK"))
                       Menu(p, "Planche", "Rotation")
                       Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "OK"))
                       Menu(p, "Planche", "Miroir")
                       Assert.Equal(m, p.Dessin1.Matrice)
                   End Sub)
    End Sub

    ''' <summary>
    ''' The elements lie off the sheet's plane: a point at depth 40, a line from depth 10 to 50, and
    ''' a circle tilted to the sheet. One click on each imports it, appending three elements after
    ''' the three originals.
    ''' </summary>
    <Fact>
    Public Sub Importer3DProjetteDansLePlanDeLaPlanche()
        SurPlanche(Sub(p)
                       Dim d As New Droite(0, 1)
                       d.Pt0 = Pt(p, 20, 0, 10) : d.Pt1 = Pt(p, 60, 0, 50) : d.Visible = True
                       ' A circle tilted to the sheet through (100, 0), (120, 0), (100, -20).
                       Dim c As New Cercle(New Point3D(Pt(p, 100, 0, 30)), New Point3D(Pt(p, 120, 0, 50)), New Point3D(Pt(p, 100, -20, 30)))
                       c.Visible = True
                       Ajouter(p, New Point3D(Pt(p, 10, 10, 40)), d, c)
                       Menu(p, "Planche", "Importer 3D")
                       Assert.True(p.MnuPlanche3D.Enabled)
                       ' (10, 10) is the point, (40, 0) the middle of the line's trace, and (100,
                       ' 0) a point on the circle's trace.
                       Clic(p, 10, 10) : Clic(p, 40, 0) : Clic(p, 100, 0)
                       Assert.Equal(6, Géométrie.Count)
                       Dim z = p.Dessin1.Profondeur
                       Dim q = Vu(p, Géométrie(4).Coor)
                       Assert.Equal({10.0, 10.0, z}, {q.X, q.Y, q.Z})
                       ' The line's start keeps its plane position (20, 0), and its end is brought
                       ' to the sheet's depth.
                       EnHV(p, 20, 0, Géométrie(5).Pt0, 0.000001)
                       Assert.Equal(z, Vu(p, Géométrie(5).Pt1).Z, 9)
                       ' The tilted circle comes back as a curve through points. All of its points
                       ' lie at depth z, and it passes within 0.5 of the projections of the three
                       ' points that defined the circle.
                       Dim l As CourbeLT = Géométrie(6)
                       For Each w In {New Coordonnées(100, 0, z), New Coordonnées(120, 0, z), New Coordonnées(100, -20, z)}
                           Assert.True(l.Lieu.Cast(Of Coordonnées).Any(Function(a) DistPP(Vu(p, a), w) < 0.5))
                       Next
                       Assert.All(l.Lieu.Cast(Of Coordonnées), Sub(a) Assert.Equal(z, Vu(p, a).Z, 9))
                   End Sub)
    End Sub

    <Fact>
    Public Sub TranslationRotationSymétrieHomothétieInverseEtCopie()
        SurPlanche(Sub(p)
                       ' Points at (0, 0) and (20, 30) for the clicks to snap to.
                       Ajouter(p, Ligne(p, 10, 10, 60, 10), Ligne(p, 0, -20, 0, 80), New Point3D(Pt(p, 0, 0)), New Point3D(Pt(p, 20, 30)))
                       Menu(p, "Déplacement", "Sans copie")
                       Assert.False(Copie)
                       Menu(p, "Déplacement", "Translation")
                       Clic(p, 10, 10) : Clic(p, 20, 30)
                       Clic(p, 30, 10)
                       EnHV(p, 20, 30, Géométrie(1).Pt0, 0.000001)
                       Menu(p, "Déplacement", "Rotation")
                       Répondre("90")
                       Clic(p, 0, 0)
                       Clic(p, 50, 30)
                       EnHV(p, -30, 20, Géométrie(1).Pt0, 0.000001)
                       Menu(p, "Déplacement", "Symétrie")
                       Clic(p, 0, 40)
                       Clic(p, -30, 40)
                       EnHV(p, 30, 20, Géométrie(1).Pt0, 0.000001)
                       Menu(p, "Déplacement", "Homothétie")
                       Répondre("2")
                       Clic(p, 0, 0)
                       Clic(p, 30, 40)
                       EnHV(p, 60, 40, Géométrie(1).Pt0, 0.000001)
                       Menu(p, "Déplacement", "Inverse")
                       Clic(p, 60, 60)
                       EnHV(p, 30, 20, Géométrie(1).Pt0, 0.000001)
                       Menu(p, "Déplacement", "Avec copie")
                       Clic(p, 30, 30)
                       Assert.Equal(5, Géométrie.Count)
                       EnHV(p, 30, 20, Géométrie(1).Pt0, 0.000001)
                       EnHV(p, 15, 10, Géométrie(5).Pt0, 0.000001)
                       ' Enter applies the halving to every element in view.
                       Menu(p, "Déplacement", "Sans copie")
                       Touche(p, Keys.Enter)
                       EnHV(p, 15, 10, Géométrie(1).Pt0, 0.000001)
                       EnHV(p, 0, 40, Géométrie(2).Pt1, 0.000001)
                       EnHV(p, 10, 15, Géométrie(4).Coor, 0.000001)
                       ' Counted from the empty collection that SurPlanche set.
                       Assert.Equal(5, Déplacements.Count)
                   End Sub)
    End Sub

    ''' <summary>
    ''' Each element is selected by a click and each edit is confirmed by Enter. No edit adds an
    ''' element, so the count stays at 5.
    ''' </summary>
    <Fact>
    Public Sub EditerDroiteCercleCourbesEtTexteEntréeValide()
        SurPlanche(Sub(p)
                       Dim c As New Cercle(New Point3D(Pt(p, 150, 50)), New Point3D(Pt(p, 170, 50)), New Point3D(Pt(p, 150, 70)))
                       c.Visible = True
                       Ajouter(p, Ligne(p, 0, 0, 100, 0), c, Courbe(p, True, 0, 50, 30, 80, 60, 50),
                               Courbe(p, False, 0, -50, 30, -20, 60, -50), Texte(p, 0, 100))
                       Menu(p, "Modifier", "Editer")
                       ' Line: drag its origin, reverse it, set its length.
                       Clic(p, 50, 0)
                       Assert.Same(p.MenuModifDroite, p.ContextMenu)
                       ' The drag moves the start to (10, 20). Sens then swaps the ends, making
                       ' the start (100, 0), and Longueur sets the length to 50 while keeping that
                       ' start.
                       Glisser(p, 5, 0, 10, 20)
                       Répondre("50")
                       p.MnuModifDroiteSens.PerformClick()
                       p.MnuModifDroiteLongueur.PerformClick()
                       Touche(p, Keys.Enter)
                       EnHV(p, 100, 0, Géométrie(1).Pt0)
                       Assert.Equal(50, Géométrie(1).Longueur, 6)
                       ' Circle: drag its radius.
                       Clic(p, 170, 50)
                       Glisser(p, 170, 50, 180, 60)
                       Touche(p, Keys.Enter)
                       Assert.Equal(DistPP(New Coordonnées(160, 60, 0), New Coordonnées(180, 60, 0)), Géométrie(2).Rayon, 0)
                       ' Bézier: drag its middle control point.
                       Clic(p, 30, 65)
                       Glisser(p, 30, 80, 30, 100)
                       Touche(p, Keys.Enter)
                       EnHV(p, 30, 100, Géométrie(3).Réseau(2))
                       ' Curve through points: its own context menu, drag its middle point.
                       Clic(p, 30, -20)
                       Assert.Same(p.MenuModifCourbeMiCô, p.ContextMenu)
                       Glisser(p, 30, -20, 30, 0)
                       Touche(p, Keys.Enter)
                       EnHV(p, 30, 0, Géométrie(4).Lieu(2))
                       ' Text: drag it.
                       Clic(p, 0, 100)
                       Glisser(p, 10, 100, 20, 110)
                       Touche(p, Keys.Enter)
                       ' Position is compared without Vu, in the coordinates Texte was built with.
                       Assert.InRange(DistPP(Géométrie(5).Position, New Coordonnées(20, 110, p.Dessin1.Profondeur)), 0, 0.5)
                       Assert.Equal(5, Géométrie.Count)
                   End Sub)
    End Sub

    ''' <summary>
    ''' For each cut, the first click picks the element and the second gives the cut point, so the
    ''' line from 0 to 100 is cut at 50 into two pieces that meet there.
    ''' </summary>
    <Fact>
    Public Sub SegmenterLimiterEtEchapAnnule()
        SurPlanche(Sub(p)
                       Ajouter(p, Ligne(p, 0, 0, 100, 0), Ligne(p, 20, -20, 20, 80), Courbe(p, True, 0, 50, 30, 80, 60, 50))
                       Menu(p, "Modifier", "Segmenter")
                       Clic(p, 60, 0) : Clic(p, 50, 0)
                       Assert.Equal(4, Géométrie.Count)
                       EnHV(p, 50, 0, Géométrie(3).Pt1)
                       EnHV(p, 50, 0, Géométrie(4).Pt0)
                       EnHV(p, 100, 0, Géométrie(4).Pt1, 0.000001)
                       ' A Bézier curve is split into two curves through points meeting at the cut.
                       Clic(p, 30, 65) : Clic(p, 30, 65)
                       Assert.Equal(5, Géométrie.Count)
                       Dim a As CourbeLT = Géométrie(4), b As CourbeLT = Géométrie(5)
                       EnHV(p, 0, 50, a.Lieu(1))
                       EnHV(p, 30, 65, a.Lieu(a.Lieu.Count))
                       EnHV(p, 30, 65, b.Lieu(1))
                       EnHV(p, 60, 50, b.Lieu(b.Lieu.Count))
                       Menu(p, "Modifier", "Limiter")
                       ' (20, 60) picks the vertical line and (20, 0) gives the limit on the
                       ' horizontal one. The start moves from (20, -20) to (20, 0), and the end
                       ' (20, 80) stays.
                       Clic(p, 20, 60) : Clic(p, 20, 0)
                       EnHV(p, 20, 0, Géométrie(5).Pt0)
                       EnHV(p, 20, 80, Géométrie(5).Pt1, 0.000001)
                       ' Escape takes back the last change (the limit).
                       Touche(p, Keys.Escape)
                       EnHV(p, 20, -20, Géométrie(1).Pt0, 0.000001)
                   End Sub)
    End Sub

    ''' <summary>
    ''' The radius is 10 between the vertical line h = 20 and the horizontal line v = 0. The arc's
    ''' centre (30, 10) lies 10 from both lines, and each line is trimmed to its tangent point, (20,
    ''' 10) and (30, 0), keeping the clicked part.
    ''' </summary>
    <Fact>
    Public Sub RaccorderDeuxDroitesParUnRayon()
        SurPlanche(Sub(p)
                       Ajouter(p, Ligne(p, 20, -20, 20, 80), Ligne(p, 0, 0, 60, 0))
                       Menu(p, "Modifier", "Raccorder")
                       Répondre("10")
                       Clic(p, 20, 60) : Clic(p, 50, 0)
                       Assert.Equal(3, Géométrie.Count)
                       Dim arc As Cercle = Géométrie(3)
                       Assert.Equal(10.0, arc.Rayon)
                       EnHV(p, 30, 10, arc.Centre.Coor)
                       EnHV(p, 20, 10, Géométrie(1).Pt0)
                       EnHV(p, 20, 80, Géométrie(1).Pt1, 0.000001)
                       EnHV(p, 30, 0, Géométrie(2).Pt0)
                       EnHV(p, 60, 0, Géométrie(2).Pt1, 0.000001)
                   End Sub)
    End Sub

    ''' <summary>
    ''' Géométrie is one collection for both sheets, so the paste on p2 is counted there and read
    ''' through p's view. A single paste disables Coller, and Escape on p2 takes the paste back.
    ''' </summary>
    <Fact>
    Public Sub CopierPuisCollerDansUneAutrePlancheEtEchapAnnuleLeCollage()
        SurPlanche(Sub(p)
                       Ajouter(p, Ligne(p, 0, 0, 100, 0), Ligne(p, 0, 30, 100, 30))
                       Menu(p, "Fichier", "Copier")
                       Clic(p, 50, 0)
                       Assert.Equal(1, ElémentsCopiés.Count)
                       Ui.ClickMenu(p.MdiParent, "Fenêtres", "Nouveau dessin 2D")
                       Dim p2 = DirectCast(p.MdiParent.ActiveMdiChild, Planche)
                       Assert.NotSame(p, p2)
                       ' The second sheet is closed in Finally, answering Yes to its question,
                       ' even when an assertion fails.
                       Try
                           Assert.True(p2.MnuColler.Enabled)
                           Menu(p2, "Fichier", "Coller")
                           Assert.Equal(3, Géométrie.Count)
                           EnHV(p, 100, 0, Géométrie(3).Pt1, 0.000001)
                           Assert.False(p2.MnuColler.Enabled)
                           Touche(p2, Keys.Escape)
                           Assert.Equal(2, Géométrie.Count)
                       Finally
                           Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "Yes"))
                           p2.Close()
                       End Try
                   End Sub)
    End Sub

    ''' <summary>
    ''' Add multiplies RapportGlobal by 1.1, and one wheel notch of 120 multiplies it by 1.12. After
    ''' one Add and two Subtracts, Zoom is exactly 1.0 and RapportGlobal is back at r.
    ''' </summary>
    <Fact>
    Public Sub ZoomClavierEtMoletteDéplacementEtLectureHV()
        SurPlanche(Sub(p)
                       Dim d = p.Dessin1
                       Dim r = d.RapportGlobal
                       Touche(p, Keys.Add)
                       Assert.Equal(r * 1.1, d.RapportGlobal, 9)
                       Touche(p, Keys.Subtract) : Touche(p, Keys.Subtract)
                       Assert.Equal(1.0, d.Zoom)
                       Assert.Equal(r, d.RapportGlobal, 9)
                       Appeler(d.PictureBox1, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 300, 300, 120))
                       Assert.Equal(r * 1.12, d.RapportGlobal, 9)
                       Touche(p, Keys.Right) : Touche(p, Keys.Up)
                       Assert.Equal({10.0, 10.0}, {d.dH, d.dV})
                       ' After Right and Up both values read 10. The middle-button drag of 20
                       ' right and 30 down then adds 20 to the first value and subtracts 30 from
                       ' the second.
                       Appeler(d.PictureBox1, "OnMouseDown", New MouseEventArgs(MouseButtons.Middle, 1, 300, 300, 0))
                       Appeler(d.PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.Middle, 0, 320, 330, 0))
                       Appeler(d.PictureBox1, "OnMouseUp", New MouseEventArgs(MouseButtons.Middle, 1, 320, 330, 0))
                       Assert.Equal({30.0, -20.0}, {d.dH, d.dV})
                       ' The text is split on spaces with empty entries dropped, so the padding
                       ' between the two numbers does not matter.
                       Souris(p, "OnMouseMove", MouseButtons.None, 50, 20)
                       Assert.Equal({"50", "20"}, p.HV.Text.Split({" "c}, StringSplitOptions.RemoveEmptyEntries))
                   End Sub)
    End Sub

    ' The arrow keys typed on the sheet reach its KeyDown and pan it.
    <Fact>
    Public Sub FlèchesTapéesDéplacentLaPlanche()
        ' Two Right and one Left net one Right, and two Up and one Down net one Up, giving the
        ' same 10 and 10 as a single Right and Up.
        SurPlanche(Sub(p)
                       For Each k In {Keys.Right, Keys.Right, Keys.Left, Keys.Up, Keys.Up, Keys.Down}
                           Taper(p.ActiveControl, k)
                       Next
                       Assert.Equal({10.0, 10.0}, {p.Dessin1.dH, p.Dessin1.dV})
                   End Sub)
    End Sub

    ''' <summary>
    ''' Closing asks a question titled SUPPRIMER. No keeps the sheet open with both elements; Yes
    ''' disposes of the sheet and removes the Texte, leaving the Droite.
    ''' </summary>
    <Fact>
    Public Sub FermerUnePlancheNonLaGardeOuiSupprimeSesAnnotations()
        SurPlanche(Sub(p)
                       Ajouter(p, Ligne(p, 0, 0, 100, 0), Texte(p, 0, 100))
                       Dim question = ""
                       Ui.OnNextModal(Sub(d)
                                          question = d.Text
                                          Ui.ClickButton(d, "No")
                                      End Sub)
                       p.Close()
                       Assert.Equal("SUPPRIMER", question)
                       Assert.False(p.IsDisposed)
                       Assert.Equal(2, Géométrie.Count)
                       Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "Yes"))
                       p.Close()
                       Assert.True(p.IsDisposed)
                       Assert.Equal(1, Géométrie.Count)
                       Assert.IsType(Of Droite)(Géométrie(1))
                   End Sub)
    End Sub
End Class
