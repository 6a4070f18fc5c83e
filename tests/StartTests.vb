Public Class StartTests
    <Fact>
    Public Sub MainShowsTheMainWindowWithItsMenus()
        Dim captions As List(Of String) = Nothing
        Dim shown As FeuilleMère = Nothing
        Ui.StartMain(Sub(f)
                         shown = f
                         Assert.True(f.Visible)
                         Assert.NotNull(f.Menu)
                         captions = f.Menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToList()
                         Assert.NotNull(Ui.MenuItemAt(f, "Fichier", "Quitter"))
                     End Sub)
        Assert.Equal({"Fichier", "Options", "Fenêtres", "Aide"}, captions)
        ' Main returned: the window it showed is closed.
        Assert.Same(shown, ModuleGlobal.Fmère)
        Assert.False(shown.Visible)
    End Sub

    ' The 3D window's resources: Fenêtres ▸ Espace 3D opens it with its four views, its toolbar and
    ' menus captioned, and a creation item of a toolbar menu sets its mode.
    <Fact>
    Public Sub Espace3DOuvreLaFenêtreAvecSesVuesSaBarreEtSesMenus()
        Ui.StartMain(Sub(f)
                         Ui.ClickMenu(f, "Fenêtres", "Espace 3D")
                         Dim q = Vues4
                         Assert.True(q.Visible)
                         Assert.All({q.VueF, q.VueG, q.VueD, q.VueP}, Sub(v) Assert.True(v.Visible AndAlso v.Width > 0 AndAlso v.Height > 0))
                         Assert.Equal({"POINT", "DROITE", "CERCLE", "COURBE", "SURFACE", "PLAN", "VUE"},
                                      q.BarreOutils.Buttons.Cast(Of ToolBarButton)().Select(Function(b) b.Text))
                         Assert.Contains("Affichage", q.Menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text))
                         Assert.NotEmpty(q.MnuPointMilieu.Text)
                         q.MnuPointMilieu.PerformClick()
                         Assert.Equal("Point Milieu", q.Mode)
                         Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "No"))
                     End Sub)
    End Sub
End Class
