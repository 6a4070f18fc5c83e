Imports System.Reflection

''' <summary>The sheet's annotations (issue 9): dimensions, texts, line style, symbol button.</summary>
Public Class AnnotationTests
    ' A new sheet (Fenêtres > Nouveau dessin 2D) on an empty project, run with test, then closed.
    Private Shared Sub SurPlanche(test As Action(Of Planche))
        Ui.StartMain(Sub(f)
                         Géométrie = New Collection : NuméroPlanche = 0 : Unité = 1
                         Ui.ClickMenu(f, "Fenêtres", "Nouveau dessin 2D")
                         Dim p = DirectCast(f.ActiveMdiChild, Planche)
                         Try
                             test(p)
                         Finally
                             Unité = 1
                             Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "Yes"))
                             p.Close()
                         End Try
                     End Sub)
    End Sub

    ' A mouse event of the sheet's picture box at the sheet's coordinates (h, v).
    Private Shared Sub Souris(p As Planche, quoi As String, h As Double, v As Double)
        Dim d = p.Dessin1
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, CInt(h * d.RapportGlobal + d.H0 + d.dH), CInt(d.V0 - d.dV - v * d.RapportGlobal), 0)
        GetType(Control).GetMethod(quoi, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(d.PictureBox1, {e})
    End Sub

    Private Shared Sub Clic(p As Planche, h As Double, v As Double)
        Souris(p, "OnMouseDown", h, v)
        Souris(p, "OnMouseUp", h, v)
    End Sub

    Private Shared Sub Glisser(p As Planche, h0 As Double, v0 As Double, h1 As Double, v1 As Double)
        Souris(p, "OnMouseDown", h0, v0)
        Souris(p, "OnMouseMove", h1, v1)
        Souris(p, "OnMouseUp", h1, v1)
    End Sub

    Private Shared Sub Entrée(p As Planche)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p, {New KeyEventArgs(Keys.Enter)})
    End Sub

    Private Shared Sub Bouton(p As Planche, tag As String)
        Dim b = p.BarreOutils.Buttons.Cast(Of ToolBarButton)().First(Function(x) CStr(x.Tag) = tag)
        GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p.BarreOutils, {New ToolBarButtonClickEventArgs(b)})
    End Sub

    ' The item of the sheet's current right-click menu at a path of captions.
    Private Shared Sub MenuDroit(p As Planche, ParamArray chemin() As String)
        Dim items = p.ContextMenu.MenuItems
        Dim m As MenuItem = Nothing
        For Each c In chemin
            m = items.Cast(Of MenuItem)().First(Function(x) x.Text.Trim() = c)
            items = m.MenuItems
        Next
        m.PerformClick()
    End Sub

    ' A point and a line of the sheet's plane, given in the sheet's coordinates (h, v).
    Private Shared Function Pt(h As Double, v As Double) As Point3D
        Return New Point3D(h, 0, v)
    End Function

    Private Shared Function Dr(h0 As Double, v0 As Double, h1 As Double, v1 As Double) As Droite
        Dim d As New Droite(0, 1) With {.Pt0 = Pt(h0, v0).Coor, .Pt1 = Pt(h1, v1).Coor, .Visible = True}
        Return d
    End Function

    Private Shared Sub Ajouter(p As Planche, ParamArray éléments() As Object)
        For Each e In éléments
            Géométrie.Add(e)
        Next
        p.Dessin1.Refresh()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub CoteEntreDeuxPointsDonneLeurDistanceDansLUnitéALEchelleDeLaPlanche()
        SurPlanche(Sub(p)
                       Ui.OnNextModal(Sub(d)
                                          Dim c = Ui.Find(Of ComboBox)(d, "ComboBox1")
                                          c.SelectedIndex = c.FindStringExact("1 / 20")
                                          Ui.ClickButton(d, "Valider")
                                      End Sub)
                       Ui.ClickMenu(p, "Planche", "Echelle")
                       Assert.Equal(0.05, p.Dessin1.EchDessin)
                       Unité = 10
                       Ajouter(p, Pt(100, 200), Pt(400, 600))
                       Bouton(p, "COTE")
                       Clic(p, 100, 200)
                       Clic(p, 400, 600)
                       Clic(p, 600, 300)
                       MenuDroit(p, "Valeur absolue")
                       Entrée(p)
                       Dim cote = Géométrie.OfType(Of Cote)().Single()
                       Assert.Equal(1, cote.Type)
                       Assert.Equal(500, cote.Valeur, 6)
                       ' Written in cm, as the value is drawn: 500 mm / 10.
                       Assert.Equal("50absolu", cote.Text)
                       Assert.Equal(CStr(p.Tag), CStr(cote.Tag))
                   End Sub)
    End Sub

    <Fact>
    Public Sub CoteDAngleGlisséeDansLeSecteurVoisinMesureCeSecteur()
        SurPlanche(Sub(p)
                       Ajouter(p, Dr(0, 0, 60, 0), Dr(0, 0, 30, 30 * Math.Sqrt(3)))
                       Bouton(p, "COTE")
                       Clic(p, 50, 0)
                       Clic(p, 20, 20 * Math.Sqrt(3))
                       ' Pressed inside the 60° sector, released in the 120° one.
                       Glisser(p, 40, 15, -20, 20)
                       Entrée(p)
                       Dim cote = Géométrie.OfType(Of Cote)().Single()
                       Assert.Equal(32, cote.Type)
                       Assert.Equal(120, cote.Valeur, 3)
                   End Sub)
    End Sub

    <Fact>
    Public Sub TextePlacéGardeSaChaînePositionEtAlignement()
        SurPlanche(Sub(p)
                       Ui.OnNextModal(Sub(d)
                                          Ui.AllControls(d).OfType(Of TextBox)().First().Text = "Vue de face"
                                          Ui.ClickButton(d, "OK")
                                      End Sub)
                       Bouton(p, "TEXTE")
                       MenuDroit(p, "Alignement", "à droite")
                       Clic(p, 30, 40)
                       Glisser(p, 30, 40, 50, 60)
                       Entrée(p)
                       Dim t = Géométrie.OfType(Of Texte)().Single()
                       Assert.Equal("Vue de face", t.Chaine)
                       Assert.Equal(2, t.Alignement)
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
                       MenuDroit(p, "Cercle")
                       Clic(p, 30, 20)
                       Assert.Null(Géométrie.OfType(Of Droite)().Last().Style)
                       MenuDroit(p, "Droite")
                       Clic(p, 30, 20)
                       Dim l = Géométrie.OfType(Of Droite)().ToList()
                       Assert.Null(l(0).Style)
                       Assert.Equal(StylePointillé, l(1).Style)
                       Assert.Equal(EpaisseurTraitMoyen, l(1).Largeur)
                       Assert.Equal(20, l(1).Pt0.Z)
                   End Sub)
    End Sub

    <Fact>
    Public Sub BoutonSymboleCachéEtInactifSansPRO()
        SurPlanche(Sub(p)
                       Assert.False(PRO)
                       Assert.False(p.BoutonSymbole.Visible)
                       Assert.False(p.BoutonSymbole.Enabled)
                   End Sub)
    End Sub
End Class
