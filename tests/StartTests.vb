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
End Class
