Imports System.Reflection
Imports Vallevo.ModuleGlobal
Imports Vallevo.ModuleGéométrie

''' <summary>The 3D window's other jobs: edit, hide/recall/delete, transformations, copy/paste, views, undo, command mode, closing, sheet from a view.</summary>
Public Class Autres3DTests

    ' Runs test in the 3D window (Fenêtres ▸ Espace 3D) opened on a drawing holding the given
    ' elements, history reset to it; the windows left are then dropped without their closing offers.
    Private Shared Sub Dans3D(test As Action(Of FeuilleMère, QuatreVues), ParamArray éléments() As Object)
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
        Géométrie = New Collection
        For Each el In éléments
            Géométrie.Add(el)
        Next
        Traçabilité = New Collection
        PetitPoucet()
        Déplacements = New Collection
        ElémentsCopiés = New Collection
        Copie = False
        Ui.ClickMenu(f, "Fenêtres", "Espace 3D")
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
    Private Shared Sub Cliquer(v As Vue, p As Coordonnées, Optional bouton As MouseButtons = MouseButtons.Left)
        Dim q = Déplace(p, v.Matrice)
        Dim x = CInt(Math.Round(q.X * Echelle + v.H0))
        Dim y = CInt(Math.Round(v.PictureBox1.Height - (q.Y * Echelle + v.V0)))
        Appeler(v.PictureBox1, "OnMouseDown", New MouseEventArgs(bouton, 1, x, y, 0))
        Appeler(v.PictureBox1, "OnMouseUp", New MouseEventArgs(bouton, 1, x, y, 0))
    End Sub

    Private Shared Sub Touche(q As QuatreVues, k As Keys)
        Appeler(q, "OnKeyDown", New KeyEventArgs(k))
    End Sub

    Private Shared Sub Appeler(c As Object, nom As String, e As EventArgs)
        c.GetType().GetMethod(nom, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
    End Sub

    ' Answers an Editeur* dialog with a value, as typed, then Valider.
    Private Shared Sub Répondre(valeur As Double)
        Ui.OnNextModal(Sub(d)
                           Dim tb = Ui.Find(Of TextBox)(d, "Cellule")
                           tb.Focus()
                           tb.SelectAll()
                           tb.Modified = True
                           tb.Text = valeur.ToString(Globalization.CultureInfo.CurrentCulture)
                           Ui.ClickButton(d, "Valider")
                       End Sub)
    End Sub

    ' Closes the 3D window, answering No to the offer to delete unused elements.
    Private Shared Sub Fermer(q As QuatreVues)
        Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "No"))
        q.Close()
    End Sub

    ' Answers an InputBox with text, then OK.
    Private Shared Sub Saisir(texte As String)
        Ui.OnNextModal(Sub(d)
                           Ui.AllControls(d).OfType(Of TextBox)().First().Text = texte
                           Ui.ClickButton(d, "OK")
                       End Sub)
    End Sub

    <Fact>
    Public Sub EditerUneDroiteChangeSaLongueur()
        Dans3D(Sub(f, q)
                   Ui.ClickMenu(q, "Editer")
                   Cliquer(q.VueD, New Coordonnées(15, 0, 0))
                   Assert.Equal("Editer Droite", q.Mode)
                   Répondre(50)
                   q.MnuModifDroiteLongueur.PerformClick()
                   Touche(q, Keys.Enter)
                   Assert.Equal(50, CType(Géométrie(1), Droite).Longueur, 6)
               End Sub, Segment(New Coordonnées(0, 0, 0), New Coordonnées(30, 0, 0)))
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

    ' Moves the pointer over the view at model point p (no button: a drag while editing).
    Private Shared Sub Bouger(v As Vue, p As Coordonnées)
        Dim q = Déplace(p, v.Matrice)
        Dim x = CInt(Math.Round(q.X * Echelle + v.H0))
        Dim y = CInt(Math.Round(v.PictureBox1.Height - (q.Y * Echelle + v.V0)))
        Appeler(v.PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, x, y, 0))
    End Sub

    <Fact>
    Public Sub EditerUnCercleChangeSonRayon()
        Dim axe = Segment(C(0, 0, -10), C(0, 0, 10))
        Dans3D(Sub(f, q)
                   Ui.ClickMenu(q, "Editer")
                   Cliquer(q.VueD, C(20, 0, 0))
                   Assert.Equal("Editer Cercle", q.Mode)
                   Répondre(7)
                   q.MnuModifCercleRayon.PerformClick()
                   Touche(q, Keys.Enter)
                   Assert.Equal(7, CType(Géométrie(1), Cercle).Rayon, 6)
               End Sub, New Cercle(axe, Pt(20, 0, 0)))
    End Sub

    <Fact>
    Public Sub EditerUneCourbeJaltaRioDéplaceUnPointParGlissé()
        Dans3D(Sub(f, q)
                   Ui.ClickMenu(q, "Editer")
                   Cliquer(q.VueD, C(20, 10, 0))
                   Assert.Equal("Editer Courbe JaltaRio", q.Mode)
                   Dim v = q.VueD
                   Dim x = CInt(Math.Round(20 * Echelle + v.H0)), y = CInt(Math.Round(v.PictureBox1.Height - (10 * Echelle + v.V0)))
                   Appeler(v.PictureBox1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
                   Assert.Equal("Editer Courbe LT Down", q.Mode)
                   Bouger(v, C(20, 30, 0))
                   Appeler(v.PictureBox1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
                   Assert.Equal("Editer Courbe JaltaRio", q.Mode)
                   Touche(q, Keys.Enter)
                   Dim lieu = CType(Géométrie(1), CourbeLT).Lieu
                   Assert.Equal(30, CType(lieu(2), Coordonnées).Y, 0)
               End Sub, Courbe(C(0, 0, 0), C(20, 10, 0), C(40, 0, 0)))
    End Sub

    <Fact>
    Public Sub EffacerRappelerSupprimer()
        Dans3D(Sub(f, q)
                   q.MnuAffichage.PerformSelect()
                   Ui.ClickMenu(q, "Affichage", "Effacer")
                   Cliquer(q.VueD, C(10, 10, 0))
                   Assert.False(CType(Géométrie(1), Point3D).Visible)
                   q.MnuAffichage.PerformSelect()
                   Ui.ClickMenu(q, "Affichage", "Rappeler")
                   Cliquer(q.VueD, C(10, 10, 0))
                   Assert.True(CType(Géométrie(1), Point3D).Visible)
                   ' All points with Enter, then delete the hidden ones.
                   q.MnuAffichage.PerformSelect()
                   Ui.ClickMenu(q, "Affichage", "Effacer")
                   q.MnuEffacerPoints.PerformClick()
                   Touche(q, Keys.Enter)
                   Assert.False(CType(Géométrie(2), Point3D).Visible)
                   Assert.True(CType(Géométrie(3), Droite).Visible)
                   q.MnuAffichage.PerformSelect()
                   Ui.ClickMenu(q, "Affichage", "Supprimer")
                   Cliquer(q.VueD, C(10, 10, 0))
                   Assert.Equal(2, Géométrie.Count)
                   Touche(q, Keys.Enter)
                   Assert.Equal(1, Géométrie.Count)
               End Sub, Pt(10, 10, 0), Pt(30, 30, 0), Segment(C(0, 50, 0), C(50, 50, 0)))
    End Sub

    <Fact>
    Public Sub TranslationPuisInverseEtSuite()
        Dans3D(Sub(f, q)
                   q.MnuDep.PerformSelect()
                   Ui.ClickMenu(q, "Déplacement", "Translation")
                   Cliquer(q.VueD, C(0, 0, 0))
                   Cliquer(q.VueD, C(10, 0, 0))
                   Assert.Equal("Déplacer", q.Mode)
                   Cliquer(q.VueD, C(20, 20, 0))
                   Assert.Equal(30, CType(Géométrie(3), Point3D).X, 6)
                   q.MnuDep.PerformSelect()
                   Ui.ClickMenu(q, "Déplacement", "Inverse")
                   Cliquer(q.VueD, C(30, 20, 0))
                   Assert.Equal(20, CType(Géométrie(3), Point3D).X, 6)
                   ' Suite of both, then Activer the first one.
                   q.MnuDep.PerformSelect()
                   Ui.OnNextModal(Sub(d)
                                      Dim l = Ui.Find(Of ListBox)(d, "ListBox1")
                                      l.SelectedIndex = 0
                                      l.SelectedIndex = 1
                                      l.SelectedIndex = 0
                                      Ui.ClickButton(d, "VALIDER")
                                  End Sub)
                   Ui.ClickMenu(q, "Déplacement", "Suite de déplacements")
                   Cliquer(q.VueD, C(20, 20, 0))
                   Assert.Equal(30, CType(Géométrie(3), Point3D).X, 6)
                   q.MnuDep.PerformSelect()
                   Ui.OnNextModal(Sub(d)
                                      Ui.Find(Of ComboBox)(d, "ComboBox1").SelectedIndex = 1
                                      Ui.ClickButton(d, "VALIDER")
                                  End Sub)
                   Ui.ClickMenu(q, "Déplacement", "Activer un déplacement")
                   Touche(q, Keys.Enter)
                   Assert.Equal(20, CType(Géométrie(3), Point3D).X, 6)
                   Assert.Equal(0, CType(Géométrie(2), Point3D).X, 6)
               End Sub, Pt(0, 0, 0), Pt(10, 0, 0), Pt(20, 20, 0))
    End Sub

    <Fact>
    Public Sub RotationSymétrieHomothétie()
        Dans3D(Sub(f, q)
                   q.MnuDep.PerformSelect()
                   Ui.ClickMenu(q, "Déplacement", "Rotation")
                   Répondre(90)
                   Cliquer(q.VueF, C(0, 0, 25))
                   Assert.Equal("Déplacer", q.Mode)
                   Cliquer(q.VueD, C(10, 0, 0))
                   Dim p = CType(Géométrie(2), Point3D)
                   Assert.Equal(0, p.X, 6) : Assert.Equal(10, Math.Abs(p.Y), 6)
                   q.MnuDep.PerformSelect()
                   Ui.ClickMenu(q, "Déplacement", "Homothétie")
                   Répondre(2)
                   Cliquer(q.VueD, C(0, 0, 0))
                   Cliquer(q.VueD, p.Coor)
                   Assert.Equal(20, Math.Abs(CType(Géométrie(2), Point3D).Y), 6)
               End Sub, Segment(C(0, 0, 0), C(0, 0, 50)), Pt(10, 0, 0))
    End Sub

    <Fact>
    Public Sub CopierPuisCollerDansUnNouveauProjet()
        Dans3D(Sub(f, q)
                   Ui.ClickMenu(q, "Fichier", "Copier")
                   Cliquer(q.VueD, C(10, 10, 0))
                   Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "No"))
                   Ui.OnNextModal(Sub(d) d.Close())
                   Ui.ClickMenu(f, "Fichier", "Nouveau")
                   Assert.Equal(0, Géométrie.Count)
                   Ui.ClickMenu(f, "Fenêtres", "Espace 3D")
                   Dim q2 = Vues4
                   Try
                       Ui.ClickMenu(q2, "Fichier", "Coller")
                       Assert.Equal(1, Géométrie.Count)
                       Assert.Equal(10, CType(Géométrie(1), Point3D).X, 6)
                   Finally
                       q2.Dispose()
                   End Try
               End Sub, Pt(10, 10, 0), Pt(30, 30, 0))
    End Sub

    <Fact>
    Public Sub VuesZoomPanClavierEtEspaceAutomatique()
        Dans3D(Sub(f, q)
                   Dim msg As String = Nothing
                   Ui.OnNextModal(Sub(d)
                                      msg = d.Text
                                      d.Close()
                                  End Sub)
                   Ui.ClickMenu(q, "Affichage", "Espace de travail automatique")
                   Assert.Equal("ESPACE DE TRAVAIL", msg)
                   Dim e0 = Echelle
                   Touche(q, Keys.Add)
                   Assert.Equal(e0 * 1.1, Echelle, 9)
                   Touche(q, Keys.Subtract)
                   Assert.Equal(e0, Echelle, 9)
                   Appeler(q.VueF.PictureBox1, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 10, 10, 120))
                   Assert.Equal(e0 * 1.06, Echelle, 9)
                   Dim x0 = Focal.X
                   Touche(q, Keys.X)
                   Assert.Equal(x0 - 10 / Echelle, Focal.X, 9)
                   x0 = Focal.X
                   Touche(q, Keys.Right)
                   Assert.Equal(x0 - 10 / Echelle, Focal.X, 9)
                   ' Middle button held: panning moves the focal point against the drag.
                   x0 = Focal.X
                   Appeler(q.VueD.PictureBox1, "OnMouseDown", New MouseEventArgs(MouseButtons.Middle, 1, 100, 100, 0))
                   Appeler(q.VueD.PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.Middle, 0, 130, 100, 0))
                   Appeler(q.VueD.PictureBox1, "OnMouseUp", New MouseEventArgs(MouseButtons.Middle, 1, 130, 100, 0))
                   Assert.Equal(x0 - 30 / Echelle, Focal.X, 9)
                   Dim m = q.VueP.Matrice(0, 0)
                   Ui.ClickMenu(q, "Affichage", "Initialiser les vues")
                   Assert.Equal(-Math.Sqrt(2) / 2, q.VueP.Matrice(0, 0), 9)
                   Dim ib = InfoBulle
                   Ui.ClickMenu(q, "Affichage", "Voir infos-bulles")
                   Assert.NotEqual(ib, InfoBulle)
                   InfoBulle = ib
               End Sub)
    End Sub

    <Fact>
    Public Sub EchapAnnuleLaDernièreOpération()
        Dans3D(Sub(f, q)
                   q.MnuAffichage.PerformSelect()
                   Ui.ClickMenu(q, "Affichage", "Effacer")
                   Cliquer(q.VueD, C(10, 10, 0))
                   Assert.False(CType(Géométrie(1), Point3D).Visible)
                   Touche(q, Keys.Escape)
                   Assert.True(CType(Géométrie(1), Point3D).Visible)
                   Assert.Equal(1, Traçabilité.Count)
               End Sub, Pt(10, 10, 0))
    End Sub

    <Fact>
    Public Sub ModeCommandeChangeLesIsosDUnCarreau()
        Dim r As New Collection
        r.Add(New Collection From {C(0, 0, 0), C(20, 0, 10), C(40, 0, 0)})
        r.Add(New Collection From {C(0, 40, 0), C(20, 40, 10), C(40, 40, 0)})
        Dim sb As New SurfaceBézier(r)
        sb.Valider()
        sb.Visible = True
        Dim n0 = UBound(sb.Trame, 2)
        Dans3D(Sub(f, q)
                   Saisir("modepas")
                   Touche(q, Keys.ShiftKey Or Keys.Shift)
                   Touche(q, Keys.F2 Or Keys.Shift)
                   Assert.Equal("Commande", q.Mode)
                   Saisir("nV")
                   Saisir("7")
                   Cliquer(q.VueD, C(0, 0, 0))
                   Assert.Equal(7, UBound(CType(Géométrie(1), SurfaceBézier).Trame, 2))
                   Saisir("isoU")
                   Saisir("1")
                   Cliquer(q.VueD, C(0, 0, 0))
                   Assert.Equal(2, Géométrie.Count)
                   Assert.IsType(Of Bézier)(Géométrie(2))
               End Sub, sb)
    End Sub

    <Fact>
    Public Sub DessinDepuisUneVuePuisFermetureSupprimeLesInutiles()
        Dans3D(Sub(f, q)
                   Ui.ClickMenu(f, "Fenêtres", "Nouveau dessin 2D")
                   Assert.Equal("MiCôPlan", q.Mode)
                   Cliquer(q.VueF, C(50, 0, 50))
                   Dim p = f.MdiChildren.OfType(Of Planche)().Single()
                   Assert.Equal(q.VueF.Matrice(1, 2), p.Dessin1.Matrice(1, 2))
                   Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "Yes"))
                   q.Close()
                   Assert.Equal(1, Géométrie.Count)
                   Assert.Equal(0, CType(Géométrie(1), Point3D).Y, 6)
                   p.Dispose()
               End Sub, Pt(10, 0, 10), Pt(30, 30, 30))
    End Sub

    <Fact>
    Public Sub XCentreCercleShift()
        Dim axe = Segment(C(0, 0, -10), C(0, 0, 10))
        Dans3D(Sub(f, q)
                   Ui.ClickMenu(q, "Editer")
                   Cliquer(q.VueD, C(20, 0, 0))
                   Assert.Equal("Editer Cercle", q.Mode)
                   Dim titre As String = Nothing
                   Ui.OnNextModal(Sub(d)
                                      titre = d.Text
                                      d.Close()
                                  End Sub)
                   q.Shift = True
                   Cliquer(q.VueD, C(0, 2, 0))
                   Assert.Equal("Centre", titre)
               End Sub, New Cercle(axe, Pt(20, 0, 0)))
    End Sub

    <Fact>
    Public Sub XRotationVueP()
        Dans3D(Sub(f, q)
                   Dim m = q.VueP.Matrice
                   Dim u As New Coordonnées(m(0, 1), m(1, 1), m(2, 1))
                   Touche(q, Keys.ShiftKey Or Keys.Shift)
                   Appeler(q.VueP.PictureBox1, "OnMouseDown", New MouseEventArgs(MouseButtons.Middle, 1, 100, 100, 0))
                   Appeler(q.VueP.PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.Middle, 0, 160, 100, 0))
                   Appeler(q.VueP.PictureBox1, "OnMouseUp", New MouseEventArgs(MouseButtons.Middle, 1, 160, 100, 0))
                   Dim v = Déplace(u, q.VueP.Matrice)
                   Assert.NotEqual(m(0, 0), q.VueP.Matrice(0, 0))
                   Assert.Equal(0, v.X, 6) : Assert.Equal(1, v.Y, 6)
               End Sub)
    End Sub

    <Fact>
    Public Sub XBalancement()
        Dans3D(Sub(f, q)
                   q.MnuDep.PerformSelect()
                   Ui.ClickMenu(q, "Déplacement", "Balancement")
                   For Each p In {C(0, 0, 0), C(40, 0, 0), C(0, 40, 0), C(0, 0, 0), C(0, 40, 0), C(-40, 0, 0)}
                       Cliquer(q.VueD, p)
                   Next
                   Assert.Equal("Déplacer", q.Mode)
                   Cliquer(q.VueD, C(80, 0, 0))
                   Dim r = CType(Géométrie(5), Point3D)
                   Assert.Equal(0, r.X, 6) : Assert.Equal(80, r.Y, 6)
               End Sub, Pt(0, 0, 0), Pt(40, 0, 0), Pt(0, 40, 0), Pt(-40, 0, 0), Pt(80, 0, 0))
    End Sub

    <Fact>
    Public Sub XBézierEtRemplacer()
        Dim res As New Collection From {C(0, 0, 0), C(20, 20, 0), C(40, 0, 0)}
        Dim bz As New Bézier(res)
        bz.Visible = True
        Dans3D(Sub(f, q)
                   Ui.ClickMenu(q, "Editer")
                   Cliquer(q.VueD, C(0, 0, 0))
                   Assert.Equal("Editer Courbe Bézier", q.Mode)
                   Dim v = q.VueD
                   Cliquer(v, C(20, 20, 0))
                   Assert.Equal("Editer Courbe Bézier", q.Mode)
                   q.MnuModifBézierRemplacer.PerformClick()
                   Cliquer(v, C(50, 50, 0))
                   Touche(q, Keys.Enter)
                   Assert.Equal(50, CType(CType(Géométrie(2), Bézier).Réseau(2), Coordonnées).X, 0)
               End Sub, Pt(50, 50, 0), bz)
    End Sub

    <Fact>
    Public Sub XRemplacerPointCourbe()
        Dans3D(Sub(f, q)
                   Ui.ClickMenu(q, "Editer")
                   Cliquer(q.VueD, C(20, 10, 0))
                   Assert.Equal("Editer Courbe JaltaRio", q.Mode)
                   Appeler(q.MenuModifCourbeMiCôSurf, "OnPopup", EventArgs.Empty)
                   q.MnuModifCourbeMiCôSurfPoint.PerformClick()
                   Assert.Equal("Remplacer Point Courbe MiCôSurf", q.Mode)
                   Cliquer(q.VueD, C(50, 50, 0))
                   Assert.Equal("Editer Courbe JaltaRio", q.Mode)
                   Touche(q, Keys.Enter)
                   Assert.Equal(50, CType(CType(Géométrie(2), CourbeLT).Lieu(2), Coordonnées).X, 0)
               End Sub, Pt(50, 50, 0), Courbe(C(0, 0, 0), C(20, 10, 0), C(40, 0, 0)))
    End Sub

    <Fact>
    Public Sub XPlancheDUnPlan()
        Dim pl As New Plan(C(0, 0, 20), New Vecteur(0, 0, 1))
        pl.Visible = True
        Dans3D(Sub(f, q)
                   Ui.ClickMenu(f, "Fenêtres", "Nouveau dessin 2D")
                   Cliquer(q.VueD, C(30 / Echelle, 30 / Echelle, 20))
                   Dim p = f.MdiChildren.OfType(Of Planche)().Single()
                   Assert.Equal(20, p.Dessin1.Profondeur, 6)
                   Assert.Equal(1, p.Dessin1.Matrice(1, 0), 6)
               End Sub, pl)
    End Sub
End Class
