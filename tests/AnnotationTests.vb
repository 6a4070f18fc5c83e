''' <summary>The sheet's annotations: dimensions, texts, line style, symbol button.</summary>
Public Class AnnotationTests
    ' A new sheet (Fenêtres > Nouveau dessin 2D) on an empty project, run with test, then closed.
    Private Shared Sub SurPlanche(test As Action(Of Planche))
        ' The first lambda empties the shared Géométrie collection and sets NuméroPlanche to 0 and
        ' Unité to 1, so every test starts from the same module state; the second receives the
        ' sheet p and runs the test on it.
        SurNouvellePlanche(Sub()
                               Géométrie = New Collection : NuméroPlanche = 0 : Unité = 1
                           End Sub,
                           Sub(f, p)
                               ' Finally puts Unité back to 1 even when an assertion throws,
                               ' because a test may change it (the dimension test sets 10) and the
                               ' next test shares the same module variable.
                               Try
                                   test(p)
                               Finally
                                   Unité = 1
                               End Try
                           End Sub)
    End Sub

    ' The item of the sheet's current right-click menu at a path of captions.
    Private Shared Sub MenuDroit(p As Planche, ParamArray chemin() As String)
        ' Each caption is looked up, after Trim, among the children of the item found for the
        ' previous caption, starting at the menu's top level. First throws when a caption is
        ' missing, so a renamed item fails the test here. At least one caption is needed for m to
        ' be set.
        Dim items = p.ContextMenu.MenuItems
        Dim m As MenuItem = Nothing
        For Each c In chemin
            m = items.Cast(Of MenuItem)().First(Function(x) x.Text.Trim() = c)
            items = m.MenuItems
        Next
        ' Only the last item of the path is clicked; the earlier ones only lead to it.
        m.PerformClick()
    End Sub

    ' A point and a line of the sheet's plane, given in the sheet's coordinates (h, v).
    Private Shared Function Pt(h As Double, v As Double) As Point3D
        ' The sheet's h becomes X and v becomes Z, with Y = 0, so Pt(100, 200) is the model point
        ' (100, 0, 200).
        Return New Point3D(h, 0, v)
    End Function

    Private Shared Function Dr(h0 As Double, v0 As Double, h1 As Double, v1 As Double) As Droite
        ' Visible is set so the line is drawn and a click can pick it.
        Dim d As New Droite(0, 1) With {.Pt0 = Pt(h0, v0).Coor, .Pt1 = Pt(h1, v1).Coor, .Visible = True}
        Return d
    End Function

    Private Shared Sub Ajouter(p As Planche, ParamArray éléments() As Object)
        For Each e In éléments
            Géométrie.Add(e)
        Next
        ' The sheet is redrawn and pending messages are handled so the new elements are on screen
        ' before the next simulated click.
        p.Dessin1.Refresh()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub CoteEntreDeuxPointsDonneLeurDistanceDansLUnitéALEchelleDeLaPlanche()
        SurPlanche(Sub(p)
                       ' The handler is registered before the menu click because the Echelle
                       ' dialog is modal and blocks the click until it closes.
                       Ui.OnNextModal(Sub(d)
                                          Dim c = Ui.Find(Of ComboBox)(d, "ComboBox1")
                                          c.SelectedIndex = c.FindStringExact("1 / 20")
                                          Ui.ClickButton(d, "Valider")
                                      End Sub)
                       Ui.ClickMenu(p, "Planche", "Echelle")
                       Assert.Equal(0.05, p.Dessin1.EchDessin)
                       Unité = 10
                       Ajouter(p, Pt(100, 200), Pt(400, 600))
                       Outil(p, "COTE")
                       Clic(p, 100, 200)
                       Clic(p, 400, 600)
                       Clic(p, 600, 300)
                       MenuDroit(p, "Valeur absolue")
                       Touche(p, Keys.Enter)
                       Dim cote = Géométrie.OfType(Of Cote)().Single()
                       Assert.Equal(1, cote.Type)
                       ' The points are 300 apart in h and 400 in v, so their distance is
                       ' sqrt(300² + 400²) = 500; the third click only places the dimension line.
                       Assert.Equal(500, cote.Valeur, 6)
                       ' Written in cm, as the value is drawn: 500 mm / 10.
                       Assert.Equal("50absolu", cote.Text)
                       Assert.Equal(CStr(p.Tag), CStr(cote.Tag))
                   End Sub)
    End Sub

    <Fact>
    Public Sub CoteDAngleGlisséeDansLeSecteurVoisinMesureCeSecteur()
        SurPlanche(Sub(p)
                       ' One line runs along h, the other leaves the origin at 60° (30, 30√3 has
                       ' slope √3); the two clicks fall on them at 50 and 40 from the origin.
                       Ajouter(p, Dr(0, 0, 60, 0), Dr(0, 0, 30, 30 * Math.Sqrt(3)))
                       Outil(p, "COTE")
                       Clic(p, 50, 0)
                       Clic(p, 20, 20 * Math.Sqrt(3))
                       ' Pressed inside the 60° sector, released in the 120° one.
                       Glisser(p, 40, 15, -20, 20)
                       Touche(p, Keys.Enter)
                       Dim cote = Géométrie.OfType(Of Cote)().Single()
                       ' The sector next to the 60° angle is 180 - 60 = 120°.
                       Assert.Equal(32, cote.Type)
                       Assert.Equal(120, cote.Valeur, 3)
                   End Sub)
    End Sub

    <Fact>
    Public Sub TextePlacéGardeSaChaînePositionEtAlignement()
        SurPlanche(Sub(p)
                       Répondre("Vue de face", "OK")
                       Outil(p, "TEXTE")
                       MenuDroit(p, "Alignement", "à droite")
                       Clic(p, 30, 40)
                       Glisser(p, 30, 40, 50, 60)
                       Touche(p, Keys.Enter)
                       Dim t = Géométrie.OfType(Of Texte)().Single()
                       Assert.Equal("Vue de face", t.Chaine)
                       Assert.Equal(2, t.Alignement)
                       ' The text ends at the drag's end (50, 60), not at the click (30, 40);
                       ' Position.Y holds the sheet's v.
                       Assert.Equal(50, t.Position.X, 0)
                       Assert.Equal(60, t.Position.Y, 0)
                       Assert.Equal(CStr(p.Tag), t.Tag)
                   End Sub)
    End Sub

    <Fact>
    Public Sub TraitPointilléSurLaDroiteCliquéeSelonLeFiltre()
        SurPlanche(Sub(p)
                       Ajouter(p, Dr(0, 0, 60, 0), Dr(0, 20, 60, 20), New Texte(New Coordonnées(30, 40, 0), "A", Color.Black, True, CStr(p.Tag), Police, 0))
                       Ui.ClickMenu(p, "Trait", "Pointillé")
                       ' A text takes no line style: it is not picked.
                       Clic(p, 30, 40)
                       ' With the Cercle filter, the click at (30, 20) lies on the line at v = 20
                       ' yet picks nothing, since that element is a line.
                       MenuDroit(p, "Cercle")
                       Clic(p, 30, 20)
                       Assert.Null(Géométrie.OfType(Of Droite)().Last().Style)
                       MenuDroit(p, "Droite")
                       Clic(p, 30, 20)
                       Dim l = Géométrie.OfType(Of Droite)().ToList()
                       Assert.Null(l(0).Style)
                       Assert.Equal(StylePointillé, l(1).Style)
                       Assert.Equal(EpaisseurTraitMoyen, l(1).Largeur)
                       ' Pt0.Z is the v of the styled line, which shows that the click chose the
                       ' line at v = 20 and not the one at v = 0.
                       Assert.Equal(20, l(1).Pt0.Z)
                   End Sub)
    End Sub

    <Fact>
    Public Sub BoutonSymboleCachéEtInactifSansPRO()
        SurPlanche(Sub(p)
                       ' PRO is checked first so that the hidden, disabled button is asserted for
                       ' the non-PRO state.
                       Assert.False(PRO)
                       Assert.False(p.BoutonSymbole.Visible)
                       Assert.False(p.BoutonSymbole.Enabled)
                   End Sub)
    End Sub
End Class
